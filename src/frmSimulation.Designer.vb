<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSimulation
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
   Friend WithEvents Button2 As System.Windows.Forms.Button
   Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
   Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
   Friend WithEvents Button3 As System.Windows.Forms.Button
   Friend WithEvents Button4 As System.Windows.Forms.Button
   Friend WithEvents Button5 As System.Windows.Forms.Button
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents Label11 As System.Windows.Forms.Label
   Friend WithEvents Label12 As System.Windows.Forms.Label
   Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
   Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
   Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
   Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
   Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
   Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
   Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
   Friend WithEvents Button7 As System.Windows.Forms.Button
   Friend WithEvents Button8 As System.Windows.Forms.Button
   Friend WithEvents Label13 As System.Windows.Forms.Label
   Friend WithEvents Label14 As System.Windows.Forms.Label
   Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
   Friend WithEvents Label15 As System.Windows.Forms.Label
   Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
   Friend WithEvents Label16 As System.Windows.Forms.Label
   Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
   Friend WithEvents Label17 As System.Windows.Forms.Label
   Friend WithEvents Label18 As System.Windows.Forms.Label
   Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
   Friend WithEvents Label19 As System.Windows.Forms.Label
   Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
   Friend WithEvents Label20 As System.Windows.Forms.Label
   Friend WithEvents Label24 As System.Windows.Forms.Label
   Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
   Friend WithEvents Button6 As System.Windows.Forms.Button
   Friend WithEvents Button9 As System.Windows.Forms.Button
   Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
   Friend WithEvents TextBoxPGA As System.Windows.Forms.TextBox
   Friend WithEvents ListBoxPGA As System.Windows.Forms.ListBox
   Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
   Friend WithEvents Label25 As System.Windows.Forms.Label
   Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
   Friend WithEvents Label26 As System.Windows.Forms.Label
   Friend WithEvents Label27 As System.Windows.Forms.Label
   Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
   Friend WithEvents Button10 As System.Windows.Forms.Button
   Friend WithEvents LabelEqloc As System.Windows.Forms.Label
   Friend WithEvents LabelEqno As System.Windows.Forms.Label
   Friend WithEvents LabelEqtime As System.Windows.Forms.Label
   Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
   Friend WithEvents Label21 As System.Windows.Forms.Label
   Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
   Friend WithEvents Button1 As System.Windows.Forms.Button
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents Label8 As System.Windows.Forms.Label
   Friend WithEvents Label9 As System.Windows.Forms.Label

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
      Me.Button9 = New System.Windows.Forms.Button
      Me.Button6 = New System.Windows.Forms.Button
      Me.TextBox6 = New System.Windows.Forms.TextBox
      Me.Label24 = New System.Windows.Forms.Label
      Me.GroupBox5 = New System.Windows.Forms.GroupBox
      Me.Label26 = New System.Windows.Forms.Label
      Me.ComboBox6 = New System.Windows.Forms.ComboBox
      Me.Label25 = New System.Windows.Forms.Label
      Me.ComboBox5 = New System.Windows.Forms.ComboBox
      Me.Label14 = New System.Windows.Forms.Label
      Me.ListBoxPGA = New System.Windows.Forms.ListBox
      Me.Label13 = New System.Windows.Forms.Label
      Me.TextBoxPGA = New System.Windows.Forms.TextBox
      Me.Button8 = New System.Windows.Forms.Button
      Me.Button7 = New System.Windows.Forms.Button
      Me.RadioButton6 = New System.Windows.Forms.RadioButton
      Me.RadioButton5 = New System.Windows.Forms.RadioButton
      Me.TextBox4 = New System.Windows.Forms.TextBox
      Me.Label27 = New System.Windows.Forms.Label
      Me.Label20 = New System.Windows.Forms.Label
      Me.ComboBox4 = New System.Windows.Forms.ComboBox
      Me.Label19 = New System.Windows.Forms.Label
      Me.TextBox3 = New System.Windows.Forms.TextBox
      Me.Label18 = New System.Windows.Forms.Label
      Me.Label15 = New System.Windows.Forms.Label
      Me.TextBox5 = New System.Windows.Forms.TextBox
      Me.GroupBox4 = New System.Windows.Forms.GroupBox
      Me.LabelEqtime = New System.Windows.Forms.Label
      Me.LabelEqno = New System.Windows.Forms.Label
      Me.LabelEqloc = New System.Windows.Forms.Label
      Me.Button5 = New System.Windows.Forms.Button
      Me.GroupBox3 = New System.Windows.Forms.GroupBox
      Me.ListBox1 = New System.Windows.Forms.ListBox
      Me.ComboBox1 = New System.Windows.Forms.ComboBox
      Me.Button4 = New System.Windows.Forms.Button
      Me.GroupBox2 = New System.Windows.Forms.GroupBox
      Me.Label8 = New System.Windows.Forms.Label
      Me.Label7 = New System.Windows.Forms.Label
      Me.Label6 = New System.Windows.Forms.Label
      Me.Label5 = New System.Windows.Forms.Label
      Me.Button3 = New System.Windows.Forms.Button
      Me.GroupBox1 = New System.Windows.Forms.GroupBox
      Me.Label4 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.Label17 = New System.Windows.Forms.Label
      Me.ComboBox3 = New System.Windows.Forms.ComboBox
      Me.Label16 = New System.Windows.Forms.Label
      Me.ComboBox2 = New System.Windows.Forms.ComboBox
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
      Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
      Me.Button10 = New System.Windows.Forms.Button
      Me.GroupBox6 = New System.Windows.Forms.GroupBox
      Me.Label9 = New System.Windows.Forms.Label
      Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
      Me.Button1 = New System.Windows.Forms.Button
      Me.TextBox7 = New System.Windows.Forms.TextBox
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.Label21 = New System.Windows.Forms.Label
      Me.TextBox8 = New System.Windows.Forms.TextBox
      Me.GroupBox5.SuspendLayout()
      Me.GroupBox4.SuspendLayout()
      Me.GroupBox3.SuspendLayout()
      Me.GroupBox2.SuspendLayout()
      Me.GroupBox1.SuspendLayout()
      Me.GroupBox6.SuspendLayout()
      Me.SuspendLayout()
      '
      'ProgressBar1
      '
      Me.ProgressBar1.Location = New System.Drawing.Point(16, 196)
      Me.ProgressBar1.Name = "ProgressBar1"
      Me.ProgressBar1.Size = New System.Drawing.Size(96, 15)
      Me.ProgressBar1.TabIndex = 21
      '
      'Button9
      '
      Me.Button9.Enabled = False
      Me.Button9.Location = New System.Drawing.Point(192, 200)
      Me.Button9.Name = "Button9"
      Me.Button9.Size = New System.Drawing.Size(64, 23)
      Me.Button9.TabIndex = 20
      Me.Button9.Text = "Longterm"
      '
      'Button6
      '
      Me.Button6.Location = New System.Drawing.Point(128, 192)
      Me.Button6.Name = "Button6"
      Me.Button6.Size = New System.Drawing.Size(120, 23)
      Me.Button6.TabIndex = 19
      Me.Button6.Text = "Vulnerability analysis"
      '
      'TextBox6
      '
      Me.TextBox6.Location = New System.Drawing.Point(93, 160)
      Me.TextBox6.Name = "TextBox6"
      Me.TextBox6.Size = New System.Drawing.Size(160, 20)
      Me.TextBox6.TabIndex = 18
      Me.TextBox6.Text = ""
      '
      'Label24
      '
      Me.Label24.Location = New System.Drawing.Point(16, 160)
      Me.Label24.Name = "Label24"
      Me.Label24.Size = New System.Drawing.Size(72, 14)
      Me.Label24.TabIndex = 17
      Me.Label24.Text = "Output Name:"
      '
      'GroupBox5
      '
      Me.GroupBox5.Controls.Add(Me.Label26)
      Me.GroupBox5.Controls.Add(Me.ComboBox6)
      Me.GroupBox5.Controls.Add(Me.Label25)
      Me.GroupBox5.Controls.Add(Me.ComboBox5)
      Me.GroupBox5.Controls.Add(Me.Label14)
      Me.GroupBox5.Controls.Add(Me.ListBoxPGA)
      Me.GroupBox5.Controls.Add(Me.Label13)
      Me.GroupBox5.Controls.Add(Me.TextBoxPGA)
      Me.GroupBox5.Controls.Add(Me.Button8)
      Me.GroupBox5.Controls.Add(Me.Button7)
      Me.GroupBox5.Controls.Add(Me.RadioButton6)
      Me.GroupBox5.Controls.Add(Me.RadioButton5)
      Me.GroupBox5.Controls.Add(Me.Button6)
      Me.GroupBox5.Controls.Add(Me.Label24)
      Me.GroupBox5.Controls.Add(Me.TextBox6)
      Me.GroupBox5.Controls.Add(Me.ProgressBar1)
      Me.GroupBox5.Location = New System.Drawing.Point(296, 0)
      Me.GroupBox5.Name = "GroupBox5"
      Me.GroupBox5.Size = New System.Drawing.Size(267, 232)
      Me.GroupBox5.TabIndex = 16
      Me.GroupBox5.TabStop = False
      Me.GroupBox5.Text = "Single Cost analysis"
      '
      'Label26
      '
      Me.Label26.Location = New System.Drawing.Point(13, 67)
      Me.Label26.Name = "Label26"
      Me.Label26.Size = New System.Drawing.Size(80, 15)
      Me.Label26.TabIndex = 21
      Me.Label26.Text = "Damping ratio"
      '
      'ComboBox6
      '
      Me.ComboBox6.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.02", "0.05", "0.1"})
      Me.ComboBox6.Location = New System.Drawing.Point(93, 67)
      Me.ComboBox6.Name = "ComboBox6"
      Me.ComboBox6.Size = New System.Drawing.Size(51, 21)
      Me.ComboBox6.TabIndex = 20
      Me.ComboBox6.Text = "0.01"
      '
      'Label25
      '
      Me.Label25.Location = New System.Drawing.Point(13, 45)
      Me.Label25.Name = "Label25"
      Me.Label25.Size = New System.Drawing.Size(54, 14)
      Me.Label25.TabIndex = 19
      Me.Label25.Text = "Time step"
      '
      'ComboBox5
      '
      Me.ComboBox5.Items.AddRange(New Object() {"0.02", "0.01", "0.005", "0.001"})
      Me.ComboBox5.Location = New System.Drawing.Point(93, 45)
      Me.ComboBox5.Name = "ComboBox5"
      Me.ComboBox5.Size = New System.Drawing.Size(51, 21)
      Me.ComboBox5.TabIndex = 18
      Me.ComboBox5.Text = "0.002"
      '
      'Label14
      '
      Me.Label14.Location = New System.Drawing.Point(140, 97)
      Me.Label14.Name = "Label14"
      Me.Label14.Size = New System.Drawing.Size(27, 14)
      Me.Label14.TabIndex = 7
      Me.Label14.Text = "(g)"
      '
      'ListBoxPGA
      '
      Me.ListBoxPGA.Location = New System.Drawing.Point(173, 52)
      Me.ListBoxPGA.Name = "ListBoxPGA"
      Me.ListBoxPGA.Size = New System.Drawing.Size(80, 69)
      Me.ListBoxPGA.TabIndex = 6
      '
      'Label13
      '
      Me.Label13.Location = New System.Drawing.Point(13, 97)
      Me.Label13.Name = "Label13"
      Me.Label13.Size = New System.Drawing.Size(60, 14)
      Me.Label13.TabIndex = 5
      Me.Label13.Text = "Intensity:"
      '
      'TextBoxPGA
      '
      Me.TextBoxPGA.Location = New System.Drawing.Point(93, 97)
      Me.TextBoxPGA.Name = "TextBoxPGA"
      Me.TextBoxPGA.Size = New System.Drawing.Size(43, 20)
      Me.TextBoxPGA.TabIndex = 4
      Me.TextBoxPGA.Text = ""
      '
      'Button8
      '
      Me.Button8.Location = New System.Drawing.Point(20, 126)
      Me.Button8.Name = "Button8"
      Me.Button8.Size = New System.Drawing.Size(40, 23)
      Me.Button8.TabIndex = 3
      Me.Button8.Text = "Del"
      '
      'Button7
      '
      Me.Button7.Location = New System.Drawing.Point(93, 126)
      Me.Button7.Name = "Button7"
      Me.Button7.Size = New System.Drawing.Size(40, 23)
      Me.Button7.TabIndex = 2
      Me.Button7.Text = "Add"
      '
      'RadioButton6
      '
      Me.RadioButton6.Enabled = False
      Me.RadioButton6.Location = New System.Drawing.Point(93, 22)
      Me.RadioButton6.Name = "RadioButton6"
      Me.RadioButton6.Size = New System.Drawing.Size(160, 15)
      Me.RadioButton6.TabIndex = 1
      Me.RadioButton6.Text = "Sa"
      '
      'RadioButton5
      '
      Me.RadioButton5.Enabled = False
      Me.RadioButton5.Location = New System.Drawing.Point(20, 22)
      Me.RadioButton5.Name = "RadioButton5"
      Me.RadioButton5.Size = New System.Drawing.Size(60, 15)
      Me.RadioButton5.TabIndex = 0
      Me.RadioButton5.Text = "PGA"
      '
      'TextBox4
      '
      Me.TextBox4.Location = New System.Drawing.Point(192, 48)
      Me.TextBox4.Name = "TextBox4"
      Me.TextBox4.Size = New System.Drawing.Size(40, 20)
      Me.TextBox4.TabIndex = 23
      Me.TextBox4.Text = ""
      '
      'Label27
      '
      Me.Label27.Location = New System.Drawing.Point(136, 48)
      Me.Label27.Name = "Label27"
      Me.Label27.Size = New System.Drawing.Size(55, 17)
      Me.Label27.TabIndex = 22
      Me.Label27.Text = "Collapse="
      '
      'Label20
      '
      Me.Label20.Location = New System.Drawing.Point(8, 112)
      Me.Label20.Name = "Label20"
      Me.Label20.Size = New System.Drawing.Size(104, 15)
      Me.Label20.TabIndex = 14
      Me.Label20.Text = "Number of Samples"
      '
      'ComboBox4
      '
      Me.ComboBox4.Items.AddRange(New Object() {"50", "100", "200", "500", "1000"})
      Me.ComboBox4.Location = New System.Drawing.Point(120, 112)
      Me.ComboBox4.Name = "ComboBox4"
      Me.ComboBox4.Size = New System.Drawing.Size(48, 21)
      Me.ComboBox4.TabIndex = 13
      Me.ComboBox4.Text = "200"
      '
      'Label19
      '
      Me.Label19.Location = New System.Drawing.Point(176, 80)
      Me.Label19.Name = "Label19"
      Me.Label19.Size = New System.Drawing.Size(20, 15)
      Me.Label19.TabIndex = 12
      Me.Label19.Text = "yrs"
      '
      'TextBox3
      '
      Me.TextBox3.Location = New System.Drawing.Point(120, 80)
      Me.TextBox3.Name = "TextBox3"
      Me.TextBox3.Size = New System.Drawing.Size(48, 20)
      Me.TextBox3.TabIndex = 11
      Me.TextBox3.Text = ""
      '
      'Label18
      '
      Me.Label18.Location = New System.Drawing.Point(8, 80)
      Me.Label18.Name = "Label18"
      Me.Label18.Size = New System.Drawing.Size(96, 15)
      Me.Label18.TabIndex = 10
      Me.Label18.Text = "Exposure period="
      '
      'Label15
      '
      Me.Label15.Location = New System.Drawing.Point(8, 24)
      Me.Label15.Name = "Label15"
      Me.Label15.Size = New System.Drawing.Size(88, 17)
      Me.Label15.TabIndex = 9
      Me.Label15.Text = "Intensity Limits: "
      '
      'TextBox5
      '
      Me.TextBox5.Location = New System.Drawing.Point(64, 48)
      Me.TextBox5.Name = "TextBox5"
      Me.TextBox5.Size = New System.Drawing.Size(40, 20)
      Me.TextBox5.TabIndex = 8
      Me.TextBox5.Text = ""
      '
      'GroupBox4
      '
      Me.GroupBox4.Controls.Add(Me.LabelEqtime)
      Me.GroupBox4.Controls.Add(Me.LabelEqno)
      Me.GroupBox4.Controls.Add(Me.LabelEqloc)
      Me.GroupBox4.Controls.Add(Me.Button5)
      Me.GroupBox4.Location = New System.Drawing.Point(128, 320)
      Me.GroupBox4.Name = "GroupBox4"
      Me.GroupBox4.Size = New System.Drawing.Size(168, 144)
      Me.GroupBox4.TabIndex = 15
      Me.GroupBox4.TabStop = False
      Me.GroupBox4.Text = "Earthquake"
      '
      'LabelEqtime
      '
      Me.LabelEqtime.Location = New System.Drawing.Point(8, 112)
      Me.LabelEqtime.Name = "LabelEqtime"
      Me.LabelEqtime.Size = New System.Drawing.Size(144, 16)
      Me.LabelEqtime.TabIndex = 12
      Me.LabelEqtime.Text = "Period"
      '
      'LabelEqno
      '
      Me.LabelEqno.Location = New System.Drawing.Point(8, 88)
      Me.LabelEqno.Name = "LabelEqno"
      Me.LabelEqno.Size = New System.Drawing.Size(144, 16)
      Me.LabelEqno.TabIndex = 11
      Me.LabelEqno.Text = "Occurance"
      '
      'LabelEqloc
      '
      Me.LabelEqloc.Location = New System.Drawing.Point(8, 64)
      Me.LabelEqloc.Name = "LabelEqloc"
      Me.LabelEqloc.Size = New System.Drawing.Size(144, 16)
      Me.LabelEqloc.TabIndex = 10
      Me.LabelEqloc.Text = "Location"
      '
      'Button5
      '
      Me.Button5.Location = New System.Drawing.Point(40, 24)
      Me.Button5.Name = "Button5"
      Me.Button5.Size = New System.Drawing.Size(74, 30)
      Me.Button5.TabIndex = 9
      Me.Button5.Text = "Load Earthquake"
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
      Me.GroupBox3.TabIndex = 14
      Me.GroupBox3.TabStop = False
      Me.GroupBox3.Text = "Fragility"
      '
      'ListBox1
      '
      Me.ListBox1.Location = New System.Drawing.Point(13, 64)
      Me.ListBox1.Name = "ListBox1"
      Me.ListBox1.Size = New System.Drawing.Size(139, 82)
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
      Me.GroupBox2.TabIndex = 13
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
      'GroupBox1
      '
      Me.GroupBox1.Controls.Add(Me.Label4)
      Me.GroupBox1.Controls.Add(Me.Label3)
      Me.GroupBox1.Controls.Add(Me.Label17)
      Me.GroupBox1.Controls.Add(Me.ComboBox3)
      Me.GroupBox1.Controls.Add(Me.Label16)
      Me.GroupBox1.Controls.Add(Me.ComboBox2)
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
      Me.GroupBox1.Location = New System.Drawing.Point(0, 48)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Size = New System.Drawing.Size(128, 416)
      Me.GroupBox1.TabIndex = 12
      Me.GroupBox1.TabStop = False
      Me.GroupBox1.Text = "Structure"
      '
      'Label4
      '
      Me.Label4.Location = New System.Drawing.Point(8, 368)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(104, 40)
      Me.Label4.TabIndex = 16
      Me.Label4.Text = "repair cost samples for every time domain analysis."
      '
      'Label3
      '
      Me.Label3.Location = New System.Drawing.Point(8, 280)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(96, 40)
      Me.Label3.TabIndex = 15
      Me.Label3.Text = "structure samples based on loaded nominal model."
      '
      'Label17
      '
      Me.Label17.Location = New System.Drawing.Point(8, 336)
      Me.Label17.Name = "Label17"
      Me.Label17.Size = New System.Drawing.Size(56, 15)
      Me.Label17.TabIndex = 14
      Me.Label17.Text = "Generate"
      '
      'ComboBox3
      '
      Me.ComboBox3.Items.AddRange(New Object() {"5", "10", "20", "50", "100"})
      Me.ComboBox3.Location = New System.Drawing.Point(72, 336)
      Me.ComboBox3.Name = "ComboBox3"
      Me.ComboBox3.Size = New System.Drawing.Size(40, 21)
      Me.ComboBox3.TabIndex = 13
      Me.ComboBox3.Text = "20"
      '
      'Label16
      '
      Me.Label16.Location = New System.Drawing.Point(8, 256)
      Me.Label16.Name = "Label16"
      Me.Label16.Size = New System.Drawing.Size(56, 15)
      Me.Label16.TabIndex = 12
      Me.Label16.Text = "Generate"
      '
      'ComboBox2
      '
      Me.ComboBox2.Items.AddRange(New Object() {"2", "5", "10", "20", "50", "100"})
      Me.ComboBox2.Location = New System.Drawing.Point(72, 248)
      Me.ComboBox2.Name = "ComboBox2"
      Me.ComboBox2.Size = New System.Drawing.Size(40, 21)
      Me.ComboBox2.TabIndex = 11
      Me.ComboBox2.Text = "10"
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
      'Button10
      '
      Me.Button10.Location = New System.Drawing.Point(184, 112)
      Me.Button10.Name = "Button10"
      Me.Button10.Size = New System.Drawing.Size(63, 24)
      Me.Button10.TabIndex = 22
      Me.Button10.Text = "Debug"
      Me.Button10.Visible = False
      '
      'GroupBox6
      '
      Me.GroupBox6.Controls.Add(Me.Label9)
      Me.GroupBox6.Controls.Add(Me.ProgressBar2)
      Me.GroupBox6.Controls.Add(Me.Button1)
      Me.GroupBox6.Controls.Add(Me.TextBox7)
      Me.GroupBox6.Controls.Add(Me.Label2)
      Me.GroupBox6.Controls.Add(Me.Label1)
      Me.GroupBox6.Controls.Add(Me.TextBox4)
      Me.GroupBox6.Controls.Add(Me.Label27)
      Me.GroupBox6.Controls.Add(Me.Label20)
      Me.GroupBox6.Controls.Add(Me.ComboBox4)
      Me.GroupBox6.Controls.Add(Me.Label19)
      Me.GroupBox6.Controls.Add(Me.TextBox3)
      Me.GroupBox6.Controls.Add(Me.Label18)
      Me.GroupBox6.Controls.Add(Me.Label15)
      Me.GroupBox6.Controls.Add(Me.TextBox5)
      Me.GroupBox6.Controls.Add(Me.Button9)
      Me.GroupBox6.Controls.Add(Me.Button10)
      Me.GroupBox6.Location = New System.Drawing.Point(296, 232)
      Me.GroupBox6.Name = "GroupBox6"
      Me.GroupBox6.Size = New System.Drawing.Size(267, 232)
      Me.GroupBox6.TabIndex = 23
      Me.GroupBox6.TabStop = False
      Me.GroupBox6.Text = "Long term simulation"
      '
      'Label9
      '
      Me.Label9.Location = New System.Drawing.Point(140, 149)
      Me.Label9.Name = "Label9"
      Me.Label9.Size = New System.Drawing.Size(107, 14)
      Me.Label9.TabIndex = 29
      Me.Label9.Text = "SEC file not loaded."
      '
      'ProgressBar2
      '
      Me.ProgressBar2.Location = New System.Drawing.Point(16, 208)
      Me.ProgressBar2.Name = "ProgressBar2"
      Me.ProgressBar2.Size = New System.Drawing.Size(168, 16)
      Me.ProgressBar2.TabIndex = 28
      '
      'Button1
      '
      Me.Button1.Location = New System.Drawing.Point(20, 144)
      Me.Button1.Name = "Button1"
      Me.Button1.Size = New System.Drawing.Size(104, 24)
      Me.Button1.TabIndex = 27
      Me.Button1.Text = "Load SEC file"
      '
      'TextBox7
      '
      Me.TextBox7.Location = New System.Drawing.Point(104, 176)
      Me.TextBox7.Name = "TextBox7"
      Me.TextBox7.Size = New System.Drawing.Size(152, 20)
      Me.TextBox7.TabIndex = 26
      Me.TextBox7.Text = ""
      '
      'Label2
      '
      Me.Label2.Location = New System.Drawing.Point(16, 176)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(72, 16)
      Me.Label2.TabIndex = 25
      Me.Label2.Text = "Output Name"
      '
      'Label1
      '
      Me.Label1.Location = New System.Drawing.Point(16, 48)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(40, 16)
      Me.Label1.TabIndex = 24
      Me.Label1.Text = "0 loss="
      '
      'Label21
      '
      Me.Label21.Location = New System.Drawing.Point(16, 16)
      Me.Label21.Name = "Label21"
      Me.Label21.Size = New System.Drawing.Size(48, 16)
      Me.Label21.TabIndex = 31
      Me.Label21.Text = "Seed"
      '
      'TextBox8
      '
      Me.TextBox8.Location = New System.Drawing.Point(64, 16)
      Me.TextBox8.Name = "TextBox8"
      Me.TextBox8.Size = New System.Drawing.Size(40, 20)
      Me.TextBox8.TabIndex = 30
      Me.TextBox8.Text = ""
      '
      'FrmSimulation
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(567, 468)
      Me.Controls.Add(Me.GroupBox6)
      Me.Controls.Add(Me.GroupBox4)
      Me.Controls.Add(Me.GroupBox3)
      Me.Controls.Add(Me.GroupBox2)
      Me.Controls.Add(Me.GroupBox5)
      Me.Controls.Add(Me.GroupBox1)
      Me.Controls.Add(Me.Label21)
      Me.Controls.Add(Me.TextBox8)
      Me.MaximizeBox = False
      Me.Name = "FrmSimulation"
      Me.Text = "Loss Analysis"
      Me.GroupBox5.ResumeLayout(False)
      Me.GroupBox4.ResumeLayout(False)
      Me.GroupBox3.ResumeLayout(False)
      Me.GroupBox2.ResumeLayout(False)
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox6.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub
End Class
