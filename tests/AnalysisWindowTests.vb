''' <summary>
''' Drives the single-earthquake window as a user would. Each test loads the Work Space, shows
''' FrmSingleEq inside a MessageBoxes scope, chooses a structure, clicks Button1, puts in a record
''' and runs the analysis. The model is then read from a private field by reflection, and its peaks,
''' formatted as the window writes them, are looked for in the output files.
''' </summary>
Public Class AnalysisWindowTests
    <Fact>
    Public Sub EqExcitationOfAHouseWritesThePeaksTheModelReports()
        LoadWorkSpace({LoadHouse("house1.sap")}, {})
        ' WriteRecord writes n + 1 samples, so 400 steps of 0.01 give 401 samples over 4 s, with X
        ' at 0.3 g and 2 Hz and Y at 0.2 g and 3 Hz.
        Dim record As String = WriteRecord(400, 0.01F, Sine(0.3, 2), Sine(0.2, 3))
        Using boxes As New MessageBoxes, f As New FrmSingleEq
            f.Show()
            f.ComboBoxStructure.SelectedIndex = 0
            f.RBSAWS.Checked = True
            ' Button1 is clicked before the record is loaded and the analysis is run, the same
            ' order the window's buttons follow.
            Click(f.Button1)
            LoadRecordInto(f, record)
            Click(f.ButtonAnalysis)
            ' The analysis checks RB_wall, whose handler readies the wall hysteresis plots.
            Assert.Equal(1, GetField(f, "HysplotID"))
            f.CheckBoxOutHysteresis.Checked = True
            f.TextBoxModelName.Text = "run1"
            ' The output checkbox and name are set first; the files are then read back as
            ' CurrentPath joined with the name and extension.
            Click(f.ButtonToFile)
            Dim model As Full3Dof = GetField(f, "myModel1")
            Dim gen As String = File.ReadAllText(PubSpace.CurrentPath & "run1.gen")
            Assert.True(model.GetGlobalMaxX(0) > 0)
            ' Both peaks are matched as "e6" text, so the match depends on the file using that
            ' same format.
            Assert.Contains(Format(model.GetGlobalMaxX(0), "e6"), gen)
            Assert.Contains(Format(model.GetWallMaxX(1, 2), "e6"), gen)
            Assert.True(File.Exists(PubSpace.CurrentPath & "run1.hys"))
        End Using
    End Sub

    <Fact>
    Public Sub EqExcitationOfAHouseAfterAShearBuildingShowsTheWallChoiceAgain()
        LoadWorkSpace({LoadHouse("house1.sap")}, {LoadSbldFile("sbld2.sbd")})
        Dim record As String = WriteRecord(200, 0.01F, Sine(0.3, 2), Sine(0.2, 3))
        Using boxes As New MessageBoxes, f As New FrmSingleEq
            f.Show()
            LoadRecordInto(f, record)
            ' Index 1 runs first and index 0 second, so the house analysis comes after the shear
            ' building's.
            For Each model As Integer In {1, 0}
                f.ComboBoxStructure.SelectedIndex = model
                Click(f.Button1)
                Click(f.ButtonAnalysis)
            Next
            ' The results tab is brought to the front because Visible is false while the radio
            ' button's tab is hidden.
            f.TabControlSingleEq.SelectedTab = f.TabPageResults
            Assert.True(f.RB_wall.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' A 6-DOF house without hold-downs writes every recorded step, its story forces and an
    ''' empty hold-down history.
    ''' </summary>
    <Fact>
    Public Sub EqExcitationOfASixDofHouseWritesEveryStepAndItsStoryForces()
        LoadWorkSpace({LoadHouse("house2.sap")}, {})
        Dim record As String = WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.2, 3))
        Using boxes As New MessageBoxes, f As New FrmSingleEq
            f.Show()
            f.ComboBoxStructure.SelectedIndex = 0
            f.RB6dof.Checked = True
            Click(f.Button1)
            LoadRecordInto(f, record)
            Click(f.ButtonAnalysis)
            f.CheckBoxOutGlobal.Checked = True
            f.CheckBoxOutHoldown.Checked = True
            f.TextBoxModelName.Text = "run6"
            Click(f.ButtonToFile)
            Dim model As Model20 = GetField(f, "myModel0")
            Dim last As Integer = model.RecordLength - 1
            Dim storyForce As Single = 0
            For i As Integer = 0 To last
                storyForce = Math.Max(storyForce, Math.Abs(model.GetRecordF(0, i)))
            Next
            Assert.True(storyForce > 0)
            ' Exact equality: the global peak force must be the largest absolute force recorded in
            ' row 0.
            Assert.Equal(storyForce, model.GetGlobalMaxF(0))
            ' Finding the last step's displacement in the .Glo file shows that the file runs to
            ' the end of the record.
            Assert.Contains(Format(model.GetRecordX(0, last), "e6"), File.ReadAllText(PubSpace.CurrentPath & "run6.Glo"))
            Assert.True(File.Exists(PubSpace.CurrentPath & "run6.hld"))
        End Using
    End Sub
End Class
