<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMfit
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
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents LabFile As System.Windows.Forms.Label
    Friend WithEvents ComboBoxModel As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStep As System.Windows.Forms.ComboBox
    Friend WithEvents RichTBfit As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonFit As System.Windows.Forms.Button
    Friend WithEvents PicBoxRes As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonLoad = New System.Windows.Forms.Button
        Me.LabFile = New System.Windows.Forms.Label
        Me.ComboBoxModel = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxStep = New System.Windows.Forms.ComboBox
        Me.RichTBfit = New System.Windows.Forms.RichTextBox
        Me.ButtonFit = New System.Windows.Forms.Button
        Me.PicBoxRes = New System.Windows.Forms.PictureBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me.PicBoxRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(8, 8)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(80, 24)
        Me.ButtonLoad.TabIndex = 0
        Me.ButtonLoad.Text = "Load..."
        '
        'LabFile
        '
        Me.LabFile.Location = New System.Drawing.Point(96, 12)
        Me.LabFile.Name = "LabFile"
        Me.LabFile.Size = New System.Drawing.Size(400, 20)
        Me.LabFile.TabIndex = 1
        Me.LabFile.Text = "Load a force-displacement history (x f on each line)"
        '
        'ComboBoxModel
        '
        Me.ComboBoxModel.Items.AddRange(New Object() {"Linear", "Bilinear", "CUREE hysteresis", "EPHM hysteresis"})
        Me.ComboBoxModel.Location = New System.Drawing.Point(376, 40)
        Me.ComboBoxModel.Name = "ComboBoxModel"
        Me.ComboBoxModel.Size = New System.Drawing.Size(128, 21)
        Me.ComboBoxModel.TabIndex = 2
        Me.ComboBoxModel.Text = "Select..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(376, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Substep"
        '
        'ComboBoxStep
        '
        Me.ComboBoxStep.Items.AddRange(New Object() {"1", "2", "5", "10", "20", "50", "100"})
        Me.ComboBoxStep.Location = New System.Drawing.Point(440, 68)
        Me.ComboBoxStep.Name = "ComboBoxStep"
        Me.ComboBoxStep.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxStep.TabIndex = 4
        Me.ComboBoxStep.Text = "5"
        '
        'RichTBfit
        '
        Me.RichTBfit.Location = New System.Drawing.Point(376, 96)
        Me.RichTBfit.Name = "RichTBfit"
        Me.RichTBfit.Size = New System.Drawing.Size(128, 216)
        Me.RichTBfit.TabIndex = 5
        Me.RichTBfit.Text = "Wall Parameters..."
        '
        'ButtonFit
        '
        Me.ButtonFit.Enabled = False
        Me.ButtonFit.Location = New System.Drawing.Point(376, 320)
        Me.ButtonFit.Name = "ButtonFit"
        Me.ButtonFit.Size = New System.Drawing.Size(128, 24)
        Me.ButtonFit.TabIndex = 6
        Me.ButtonFit.Text = "Fit"
        '
        'PicBoxRes
        '
        Me.PicBoxRes.BackColor = System.Drawing.Color.Black
        Me.PicBoxRes.Location = New System.Drawing.Point(8, 40)
        Me.PicBoxRes.Name = "PicBoxRes"
        Me.PicBoxRes.Size = New System.Drawing.Size(360, 304)
        Me.PicBoxRes.TabIndex = 7
        Me.PicBoxRes.TabStop = False
        '
        'FrmMfit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 352)
        Me.Controls.Add(Me.PicBoxRes)
        Me.Controls.Add(Me.ButtonFit)
        Me.Controls.Add(Me.RichTBfit)
        Me.Controls.Add(Me.ComboBoxStep)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxModel)
        Me.Controls.Add(Me.LabFile)
        Me.Controls.Add(Me.ButtonLoad)
        Me.Name = "FrmMfit"
        Me.Text = "Manual Fitting"
        CType(Me.PicBoxRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
