Public Class FittingTests
    ''' <summary>
    ''' A history made by replaying a known Type2Bilinear spring through a cyclic protocol, written
    ''' as FrmCash's Save writes it, comes back from Manual Fitting's replay with the same forces.
    ''' </summary>
    <Fact>
    Public Sub ReplayWithTheKnownParametersGivesBackTheForces()
        Dim known As Single() = {5000, 250, 1.0}
        Dim x(80) As Single
        For i As Integer = 0 To 80
            x(i) = CSng(0.05 * i * Math.Sin(i * Math.PI / 10))
        Next
        Dim f As Single() = ReplayForces(FitSpring(2, CType(known.Clone(), Single())), x, 5)
        Assert.True(f.Max() < 5000 * 4)
        Dim fname As String = Path.GetTempFileName()
        Using w As New StreamWriter(fname)
            For i As Integer = 0 To 80
                w.WriteLine(CType(x(i), String) & " " & CType(f(i), String))
            Next
        End Using
        Using form As New FrmMfit
            Assert.True(form.LoadHistory(fname))
            form.ComboBoxModel.SelectedIndex = 1
            Assert.Equal(3, ReadFitParameters(form.RichTBfit).Length)
            form.RichTBfit.Text = "K0   : 5000" & vbCrLf & "Ky   : 250" & vbCrLf & "Dy   : 1" & vbCrLf
            Dim refit As Single() = ReplayForces(FitSpring(2, ReadFitParameters(form.RichTBfit)), GetField(form, "ProtocolX"), 5)
            ' The file keeps seven digits of x, as FrmCash's Save writes it.
            For i As Integer = 0 To 80
                Assert.Equal(f(i), refit(i), 1)
            Next
            form.RichTBfit.Text = "K0   : 10000" & vbCrLf & "Ky   : 250" & vbCrLf & "Dy   : 1" & vbCrLf
            Dim stiffer As Single() = ReplayForces(FitSpring(2, ReadFitParameters(form.RichTBfit)), GetField(form, "ProtocolX"), 5)
            Assert.True(Math.Abs(stiffer(1)) > Math.Abs(f(1)))
        End Using
    End Sub
End Class
