Partial Class FrmVH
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
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelEqtime As System.Windows.Forms.Label
    Friend WithEvents LabelEqno As System.Windows.Forms.Label
    Friend WithEvents LabelEqloc As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxLog As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIc As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxI0 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxASr2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxASr1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxASp As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxASi As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBoxSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRD As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LabelEqtime = New System.Windows.Forms.Label
        Me.LabelEqno = New System.Windows.Forms.Label
        Me.LabelEqloc = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label26 = New System.Windows.Forms.Label
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.CheckBoxLog = New System.Windows.Forms.CheckBox
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxIc = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBoxI0 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.TextBoxSeed = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboBoxASr2 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ComboBoxASr1 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBoxASp = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBoxASi = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.ComboBoxRD = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 264)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Structure"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(13, 186)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 15)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Min:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(13, 156)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 15)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Max:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(7, 134)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 15)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Reduction Rate (%):"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(13, 22)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(74, 23)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Superior"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(13, 45)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(67, 22)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Average"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(13, 74)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(60, 15)
        Me.RadioButton3.TabIndex = 3
        Me.RadioButton3.Text = "Poor"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(13, 97)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(91, 29)
        Me.RadioButton4.TabIndex = 4
        Me.RadioButton4.Text = "Customized Reduction"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(16, 216)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 22)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Load Structure"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(60, 156)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(33, 20)
        Me.TextBox1.TabIndex = 5
        Me.TextBox1.Text = "5"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(60, 186)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(33, 20)
        Me.TextBox2.TabIndex = 6
        Me.TextBox2.Text = "0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Location = New System.Drawing.Point(128, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 168)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Elements"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 134)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Maximum Loss"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "No. of Elements"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Fragility type"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Name"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(8, 24)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(91, 22)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Load Elements"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListBox1)
        Me.GroupBox3.Controls.Add(Me.ComboBox1)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(128, 168)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(168, 152)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fragility"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(13, 64)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(139, 69)
        Me.ListBox1.TabIndex = 9
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(13, 30)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(67, 21)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.Text = "Select..."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(88, 16)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(65, 40)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "Assign Fragility"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.LabelEqtime)
        Me.GroupBox4.Controls.Add(Me.LabelEqno)
        Me.GroupBox4.Controls.Add(Me.LabelEqloc)
        Me.GroupBox4.Controls.Add(Me.Button5)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 320)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(168, 144)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Earthquake"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Sa or PGA?"
        '
        'LabelEqtime
        '
        Me.LabelEqtime.Location = New System.Drawing.Point(8, 96)
        Me.LabelEqtime.Name = "LabelEqtime"
        Me.LabelEqtime.Size = New System.Drawing.Size(144, 16)
        Me.LabelEqtime.TabIndex = 12
        Me.LabelEqtime.Text = "Period"
        '
        'LabelEqno
        '
        Me.LabelEqno.Location = New System.Drawing.Point(8, 72)
        Me.LabelEqno.Name = "LabelEqno"
        Me.LabelEqno.Size = New System.Drawing.Size(144, 16)
        Me.LabelEqno.TabIndex = 11
        Me.LabelEqno.Text = "Occurance"
        '
        'LabelEqloc
        '
        Me.LabelEqloc.Location = New System.Drawing.Point(8, 48)
        Me.LabelEqloc.Name = "LabelEqloc"
        Me.LabelEqloc.Size = New System.Drawing.Size(144, 16)
        Me.LabelEqloc.TabIndex = 10
        Me.LabelEqloc.Text = "Location"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(8, 16)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(112, 30)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "Load Earthquake"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ProgressBar1)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.ComboBox6)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.ComboBox5)
        Me.GroupBox6.Controls.Add(Me.TextBox9)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.CheckBoxLog)
        Me.GroupBox6.Controls.Add(Me.ProgressBar2)
        Me.GroupBox6.Controls.Add(Me.TextBox7)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.TextBoxIc)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.ComboBox4)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.TextBox3)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.TextBoxI0)
        Me.GroupBox6.Controls.Add(Me.Button9)
        Me.GroupBox6.Controls.Add(Me.Button10)
        Me.GroupBox6.Location = New System.Drawing.Point(296, 160)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(272, 304)
        Me.GroupBox6.TabIndex = 24
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Long term simulation"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(128, 80)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(128, 16)
        Me.ProgressBar1.TabIndex = 37
        Me.ProgressBar1.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(16, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 15)
        Me.Label26.TabIndex = 36
        Me.Label26.Text = "Damping ratio"
        '
        'ComboBox6
        '
        Me.ComboBox6.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.02", "0.05", "0.1"})
        Me.ComboBox6.Location = New System.Drawing.Point(136, 48)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(56, 21)
        Me.ComboBox6.TabIndex = 35
        Me.ComboBox6.Text = "0.01"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 14)
        Me.Label25.TabIndex = 34
        Me.Label25.Text = "Time step"
        '
        'ComboBox5
        '
        Me.ComboBox5.Items.AddRange(New Object() {"0.02", "0.01", "0.005", "0.001"})
        Me.ComboBox5.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(56, 21)
        Me.ComboBox5.TabIndex = 33
        Me.ComboBox5.Text = "0.01"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(112, 210)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(48, 20)
        Me.TextBox9.TabIndex = 32
        Me.TextBox9.Text = "0"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(176, 212)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 16)
        Me.Label23.TabIndex = 31
        Me.Label23.Text = "Damage Log"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxLog
        '
        Me.CheckBoxLog.Location = New System.Drawing.Point(48, 208)
        Me.CheckBoxLog.Name = "CheckBoxLog"
        Me.CheckBoxLog.Size = New System.Drawing.Size(64, 24)
        Me.CheckBoxLog.TabIndex = 29
        Me.CheckBoxLog.Text = "Create"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(16, 272)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(168, 16)
        Me.ProgressBar2.TabIndex = 28
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(104, 240)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(152, 20)
        Me.TextBox7.TabIndex = 26
        Me.TextBox7.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Output Name"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "0 loss="
        '
        'TextBoxIc
        '
        Me.TextBoxIc.Location = New System.Drawing.Point(192, 112)
        Me.TextBoxIc.Name = "TextBoxIc"
        Me.TextBoxIc.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxIc.TabIndex = 23
        Me.TextBoxIc.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(136, 114)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 17)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "Collapse="
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 179)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 15)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Number of Samples"
        '
        'ComboBox4
        '
        Me.ComboBox4.Items.AddRange(New Object() {"50", "100", "200", "500", "1000"})
        Me.ComboBox4.Location = New System.Drawing.Point(120, 176)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox4.TabIndex = 13
        Me.ComboBox4.Text = "50"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(176, 144)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 15)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "yrs"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(120, 144)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(48, 20)
        Me.TextBox3.TabIndex = 11
        Me.TextBox3.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 147)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 15)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Exposure period="
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 17)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "Intensity Limits: "
        '
        'TextBoxI0
        '
        Me.TextBoxI0.Location = New System.Drawing.Point(64, 112)
        Me.TextBoxI0.Name = "TextBoxI0"
        Me.TextBoxI0.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxI0.TabIndex = 8
        Me.TextBoxI0.Text = ""
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(192, 264)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(64, 23)
        Me.Button9.TabIndex = 20
        Me.Button9.Text = "Simulate"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(184, 176)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(63, 24)
        Me.Button10.TabIndex = 22
        Me.Button10.Text = "Debug"
        Me.Button10.Visible = False
        '
        'TextBoxSeed
        '
        Me.TextBoxSeed.Location = New System.Drawing.Point(72, 16)
        Me.TextBoxSeed.Name = "TextBoxSeed"
        Me.TextBoxSeed.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxSeed.TabIndex = 38
        Me.TextBoxSeed.Text = ""
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.ComboBoxASr2)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.ComboBoxASr1)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.TextBoxASp)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.TextBoxASi)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(296, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(272, 160)
        Me.GroupBox5.TabIndex = 25
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "After Shock Simulation"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(120, 128)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 16)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "of the main earthquake."
        '
        'ComboBoxASr2
        '
        Me.ComboBoxASr2.Items.AddRange(New Object() {"0.1", "0.2", "0.3", "0.4", "0.5", "0.6", "0.7", "0.8", "0.9"})
        Me.ComboBoxASr2.Location = New System.Drawing.Point(208, 104)
        Me.ComboBoxASr2.Name = "ComboBoxASr2"
        Me.ComboBoxASr2.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxASr2.TabIndex = 7
        Me.ComboBoxASr2.Text = "0.3"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(184, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(16, 16)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "to"
        '
        'ComboBoxASr1
        '
        Me.ComboBoxASr1.Items.AddRange(New Object() {"0.05", "0.1", "0.2", "0.3", "0.4", "0.5"})
        Me.ComboBoxASr1.Location = New System.Drawing.Point(120, 104)
        Me.ComboBoxASr1.Name = "ComboBoxASr1"
        Me.ComboBoxASr1.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxASr1.TabIndex = 5
        Me.ComboBoxASr1.Text = "0.1"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Intensity range:"
        '
        'TextBoxASp
        '
        Me.TextBoxASp.Location = New System.Drawing.Point(168, 72)
        Me.TextBoxASp.Name = "TextBoxASp"
        Me.TextBoxASp.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxASp.TabIndex = 3
        Me.TextBoxASp.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 16)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Probability of after-shock:"
        '
        'TextBoxASi
        '
        Me.TextBoxASi.Location = New System.Drawing.Point(24, 48)
        Me.TextBoxASi.Name = "TextBoxASi"
        Me.TextBoxASi.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxASi.TabIndex = 1
        Me.TextBoxASi.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(224, 24)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Minimum intensity to induce an after-shock:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Seed"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.ComboBoxRD)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Location = New System.Drawing.Point(176, 320)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(112, 144)
        Me.GroupBox7.TabIndex = 40
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Repair"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 24)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "and above."
        '
        'ComboBoxRD
        '
        Me.ComboBoxRD.Items.AddRange(New Object() {"I (Non-detectible)", "II (Repairable)", "III(Borderline-repairable)", "IV(Replace)"})
        Me.ComboBoxRD.Location = New System.Drawing.Point(16, 72)
        Me.ComboBoxRD.Name = "ComboBoxRD"
        Me.ComboBoxRD.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxRD.TabIndex = 1
        Me.ComboBoxRD.Text = "Select..."
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 32)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Only repair damage level:"
        '
        'FrmVH
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 469)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBoxSeed)
        Me.MaximizeBox = False
        Me.Name = "FrmVH"
        Me.Text = "Virtual Hazard Simulation"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
