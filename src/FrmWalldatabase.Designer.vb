<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWalldatabase
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboBoxWtype As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxNail As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPattern As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxHeight As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxPara As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelDatabase As System.Windows.Forms.Label
    Friend WithEvents ButtonGet As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxDisp As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents ButtonGen As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents TextBoxLen As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileWall As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileWall As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ComboBoxWtype = New System.Windows.Forms.ComboBox
        Me.ComboBoxNail = New System.Windows.Forms.ComboBox
        Me.ComboBoxPattern = New System.Windows.Forms.ComboBox
        Me.ComboBoxHeight = New System.Windows.Forms.ComboBox
        Me.TextBoxLen = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.RichTextBoxPara = New System.Windows.Forms.RichTextBox
        Me.LabelDatabase = New System.Windows.Forms.Label
        Me.ButtonGet = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonGen = New System.Windows.Forms.Button
        Me.ButtonLoad = New System.Windows.Forms.Button
        Me.RichTextBoxDisp = New System.Windows.Forms.RichTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.OpenFileWall = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileWall = New System.Windows.Forms.SaveFileDialog
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBoxWtype
        '
        Me.ComboBoxWtype.Items.AddRange(New Object() {"Shearwall", "Drywall"})
        Me.ComboBoxWtype.Location = New System.Drawing.Point(24, 104)
        Me.ComboBoxWtype.Name = "ComboBoxWtype"
        Me.ComboBoxWtype.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxWtype.TabIndex = 0
        Me.ComboBoxWtype.Text = "Wall type"
        '
        'ComboBoxNail
        '
        Me.ComboBoxNail.Items.AddRange(New Object() {"8d Common"})
        Me.ComboBoxNail.Location = New System.Drawing.Point(24, 144)
        Me.ComboBoxNail.Name = "ComboBoxNail"
        Me.ComboBoxNail.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxNail.TabIndex = 1
        Me.ComboBoxNail.Text = "Nail type"
        '
        'ComboBoxPattern
        '
        Me.ComboBoxPattern.Items.AddRange(New Object() {"2/12", "3/12", "4/12", "6/12", "12/12"})
        Me.ComboBoxPattern.Location = New System.Drawing.Point(24, 176)
        Me.ComboBoxPattern.Name = "ComboBoxPattern"
        Me.ComboBoxPattern.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxPattern.TabIndex = 2
        Me.ComboBoxPattern.Text = "Nail pattern"
        '
        'ComboBoxHeight
        '
        Me.ComboBoxHeight.Items.AddRange(New Object() {"96 inch (8 ft)"})
        Me.ComboBoxHeight.Location = New System.Drawing.Point(24, 230)
        Me.ComboBoxHeight.Name = "ComboBoxHeight"
        Me.ComboBoxHeight.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxHeight.TabIndex = 3
        Me.ComboBoxHeight.Text = "Wall height"
        '
        'TextBoxLen
        '
        Me.TextBoxLen.Location = New System.Drawing.Point(24, 279)
        Me.TextBoxLen.Name = "TextBoxLen"
        Me.TextBoxLen.Size = New System.Drawing.Size(96, 20)
        Me.TextBoxLen.TabIndex = 4
        Me.TextBoxLen.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 257)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Wall length (inch)"
        '
        'RichTextBoxPara
        '
        Me.RichTextBoxPara.Location = New System.Drawing.Point(152, 16)
        Me.RichTextBoxPara.Name = "RichTextBoxPara"
        Me.RichTextBoxPara.Size = New System.Drawing.Size(168, 328)
        Me.RichTextBoxPara.TabIndex = 6
        Me.RichTextBoxPara.Text = "Wall parameters"
        Me.RichTextBoxPara.WordWrap = False
        '
        'LabelDatabase
        '
        Me.LabelDatabase.Location = New System.Drawing.Point(16, 48)
        Me.LabelDatabase.Name = "LabelDatabase"
        Me.LabelDatabase.Size = New System.Drawing.Size(120, 40)
        Me.LabelDatabase.TabIndex = 7
        Me.LabelDatabase.Text = "No database loaded"
        '
        'ButtonGet
        '
        Me.ButtonGet.Enabled = False
        Me.ButtonGet.Location = New System.Drawing.Point(24, 312)
        Me.ButtonGet.Name = "ButtonGet"
        Me.ButtonGet.Size = New System.Drawing.Size(88, 32)
        Me.ButtonGet.TabIndex = 8
        Me.ButtonGet.Text = "Get Parameter"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ButtonSave)
        Me.GroupBox1.Controls.Add(Me.ButtonGen)
        Me.GroupBox1.Controls.Add(Me.ButtonLoad)
        Me.GroupBox1.Controls.Add(Me.RichTextBoxDisp)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(328, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 312)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File input"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Save results above"
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(144, 280)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(88, 24)
        Me.ButtonSave.TabIndex = 7
        Me.ButtonSave.Text = "Save to file"
        '
        'ButtonGen
        '
        Me.ButtonGen.Enabled = False
        Me.ButtonGen.Location = New System.Drawing.Point(80, 88)
        Me.ButtonGen.Name = "ButtonGen"
        Me.ButtonGen.Size = New System.Drawing.Size(72, 24)
        Me.ButtonGen.TabIndex = 6
        Me.ButtonGen.Text = "Generate"
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(192, 32)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(48, 24)
        Me.ButtonLoad.TabIndex = 5
        Me.ButtonLoad.Text = "Load"
        '
        'RichTextBoxDisp
        '
        Me.RichTextBoxDisp.Location = New System.Drawing.Point(8, 120)
        Me.RichTextBoxDisp.Name = "RichTextBoxDisp"
        Me.RichTextBoxDisp.Size = New System.Drawing.Size(232, 152)
        Me.RichTextBoxDisp.TabIndex = 2
        Me.RichTextBoxDisp.Text = "Walls in file"
        Me.RichTextBoxDisp.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Generate parameter for walls in your file:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Load your wall configuration file:"
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(504, 328)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(72, 24)
        Me.ButtonDone.TabIndex = 10
        Me.ButtonDone.Text = "Done"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(344, 328)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "Cancel"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(40, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Inputs:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Wall height (inch)"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 32)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Load database"
        '
        'FrmWalldatabase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(586, 367)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonGet)
        Me.Controls.Add(Me.LabelDatabase)
        Me.Controls.Add(Me.RichTextBoxPara)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxLen)
        Me.Controls.Add(Me.ComboBoxHeight)
        Me.Controls.Add(Me.ComboBoxPattern)
        Me.Controls.Add(Me.ComboBoxNail)
        Me.Controls.Add(Me.ComboBoxWtype)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmWalldatabase"
        Me.Text = "Wall parameter database"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
