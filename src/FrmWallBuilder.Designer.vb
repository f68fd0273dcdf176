Partial Class FrmWallBuilder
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents TextBoxPanel As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStud As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxComp As System.Windows.Forms.ListBox
    Friend WithEvents CheckBoxFix As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxC2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxC1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxP As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonY As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonX As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSpacing As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStartX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStartY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFname As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ButtonUndo As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxNumber As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnd As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBoxYe As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxXe As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonOther As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBoxPanel = New System.Windows.Forms.TextBox()
        Me.TextBoxStud = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CheckBoxFix = New System.Windows.Forms.CheckBox()
        Me.ListBoxComp = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxY = New System.Windows.Forms.TextBox()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.RadioButtonOther = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBoxYe = New System.Windows.Forms.TextBox()
        Me.TextBoxXe = New System.Windows.Forms.TextBox()
        Me.CheckBoxEnd = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNumber = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ButtonUndo = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBoxStartY = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBoxC2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxC1 = New System.Windows.Forms.ComboBox()
        Me.TextBoxP = New System.Windows.Forms.TextBox()
        Me.ComboBoxType = New System.Windows.Forms.ComboBox()
        Me.RadioButtonY = New System.Windows.Forms.RadioButton()
        Me.RadioButtonX = New System.Windows.Forms.RadioButton()
        Me.TextBoxNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxSpacing = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBoxStartX = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.TextBoxFname = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.TextBoxPanel)
        Me.GroupBox1.Controls.Add(Me.TextBoxStud)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(298, 86)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Basic Info"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(211, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 26)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Set"
        '
        'TextBoxPanel
        '
        Me.TextBoxPanel.Location = New System.Drawing.Point(230, 52)
        Me.TextBoxPanel.Name = "TextBoxPanel"
        Me.TextBoxPanel.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxPanel.TabIndex = 1
        Me.TextBoxPanel.Text = ""
        '
        'TextBoxStud
        '
        Me.TextBoxStud.Location = New System.Drawing.Point(67, 52)
        Me.TextBoxStud.Name = "TextBoxStud"
        Me.TextBoxStud.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxStud.TabIndex = 0
        Me.TextBoxStud.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(163, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Panels:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Studs:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 26)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Total number of Studs and Panels"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.CheckBoxFix)
        Me.GroupBox2.Controls.Add(Me.ListBoxComp)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBoxY)
        Me.GroupBox2.Controls.Add(Me.TextBoxX)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(0, 86)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(298, 267)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Global Location"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(192, 44)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Y"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(88, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 16)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "X"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 17)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Global Coordinates:"
        '
        'CheckBoxFix
        '
        Me.CheckBoxFix.Location = New System.Drawing.Point(8, 44)
        Me.CheckBoxFix.Name = "CheckBoxFix"
        Me.CheckBoxFix.Size = New System.Drawing.Size(64, 17)
        Me.CheckBoxFix.TabIndex = 3
        Me.CheckBoxFix.Text = "Fixed"
        '
        'ListBoxComp
        '
        Me.ListBoxComp.ItemHeight = 12
        Me.ListBoxComp.Location = New System.Drawing.Point(10, 96)
        Me.ListBoxComp.Name = "ListBoxComp"
        Me.ListBoxComp.Size = New System.Drawing.Size(278, 160)
        Me.ListBoxComp.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 17)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Component Location:"
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(230, 42)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxY.TabIndex = 2
        Me.TextBoxY.Text = ""
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(112, 42)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxX.TabIndex = 1
        Me.TextBoxX.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(211, 66)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(77, 26)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Update"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListBox1)
        Me.GroupBox3.Controls.Add(Me.RadioButtonOther)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.TextBoxYe)
        Me.GroupBox3.Controls.Add(Me.TextBoxXe)
        Me.GroupBox3.Controls.Add(Me.CheckBoxEnd)
        Me.GroupBox3.Controls.Add(Me.CheckBoxNumber)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.ButtonUndo)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.TextBoxStartY)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.ComboBoxC2)
        Me.GroupBox3.Controls.Add(Me.ComboBoxC1)
        Me.GroupBox3.Controls.Add(Me.TextBoxP)
        Me.GroupBox3.Controls.Add(Me.ComboBoxType)
        Me.GroupBox3.Controls.Add(Me.RadioButtonY)
        Me.GroupBox3.Controls.Add(Me.RadioButtonX)
        Me.GroupBox3.Controls.Add(Me.TextBoxNumber)
        Me.GroupBox3.Controls.Add(Me.TextBoxSpacing)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TextBoxStartX)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(298, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(499, 500)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Nail pattern"
        '
        'ListBox1
        '
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(280, 152)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(216, 340)
        Me.ListBox1.TabIndex = 31
        '
        'RadioButtonOther
        '
        Me.RadioButtonOther.Enabled = False
        Me.RadioButtonOther.Location = New System.Drawing.Point(288, 95)
        Me.RadioButtonOther.Name = "RadioButtonOther"
        Me.RadioButtonOther.Size = New System.Drawing.Size(106, 17)
        Me.RadioButtonOther.TabIndex = 30
        Me.RadioButtonOther.Text = "Other"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(182, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 18)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Y:"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(67, 60)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 18)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "X:"
        '
        'TextBoxYe
        '
        Me.TextBoxYe.Location = New System.Drawing.Point(211, 58)
        Me.TextBoxYe.Name = "TextBoxYe"
        Me.TextBoxYe.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxYe.TabIndex = 27
        Me.TextBoxYe.Text = ""
        '
        'TextBoxXe
        '
        Me.TextBoxXe.Location = New System.Drawing.Point(96, 58)
        Me.TextBoxXe.Name = "TextBoxXe"
        Me.TextBoxXe.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxXe.TabIndex = 26
        Me.TextBoxXe.Text = ""
        '
        'CheckBoxEnd
        '
        Me.CheckBoxEnd.Checked = True
        Me.CheckBoxEnd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnd.Location = New System.Drawing.Point(10, 56)
        Me.CheckBoxEnd.Name = "CheckBoxEnd"
        Me.CheckBoxEnd.Size = New System.Drawing.Size(57, 26)
        Me.CheckBoxEnd.TabIndex = 25
        Me.CheckBoxEnd.Text = "End:"
        '
        'CheckBoxNumber
        '
        Me.CheckBoxNumber.Location = New System.Drawing.Point(288, 56)
        Me.CheckBoxNumber.Name = "CheckBoxNumber"
        Me.CheckBoxNumber.Size = New System.Drawing.Size(128, 26)
        Me.CheckBoxNumber.TabIndex = 24
        Me.CheckBoxNumber.Text = "Number of nails:"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(288, 125)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(134, 17)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Nail schedule"
        '
        'ButtonUndo
        '
        Me.ButtonUndo.Enabled = False
        Me.ButtonUndo.Location = New System.Drawing.Point(101, 284)
        Me.ButtonUndo.Name = "ButtonUndo"
        Me.ButtonUndo.Size = New System.Drawing.Size(77, 26)
        Me.ButtonUndo.TabIndex = 21
        Me.ButtonUndo.Text = "Delete"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(182, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 17)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Y:"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(67, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 17)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "X:"
        '
        'TextBoxStartY
        '
        Me.TextBoxStartY.Location = New System.Drawing.Point(211, 24)
        Me.TextBoxStartY.Name = "TextBoxStartY"
        Me.TextBoxStartY.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxStartY.TabIndex = 1
        Me.TextBoxStartY.Text = ""
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(192, 284)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(77, 26)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "Add=>"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(10, 284)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(76, 26)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Reset"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(10, 319)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(259, 172)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(120, 252)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 17)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "and"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxC2
        '
        Me.ComboBoxC2.Location = New System.Drawing.Point(182, 250)
        Me.ComboBoxC2.Name = "ComboBoxC2"
        Me.ComboBoxC2.Size = New System.Drawing.Size(87, 20)
        Me.ComboBoxC2.TabIndex = 9
        Me.ComboBoxC2.Text = "Select..."
        '
        'ComboBoxC1
        '
        Me.ComboBoxC1.Location = New System.Drawing.Point(10, 250)
        Me.ComboBoxC1.Name = "ComboBoxC1"
        Me.ComboBoxC1.Size = New System.Drawing.Size(86, 20)
        Me.ComboBoxC1.TabIndex = 8
        Me.ComboBoxC1.Text = "Select..."
        '
        'TextBoxP
        '
        Me.TextBoxP.Location = New System.Drawing.Point(10, 185)
        Me.TextBoxP.Name = "TextBoxP"
        Me.TextBoxP.Size = New System.Drawing.Size(259, 21)
        Me.TextBoxP.TabIndex = 7
        Me.TextBoxP.Text = ""
        '
        'ComboBoxType
        '
        Me.ComboBoxType.Items.AddRange(New Object() {"Linear", "Bilinear", "CUREE hysteresis", "EPHM hysteresis"})
        Me.ComboBoxType.Location = New System.Drawing.Point(96, 123)
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(144, 20)
        Me.ComboBoxType.TabIndex = 6
        Me.ComboBoxType.Text = "Select..."
        '
        'RadioButtonY
        '
        Me.RadioButtonY.Location = New System.Drawing.Point(192, 95)
        Me.RadioButtonY.Name = "RadioButtonY"
        Me.RadioButtonY.Size = New System.Drawing.Size(77, 17)
        Me.RadioButtonY.TabIndex = 5
        Me.RadioButtonY.Text = "along  Y"
        '
        'RadioButtonX
        '
        Me.RadioButtonX.Checked = True
        Me.RadioButtonX.Location = New System.Drawing.Point(96, 95)
        Me.RadioButtonX.Name = "RadioButtonX"
        Me.RadioButtonX.Size = New System.Drawing.Size(86, 17)
        Me.RadioButtonX.TabIndex = 4
        Me.RadioButtonX.TabStop = True
        Me.RadioButtonX.Text = "along  X"
        '
        'TextBoxNumber
        '
        Me.TextBoxNumber.Enabled = False
        Me.TextBoxNumber.Location = New System.Drawing.Point(422, 58)
        Me.TextBoxNumber.Name = "TextBoxNumber"
        Me.TextBoxNumber.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxNumber.TabIndex = 3
        Me.TextBoxNumber.Text = ""
        '
        'TextBoxSpacing
        '
        Me.TextBoxSpacing.Location = New System.Drawing.Point(422, 24)
        Me.TextBoxSpacing.Name = "TextBoxSpacing"
        Me.TextBoxSpacing.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxSpacing.TabIndex = 2
        Me.TextBoxSpacing.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 17)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Parameters:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 125)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 17)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Type:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxStartX
        '
        Me.TextBoxStartX.Location = New System.Drawing.Point(96, 24)
        Me.TextBoxStartX.Name = "TextBoxStartX"
        Me.TextBoxStartX.Size = New System.Drawing.Size(58, 21)
        Me.TextBoxStartX.TabIndex = 0
        Me.TextBoxStartX.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 220)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 17)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Connect:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 17)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Direction:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(326, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Spacing:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Start:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(202, 422)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(76, 26)
        Me.ButtonSave.TabIndex = 4
        Me.ButtonSave.Text = "Save"
        '
        'TextBoxFname
        '
        Me.TextBoxFname.Location = New System.Drawing.Point(19, 388)
        Me.TextBoxFname.Name = "TextBoxFname"
        Me.TextBoxFname.Size = New System.Drawing.Size(259, 21)
        Me.TextBoxFname.TabIndex = 3
        Me.TextBoxFname.Text = ""
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(19, 422)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(77, 26)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Reset"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(19, 465)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(77, 26)
        Me.Button7.TabIndex = 7
        Me.Button7.Text = "Cancel"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(202, 465)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(76, 26)
        Me.Button8.TabIndex = 6
        Me.Button8.Text = "Done"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(19, 362)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(135, 17)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Save file name:"
        '
        'FrmWallBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(799, 498)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.TextBoxFname)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmWallBuilder"
        Me.Text = "Build NP model"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
