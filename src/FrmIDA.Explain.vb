Option Strict Off
Option Explicit On
Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

#Region "Misc. Code"
    Private Sub ButtonExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExplain.Click
        'Opens Explain Environment Form
        Dim explainDlg As New FrmExplain
        explainDlg.BringToFront()
        FrmMain.DefInstance.Enabled = False
        explainDlg.Show()
    End Sub
#End Region

    '
    'Indexer for lines
    '
    Private Function IndexCompact(ByRef Myhouse As house, ByVal st As Integer, ByVal w As Integer) As Integer
        '
        'Assign compacted wall number given a story and wall in that story
        '
        Dim j, k As Integer

        k = 0
        ' Adds the wall counts of all lower stories; for story 1 this adds nothing.
        For j = 1 To st - 1
            k = k + Myhouse.get_WallNo(j)
        Next j
        ' Result is zero-based: with 4 walls on story 1, story 2 wall 3 gives 4 + 3 - 1 = 6.
        IndexCompact = k + w - 1
    End Function

End Class
