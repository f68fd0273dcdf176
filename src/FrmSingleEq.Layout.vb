Partial Public Class FrmSingleEq
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControlSingleEq = New System.Windows.Forms.TabControl
        Me.TabPageInput = New System.Windows.Forms.TabPage
        Me.GroupBoxAns = New System.Windows.Forms.GroupBox
        Me.CheckBoxG = New System.Windows.Forms.CheckBox
        Me.CheckBoxWriteE = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CheckBoxFPS = New System.Windows.Forms.CheckBox
        Me.TextBoxPgaZ = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TextBoxAveDt = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.PBarAnalysis = New System.Windows.Forms.ProgressBar
        Me.ButtonAnalysis = New System.Windows.Forms.Button
        Me.ComboBoxDratio = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBoxTimestep = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxPgaX = New System.Windows.Forms.TextBox
        Me.CheckBoxScale = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxPgaY = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBoxXY = New System.Windows.Forms.CheckBox
        Me.GroupBoxStructur = New System.Windows.Forms.GroupBox
        Me.RB21 = New System.Windows.Forms.RadioButton
        Me.RB6dof = New System.Windows.Forms.RadioButton
        Me.RBSAWS = New System.Windows.Forms.RadioButton
        Me.RBshear = New System.Windows.Forms.RadioButton
        Me.Labelmodel = New System.Windows.Forms.Label
        Me.TextBoxRmax = New System.Windows.Forms.TextBox
        Me.TextBoxRmin = New System.Windows.Forms.TextBox
        Me.CheckBoxRnd = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.ComboBoxStructure = New System.Windows.Forms.ComboBox
        Me.GroupBoxEq = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBoxAz = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LabelEqInfo = New System.Windows.Forms.Label
        Me.PictureBoxAy = New System.Windows.Forms.PictureBox
        Me.PictureBoxAx = New System.Windows.Forms.PictureBox
        Me.ButtonLoadEq = New System.Windows.Forms.Button
        Me.TabPageMode = New System.Windows.Forms.TabPage
        Me.RTBoxM1 = New System.Windows.Forms.RichTextBox
        Me.RTBoxK = New System.Windows.Forms.RichTextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Button7 = New System.Windows.Forms.Button
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RTboxD = New System.Windows.Forms.RichTextBox
        Me.TabPageResults = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxOutHoldown = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.CheckBoxOutGeneral = New System.Windows.Forms.CheckBox
        Me.CheckBoxOutHysteresis = New System.Windows.Forms.CheckBox
        Me.CheckBoxOutGlobal = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBoxModelName = New System.Windows.Forms.TextBox
        Me.ButtonToFile = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RB_FPS = New System.Windows.Forms.RadioButton
        Me.RB_hold = New System.Windows.Forms.RadioButton
        Me.RB_wall = New System.Windows.Forms.RadioButton
        Me.ButtonQsave = New System.Windows.Forms.Button
        Me.TextBoxHysout = New System.Windows.Forms.TextBox
        Me.PictureBoxStory = New System.Windows.Forms.PictureBox
        Me.PictureBoxHysteresis = New System.Windows.Forms.PictureBox
        Me.LabelWall = New System.Windows.Forms.Label
        Me.LabelSt = New System.Windows.Forms.Label
        Me.ComboBoxWallH = New System.Windows.Forms.ComboBox
        Me.ComboBoxStoryH = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBoxGlobal = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ComboBoxGdof = New System.Windows.Forms.ComboBox
        Me.ComboBoxStory = New System.Windows.Forms.ComboBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.OpFileDiaSingle = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControlSingleEq.SuspendLayout()
        Me.TabPageInput.SuspendLayout()
        Me.GroupBoxAns.SuspendLayout()
        Me.GroupBoxStructur.SuspendLayout()
        Me.GroupBoxEq.SuspendLayout()
        Me.TabPageMode.SuspendLayout()
        Me.TabPageResults.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlSingleEq
        '
        Me.TabControlSingleEq.Controls.Add(Me.TabPageInput)
        Me.TabControlSingleEq.Controls.Add(Me.TabPageMode)
        Me.TabControlSingleEq.Controls.Add(Me.TabPageResults)
        Me.TabControlSingleEq.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControlSingleEq.Location = New System.Drawing.Point(0, 0)
        Me.TabControlSingleEq.Name = "TabControlSingleEq"
        Me.TabControlSingleEq.SelectedIndex = 0
        Me.TabControlSingleEq.Size = New System.Drawing.Size(462, 416)
        Me.TabControlSingleEq.TabIndex = 0
        '
        'TabPageInput
        '
        Me.TabPageInput.Controls.Add(Me.GroupBoxAns)
        Me.TabPageInput.Controls.Add(Me.GroupBoxStructur)
        Me.TabPageInput.Controls.Add(Me.GroupBoxEq)
        Me.TabPageInput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageInput.Name = "TabPageInput"
        Me.TabPageInput.Size = New System.Drawing.Size(454, 390)
        Me.TabPageInput.TabIndex = 0
        Me.TabPageInput.Text = "Inputs"
        '
        'GroupBoxAns
        '
        Me.GroupBoxAns.Controls.Add(Me.CheckBoxG)
        Me.GroupBoxAns.Controls.Add(Me.CheckBoxWriteE)
        Me.GroupBoxAns.Controls.Add(Me.Label13)
        Me.GroupBoxAns.Controls.Add(Me.CheckBoxFPS)
        Me.GroupBoxAns.Controls.Add(Me.TextBoxPgaZ)
        Me.GroupBoxAns.Controls.Add(Me.Label25)
        Me.GroupBoxAns.Controls.Add(Me.Label23)
        Me.GroupBoxAns.Controls.Add(Me.Label22)
        Me.GroupBoxAns.Controls.Add(Me.TextBoxAveDt)
        Me.GroupBoxAns.Controls.Add(Me.Button4)
        Me.GroupBoxAns.Controls.Add(Me.PBarAnalysis)
        Me.GroupBoxAns.Controls.Add(Me.ButtonAnalysis)
        Me.GroupBoxAns.Controls.Add(Me.ComboBoxDratio)
        Me.GroupBoxAns.Controls.Add(Me.Label6)
        Me.GroupBoxAns.Controls.Add(Me.ComboBoxTimestep)
        Me.GroupBoxAns.Controls.Add(Me.Label3)
        Me.GroupBoxAns.Controls.Add(Me.TextBoxPgaX)
        Me.GroupBoxAns.Controls.Add(Me.CheckBoxScale)
        Me.GroupBoxAns.Controls.Add(Me.Label2)
        Me.GroupBoxAns.Controls.Add(Me.TextBoxPgaY)
        Me.GroupBoxAns.Controls.Add(Me.Label1)
        Me.GroupBoxAns.Controls.Add(Me.CheckBoxXY)
        Me.GroupBoxAns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxAns.Location = New System.Drawing.Point(0, 238)
        Me.GroupBoxAns.Name = "GroupBoxAns"
        Me.GroupBoxAns.Size = New System.Drawing.Size(454, 152)
        Me.GroupBoxAns.TabIndex = 2
        Me.GroupBoxAns.TabStop = False
        Me.GroupBoxAns.Text = "Analysis"
        '
        'CheckBoxG
        '
        Me.CheckBoxG.Checked = True
        Me.CheckBoxG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxG.Location = New System.Drawing.Point(128, 128)
        Me.CheckBoxG.Name = "CheckBoxG"
        Me.CheckBoxG.Size = New System.Drawing.Size(120, 16)
        Me.CheckBoxG.TabIndex = 16
        Me.CheckBoxG.Text = "Include Gravity"
        '
        'CheckBoxWriteE
        '
        Me.CheckBoxWriteE.Checked = True
        Me.CheckBoxWriteE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxWriteE.Location = New System.Drawing.Point(16, 88)
        Me.CheckBoxWriteE.Name = "CheckBoxWriteE"
        Me.CheckBoxWriteE.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxWriteE.TabIndex = 15
        Me.CheckBoxWriteE.Text = "Write elements"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(390, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(54, 23)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "(g) in Z"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxFPS
        '
        Me.CheckBoxFPS.Location = New System.Drawing.Point(133, 55)
        Me.CheckBoxFPS.Name = "CheckBoxFPS"
        Me.CheckBoxFPS.Size = New System.Drawing.Size(91, 16)
        Me.CheckBoxFPS.TabIndex = 13
        Me.CheckBoxFPS.Text = "Enable FPS"
        Me.CheckBoxFPS.Visible = False
        '
        'TextBoxPgaZ
        '
        Me.TextBoxPgaZ.Enabled = False
        Me.TextBoxPgaZ.Location = New System.Drawing.Point(344, 17)
        Me.TextBoxPgaZ.Name = "TextBoxPgaZ"
        Me.TextBoxPgaZ.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxPgaZ.TabIndex = 12
        Me.TextBoxPgaZ.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(240, 84)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 21)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Sec."
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(232, 55)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(127, 17)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Dt for averaging accel:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(408, 55)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 17)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Sec"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxAveDt
        '
        Me.TextBoxAveDt.Location = New System.Drawing.Point(360, 53)
        Me.TextBoxAveDt.Name = "TextBoxAveDt"
        Me.TextBoxAveDt.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxAveDt.TabIndex = 8
        Me.TextBoxAveDt.Text = "0.1"
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(373, 113)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 24)
        Me.Button4.TabIndex = 7
        Me.Button4.Text = "Accumulate"
        '
        'PBarAnalysis
        '
        Me.PBarAnalysis.Location = New System.Drawing.Point(20, 112)
        Me.PBarAnalysis.Name = "PBarAnalysis"
        Me.PBarAnalysis.Size = New System.Drawing.Size(264, 8)
        Me.PBarAnalysis.TabIndex = 5
        '
        'ButtonAnalysis
        '
        Me.ButtonAnalysis.Location = New System.Drawing.Point(293, 113)
        Me.ButtonAnalysis.Name = "ButtonAnalysis"
        Me.ButtonAnalysis.Size = New System.Drawing.Size(71, 24)
        Me.ButtonAnalysis.TabIndex = 4
        Me.ButtonAnalysis.Text = "Analyze"
        '
        'ComboBoxDratio
        '
        Me.ComboBoxDratio.Items.AddRange(New Object() {"0.01", "0.02", "0.05", "0.10", "0.15", "0.20", "0.30"})
        Me.ComboBoxDratio.Location = New System.Drawing.Point(376, 84)
        Me.ComboBoxDratio.Name = "ComboBoxDratio"
        Me.ComboBoxDratio.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxDratio.TabIndex = 3
        Me.ComboBoxDratio.Text = "0.01"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(280, 87)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 15)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Damping Ratio:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxTimestep
        '
        Me.ComboBoxTimestep.Items.AddRange(New Object() {"0.05", "0.01", "0.005", "0.002", "0.001", "0.0005", "0.0001"})
        Me.ComboBoxTimestep.Location = New System.Drawing.Point(184, 88)
        Me.ComboBoxTimestep.Name = "ComboBoxTimestep"
        Me.ComboBoxTimestep.Size = New System.Drawing.Size(49, 21)
        Me.ComboBoxTimestep.TabIndex = 1
        Me.ComboBoxTimestep.Text = "0.002"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(120, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Time step:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPgaX
        '
        Me.TextBoxPgaX.Enabled = False
        Me.TextBoxPgaX.Location = New System.Drawing.Point(133, 17)
        Me.TextBoxPgaX.Name = "TextBoxPgaX"
        Me.TextBoxPgaX.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxPgaX.TabIndex = 1
        Me.TextBoxPgaX.Text = ""
        '
        'CheckBoxScale
        '
        Me.CheckBoxScale.Location = New System.Drawing.Point(20, 16)
        Me.CheckBoxScale.Name = "CheckBoxScale"
        Me.CheckBoxScale.Size = New System.Drawing.Size(107, 23)
        Me.CheckBoxScale.TabIndex = 0
        Me.CheckBoxScale.Text = "Scale Record to:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(284, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "(g) in Y"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPgaY
        '
        Me.TextBoxPgaY.Enabled = False
        Me.TextBoxPgaY.Location = New System.Drawing.Point(238, 17)
        Me.TextBoxPgaY.Name = "TextBoxPgaY"
        Me.TextBoxPgaY.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxPgaY.TabIndex = 3
        Me.TextBoxPgaY.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(179, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "(g) in X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxXY
        '
        Me.CheckBoxXY.Location = New System.Drawing.Point(20, 55)
        Me.CheckBoxXY.Name = "CheckBoxXY"
        Me.CheckBoxXY.Size = New System.Drawing.Size(80, 16)
        Me.CheckBoxXY.TabIndex = 11
        Me.CheckBoxXY.Text = "Switch X-Y"
        '
        'GroupBoxStructur
        '
        Me.GroupBoxStructur.Controls.Add(Me.RB21)
        Me.GroupBoxStructur.Controls.Add(Me.RB6dof)
        Me.GroupBoxStructur.Controls.Add(Me.RBSAWS)
        Me.GroupBoxStructur.Controls.Add(Me.RBshear)
        Me.GroupBoxStructur.Controls.Add(Me.Labelmodel)
        Me.GroupBoxStructur.Controls.Add(Me.TextBoxRmax)
        Me.GroupBoxStructur.Controls.Add(Me.TextBoxRmin)
        Me.GroupBoxStructur.Controls.Add(Me.CheckBoxRnd)
        Me.GroupBoxStructur.Controls.Add(Me.Button1)
        Me.GroupBoxStructur.Controls.Add(Me.ComboBoxStructure)
        Me.GroupBoxStructur.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxStructur.Location = New System.Drawing.Point(0, 160)
        Me.GroupBoxStructur.Name = "GroupBoxStructur"
        Me.GroupBoxStructur.Size = New System.Drawing.Size(454, 78)
        Me.GroupBoxStructur.TabIndex = 1
        Me.GroupBoxStructur.TabStop = False
        Me.GroupBoxStructur.Text = "Structure"
        '
        'RB21
        '
        Me.RB21.Location = New System.Drawing.Point(280, 24)
        Me.RB21.Name = "RB21"
        Me.RB21.Size = New System.Drawing.Size(72, 16)
        Me.RB21.TabIndex = 10
        Me.RB21.Text = "V30"
        Me.RB21.Visible = False
        '
        'RB6dof
        '
        Me.RB6dof.Location = New System.Drawing.Point(240, 48)
        Me.RB6dof.Name = "RB6dof"
        Me.RB6dof.Size = New System.Drawing.Size(94, 15)
        Me.RB6dof.TabIndex = 9
        Me.RB6dof.Text = "Triaxial model"
        '
        'RBSAWS
        '
        Me.RBSAWS.Location = New System.Drawing.Point(147, 48)
        Me.RBSAWS.Name = "RBSAWS"
        Me.RBSAWS.Size = New System.Drawing.Size(95, 15)
        Me.RBSAWS.TabIndex = 8
        Me.RBSAWS.Text = "Biaxial model"
        '
        'RBshear
        '
        Me.RBshear.Location = New System.Drawing.Point(147, 22)
        Me.RBshear.Name = "RBshear"
        Me.RBshear.Size = New System.Drawing.Size(133, 16)
        Me.RBshear.TabIndex = 7
        Me.RBshear.Text = "Uniaxial Shear model"
        '
        'Labelmodel
        '
        Me.Labelmodel.Location = New System.Drawing.Point(352, 44)
        Me.Labelmodel.Name = "Labelmodel"
        Me.Labelmodel.Size = New System.Drawing.Size(96, 22)
        Me.Labelmodel.TabIndex = 6
        Me.Labelmodel.Text = "No model added"
        Me.Labelmodel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRmax
        '
        Me.TextBoxRmax.Enabled = False
        Me.TextBoxRmax.Location = New System.Drawing.Point(72, 72)
        Me.TextBoxRmax.Name = "TextBoxRmax"
        Me.TextBoxRmax.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxRmax.TabIndex = 5
        Me.TextBoxRmax.Text = "5"
        Me.TextBoxRmax.Visible = False
        '
        'TextBoxRmin
        '
        Me.TextBoxRmin.Enabled = False
        Me.TextBoxRmin.Location = New System.Drawing.Point(24, 72)
        Me.TextBoxRmin.Name = "TextBoxRmin"
        Me.TextBoxRmin.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxRmin.TabIndex = 4
        Me.TextBoxRmin.Text = "0"
        Me.TextBoxRmin.Visible = False
        '
        'CheckBoxRnd
        '
        Me.CheckBoxRnd.Enabled = False
        Me.CheckBoxRnd.Location = New System.Drawing.Point(24, 52)
        Me.CheckBoxRnd.Name = "CheckBoxRnd"
        Me.CheckBoxRnd.Size = New System.Drawing.Size(83, 15)
        Me.CheckBoxRnd.TabIndex = 3
        Me.CheckBoxRnd.Text = "Randomize"
        Me.CheckBoxRnd.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(360, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Choose =>"
        '
        'ComboBoxStructure
        '
        Me.ComboBoxStructure.Location = New System.Drawing.Point(16, 32)
        Me.ComboBoxStructure.Name = "ComboBoxStructure"
        Me.ComboBoxStructure.Size = New System.Drawing.Size(120, 21)
        Me.ComboBoxStructure.TabIndex = 0
        Me.ComboBoxStructure.Text = "Choose a strucutre..."
        '
        'GroupBoxEq
        '
        Me.GroupBoxEq.Controls.Add(Me.Label12)
        Me.GroupBoxEq.Controls.Add(Me.PictureBoxAz)
        Me.GroupBoxEq.Controls.Add(Me.Label5)
        Me.GroupBoxEq.Controls.Add(Me.Label4)
        Me.GroupBoxEq.Controls.Add(Me.LabelEqInfo)
        Me.GroupBoxEq.Controls.Add(Me.PictureBoxAy)
        Me.GroupBoxEq.Controls.Add(Me.PictureBoxAx)
        Me.GroupBoxEq.Controls.Add(Me.ButtonLoadEq)
        Me.GroupBoxEq.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxEq.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxEq.Name = "GroupBoxEq"
        Me.GroupBoxEq.Size = New System.Drawing.Size(454, 160)
        Me.GroupBoxEq.TabIndex = 0
        Me.GroupBoxEq.TabStop = False
        Me.GroupBoxEq.Text = "Earthquake Record"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(313, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 14)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Z(Accel in g)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PictureBoxAz
        '
        Me.PictureBoxAz.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAz.Location = New System.Drawing.Point(313, 40)
        Me.PictureBoxAz.Name = "PictureBoxAz"
        Me.PictureBoxAz.Size = New System.Drawing.Size(134, 74)
        Me.PictureBoxAz.TabIndex = 11
        Me.PictureBoxAz.TabStop = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(160, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 14)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Y(Accel in g)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 14)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "X(Accel in g)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelEqInfo
        '
        Me.LabelEqInfo.Location = New System.Drawing.Point(20, 120)
        Me.LabelEqInfo.Name = "LabelEqInfo"
        Me.LabelEqInfo.Size = New System.Drawing.Size(427, 32)
        Me.LabelEqInfo.TabIndex = 8
        Me.LabelEqInfo.Text = "General Info:"
        '
        'PictureBoxAy
        '
        Me.PictureBoxAy.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAy.Location = New System.Drawing.Point(163, 40)
        Me.PictureBoxAy.Name = "PictureBoxAy"
        Me.PictureBoxAy.Size = New System.Drawing.Size(134, 74)
        Me.PictureBoxAy.TabIndex = 7
        Me.PictureBoxAy.TabStop = False
        '
        'PictureBoxAx
        '
        Me.PictureBoxAx.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAx.Location = New System.Drawing.Point(13, 40)
        Me.PictureBoxAx.Name = "PictureBoxAx"
        Me.PictureBoxAx.Size = New System.Drawing.Size(134, 74)
        Me.PictureBoxAx.TabIndex = 6
        Me.PictureBoxAx.TabStop = False
        '
        'ButtonLoadEq
        '
        Me.ButtonLoadEq.Location = New System.Drawing.Point(393, 15)
        Me.ButtonLoadEq.Name = "ButtonLoadEq"
        Me.ButtonLoadEq.Size = New System.Drawing.Size(54, 23)
        Me.ButtonLoadEq.TabIndex = 5
        Me.ButtonLoadEq.Text = "Load"
        '
        'TabPageMode
        '
        Me.TabPageMode.Controls.Add(Me.RTBoxM1)
        Me.TabPageMode.Controls.Add(Me.RTBoxK)
        Me.TabPageMode.Controls.Add(Me.Label19)
        Me.TabPageMode.Controls.Add(Me.RichTextBox1)
        Me.TabPageMode.Controls.Add(Me.Label17)
        Me.TabPageMode.Controls.Add(Me.Label16)
        Me.TabPageMode.Controls.Add(Me.Button7)
        Me.TabPageMode.Controls.Add(Me.RadioButton2)
        Me.TabPageMode.Controls.Add(Me.RadioButton1)
        Me.TabPageMode.Controls.Add(Me.RTboxD)
        Me.TabPageMode.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMode.Name = "TabPageMode"
        Me.TabPageMode.Size = New System.Drawing.Size(454, 390)
        Me.TabPageMode.TabIndex = 3
        Me.TabPageMode.Text = "Mode info"
        '
        'RTBoxM1
        '
        Me.RTBoxM1.Location = New System.Drawing.Point(20, 208)
        Me.RTBoxM1.Name = "RTBoxM1"
        Me.RTBoxM1.Size = New System.Drawing.Size(167, 171)
        Me.RTBoxM1.TabIndex = 13
        Me.RTBoxM1.Text = "M"
        Me.RTBoxM1.WordWrap = False
        '
        'RTBoxK
        '
        Me.RTBoxK.Location = New System.Drawing.Point(200, 208)
        Me.RTBoxK.Name = "RTBoxK"
        Me.RTBoxK.Size = New System.Drawing.Size(233, 171)
        Me.RTBoxK.TabIndex = 12
        Me.RTBoxK.Text = "K"
        Me.RTBoxK.WordWrap = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(20, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 16)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Fundamental mode:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(13, 89)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(123, 104)
        Me.RichTextBox1.TabIndex = 10
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.WordWrap = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(20, 41)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(288, 16)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Fundamental Period="
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(147, 66)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(181, 16)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Dynamic matrix:"
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(347, 16)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(73, 29)
        Me.Button7.TabIndex = 5
        Me.Button7.Text = "Calculate"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(144, 8)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(96, 24)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Current Value"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(20, 8)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(88, 24)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Initial Value"
        '
        'RTboxD
        '
        Me.RTboxD.Location = New System.Drawing.Point(140, 89)
        Me.RTboxD.Name = "RTboxD"
        Me.RTboxD.Size = New System.Drawing.Size(300, 104)
        Me.RTboxD.TabIndex = 0
        Me.RTboxD.Text = ""
        Me.RTboxD.WordWrap = False
        '
        'TabPageResults
        '
        Me.TabPageResults.Controls.Add(Me.GroupBox3)
        Me.TabPageResults.Controls.Add(Me.GroupBox2)
        Me.TabPageResults.Controls.Add(Me.GroupBox1)
        Me.TabPageResults.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResults.Name = "TabPageResults"
        Me.TabPageResults.Size = New System.Drawing.Size(454, 390)
        Me.TabPageResults.TabIndex = 1
        Me.TabPageResults.Text = "Results"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxOutHoldown)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.CheckBoxOutGeneral)
        Me.GroupBox3.Controls.Add(Me.CheckBoxOutHysteresis)
        Me.GroupBox3.Controls.Add(Me.CheckBoxOutGlobal)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TextBoxModelName)
        Me.GroupBox3.Controls.Add(Me.ButtonToFile)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(0, 320)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(454, 70)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "File Output"
        '
        'CheckBoxOutHoldown
        '
        Me.CheckBoxOutHoldown.Location = New System.Drawing.Point(327, 15)
        Me.CheckBoxOutHoldown.Name = "CheckBoxOutHoldown"
        Me.CheckBoxOutHoldown.Size = New System.Drawing.Size(120, 17)
        Me.CheckBoxOutHoldown.TabIndex = 8
        Me.CheckBoxOutHoldown.Text = "Holdown response"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(13, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 15)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Model name for output files:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOutGeneral
        '
        Me.CheckBoxOutGeneral.Checked = True
        Me.CheckBoxOutGeneral.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOutGeneral.Enabled = False
        Me.CheckBoxOutGeneral.Location = New System.Drawing.Point(13, 15)
        Me.CheckBoxOutGeneral.Name = "CheckBoxOutGeneral"
        Me.CheckBoxOutGeneral.Size = New System.Drawing.Size(94, 17)
        Me.CheckBoxOutGeneral.TabIndex = 5
        Me.CheckBoxOutGeneral.Text = "General Info"
        '
        'CheckBoxOutHysteresis
        '
        Me.CheckBoxOutHysteresis.Location = New System.Drawing.Point(220, 15)
        Me.CheckBoxOutHysteresis.Name = "CheckBoxOutHysteresis"
        Me.CheckBoxOutHysteresis.Size = New System.Drawing.Size(106, 17)
        Me.CheckBoxOutHysteresis.TabIndex = 4
        Me.CheckBoxOutHysteresis.Text = "Wall Hysteresis"
        '
        'CheckBoxOutGlobal
        '
        Me.CheckBoxOutGlobal.Location = New System.Drawing.Point(120, 15)
        Me.CheckBoxOutGlobal.Name = "CheckBoxOutGlobal"
        Me.CheckBoxOutGlobal.Size = New System.Drawing.Size(92, 17)
        Me.CheckBoxOutGlobal.TabIndex = 3
        Me.CheckBoxOutGlobal.Text = "Global results"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(60, 119)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 21)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Filename:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxModelName
        '
        Me.TextBoxModelName.Location = New System.Drawing.Point(180, 37)
        Me.TextBoxModelName.Name = "TextBoxModelName"
        Me.TextBoxModelName.Size = New System.Drawing.Size(193, 20)
        Me.TextBoxModelName.TabIndex = 1
        Me.TextBoxModelName.Text = ""
        '
        'ButtonToFile
        '
        Me.ButtonToFile.Location = New System.Drawing.Point(384, 36)
        Me.ButtonToFile.Name = "ButtonToFile"
        Me.ButtonToFile.Size = New System.Drawing.Size(56, 23)
        Me.ButtonToFile.TabIndex = 0
        Me.ButtonToFile.Text = "Output"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_FPS)
        Me.GroupBox2.Controls.Add(Me.RB_hold)
        Me.GroupBox2.Controls.Add(Me.RB_wall)
        Me.GroupBox2.Controls.Add(Me.ButtonQsave)
        Me.GroupBox2.Controls.Add(Me.TextBoxHysout)
        Me.GroupBox2.Controls.Add(Me.PictureBoxStory)
        Me.GroupBox2.Controls.Add(Me.PictureBoxHysteresis)
        Me.GroupBox2.Controls.Add(Me.LabelWall)
        Me.GroupBox2.Controls.Add(Me.LabelSt)
        Me.GroupBox2.Controls.Add(Me.ComboBoxWallH)
        Me.GroupBox2.Controls.Add(Me.ComboBoxStoryH)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(0, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(454, 216)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Hysteresis"
        '
        'RB_FPS
        '
        Me.RB_FPS.Location = New System.Drawing.Point(7, 58)
        Me.RB_FPS.Name = "RB_FPS"
        Me.RB_FPS.Size = New System.Drawing.Size(73, 14)
        Me.RB_FPS.TabIndex = 14
        Me.RB_FPS.Text = "FPS"
        Me.RB_FPS.Visible = False
        '
        'RB_hold
        '
        Me.RB_hold.Location = New System.Drawing.Point(7, 40)
        Me.RB_hold.Name = "RB_hold"
        Me.RB_hold.Size = New System.Drawing.Size(73, 15)
        Me.RB_hold.TabIndex = 13
        Me.RB_hold.Text = "Holdown"
        '
        'RB_wall
        '
        Me.RB_wall.Location = New System.Drawing.Point(7, 22)
        Me.RB_wall.Name = "RB_wall"
        Me.RB_wall.Size = New System.Drawing.Size(73, 15)
        Me.RB_wall.TabIndex = 12
        Me.RB_wall.Text = "Wall"
        '
        'ButtonQsave
        '
        Me.ButtonQsave.Location = New System.Drawing.Point(7, 153)
        Me.ButtonQsave.Name = "ButtonQsave"
        Me.ButtonQsave.Size = New System.Drawing.Size(80, 22)
        Me.ButtonQsave.TabIndex = 11
        Me.ButtonQsave.Text = "Quick Save:"
        '
        'TextBoxHysout
        '
        Me.TextBoxHysout.Location = New System.Drawing.Point(7, 178)
        Me.TextBoxHysout.Name = "TextBoxHysout"
        Me.TextBoxHysout.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxHysout.TabIndex = 10
        Me.TextBoxHysout.Text = ""
        '
        'PictureBoxStory
        '
        Me.PictureBoxStory.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxStory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxStory.Location = New System.Drawing.Point(93, 15)
        Me.PictureBoxStory.Name = "PictureBoxStory"
        Me.PictureBoxStory.Size = New System.Drawing.Size(180, 186)
        Me.PictureBoxStory.TabIndex = 9
        Me.PictureBoxStory.TabStop = False
        '
        'PictureBoxHysteresis
        '
        Me.PictureBoxHysteresis.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxHysteresis.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxHysteresis.Location = New System.Drawing.Point(273, 15)
        Me.PictureBoxHysteresis.Name = "PictureBoxHysteresis"
        Me.PictureBoxHysteresis.Size = New System.Drawing.Size(180, 186)
        Me.PictureBoxHysteresis.TabIndex = 8
        Me.PictureBoxHysteresis.TabStop = False
        '
        'LabelWall
        '
        Me.LabelWall.Location = New System.Drawing.Point(7, 114)
        Me.LabelWall.Name = "LabelWall"
        Me.LabelWall.Size = New System.Drawing.Size(66, 15)
        Me.LabelWall.TabIndex = 7
        Me.LabelWall.Text = "Wall:"
        Me.LabelWall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSt
        '
        Me.LabelSt.Location = New System.Drawing.Point(7, 75)
        Me.LabelSt.Name = "LabelSt"
        Me.LabelSt.Size = New System.Drawing.Size(60, 15)
        Me.LabelSt.TabIndex = 6
        Me.LabelSt.Text = "Story:"
        Me.LabelSt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxWallH
        '
        Me.ComboBoxWallH.Location = New System.Drawing.Point(7, 132)
        Me.ComboBoxWallH.Name = "ComboBoxWallH"
        Me.ComboBoxWallH.Size = New System.Drawing.Size(73, 21)
        Me.ComboBoxWallH.TabIndex = 5
        '
        'ComboBoxStoryH
        '
        Me.ComboBoxStoryH.Location = New System.Drawing.Point(7, 93)
        Me.ComboBoxStoryH.Name = "ComboBoxStoryH"
        Me.ComboBoxStoryH.Size = New System.Drawing.Size(73, 21)
        Me.ComboBoxStoryH.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBoxGlobal)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ComboBoxGdof)
        Me.GroupBox1.Controls.Add(Me.ComboBoxStory)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 104)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time Serise Response"
        '
        'PictureBoxGlobal
        '
        Me.PictureBoxGlobal.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxGlobal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGlobal.Location = New System.Drawing.Point(107, 15)
        Me.PictureBoxGlobal.Name = "PictureBoxGlobal"
        Me.PictureBoxGlobal.Size = New System.Drawing.Size(340, 82)
        Me.PictureBoxGlobal.TabIndex = 4
        Me.PictureBoxGlobal.TabStop = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(13, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "DOF:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(13, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 15)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Story:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxGdof
        '
        Me.ComboBoxGdof.Items.AddRange(New Object() {"X", "Y", "R", "Fx", "Fy", "Mr"})
        Me.ComboBoxGdof.Location = New System.Drawing.Point(53, 67)
        Me.ComboBoxGdof.Name = "ComboBoxGdof"
        Me.ComboBoxGdof.Size = New System.Drawing.Size(47, 21)
        Me.ComboBoxGdof.TabIndex = 1
        '
        'ComboBoxStory
        '
        Me.ComboBoxStory.Location = New System.Drawing.Point(53, 30)
        Me.ComboBoxStory.Name = "ComboBoxStory"
        Me.ComboBoxStory.Size = New System.Drawing.Size(47, 21)
        Me.ComboBoxStory.TabIndex = 0
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(8, 424)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(400, 424)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(60, 23)
        Me.ButtonDone.TabIndex = 2
        Me.ButtonDone.Text = "Done"
        '
        'OpFileDiaSingle
        '
        Me.OpFileDiaSingle.Filter = "EQ accel|*.eq2|All files|*.*"
        '
        'FrmSingleEq
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(462, 451)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.TabControlSingleEq)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmSingleEq"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Single Excitation Analysis"
        Me.TabControlSingleEq.ResumeLayout(False)
        Me.TabPageInput.ResumeLayout(False)
        Me.GroupBoxAns.ResumeLayout(False)
        Me.GroupBoxStructur.ResumeLayout(False)
        Me.GroupBoxEq.ResumeLayout(False)
        Me.TabPageMode.ResumeLayout(False)
        Me.TabPageResults.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
