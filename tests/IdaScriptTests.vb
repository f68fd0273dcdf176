Public Class IdaScriptTests
    Private Shared Sub RunIda(ByVal f As FrmIDA, ByVal model As Integer, ByVal record As String)
        f.Show()
        f.ComboBoxStructure.SelectedIndex = model
        Click(f.ButtonChoose)
        LoadRecordInto(f, record)
        f.ListBoxA.Items.Add("0.1 0.1 0")
        f.ListBoxA.Items.Add("0.2 0.2 0")
        Click(f.ButtonAnalysis)
    End Sub

    ''' <summary>
    ''' The house offers hold-down counts, so the window picks the 6-DOF Model20. The IDA curve of
    ''' its upper story (Model20 rows are six a level) is the
    ''' model's own peak for that story.
    ''' </summary>
    <Fact>
    Public Sub IdaOfTheUpperStoryReadsItsOwnRows()
        LoadWorkSpace({LoadHouse("house2.sap")}, {})
        Using boxes As New MessageBoxes, f As New FrmIDA
            RunIda(f, 0, WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.3, 3)))
            f.RBGlobal.Checked = True
            f.ComboBoxStory.SelectedIndex = 1
            f.ComboBoxDof.SelectedIndex = 0
            Dim model As Model20 = GetField(f, "mymodel0")
            Dim last() As String = f.RTResult.Lines.Where(Function(l) l.Trim() <> "").Last().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.True(model.GetGlobalMaxX(6) > 0)
            Assert.Equal(model.GetGlobalMaxX(6), CSng(last(3)), 3)
        End Using
    End Sub

    ''' <summary>
    ''' A house with a wall stack runs as Model21, whose results the views and the report share with
    ''' Model20.
    ''' </summary>
    <Fact>
    Public Sub IdaOfAWallStackHouseShowsAndWritesItsDrifts()
        LoadWorkSpace({LoadHouse("house2s.sap")}, {})
        Using boxes As New MessageBoxes, f As New FrmIDA
            RunIda(f, 0, WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.3, 3)))
            Dim model As Model21 = GetField(f, "mymodel3")
            f.ComboBoxStory.SelectedIndex = 0
            f.ComboBoxDof.SelectedIndex = 6
            Dim last() As String = f.RTResult.Lines.Where(Function(l) l.Trim() <> "").Last().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.True(model.GetGlobalMaxDX(0) > 0)
            Assert.Equal(model.GetGlobalMaxDX(0), CSng(last(3)), 3)
            f.RBWall.Checked = True
            f.ComboBoxStory.SelectedIndex = 1
            Assert.Equal(4, f.ComboBoxElement.Items.Count)
            f.TextBoxModelName.Text = "ida21"
            Click(f.ButtonToFile)
            Assert.Contains(Format(model.GetWallMaxX(2, 4), "e3"), File.ReadAllText(PubSpace.CurrentPath & "ida21.IDA"))
        End Using
    End Sub

    <Fact>
    Public Sub IdaOfAShearBuildingWritesItsStoreyDrifts()
        LoadWorkSpace({}, {LoadSbldFile("sbld2.sbd")})
        Using boxes As New MessageBoxes, f As New FrmIDA
            RunIda(f, 0, WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.3, 3)))
            f.TextBoxModelName.Text = "ida1"
            Click(f.ButtonToFile)
            Dim model As ModelShearbld = GetField(f, "mymodel2")
            Dim report As String = File.ReadAllText(PubSpace.CurrentPath & "ida1.IDA")
            Assert.True(model.GetLocalMaxX(1) > 0)
            Assert.Contains(Format(model.GetLocalMaxX(1), "e3"), report)
        End Using
    End Sub

    ''' <summary>
    ''' With Gr = -3 each record is scaled by its own X:Y ratio: the second record's Y component
    ''' is half its X one, so a symmetric linear house sways half as far in Y as under the first.
    ''' </summary>
    <Fact>
    Public Sub ScriptScalesEachRecordByItsOwnRatio()
        LoadWorkSpace({}, {})
        Dim rec1 As String = WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.3, 2))
        Dim rec2 As String = WriteRecord(300, 0.01F, Sine(0.3, 2), Sine(0.15, 2))
        Dim script As String = Path.GetTempFileName()
        File.WriteAllLines(script, {"MIDA", "1", "1", DataFile("house4.sap"), "2", rec1, rec2, "1", "0.5", "-3", "0.05", "0.002", "0", "0.05", "0"})
        Using boxes As New MessageBoxes, f As New FrmScript
            f.Show()
            SetField(f, "InputFile", script)
            SetField(f, "CrpType", 1)
            f.TextBox2.Text = "scr"
            Click(f.Button2)
        End Using
        Dim lines() As String = File.ReadAllLines(PubSpace.CurrentPath & "scr.MDA")
        Dim at As Integer = Array.IndexOf(lines, "Story:1 of 1--Dy:")
        Dim dy1 As Single = CSng(lines(at + 2).Trim()), dy2 As Single = CSng(lines(at + 3).Trim())
        Assert.True(dy1 > 0)
        Assert.Equal(0.5, dy2 / dy1, 2)
    End Sub
End Class
