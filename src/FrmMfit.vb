''' <summary>
''' Fits a hysteresis model (types 1-4) by hand to a force-displacement history loaded from a
''' two-column "x f" file, as FrmCash's Save (*.hys) and FrmSdofPush's Output (*.ehy) write.
''' </summary>
Public Class FrmMfit
    Dim ProtocolX(), ProtocolF() As Single

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads one "x f" pair a line, up to the first blank line.
    ''' </summary>
    Public Function LoadHistory(ByVal fname As String) As Boolean
        Dim n As Integer = 0
        Dim data As String
        Dim pair() As Single
        Dim sr As New System.IO.StreamReader(fname)
        ReDim ProtocolX(-1), ProtocolF(-1)
        data = sr.ReadLine()
        While data IsNot Nothing AndAlso data.Trim() <> ""
            pair = LineToArray1(data)
            If pair Is Nothing OrElse UBound(pair) < 1 Then
                sr.Close()
                Return False
            End If
            ReDim Preserve ProtocolX(n), ProtocolF(n)
            ProtocolX(n) = pair(0)
            ProtocolF(n) = pair(1)
            n = n + 1
            data = sr.ReadLine()
        End While
        sr.Close()
        Return n > 1
    End Function

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Not LoadHistory(OpenFileDialog1.FileName) Then
            MessageBox.Show("Fail to load, please check your file", "Loading error")
            Exit Sub
        End If
        LabFile.Text = OpenFileDialog1.FileName
        ClearPlot(PicBoxRes)
        LpSimplePlot(PicBoxRes, New Pen(Color.White), ProtocolX, ProtocolF)
        If ComboBoxModel.SelectedIndex >= 0 Then ShowFitParameters(ComboBoxModel.SelectedIndex + 1, ProtocolX, ProtocolF, RichTBfit)
    End Sub

    Private Sub ComboBoxModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxModel.SelectedIndexChanged
        If ProtocolX Is Nothing OrElse ComboBoxModel.SelectedIndex < 0 Then Exit Sub
        ShowFitParameters(ComboBoxModel.SelectedIndex + 1, ProtocolX, ProtocolF, RichTBfit)
        ButtonFit.Enabled = True
    End Sub

    Private Sub ButtonFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFit.Click
        If Not IsNumeric(ComboBoxStep.Text) Then
            MessageBox.Show("Choose a substep first!", "Error")
            Exit Sub
        End If
        Dim tSpring As Spring = FitSpring(ComboBoxModel.SelectedIndex + 1, ReadFitParameters(RichTBfit))
        If tSpring Is Nothing Then Exit Sub
        PlotFit(PicBoxRes, ProtocolX, ProtocolF, ReplayForces(tSpring, ProtocolX, CInt(ComboBoxStep.Text)))
    End Sub
End Class
