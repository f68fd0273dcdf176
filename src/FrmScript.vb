' Runs a batch structural analysis driven by a script text file. One button picks the script and
' classifies it by its first line. Another button reads the rest of the script and runs every
' listed structure against every listed earthquake record at every listed PGA level. It then
' writes the peak responses to a text report. The header tag sets CrpType, which the run button
' checks first, so a script must be picked before running; for CrpType 1, ModelType 1 builds House
' models analysed through Full3Dof and ModelType 2 builds ShearBld models analysed through
' ModelShearbld. Peaks are collected in jagged arrays indexed by structure, record, response row
' and PGA level, then printed as tables with one row per record and one column per PGA level.
Option Strict Off
Option Explicit On


Public Class FrmScript
    ''' <summary>
    ''' Path of the chosen script; Load clears it, and Button2 refuses to run while it is empty.
    ''' </summary>
    Private InputFile As String    '檔案名稱
    ''' <summary>
    ''' Built in Button2 as CurrentPath, then the name box text, then an extension chosen by
    ''' CrpType.
    ''' </summary>
    Private OutputFile As String   '輸出檔名
    ''' <summary>
    ''' 0 means no usable script: Load sets it, and Button3 sets it for an unknown header; Button2
    ''' stops with a message while it is 0.
    ''' </summary>
    Private CrpType As Integer     '檔案類型  1=MIDA  2=MIMA  3=SIMU
    ''' <summary>
    ''' Set from the script's final line: 1 gives True, any other integer gives False.
    ''' </summary>
    Private uplift As Boolean      '是否考慮上舉
    ''' <summary>
    ''' Handed to every Full3Dof.AnalysisNB call; nothing in this class reassigns it, so each run
    ''' receives True.
    ''' </summary>
    Private writee As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes the form by disposing it, which also releases its controls.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Only the first line is read, and the match is exact and case-sensitive, so "mida" or a tag
    ''' with trailing spaces falls to Case Else with CrpType 0. Cancelling the dialog leaves
    ''' InputFile and CrpType unchanged.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '選檔案
        Dim inputreader As System.IO.StreamReader

        If OpFileDiaCrp.ShowDialog = DialogResult.OK Then
            InputFile = OpFileDiaCrp.FileName
            inputreader = New System.IO.StreamReader(InputFile)
            Dim Line As String
            ' An empty file makes ReadLine return Nothing, which matches no tag and yields CrpType
            ' 0.
            Line = inputreader.ReadLine
            Select Case Line
                Case "MIDA"
                    CrpType = 1
                    LabelInfo.Text = "Script file: Multi-IDA analysis."
                Case "MIMA"
                    CrpType = 2
                    LabelInfo.Text = "Script file: Multi-IMA analysis."
                Case "SIMU"
                    CrpType = 3
                    LabelInfo.Text = "Script file: Simulation analysis."
                Case Else
                    CrpType = 0
                    LabelInfo.Text = "Script file: Unrecognized!"
            End Select
            ' The reader is closed here; Button2 reopens the file from the start and skips this
            ' header line itself.
            inputreader.Close()
            inputreader = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Resets the two values Button2 guards on, so pressing Run before any pick stops at the first
    ''' check.
    ''' </summary>
    Private Sub FrmScript_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InputFile = ""
        CrpType = 0
    End Sub



    ''' <summary>
    ''' Steps run in a fixed order: guards, output path, writer, script parsing, analysis, report,
    ''' close. The writer is opened before the script is parsed, and a StreamWriter on an existing
    ''' path overwrites that file. Load failures and a zero Y statistic leave through a message box
    ''' and Exit Sub.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '生成output name
        If InputFile = "" Then
            MessageBox.Show("Choose a Script file first!", "Error")
            Exit Sub
        End If
        If CrpType = 0 Then
            MessageBox.Show("Script file type not recognized!", "Error")
            Exit Sub
        End If
        ' The name is appended directly, so the folder path must end in a backslash; one is added
        ' when missing.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then
            CurrentPath = CurrentPath & "\"
        End If
        ' A blank name box is filled from the script path through GetFilename, and that text stays
        ' in the box for later runs.
        If TextBox2.Text = "" Then
            TextBox2.Text = GetFilename(InputFile)
        End If
        ' CrpType is known to be 1, 2 or 3 here because 0 was rejected above; the extension
        ' follows it, e.g. a MIDA script named "run1" gives run1.MDA.
        Select Case CrpType
            Case 1
                OutputFile = CurrentPath & TextBox2.Text & ".MDA"
            Case 2
                OutputFile = CurrentPath & TextBox2.Text & ".MMA"
            Case 3
                OutputFile = CurrentPath & TextBox2.Text & ".SIM"
        End Select

        Dim outputwriter As New System.IO.StreamWriter(OutputFile)
        Dim inputreader As System.IO.StreamReader
        Dim inputline As String
        inputreader = New System.IO.StreamReader(InputFile)
        ' Discards the header tag that Button3 already classified.
        inputline = inputreader.ReadLine
        Select Case CrpType
            Case 1 'MDA
                Dim i, j, k, l, m, n, o, p, ModelType As Integer
                Dim eqno, pgano, stories, structureno, wn As Integer
                Dim Gr, GrScript, dmra, delta, acc, spectra, TT1 As Single
                Dim structurename() As String
                Dim Eqname() As String
                Dim Eq(,) As Single
                Dim EqStat() As Single
                Dim PGA() As Single
                Dim Ax() As Single
                Dim Ay() As Single
                Dim s() As House
                Dim sb() As ShearBld
                Dim TP() As Full3Dof
                Dim TPShear() As ModelShearbld
                Dim pzrX()()(,), pzrF()()(,) As Single
                Dim pzrRX()()(,), pzrRF()()(,) As Single
                ' After the tag, the script lines are: model type, structure count, that many
                ' structure files, record count, that many record files, PGA count, that many PGA
                ' values, Gr, damping, time step, spectra, TT1, uplift flag. CInt and CSng throw
                ' on a line that is not a number.
                ModelType = CInt(inputreader.ReadLine)
                structureno = CInt(inputreader.ReadLine)
                ' Arrays are sized from the counts just read; a count of 0 gives empty arrays, and
                ' the matching loops do not run.
                ReDim structurename(structureno - 1)
                ReDim TP(structureno - 1)
                ReDim TPShear(structureno - 1)
                For i = 1 To structureno
                    structurename(i - 1) = inputreader.ReadLine
                Next
                eqno = CInt(inputreader.ReadLine)
                ReDim Eqname(eqno - 1)
                For i = 1 To eqno
                    Eqname(i - 1) = inputreader.ReadLine
                Next
                pgano = CInt(inputreader.ReadLine)
                ReDim PGA(pgano - 1)
                For i = 1 To pgano
                    PGA(i - 1) = CSng(inputreader.ReadLine)
                Next
                ' Gr selects the loading direction later: positive loads X and Y; above -1.5 up to
                ' 0 loads X only; -1.5 or below loads Y only.
                Gr = CSng(inputreader.ReadLine) 'Eq pga ratio
                ' GrScript keeps the script value because Gr may be overwritten for each record
                ' below, and the report prints GrScript.
                GrScript = Gr
                dmra = CSng(inputreader.ReadLine) 'Damping ratio
                acc = CSng(inputreader.ReadLine) 'Time step to use
                spectra = CSng(inputreader.ReadLine)
                TT1 = CSng(inputreader.ReadLine)
                ' k holds the uplift flag only briefly; it is reused as the structure loop counter
                ' below.
                k = CInt(inputreader.ReadLine)
                If k = 1 Then uplift = True Else uplift = False
                inputreader.Close()
                inputreader = Nothing
                '-------以下為計算section-------
                ReDim pzrX(structureno - 1)
                ReDim pzrF(structureno - 1)
                ReDim pzrRX(structureno - 1)
                ReDim pzrRF(structureno - 1)
                For i = 1 To structureno
                    ' Each structure gets one slot per record; the inner 2-D arrays are sized
                    ' later, once that structure's story and wall counts are known.
                    ReDim pzrX(i - 1)(eqno - 1)
                    ReDim pzrF(i - 1)(eqno - 1)
                    ReDim pzrRX(i - 1)(eqno - 1)
                    ReDim pzrRF(i - 1)(eqno - 1)
                Next
                Select Case ModelType
                    Case 1
                        Dim PAx(), PAy() As Single
                        Dim dumm As String
                        ' s stays alive for the whole run because the report reads story and wall
                        ' counts from it after each model is released.
                        ReDim s(structureno - 1)
                        For k = 1 To structureno
                            s(k - 1) = New House
                            ' The loader is chosen by the last three characters, case-sensitive.
                            ' Only "sap" goes to the house's own LoadfromSap. A name shorter than three
                            ' characters makes Substring throw.
                            Select Case structurename(k - 1).Substring(structurename(k - 1).Length - 3)
                                Case "sap"
                                    If Not s(k - 1).LoadfromSap(structurename(k - 1)) Then
                                        MessageBox.Show("file load error at " & structurename(k - 1), "Error")
                                        Exit Sub
                                    End If
                                Case Else
                                    If Not LoadHouseDat(structurename(k - 1), s(k - 1)) Then
                                        MessageBox.Show("file load error at " & structurename(k - 1), "Error")
                                        Exit Sub
                                    End If
                            End Select
                            ' One Full3Dof per structure is built here and reused for every record
                            ' and PGA level of that structure.
                            TP(k - 1) = New Full3Dof
                            TP(k - 1).Construct(s(k - 1))
                            For n = 1 To eqno
                                ' Row 1 of Eq drives X and row 2 drives Y; row 0 is used only to
                                ' derive the time step.
                                Eq = loadEq2(Eqname(n - 1))
                                EqStat = EqStatus(Eq)
                                ' A script Gr below -2.5 means each record's own ratio
                                ' EqStat(1)/EqStat(2) is used for that record; the report prints the
                                ' script's value.
                                If GrScript < -2.5 Then
                                    If EqStat(2) = 0 Then
                                        MessageBox.Show("Error in " & Eqname(n - 1) & ": Ay=0", "Error")
                                        Exit Sub
                                    Else
                                        Gr = EqStat(1) / EqStat(2)
                                    End If
                                End If
                                ReDim Ax(UBound(Eq, 2))
                                ReDim Ay(UBound(Eq, 2))
                                ' The step is the gap between entries 10 and 9 of row 0, so each
                                ' record needs at least 11 columns; e.g. 0.10 and 0.11 give delta
                                ' 0.01.
                                delta = Eq(0, 10) - Eq(0, 9)
                                Dim RepN As Integer
                                ' Assigning Single to Integer rounds to the nearest value, with
                                ' ties to even: delta 0.01 and acc 0.002 give 5, while acc 0.03
                                ' gives 0.33, which rounds to 0 and is raised to 1.
                                RepN = delta / acc
                                If RepN < 1 Then RepN = 1
                                stories = s(k - 1).story
                                ' Rows are stacked by component: for 3 stories, rows 0-2 hold X,
                                ' rows 3-5 hold Y and rows 6-8 hold rotation, with one column per
                                ' PGA level.
                                ReDim pzrX(k - 1)(n - 1)(stories * 3 - 1, pgano - 1)
                                ReDim pzrF(k - 1)(n - 1)(stories * 3 - 1, pgano - 1)
                                ' wn first totals the walls over all stories to size the local
                                ' arrays; it is reused as a per-story count at the result copy, so
                                ' this sizing must come first.
                                wn = 0
                                For o = 1 To stories
                                    wn = wn + s(k - 1).get_WallNo(o)
                                Next
                                ReDim pzrRX(k - 1)(n - 1)(wn - 1, pgano - 1)
                                ReDim pzrRF(k - 1)(n - 1)(wn - 1, pgano - 1)
                                ' PAx and PAy are 1-D copies of the raw X and Y rows, because
                                ' SaToPga takes a plain array.
                                ReDim PAx(UBound(Eq, 2)), PAy(UBound(Eq, 2))
                                For p = 0 To UBound(Eq, 2)
                                    PAx(p) = Eq(1, p)
                                    PAy(p) = Eq(2, p)
                                Next
                                For o = 1 To pgano
                                    Dim PGAx, PGAy As Single
                                    ' Example: Gr 2 and a listed value of 0.4 give PGAx 0.4 and
                                    ' PGAy 0.2 when spectra is 0.
                                    If Gr > 0.0 Then
                                        ' A spectra value below 1e-10 counts as zero, and the
                                        ' listed value is then used as the PGA directly; otherwise
                                        ' each value goes through SaToPga together with spectra,
                                        ' TT1, that component and delta.
                                        If spectra < 0.0000000001 Then
                                            PGAx = PGA(o - 1)
                                            PGAy = PGA(o - 1) / Gr
                                        Else
                                            PGAx = SaToPga(PGA(o - 1), spectra, TT1, PAx, delta)
                                            PGAy = SaToPga(PGA(o - 1) / Gr, spectra, TT1, PAy, delta)
                                        End If
                                        For p = 0 To UBound(Ax)
                                            ' Each sample is divided by the record statistic and
                                            ' scaled to the target: with EqStat(1) 0.2, PGAx 0.4
                                            ' and Gravity 9.81, a sample of 0.1 becomes
                                            ' 0.1/0.2*0.4*9.81 = 1.962.
                                            Ax(p) = Eq(1, p) / EqStat(1) * PGAx * Gravity
                                            Ay(p) = Eq(2, p) / EqStat(2) * PGAy * Gravity
                                        Next
                                    ElseIf Gr > -1.5 Then
                                        If spectra < 0.0000000001 Then
                                            PGAx = PGA(o - 1)
                                        Else
                                            PGAx = SaToPga(PGA(o - 1), spectra, TT1, PAx, delta)
                                        End If
                                        For p = 0 To UBound(Ax)
                                            Ax(p) = Eq(1, p) / EqStat(1) * PGAx * Gravity
                                            Ay(p) = 0.0
                                        Next
                                    Else
                                        If spectra < 0.0000000001 Then
                                            PGAy = PGA(o - 1)
                                        Else
                                            PGAy = SaToPga(PGA(o - 1), spectra, TT1, PAy, delta)
                                        End If
                                        For p = 0 To UBound(Ax)
                                            Ax(p) = 0.0
                                            Ay(p) = Eq(2, p) / EqStat(2) * PGAy * Gravity
                                        Next
                                    End If
                                    ' InitializeElement is called before each AnalysisNB run, so
                                    ' there is one pair of calls per PGA level on the same model.
                                    TP(k - 1).InitializeElement()
                                    TP(k - 1).AnalysisNB(Ax, Ay, delta, dmra, RepN, ProgressBar1, writee)
                                    For p = 1 To stories
                                        ' Global peaks are copied into the X, Y and rotation row
                                        ' bands laid out when the arrays were sized.
                                        pzrX(k - 1)(n - 1)(p - 1, o - 1) = TP(k - 1).GetGlobalMaxX(p - 1)
                                        pzrX(k - 1)(n - 1)(stories + p - 1, o - 1) = TP(k - 1).GetGlobalMaxX(stories + p - 1)
                                        pzrX(k - 1)(n - 1)(2 * stories + p - 1, o - 1) = TP(k - 1).GetGlobalMaxX(2 * stories + p - 1)
                                        pzrF(k - 1)(n - 1)(p - 1, o - 1) = TP(k - 1).GetGlobalMaxF(p - 1)
                                        pzrF(k - 1)(n - 1)(stories + p - 1, o - 1) = TP(k - 1).GetGlobalMaxF(stories + p - 1)
                                        pzrF(k - 1)(n - 1)(2 * stories + p - 1, o - 1) = TP(k - 1).GetGlobalMaxF(2 * stories + p - 1)
                                        wn = s(k - 1).get_WallNo(p)
                                        For m = 1 To wn
                                            Dim idx As Integer
                                            ' IndexCompact places the wall in a single row across
                                            ' all stories, matching the wn-total sizing above.
                                            idx = IndexCompact(s(k - 1), p, m)
                                            pzrRX(k - 1)(n - 1)(idx, o - 1) = TP(k - 1).GetLocalMaxX(idx)
                                            pzrRF(k - 1)(n - 1)(idx, o - 1) = TP(k - 1).GetLocalMaxF(idx)
                                        Next
                                    Next
                                Next
                            Next
                            ' The model is released once all of this structure's records are done;
                            ' only s is kept for the report.
                            TP(k - 1) = Nothing
                        Next k
                        '*****************以下為輸出結果*****************
                        dumm = "PGA:   "
                        For m = 1 To pgano
                            dumm = dumm & Format(PGA(m - 1), "f2") & "        "
                        Next
                        outputwriter.WriteLine("Results of the MIDA analysis " & Date.Now & " :")
                        ' Gravity's magnitude decides the label: a value near 9.81 prints SI, and
                        ' one near 386 prints US.
                        If Gravity < 100.0 Then
                            outputwriter.WriteLine("Unit system (SI): m,N,sec")
                        Else
                            outputwriter.WriteLine("Unit system (US): inch,lb,sec")
                        End If
                        outputwriter.WriteLine("Input information----------------------------------")
                        outputwriter.WriteLine("Totally " & structureno & " models analyzed.")
                        For i = 1 To structureno
                            outputwriter.WriteLine(i & ": " & structurename(i - 1))
                        Next
                        outputwriter.WriteLine("Totally " & eqno & " Earthquake records analyzed.")
                        For i = 1 To eqno
                            outputwriter.WriteLine(i & ": " & Eqname(i - 1))
                        Next
                        outputwriter.WriteLine("Totally " & pgano & " PGA points analyzed.")
                        For i = 1 To pgano
                            ' "e4" prints scientific notation with four decimals, e.g. 1234.5
                            ' becomes 1.2345e+003.
                            outputwriter.Write(Format(PGA(i - 1), "e4") & "  ")
                        Next
                        outputwriter.WriteLine()
                        outputwriter.WriteLine("Eq PGA ratio X:Y=" & Format(GrScript, "e4"))
                        outputwriter.WriteLine("Damping Ratio=" & Format(dmra, "e4"))
                        outputwriter.WriteLine("Time step used=" & Format(acc, "e4"))
                        outputwriter.WriteLine("Beginning of Global records----------------------")
                        ' Each structure, then each story, gets six tables (Dx, Dy, Rr, Fx, Fy,
                        ' Mr), each with one line per record and one column per PGA level.
                        For i = 1 To structureno
                            outputwriter.WriteLine("The structure: " & structurename(i - 1) & "------------------------")
                            stories = s(i - 1).story
                            For j = 1 To stories
                                outputwriter.WriteLine("Story:" & j & "------------------------------------------")
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Dx:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrX(i - 1)(k - 1)(j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Dy:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrX(i - 1)(k - 1)(stories + j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Rr:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrX(i - 1)(k - 1)(2 * stories + j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Fx:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrF(i - 1)(k - 1)(j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Fy:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrF(i - 1)(k - 1)(stories + j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Mr:")
                                outputwriter.WriteLine(dumm)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrF(i - 1)(k - 1)(stories * 2 + j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                            Next
                        Next
                        ' Local tables follow, two per wall (drift and force), with walls listed
                        ' story by story; the row is found through IndexCompact as in the analysis
                        ' loop.
                        outputwriter.WriteLine("Beginning of Local records----------------------")
                        For i = 1 To structureno
                            outputwriter.WriteLine("The structure: " & structurename(i - 1) & "------------------------")
                            stories = s(i - 1).story
                            For j = 1 To stories
                                wn = s(i - 1).get_WallNo(j)
                                For k = 1 To wn
                                    p = IndexCompact(s(i - 1), j, k)
                                    outputwriter.WriteLine("Wall" & k & "/" & wn & " of Story" & j & " --Drift")
                                    outputwriter.WriteLine(dumm)
                                    For l = 1 To eqno
                                        For m = 1 To pgano
                                            outputwriter.Write(Format(pzrRX(i - 1)(l - 1)(p, m - 1), "e4") & "  ")
                                        Next
                                        outputwriter.WriteLine()
                                    Next
                                    outputwriter.WriteLine()
                                    outputwriter.WriteLine()
                                    outputwriter.WriteLine("Wall" & k & "/" & wn & " of Story" & j & " --Force")
                                    outputwriter.WriteLine(dumm)
                                    For l = 1 To eqno
                                        For m = 1 To pgano
                                            outputwriter.Write(Format(pzrRF(i - 1)(l - 1)(p, m - 1), "e4") & "  ")
                                        Next
                                        outputwriter.WriteLine()
                                    Next
                                    outputwriter.WriteLine()
                                Next
                            Next
                        Next
                        ' The writer is closed only after both global and local sections are
                        ' written, which flushes the report.
                        outputwriter.Close()
                        outputwriter = Nothing

                    ' The shear-building branch uses the same script fields, but each story has a
                    ' single response row and a single local row.
                    Case 2
                        Dim PAx(), PAy() As Single
                        Dim pgaStr As String
                        ReDim sb(structureno - 1)
                        For k = 1 To structureno
                            sb(k - 1) = New ShearBld
                            ' LoadSbld returning anything other than True stops the run with a
                            ' message naming the file.
                            Select Case LoadSbld(structurename(k - 1), sb(k - 1))
                                Case True
                                Case Else
                                    MessageBox.Show("file load error at " & structurename(k - 1), "Error")
                                    Exit Sub
                            End Select
                            ' One ModelShearbld per structure is reused across all records and PGA
                            ' levels.
                            TPShear(k - 1) = New ModelShearbld
                            TPShear(k - 1).Construct(sb(k - 1))
                            For n = 1 To eqno
                                Eq = loadEq2(Eqname(n - 1))
                                EqStat = EqStatus(Eq)
                                ReDim Ax(UBound(Eq, 2))
                                delta = Eq(0, 10) - Eq(0, 9)
                                Dim RepN As Integer
                                RepN = delta / acc
                                If RepN < 1 Then RepN = 1
                                stories = sb(k - 1).story
                                ' All four arrays are stories by PGA levels; story p uses row p-1.
                                ReDim pzrX(k - 1)(n - 1)(stories - 1, pgano - 1)
                                ReDim pzrF(k - 1)(n - 1)(stories - 1, pgano - 1)
                                ReDim pzrRX(k - 1)(n - 1)(stories - 1, pgano - 1)
                                ReDim pzrRF(k - 1)(n - 1)(stories - 1, pgano - 1)
                                ReDim PAx(UBound(Eq, 2)), PAy(UBound(Eq, 2))
                                For p = 0 To UBound(Eq, 2)
                                    PAx(p) = Eq(1, p)
                                    PAy(p) = Eq(2, p)
                                Next
                                For o = 1 To pgano
                                    Dim PGAx As Single
                                    ' The script's Sa period picks a direct PGA (0) or SaToPga, as
                                    ' for houses. Gr and the direction modes are not used here, so
                                    ' only X is loaded.
                                    If spectra < 0.0000000001 Then PGAx = PGA(o - 1) Else PGAx = SaToPga(PGA(o - 1), spectra, TT1, PAx, delta)
                                    For p = 0 To UBound(Ax)
                                        ' Same scaling as for houses, applied to X only.
                                        Ax(p) = Eq(1, p) / EqStat(1) * PGAx * Gravity
                                    Next
                                    ' Damping is passed to initialize here, before each run,
                                    ' rather than to AnalysisNB.
                                    TPShear(k - 1).initialize(dmra)
                                    TPShear(k - 1).AnalysisNB(Ax, delta, RepN, ProgressBar1)
                                    ' Each story's global and local peaks are copied into its row
                                    ' for this PGA level.
                                    For p = 1 To stories
                                        pzrX(k - 1)(n - 1)(p - 1, o - 1) = TPShear(k - 1).GetGlobalMaxX(p - 1)
                                        pzrF(k - 1)(n - 1)(p - 1, o - 1) = TPShear(k - 1).GetGlobalMaxF(p - 1)
                                        pzrRX(k - 1)(n - 1)(p - 1, o - 1) = TPShear(k - 1).GetLocalMaxX(p - 1)
                                        pzrRF(k - 1)(n - 1)(p - 1, o - 1) = TPShear(k - 1).GetLocalMaxF(p - 1)
                                    Next
                                Next
                            Next
                            TPShear(k - 1) = Nothing
                        Next k
                        '*****************以下為輸出結果*****************
                        pgaStr = "PGA:   "
                        For m = 1 To pgano
                            pgaStr = pgaStr & Format(PGA(m - 1), "f2") & "        "
                        Next
                        outputwriter.WriteLine("Results of the MIDA analysis " & Date.Now & " :")
                        If Gravity < 100.0 Then
                            outputwriter.WriteLine("Unit system (SI): m,N,sec")
                        Else
                            outputwriter.WriteLine("Unit system (US): inch,lb,sec")
                        End If
                        outputwriter.WriteLine("Input information----------------------------------")
                        outputwriter.WriteLine("Totally " & structureno & " models analyzed.")
                        For i = 1 To structureno
                            outputwriter.WriteLine(i & ": " & structurename(i - 1))
                        Next
                        outputwriter.WriteLine("Totally " & eqno & " Earthquake records analyzed.")
                        For i = 1 To eqno
                            outputwriter.WriteLine(i & ": " & Eqname(i - 1))
                        Next
                        outputwriter.WriteLine("Totally " & pgano & " PGA points analyzed.")
                        For i = 1 To pgano
                            outputwriter.Write(Format(PGA(i - 1), "e4") & "  ")
                        Next
                        outputwriter.WriteLine()
                        ' Gr is not reassigned in this branch, so the value printed is the one
                        ' read from the script.
                        outputwriter.WriteLine("Eq PGA ratio X:Y=" & Format(Gr, "e4"))
                        outputwriter.WriteLine("Damping Ratio=" & Format(dmra, "e4"))
                        outputwriter.WriteLine("Time step used=" & Format(acc, "e4"))
                        ' Each story gets two global tables, Dx and Fx, with records down and PGA
                        ' levels across.
                        outputwriter.WriteLine("Beginning of Global records----------------------")
                        For i = 1 To structureno
                            outputwriter.WriteLine("The structure: " & structurename(i - 1) & "------------------------")
                            stories = sb(i - 1).story
                            For j = 1 To stories
                                outputwriter.WriteLine("Story:" & j & "------------------------------------------")
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Dx:")
                                outputwriter.WriteLine(pgaStr)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrX(i - 1)(k - 1)(j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Story:" & j & " of " & stories & "--Fx:")
                                outputwriter.WriteLine(pgaStr)
                                For k = 1 To eqno
                                    For p = 1 To pgano
                                        outputwriter.Write(Format(pzrF(i - 1)(k - 1)(j - 1, p - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                            Next
                        Next
                        ' Local results have one drift table and one force table per story,
                        ' indexed directly by story.
                        outputwriter.WriteLine("Beginning of Local records----------------------")
                        For i = 1 To structureno
                            outputwriter.WriteLine("The structure: " & structurename(i - 1) & "------------------------")
                            stories = sb(i - 1).story
                            For j = 1 To stories
                                outputwriter.WriteLine("Wall of Story" & j & " --Drift")
                                outputwriter.WriteLine(pgaStr)
                                For l = 1 To eqno
                                    For m = 1 To pgano
                                        outputwriter.Write(Format(pzrRX(i - 1)(l - 1)(j - 1, m - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                                outputwriter.WriteLine()
                                outputwriter.WriteLine("Wall of Story" & j & " --Force")
                                outputwriter.WriteLine(pgaStr)
                                For l = 1 To eqno
                                    For m = 1 To pgano
                                        outputwriter.Write(Format(pzrRF(i - 1)(l - 1)(j - 1, m - 1), "e4") & "  ")
                                    Next
                                    outputwriter.WriteLine()
                                Next
                                outputwriter.WriteLine()
                            Next
                        Next
                        outputwriter.Close()
                        outputwriter = Nothing
                End Select
            Case 2 'MMA
            Case 3 'Sim
        End Select
        ' Shown once the CrpType Select completes, after the report has been written.
        MessageBox.Show("Script file analysis completed! Output file is now in the output directory.", "Success")
    End Sub

    ''' <summary>
    ''' Maps a story number (from 1) and a wall number within it (from 1) to a row counted from 0
    ''' across all stories: the wall counts of the lower stories are summed, then w-1 is added. With
    ''' walls per story of 4, 3 and 5, story 3 wall 2 gives 4+3+1 = 8, and the rows run from 0 to
    ''' 11.
    ''' </summary>
    Private Function IndexCompact(ByRef Myhouse As House, ByVal st As Integer, ByVal w As Integer) As Integer
        Dim Idx, i As Integer
        Idx = 0
        For i = 1 To st - 1
            Idx = Idx + Myhouse.get_WallNo(i)
        Next
        IndexCompact = Idx + w - 1
    End Function
End Class
