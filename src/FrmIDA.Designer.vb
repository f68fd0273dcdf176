Partial Class FrmIDA
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBoxOri As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAz As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents RB6dof As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxFPS As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents ButtonDown As System.Windows.Forms.Button
    Friend WithEvents TextBoxAx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAy As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAz As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxA As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents RBGlobal As System.Windows.Forms.RadioButton
    Friend WithEvents RBWall As System.Windows.Forms.RadioButton
    Friend WithEvents RBHold As System.Windows.Forms.RadioButton
    Friend WithEvents RBFPS As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxStory As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxElement As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDof As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSt As System.Windows.Forms.Label
    Friend WithEvents LabelElement As System.Windows.Forms.Label
    Friend WithEvents LabelDof As System.Windows.Forms.Label
    Friend WithEvents PBIDA As System.Windows.Forms.PictureBox
    Friend WithEvents PBFloor As System.Windows.Forms.PictureBox
    Friend WithEvents RTResult As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBoxXYZ As System.Windows.Forms.GroupBox
    Friend WithEvents RBx As System.Windows.Forms.RadioButton
    Friend WithEvents RBy As System.Windows.Forms.RadioButton
    Friend WithEvents RBz As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxWriteE As System.Windows.Forms.CheckBox
    Friend WithEvents RB21 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxG As System.Windows.Forms.CheckBox
End Class
