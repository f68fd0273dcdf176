Partial Class FrmMain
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

    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TreeViewWspace As System.Windows.Forms.TreeView
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents RadioButtonPga As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSa As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxTn As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDr As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonChangeDir As System.Windows.Forms.Button
    Friend WithEvents GroupBoxSa As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents FolderDiaMain As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LabCurrentDir As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RioButtonUs As System.Windows.Forms.RadioButton
    Friend WithEvents RioButtonSi As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonInfo As System.Windows.Forms.Button
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents TabPageEnviron As System.Windows.Forms.TabPage
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents OpFileDiaMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents TabPageSpace As System.Windows.Forms.TabPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem31 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageSpace = New System.Windows.Forms.TabPage()
        Me.TreeViewWspace = New System.Windows.Forms.TreeView()
        Me.ButtonRemove = New System.Windows.Forms.Button()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonInfo = New System.Windows.Forms.Button()
        Me.TabPageEnviron = New System.Windows.Forms.TabPage()
        Me.GroupBoxSa = New System.Windows.Forms.GroupBox()
        Me.ComboBoxDr = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxTn = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButtonSa = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPga = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonChangeDir = New System.Windows.Forms.Button()
        Me.LabCurrentDir = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RioButtonUs = New System.Windows.Forms.RadioButton()
        Me.RioButtonSi = New System.Windows.Forms.RadioButton()
        Me.OpFileDiaMain = New System.Windows.Forms.OpenFileDialog()
        Me.FolderDiaMain = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPageSpace.SuspendLayout()
        Me.TabPageEnviron.SuspendLayout()
        Me.GroupBoxSa.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem10, Me.MenuItem15, Me.MenuItem29, Me.MenuItem20, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem5, Me.MenuItem9, Me.MenuItem7})
        Me.MenuItem1.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "New model"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "Load model..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.Text = "-"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "Exit"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem11, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.MenuItem24, Me.MenuItem25, Me.MenuItem18})
        Me.MenuItem10.Text = "Analysis"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 0
        Me.MenuItem11.Text = "EQ excitation"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 1
        Me.MenuItem12.Text = "IDA"
        '
        'MenuItem13
        '
        Me.MenuItem13.Enabled = False
        Me.MenuItem13.Index = 2
        Me.MenuItem13.Text = "IMA"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 3
        Me.MenuItem14.Text = "SDoF Identify"
        '
        'MenuItem24
        '
        Me.MenuItem24.Enabled = False
        Me.MenuItem24.Index = 4
        Me.MenuItem24.Text = "Pushover"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 5
        Me.MenuItem25.Text = "Conservative I-IDA"
        Me.MenuItem25.Visible = False
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 6
        Me.MenuItem18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem32, Me.MenuItem33})
        Me.MenuItem18.Text = "NP model"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 0
        Me.MenuItem32.Text = "Build"
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 1
        Me.MenuItem33.Text = "Analysis"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 2
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem17, Me.MenuItem19})
        Me.MenuItem15.Text = "Multi-Ans"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 0
        Me.MenuItem16.Text = "Multi-IDA"
        '
        'MenuItem17
        '
        Me.MenuItem17.Enabled = False
        Me.MenuItem17.Index = 1
        Me.MenuItem17.Text = "Multi-IMA"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 2
        Me.MenuItem19.Text = "Run Scripts"
        Me.MenuItem19.Visible = False
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 3
        Me.MenuItem29.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem30, Me.MenuItem31})
        Me.MenuItem29.Text = "Loss analysis"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 0
        Me.MenuItem30.Text = "Vulnerability Based Analysis"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 1
        Me.MenuItem31.Text = "Virtual Hazard Simulation"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 4
        Me.MenuItem20.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem21, Me.MenuItem6, Me.MenuItem8, Me.MenuItem22})
        Me.MenuItem20.Text = "Tools"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 0
        Me.MenuItem21.Text = "Manual Fitting"
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "Auto Fitting"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "Wall database"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 3
        Me.MenuItem22.Text = "Debug"
        Me.MenuItem22.Visible = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem23})
        Me.MenuItem3.Text = "Help"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 0
        Me.MenuItem23.Text = "About..."
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageSpace)
        Me.TabControl1.Controls.Add(Me.TabPageEnviron)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabControl1.Location = New System.Drawing.Point(494, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(150, 485)
        Me.TabControl1.TabIndex = 1
        '
        'TabPageSpace
        '
        Me.TabPageSpace.Controls.Add(Me.TreeViewWspace)
        Me.TabPageSpace.Controls.Add(Me.ButtonRemove)
        Me.TabPageSpace.Controls.Add(Me.ButtonAdd)
        Me.TabPageSpace.Controls.Add(Me.ButtonInfo)
        Me.TabPageSpace.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSpace.Name = "TabPageSpace"
        Me.TabPageSpace.Size = New System.Drawing.Size(142, 459)
        Me.TabPageSpace.TabIndex = 0
        Me.TabPageSpace.Text = "Work Space"
        '
        'TreeViewWspace
        '
        Me.TreeViewWspace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewWspace.ImageIndex = -1
        Me.TreeViewWspace.Location = New System.Drawing.Point(0, 71)
        Me.TreeViewWspace.Name = "TreeViewWspace"
        Me.TreeViewWspace.SelectedImageIndex = -1
        Me.TreeViewWspace.Size = New System.Drawing.Size(142, 388)
        Me.TreeViewWspace.TabIndex = 5
        '
        'ButtonRemove
        '
        Me.ButtonRemove.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonRemove.Enabled = False
        Me.ButtonRemove.Location = New System.Drawing.Point(0, 48)
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(142, 23)
        Me.ButtonRemove.TabIndex = 4
        Me.ButtonRemove.Text = "Remove model"
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonAdd.Location = New System.Drawing.Point(0, 24)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(142, 24)
        Me.ButtonAdd.TabIndex = 3
        Me.ButtonAdd.Text = "Add model"
        '
        'ButtonInfo
        '
        Me.ButtonInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonInfo.Enabled = False
        Me.ButtonInfo.Location = New System.Drawing.Point(0, 0)
        Me.ButtonInfo.Name = "ButtonInfo"
        Me.ButtonInfo.Size = New System.Drawing.Size(142, 24)
        Me.ButtonInfo.TabIndex = 2
        Me.ButtonInfo.Text = "Information"
        '
        'TabPageEnviron
        '
        Me.TabPageEnviron.Controls.Add(Me.GroupBoxSa)
        Me.TabPageEnviron.Controls.Add(Me.GroupBox2)
        Me.TabPageEnviron.Controls.Add(Me.GroupBox1)
        Me.TabPageEnviron.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEnviron.Name = "TabPageEnviron"
        Me.TabPageEnviron.Size = New System.Drawing.Size(142, 459)
        Me.TabPageEnviron.TabIndex = 1
        Me.TabPageEnviron.Text = "Environment"
        '
        'GroupBoxSa
        '
        Me.GroupBoxSa.Controls.Add(Me.ComboBoxDr)
        Me.GroupBoxSa.Controls.Add(Me.Label5)
        Me.GroupBoxSa.Controls.Add(Me.ComboBoxTn)
        Me.GroupBoxSa.Controls.Add(Me.Label4)
        Me.GroupBoxSa.Controls.Add(Me.Label3)
        Me.GroupBoxSa.Controls.Add(Me.RadioButtonSa)
        Me.GroupBoxSa.Controls.Add(Me.RadioButtonPga)
        Me.GroupBoxSa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxSa.Location = New System.Drawing.Point(0, 272)
        Me.GroupBoxSa.Name = "GroupBoxSa"
        Me.GroupBoxSa.Size = New System.Drawing.Size(142, 187)
        Me.GroupBoxSa.TabIndex = 2
        Me.GroupBoxSa.TabStop = False
        Me.GroupBoxSa.Text = "Sa/PGA Option"
        '
        'ComboBoxDr
        '
        Me.ComboBoxDr.Enabled = False
        Me.ComboBoxDr.Items.AddRange(New Object() {"0.01", "0.02", "0.05", "0.1", "0.2"})
        Me.ComboBoxDr.Location = New System.Drawing.Point(40, 144)
        Me.ComboBoxDr.Name = "ComboBoxDr"
        Me.ComboBoxDr.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxDr.TabIndex = 6
        Me.ComboBoxDr.Text = "0.05"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(104, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 24)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Sec."
        '
        'ComboBoxTn
        '
        Me.ComboBoxTn.Enabled = False
        Me.ComboBoxTn.Items.AddRange(New Object() {"0.05", "0.1", "0.2", "0.5", "1", "2"})
        Me.ComboBoxTn.Location = New System.Drawing.Point(40, 88)
        Me.ComboBoxTn.Name = "ComboBoxTn"
        Me.ComboBoxTn.Size = New System.Drawing.Size(56, 21)
        Me.ComboBoxTn.TabIndex = 4
        Me.ComboBoxTn.Text = "0.2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Damping Ratio="
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Tn="
        '
        'RadioButtonSa
        '
        Me.RadioButtonSa.Location = New System.Drawing.Point(24, 56)
        Me.RadioButtonSa.Name = "RadioButtonSa"
        Me.RadioButtonSa.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonSa.TabIndex = 1
        Me.RadioButtonSa.Text = "Use Sa at:"
        '
        'RadioButtonPga
        '
        Me.RadioButtonPga.Checked = True
        Me.RadioButtonPga.Location = New System.Drawing.Point(24, 24)
        Me.RadioButtonPga.Name = "RadioButtonPga"
        Me.RadioButtonPga.Size = New System.Drawing.Size(104, 16)
        Me.RadioButtonPga.TabIndex = 0
        Me.RadioButtonPga.TabStop = True
        Me.RadioButtonPga.Text = "Use PGA"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ButtonChangeDir)
        Me.GroupBox2.Controls.Add(Me.LabCurrentDir)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(142, 152)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Current Output directory"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 28)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "All Output files will be created/overwriten in:"
        '
        'ButtonChangeDir
        '
        Me.ButtonChangeDir.Location = New System.Drawing.Point(56, 24)
        Me.ButtonChangeDir.Name = "ButtonChangeDir"
        Me.ButtonChangeDir.Size = New System.Drawing.Size(80, 24)
        Me.ButtonChangeDir.TabIndex = 1
        Me.ButtonChangeDir.Text = "Change Path"
        '
        'LabCurrentDir
        '
        Me.LabCurrentDir.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabCurrentDir.Location = New System.Drawing.Point(3, 97)
        Me.LabCurrentDir.Name = "LabCurrentDir"
        Me.LabCurrentDir.Size = New System.Drawing.Size(136, 52)
        Me.LabCurrentDir.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RioButtonUs)
        Me.GroupBox1.Controls.Add(Me.RioButtonSi)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(142, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unit System"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(3, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 32)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Choose unit system based on model file units."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RioButtonUs
        '
        Me.RioButtonUs.Checked = True
        Me.RioButtonUs.Location = New System.Drawing.Point(16, 56)
        Me.RioButtonUs.Name = "RioButtonUs"
        Me.RioButtonUs.Size = New System.Drawing.Size(96, 16)
        Me.RioButtonUs.TabIndex = 1
        Me.RioButtonUs.TabStop = True
        Me.RioButtonUs.Text = "US (in,lb,sec)"
        '
        'RioButtonSi
        '
        Me.RioButtonSi.Location = New System.Drawing.Point(16, 24)
        Me.RioButtonSi.Name = "RioButtonSi"
        Me.RioButtonSi.Size = New System.Drawing.Size(104, 16)
        Me.RioButtonSi.TabIndex = 0
        Me.RioButtonSi.Text = "SI (m,N,kg,sec)"
        '
        'OpFileDiaMain
        '
        Me.OpFileDiaMain.Filter = "SAPWood house model|*.sap|SAPWood shearbuilding|*.sbd|SAWS house model|*.dat|All" & _
        " file|*.*"
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(644, 485)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu
        Me.Name = "FrmMain"
        Me.Text = "SAPWood 2.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageSpace.ResumeLayout(False)
        Me.TabPageEnviron.ResumeLayout(False)
        Me.GroupBoxSa.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
