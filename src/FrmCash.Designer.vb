<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmCash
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxMax As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OpFileDiaCash As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PicBoxProtocol As System.Windows.Forms.PictureBox
    Friend WithEvents LabProtInfo As System.Windows.Forms.Label
    Friend WithEvents PicBoxWall As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonPload As System.Windows.Forms.Button
    Friend WithEvents ButtonWload As System.Windows.Forms.Button
    Friend WithEvents ButtonAns As System.Windows.Forms.Button
    Friend WithEvents ButtonWplotM As System.Windows.Forms.Button
    Friend WithEvents ButtonWplotI As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ComboBoxPushDof As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxStep As System.Windows.Forms.ComboBox
    Friend WithEvents PBarAns As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBoxSave As System.Windows.Forms.TextBox
    Friend WithEvents PicBoxRes As System.Windows.Forms.PictureBox
    Friend WithEvents PBoxNailX As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxNail As System.Windows.Forms.ComboBox
    Friend WithEvents PBoxNailY As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PBoxNailLoc As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxnail As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxnail As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents RichTBfit As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBoxModel As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonFit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LabProtInfo = New System.Windows.Forms.Label
        Me.ButtonPload = New System.Windows.Forms.Button
        Me.PicBoxProtocol = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxnail = New System.Windows.Forms.CheckBox
        Me.PBarAns = New System.Windows.Forms.ProgressBar
        Me.ComboBoxPushDof = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxMax = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ButtonAns = New System.Windows.Forms.Button
        Me.ComboBoxStep = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonWplotM = New System.Windows.Forms.Button
        Me.ButtonWplotI = New System.Windows.Forms.Button
        Me.PicBoxWall = New System.Windows.Forms.PictureBox
        Me.ButtonWload = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RichTBfit = New System.Windows.Forms.RichTextBox
        Me.ComboBoxModel = New System.Windows.Forms.ComboBox
        Me.ButtonFit = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxSave = New System.Windows.Forms.TextBox
        Me.PicBoxRes = New System.Windows.Forms.PictureBox
        Me.OpFileDiaCash = New System.Windows.Forms.OpenFileDialog
        Me.PBoxNailX = New System.Windows.Forms.PictureBox
        Me.ComboBoxNail = New System.Windows.Forms.ComboBox
        Me.GroupBoxnail = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.PBoxNailLoc = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PBoxNailY = New System.Windows.Forms.PictureBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxnail.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabProtInfo)
        Me.GroupBox1.Controls.Add(Me.ButtonPload)
        Me.GroupBox1.Controls.Add(Me.PicBoxProtocol)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 152)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Displacement Protocol"
        '
        'LabProtInfo
        '
        Me.LabProtInfo.Location = New System.Drawing.Point(24, 120)
        Me.LabProtInfo.Name = "LabProtInfo"
        Me.LabProtInfo.Size = New System.Drawing.Size(272, 24)
        Me.LabProtInfo.TabIndex = 2
        Me.LabProtInfo.Text = "Protocol Info..."
        '
        'ButtonPload
        '
        Me.ButtonPload.Location = New System.Drawing.Point(320, 120)
        Me.ButtonPload.Name = "ButtonPload"
        Me.ButtonPload.Size = New System.Drawing.Size(56, 24)
        Me.ButtonPload.TabIndex = 1
        Me.ButtonPload.Text = "Load"
        '
        'PicBoxProtocol
        '
        Me.PicBoxProtocol.BackColor = System.Drawing.SystemColors.ControlText
        Me.PicBoxProtocol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicBoxProtocol.Location = New System.Drawing.Point(16, 16)
        Me.PicBoxProtocol.Name = "PicBoxProtocol"
        Me.PicBoxProtocol.Size = New System.Drawing.Size(360, 96)
        Me.PicBoxProtocol.TabIndex = 0
        Me.PicBoxProtocol.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxnail)
        Me.GroupBox2.Controls.Add(Me.PBarAns)
        Me.GroupBox2.Controls.Add(Me.ComboBoxPushDof)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBoxMax)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Controls.Add(Me.ButtonAns)
        Me.GroupBox2.Controls.Add(Me.ComboBoxStep)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(400, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 152)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analysis Options"
        '
        'CheckBoxnail
        '
        Me.CheckBoxnail.Location = New System.Drawing.Point(8, 96)
        Me.CheckBoxnail.Name = "CheckBoxnail"
        Me.CheckBoxnail.Size = New System.Drawing.Size(176, 24)
        Me.CheckBoxnail.TabIndex = 8
        Me.CheckBoxnail.Text = "Check nail (Slower analysis)"
        '
        'PBarAns
        '
        Me.PBarAns.Location = New System.Drawing.Point(8, 124)
        Me.PBarAns.Name = "PBarAns"
        Me.PBarAns.Size = New System.Drawing.Size(128, 16)
        Me.PBarAns.TabIndex = 7
        '
        'ComboBoxPushDof
        '
        Me.ComboBoxPushDof.Enabled = False
        Me.ComboBoxPushDof.Location = New System.Drawing.Point(104, 64)
        Me.ComboBoxPushDof.Name = "ComboBoxPushDof"
        Me.ComboBoxPushDof.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxPushDof.TabIndex = 6
        Me.ComboBoxPushDof.Text = "select..."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Pushing DOF"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxMax
        '
        Me.TextBoxMax.Enabled = False
        Me.TextBoxMax.Location = New System.Drawing.Point(104, 16)
        Me.TextBoxMax.Name = "TextBoxMax"
        Me.TextBoxMax.Size = New System.Drawing.Size(96, 20)
        Me.TextBoxMax.TabIndex = 4
        Me.TextBoxMax.Text = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(96, 24)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Scale to Max="
        '
        'ButtonAns
        '
        Me.ButtonAns.Location = New System.Drawing.Point(144, 120)
        Me.ButtonAns.Name = "ButtonAns"
        Me.ButtonAns.Size = New System.Drawing.Size(56, 24)
        Me.ButtonAns.TabIndex = 2
        Me.ButtonAns.Text = "Analysis"
        '
        'ComboBoxStep
        '
        Me.ComboBoxStep.Items.AddRange(New Object() {"1", "2", "5", "10", "20", "50", "100"})
        Me.ComboBoxStep.Location = New System.Drawing.Point(104, 40)
        Me.ComboBoxStep.Name = "ComboBoxStep"
        Me.ComboBoxStep.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxStep.TabIndex = 1
        Me.ComboBoxStep.Text = "5"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sub Step"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ButtonWplotM)
        Me.GroupBox3.Controls.Add(Me.ButtonWplotI)
        Me.GroupBox3.Controls.Add(Me.PicBoxWall)
        Me.GroupBox3.Controls.Add(Me.ButtonWload)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 160)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(224, 240)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Wall Model"
        '
        'ButtonWplotM
        '
        Me.ButtonWplotM.Enabled = False
        Me.ButtonWplotM.Location = New System.Drawing.Point(160, 16)
        Me.ButtonWplotM.Name = "ButtonWplotM"
        Me.ButtonWplotM.Size = New System.Drawing.Size(56, 24)
        Me.ButtonWplotM.TabIndex = 3
        Me.ButtonWplotM.Text = "Max"
        '
        'ButtonWplotI
        '
        Me.ButtonWplotI.Enabled = False
        Me.ButtonWplotI.Location = New System.Drawing.Point(84, 16)
        Me.ButtonWplotI.Name = "ButtonWplotI"
        Me.ButtonWplotI.Size = New System.Drawing.Size(56, 24)
        Me.ButtonWplotI.TabIndex = 2
        Me.ButtonWplotI.Text = "Initial"
        '
        'PicBoxWall
        '
        Me.PicBoxWall.BackColor = System.Drawing.SystemColors.ControlText
        Me.PicBoxWall.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicBoxWall.Location = New System.Drawing.Point(8, 48)
        Me.PicBoxWall.Name = "PicBoxWall"
        Me.PicBoxWall.Size = New System.Drawing.Size(208, 184)
        Me.PicBoxWall.TabIndex = 1
        Me.PicBoxWall.TabStop = False
        '
        'ButtonWload
        '
        Me.ButtonWload.Location = New System.Drawing.Point(8, 16)
        Me.ButtonWload.Name = "ButtonWload"
        Me.ButtonWload.Size = New System.Drawing.Size(56, 24)
        Me.ButtonWload.TabIndex = 0
        Me.ButtonWload.Text = "Load"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RichTBfit)
        Me.GroupBox4.Controls.Add(Me.ComboBoxModel)
        Me.GroupBox4.Controls.Add(Me.ButtonFit)
        Me.GroupBox4.Controls.Add(Me.ButtonSave)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.TextBoxSave)
        Me.GroupBox4.Controls.Add(Me.PicBoxRes)
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(248, 160)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(360, 240)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Wall Results"
        '
        'RichTBfit
        '
        Me.RichTBfit.Location = New System.Drawing.Point(224, 48)
        Me.RichTBfit.Name = "RichTBfit"
        Me.RichTBfit.Size = New System.Drawing.Size(128, 152)
        Me.RichTBfit.TabIndex = 6
        Me.RichTBfit.Text = "Wall Parameters..."
        '
        'ComboBoxModel
        '
        Me.ComboBoxModel.Items.AddRange(New Object() {"Linear", "Bilinear", "CUREE hysteresis", "EPHM hysteresis"})
        Me.ComboBoxModel.Location = New System.Drawing.Point(224, 16)
        Me.ComboBoxModel.Name = "ComboBoxModel"
        Me.ComboBoxModel.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxModel.TabIndex = 5
        Me.ComboBoxModel.Text = "Select..."
        '
        'ButtonFit
        '
        Me.ButtonFit.Location = New System.Drawing.Point(296, 16)
        Me.ButtonFit.Name = "ButtonFit"
        Me.ButtonFit.Size = New System.Drawing.Size(56, 24)
        Me.ButtonFit.TabIndex = 4
        Me.ButtonFit.Text = "Fit"
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(288, 208)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(56, 24)
        Me.ButtonSave.TabIndex = 3
        Me.ButtonSave.Text = "Save"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Filename:"
        '
        'TextBoxSave
        '
        Me.TextBoxSave.Location = New System.Drawing.Point(88, 208)
        Me.TextBoxSave.Name = "TextBoxSave"
        Me.TextBoxSave.Size = New System.Drawing.Size(184, 20)
        Me.TextBoxSave.TabIndex = 1
        Me.TextBoxSave.Text = ""
        '
        'PicBoxRes
        '
        Me.PicBoxRes.BackColor = System.Drawing.SystemColors.ControlText
        Me.PicBoxRes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicBoxRes.Location = New System.Drawing.Point(16, 16)
        Me.PicBoxRes.Name = "PicBoxRes"
        Me.PicBoxRes.Size = New System.Drawing.Size(200, 184)
        Me.PicBoxRes.TabIndex = 0
        Me.PicBoxRes.TabStop = False
        '
        'PBoxNailX
        '
        Me.PBoxNailX.BackColor = System.Drawing.SystemColors.ControlText
        Me.PBoxNailX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBoxNailX.Location = New System.Drawing.Point(200, 8)
        Me.PBoxNailX.Name = "PBoxNailX"
        Me.PBoxNailX.Size = New System.Drawing.Size(184, 168)
        Me.PBoxNailX.TabIndex = 9
        Me.PBoxNailX.TabStop = False
        '
        'ComboBoxNail
        '
        Me.ComboBoxNail.Location = New System.Drawing.Point(96, 24)
        Me.ComboBoxNail.Name = "ComboBoxNail"
        Me.ComboBoxNail.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxNail.TabIndex = 10
        Me.ComboBoxNail.Text = "Select..."
        '
        'GroupBoxnail
        '
        Me.GroupBoxnail.Controls.Add(Me.Label7)
        Me.GroupBoxnail.Controls.Add(Me.Label6)
        Me.GroupBoxnail.Controls.Add(Me.Label5)
        Me.GroupBoxnail.Controls.Add(Me.PBoxNailLoc)
        Me.GroupBoxnail.Controls.Add(Me.Label4)
        Me.GroupBoxnail.Controls.Add(Me.PBoxNailY)
        Me.GroupBoxnail.Controls.Add(Me.PBoxNailX)
        Me.GroupBoxnail.Controls.Add(Me.ComboBoxNail)
        Me.GroupBoxnail.Enabled = False
        Me.GroupBoxnail.Location = New System.Drawing.Point(16, 408)
        Me.GroupBoxnail.Name = "GroupBoxnail"
        Me.GroupBoxnail.Size = New System.Drawing.Size(592, 208)
        Me.GroupBoxnail.TabIndex = 11
        Me.GroupBoxnail.TabStop = False
        Me.GroupBoxnail.Text = "Nail load history"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(400, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(184, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Hysteresis-Y"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(200, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Hysteresis-X"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Nail Location"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PBoxNailLoc
        '
        Me.PBoxNailLoc.BackColor = System.Drawing.SystemColors.ControlText
        Me.PBoxNailLoc.Location = New System.Drawing.Point(16, 48)
        Me.PBoxNailLoc.Name = "PBoxNailLoc"
        Me.PBoxNailLoc.Size = New System.Drawing.Size(160, 128)
        Me.PBoxNailLoc.TabIndex = 13
        Me.PBoxNailLoc.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 24)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Nail ID:"
        '
        'PBoxNailY
        '
        Me.PBoxNailY.BackColor = System.Drawing.SystemColors.ControlText
        Me.PBoxNailY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBoxNailY.Location = New System.Drawing.Point(400, 8)
        Me.PBoxNailY.Name = "PBoxNailY"
        Me.PBoxNailY.Size = New System.Drawing.Size(184, 168)
        Me.PBoxNailY.TabIndex = 11
        Me.PBoxNailY.TabStop = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(40, 624)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 32)
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(504, 624)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(80, 32)
        Me.ButtonDone.TabIndex = 13
        Me.ButtonDone.Text = "Done"
        '
        'FrmCash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(607, 668)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBoxnail)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.Name = "FrmCash"
        Me.Text = "NP analysis"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBoxnail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
