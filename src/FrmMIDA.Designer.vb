Partial Public Class FrmMIDA
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckBoxGlo = New System.Windows.Forms.CheckBox
        Me.CheckBoxWriteE = New System.Windows.Forms.CheckBox
        Me.RB21 = New System.Windows.Forms.RadioButton
        Me.RBsap = New System.Windows.Forms.RadioButton
        Me.RBSAWS = New System.Windows.Forms.RadioButton
        Me.RBshear = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CheckBoxNS = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBoxAz = New System.Windows.Forms.TextBox
        Me.TextBoxAy = New System.Windows.Forms.TextBox
        Me.ButtonDown = New System.Windows.Forms.Button
        Me.ButtonUp = New System.Windows.Forms.Button
        Me.CheckBoxOri = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.ListBoxA = New System.Windows.Forms.ListBox
        Me.TextBoxAx = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBoxXY = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBoxAdt = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBoxAll = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBoxDratio = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxScrName = New System.Windows.Forms.TextBox
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ButtonRun = New System.Windows.Forms.Button
        Me.ComboBoxTstep = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ListBoxEq = New System.Windows.Forms.ListBox
        Me.ButtonRemoveEq = New System.Windows.Forms.Button
        Me.ButtonLoadEq = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ListBoxStructure = New System.Windows.Forms.ListBox
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.OpFileDiaMida = New System.Windows.Forms.OpenFileDialog
        Me.CheckBoxG = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(541, 379)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxGlo)
        Me.TabPage1.Controls.Add(Me.CheckBoxWriteE)
        Me.TabPage1.Controls.Add(Me.RB21)
        Me.TabPage1.Controls.Add(Me.RBsap)
        Me.TabPage1.Controls.Add(Me.RBSAWS)
        Me.TabPage1.Controls.Add(Me.RBshear)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.TextBoxAdt)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.CheckBoxAll)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.ComboBoxDratio)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TextBoxScrName)
        Me.TabPage1.Controls.Add(Me.ProgressBar3)
        Me.TabPage1.Controls.Add(Me.ProgressBar2)
        Me.TabPage1.Controls.Add(Me.ProgressBar1)
        Me.TabPage1.Controls.Add(Me.ButtonRun)
        Me.TabPage1.Controls.Add(Me.ComboBoxTstep)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(533, 353)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "MIDA (Batch run)"
        '
        'CheckBoxGlo
        '
        Me.CheckBoxGlo.Location = New System.Drawing.Point(384, 296)
        Me.CheckBoxGlo.Name = "CheckBoxGlo"
        Me.CheckBoxGlo.Size = New System.Drawing.Size(64, 16)
        Me.CheckBoxGlo.TabIndex = 34
        Me.CheckBoxGlo.Text = "*.glo"
        '
        'CheckBoxWriteE
        '
        Me.CheckBoxWriteE.Checked = True
        Me.CheckBoxWriteE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxWriteE.Location = New System.Drawing.Point(384, 208)
        Me.CheckBoxWriteE.Name = "CheckBoxWriteE"
        Me.CheckBoxWriteE.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxWriteE.TabIndex = 33
        Me.CheckBoxWriteE.Text = "Write Element info"
        '
        'RB21
        '
        Me.RB21.Location = New System.Drawing.Point(280, 208)
        Me.RB21.Name = "RB21"
        Me.RB21.Size = New System.Drawing.Size(88, 16)
        Me.RB21.TabIndex = 32
        Me.RB21.Text = "V2.1 model"
        Me.RB21.Visible = False
        '
        'RBsap
        '
        Me.RBsap.Location = New System.Drawing.Point(280, 184)
        Me.RBsap.Name = "RBsap"
        Me.RBsap.Size = New System.Drawing.Size(96, 16)
        Me.RBsap.TabIndex = 31
        Me.RBsap.Text = "Triaxial model"
        '
        'RBSAWS
        '
        Me.RBSAWS.Location = New System.Drawing.Point(280, 160)
        Me.RBSAWS.Name = "RBSAWS"
        Me.RBSAWS.Size = New System.Drawing.Size(96, 23)
        Me.RBSAWS.TabIndex = 30
        Me.RBSAWS.Text = "Biaxial model"
        '
        'RBshear
        '
        Me.RBshear.Location = New System.Drawing.Point(280, 144)
        Me.RBshear.Name = "RBshear"
        Me.RBshear.Size = New System.Drawing.Size(88, 16)
        Me.RBshear.TabIndex = 29
        Me.RBshear.Text = "Shear model"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBoxNS)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.TextBoxAz)
        Me.GroupBox6.Controls.Add(Me.TextBoxAy)
        Me.GroupBox6.Controls.Add(Me.ButtonDown)
        Me.GroupBox6.Controls.Add(Me.ButtonUp)
        Me.GroupBox6.Controls.Add(Me.CheckBoxOri)
        Me.GroupBox6.Controls.Add(Me.Button1)
        Me.GroupBox6.Controls.Add(Me.ListBoxA)
        Me.GroupBox6.Controls.Add(Me.TextBoxAx)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Controls.Add(Me.CheckBoxXY)
        Me.GroupBox6.Location = New System.Drawing.Point(0, 136)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(264, 208)
        Me.GroupBox6.TabIndex = 28
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Earthquake Scaling"
        '
        'CheckBoxNS
        '
        Me.CheckBoxNS.Location = New System.Drawing.Point(16, 24)
        Me.CheckBoxNS.Name = "CheckBoxNS"
        Me.CheckBoxNS.Size = New System.Drawing.Size(80, 16)
        Me.CheckBoxNS.TabIndex = 23
        Me.CheckBoxNS.Text = "No scale"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(136, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Az"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(80, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "Ay"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(24, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Ax"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxAz
        '
        Me.TextBoxAz.Enabled = False
        Me.TextBoxAz.Location = New System.Drawing.Point(128, 72)
        Me.TextBoxAz.Name = "TextBoxAz"
        Me.TextBoxAz.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAz.TabIndex = 19
        Me.TextBoxAz.Text = ""
        '
        'TextBoxAy
        '
        Me.TextBoxAy.Enabled = False
        Me.TextBoxAy.Location = New System.Drawing.Point(72, 72)
        Me.TextBoxAy.Name = "TextBoxAy"
        Me.TextBoxAy.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAy.TabIndex = 18
        Me.TextBoxAy.Text = ""
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(192, 174)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(64, 24)
        Me.ButtonDown.TabIndex = 17
        Me.ButtonDown.Text = "Down"
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(192, 140)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(64, 24)
        Me.ButtonUp.TabIndex = 16
        Me.ButtonUp.Text = "Up"
        '
        'CheckBoxOri
        '
        Me.CheckBoxOri.Checked = True
        Me.CheckBoxOri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOri.Location = New System.Drawing.Point(96, 24)
        Me.CheckBoxOri.Name = "CheckBoxOri"
        Me.CheckBoxOri.Size = New System.Drawing.Size(88, 16)
        Me.CheckBoxOri.TabIndex = 15
        Me.CheckBoxOri.Text = "Original ratio"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(192, 72)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Add"
        '
        'ListBoxA
        '
        Me.ListBoxA.Location = New System.Drawing.Point(8, 104)
        Me.ListBoxA.Name = "ListBoxA"
        Me.ListBoxA.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxA.Size = New System.Drawing.Size(176, 95)
        Me.ListBoxA.TabIndex = 1
        '
        'TextBoxAx
        '
        Me.TextBoxAx.Location = New System.Drawing.Point(16, 72)
        Me.TextBoxAx.Name = "TextBoxAx"
        Me.TextBoxAx.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAx.TabIndex = 0
        Me.TextBoxAx.Text = ""
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(192, 106)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Delete"
        '
        'CheckBoxXY
        '
        Me.CheckBoxXY.Location = New System.Drawing.Point(184, 24)
        Me.CheckBoxXY.Name = "CheckBoxXY"
        Me.CheckBoxXY.Size = New System.Drawing.Size(80, 16)
        Me.CheckBoxXY.TabIndex = 22
        Me.CheckBoxXY.Text = "Switch X-Y"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(488, 232)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "Sec"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxAdt
        '
        Me.TextBoxAdt.Location = New System.Drawing.Point(448, 232)
        Me.TextBoxAdt.Name = "TextBoxAdt"
        Me.TextBoxAdt.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxAdt.TabIndex = 26
        Me.TextBoxAdt.Text = "0.1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(280, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Averaging time for acceleration:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAll
        '
        Me.CheckBoxAll.Location = New System.Drawing.Point(288, 296)
        Me.CheckBoxAll.Name = "CheckBoxAll"
        Me.CheckBoxAll.Size = New System.Drawing.Size(80, 17)
        Me.CheckBoxAll.TabIndex = 24
        Me.CheckBoxAll.Text = "Output gen"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(376, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 15)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Damping Ratio"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxDratio
        '
        Me.ComboBoxDratio.Items.AddRange(New Object() {"0.01", "0.02", "0.05", "0.1", "0.15", "0.2"})
        Me.ComboBoxDratio.Location = New System.Drawing.Point(464, 176)
        Me.ComboBoxDratio.Name = "ComboBoxDratio"
        Me.ComboBoxDratio.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxDratio.TabIndex = 19
        Me.ComboBoxDratio.Text = "0.01"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(400, 327)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "MIDA"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(504, 296)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 14)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "IDA"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label8.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(400, 312)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Analysis"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(280, 264)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 14)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Output name:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(368, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Time step (Sec)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxScrName
        '
        Me.TextBoxScrName.Location = New System.Drawing.Point(368, 264)
        Me.TextBoxScrName.Name = "TextBoxScrName"
        Me.TextBoxScrName.Size = New System.Drawing.Size(136, 20)
        Me.TextBoxScrName.TabIndex = 11
        Me.TextBoxScrName.Text = ""
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(288, 336)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(107, 8)
        Me.ProgressBar3.TabIndex = 10
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(456, 304)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(40, 6)
        Me.ProgressBar2.TabIndex = 9
        Me.ProgressBar2.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(288, 320)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(107, 8)
        Me.ProgressBar1.TabIndex = 8
        '
        'ButtonRun
        '
        Me.ButtonRun.Location = New System.Drawing.Point(464, 320)
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.Size = New System.Drawing.Size(56, 23)
        Me.ButtonRun.TabIndex = 7
        Me.ButtonRun.Text = "Run"
        '
        'ComboBoxTstep
        '
        Me.ComboBoxTstep.Items.AddRange(New Object() {"0.01", "0.005", "0.001", "0.02", "0.05", "0.1"})
        Me.ComboBoxTstep.Location = New System.Drawing.Point(464, 144)
        Me.ComboBoxTstep.Name = "ComboBoxTstep"
        Me.ComboBoxTstep.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxTstep.TabIndex = 5
        Me.ComboBoxTstep.Text = "0.005"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBoxEq)
        Me.GroupBox2.Controls.Add(Me.ButtonRemoveEq)
        Me.GroupBox2.Controls.Add(Me.ButtonLoadEq)
        Me.GroupBox2.Location = New System.Drawing.Point(264, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(264, 136)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Earthquake"
        '
        'ListBoxEq
        '
        Me.ListBoxEq.Location = New System.Drawing.Point(8, 48)
        Me.ListBoxEq.Name = "ListBoxEq"
        Me.ListBoxEq.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxEq.Size = New System.Drawing.Size(248, 69)
        Me.ListBoxEq.TabIndex = 2
        '
        'ButtonRemoveEq
        '
        Me.ButtonRemoveEq.Enabled = False
        Me.ButtonRemoveEq.Location = New System.Drawing.Point(152, 16)
        Me.ButtonRemoveEq.Name = "ButtonRemoveEq"
        Me.ButtonRemoveEq.Size = New System.Drawing.Size(60, 24)
        Me.ButtonRemoveEq.TabIndex = 1
        Me.ButtonRemoveEq.Text = "Remove"
        '
        'ButtonLoadEq
        '
        Me.ButtonLoadEq.Location = New System.Drawing.Point(64, 16)
        Me.ButtonLoadEq.Name = "ButtonLoadEq"
        Me.ButtonLoadEq.Size = New System.Drawing.Size(60, 24)
        Me.ButtonLoadEq.TabIndex = 0
        Me.ButtonLoadEq.Text = "Add"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonRemove)
        Me.GroupBox1.Controls.Add(Me.ButtonAdd)
        Me.GroupBox1.Controls.Add(Me.ListBoxStructure)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 136)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Structure"
        '
        'ButtonRemove
        '
        Me.ButtonRemove.Enabled = False
        Me.ButtonRemove.Location = New System.Drawing.Point(168, 16)
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(60, 24)
        Me.ButtonRemove.TabIndex = 3
        Me.ButtonRemove.Text = "Remove"
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(40, 16)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(60, 24)
        Me.ButtonAdd.TabIndex = 2
        Me.ButtonAdd.Text = "Add"
        '
        'ListBoxStructure
        '
        Me.ListBoxStructure.Location = New System.Drawing.Point(8, 48)
        Me.ListBoxStructure.Name = "ListBoxStructure"
        Me.ListBoxStructure.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxStructure.Size = New System.Drawing.Size(248, 69)
        Me.ListBoxStructure.TabIndex = 1
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(464, 384)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(64, 24)
        Me.ButtonDone.TabIndex = 1
        Me.ButtonDone.Text = "Done"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(20, 384)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(64, 24)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Cancel"
        '
        'OpFileDiaMida
        '
        Me.OpFileDiaMida.Filter = "SAPWood house model|*.sap|SAPWood shearbuilding|*.sbd|All file|*.*"
        Me.OpFileDiaMida.Multiselect = True
        '
        'CheckBoxG
        '
        Me.CheckBoxG.Checked = True
        Me.CheckBoxG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxG.Location = New System.Drawing.Point(192, 392)
        Me.CheckBoxG.Name = "CheckBoxG"
        Me.CheckBoxG.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxG.TabIndex = 3
        Me.CheckBoxG.Text = "Include Gravity"
        '
        'FrmMIDA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(541, 410)
        Me.Controls.Add(Me.CheckBoxG)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmMIDA"
        Me.Text = "Multi-case IDA"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
