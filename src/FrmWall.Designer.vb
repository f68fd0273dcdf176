Partial Class FrmWall
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonX As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonY As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Labparameter As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxEdit As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonUpdate As System.Windows.Forms.Button
    Friend WithEvents TextBoxLocX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLocY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMass As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxParameter As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxRmass As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxWlength As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWheight As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxKu As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonIdeal As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonKu As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMass As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWeight As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.RadioButtonX = New System.Windows.Forms.RadioButton
        Me.RadioButtonY = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxLocX = New System.Windows.Forms.TextBox
        Me.TextBoxLocY = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBoxMass = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBoxType = New System.Windows.Forms.ComboBox
        Me.TextBoxParameter = New System.Windows.Forms.TextBox
        Me.Labparameter = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RadioButtonMass = New System.Windows.Forms.RadioButton
        Me.RadioButtonWeight = New System.Windows.Forms.RadioButton
        Me.TextBoxWheight = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBoxWlength = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBoxRmass = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBoxEdit = New System.Windows.Forms.CheckBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonUpdate = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButtonKu = New System.Windows.Forms.RadioButton
        Me.RadioButtonIdeal = New System.Windows.Forms.RadioButton
        Me.TextBoxKu = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Direction:"
        '
        'RadioButtonX
        '
        Me.RadioButtonX.Location = New System.Drawing.Point(154, 17)
        Me.RadioButtonX.Name = "RadioButtonX"
        Me.RadioButtonX.Size = New System.Drawing.Size(76, 17)
        Me.RadioButtonX.TabIndex = 1
        Me.RadioButtonX.Text = "X"
        '
        'RadioButtonY
        '
        Me.RadioButtonY.Location = New System.Drawing.Point(355, 17)
        Me.RadioButtonY.Name = "RadioButtonY"
        Me.RadioButtonY.Size = New System.Drawing.Size(77, 17)
        Me.RadioButtonY.TabIndex = 2
        Me.RadioButtonY.Text = "Y"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Location:"
        '
        'TextBoxLocX
        '
        Me.TextBoxLocX.Location = New System.Drawing.Point(154, 78)
        Me.TextBoxLocX.Name = "TextBoxLocX"
        Me.TextBoxLocX.Size = New System.Drawing.Size(76, 21)
        Me.TextBoxLocX.TabIndex = 4
        Me.TextBoxLocX.Text = ""
        '
        'TextBoxLocY
        '
        Me.TextBoxLocY.Location = New System.Drawing.Point(355, 78)
        Me.TextBoxLocY.Name = "TextBoxLocY"
        Me.TextBoxLocY.Size = New System.Drawing.Size(77, 21)
        Me.TextBoxLocY.TabIndex = 5
        Me.TextBoxLocY.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(115, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "X:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(326, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Y:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(19, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 17)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Concentrated Mass:"
        '
        'TextBoxMass
        '
        Me.TextBoxMass.Location = New System.Drawing.Point(202, 109)
        Me.TextBoxMass.Name = "TextBoxMass"
        Me.TextBoxMass.Size = New System.Drawing.Size(96, 21)
        Me.TextBoxMass.TabIndex = 9
        Me.TextBoxMass.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(19, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 18)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Element type:"
        '
        'ComboBoxType
        '
        Me.ComboBoxType.Items.AddRange(New Object() {"Linear", "Bilinear", "CUREE hysteresis", "EPHM Hysteresis"})
        Me.ComboBoxType.Location = New System.Drawing.Point(154, 171)
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(144, 20)
        Me.ComboBoxType.TabIndex = 11
        Me.ComboBoxType.Text = "Select one model..."
        '
        'TextBoxParameter
        '
        Me.TextBoxParameter.Location = New System.Drawing.Point(19, 253)
        Me.TextBoxParameter.Name = "TextBoxParameter"
        Me.TextBoxParameter.Size = New System.Drawing.Size(403, 21)
        Me.TextBoxParameter.TabIndex = 12
        Me.TextBoxParameter.Text = ""
        '
        'Labparameter
        '
        Me.Labparameter.Location = New System.Drawing.Point(19, 205)
        Me.Labparameter.Name = "Labparameter"
        Me.Labparameter.Size = New System.Drawing.Size(403, 34)
        Me.Labparameter.TabIndex = 13
        Me.Labparameter.Text = "Parameters:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.TextBoxWheight)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TextBoxWlength)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextBoxRmass)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Labparameter)
        Me.GroupBox1.Controls.Add(Me.ComboBoxType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBoxLocX)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBoxMass)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.RadioButtonX)
        Me.GroupBox1.Controls.Add(Me.RadioButtonY)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBoxParameter)
        Me.GroupBox1.Controls.Add(Me.TextBoxLocY)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(444, 293)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Wall Info"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButtonMass)
        Me.GroupBox3.Controls.Add(Me.RadioButtonWeight)
        Me.GroupBox3.Location = New System.Drawing.Point(307, 103)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(125, 95)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mass option"
        '
        'RadioButtonMass
        '
        Me.RadioButtonMass.Checked = True
        Me.RadioButtonMass.Location = New System.Drawing.Point(10, 17)
        Me.RadioButtonMass.Name = "RadioButtonMass"
        Me.RadioButtonMass.Size = New System.Drawing.Size(96, 26)
        Me.RadioButtonMass.TabIndex = 20
        Me.RadioButtonMass.TabStop = True
        Me.RadioButtonMass.Text = "Use Mass"
        '
        'RadioButtonWeight
        '
        Me.RadioButtonWeight.Location = New System.Drawing.Point(10, 52)
        Me.RadioButtonWeight.Name = "RadioButtonWeight"
        Me.RadioButtonWeight.Size = New System.Drawing.Size(105, 26)
        Me.RadioButtonWeight.TabIndex = 21
        Me.RadioButtonWeight.Text = "Use Weight"
        '
        'TextBoxWheight
        '
        Me.TextBoxWheight.Location = New System.Drawing.Point(355, 46)
        Me.TextBoxWheight.Name = "TextBoxWheight"
        Me.TextBoxWheight.Size = New System.Drawing.Size(77, 21)
        Me.TextBoxWheight.TabIndex = 19
        Me.TextBoxWheight.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(288, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 18)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Height:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxWlength
        '
        Me.TextBoxWlength.Location = New System.Drawing.Point(154, 46)
        Me.TextBoxWlength.Name = "TextBoxWlength"
        Me.TextBoxWlength.Size = New System.Drawing.Size(76, 21)
        Me.TextBoxWlength.TabIndex = 17
        Me.TextBoxWlength.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(19, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 18)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Length:"
        '
        'TextBoxRmass
        '
        Me.TextBoxRmass.Location = New System.Drawing.Point(202, 140)
        Me.TextBoxRmass.Name = "TextBoxRmass"
        Me.TextBoxRmass.Size = New System.Drawing.Size(96, 21)
        Me.TextBoxRmass.TabIndex = 15
        Me.TextBoxRmass.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(19, 142)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 17)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Rotational Mass:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxEdit
        '
        Me.CheckBoxEdit.Location = New System.Drawing.Point(115, 302)
        Me.CheckBoxEdit.Name = "CheckBoxEdit"
        Me.CheckBoxEdit.Size = New System.Drawing.Size(96, 17)
        Me.CheckBoxEdit.TabIndex = 15
        Me.CheckBoxEdit.Text = "Edit mode"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(19, 302)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(77, 25)
        Me.ButtonCancel.TabIndex = 16
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonUpdate
        '
        Me.ButtonUpdate.Location = New System.Drawing.Point(355, 302)
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.Size = New System.Drawing.Size(77, 25)
        Me.ButtonUpdate.TabIndex = 17
        Me.ButtonUpdate.Text = "Update"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonKu)
        Me.GroupBox2.Controls.Add(Me.RadioButtonIdeal)
        Me.GroupBox2.Controls.Add(Me.TextBoxKu)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 353)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 26)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Hold down Configuration"
        Me.GroupBox2.Visible = False
        '
        'RadioButtonKu
        '
        Me.RadioButtonKu.Enabled = False
        Me.RadioButtonKu.Location = New System.Drawing.Point(163, 26)
        Me.RadioButtonKu.Name = "RadioButtonKu"
        Me.RadioButtonKu.Size = New System.Drawing.Size(115, 26)
        Me.RadioButtonKu.TabIndex = 8
        Me.RadioButtonKu.Text = "Finite stiffness"
        '
        'RadioButtonIdeal
        '
        Me.RadioButtonIdeal.Checked = True
        Me.RadioButtonIdeal.Enabled = False
        Me.RadioButtonIdeal.Location = New System.Drawing.Point(19, 26)
        Me.RadioButtonIdeal.Name = "RadioButtonIdeal"
        Me.RadioButtonIdeal.Size = New System.Drawing.Size(125, 26)
        Me.RadioButtonIdeal.TabIndex = 7
        Me.RadioButtonIdeal.TabStop = True
        Me.RadioButtonIdeal.Text = "Ideal (No uplift)"
        '
        'TextBoxKu
        '
        Me.TextBoxKu.Enabled = False
        Me.TextBoxKu.Location = New System.Drawing.Point(317, 26)
        Me.TextBoxKu.Name = "TextBoxKu"
        Me.TextBoxKu.Size = New System.Drawing.Size(105, 21)
        Me.TextBoxKu.TabIndex = 6
        Me.TextBoxKu.Text = ""
        '
        'FrmWall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(444, 334)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.CheckBoxEdit)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(80, 80)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmWall"
        Me.Text = "Wall information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
