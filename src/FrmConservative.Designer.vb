Partial Class FrmConservative
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Connumber As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Conmass As System.Windows.Forms.TextBox
    Friend WithEvents Condrift As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFi As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ConpgaSa As System.Windows.Forms.TextBox
    Friend WithEvents Buttonreset As System.Windows.Forms.Button
    Friend WithEvents CheckBoxXi As System.Windows.Forms.CheckBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TextBoxXi As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxki As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxKi As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileeq As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LabPro As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Labdebug As System.Windows.Forms.Label
    Friend WithEvents PBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents CheckBoxFi As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Pictureboxeq As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxida As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Labeleq As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.LabPro = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBoxFi = New System.Windows.Forms.TextBox
        Me.TextBoxXi = New System.Windows.Forms.TextBox
        Me.CheckBoxFi = New System.Windows.Forms.CheckBox
        Me.CheckBoxXi = New System.Windows.Forms.CheckBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBoxki = New System.Windows.Forms.CheckBox
        Me.TextBoxKi = New System.Windows.Forms.TextBox
        Me.PBar1 = New System.Windows.Forms.ProgressBar
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Labeleq = New System.Windows.Forms.Label
        Me.PictureBoxida = New System.Windows.Forms.PictureBox
        Me.Button8 = New System.Windows.Forms.Button
        Me.Pictureboxeq = New System.Windows.Forms.PictureBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.ConpgaSa = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Condrift = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Connumber = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Conmass = New System.Windows.Forms.TextBox
        Me.Buttonreset = New System.Windows.Forms.Button
        Me.Labdebug = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.OpenFileeq = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(601, 407)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.LabPro)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.PBar1)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Labdebug)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(593, 381)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Input"
        '
        'LabPro
        '
        Me.LabPro.Location = New System.Drawing.Point(208, 328)
        Me.LabPro.Name = "LabPro"
        Me.LabPro.Size = New System.Drawing.Size(287, 15)
        Me.LabPro.TabIndex = 12
        Me.LabPro.Text = "Searching Progress..."
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxFi)
        Me.GroupBox4.Controls.Add(Me.TextBoxXi)
        Me.GroupBox4.Controls.Add(Me.CheckBoxFi)
        Me.GroupBox4.Controls.Add(Me.CheckBoxXi)
        Me.GroupBox4.Controls.Add(Me.ComboBox3)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.ComboBox2)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CheckBoxki)
        Me.GroupBox4.Controls.Add(Me.TextBoxKi)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 120)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(200, 232)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Design option"
        '
        'TextBoxFi
        '
        Me.TextBoxFi.Enabled = False
        Me.TextBoxFi.Location = New System.Drawing.Point(16, 200)
        Me.TextBoxFi.Name = "TextBoxFi"
        Me.TextBoxFi.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxFi.TabIndex = 18
        Me.TextBoxFi.Text = ""
        Me.TextBoxFi.Visible = False
        '
        'TextBoxXi
        '
        Me.TextBoxXi.Enabled = False
        Me.TextBoxXi.Location = New System.Drawing.Point(16, 152)
        Me.TextBoxXi.Name = "TextBoxXi"
        Me.TextBoxXi.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxXi.TabIndex = 17
        Me.TextBoxXi.Text = ""
        Me.TextBoxXi.Visible = False
        '
        'CheckBoxFi
        '
        Me.CheckBoxFi.Location = New System.Drawing.Point(16, 176)
        Me.CheckBoxFi.Name = "CheckBoxFi"
        Me.CheckBoxFi.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxFi.TabIndex = 16
        Me.CheckBoxFi.Text = "Initial F0"
        Me.CheckBoxFi.Visible = False
        '
        'CheckBoxXi
        '
        Me.CheckBoxXi.Location = New System.Drawing.Point(16, 128)
        Me.CheckBoxXi.Name = "CheckBoxXi"
        Me.CheckBoxXi.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxXi.TabIndex = 15
        Me.CheckBoxXi.Text = "Initial Xu"
        Me.CheckBoxXi.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.Items.AddRange(New Object() {"0.01", "0.02", "0.05", "0.1", "0.15"})
        Me.ComboBox3.Location = New System.Drawing.Point(100, 59)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(87, 21)
        Me.ComboBox3.TabIndex = 14
        Me.ComboBox3.Text = "select"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Damping ratio"
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"Linear", "Bilinear", "SAWS hysteresis", "EPHM hysteresis"})
        Me.ComboBox2.Location = New System.Drawing.Point(67, 22)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox2.TabIndex = 5
        Me.ComboBox2.Text = "Select"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Spring:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBoxki
        '
        Me.CheckBoxki.Location = New System.Drawing.Point(16, 88)
        Me.CheckBoxki.Name = "CheckBoxki"
        Me.CheckBoxki.Size = New System.Drawing.Size(64, 15)
        Me.CheckBoxki.TabIndex = 3
        Me.CheckBoxki.Text = "Initial K:"
        Me.CheckBoxki.Visible = False
        '
        'TextBoxKi
        '
        Me.TextBoxKi.Enabled = False
        Me.TextBoxKi.Location = New System.Drawing.Point(16, 104)
        Me.TextBoxKi.Name = "TextBoxKi"
        Me.TextBoxKi.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxKi.TabIndex = 4
        Me.TextBoxKi.Text = ""
        Me.TextBoxKi.Visible = False
        '
        'PBar1
        '
        Me.PBar1.Location = New System.Drawing.Point(207, 290)
        Me.PBar1.Name = "PBar1"
        Me.PBar1.Size = New System.Drawing.Size(133, 15)
        Me.PBar1.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(512, 327)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Analysis"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Labeleq)
        Me.GroupBox3.Controls.Add(Me.PictureBoxida)
        Me.GroupBox3.Controls.Add(Me.Button8)
        Me.GroupBox3.Controls.Add(Me.Pictureboxeq)
        Me.GroupBox3.Controls.Add(Me.Button7)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.ConpgaSa)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Condrift)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(352, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(232, 305)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Target IDA info"
        '
        'Labeleq
        '
        Me.Labeleq.Location = New System.Drawing.Point(67, 192)
        Me.Labeleq.Name = "Labeleq"
        Me.Labeleq.Size = New System.Drawing.Size(93, 16)
        Me.Labeleq.TabIndex = 10
        Me.Labeleq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxida
        '
        Me.PictureBoxida.BackColor = System.Drawing.SystemColors.ControlText
        Me.PictureBoxida.Location = New System.Drawing.Point(8, 88)
        Me.PictureBoxida.Name = "PictureBoxida"
        Me.PictureBoxida.Size = New System.Drawing.Size(144, 98)
        Me.PictureBoxida.TabIndex = 9
        Me.PictureBoxida.TabStop = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(160, 88)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(64, 24)
        Me.Button8.TabIndex = 8
        Me.Button8.Text = "Set=>"
        '
        'Pictureboxeq
        '
        Me.Pictureboxeq.BackColor = System.Drawing.SystemColors.ControlText
        Me.Pictureboxeq.Location = New System.Drawing.Point(8, 224)
        Me.Pictureboxeq.Name = "Pictureboxeq"
        Me.Pictureboxeq.Size = New System.Drawing.Size(216, 72)
        Me.Pictureboxeq.TabIndex = 7
        Me.Pictureboxeq.TabStop = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(168, 192)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(56, 24)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "Load"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(7, 193)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 15)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "eq name"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ConpgaSa
        '
        Me.ConpgaSa.Location = New System.Drawing.Point(64, 56)
        Me.ConpgaSa.Name = "ConpgaSa"
        Me.ConpgaSa.Size = New System.Drawing.Size(160, 20)
        Me.ConpgaSa.TabIndex = 3
        Me.ConpgaSa.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "pga/Sa"
        '
        'Condrift
        '
        Me.Condrift.Location = New System.Drawing.Point(64, 24)
        Me.Condrift.Name = "Condrift"
        Me.Condrift.Size = New System.Drawing.Size(160, 20)
        Me.Condrift.TabIndex = 1
        Me.Condrift.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Drift"
        '
        'TreeView1
        '
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(208, 7)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(132, 275)
        Me.TreeView1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Connumber)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Conmass)
        Me.GroupBox1.Controls.Add(Me.Buttonreset)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Basic info"
        '
        'Connumber
        '
        Me.Connumber.Location = New System.Drawing.Point(93, 15)
        Me.Connumber.Name = "Connumber"
        Me.Connumber.Size = New System.Drawing.Size(94, 20)
        Me.Connumber.TabIndex = 2
        Me.Connumber.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(140, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(47, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Set=>"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = " No. of stories:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 21)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Mass vector:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Conmass
        '
        Me.Conmass.Location = New System.Drawing.Point(13, 59)
        Me.Conmass.Name = "Conmass"
        Me.Conmass.Size = New System.Drawing.Size(174, 20)
        Me.Conmass.TabIndex = 1
        Me.Conmass.Text = ""
        '
        'Buttonreset
        '
        Me.Buttonreset.Location = New System.Drawing.Point(16, 88)
        Me.Buttonreset.Name = "Buttonreset"
        Me.Buttonreset.Size = New System.Drawing.Size(47, 23)
        Me.Buttonreset.TabIndex = 2
        Me.Buttonreset.Text = "Reset"
        '
        'Labdebug
        '
        Me.Labdebug.Location = New System.Drawing.Point(8, 360)
        Me.Labdebug.Name = "Labdebug"
        Me.Labdebug.Size = New System.Drawing.Size(568, 15)
        Me.Labdebug.TabIndex = 11
        Me.Labdebug.Text = "Searching info..."
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(593, 359)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Results"
        '
        'FrmConservative
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(601, 407)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmConservative"
        Me.Text = "FrmConservative"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
