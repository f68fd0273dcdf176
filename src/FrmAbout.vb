Public Class FrmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'The title the main window shows and the version of this assembly.
        LabTitle.Text = FrmMain.DefInstance.Text
        LabVersion.Text = "Version " & GetType(FrmAbout).Assembly.GetName().Version.ToString()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class
