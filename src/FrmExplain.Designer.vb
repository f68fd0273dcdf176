<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExplain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LabExplain As System.Windows.Forms.Label
    Friend WithEvents LabExplain1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabExplain = New System.Windows.Forms.Label
        Me.LabExplain1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabExplain
        '
        Me.LabExplain.Location = New System.Drawing.Point(16, 32)
        Me.LabExplain.Name = "LabExplain"
        Me.LabExplain.Size = New System.Drawing.Size(272, 88)
        Me.LabExplain.TabIndex = 0
        Me.LabExplain.Text = "The PGA or Sa array can be applied to either X or Y direction of the earthquake r" & _
            "ecord (NOT the X-Y of the model!). The other direction will be scaled also acco" & _
            "rding to the X:Y=1:? (or Y:X=1:?) ratio inputted by the user. Checking the ""Ori" & _
            "ginal X:Y"" box will force the original PGA ratio of the record to be kept during" & _
            " the IDA."
        '
        'LabExplain1
        '
        Me.LabExplain1.Location = New System.Drawing.Point(16, 152)
        Me.LabExplain1.Name = "LabExplain1"
        Me.LabExplain1.Size = New System.Drawing.Size(272, 56)
        Me.LabExplain1.TabIndex = 1
        Me.LabExplain1.Text = "If analysis on only one excitation direction is desired, one can choose the direc" & _
            "tion and put ""0"" as the factor of the other direction. Notice this means the ""Or" & _
            "iginal X:Y"" must be un-checked."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Biaxial IDA"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Uniaxial IDA"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(112, 224)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "OK"
        '
        'FrmExplain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 255)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabExplain1)
        Me.Controls.Add(Me.LabExplain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExplain"
        Me.Text = "What is this?"
        Me.ResumeLayout(False)

    End Sub

End Class
