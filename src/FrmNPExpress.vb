''' <summary>
''' Named only by FrmMain.MenuItem28_Click, which no menu item calls: a plain empty window.
''' </summary>
Public Class FrmNPExpress
    Inherits System.Windows.Forms.Form
End Class
