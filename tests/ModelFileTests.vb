''' <summary>
''' Checks that model data survives the program's file and form paths: shear-building and house
''' files are saved to a temp file and read back, the builder form creates a house, the main
''' window's load menu is compared with its Add button, and the story form's update recomputes story
''' mass and area. The UI tests go through the globals in PubSpace, so each one resets them with
''' LoadWorkSpace or replaces the global model before acting. The file-dialog tests use MessageBoxes
''' to type the data file's path into each dialog that opens.
''' </summary>
Public Class ModelFileTests
    <Fact>
    Public Sub SavedShearBuildingLoadsBackWithItsOwnValues()
        Dim sb As ShearBld = LoadSbldFile("sbld2.sbd")
        ' SaveSbld writes the building it is given, not the builder's global one.
        PubSpace.tempSbld = New ShearBld
        PubSpace.tempSbld.initialize(2)
        Dim fname As String = Path.GetTempFileName()
        Assert.True(SaveSbld(fname, sb))
        Dim back As New ShearBld
        Assert.True(LoadSbld(fname, back))
        Assert.Equal(2, back.story)
        For st As Integer = 1 To 2
            Assert.Equal(sb.GetMass(st), back.GetMass(st))
            Assert.Equal(sb.GetSpType(st), back.GetSpType(st))
            For p As Integer = 1 To 10
                ' The ten parameters are compared to 3 decimal places, while mass and spring type
                ' must match exactly.
                Assert.Equal(sb.Getparameter(st, p), back.Getparameter(st, p), 3)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A house with hold-downs and FPS isolators keeps both through a save and a load.
    ''' </summary>
    <Fact>
    Public Sub SavedHouseLoadsBackWithItsHoldDownsAndIsolators()
        Dim h As house = LoadHouse("house2h.sap")
        Dim fname As String = Path.GetTempFileName()
        Assert.True(SaveHouseSap(fname, h))
        Dim back As New house
        Assert.True(back.LoadfromSap(fname))
        Assert.True(back.Enable6DOF)
        For st As Integer = 1 To 2
            Assert.Equal(h.get_HoldNo(st), back.get_HoldNo(st))
            For n As Integer = 1 To h.get_HoldNo(st)
                Assert.Equal(h.get_HoldLocX(st, n), back.get_HoldLocX(st, n))
                Assert.Equal(h.get_HoldLocY(st, n), back.get_HoldLocY(st, n))
                Assert.Equal(h.get_HoldK(st, n), back.get_HoldK(st, n))
            Next
        Next
        ' The file holds four FPS isolators, so the count is fixed here and each one is then
        ' compared position by position.
        Assert.Equal(4, back.FPSnumber)
        Assert.Equal(h.FPSmassFactor, back.FPSmassFactor)
        For n As Integer = 1 To 4
            Assert.Equal(h.getFPSlocx(n), back.getFPSlocx(n))
            Assert.Equal(h.GetFPSp(n), back.GetFPSp(n))
        Next
    End Sub

    <Fact>
    Public Sub BuilderCreatesAHouseWhoseWallsAreNotYetDefined()
        Using f As New FrmModelBuilder
            f.Show()
            f.TextBoxStory.Text = "2"
            ' Wall counts per story: 2 on story 1 and 1 on story 2. The assertions below check
            ' story 2's single wall.
            f.TextBoxWalls.Text = "2 1"
            f.ButtonCreate.PerformClick()
            Assert.Equal(2, PubSpace.tempHouse.story)
            Assert.Equal(1, PubSpace.tempHouse.get_WallNo(2))
            ' A wall type of -1 marks a wall that exists but has not yet been defined.
            Assert.Equal(-1, PubSpace.tempHouse.getwalltype(1, 2))
            Assert.Equal(2, f.TreeViewModel.Nodes(0).Nodes.Count)
            Assert.True(f.ButtonSave.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LoadModelReadsASapHouseAsAddModelDoes()
        ' The workspace starts empty, so the house loaded by the menu lands at index 0 and the one
        ' from Add lands at index 1.
        LoadWorkSpace({}, {})
        ' Both clicks open a file dialog that the timer answers with the same path. Disposing the
        ' object stops the timer before the assertions run.
        Using boxes As New MessageBoxes
            boxes.FileName = DataFile("house2h.sap")
            FrmMain.DefInstance.MenuItem5.PerformClick()
            Click(FrmMain.DefInstance.ButtonAdd)
        End Using
        Assert.Equal(2, PubSpace.NumberofHouse)
        Dim viaLoad As house = PubSpace.HouseRecord(0), viaAdd As house = PubSpace.HouseRecord(1)
        Assert.Equal(4, viaLoad.FPSnumber)
        ' This known value from the file shows that the menu really read hold-downs, not just
        ' zeros that would match an empty house.
        Assert.Equal(240.0!, viaLoad.get_HoldLocX(1, 2))
        For st As Integer = 1 To 2
            For h As Integer = 1 To 2
                Assert.Equal(viaAdd.get_HoldLocX(st, h), viaLoad.get_HoldLocX(st, h))
                Assert.Equal(viaAdd.get_HoldLocY(st, h), viaLoad.get_HoldLocY(st, h))
                Assert.Equal(viaAdd.get_HoldK(st, h), viaLoad.get_HoldK(st, h))
            Next
        Next
    End Sub

    <Fact>
    Public Sub StoryUpdateRecomputesTheArea()
        Dim h As house = LoadHouse("house1.sap")
        LoadWorkSpace({h}, {})
        Using f As New FrmStory
            f.initialize(1, 1)
            f.Show()
            f.ListBoxNode.Items.Clear()
            ' A 480 by 240 rectangle gives an area of 115200, so the expected mass is 115200 ×
            ' 0.0001 = 11.52 and the centroid's x is 240.
            For Each node As String In {"0, 0", "480, 0", "480, 240", "0, 240"}
                f.ListBoxNode.Items.Add(node)
            Next
            f.Button5.PerformClick()
        End Using
        Assert.Equal(480.0! * 240.0! * 0.0001!, h.GetStMass(1), 3)
        Assert.Equal(240.0!, h.GetAreaCx(1), 3)
    End Sub
End Class
