Public Class LossTests
    ''' <summary>
    ''' With the reference point at the origin, the story's rotational inertia takes the area mass
    ''' times its squared distance from the reference point (parallel axes).
    ''' </summary>
    <Fact>
    Public Sub RotationalInertiaUsesTheSquaredDistance()
        Dim h As house = LoadHouse("house1o.sap")
        Dim model As New Full3Dof
        model.Construct(h)
        model.InitializeElement()
        Dim expected As Double = 2 * 10 * 120 ^ 2 + h.GetAreaJ(1) * h.GetStDistMass(1) + h.GetStMass(1) * (120 ^ 2 + 120 ^ 2)
        Assert.Equal(1.0, model.CurrentM()(2, 2) / expected, 4)
    End Sub

    ''' <summary>
    ''' Every event is a total loss, so a sample's loss counts its events; only events within the
    ''' one-year exposure count, which makes the mean count the mean rate of the hazard grid. An
    ''' event is a total loss above the high intensity, or as a draw beyond the maximum loss
    ''' (median e^20). Without a name the file takes one made of the time.
    ''' </summary>
    <Theory>
    <InlineData("0.0002", 0, "long")>
    <InlineData("5", 20, "")>
    Public Sub LongTermLossCountsOnlyEventsWithinTheExposure(ByVal highI As String, ByVal mu As Single, ByVal outName As String)
        LoadWorkSpace({}, {})
        Dim env As String = Path.GetTempFileName()
        File.WriteAllLines(env, {"site", "1", "rec.eq2", "0 0.05 0", "0.1 0.2 0.4", "0.5 0.1 0.01", "10 10"})
        Dim eq As New EqEnvironment
        Assert.True(eq.load(env))
        Dim element As New LossStructure
        element.initialize()
        element.addElement(1, 1, 1, 1, 1000, "wall")
        Using boxes As New MessageBoxes, f As New FrmSimulation
            f.Show()
            SetField(f, "myEq", eq) : SetField(f, "EqOK", True)
            SetField(f, "myElement", element) : SetField(f, "ElementOK", True)
            SetField(f, "Intensity", New Single() {0.0, 1.0})
            SetField(f, "modelP", New Single()() {Nothing, New Single() {mu, mu}, New Single() {1, 1}, New Single() {0, 0}, New Single() {0, 0}})
            SetField(f, "SECdataOK", True)
            f.ComboBox4.Text = "4000"
            f.TextBox5.Text = "0.0001"
            f.TextBox4.Text = highI
            f.TextBox3.Text = "1"
            f.TextBox8.Text = "5"
            f.TextBox7.Text = outName
            Click(f.Button9)
            Assert.DoesNotContain(":", Written(".LOS"))
            Dim losses() As Single = GetField(f, "LongtermLoss")
            Dim hazard()() As Single = EqRateCDF(10, 10)
            Dim meanRate As Double = 0
            For i As Integer = 1 To UBound(hazard(0))
                meanRate += (hazard(0)(i) + hazard(0)(i - 1)) / 2 * (hazard(1)(i) - hazard(1)(i - 1))
            Next
            Assert.Equal(meanRate, losses.Average() / element.MaxLoss, 1)
        End Using
    End Sub

    ''' <summary>
    ''' A simulation run with the list's intensities leaves the loaded SEC file's intensities to
    ''' the long-term analysis, and without a name writes its SEC file under one made of the time.
    ''' </summary>
    <Fact>
    Public Sub SimulationKeepsTheLoadedCostModelForTheLongTermAnalysis()
        LoadWorkSpace({}, {})
        Dim env As String = Path.GetTempFileName()
        File.WriteAllLines(env, {"site", "1", WriteRecord(100, 0.01F, Sine(0.1, 2), Sine(0.1, 2)), "0 0.05 0", "0.1 0.2 0.4", "0.5 0.1 0.01", "10 10"})
        Dim eq As New EqEnvironment
        Assert.True(eq.load(env))
        Dim frag As New Fragility
        Assert.True(frag.load(DataFile("wallfrag.frg")))
        frag.BuildPDF()
        Dim rhouse As New RandomHouse
        rhouse.AssignNorm(DataFile("house1h.sap"))
        Dim element As New LossStructure
        element.initialize()
        element.addElement(1, 1, 1, 1, 1000, "wall")
        Using boxes As New MessageBoxes, f As New FrmSimulation
            f.Show()
            SetField(f, "myRhouse", rhouse) : SetField(f, "StructureOK", True)
            SetField(f, "myEq", eq) : SetField(f, "EqOK", True) : f.RadioButton5.Checked = True
            SetField(f, "myFrag", New Fragility() {frag}) : SetField(f, "FragOK", True)
            SetField(f, "myElement", element) : SetField(f, "ElementOK", True)
            SetField(f, "Intensity", New Single() {0.0, 1.0})
            f.ComboBox2.Text = "1" : f.ComboBox3.Text = "1" : f.ComboBox5.Text = "0.01" : f.ComboBox6.Text = "0.05"
            f.TextBox8.Text = "1" : f.TextBox6.Text = ""
            f.ListBoxPGA.Items.Add(0.3!)
            Click(f.Button6)
            Assert.DoesNotContain(":", Written(".SEC"))
            Assert.Equal(New Single() {0.0, 1.0}, GetField(f, "Intensity"))
        End Using
    End Sub

    ''' <summary>
    ''' A wall that drifted into the first damage state is marked for repair at level III: the
    ''' fragility's axis is the drift ratio, the wall's peak over its 96 in height.
    ''' </summary>
    <Fact>
    Public Sub RepairListReadsTheWallDriftRatio()
        Dim frag As New Fragility
        Assert.True(frag.load(DataFile("wallfrag.frg")))
        frag.BuildPDF()
        Dim model As New Full3Dof
        model.Construct(LoadHouse("house1h.sap"))
        model.InitializeElement()
        Dim ax(300), ay(300) As Single
        For i As Integer = 0 To 300
            ax(i) = CSng(386.4 * 0.1 * Math.Sin(2 * Math.PI * i * 0.01))
        Next
        model.AnalysisNB(ax, ay, 0.01F, 0.05F, 5, New ProgressBar, True)
        Assert.InRange(model.GetWallMaxX(1, 1), 0.1, 0.3)
        Dim rhouse As New RandomHouse
        rhouse.AssignNorm(DataFile("house1h.sap"))
        Dim element As New LossStructure
        element.initialize()
        element.addElement(1, 1, 1, 1, 1000, "wall")
        Rnd(-1) : Randomize(3)
        Dim repair As house = GetRepairList(rhouse, model, element, {frag}, 0.08F, 3)
        Assert.Equal(-1.0!, repair.getwallmass(1, 1))
    End Sub

    ''' <summary>
    ''' With 20 data points in each damage state the posterior stays finite, so a drift at the
    ''' centre of the first state's data gives that state.
    ''' </summary>
    <Fact>
    Public Sub FragilityWithTwentyPointsGivesTheFirstStateForSmallDrifts()
        Dim frag As New Fragility
        Assert.True(frag.load(DataFile("wallfrag.frg")))
        frag.BuildPDF()
        Rnd(-1) : Randomize(11)
        Dim states = (From i In Enumerable.Range(0, 50) Select frag.X2D(0.002F)).ToList()
        Assert.True(states.Where(Function(d) d = 1).Count() > 40)
    End Sub

    ''' <summary>
    ''' The simulation's simple analysis keeps a time for every step, and a repair starts the time
    ''' again, so a second record with another step is timed by its own.
    ''' </summary>
    <Fact>
    Public Sub SimpleAnalysisAfterARepairTimesTheNewRecord()
        Dim h As house = LoadHouse("house1h.sap")
        Dim model As New Full3Dof
        model.Construct(h)
        model.InitializeElement()
        Dim a(300), b(100) As Single
        model.AnalysisNBSimple(a, a, 0.01F, 0.05F, 2, New ProgressBar)
        model.Repair(h)
        model.AnalysisNBSimple(b, b, 0.02F, 0.05F, 2, New ProgressBar)
        Dim fname As String = Path.GetTempFileName()
        Using w As New StreamWriter(fname)
            model.SaveGlo(w)
        End Using
        Assert.Equal(Format(2.0!, "e4"), File.ReadAllLines(fname)(100).Trim().Split(" "c)(0))
    End Sub

    <Fact>
    Public Sub WallDatabaseFollowsItsRecordsAtWholeLengths()
        Dim db As New WallDataBase
        db.Initialize(DataFile("wall.bas"))
        Dim p48() As Single = db.GetParameter(1, 1, 1, 1, 48)
        Dim p96() As Single = db.GetParameter(1, 1, 1, 1, 96)
        Dim p144() As Single = db.GetParameter(1, 1, 1, 1, 144)
        Assert.Equal(1000.0!, p48(0), 2)
        Assert.Equal(1.2!, p48(7), 4)
        Assert.Equal(2000.0!, p96(0), 2)
        Assert.Equal(1.6!, p96(7), 4)
        Assert.Equal(0.06!, p96(3), 4)
        Assert.Equal(3000.0!, p144(0), 2)
    End Sub

    ''' <summary>
    ''' The debug window's wall database tab gives a nailed wall its database record, from the
    ''' boxes and from a wall file (nail, pattern, length and height in ft), in both groups.
    ''' </summary>
    <Fact>
    Public Sub DebugWindowLooksNailedWallsUpInTheDatabase()
        LoadWorkSpace({}, {})
        ' In a folder of their own: a file dialog that lists pictures can hang under Mono.
        Dim walls As String = Path.Combine(Path.GetTempPath(), "sapwood-tests", Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(walls, {"1", "1 1 4 8"})
        Dim expected As String = Format(1000.0!, "e3")
        Using boxes As New MessageBoxes, f As New Form1
            f.Show()
            f.OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(walls)
            boxes.FileName = DataFile("wall.bas")
            Click(f.Button4)
            f.ComboBox2.SelectedIndex = 0 : f.ComboBox3.SelectedIndex = 0
            f.TextBox1.Text = "4" : f.TextBox4.Text = "8"
            Click(f.Button5)
            Assert.StartsWith(expected, f.TextBox2.Text)
            f.ComboBox4.SelectedIndex = 0 : f.ComboBox5.SelectedIndex = 0 : f.TextBox6.Text = "4"
            Click(f.Button19)
            Assert.StartsWith(expected, f.TextBox7.Text)
            boxes.FileName = walls
            f.TextBox3.Text = "nailed" : f.TextBox8.Text = "group"
            Click(f.Button6)
            Click(f.Button20)
        End Using
        Assert.StartsWith("1 1 4 8 " & expected, File.ReadAllLines(PubSpace.CurrentPath & "nailed.txt")(0))
        Assert.StartsWith("1 1 4 8 " & expected, File.ReadAllLines(PubSpace.CurrentPath & "group.txt")(0))
    End Sub
End Class
