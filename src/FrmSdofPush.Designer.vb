<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSdofPush
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpFileDiaPush As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBoxProtocol As System.Windows.Forms.PictureBox
    Friend WithEvents Labelinfo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStructure As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonChoose As System.Windows.Forms.Button
    Friend WithEvents TextBoxMax As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnalysis As System.Windows.Forms.Button
    Friend WithEvents ComboBoxStep As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDof As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSt As System.Windows.Forms.ComboBox
    Friend WithEvents Buttoncanel As System.Windows.Forms.Button
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents PictureBoxHys As System.Windows.Forms.PictureBox
    Friend WithEvents PBarAns As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonOutput As System.Windows.Forms.Button
    Friend WithEvents TextBoxOut As System.Windows.Forms.TextBox
    Friend WithEvents Labdebug As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUp As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Labelinfo = New System.Windows.Forms.Label
        Me.PictureBoxProtocol = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ButtonChoose = New System.Windows.Forms.Button
        Me.ComboBoxStructure = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxUp = New System.Windows.Forms.CheckBox
        Me.ButtonAnalysis = New System.Windows.Forms.Button
        Me.ComboBoxStep = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBoxDof = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxSt = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxMax = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ButtonOutput = New System.Windows.Forms.Button
        Me.TextBoxOut = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictureBoxHys = New System.Windows.Forms.PictureBox
        Me.PBarAns = New System.Windows.Forms.ProgressBar
        Me.Buttoncanel = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.OpFileDiaPush = New System.Windows.Forms.OpenFileDialog
        Me.Labdebug = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Labelinfo)
        Me.GroupBox1.Controls.Add(Me.PictureBoxProtocol)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 176)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Displacement Protocol"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(256, 136)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "load"
        '
        'Labelinfo
        '
        Me.Labelinfo.Location = New System.Drawing.Point(8, 136)
        Me.Labelinfo.Name = "Labelinfo"
        Me.Labelinfo.Size = New System.Drawing.Size(240, 32)
        Me.Labelinfo.TabIndex = 1
        Me.Labelinfo.Text = "Info:"
        '
        'PictureBoxProtocol
        '
        Me.PictureBoxProtocol.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PictureBoxProtocol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxProtocol.Location = New System.Drawing.Point(8, 16)
        Me.PictureBoxProtocol.Name = "PictureBoxProtocol"
        Me.PictureBoxProtocol.Size = New System.Drawing.Size(312, 104)
        Me.PictureBoxProtocol.TabIndex = 0
        Me.PictureBoxProtocol.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.ButtonChoose)
        Me.GroupBox2.Controls.Add(Me.ComboBoxStructure)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 176)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(328, 64)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Structure"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(200, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(120, 20)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = ""
        '
        'ButtonChoose
        '
        Me.ButtonChoose.Location = New System.Drawing.Point(112, 24)
        Me.ButtonChoose.Name = "ButtonChoose"
        Me.ButtonChoose.Size = New System.Drawing.Size(64, 24)
        Me.ButtonChoose.TabIndex = 1
        Me.ButtonChoose.Text = "Choose=>"
        '
        'ComboBoxStructure
        '
        Me.ComboBoxStructure.Location = New System.Drawing.Point(8, 24)
        Me.ComboBoxStructure.Name = "ComboBoxStructure"
        Me.ComboBoxStructure.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxStructure.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxUp)
        Me.GroupBox3.Controls.Add(Me.ButtonAnalysis)
        Me.GroupBox3.Controls.Add(Me.ComboBoxStep)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.ComboBoxDof)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.ComboBoxSt)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.TextBoxMax)
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(328, 88)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Analysis"
        '
        'CheckBoxUp
        '
        Me.CheckBoxUp.Location = New System.Drawing.Point(140, 17)
        Me.CheckBoxUp.Name = "CheckBoxUp"
        Me.CheckBoxUp.Size = New System.Drawing.Size(116, 22)
        Me.CheckBoxUp.TabIndex = 9
        Me.CheckBoxUp.Text = "Include Wall Uplift"
        Me.CheckBoxUp.Visible = False
        '
        'ButtonAnalysis
        '
        Me.ButtonAnalysis.Location = New System.Drawing.Point(264, 16)
        Me.ButtonAnalysis.Name = "ButtonAnalysis"
        Me.ButtonAnalysis.Size = New System.Drawing.Size(56, 24)
        Me.ButtonAnalysis.TabIndex = 8
        Me.ButtonAnalysis.Text = "Analyze"
        '
        'ComboBoxStep
        '
        Me.ComboBoxStep.Items.AddRange(New Object() {"1", "5", "10", "20", "50", "100", "200"})
        Me.ComboBoxStep.Location = New System.Drawing.Point(264, 54)
        Me.ComboBoxStep.Name = "ComboBoxStep"
        Me.ComboBoxStep.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxStep.TabIndex = 7
        Me.ComboBoxStep.Text = "1"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(208, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Substep:"
        '
        'ComboBoxDof
        '
        Me.ComboBoxDof.Items.AddRange(New Object() {"Dx", "Dy", "Rr"})
        Me.ComboBoxDof.Location = New System.Drawing.Point(144, 54)
        Me.ComboBoxDof.Name = "ComboBoxDof"
        Me.ComboBoxDof.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxDof.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(112, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Dof:"
        '
        'ComboBoxSt
        '
        Me.ComboBoxSt.Location = New System.Drawing.Point(48, 54)
        Me.ComboBoxSt.Name = "ComboBoxSt"
        Me.ComboBoxSt.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxSt.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Story:"
        '
        'TextBoxMax
        '
        Me.TextBoxMax.Enabled = False
        Me.TextBoxMax.Location = New System.Drawing.Point(100, 19)
        Me.TextBoxMax.Name = "TextBoxMax"
        Me.TextBoxMax.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxMax.TabIndex = 1
        Me.TextBoxMax.Text = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(96, 24)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Scale to Max="
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ButtonOutput)
        Me.GroupBox4.Controls.Add(Me.TextBoxOut)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(336, 240)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(216, 88)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Output"
        '
        'ButtonOutput
        '
        Me.ButtonOutput.Enabled = False
        Me.ButtonOutput.Location = New System.Drawing.Point(144, 56)
        Me.ButtonOutput.Name = "ButtonOutput"
        Me.ButtonOutput.Size = New System.Drawing.Size(64, 24)
        Me.ButtonOutput.TabIndex = 2
        Me.ButtonOutput.Text = "Output"
        '
        'TextBoxOut
        '
        Me.TextBoxOut.Location = New System.Drawing.Point(80, 24)
        Me.TextBoxOut.Name = "TextBoxOut"
        Me.TextBoxOut.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxOut.TabIndex = 1
        Me.TextBoxOut.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Filename:"
        '
        'PictureBoxHys
        '
        Me.PictureBoxHys.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PictureBoxHys.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxHys.Location = New System.Drawing.Point(336, 8)
        Me.PictureBoxHys.Name = "PictureBoxHys"
        Me.PictureBoxHys.Size = New System.Drawing.Size(216, 208)
        Me.PictureBoxHys.TabIndex = 4
        Me.PictureBoxHys.TabStop = False
        '
        'PBarAns
        '
        Me.PBarAns.Location = New System.Drawing.Point(336, 224)
        Me.PBarAns.Name = "PBarAns"
        Me.PBarAns.Size = New System.Drawing.Size(216, 16)
        Me.PBarAns.TabIndex = 5
        '
        'Buttoncanel
        '
        Me.Buttoncanel.Location = New System.Drawing.Point(24, 336)
        Me.Buttoncanel.Name = "Buttoncanel"
        Me.Buttoncanel.Size = New System.Drawing.Size(64, 24)
        Me.Buttoncanel.TabIndex = 6
        Me.Buttoncanel.Text = "Cancel"
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(456, 336)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(64, 24)
        Me.ButtonDone.TabIndex = 7
        Me.ButtonDone.Text = "Done"
        '
        'OpFileDiaPush
        '
        Me.OpFileDiaPush.Filter = "Displacement protocol|*.pro|All files|*.*"
        '
        'Labdebug
        '
        Me.Labdebug.Location = New System.Drawing.Point(153, 349)
        Me.Labdebug.Name = "Labdebug"
        Me.Labdebug.Size = New System.Drawing.Size(267, 15)
        Me.Labdebug.TabIndex = 8
        Me.Labdebug.Text = "Label1"
        Me.Labdebug.Visible = False
        '
        'FrmSdofPush
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 365)
        Me.Controls.Add(Me.Labdebug)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.Buttoncanel)
        Me.Controls.Add(Me.PBarAns)
        Me.Controls.Add(Me.PictureBoxHys)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmSdofPush"
        Me.Text = "Cyclic Pushing Analysis"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
