<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtTest As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Text0 As System.Windows.Forms.TextBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TextX As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextD As System.Windows.Forms.TextBox
    Friend WithEvents TextC As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxXD As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCD As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents RTinput As System.Windows.Forms.RichTextBox
    Friend WithEvents RTout As System.Windows.Forms.RichTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCol As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRow As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents RichTextBoxB As System.Windows.Forms.RichTextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxEq As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LabelEqInfo As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAy As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAx As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonLoadEq As System.Windows.Forms.Button
    Friend WithEvents TextBoxSa As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxY As System.Windows.Forms.TextBox
    Friend WithEvents LabelProp As System.Windows.Forms.Label
    Friend WithEvents RichTBProtocol As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTBOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Text0 = New System.Windows.Forms.TextBox()
        Me.BtTest = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.RichTBProtocol = New System.Windows.Forms.RichTextBox()
        Me.RichTBOutput = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.RichTextBoxB = New System.Windows.Forms.RichTextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxCol = New System.Windows.Forms.TextBox()
        Me.TextBoxRow = New System.Windows.Forms.TextBox()
        Me.RTout = New System.Windows.Forms.RichTextBox()
        Me.RTinput = New System.Windows.Forms.RichTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBoxCD = New System.Windows.Forms.PictureBox()
        Me.PictureBoxXD = New System.Windows.Forms.PictureBox()
        Me.TextC = New System.Windows.Forms.TextBox()
        Me.TextD = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextX = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBoxSa = New System.Windows.Forms.TextBox()
        Me.GroupBoxEq = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LabelEqInfo = New System.Windows.Forms.Label()
        Me.PictureBoxAy = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAx = New System.Windows.Forms.PictureBox()
        Me.ButtonLoadEq = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.LabelProp = New System.Windows.Forms.Label()
        Me.TextBoxY = New System.Windows.Forms.TextBox()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBoxEq.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Linear", "Bilinear", "CUREE", "EPHM", "Memory", "DoubleLinear", "Damping"})
        Me.ComboBox1.Location = New System.Drawing.Point(13, 7)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(93, 21)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.Text = "select spring"
        '
        'Text0
        '
        Me.Text0.Location = New System.Drawing.Point(73, 48)
        Me.Text0.Name = "Text0"
        Me.Text0.Size = New System.Drawing.Size(500, 20)
        Me.Text0.TabIndex = 1
        Me.Text0.Text = "13230" & vbTab & "3752.1" & vbTab & "0.01" & vbTab & "1.11" & vbTab & "-0.05" & vbTab & "1.532" & vbTab & "-0.5" & vbTab & "625.41" & vbTab & "31.266" & vbTab & "0.555" & vbTab & "1.932" & vbTab & "-1.5" & vbTab & "-1.35" & vbTab & "0.0001" & vbTab & "1.1" & _
        vbTab & "41.697"
        '
        'BtTest
        '
        Me.BtTest.Location = New System.Drawing.Point(180, 82)
        Me.BtTest.Name = "BtTest"
        Me.BtTest.Size = New System.Drawing.Size(53, 23)
        Me.BtTest.TabIndex = 2
        Me.BtTest.Text = "Test"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBox1.Location = New System.Drawing.Point(13, 111)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(227, 201)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(73, 80)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(87, 20)
        Me.Text1.TabIndex = 6
        Me.Text1.Text = ""
        '
        'RichTBProtocol
        '
        Me.RichTBProtocol.Location = New System.Drawing.Point(260, 104)
        Me.RichTBProtocol.Name = "RichTBProtocol"
        Me.RichTBProtocol.Size = New System.Drawing.Size(67, 275)
        Me.RichTBProtocol.TabIndex = 9
        Me.RichTBProtocol.Text = "0" & Global.Microsoft.VisualBasic.ChrW(10) & "0.05" & Global.Microsoft.VisualBasic.ChrW(10) & "0.1" & Global.Microsoft.VisualBasic.ChrW(10) & "0.15" & Global.Microsoft.VisualBasic.ChrW(10) & "0.2" & Global.Microsoft.VisualBasic.ChrW(10) & "0.25" & Global.Microsoft.VisualBasic.ChrW(10) & "0.3" & Global.Microsoft.VisualBasic.ChrW(10) & "0.25" & Global.Microsoft.VisualBasic.ChrW(10) & "0.2" & Global.Microsoft.VisualBasic.ChrW(10) & "0.15" & Global.Microsoft.VisualBasic.ChrW(10) & "0.1" & Global.Microsoft.VisualBasic.ChrW(10) & "0.05" & Global.Microsoft.VisualBasic.ChrW(10) & "0" & Global.Microsoft.VisualBasic.ChrW(10) & "0.05" & Global.Microsoft.VisualBasic.ChrW(10) & "0.1" & Global.Microsoft.VisualBasic.ChrW(10) & "0.2" & Global.Microsoft.VisualBasic.ChrW(10) & "0.3" & Global.Microsoft.VisualBasic.ChrW(10) & "0.4"
        Me.RichTBProtocol.WordWrap = False
        '
        'RichTBOutput
        '
        Me.RichTBOutput.Location = New System.Drawing.Point(353, 104)
        Me.RichTBOutput.Name = "RichTBOutput"
        Me.RichTBOutput.Size = New System.Drawing.Size(227, 275)
        Me.RichTBOutput.TabIndex = 10
        Me.RichTBOutput.Text = ""
        Me.RichTBOutput.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Parameter:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Scale:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(598, 412)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.RichTBProtocol)
        Me.TabPage1.Controls.Add(Me.RichTBOutput)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.BtTest)
        Me.TabPage1.Controls.Add(Me.Text0)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(590, 386)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "spring"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(367, 82)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(126, 15)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Output"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(260, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 15)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Protocol"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.RichTextBoxB)
        Me.TabPage4.Controls.Add(Me.Button13)
        Me.TabPage4.Controls.Add(Me.Button12)
        Me.TabPage4.Controls.Add(Me.Button11)
        Me.TabPage4.Controls.Add(Me.Button10)
        Me.TabPage4.Controls.Add(Me.Button9)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.TextBoxCol)
        Me.TabPage4.Controls.Add(Me.TextBoxRow)
        Me.TabPage4.Controls.Add(Me.RTout)
        Me.TabPage4.Controls.Add(Me.RTinput)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(590, 386)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Matrix"
        '
        'RichTextBoxB
        '
        Me.RichTextBoxB.Location = New System.Drawing.Point(176, 16)
        Me.RichTextBoxB.Name = "RichTextBoxB"
        Me.RichTextBoxB.Size = New System.Drawing.Size(48, 192)
        Me.RichTextBoxB.TabIndex = 10
        Me.RichTextBoxB.Text = ""
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(136, 328)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(64, 24)
        Me.Button13.TabIndex = 9
        Me.Button13.Text = "Funsolver"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(48, 288)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(64, 24)
        Me.Button12.TabIndex = 8
        Me.Button12.Text = "RND15"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(32, 248)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(64, 24)
        Me.Button11.TabIndex = 7
        Me.Button11.Text = "Eig(pow)"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(136, 248)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(56, 24)
        Me.Button10.TabIndex = 6
        Me.Button10.Text = "eig(sym)"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(136, 280)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(48, 24)
        Me.Button9.TabIndex = 5
        Me.Button9.Text = "Inv"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(80, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 24)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "By"
        '
        'TextBoxCol
        '
        Me.TextBoxCol.Location = New System.Drawing.Point(104, 216)
        Me.TextBoxCol.Name = "TextBoxCol"
        Me.TextBoxCol.Size = New System.Drawing.Size(56, 20)
        Me.TextBoxCol.TabIndex = 3
        Me.TextBoxCol.Text = ""
        '
        'TextBoxRow
        '
        Me.TextBoxRow.Location = New System.Drawing.Point(16, 216)
        Me.TextBoxRow.Name = "TextBoxRow"
        Me.TextBoxRow.Size = New System.Drawing.Size(56, 20)
        Me.TextBoxRow.TabIndex = 2
        Me.TextBoxRow.Text = ""
        '
        'RTout
        '
        Me.RTout.Location = New System.Drawing.Point(232, 16)
        Me.RTout.Name = "RTout"
        Me.RTout.Size = New System.Drawing.Size(352, 296)
        Me.RTout.TabIndex = 1
        Me.RTout.Text = ""
        Me.RTout.WordWrap = False
        '
        'RTinput
        '
        Me.RTinput.Location = New System.Drawing.Point(8, 16)
        Me.RTinput.Name = "RTinput"
        Me.RTinput.Size = New System.Drawing.Size(152, 192)
        Me.RTinput.TabIndex = 0
        Me.RTinput.Text = ""
        Me.RTinput.WordWrap = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.TextBox4)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.TextBox3)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Button6)
        Me.TabPage2.Controls.Add(Me.Button5)
        Me.TabPage2.Controls.Add(Me.TextBox2)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.ComboBox3)
        Me.TabPage2.Controls.Add(Me.ComboBox2)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(590, 386)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "wall database"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Button20)
        Me.GroupBox1.Controls.Add(Me.TextBox8)
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Button19)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Button18)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.ComboBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 168)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(544, 176)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Capstone 9 & 11 ft walls"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(328, 80)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 24)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "Outputfile:"
        '
        'Button20
        '
        Me.Button20.Enabled = False
        Me.Button20.Location = New System.Drawing.Point(408, 32)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(80, 24)
        Me.Button20.TabIndex = 14
        Me.Button20.Text = "walls in File"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(408, 80)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(96, 20)
        Me.TextBox8.TabIndex = 13
        Me.TextBox8.Text = ""
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(24, 120)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(488, 20)
        Me.TextBox7.TabIndex = 12
        Me.TextBox7.Text = ""
        '
        'Button19
        '
        Me.Button19.Enabled = False
        Me.Button19.Location = New System.Drawing.Point(224, 88)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(96, 24)
        Me.Button19.TabIndex = 11
        Me.Button19.Text = "get parameter"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(184, 80)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 12)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "ft"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 80)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 12)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Length"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(72, 80)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(88, 20)
        Me.TextBox6.TabIndex = 3
        Me.TextBox6.Text = ""
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(224, 32)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(72, 24)
        Me.Button18.TabIndex = 2
        Me.Button18.Text = "Load"
        '
        'ComboBox5
        '
        Me.ComboBox5.Items.AddRange(New Object() {"2/12", "3/12", "4/12", "6/12"})
        Me.ComboBox5.Location = New System.Drawing.Point(112, 32)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(80, 20)
        Me.ComboBox5.TabIndex = 1
        Me.ComboBox5.Text = "pattern"
        '
        'ComboBox4
        '
        Me.ComboBox4.Items.AddRange(New Object() {"9ft wall", "11ft wall"})
        Me.ComboBox4.Location = New System.Drawing.Point(24, 32)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(64, 20)
        Me.ComboBox4.TabIndex = 0
        Me.ComboBox4.Text = "height"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(192, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 16)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "ft"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Height"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(80, 96)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(96, 20)
        Me.TextBox4.TabIndex = 11
        Me.TextBox4.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(328, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 24)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Outputfile:"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(400, 56)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(104, 20)
        Me.TextBox3.TabIndex = 9
        Me.TextBox3.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(192, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ft"
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(400, 8)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(96, 24)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "walls In File"
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(224, 96)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(96, 24)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = "Get parameter"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(24, 136)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(552, 20)
        Me.TextBox2.TabIndex = 5
        Me.TextBox2.Text = "parameter"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Length"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(80, 56)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(96, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = ""
        '
        'ComboBox3
        '
        Me.ComboBox3.Items.AddRange(New Object() {"2/12", "3/12", "4/12", "6/12", "12/12"})
        Me.ComboBox3.Location = New System.Drawing.Point(96, 16)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(64, 20)
        Me.ComboBox3.TabIndex = 2
        Me.ComboBox3.Text = "Pattern"
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"8d", "10d", "drywall"})
        Me.ComboBox2.Location = New System.Drawing.Point(16, 16)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(56, 20)
        Me.ComboBox2.TabIndex = 1
        Me.ComboBox2.Text = "nail"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(216, 16)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(96, 24)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "Load Database"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.PictureBoxCD)
        Me.TabPage3.Controls.Add(Me.PictureBoxXD)
        Me.TabPage3.Controls.Add(Me.TextC)
        Me.TabPage3.Controls.Add(Me.TextD)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Button8)
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.TextX)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(590, 386)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fragility check"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(304, 360)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(232, 16)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "PDF of C given D"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(304, 176)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(232, 16)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "PDF of X given D"
        '
        'PictureBoxCD
        '
        Me.PictureBoxCD.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxCD.Location = New System.Drawing.Point(264, 208)
        Me.PictureBoxCD.Name = "PictureBoxCD"
        Me.PictureBoxCD.Size = New System.Drawing.Size(288, 144)
        Me.PictureBoxCD.TabIndex = 9
        Me.PictureBoxCD.TabStop = False
        '
        'PictureBoxXD
        '
        Me.PictureBoxXD.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxXD.Location = New System.Drawing.Point(264, 16)
        Me.PictureBoxXD.Name = "PictureBoxXD"
        Me.PictureBoxXD.Size = New System.Drawing.Size(288, 152)
        Me.PictureBoxXD.TabIndex = 8
        Me.PictureBoxXD.TabStop = False
        '
        'TextC
        '
        Me.TextC.Location = New System.Drawing.Point(80, 272)
        Me.TextC.Name = "TextC"
        Me.TextC.Size = New System.Drawing.Size(104, 20)
        Me.TextC.TabIndex = 7
        Me.TextC.Text = ""
        '
        'TextD
        '
        Me.TextD.Location = New System.Drawing.Point(80, 232)
        Me.TextD.Name = "TextD"
        Me.TextD.Size = New System.Drawing.Size(104, 20)
        Me.TextD.TabIndex = 6
        Me.TextD.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 24)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "C|D:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 232)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 24)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "D|X:"
        '
        'Button8
        '
        Me.Button8.Enabled = False
        Me.Button8.Location = New System.Drawing.Point(80, 176)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(88, 32)
        Me.Button8.TabIndex = 3
        Me.Button8.Text = "Simulate!"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(80, 48)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(72, 32)
        Me.Button7.TabIndex = 2
        Me.Button7.Text = "Load Frag"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "X:"
        '
        'TextX
        '
        Me.TextX.Location = New System.Drawing.Point(72, 136)
        Me.TextX.Name = "TextX"
        Me.TextX.Size = New System.Drawing.Size(88, 20)
        Me.TextX.TabIndex = 0
        Me.TextX.Text = ""
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.Button14)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.TextBoxSa)
        Me.TabPage5.Controls.Add(Me.GroupBoxEq)
        Me.TabPage5.Controls.Add(Me.TextBox5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(590, 386)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Spectral Accel"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 224)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 16)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Substep"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(472, 192)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(80, 24)
        Me.Button14.TabIndex = 6
        Me.Button14.Text = "Find"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(40, 248)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(512, 64)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Sa calculation info:"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(184, 192)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 24)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Equivalent to PGA="
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 192)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 24)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Sa:"
        '
        'TextBoxSa
        '
        Me.TextBoxSa.Location = New System.Drawing.Point(64, 192)
        Me.TextBoxSa.Name = "TextBoxSa"
        Me.TextBoxSa.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxSa.TabIndex = 2
        Me.TextBoxSa.Text = ""
        '
        'GroupBoxEq
        '
        Me.GroupBoxEq.Controls.Add(Me.Label15)
        Me.GroupBoxEq.Controls.Add(Me.Label16)
        Me.GroupBoxEq.Controls.Add(Me.LabelEqInfo)
        Me.GroupBoxEq.Controls.Add(Me.PictureBoxAy)
        Me.GroupBoxEq.Controls.Add(Me.PictureBoxAx)
        Me.GroupBoxEq.Controls.Add(Me.ButtonLoadEq)
        Me.GroupBoxEq.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxEq.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxEq.Name = "GroupBoxEq"
        Me.GroupBoxEq.Size = New System.Drawing.Size(590, 160)
        Me.GroupBoxEq.TabIndex = 1
        Me.GroupBoxEq.TabStop = False
        Me.GroupBoxEq.Text = "Earthquake Record"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(233, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 14)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Y(Accel in g)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(13, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 14)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "X(Accel in g)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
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
        Me.PictureBoxAy.Location = New System.Drawing.Point(312, 40)
        Me.PictureBoxAy.Name = "PictureBoxAy"
        Me.PictureBoxAy.Size = New System.Drawing.Size(272, 74)
        Me.PictureBoxAy.TabIndex = 7
        Me.PictureBoxAy.TabStop = False
        '
        'PictureBoxAx
        '
        Me.PictureBoxAx.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxAx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxAx.Location = New System.Drawing.Point(13, 40)
        Me.PictureBoxAx.Name = "PictureBoxAx"
        Me.PictureBoxAx.Size = New System.Drawing.Size(275, 74)
        Me.PictureBoxAx.TabIndex = 6
        Me.PictureBoxAx.TabStop = False
        '
        'ButtonLoadEq
        '
        Me.ButtonLoadEq.Location = New System.Drawing.Point(480, 16)
        Me.ButtonLoadEq.Name = "ButtonLoadEq"
        Me.ButtonLoadEq.Size = New System.Drawing.Size(60, 23)
        Me.ButtonLoadEq.TabIndex = 5
        Me.ButtonLoadEq.Text = "Load"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(72, 224)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(72, 20)
        Me.TextBox5.TabIndex = 11
        Me.TextBox5.Text = ""
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.LabelProp)
        Me.TabPage6.Controls.Add(Me.TextBoxY)
        Me.TabPage6.Controls.Add(Me.TextBoxX)
        Me.TabPage6.Controls.Add(Me.Button17)
        Me.TabPage6.Controls.Add(Me.Button16)
        Me.TabPage6.Controls.Add(Me.Button15)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(590, 386)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Area prop"
        '
        'LabelProp
        '
        Me.LabelProp.Location = New System.Drawing.Point(60, 186)
        Me.LabelProp.Name = "LabelProp"
        Me.LabelProp.Size = New System.Drawing.Size(313, 89)
        Me.LabelProp.TabIndex = 6
        Me.LabelProp.Text = "Property"
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(53, 104)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxY.TabIndex = 5
        Me.TextBoxY.Text = "Y"
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(53, 74)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxX.TabIndex = 4
        Me.TextBoxX.Text = "X"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(216, 24)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(64, 24)
        Me.Button17.TabIndex = 3
        Me.Button17.Text = "Show M"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(120, 24)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(72, 24)
        Me.Button16.TabIndex = 2
        Me.Button16.Text = "Show K"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(60, 134)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 24)
        Me.Button15.TabIndex = 0
        Me.Button15.Text = "Calc"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(598, 412)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "Test Tools"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBoxEq.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
