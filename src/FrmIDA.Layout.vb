Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxWriteE = New System.Windows.Forms.CheckBox
        Me.CheckBoxFPS = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBoxDt = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.PBarTotal = New System.Windows.Forms.ProgressBar
        Me.PBarSingle = New System.Windows.Forms.ProgressBar
        Me.ButtonAnalysis = New System.Windows.Forms.Button
        Me.ComboBoxDratio = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBoxTimestep = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBoxXY = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RB21 = New System.Windows.Forms.RadioButton
        Me.RB6dof = New System.Windows.Forms.RadioButton
        Me.RBSAWS = New System.Windows.Forms.RadioButton
        Me.RBshear = New System.Windows.Forms.RadioButton
        Me.LabelModel = New System.Windows.Forms.Label
        Me.ButtonChoose = New System.Windows.Forms.Button
        Me.ComboBoxStructure = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.PictureBoxAz = New System.Windows.Forms.PictureBox
        Me.ButtonLoadEq = New System.Windows.Forms.Button
        Me.LabelEqinfo = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBoxAy = New System.Windows.Forms.PictureBox
        Me.PictureBoxAx = New System.Windows.Forms.PictureBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxAz = New System.Windows.Forms.TextBox
        Me.TextBoxAy = New System.Windows.Forms.TextBox
        Me.ButtonDown = New System.Windows.Forms.Button
        Me.ButtonUp = New System.Windows.Forms.Button
        Me.CheckBoxOri = New System.Windows.Forms.CheckBox
        Me.ButtonExplain = New System.Windows.Forms.Button
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ListBoxA = New System.Windows.Forms.ListBox
        Me.TextBoxAx = New System.Windows.Forms.TextBox
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBoxXYZ = New System.Windows.Forms.GroupBox
        Me.RBz = New System.Windows.Forms.RadioButton
        Me.RBy = New System.Windows.Forms.RadioButton
        Me.RBx = New System.Windows.Forms.RadioButton
        Me.RTResult = New System.Windows.Forms.RichTextBox
        Me.PBFloor = New System.Windows.Forms.PictureBox
        Me.PBIDA = New System.Windows.Forms.PictureBox
        Me.LabelDof = New System.Windows.Forms.Label
        Me.LabelElement = New System.Windows.Forms.Label
        Me.LabelSt = New System.Windows.Forms.Label
        Me.ComboBoxDof = New System.Windows.Forms.ComboBox
        Me.ComboBoxElement = New System.Windows.Forms.ComboBox
        Me.ComboBoxStory = New System.Windows.Forms.ComboBox
        Me.RBFPS = New System.Windows.Forms.RadioButton
        Me.RBHold = New System.Windows.Forms.RadioButton
        Me.RBWall = New System.Windows.Forms.RadioButton
        Me.RBGlobal = New System.Windows.Forms.RadioButton
        Me.ButtonToFile = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBoxModelName = New System.Windows.Forms.TextBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.OpFileDiaIda = New System.Windows.Forms.OpenFileDialog
        Me.LabDebug = New System.Windows.Forms.Label
        Me.CheckBoxG = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBoxXYZ.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(480, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(472, 414)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Inputs"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxWriteE)
        Me.GroupBox3.Controls.Add(Me.CheckBoxFPS)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TextBoxDt)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.PBarTotal)
        Me.GroupBox3.Controls.Add(Me.PBarSingle)
        Me.GroupBox3.Controls.Add(Me.ButtonAnalysis)
        Me.GroupBox3.Controls.Add(Me.ComboBoxDratio)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ComboBoxTimestep)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.CheckBoxXY)
        Me.GroupBox3.Location = New System.Drawing.Point(280, 208)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 200)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Analysis"
        '
        'CheckBoxWriteE
        '
        Me.CheckBoxWriteE.Location = New System.Drawing.Point(16, 48)
        Me.CheckBoxWriteE.Name = "CheckBoxWriteE"
        Me.CheckBoxWriteE.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxWriteE.TabIndex = 16
        Me.CheckBoxWriteE.Text = "Write Element"
        '
        'CheckBoxFPS
        '
        Me.CheckBoxFPS.Location = New System.Drawing.Point(96, 20)
        Me.CheckBoxFPS.Name = "CheckBoxFPS"
        Me.CheckBoxFPS.Size = New System.Drawing.Size(91, 16)
        Me.CheckBoxFPS.TabIndex = 15
        Me.CheckBoxFPS.Text = "Enable FPS"
        Me.CheckBoxFPS.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(144, 120)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Sec"
        '
        'TextBoxDt
        '
        Me.TextBoxDt.Location = New System.Drawing.Point(104, 118)
        Me.TextBoxDt.Name = "TextBoxDt"
        Me.TextBoxDt.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxDt.TabIndex = 13
        Me.TextBoxDt.Text = "0.1"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Averaging dt:"
        '
        'PBarTotal
        '
        Me.PBarTotal.Location = New System.Drawing.Point(16, 176)
        Me.PBarTotal.Name = "PBarTotal"
        Me.PBarTotal.Size = New System.Drawing.Size(151, 16)
        Me.PBarTotal.TabIndex = 11
        '
        'PBarSingle
        '
        Me.PBarSingle.Location = New System.Drawing.Point(16, 152)
        Me.PBarSingle.Name = "PBarSingle"
        Me.PBarSingle.Size = New System.Drawing.Size(80, 17)
        Me.PBarSingle.TabIndex = 10
        '
        'ButtonAnalysis
        '
        Me.ButtonAnalysis.Location = New System.Drawing.Point(104, 144)
        Me.ButtonAnalysis.Name = "ButtonAnalysis"
        Me.ButtonAnalysis.Size = New System.Drawing.Size(64, 24)
        Me.ButtonAnalysis.TabIndex = 9
        Me.ButtonAnalysis.Text = "Analyze"
        '
        'ComboBoxDratio
        '
        Me.ComboBoxDratio.Items.AddRange(New Object() {"0.01", "0.02", "0.05", "0.10", "0.15", "0.20", "0.30"})
        Me.ComboBoxDratio.Location = New System.Drawing.Point(104, 88)
        Me.ComboBoxDratio.Name = "ComboBoxDratio"
        Me.ComboBoxDratio.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxDratio.TabIndex = 8
        Me.ComboBoxDratio.Text = "0.01"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Damping ratio:"
        '
        'ComboBoxTimestep
        '
        Me.ComboBoxTimestep.Items.AddRange(New Object() {"0.05", "0.01", "0.005", "0.002", "0.001", "0.0005", "0.0001"})
        Me.ComboBoxTimestep.Location = New System.Drawing.Point(104, 64)
        Me.ComboBoxTimestep.Name = "ComboBoxTimestep"
        Me.ComboBoxTimestep.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxTimestep.TabIndex = 6
        Me.ComboBoxTimestep.Text = "0.002"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Timestep:"
        '
        'CheckBoxXY
        '
        Me.CheckBoxXY.Location = New System.Drawing.Point(16, 16)
        Me.CheckBoxXY.Name = "CheckBoxXY"
        Me.CheckBoxXY.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxXY.TabIndex = 12
        Me.CheckBoxXY.Text = "Switch X-Y"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB21)
        Me.GroupBox2.Controls.Add(Me.RB6dof)
        Me.GroupBox2.Controls.Add(Me.RBSAWS)
        Me.GroupBox2.Controls.Add(Me.RBshear)
        Me.GroupBox2.Controls.Add(Me.LabelModel)
        Me.GroupBox2.Controls.Add(Me.ButtonChoose)
        Me.GroupBox2.Controls.Add(Me.ComboBoxStructure)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 144)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(472, 64)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Structure"
        '
        'RB21
        '
        Me.RB21.Location = New System.Drawing.Point(232, 16)
        Me.RB21.Name = "RB21"
        Me.RB21.Size = New System.Drawing.Size(80, 16)
        Me.RB21.TabIndex = 12
        Me.RB21.Text = "V21"
        Me.RB21.Visible = False
        '
        'RB6dof
        '
        Me.RB6dof.Location = New System.Drawing.Point(232, 40)
        Me.RB6dof.Name = "RB6dof"
        Me.RB6dof.Size = New System.Drawing.Size(94, 15)
        Me.RB6dof.TabIndex = 11
        Me.RB6dof.Text = "Triaxial model"
        '
        'RBSAWS
        '
        Me.RBSAWS.Location = New System.Drawing.Point(136, 40)
        Me.RBSAWS.Name = "RBSAWS"
        Me.RBSAWS.Size = New System.Drawing.Size(96, 16)
        Me.RBSAWS.TabIndex = 10
        Me.RBSAWS.Text = "Biaxial model"
        '
        'RBshear
        '
        Me.RBshear.Location = New System.Drawing.Point(136, 16)
        Me.RBshear.Name = "RBshear"
        Me.RBshear.Size = New System.Drawing.Size(96, 16)
        Me.RBshear.TabIndex = 9
        Me.RBshear.Text = "Shear Model"
        '
        'LabelModel
        '
        Me.LabelModel.Location = New System.Drawing.Point(336, 40)
        Me.LabelModel.Name = "LabelModel"
        Me.LabelModel.Size = New System.Drawing.Size(128, 16)
        Me.LabelModel.TabIndex = 3
        Me.LabelModel.Text = "No model loaded"
        '
        'ButtonChoose
        '
        Me.ButtonChoose.Location = New System.Drawing.Point(336, 8)
        Me.ButtonChoose.Name = "ButtonChoose"
        Me.ButtonChoose.Size = New System.Drawing.Size(80, 24)
        Me.ButtonChoose.TabIndex = 2
        Me.ButtonChoose.Text = "Choose =>"
        '
        'ComboBoxStructure
        '
        Me.ComboBoxStructure.Location = New System.Drawing.Point(16, 24)
        Me.ComboBoxStructure.Name = "ComboBoxStructure"
        Me.ComboBoxStructure.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxStructure.TabIndex = 0
        Me.ComboBoxStructure.Text = "Select structure..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.PictureBoxAz)
        Me.GroupBox1.Controls.Add(Me.ButtonLoadEq)
        Me.GroupBox1.Controls.Add(Me.LabelEqinfo)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBoxAy)
        Me.GroupBox1.Controls.Add(Me.PictureBoxAx)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(472, 144)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Earthquake Record"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(320, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Az (Shape):"
        '
        'PictureBoxAz
        '
        Me.PictureBoxAz.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAz.Location = New System.Drawing.Point(320, 32)
        Me.PictureBoxAz.Name = "PictureBoxAz"
        Me.PictureBoxAz.Size = New System.Drawing.Size(144, 72)
        Me.PictureBoxAz.TabIndex = 11
        Me.PictureBoxAz.TabStop = False
        '
        'ButtonLoadEq
        '
        Me.ButtonLoadEq.Location = New System.Drawing.Point(400, 8)
        Me.ButtonLoadEq.Name = "ButtonLoadEq"
        Me.ButtonLoadEq.Size = New System.Drawing.Size(56, 24)
        Me.ButtonLoadEq.TabIndex = 10
        Me.ButtonLoadEq.Text = "Load"
        '
        'LabelEqinfo
        '
        Me.LabelEqinfo.Location = New System.Drawing.Point(16, 104)
        Me.LabelEqinfo.Name = "LabelEqinfo"
        Me.LabelEqinfo.Size = New System.Drawing.Size(440, 32)
        Me.LabelEqinfo.TabIndex = 9
        Me.LabelEqinfo.Text = "General Info:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(168, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Ay (Shape):"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Ax (Shape):"
        '
        'PictureBoxAy
        '
        Me.PictureBoxAy.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAy.Location = New System.Drawing.Point(164, 32)
        Me.PictureBoxAy.Name = "PictureBoxAy"
        Me.PictureBoxAy.Size = New System.Drawing.Size(144, 72)
        Me.PictureBoxAy.TabIndex = 6
        Me.PictureBoxAy.TabStop = False
        '
        'PictureBoxAx
        '
        Me.PictureBoxAx.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAx.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxAx.Name = "PictureBoxAx"
        Me.PictureBoxAx.Size = New System.Drawing.Size(144, 72)
        Me.PictureBoxAx.TabIndex = 5
        Me.PictureBoxAx.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.TextBoxAz)
        Me.GroupBox6.Controls.Add(Me.TextBoxAy)
        Me.GroupBox6.Controls.Add(Me.ButtonDown)
        Me.GroupBox6.Controls.Add(Me.ButtonUp)
        Me.GroupBox6.Controls.Add(Me.CheckBoxOri)
        Me.GroupBox6.Controls.Add(Me.ButtonExplain)
        Me.GroupBox6.Controls.Add(Me.ButtonAdd)
        Me.GroupBox6.Controls.Add(Me.ListBoxA)
        Me.GroupBox6.Controls.Add(Me.TextBoxAx)
        Me.GroupBox6.Controls.Add(Me.ButtonRemove)
        Me.GroupBox6.Location = New System.Drawing.Point(0, 208)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(272, 200)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Earthquake Scaling"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(200, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 32)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Use original ratio"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(136, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Az"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(80, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Ay"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Ax"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxAz
        '
        Me.TextBoxAz.Enabled = False
        Me.TextBoxAz.Location = New System.Drawing.Point(128, 40)
        Me.TextBoxAz.Name = "TextBoxAz"
        Me.TextBoxAz.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAz.TabIndex = 19
        Me.TextBoxAz.Text = ""
        '
        'TextBoxAy
        '
        Me.TextBoxAy.Enabled = False
        Me.TextBoxAy.Location = New System.Drawing.Point(72, 40)
        Me.TextBoxAy.Name = "TextBoxAy"
        Me.TextBoxAy.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAy.TabIndex = 18
        Me.TextBoxAy.Text = ""
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(192, 168)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(64, 24)
        Me.ButtonDown.TabIndex = 17
        Me.ButtonDown.Text = "Down"
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(192, 136)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(64, 24)
        Me.ButtonUp.TabIndex = 16
        Me.ButtonUp.Text = "Up"
        '
        'CheckBoxOri
        '
        Me.CheckBoxOri.Checked = True
        Me.CheckBoxOri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOri.Location = New System.Drawing.Point(184, 32)
        Me.CheckBoxOri.Name = "CheckBoxOri"
        Me.CheckBoxOri.Size = New System.Drawing.Size(32, 16)
        Me.CheckBoxOri.TabIndex = 15
        '
        'ButtonExplain
        '
        Me.ButtonExplain.Location = New System.Drawing.Point(224, 144)
        Me.ButtonExplain.Name = "ButtonExplain"
        Me.ButtonExplain.Size = New System.Drawing.Size(40, 24)
        Me.ButtonExplain.TabIndex = 13
        Me.ButtonExplain.Text = "What is this?"
        Me.ButtonExplain.Visible = False
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(192, 72)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(64, 24)
        Me.ButtonAdd.TabIndex = 3
        Me.ButtonAdd.Text = "Add"
        '
        'ListBoxA
        '
        Me.ListBoxA.Location = New System.Drawing.Point(8, 72)
        Me.ListBoxA.Name = "ListBoxA"
        Me.ListBoxA.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxA.Size = New System.Drawing.Size(176, 121)
        Me.ListBoxA.TabIndex = 1
        '
        'TextBoxAx
        '
        Me.TextBoxAx.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxAx.Name = "TextBoxAx"
        Me.TextBoxAx.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAx.TabIndex = 0
        Me.TextBoxAx.Text = ""
        '
        'ButtonRemove
        '
        Me.ButtonRemove.Enabled = False
        Me.ButtonRemove.Location = New System.Drawing.Point(192, 104)
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(64, 24)
        Me.ButtonRemove.TabIndex = 4
        Me.ButtonRemove.Text = "Delete"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBoxXYZ)
        Me.TabPage2.Controls.Add(Me.RTResult)
        Me.TabPage2.Controls.Add(Me.PBFloor)
        Me.TabPage2.Controls.Add(Me.PBIDA)
        Me.TabPage2.Controls.Add(Me.LabelDof)
        Me.TabPage2.Controls.Add(Me.LabelElement)
        Me.TabPage2.Controls.Add(Me.LabelSt)
        Me.TabPage2.Controls.Add(Me.ComboBoxDof)
        Me.TabPage2.Controls.Add(Me.ComboBoxElement)
        Me.TabPage2.Controls.Add(Me.ComboBoxStory)
        Me.TabPage2.Controls.Add(Me.RBFPS)
        Me.TabPage2.Controls.Add(Me.RBHold)
        Me.TabPage2.Controls.Add(Me.RBWall)
        Me.TabPage2.Controls.Add(Me.RBGlobal)
        Me.TabPage2.Controls.Add(Me.ButtonToFile)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.TextBoxModelName)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(472, 414)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "results"
        '
        'GroupBoxXYZ
        '
        Me.GroupBoxXYZ.Controls.Add(Me.RBz)
        Me.GroupBoxXYZ.Controls.Add(Me.RBy)
        Me.GroupBoxXYZ.Controls.Add(Me.RBx)
        Me.GroupBoxXYZ.Enabled = False
        Me.GroupBoxXYZ.Location = New System.Drawing.Point(13, 141)
        Me.GroupBoxXYZ.Name = "GroupBoxXYZ"
        Me.GroupBoxXYZ.Size = New System.Drawing.Size(154, 59)
        Me.GroupBoxXYZ.TabIndex = 22
        Me.GroupBoxXYZ.TabStop = False
        Me.GroupBoxXYZ.Text = "Plot against:"
        '
        'RBz
        '
        Me.RBz.Location = New System.Drawing.Point(107, 22)
        Me.RBz.Name = "RBz"
        Me.RBz.Size = New System.Drawing.Size(37, 15)
        Me.RBz.TabIndex = 2
        Me.RBz.Text = "Az"
        '
        'RBy
        '
        Me.RBy.Location = New System.Drawing.Point(53, 22)
        Me.RBy.Name = "RBy"
        Me.RBy.Size = New System.Drawing.Size(35, 18)
        Me.RBy.TabIndex = 1
        Me.RBy.Text = "Ay"
        '
        'RBx
        '
        Me.RBx.Location = New System.Drawing.Point(7, 22)
        Me.RBx.Name = "RBx"
        Me.RBx.Size = New System.Drawing.Size(41, 15)
        Me.RBx.TabIndex = 0
        Me.RBx.Text = "Ax"
        '
        'RTResult
        '
        Me.RTResult.Location = New System.Drawing.Point(173, 264)
        Me.RTResult.Name = "RTResult"
        Me.RTResult.Size = New System.Drawing.Size(294, 112)
        Me.RTResult.TabIndex = 21
        Me.RTResult.Text = "Result"
        '
        'PBFloor
        '
        Me.PBFloor.BackColor = System.Drawing.SystemColors.ControlText
        Me.PBFloor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBFloor.Location = New System.Drawing.Point(13, 216)
        Me.PBFloor.Name = "PBFloor"
        Me.PBFloor.Size = New System.Drawing.Size(154, 160)
        Me.PBFloor.TabIndex = 20
        Me.PBFloor.TabStop = False
        '
        'PBIDA
        '
        Me.PBIDA.BackColor = System.Drawing.SystemColors.ControlText
        Me.PBIDA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBIDA.Location = New System.Drawing.Point(173, 7)
        Me.PBIDA.Name = "PBIDA"
        Me.PBIDA.Size = New System.Drawing.Size(294, 249)
        Me.PBIDA.TabIndex = 19
        Me.PBIDA.TabStop = False
        '
        'LabelDof
        '
        Me.LabelDof.Location = New System.Drawing.Point(13, 111)
        Me.LabelDof.Name = "LabelDof"
        Me.LabelDof.Size = New System.Drawing.Size(54, 15)
        Me.LabelDof.TabIndex = 18
        Me.LabelDof.Text = "Dof:"
        '
        'LabelElement
        '
        Me.LabelElement.Location = New System.Drawing.Point(13, 82)
        Me.LabelElement.Name = "LabelElement"
        Me.LabelElement.Size = New System.Drawing.Size(60, 15)
        Me.LabelElement.TabIndex = 17
        Me.LabelElement.Text = "Wall:"
        '
        'LabelSt
        '
        Me.LabelSt.Location = New System.Drawing.Point(13, 52)
        Me.LabelSt.Name = "LabelSt"
        Me.LabelSt.Size = New System.Drawing.Size(54, 15)
        Me.LabelSt.TabIndex = 16
        Me.LabelSt.Text = "Story:"
        '
        'ComboBoxDof
        '
        Me.ComboBoxDof.Location = New System.Drawing.Point(80, 111)
        Me.ComboBoxDof.Name = "ComboBoxDof"
        Me.ComboBoxDof.Size = New System.Drawing.Size(87, 21)
        Me.ComboBoxDof.TabIndex = 15
        '
        'ComboBoxElement
        '
        Me.ComboBoxElement.Location = New System.Drawing.Point(80, 82)
        Me.ComboBoxElement.Name = "ComboBoxElement"
        Me.ComboBoxElement.Size = New System.Drawing.Size(87, 21)
        Me.ComboBoxElement.TabIndex = 14
        '
        'ComboBoxStory
        '
        Me.ComboBoxStory.Location = New System.Drawing.Point(80, 52)
        Me.ComboBoxStory.Name = "ComboBoxStory"
        Me.ComboBoxStory.Size = New System.Drawing.Size(87, 21)
        Me.ComboBoxStory.TabIndex = 13
        '
        'RBFPS
        '
        Me.RBFPS.Enabled = False
        Me.RBFPS.Location = New System.Drawing.Point(87, 30)
        Me.RBFPS.Name = "RBFPS"
        Me.RBFPS.Size = New System.Drawing.Size(46, 15)
        Me.RBFPS.TabIndex = 12
        Me.RBFPS.Text = "FPS"
        Me.RBFPS.Visible = False
        '
        'RBHold
        '
        Me.RBHold.Enabled = False
        Me.RBHold.Location = New System.Drawing.Point(13, 30)
        Me.RBHold.Name = "RBHold"
        Me.RBHold.Size = New System.Drawing.Size(60, 15)
        Me.RBHold.TabIndex = 11
        Me.RBHold.Text = "Holdown"
        '
        'RBWall
        '
        Me.RBWall.Enabled = False
        Me.RBWall.Location = New System.Drawing.Point(87, 7)
        Me.RBWall.Name = "RBWall"
        Me.RBWall.Size = New System.Drawing.Size(66, 15)
        Me.RBWall.TabIndex = 10
        Me.RBWall.Text = "Wall"
        '
        'RBGlobal
        '
        Me.RBGlobal.Enabled = False
        Me.RBGlobal.Location = New System.Drawing.Point(13, 7)
        Me.RBGlobal.Name = "RBGlobal"
        Me.RBGlobal.Size = New System.Drawing.Size(60, 15)
        Me.RBGlobal.TabIndex = 9
        Me.RBGlobal.Text = "Global"
        '
        'ButtonToFile
        '
        Me.ButtonToFile.Location = New System.Drawing.Point(400, 384)
        Me.ButtonToFile.Name = "ButtonToFile"
        Me.ButtonToFile.Size = New System.Drawing.Size(64, 24)
        Me.ButtonToFile.TabIndex = 8
        Me.ButtonToFile.Text = "Output"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(20, 388)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 16)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Save data in IDA file:"
        '
        'TextBoxModelName
        '
        Me.TextBoxModelName.Location = New System.Drawing.Point(167, 386)
        Me.TextBoxModelName.Name = "TextBoxModelName"
        Me.TextBoxModelName.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxModelName.TabIndex = 6
        Me.TextBoxModelName.Text = ""
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(16, 448)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(64, 24)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(400, 448)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(64, 24)
        Me.ButtonDone.TabIndex = 2
        Me.ButtonDone.Text = "Done"
        '
        'OpFileDiaIda
        '
        Me.OpFileDiaIda.Filter = "Biaxial EQ accel|*.eq2|All files|*.*"
        '
        'LabDebug
        '
        Me.LabDebug.Location = New System.Drawing.Point(96, 448)
        Me.LabDebug.Name = "LabDebug"
        Me.LabDebug.Size = New System.Drawing.Size(280, 16)
        Me.LabDebug.TabIndex = 3
        Me.LabDebug.Text = "Label12"
        Me.LabDebug.Visible = False
        '
        'CheckBoxG
        '
        Me.CheckBoxG.Checked = True
        Me.CheckBoxG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxG.Location = New System.Drawing.Point(168, 456)
        Me.CheckBoxG.Name = "CheckBoxG"
        Me.CheckBoxG.Size = New System.Drawing.Size(112, 16)
        Me.CheckBoxG.TabIndex = 4
        Me.CheckBoxG.Text = "Include Gravity"
        '
        'FrmIDA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 479)
        Me.Controls.Add(Me.CheckBoxG)
        Me.Controls.Add(Me.LabDebug)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmIDA"
        Me.Text = "Incremental Dynamic Analysis"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBoxXYZ.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
