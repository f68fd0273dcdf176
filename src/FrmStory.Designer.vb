<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmStory
#Region "Windows 窗体设计器生成的代码 "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.ListBoxNode = New System.Windows.Forms.ListBox
		Me.ButtonRnode = New System.Windows.Forms.Button
		Me.ButtonAnode = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me.TextBoxNy = New System.Windows.Forms.TextBox
		Me.TextBoxNx = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.TextBoxDmass = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.RadioButtonWeight = New System.Windows.Forms.RadioButton
		Me.RadioButtonMass = New System.Windows.Forms.RadioButton
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.ListBoxCmass = New System.Windows.Forms.ListBox
		Me.ButtonRmass = New System.Windows.Forms.Button
		Me.ButtonAmass = New System.Windows.Forms.Button
		Me.TextBoxCrmass = New System.Windows.Forms.TextBox
		Me.TextBoxCmass = New System.Windows.Forms.TextBox
		Me.TextBoxCmassY = New System.Windows.Forms.TextBox
		Me.TextBoxCmassX = New System.Windows.Forms.TextBox
		Me.PicBox = New System.Windows.Forms.PictureBox
		Me.Button5 = New System.Windows.Forms.Button
		Me.Button6 = New System.Windows.Forms.Button
		Me.Button7 = New System.Windows.Forms.Button
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.LabelA = New System.Windows.Forms.Label
		Me.LabelC = New System.Windows.Forms.Label
		Me.LabelJ = New System.Windows.Forms.Label
		Me.LabelM = New System.Windows.Forms.Label
		Me.LabelIx = New System.Windows.Forms.Label
		Me.LabelIy = New System.Windows.Forms.Label
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.ListBoxNode)
		Me.GroupBox1.Controls.Add(Me.ButtonRnode)
		Me.GroupBox1.Controls.Add(Me.ButtonAnode)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.TextBoxNy)
		Me.GroupBox1.Controls.Add(Me.TextBoxNx)
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(184, 280)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Floor Geometry"
		'
		'ListBoxNode
		'
		Me.ListBoxNode.ItemHeight = 12
		Me.ListBoxNode.Location = New System.Drawing.Point(6, 104)
		Me.ListBoxNode.Name = "ListBoxNode"
		Me.ListBoxNode.Size = New System.Drawing.Size(173, 172)
		Me.ListBoxNode.TabIndex = 8
		'
		'ButtonRnode
		'
		Me.ButtonRnode.Enabled = False
		Me.ButtonRnode.Location = New System.Drawing.Point(98, 72)
		Me.ButtonRnode.Name = "ButtonRnode"
		Me.ButtonRnode.Size = New System.Drawing.Size(81, 24)
		Me.ButtonRnode.TabIndex = 7
		Me.ButtonRnode.Text = "Remove"
		'
		'ButtonAnode
		'
		Me.ButtonAnode.Location = New System.Drawing.Point(6, 72)
		Me.ButtonAnode.Name = "ButtonAnode"
		Me.ButtonAnode.Size = New System.Drawing.Size(80, 24)
		Me.ButtonAnode.TabIndex = 6
		Me.ButtonAnode.Text = "Add Node"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(112, 16)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(51, 16)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Node Y"
		'
		'TextBoxNy
		'
		Me.TextBoxNy.Location = New System.Drawing.Point(104, 40)
		Me.TextBoxNy.Name = "TextBoxNy"
		Me.TextBoxNy.Size = New System.Drawing.Size(64, 21)
		Me.TextBoxNy.TabIndex = 4
		Me.TextBoxNy.Text = ""
		'
		'TextBoxNx
		'
		Me.TextBoxNx.Location = New System.Drawing.Point(16, 40)
		Me.TextBoxNx.Name = "TextBoxNx"
		Me.TextBoxNx.Size = New System.Drawing.Size(64, 21)
		Me.TextBoxNx.TabIndex = 3
		Me.TextBoxNx.Text = ""
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(24, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(53, 16)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Node X"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(19, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(250, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "1. Distribute Mass/Weight: (per-area)"
		'
		'TextBoxDmass
		'
		Me.TextBoxDmass.Location = New System.Drawing.Point(115, 60)
		Me.TextBoxDmass.Name = "TextBoxDmass"
		Me.TextBoxDmass.Size = New System.Drawing.Size(106, 21)
		Me.TextBoxDmass.TabIndex = 1
		Me.TextBoxDmass.Text = ""
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(19, 103)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(202, 26)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "2. Concentrated Mass/Weight:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.RadioButtonWeight)
		Me.GroupBox2.Controls.Add(Me.RadioButtonMass)
		Me.GroupBox2.Controls.Add(Me.Label8)
		Me.GroupBox2.Controls.Add(Me.Label7)
		Me.GroupBox2.Controls.Add(Me.Label6)
		Me.GroupBox2.Controls.Add(Me.Label5)
		Me.GroupBox2.Controls.Add(Me.ListBoxCmass)
		Me.GroupBox2.Controls.Add(Me.ButtonRmass)
		Me.GroupBox2.Controls.Add(Me.ButtonAmass)
		Me.GroupBox2.Controls.Add(Me.TextBoxCrmass)
		Me.GroupBox2.Controls.Add(Me.TextBoxCmass)
		Me.GroupBox2.Controls.Add(Me.TextBoxCmassY)
		Me.GroupBox2.Controls.Add(Me.TextBoxCmassX)
		Me.GroupBox2.Controls.Add(Me.Label1)
		Me.GroupBox2.Controls.Add(Me.TextBoxDmass)
		Me.GroupBox2.Controls.Add(Me.Label4)
		Me.GroupBox2.Location = New System.Drawing.Point(192, 0)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(298, 280)
		Me.GroupBox2.TabIndex = 10
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Floor Mass"
		'
		'RadioButtonWeight
		'
		Me.RadioButtonWeight.Location = New System.Drawing.Point(29, 78)
		Me.RadioButtonWeight.Name = "RadioButtonWeight"
		Me.RadioButtonWeight.Size = New System.Drawing.Size(77, 17)
		Me.RadioButtonWeight.TabIndex = 23
		Me.RadioButtonWeight.Text = "Weight"
		'
		'RadioButtonMass
		'
		Me.RadioButtonMass.Checked = True
		Me.RadioButtonMass.Location = New System.Drawing.Point(29, 52)
		Me.RadioButtonMass.Name = "RadioButtonMass"
		Me.RadioButtonMass.Size = New System.Drawing.Size(77, 17)
		Me.RadioButtonMass.TabIndex = 22
		Me.RadioButtonMass.TabStop = True
		Me.RadioButtonMass.Text = "Mass"
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(221, 129)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(29, 17)
		Me.Label8.TabIndex = 21
		Me.Label8.Text = "RM"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(154, 129)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(28, 17)
		Me.Label7.TabIndex = 20
		Me.Label7.Text = "M"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(96, 129)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(19, 17)
		Me.Label6.TabIndex = 19
		Me.Label6.Text = "Y"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(19, 129)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(29, 17)
		Me.Label5.TabIndex = 18
		Me.Label5.Text = "X"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'ListBoxCmass
		'
		Me.ListBoxCmass.ItemHeight = 12
		Me.ListBoxCmass.Location = New System.Drawing.Point(10, 207)
		Me.ListBoxCmass.Name = "ListBoxCmass"
		Me.ListBoxCmass.Size = New System.Drawing.Size(278, 52)
		Me.ListBoxCmass.TabIndex = 17
		'
		'ButtonRmass
		'
		Me.ButtonRmass.Enabled = False
		Me.ButtonRmass.Location = New System.Drawing.Point(211, 181)
		Me.ButtonRmass.Name = "ButtonRmass"
		Me.ButtonRmass.Size = New System.Drawing.Size(77, 25)
		Me.ButtonRmass.TabIndex = 16
		Me.ButtonRmass.Text = "Remove"
		'
		'ButtonAmass
		'
		Me.ButtonAmass.Location = New System.Drawing.Point(10, 181)
		Me.ButtonAmass.Name = "ButtonAmass"
		Me.ButtonAmass.Size = New System.Drawing.Size(76, 25)
		Me.ButtonAmass.TabIndex = 15
		Me.ButtonAmass.Text = "Add"
		'
		'TextBoxCrmass
		'
		Me.TextBoxCrmass.Location = New System.Drawing.Point(221, 155)
		Me.TextBoxCrmass.Name = "TextBoxCrmass"
		Me.TextBoxCrmass.Size = New System.Drawing.Size(57, 21)
		Me.TextBoxCrmass.TabIndex = 13
		Me.TextBoxCrmass.Text = ""
		'
		'TextBoxCmass
		'
		Me.TextBoxCmass.Location = New System.Drawing.Point(154, 155)
		Me.TextBoxCmass.Name = "TextBoxCmass"
		Me.TextBoxCmass.Size = New System.Drawing.Size(57, 21)
		Me.TextBoxCmass.TabIndex = 12
		Me.TextBoxCmass.Text = ""
		'
		'TextBoxCmassY
		'
		Me.TextBoxCmassY.Location = New System.Drawing.Point(77, 155)
		Me.TextBoxCmassY.Name = "TextBoxCmassY"
		Me.TextBoxCmassY.Size = New System.Drawing.Size(57, 21)
		Me.TextBoxCmassY.TabIndex = 11
		Me.TextBoxCmassY.Text = ""
		'
		'TextBoxCmassX
		'
		Me.TextBoxCmassX.Location = New System.Drawing.Point(10, 155)
		Me.TextBoxCmassX.Name = "TextBoxCmassX"
		Me.TextBoxCmassX.Size = New System.Drawing.Size(57, 21)
		Me.TextBoxCmassX.TabIndex = 10
		Me.TextBoxCmassX.Text = ""
		'
		'PicBox
		'
		Me.PicBox.BackColor = System.Drawing.SystemColors.ControlText
		Me.PicBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicBox.Location = New System.Drawing.Point(192, 284)
		Me.PicBox.Name = "PicBox"
		Me.PicBox.Size = New System.Drawing.Size(298, 242)
		Me.PicBox.TabIndex = 11
		Me.PicBox.TabStop = False
		'
		'Button5
		'
		Me.Button5.Location = New System.Drawing.Point(106, 319)
		Me.Button5.Name = "Button5"
		Me.Button5.Size = New System.Drawing.Size(64, 23)
		Me.Button5.TabIndex = 12
		Me.Button5.Text = "Update"
		'
		'Button6
		'
		Me.Button6.Location = New System.Drawing.Point(10, 319)
		Me.Button6.Name = "Button6"
		Me.Button6.Size = New System.Drawing.Size(63, 23)
		Me.Button6.TabIndex = 13
		Me.Button6.Text = "Cancel"
		'
		'Button7
		'
		Me.Button7.Location = New System.Drawing.Point(10, 353)
		Me.Button7.Name = "Button7"
		Me.Button7.Size = New System.Drawing.Size(163, 25)
		Me.Button7.TabIndex = 14
		Me.Button7.Text = "Plot and Calculate"
		'
		'CheckBox1
		'
		Me.CheckBox1.Location = New System.Drawing.Point(10, 293)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.Size = New System.Drawing.Size(96, 17)
		Me.CheckBox1.TabIndex = 15
		Me.CheckBox1.Text = "EDIT Mode"
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(10, 388)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(163, 12)
		Me.Label9.TabIndex = 16
		Me.Label9.Text = "Floor Shape Information:"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelA
		'
		Me.LabelA.Location = New System.Drawing.Point(19, 408)
		Me.LabelA.Name = "LabelA"
		Me.LabelA.Size = New System.Drawing.Size(163, 16)
		Me.LabelA.TabIndex = 17
		Me.LabelA.Text = "Area="
		Me.LabelA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelC
		'
		Me.LabelC.Location = New System.Drawing.Point(19, 448)
		Me.LabelC.Name = "LabelC"
		Me.LabelC.Size = New System.Drawing.Size(163, 16)
		Me.LabelC.TabIndex = 18
		Me.LabelC.Text = "Centroid="
		Me.LabelC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelJ
		'
		Me.LabelJ.Location = New System.Drawing.Point(19, 508)
		Me.LabelJ.Name = "LabelJ"
		Me.LabelJ.Size = New System.Drawing.Size(163, 16)
		Me.LabelJ.TabIndex = 19
		Me.LabelJ.Text = "J="
		Me.LabelJ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelM
		'
		Me.LabelM.Location = New System.Drawing.Point(19, 428)
		Me.LabelM.Name = "LabelM"
		Me.LabelM.Size = New System.Drawing.Size(163, 16)
		Me.LabelM.TabIndex = 20
		Me.LabelM.Text = "Mass="
		Me.LabelM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelIx
		'
		Me.LabelIx.Location = New System.Drawing.Point(19, 468)
		Me.LabelIx.Name = "LabelIx"
		Me.LabelIx.Size = New System.Drawing.Size(163, 16)
		Me.LabelIx.TabIndex = 21
		Me.LabelIx.Text = "Ixx="
		Me.LabelIx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelIy
		'
		Me.LabelIy.Location = New System.Drawing.Point(19, 488)
		Me.LabelIy.Name = "LabelIy"
		Me.LabelIy.Size = New System.Drawing.Size(163, 16)
		Me.LabelIy.TabIndex = 22
		Me.LabelIy.Text = "Iyy="
		Me.LabelIy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'FrmStory
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.ClientSize = New System.Drawing.Size(492, 533)
		Me.Controls.Add(Me.LabelIy)
		Me.Controls.Add(Me.LabelIx)
		Me.Controls.Add(Me.LabelM)
		Me.Controls.Add(Me.LabelJ)
		Me.Controls.Add(Me.LabelC)
		Me.Controls.Add(Me.LabelA)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.CheckBox1)
		Me.Controls.Add(Me.Button7)
		Me.Controls.Add(Me.Button6)
		Me.Controls.Add(Me.Button5)
		Me.Controls.Add(Me.PicBox)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "FrmStory"
		Me.Text = "Story Information"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	'窗体重写 Dispose，以清理组件列表。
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
	Friend WithEvents TextBoxDmass As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents TextBoxNx As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxNy As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents TextBoxCmassX As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxCmassY As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxCmass As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxCrmass As System.Windows.Forms.TextBox
	Friend WithEvents Button5 As System.Windows.Forms.Button
	Friend WithEvents Button6 As System.Windows.Forms.Button
	Friend WithEvents Button7 As System.Windows.Forms.Button
	Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents ListBoxNode As System.Windows.Forms.ListBox
	Friend WithEvents ListBoxCmass As System.Windows.Forms.ListBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents ButtonRnode As System.Windows.Forms.Button
	Friend WithEvents ButtonAnode As System.Windows.Forms.Button
	Friend WithEvents ButtonRmass As System.Windows.Forms.Button
	Friend WithEvents ButtonAmass As System.Windows.Forms.Button
	Friend WithEvents PicBox As System.Windows.Forms.PictureBox
	Friend WithEvents LabelA As System.Windows.Forms.Label
	Friend WithEvents LabelC As System.Windows.Forms.Label
	Friend WithEvents LabelJ As System.Windows.Forms.Label
	Friend WithEvents LabelM As System.Windows.Forms.Label
	Friend WithEvents RadioButtonMass As System.Windows.Forms.RadioButton
	Friend WithEvents RadioButtonWeight As System.Windows.Forms.RadioButton
	Friend WithEvents LabelIx As System.Windows.Forms.Label
	Friend WithEvents LabelIy As System.Windows.Forms.Label
#End Region
End Class
