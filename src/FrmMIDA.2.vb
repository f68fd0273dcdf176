Partial Public Class FrmMIDA
	Inherits System.Windows.Forms.Form
End Class
