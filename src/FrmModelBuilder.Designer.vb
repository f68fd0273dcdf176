<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmModelBuilder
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
    Friend WithEvents RadioButtonHouse As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSbld As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxStory As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxWalls As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCreate As System.Windows.Forms.Button
    Friend WithEvents TreeViewModel As System.Windows.Forms.TreeView
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadioButtonHouse = New System.Windows.Forms.RadioButton
        Me.RadioButtonSbld = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxStory = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxWalls = New System.Windows.Forms.TextBox
        Me.ButtonCreate = New System.Windows.Forms.Button
        Me.TreeViewModel = New System.Windows.Forms.TreeView
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'RadioButtonHouse
        '
        Me.RadioButtonHouse.Checked = True
        Me.RadioButtonHouse.Location = New System.Drawing.Point(16, 8)
        Me.RadioButtonHouse.Name = "RadioButtonHouse"
        Me.RadioButtonHouse.Size = New System.Drawing.Size(104, 24)
        Me.RadioButtonHouse.TabIndex = 0
        Me.RadioButtonHouse.Text = "House"
        '
        'RadioButtonSbld
        '
        Me.RadioButtonSbld.Location = New System.Drawing.Point(128, 8)
        Me.RadioButtonSbld.Name = "RadioButtonSbld"
        Me.RadioButtonSbld.Size = New System.Drawing.Size(128, 24)
        Me.RadioButtonSbld.TabIndex = 1
        Me.RadioButtonSbld.Text = "Shear building"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Number of stories"
        '
        'TextBoxStory
        '
        Me.TextBoxStory.Location = New System.Drawing.Point(144, 40)
        Me.TextBoxStory.Name = "TextBoxStory"
        Me.TextBoxStory.Size = New System.Drawing.Size(112, 20)
        Me.TextBoxStory.TabIndex = 3
        Me.TextBoxStory.Text = "1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Walls on each story"
        '
        'TextBoxWalls
        '
        Me.TextBoxWalls.Location = New System.Drawing.Point(144, 68)
        Me.TextBoxWalls.Name = "TextBoxWalls"
        Me.TextBoxWalls.Size = New System.Drawing.Size(112, 20)
        Me.TextBoxWalls.TabIndex = 5
        Me.TextBoxWalls.Text = "2"
        '
        'ButtonCreate
        '
        Me.ButtonCreate.Location = New System.Drawing.Point(16, 96)
        Me.ButtonCreate.Name = "ButtonCreate"
        Me.ButtonCreate.Size = New System.Drawing.Size(240, 24)
        Me.ButtonCreate.TabIndex = 6
        Me.ButtonCreate.Text = "Create model"
        '
        'TreeViewModel
        '
        Me.TreeViewModel.HideSelection = False
        Me.TreeViewModel.Location = New System.Drawing.Point(16, 128)
        Me.TreeViewModel.Name = "TreeViewModel"
        Me.TreeViewModel.Size = New System.Drawing.Size(240, 200)
        Me.TreeViewModel.TabIndex = 7
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Enabled = False
        Me.ButtonEdit.Location = New System.Drawing.Point(16, 336)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(112, 24)
        Me.ButtonEdit.TabIndex = 8
        Me.ButtonEdit.Text = "Edit selected"
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(144, 336)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(112, 24)
        Me.ButtonSave.TabIndex = 9
        Me.ButtonSave.Text = "Save"
        '
        'FrmModelBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(272, 372)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.TreeViewModel)
        Me.Controls.Add(Me.ButtonCreate)
        Me.Controls.Add(Me.TextBoxWalls)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxStory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RadioButtonSbld)
        Me.Controls.Add(Me.RadioButtonHouse)
        Me.Name = "FrmModelBuilder"
        Me.Text = "Model builder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
