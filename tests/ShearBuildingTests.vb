Public Class ShearBuildingTests
    ''' <summary>
    ''' An undamped SDOF (m = 1, T = 0.5 s) from rest under ag = A sin(Ωt) with Ω = ω/2 has the closed
    ''' form u = A/ω²/(1 - β²)·(sin Ωt - β sin ωt). The tolerance of 0.5 % covers the linear
    ''' interpolation of the record between samples 5 ms apart ((Ωdt)²/8 ≈ 1e-4) and the period
    ''' error of the average-acceleration scheme at 0.5 ms steps ((ωΔt)²/12 ≈ 3e-6).
    ''' </summary>
    <Fact>
    Public Sub OneStoreyLinearMatchesTheClosedFormUnderASine()
        Dim w As Double = 4 * Math.PI, big As Double = 2 * Math.PI, beta As Double = big / w
        Dim a As Double = 100, dt As Single = 0.005F, n As Integer = 600
        Dim sb As New ShearBld
        sb.initialize(1)
        sb.assignMass(1, 1)
        sb.assignType(1, 1)
        sb.assignParameter(1, New Single() {CSng(w * w)})
        Dim ax(n) As Single
        For i As Integer = 0 To n
            ax(i) = CSng(a * Math.Sin(big * i * dt))
        Next
        Dim exact As Double = 0
        For i As Integer = 0 To n * 20
            Dim t As Double = i * dt / 20
            exact = Math.Max(exact, Math.Abs(a / (w * w) / (1 - beta * beta) * (Math.Sin(big * t) - beta * Math.Sin(w * t))))
        Next
        Dim model As New ModelShearbld
        model.Construct(sb)
        For run As Integer = 1 To 2
            ' initialize starts the run again, as before each new intensity of an IDA.
            model.initialize(0)
            model.AnalysisNB(ax, dt, 10, New ProgressBar)
            Assert.InRange(model.GetGlobalMaxX(0), exact * 0.995, exact * 1.005)
        Next
        Assert.Equal(model.GetGlobalMaxX(0), model.GetLocalMaxX(0), 4)
    End Sub

    <Fact>
    Public Sub FirstStoreyPeakDriftIsTheFirstFloorPeakDisplacement()
        Dim model As New ModelShearbld
        model.Construct(LoadSbldFile("sbld2.sbd"))
        model.initialize(0.05F)
        Dim ax(400) As Single
        For i As Integer = 0 To 400
            ax(i) = CSng(386.4 * 0.4 * Math.Sin(2 * Math.PI * 1.5 * i * 0.01) * Math.Exp(-i / 200.0))
        Next
        model.AnalysisNB(ax, 0.01F, 10, New ProgressBar)
        Assert.True(model.GetGlobalMaxX(0) > 0)
        Assert.Equal(model.GetGlobalMaxX(0), model.GetLocalMaxX(0))
        Assert.True(model.GetLocalMaxX(1) > 0 And model.GetHystericE(1) > 0)
    End Sub

    <Fact>
    Public Sub UnknownSpringTypeIsReported()
        Dim sb As New ShearBld
        sb.initialize(1)
        sb.assignType(1, 7)
        Assert.Throws(Of ArgumentException)(Sub() Call New ModelShearbld().Construct(sb))
    End Sub
End Class
