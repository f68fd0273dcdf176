' Runs a batch of time-history analyses from the form's settings and writes the results to text
' files. The click handler checks the step, damping and list inputs, records them in a .log file,
' then builds each listed model once and runs it against every earthquake record, scaled to each
' intensity level unless scaling is off. Peak responses go into shared jagged arrays indexed by
' model, then earthquake, then (response row, level); their inner sizes come from each built
' model. Only after all runs does one pass over those arrays write the .MDA report, so the
' analysis must finish before any of it is printed.
Imports System.IO
Partial Public Class FrmMIDA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every step runs inside this one handler on the form's thread, and nothing here hands control
    ''' back to the message loop; that is why both progress bars are refreshed by hand. Files
    ''' written before any of the Exit Sub lines below stay on disk, while results held only in the
    ''' shared arrays are never reported in that case.
    ''' </summary>
    Private Sub ButtonRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRun.Click
        ' preprocess the parameters
        Dim AveT As Single
        ' Gswitch is kept as a number, 1 or 0, so it can multiply Gravity directly when the
        ' vertical record is built. With the box checked, every Z sample is shifted by minus one
        ' Gravity. With it clear, the shift is zero and the Z record is only scaled.
        Dim Gswitch As Single
        If CheckBoxG.Checked Then
            Gswitch = 1
        Else
            Gswitch = 0
        End If

        ' Dt is never passed to a model by itself. It reaches the analysis only through accTn, the
        ' count worked out from the ratio of each record's own sample interval to Dt. Dt is also
        ' printed in the log.
        Dim Dt As Single
        ' IsNumeric accepts zero and negative values, so they are refused here. accTn further down
        ' needs a positive Dt.
        If IsNumeric(ComboBoxTstep.Text) Then
            ' CSng is reached only after IsNumeric has accepted the text, so the conversion itself
            ' does not meet arbitrary input here.
            Dt = CSng(ComboBoxTstep.Text)
            If Dt <= 0 Then
                MessageBox.Show("Time step must be greater than zero!", "Error")
                Exit Sub
            End If
        Else
            MessageBox.Show("Time step is not a number!", "Error")
            Exit Sub
        End If

        ' The averaging interval falls back instead of raising an error. A blank box, text that is
        ' not a number, zero or a negative value all become 0.1, while "0.5" stays 0.5. The value
        ' is copied to each model's AveDt before its first analysis and is printed in the
        ' averaged-acceleration headings of the report.
        If IsNumeric(TextBoxAdt.Text) Then
            AveT = CSng(TextBoxAdt.Text)
            If AveT <= 0 Then AveT = 0.1F
        Else
            AveT = 0.1F
        End If

        Dim Dratio As Single
        ' Unlike the time step, the damping ratio is only checked for being a number. The value is
        ' logged and handed unchanged to AnalysisNB for types 0, 1 and 3. For the shear building
        ' it goes to initialize before each run instead.
        If IsNumeric(ComboBoxDratio.Text) Then
            Dratio = CSng(ComboBoxDratio.Text)
        Else
            MessageBox.Show("Damping ratio is not a number!", "Error")
            Exit Sub
        End If

        ' default is not switch x and y
        Dim Xswitch As Boolean
        ' Xswitch never changes the stored records. It only changes the argument order at the
        ' AnalysisNB calls, passing the Y record where X is expected and the reverse; for the
        ' shear building it picks Y as the single input.
        Xswitch = CheckBoxXY.Checked

        Dim Write_Eles As Boolean
        ' Write_Eles controls the per-run .gen file and, together with WriteE, the .hys and .hld
        ' files. Write_GLO controls the per-run .glo file. Both boxes are read once here and held
        ' in locals for the whole batch.
        Write_Eles = CheckBoxAll.Checked

        Dim Write_GLO As Boolean
        Write_GLO = CheckBoxGlo.Checked

        ' Unlike the locals above, UseOrigin and Noscale are assigned without a declaration in
        ' this method, so they are shared state. UseOrigin decides whether each intensity line
        ' holds one number or three. Noscale makes every run use the unscaled record and gives the
        ' level dimension of the result arrays a single column.
        UseOrigin = CheckBoxOri.Checked
        Noscale = CheckBoxNS.Checked

        ' Nm, Ne and Na are taken straight from the list counts. Nm and Ne must be at least one.
        ' Na may be zero only when scaling is off, as the checks below enforce. The product Nm ×
        ' Ne later sets the outer progress bar's range.
        Nm = ListBoxStructure.Items.Count
        Ne = ListBoxEq.Items.Count
        Na = ListBoxA.Items.Count

        ' These two checks come before any array is sized. Without them, Nm - 1 or Ne - 1 would be
        ' -1 in the ReDim lines below, and the later loops would have nothing to run.
        If Nm <= 0 Then
            MessageBox.Show("Must load model files!")
            Exit Sub
        End If
        If Ne <= 0 Then
            MessageBox.Show("Must load earthquake files!")
            Exit Sub
        End If

        ' Mfile and Eqfile hold zero-based copies of the list entries, so model K and earthquake K
        ' of the one-based loops live at index K - 1. The same offset is used in every result
        ' array, while the M and E numbers in the output file names keep the one-based value.
        ReDim Mfile(Nm - 1)
        ReDim Eqfile(Ne - 1)

        Dim Ax(), Ay(), Az() As Single
        ' The level arrays exist only when the list has entries. With scaling off and an empty
        ' list they stay unallocated. That does no harm, because the level loops and the log table
        ' then run from 1 to 0 and never index them.
        If Na > 0 Then
            ReDim Ax(Na - 1)
            ReDim Ay(Na - 1)
            ReDim Az(Na - 1)
        Else
            If Noscale = False Then
                MessageBox.Show("Must enter intensity scaling array!")
                Exit Sub
            End If
        End If

        Dim K, I, J, M, N As Integer
        For K = 1 To Nm
            Mfile(K - 1) = ListBoxStructure.Items(K - 1)
        Next K
        For K = 1 To Ne
            Eqfile(K - 1) = ListBoxEq.Items(K - 1)
        Next K

        ' check the A
        Dim TmpAx() As Single

        ' In this mode each list line is one number, converted directly into Ax. Ay and Az are set
        ' to -1, but the scaling code ignores them here and applies the X factor to all three
        ' components. A record whose X and Y figures are 0.2 and 0.1 therefore keeps that
        ' two-to-one ratio at every level.
        If UseOrigin = True Then
            For I = 1 To Na
                Ax(I - 1) = ListBoxA.Items(I - 1)
                Ay(I - 1) = -1 ' special flag, equals ax's of 
                Az(I - 1) = -1
            Next I
        Else
            For I = 1 To Na
                ' LineToArray1 splits each line, and its first three values become the X, Y and Z
                ' levels of that row. A line must therefore yield at least three values; any
                ' further values are not read.
                TmpAx = LineToArray1(ListBoxA.Items(I - 1))
                Ax(I - 1) = TmpAx(0)
                Ay(I - 1) = TmpAx(1)
                Az(I - 1) = TmpAx(2)
            Next I
        End If

        ' When the name box is empty, the name falls back to one built from the current date and
        ' time. That name goes through the same file-name check as a typed one before any file is
        ' created.
        If TextBoxScrName.Text <> "" Then
            ScriptName = TextBoxScrName.Text
        Else
            ScriptName = "MIDA" & Date.Now.ToString()
        End If

        Dim recfilename As String

        recfilename = ScriptName
        ' Every output file starts with this name. For a name "run1", model 2, earthquake 3 and
        ' level 1, the scaled element file is "run1M2E3I1.gen", the log is "run1.log" and the
        ' report is "run1.MDA".
        If IsFilename(recfilename) = False Then recfilename = MakeFname(recfilename)
        ' The output files are named with the cleaned name.
        ScriptName = recfilename

        ' Every output path is built by plain concatenation of CurrentPath, ScriptName and a
        ' suffix. Without a final backslash, the script name would be glued onto the folder's own
        ' name instead of going inside the folder.
        If (CurrentPath.Substring(CurrentPath.Length - 1) <> "\") Then
            CurrentPath = CurrentPath & "\"
        End If


        ' ModelType starts at -1 as a "nothing chosen" marker. The four checks run in sequence
        ' without Else, so if more than one button were checked the last one tested would win,
        ' RB21 over RBsap and RBsap over RBSAWS. The Select statements below map 0 to Model20, 1
        ' to Full3Dof, 2 to ModelShearbld and 3 to Model21.
        ModelType = -1
        ' check if SAP model
        If RBshear.Checked Then ModelType = 2
        If RBSAWS.Checked Then ModelType = 1
        If RBsap.Checked Then ModelType = 0
        If RB21.Checked Then ModelType = 3

        ' check if all the file is in same type
        Dim PassCheck As Boolean = True
        If ModelType = -1 Then
            MessageBox.Show("Need to select a model type!")
            Exit Sub
        Else
            ' check model type
            Dim tmpFileType As String
            ' Each model file's last three characters, lowercased, must be "sbd" for the shear
            ' building and "sap" for the other three types. So "tower.SAP" passes for types 0, 1
            ' and 3 but fails for type 2. A failing file clears PassCheck, and the loop still runs
            ' to the end.
            For I = 1 To Nm
                tmpFileType = Mfile(I - 1).Substring(Mfile(I - 1).Length - 3)

                If tmpFileType.ToLower <> "sbd" And ModelType = 2 Then PassCheck = False
                If tmpFileType.ToLower <> "sap" And ModelType <> 2 Then PassCheck = False

            Next
        End If


        ' One mismatched file is enough to stop the run here, before the log or any result file
        ' has been opened.
        If PassCheck = False Then
            MessageBox.Show("All the models must be the model type you have specified!")
            Exit Sub
        End If

        Dim F As StreamWriter
        ' The log is opened without append, so a log from an earlier run with the same name is
        ' replaced. It is closed before the analysis starts, so it stays complete even if a later
        ' model or earthquake file fails to load.
        F = New StreamWriter(CurrentPath & ScriptName & ".log")
        ' write to file
        F.WriteLine("This is the log for the analysis: " & ScriptName)
        ' The log shows the numeric code rather than a type name. 0 to 3 match the order of the
        ' Select Case blocks further down.
        F.WriteLine("Model type:" & ModelType)
        F.WriteLine("Toal number of models analyzed:" & Nm)
        F.WriteLine("  Model file:")
        For K = 1 To Nm
            F.WriteLine(K & ": " & Mfile(K - 1))
        Next
        F.WriteLine()
        F.WriteLine("Toal number of earthquakes analyzed:" & Ne)
        F.WriteLine("  Earthquake file:")
        For K = 1 To Ne
            F.WriteLine(K & ": " & Eqfile(K - 1))
        Next
        F.WriteLine()
        F.WriteLine()
        ' Format with "e4" prints the value in scientific notation. The level table further down
        ' uses "e3", one digit fewer.
        F.WriteLine("Damping ratio for the analysis: " & Format(Dratio, "e4"))
        F.WriteLine("Time step for the analysis: " & Format(Dt, "e4"))

        ' The wording depends on the type because the shear building receives a single horizontal
        ' record, chosen by the switch. The other types receive both X and Y, in swapped or normal
        ' order.
        If Xswitch Then
            F.WriteLine()
            If ModelType = 1 Or ModelType = 0 Or ModelType = 3 Then
                F.WriteLine("The earthquake X-Y has been switched to apply on the Y-X axis of the model")
            End If

            If ModelType = 2 Then
                F.WriteLine("The earthquake X-Y has been switched so Y accel is applied to the model")
            End If

        Else
            F.WriteLine()
            If ModelType = 1 Or ModelType = 0 Or ModelType = 3 Then
                F.WriteLine("The earthquake X-Y was applied on the X-Y axis of the model")
            End If

            If ModelType = 2 Then
                F.WriteLine("The earthquake X accel is applied to the model")
            End If

        End If

        F.WriteLine()
        F.WriteLine("Averaging time interval for maximum acceleration: " & AveT)
        ' The scaling description reads UsePga, SaTn and SaDratio, which are set outside this
        ' method. The same three values decide, in each level loop below, whether levels are
        ' treated as peak accelerations directly or converted through SaToPga.
        If Noscale Then
            F.WriteLine()
            F.WriteLine("No scaling of the earthquakes, the original records were used.")
        Else
            F.WriteLine()
            If UsePga = False Then
                F.WriteLine("Earthquake Scaling: Spectral acceleration was used in the analysis:")
                F.WriteLine("Period: " & Format(SaTn, "e4"))
                F.WriteLine("Damping ratio: " & Format(SaDratio, "e4"))
            Else
                F.WriteLine("Earthquake Scaling: Peak Ground Acceleration (PGA) was used in the analysis:")
            End If

        End If

        F.WriteLine()
        F.WriteLine("Toal number of intensity levels analyzed:" & Na)
        F.WriteLine("No." & ControlChars.Tab & "Ax        " & ControlChars.Tab & "Ay        " & ControlChars.Tab & "Az        ")
        For K = 1 To Na
            ' One row per level, numbered from 1. In one-number mode the Ay and Az columns show
            ' the -1 marker that the following note explains.
            F.WriteLine(K & vbTab & Format(Ax(K - 1), "e3") & vbTab & Format(Ay(K - 1), "e3") & vbTab & Format(Az(K - 1), "e3"))
        Next
        F.WriteLine("*Note: Ay, Az equals -1 means record is scaled according to Ax while keeping the original Ax-Ay-Az PGA ratio.")

        ' F is closed and cleared before reuse. The same variable later opens each per-run file in
        ' turn and finally the report, so each file must be closed before the next New.
        F.Close()
        F = Nothing


        ' construct the model
        ' all models follow the same track
        ' specific code will works on different models
        ' arrays
        Dim Model0() As Model20
        Dim Model1() As Full3Dof
        Dim Model2() As ModelShearbld
        Dim Model3() As Model21

        ' Only the array for the chosen type is sized, with one slot per model file. The other
        ' three stay unallocated and are indexed only inside the Case for their own type, both in
        ' the analysis and in the report. Case Else cannot be reached after the type check above.
        Select Case ModelType
            Case 0
                ReDim Model0(0 To Nm - 1)
            Case 1
                ReDim Model1(0 To Nm - 1)
            Case 2
                ReDim Model2(0 To Nm - 1)
            Case 3
                ReDim Model3(0 To Nm - 1)
            Case Else
                MessageBox.Show("model type error!")
                Exit Sub
        End Select

        ' define the result array
        ' in: frm, fx, g, ieq, ia
        ' [][][]()()(,)


#Region "definte the large matrix used to store results"

        ' The result arrays are jagged: the first index is the model and, once the loop below has
        ' run, the second is the earthquake. The innermost arrays are left unsized here. Their row
        ' count depends on the storeys, walls and hold-downs of each built model, and their column
        ' count on whether scaling is on, so they are sized inside the analysis loop for each
        ' pair.
        ReDim GDI(0 To Nm - 1)
        ReDim GMaxX(0 To Nm - 1)
        ReDim GMaxDx(0 To Nm - 1)
        ReDim GMaxF(0 To Nm - 1)
        ReDim GMaxA(0 To Nm - 1)
        ReDim GMaxAv(0 To Nm - 1)

        ReDim LMaxX(0 To Nm - 1)
        ReDim LHysE(0 To Nm - 1)
        ReDim LwallDI(0 To Nm - 1)
        ReDim LMaxF(0 To Nm - 1)


        ' Hold-down and FPS result arrays are created only for types 0 and 3. For types 1 and 2
        ' they stay unallocated, and the report's hold-down and FPS sections write nothing for
        ' those types.
        If ModelType = 0 Or ModelType = 3 Then
            ReDim LMaxXH(0 To Nm - 1)
            ReDim LMaxFH(0 To Nm - 1)
            ReDim LMinXH(0 To Nm - 1)
            ReDim LMinFH(0 To Nm - 1)
            ReDim FPS_X(0 To Nm - 1)
            ReDim FPS_Y(0 To Nm - 1)
            ReDim FPS_FX(0 To Nm - 1)
            ReDim FPS_FY(0 To Nm - 1)

        End If

        ' Each model gets one empty slot per earthquake, so every (model, earthquake) pair has a
        ' place before any analysis starts.
        For I = 1 To Nm
            ReDim GDI(I - 1)(0 To Ne - 1)
            ReDim GMaxX(I - 1)(0 To Ne - 1)
            ReDim GMaxDx(I - 1)(0 To Ne - 1)
            ReDim GMaxF(I - 1)(0 To Ne - 1)
            ReDim GMaxA(I - 1)(0 To Ne - 1)
            ReDim GMaxAv(I - 1)(0 To Ne - 1)

            ReDim LMaxX(I - 1)(0 To Ne - 1)
            ReDim LHysE(I - 1)(0 To Ne - 1)
            ReDim LwallDI(I - 1)(0 To Ne - 1)
            ReDim LMaxF(I - 1)(0 To Ne - 1)

            If ModelType = 0 Or ModelType = 3 Then
                ReDim LMaxXH(I - 1)(0 To Ne - 1)
                ReDim LMaxFH(I - 1)(0 To Ne - 1)
                ReDim LMinXH(I - 1)(0 To Ne - 1)
                ReDim LMinFH(I - 1)(0 To Ne - 1)
                ReDim FPS_X(I - 1)(0 To Ne - 1)
                ReDim FPS_Y(I - 1)(0 To Ne - 1)
                ReDim FPS_FX(I - 1)(0 To Ne - 1)
                ReDim FPS_FY(I - 1)(0 To Ne - 1)
            End If
        Next

#End Region

        '*****************************************************
        '
        '    Start analysis
        '
        '******************************************************
        ' apply the method (loop) on all the model and earthquake
        Dim dftEq(,) As Single
        ' tmpEqResult is the summary that EqStatus returns for the current record. This method
        ' reads elements 1, 2 and 3, the per-component figures that each level is divided by and
        ' that the zero checks guard. It also reads element 7, which is used as the record's
        ' sample interval.
        Dim tmpEqResult() As Single
        ' dftEqX, dftEqY and dftEqZ hold the raw components copied out of the loaded record. The
        ' arrays ending in s are fresh scaled copies rebuilt for every level, so the raw arrays
        ' are never altered and each level scales from the original values.
        Dim dftEqX(), dftEqY(), dftEqZ() As Single
        Dim dftEqXs(), dftEqYs(), dftEqZs() As Single
        Dim tmpEqDt As Single
        ' accTn is worked out once per earthquake from that record's sample interval and Dt. It is
        ' then passed unchanged to every AnalysisNB call for that earthquake.
        Dim accTn As Integer

        ' setup the progress bar
        ProgressBar3.Minimum = 0
        ' The outer bar counts finished (model, earthquake) pairs, not single analyses. With 2
        ' models, 3 earthquakes and 4 levels its range is 6, and it advances once after all four
        ' levels of a pair. ProgressBar1 is handed to AnalysisNB for progress within one run.
        ProgressBar3.Maximum = Nm * Ne
        ProgressBar3.Value = 0
        ProgressBar3.Refresh()

        Select Case ModelType
            Case 0
                ' Each model file is loaded into the shared housefile and built into its Model20
                ' once. That same object then serves every earthquake and level, and Initialize is
                ' called before each of those analyses.
                For I = 1 To Nm
                    ' construct the sap data
                    housefile = New house
                    ' A load failure stops the whole batch. The log is already written, but
                    ' results of the models handled before this one stay only in memory, because
                    ' the .MDA report is written after all loops.
                    If housefile.LoadfromSap(Mfile(I - 1)) = False Then
                        MessageBox.Show("file load error at " & Mfile(I - 1), "Error")
                        Exit Sub
                    End If
                    Model0(I - 1) = New Model20
                    Model0(I - 1).Construct(housefile)
                    ' setup parameters
                    Model0(I - 1).AveDt = AveT
                    ' analysis begin
                    For J = 1 To Ne
                        ' load the earthquake
                        dftEq = loadEq2(Eqfile(J - 1))
                        ' The record is loaded again for every model, since this loop sits inside
                        ' the model loop. EqStatus supplies the figures for the zero check, the
                        ' scaling and the sample interval.
                        tmpEqResult = EqStatus(dftEq)

                        ' With scaling on, a zero X figure would turn the X factor into a division
                        ' by zero. With the no-scale box checked that figure is never divided by,
                        ' so the record is accepted.
                        If tmpEqResult(1) = 0.0F And Not CheckBoxNS.Checked = True Then
                            MessageBox.Show(Eqfile(J - 1) & " Ax is constant 0, please check your file!")
                            Exit Sub
                        End If

                        ' The loaded record is a two-dimensional array whose second index is the
                        ' sample. Its rows 1, 2 and 3 are copied into the X, Y and Z arrays, and
                        ' row 0 is not read here. All three arrays get the record's full length.
                        ReDim dftEqX(0 To UBound(dftEq, 2))
                        ReDim dftEqY(0 To UBound(dftEq, 2))
                        ReDim dftEqZ(0 To UBound(dftEq, 2))
                        tmpEqDt = tmpEqResult(7)
                        ' accTn is one more than the whole part of the record interval divided by
                        ' Dt. A 0.02 s record with Dt 0.005 gives 4, so accTn is 5. A 0.01 s
                        ' record with Dt 0.004 gives 2.5, truncated by Fix to 2, so 3. If Dt
                        ' exceeds the record interval, the quotient truncates to 0 and accTn is 1.
                        accTn = CInt(1 + Fix(tmpEqDt / Dt))
                        For M = 0 To UBound(dftEqX)
                            dftEqX(M) = dftEq(1, M)
                            dftEqY(M) = dftEq(2, M)
                            dftEqZ(M) = dftEq(3, M)
                        Next
                        ' With scaling on, the pair's result arrays get one column per level. The
                        ' Else branch further down gives them a single column instead, and the
                        ' report reads the column count back from the arrays themselves.
                        If Noscale = False Then
                            ' Matrix form:
                            ' two sets
                            Dim TotalStory As Integer, TotalWallno As Integer, TotalHoldno As Integer, TotalFPSno As Integer
                            ' These counts come from the built model and size the rows.
                            ' TotalWallno and TotalHoldno are reused further down as running row
                            ' counters, so they must be read here, before the level loop resets
                            ' them.
                            TotalStory = Model0(I - 1).StoryNumber
                            TotalWallno = Model0(I - 1).TotalWno
                            TotalHoldno = Model0(I - 1).TotalHno
                            TotalFPSno = Model0(I - 1).FPSnumber

                            ' hold down  one set
                            If Model0(I - 1).haveFPS = True Then
                                ' With FPS, the global arrays get one extra six-row block. For 2
                                ' storeys that is (2 + 1) × 6 = 18 rows, 0 to 17, and the report
                                ' prints rows 0 to 5 under the "-base" headings. A wall or
                                ' hold-down count of zero gives an upper bound of -1, an empty
                                ' first dimension.
                                ReDim GDI(I - 1)(J - 1)(0 To Na - 1)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To Na - 1)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)

                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ' The four FPS arrays are sized only when the model reports at
                                ' least one FPS element. Their rows are FPS elements, not storey
                                ' components.
                                If TotalFPSno > 0 Then
                                    ReDim FPS_X(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_Y(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_FX(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_FY(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                End If
                            Else ' no holddown
                                ' Without FPS there is no extra block, so 3 storeys give 3 × 6 =
                                ' 18 rows. The FPS arrays are not sized in this branch, and the
                                ' report prints FPS results only when haveFPS is True.
                                ReDim GDI(I - 1)(J - 1)(0 To Na - 1)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To Na - 1)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To Na - 1)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ' and last when there is columns but no wall elements
                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                            End If

                            ' For each level, the wall and hold-down counters restart at 0,
                            ' because they are the row that each element's result goes to. They
                            ' climb in storey-then-element order, and the report walks the same
                            ' order to label its rows.
                            For K = 1 To Na
                                TotalWallno = 0
                                TotalHoldno = 0
                                ' The names do not follow the axes. Ax2 is the X factor, Ax1 the Y
                                ' factor and Ax3 the Z factor, as the loop that builds the scaled
                                ' records shows.
                                Dim Ax2, Ax1, Ax3 As Single
                                ' With peak-acceleration scaling, a factor is the requested level
                                ' divided by the record's figure for that component. A level of
                                ' 0.4 on a record whose X figure is 0.2 gives Ax2 = 2, which
                                ' doubles every X sample before the Gravity conversion.
                                If UsePga = True Then
                                    ' make sure that Ax is in g
                                    If UseOrigin = True Then
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)

                                        ' A component whose figure is zero keeps a factor of 1
                                        ' instead of being divided by zero. The X figure needs no
                                        ' such guard because a zero X figure was already refused
                                        ' above.
                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = Ay(K - 1) / tmpEqResult(2)
                                        End If

                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = Az(K - 1) / tmpEqResult(3)
                                        End If

                                    End If
                                Else
                                    ' With spectral scaling, the entered value goes through
                                    ' SaToPga together with the period SaTn, the damping SaDratio,
                                    ' the raw component and its sample interval. The result is
                                    ' divided by the same figure as in the peak branch. In
                                    ' one-number mode only the X record's result is used, and it
                                    ' serves for all three factors.
                                    If UseOrigin = True Then

                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else ' multiple Ax, so mutiple Ax stands for Sa@T, Ay, Az is PGA. or Ax, Ax, is Sa@T, Ax, Az is pga, according to the existance of these two numbers
                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = SaToPga(Ay(K - 1), SaTn, SaDratio, dftEqY, tmpEqDt) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = SaToPga(Az(K - 1), SaTn, SaDratio, dftEqZ, tmpEqDt) / tmpEqResult(3)
                                        End If

                                    End If

                                End If
                                ' The scaled arrays are recreated for every level, so each level
                                ' starts again from the raw record. Each sample becomes factor ×
                                ' raw × Gravity; for example, factor 2 and a raw value of 0.1 give
                                ' 0.2 Gravity.
                                ReDim dftEqXs(0 To UBound(dftEqX))
                                ReDim dftEqYs(0 To UBound(dftEqY))
                                ReDim dftEqZs(0 To UBound(dftEqZ))
                                For M = 0 To UBound(dftEqXs)
                                    dftEqXs(M) = Ax2 * dftEqX(M) * Gravity
                                    dftEqYs(M) = Ax1 * dftEqY(M) * Gravity

                                    ' The vertical record also carries the Gswitch shift. With the
                                    ' box checked and Ax3 = 1, a raw Z sample of 0 becomes minus
                                    ' one Gravity, and a raw 0.5 becomes minus half a Gravity.
                                    dftEqZs(M) = Ax3 * dftEqZ(M) * Gravity - Gswitch * Gravity
                                Next
                                ' start estimation
                                ' initialization the model
                                Model0(I - 1).Initialize()

                                ' The X–Y swap happens only here, in the argument order. The
                                ' scaled arrays and factors keep their own axes, so the log and
                                ' file names stay the same whether or not the switch is on.
                                If Xswitch = True Then
                                    Model0(I - 1).AnalysisNB(dftEqYs, dftEqXs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                Else
                                    Model0(I - 1).AnalysisNB(dftEqXs, dftEqYs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                End If

                                ' With FPS, the storey loop runs one block past TotalStory. Row (M
                                ' - 1) × 6 + N is both the array row and the index passed to each
                                ' getter, so storey block 2, component 3 is row 9 on both sides.
                                If Model0(I - 1).haveFPS = True Then
                                    GDI(I - 1)(J - 1)(K - 1) = Model0(I - 1).GetHouseDI(Cdrift)

                                    For M = 1 To TotalStory + 1
                                        ' get the results from Model 0

                                        For N = 0 To 5
                                            ' loop on the 6 DOF

                                            GMaxX(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxX((M - 1) * 6 + N)
                                            GMaxDx(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxDX((M - 1) * 6 + N)
                                            GMaxF(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxF((M - 1) * 6 + N)
                                            GMaxA(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxA((M - 1) * 6 + N)
                                            GMaxAv(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalAverageMaxA((M - 1) * 6 + N)
                                        Next
                                        ' The pass with M = TotalStory + 1 reads only global
                                        ' values. Wallno and Holdno are read for storeys 1 to
                                        ' TotalStory only.
                                        If M <= TotalStory Then
                                            ' there is wall in story m
                                            For N = 1 To Model0(I - 1).Wallno(M)
                                                ' loop on wall
                                                LMaxX(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallMaxX(M, N)
                                                LHysE(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallHystericE(M, N)
                                                LwallDI(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallDI(M, N, Cdrift)
                                                LMaxF(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallMaxF(M, N)
                                                ' Walls of all storeys share one running row. Storey
                                                ' 1's walls take the first rows and storey 2's
                                                ' continue after them, so with two walls on storey
                                                ' 1, the first wall of storey 2 lands on row 2.
                                                TotalWallno = TotalWallno + 1
                                            Next
                                            For N = 1 To Model0(I - 1).Holdno(M)
                                                LMaxXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMaxX(M, N)
                                                LMaxFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMaxF(M, N)
                                                LMinXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMinX(M, N)
                                                LMinFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMinF(M, N)

                                                ' Hold-downs have their own running row, independent
                                                ' of the wall counter. With one hold-down per
                                                ' storey, storey 3's hold-down is row 2.
                                                TotalHoldno = TotalHoldno + 1
                                            Next

                                        End If
                                    Next
                                    ' do we have FPS?
                                    If TotalFPSno > 0 Then
                                        ' The getters number FPS elements from 1, while the arrays
                                        ' store them from row 0.
                                        For M = 1 To TotalFPSno
                                            FPS_X(I - 1)(J - 1)(M - 1, K - 1) = Model0(I - 1).GetFPS_MaxX(M)
                                            FPS_Y(I - 1)(J - 1)(M - 1, K - 1) = Model0(I - 1).GetFPS_MaxY(M)
                                            FPS_FX(I - 1)(J - 1)(M - 1, K - 1) = Model0(I - 1).GetFPS_MaxFX(M)
                                            FPS_FY(I - 1)(J - 1)(M - 1, K - 1) = Model0(I - 1).GetFPS_MaxFY(M)
                                        Next
                                    End If
                                Else

                                    ' Without FPS, the storey loop covers exactly TotalStory
                                    ' blocks, and every storey is read for walls and hold-downs.
                                    GDI(I - 1)(J - 1)(K - 1) = Model0(I - 1).GetHouseDI(Cdrift)

                                    For M = 1 To TotalStory
                                        ' get the results from Model 0

                                        For N = 0 To 5
                                            ' loop on the 6 DOF

                                            GMaxX(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxX((M - 1) * 6 + N)
                                            GMaxDx(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxDX((M - 1) * 6 + N)
                                            GMaxF(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxF((M - 1) * 6 + N)
                                            GMaxA(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalMaxA((M - 1) * 6 + N)
                                            GMaxAv(I - 1)(J - 1)((M - 1) * 6 + N, K - 1) = Model0(I - 1).GetGlobalAverageMaxA((M - 1) * 6 + N)
                                        Next

                                        For N = 1 To Model0(I - 1).Wallno(M)
                                            ' loop on wall
                                            LMaxX(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallMaxX(M, N)
                                            LHysE(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallHystericE(M, N)
                                            LwallDI(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallDI(M, N, Cdrift)
                                            LMaxF(I - 1)(J - 1)(TotalWallno, K - 1) = Model0(I - 1).GetWallMaxF(M, N)
                                            TotalWallno = TotalWallno + 1
                                        Next
                                        For N = 1 To Model0(I - 1).Holdno(M)
                                            LMaxXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMaxX(M, N)
                                            LMaxFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMaxF(M, N)
                                            LMinXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMinX(M, N)
                                            LMinFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model0(I - 1).GetHoldMinF(M, N)

                                            TotalHoldno = TotalHoldno + 1
                                        Next

                                    Next

                                End If

                                ' write the results to files?
                                If Write_Eles = True Then
                                    ' write to file
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".gen", False)
                                    ' Each scaled run gets its own files, named by model,
                                    ' earthquake and level. They are opened without append, so a
                                    ' rerun with the same script name replaces them.
                                    Model0(I - 1).SaveGen(F)
                                    F.Close()
                                    F = Nothing
                                    ' The hysteresis and hold-down files are written only when
                                    ' WriteE is set. WriteE is the same flag handed to AnalysisNB
                                    ' above.
                                    If WriteE Then
                                        F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hys", False)
                                        Model0(I - 1).SaveHys(F)
                                        F.Close()
                                        F = Nothing
                                        F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hld", False)
                                        Model0(I - 1).SaveHold(F)
                                        F.Close()
                                        F = Nothing
                                    End If

                                End If

                                ' The .glo file does not depend on the element-file box. Either,
                                ' both or neither kind may be written for a run.
                                If Write_GLO = True Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".glo", False)
                                    Model0(I - 1).SaveGlo(F)
                                    F.Close()
                                    F = Nothing

                                End If

                            Next
                        Else ' just one for eathquake (not scaled)
                            ' the code will take different approach for the global results
                            ' save it in a 1x n array(n is the number of intensity levels). the code is old
                            Dim TotalStory As Integer, TotalWallno As Integer, TotalHoldno As Integer, TotalFPSno As Integer
                            ' Without scaling there is one analysis per pair, so every result
                            ' array gets a single column, index 0, and the level part is dropped
                            ' from the file names.
                            TotalStory = Model0(I - 1).StoryNumber
                            TotalWallno = Model0(I - 1).TotalWno
                            TotalHoldno = Model0(I - 1).TotalHno
                            TotalFPSno = Model0(I - 1).FPSnumber

                            If Model0(I - 1).haveFPS = True Then
                                ReDim GDI(I - 1)(J - 1)(0 To 0)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To 0)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To 0)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To 0)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To 0)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory + 1) * 6 - 1, 0 To 0)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ' new fields
                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)

                                If TotalFPSno > 0 Then
                                    ReDim FPS_X(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_Y(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_FX(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_FY(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                End If
                            Else ' no holddown
                                ReDim GDI(I - 1)(J - 1)(0 To 0)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To 0)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To 0)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To 0)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To 0)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory) * 6 - 1, 0 To 0)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ' and last when there is columns but no wall elements
                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)

                            End If

                            ' The unscaled record is only converted by Gravity and given the
                            ' Gswitch shift. The levels list plays no part here.
                            ReDim dftEqXs(0 To UBound(dftEqX))
                            ReDim dftEqYs(0 To UBound(dftEqY))
                            ReDim dftEqZs(0 To UBound(dftEqZ))
                            For M = 0 To UBound(dftEqXs)
                                dftEqXs(M) = dftEqX(M) * Gravity
                                dftEqYs(M) = dftEqY(M) * Gravity

                                dftEqZs(M) = dftEqZ(M) * Gravity - Gswitch * Gravity
                            Next
                            ' initialization the model
                            Model0(I - 1).Initialize()

                            If Xswitch = True Then
                                Model0(I - 1).AnalysisNB(dftEqYs, dftEqXs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            Else
                                Model0(I - 1).AnalysisNB(dftEqXs, dftEqYs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            End If

                            ' Until this point the counters held the model totals used for sizing.
                            ' They are reset only after sizing, so they can serve as row counters
                            ' for this single run.
                            TotalWallno = 0
                            TotalHoldno = 0
                            If Model0(I - 1).haveFPS = True Then
                                GDI(I - 1)(J - 1)(0) = Model0(I - 1).GetHouseDI(Cdrift)

                                For M = 1 To TotalStory + 1
                                    ' get the results from Model 0

                                    For N = 0 To 5
                                        ' loop on the 6 DOF

                                        GMaxX(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxX((M - 1) * 6 + N)
                                        GMaxDx(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxDX((M - 1) * 6 + N)
                                        GMaxF(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxF((M - 1) * 6 + N)
                                        GMaxA(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxA((M - 1) * 6 + N)
                                        GMaxAv(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalAverageMaxA((M - 1) * 6 + N)

                                    Next
                                    ' Same storey-then-element order as in the scaled branch,
                                    ' writing into column 0.
                                    If M <= TotalStory Then
                                        ' there is wall in story m
                                        For N = 1 To Model0(I - 1).Wallno(M)
                                            ' loop on wall
                                            LMaxX(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallMaxX(M, N)
                                            LHysE(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallHystericE(M, N)
                                            LwallDI(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallDI(M, N, Cdrift)
                                            LMaxF(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallMaxF(M, N)
                                            TotalWallno = TotalWallno + 1
                                        Next
                                        For N = 1 To Model0(I - 1).Holdno(M)
                                            LMaxXH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMaxX(M, N)
                                            LMaxFH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMaxF(M, N)
                                            LMinXH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMinX(M, N)
                                            LMinFH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMinF(M, N)

                                            TotalHoldno = TotalHoldno + 1
                                        Next
                                    End If
                                Next
                                ' do we have FPS?
                                If TotalFPSno > 0 Then
                                    For M = 1 To TotalFPSno
                                        FPS_X(I - 1)(J - 1)(M - 1, 0) = Model0(I - 1).GetFPS_MaxX(M)
                                        FPS_Y(I - 1)(J - 1)(M - 1, 0) = Model0(I - 1).GetFPS_MaxY(M)
                                        FPS_FX(I - 1)(J - 1)(M - 1, 0) = Model0(I - 1).GetFPS_MaxFX(M)
                                        FPS_FY(I - 1)(J - 1)(M - 1, 0) = Model0(I - 1).GetFPS_MaxFY(M)
                                    Next
                                End If

                            Else
                                GDI(I - 1)(J - 1)(0) = Model0(I - 1).GetHouseDI(Cdrift)
                                For M = 1 To TotalStory
                                    ' get the results from Model 0

                                    For N = 0 To 5
                                        ' loop on the 6 DOF

                                        GMaxX(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxX((M - 1) * 6 + N)
                                        GMaxDx(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxDX((M - 1) * 6 + N)
                                        GMaxF(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxF((M - 1) * 6 + N)
                                        GMaxA(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalMaxA((M - 1) * 6 + N)
                                        GMaxAv(I - 1)(J - 1)((M - 1) * 6 + N, 0) = Model0(I - 1).GetGlobalAverageMaxA((M - 1) * 6 + N)

                                    Next

                                    For N = 1 To Model0(I - 1).Wallno(M)
                                        ' loop on wall
                                        LMaxX(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallMaxX(M, N)
                                        LHysE(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallHystericE(M, N)
                                        LwallDI(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallDI(M, N, Cdrift)
                                        LMaxF(I - 1)(J - 1)(TotalWallno, 0) = Model0(I - 1).GetWallMaxF(M, N)
                                        TotalWallno = TotalWallno + 1
                                    Next
                                    For N = 1 To Model0(I - 1).Holdno(M)
                                        LMaxXH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMaxX(M, N)
                                        LMaxFH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMaxF(M, N)
                                        LMinXH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMinX(M, N)
                                        LMinFH(I - 1)(J - 1)(TotalHoldno, 0) = Model0(I - 1).GetHoldMinF(M, N)

                                        TotalHoldno = TotalHoldno + 1
                                    Next

                                Next

                            End If

                            ' write the results to files?
                            If Write_Eles = True Then
                                ' write to file
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".gen", False)

                                ' Unscaled runs leave out the level part of the name: model 2,
                                ' earthquake 3 gives "run1M2E3.gen" for a script named "run1".
                                Model0(I - 1).SaveGen(F)
                                F.Close()
                                F = Nothing
                                If WriteE Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hys", False)
                                    Model0(I - 1).SaveHys(F)
                                    F.Close()
                                    F = Nothing
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hld", False)
                                    Model0(I - 1).SaveHold(F)
                                    F.Close()
                                    F = Nothing
                                End If

                            End If
                            If Write_GLO = True Then
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".glo", False)
                                Model0(I - 1).SaveGlo(F)
                                F.Close()
                                F = Nothing
                            End If

                        End If
                        ' One step per finished (model, earthquake) pair, after all its levels or
                        ' after its single unscaled run.
                        ProgressBar3.Value = ProgressBar3.Value + 1
                        ProgressBar3.Refresh()
                    Next
                Next
            ' Full3Dof models come from the same SAP loader as type 0 but have no hold-down or FPS
            ' results. Their global rows form three blocks instead of six components per storey.
            Case 1
                ' loop for model 1
                For I = 1 To Nm
                    ' construct the sap data
                    housefile = New house
                    If housefile.LoadfromSap(Mfile(I - 1)) = False Then
                        MessageBox.Show("file load error at " & Mfile(I - 1), "Error")
                        Exit Sub
                    End If
                    Model1(I - 1) = New Full3Dof
                    Model1(I - 1).Construct(housefile)
                    ' setup parameters
                    Model1(I - 1).AveDt = AveT
                    ' analysis begin
                    For J = 1 To Ne
                        ' load the earthquake
                        dftEq = loadEq2(Eqfile(J - 1))
                        tmpEqResult = EqStatus(dftEq)
                        ' Same zero check as for type 0, skipped when the no-scale box is checked.
                        If tmpEqResult(1) = 0.0F And Not CheckBoxNS.Checked = True Then
                            MessageBox.Show(Eqfile(J - 1) & " Ax is constant 0, please check your file!")
                            Exit Sub
                        End If

                        ReDim dftEqX(0 To UBound(dftEq, 2))
                        ReDim dftEqY(0 To UBound(dftEq, 2))
                        ReDim dftEqZ(0 To UBound(dftEq, 2))
                        tmpEqDt = tmpEqResult(7)
                        ' Same step count as for type 0: 1 plus the truncated ratio of the record
                        ' interval to Dt.
                        accTn = CInt(1 + Fix(tmpEqDt / Dt))
                        For M = 0 To UBound(dftEqX)
                            dftEqX(M) = dftEq(1, M)
                            dftEqY(M) = dftEq(2, M)
                            dftEqZ(M) = dftEq(3, M)
                        Next
                        If Noscale = False Then
                            ' Matrix form:
                            ' two sets
                            Dim TotalStory As Integer, TotalWallno As Integer
                            ' Only the storey and wall counts are needed for this type.
                            TotalStory = Model1(I - 1).StoryNumber
                            TotalWallno = Model1(I - 1).TotalWno

                            ReDim GDI(I - 1)(J - 1)(0 To Na - 1)
                            ' Rows form three consecutive blocks of TotalStory: 0 to S - 1, then S
                            ' to 2S - 1, then 2S to 3S - 1. They match the X, Y and R column
                            ' groups in the report.
                            ReDim GMaxX(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To Na - 1)
                            ReDim GMaxDx(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To Na - 1)
                            ReDim GMaxF(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To Na - 1)
                            ReDim GMaxA(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To Na - 1)
                            ReDim GMaxAv(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To Na - 1)

                            ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                            ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                            ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                            ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)

                            For K = 1 To Na
                                ' Only the wall counter is reset for each level, since this type
                                ' has no hold-downs.
                                TotalWallno = 0
                                Dim Ax2, Ax1, Ax3 As Single
                                If UsePga = True Then
                                    ' make sure that Ax is in g
                                    If UseOrigin = True Then
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)

                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = Ay(K - 1) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = Az(K - 1) / tmpEqResult(3)
                                        End If
                                    End If
                                Else
                                    If UseOrigin = True Then

                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else ' multiple Ax, so mutiple Ax stands for Sa@T, Ay, Az is PGA. or Ax, Ax, is Sa@T, Ax, Az is pga, according to the existance of these two numbers
                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = SaToPga(Ay(K - 1), SaTn, SaDratio, dftEqY, tmpEqDt) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = SaToPga(Az(K - 1), SaTn, SaDratio, dftEqZ, tmpEqDt) / tmpEqResult(3)
                                        End If

                                    End If

                                End If
                                ReDim dftEqXs(0 To UBound(dftEqX))
                                ReDim dftEqYs(0 To UBound(dftEqY))
                                ReDim dftEqZs(0 To UBound(dftEqZ))
                                For M = 0 To UBound(dftEqXs)
                                    dftEqXs(M) = Ax2 * dftEqX(M) * Gravity
                                    dftEqYs(M) = Ax1 * dftEqY(M) * Gravity

                                    dftEqZs(M) = Ax3 * dftEqZ(M) * Gravity - Gswitch * Gravity
                                Next
                                ' start estimation
                                ' initialization the model
                                Model1(I - 1).InitializeElement()

                                ' This model type takes the two horizontal records only. The
                                ' switch again just swaps which one comes first.
                                If Xswitch = True Then
                                    Model1(I - 1).AnalysisNB(dftEqYs, dftEqXs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                Else
                                    Model1(I - 1).AnalysisNB(dftEqXs, dftEqYs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                End If
                                ' The damage figure is computed with Cdrift, which is set outside
                                ' this method, and stored once per level.
                                GDI(I - 1)(J - 1)(K - 1) = Model1(I - 1).GetHouseDI(Cdrift)

                                ' Each storey fills one row in each of the three blocks. With 3
                                ' storeys, storey 2 writes rows 1, 4 and 7, and the same index is
                                ' passed to the getter.
                                For M = 1 To TotalStory
                                    GMaxX(I - 1)(J - 1)(M - 1, K - 1) = Model1(I - 1).GetGlobalMaxX(M - 1)
                                    GMaxX(I - 1)(J - 1)(TotalStory + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxX(TotalStory + M - 1)
                                    GMaxX(I - 1)(J - 1)(TotalStory * 2 + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxX(TotalStory * 2 + M - 1)
                                    GMaxDx(I - 1)(J - 1)(M - 1, K - 1) = Model1(I - 1).GetGlobalMaxDX(M - 1)
                                    GMaxDx(I - 1)(J - 1)(TotalStory + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxDX(TotalStory + M - 1)
                                    GMaxDx(I - 1)(J - 1)(TotalStory * 2 + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxDX(TotalStory * 2 + M - 1)
                                    GMaxF(I - 1)(J - 1)(M - 1, K - 1) = Model1(I - 1).GetGlobalMaxF(M - 1)
                                    GMaxF(I - 1)(J - 1)(TotalStory + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxF(TotalStory + M - 1)
                                    GMaxF(I - 1)(J - 1)(TotalStory * 2 + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxF(TotalStory * 2 + M - 1)
                                    GMaxA(I - 1)(J - 1)(M - 1, K - 1) = Model1(I - 1).GetGlobalMaxA(M - 1)
                                    GMaxA(I - 1)(J - 1)(TotalStory + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxA(TotalStory + M - 1)
                                    GMaxA(I - 1)(J - 1)(TotalStory * 2 + M - 1, K - 1) = Model1(I - 1).GetGlobalMaxA(TotalStory * 2 + M - 1)
                                    GMaxAv(I - 1)(J - 1)(M - 1, K - 1) = Model1(I - 1).GetGlobalAverageMaxA(M - 1)
                                    GMaxAv(I - 1)(J - 1)(TotalStory + M - 1, K - 1) = Model1(I - 1).GetGlobalAverageMaxA(TotalStory + M - 1)
                                    GMaxAv(I - 1)(J - 1)(TotalStory * 2 + M - 1, K - 1) = Model1(I - 1).GetGlobalAverageMaxA(TotalStory * 2 + M - 1)


                                    ' Walls per storey are counted through WallNumber here, where
                                    ' types 0 and 3 use Wallno. The report uses the same property,
                                    ' so the row order matches.
                                    For N = 1 To Model1(I - 1).WallNumber(M)
                                        ' loop on wall
                                        LMaxX(I - 1)(J - 1)(TotalWallno, K - 1) = Model1(I - 1).GetWallMaxX(M, N)
                                        LHysE(I - 1)(J - 1)(TotalWallno, K - 1) = Model1(I - 1).GetWallHystericE(M, N)
                                        LwallDI(I - 1)(J - 1)(TotalWallno, K - 1) = Model1(I - 1).GetWallDI(M, N, Cdrift)
                                        LMaxF(I - 1)(J - 1)(TotalWallno, K - 1) = Model1(I - 1).GetWallMaxF(M, N)
                                        TotalWallno = TotalWallno + 1
                                    Next

                                Next

                                ' write the results to files?
                                If Write_Eles = True Then
                                    ' write to file
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".gen", False)
                                    Model1(I - 1).SaveGen(F)
                                    F.Close()
                                    F = Nothing
                                    ' This type writes no .hld file.
                                    If WriteE Then
                                        F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hys", False)
                                        Model1(I - 1).SaveHys(F)
                                        F.Close()
                                        F = Nothing
                                    End If

                                End If
                                If Write_GLO = True Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".glo", False)
                                    Model1(I - 1).SaveGlo(F)
                                    F.Close()
                                    F = Nothing
                                End If

                            Next


                        Else ' just one for earthquake
                            ' the code will take different approach for the global results
                            ' save it in a 1x n array(n is the number of intensity levels). the code is old
                            Dim TotalStory As Integer, TotalWallno As Integer
                            ' Unscaled Full3Dof runs use the same three-block rows, with a single
                            ' column.
                            TotalStory = Model1(I - 1).StoryNumber
                            TotalWallno = Model1(I - 1).TotalWno
                            ReDim GDI(I - 1)(J - 1)(0 To 0)
                            ReDim GMaxX(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To 0)
                            ReDim GMaxDx(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To 0)
                            ReDim GMaxF(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To 0)
                            ReDim GMaxA(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To 0)
                            ReDim GMaxAv(I - 1)(J - 1)(0 To TotalStory * 3 - 1, 0 To 0)

                            ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                            ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                            ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                            ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)

                            ReDim dftEqXs(0 To UBound(dftEqX))
                            ReDim dftEqYs(0 To UBound(dftEqY))
                            ReDim dftEqZs(0 To UBound(dftEqZ))
                            For M = 0 To UBound(dftEqXs)
                                dftEqXs(M) = dftEqX(M) * Gravity
                                dftEqYs(M) = dftEqY(M) * Gravity

                                dftEqZs(M) = dftEqZ(M) * Gravity - Gswitch * Gravity
                            Next
                            ' initialization the model
                            Model1(I - 1).InitializeElement()

                            If Xswitch = True Then
                                Model1(I - 1).AnalysisNB(dftEqYs, dftEqXs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            Else
                                Model1(I - 1).AnalysisNB(dftEqXs, dftEqYs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            End If

                            ' Reset after sizing, as in the type-0 unscaled branch.
                            TotalWallno = 0
                            GDI(I - 1)(J - 1)(0) = Model1(I - 1).GetHouseDI(Cdrift)

                            For M = 1 To TotalStory
                                GMaxX(I - 1)(J - 1)(M - 1, 0) = Model1(I - 1).GetGlobalMaxX(M - 1)
                                GMaxX(I - 1)(J - 1)(TotalStory + M - 1, 0) = Model1(I - 1).GetGlobalMaxX(TotalStory + M - 1)
                                GMaxX(I - 1)(J - 1)(TotalStory * 2 + M - 1, 0) = Model1(I - 1).GetGlobalMaxX(TotalStory * 2 + M - 1)
                                GMaxDx(I - 1)(J - 1)(M - 1, 0) = Model1(I - 1).GetGlobalMaxDX(M - 1)
                                GMaxDx(I - 1)(J - 1)(TotalStory + M - 1, 0) = Model1(I - 1).GetGlobalMaxDX(TotalStory + M - 1)
                                GMaxDx(I - 1)(J - 1)(TotalStory * 2 + M - 1, 0) = Model1(I - 1).GetGlobalMaxDX(TotalStory * 2 + M - 1)
                                GMaxF(I - 1)(J - 1)(M - 1, 0) = Model1(I - 1).GetGlobalMaxF(M - 1)
                                GMaxF(I - 1)(J - 1)(TotalStory + M - 1, 0) = Model1(I - 1).GetGlobalMaxF(TotalStory + M - 1)
                                GMaxF(I - 1)(J - 1)(TotalStory * 2 + M - 1, 0) = Model1(I - 1).GetGlobalMaxF(TotalStory * 2 + M - 1)
                                GMaxA(I - 1)(J - 1)(M - 1, 0) = Model1(I - 1).GetGlobalMaxA(M - 1)
                                GMaxA(I - 1)(J - 1)(TotalStory + M - 1, 0) = Model1(I - 1).GetGlobalMaxA(TotalStory + M - 1)
                                GMaxA(I - 1)(J - 1)(TotalStory * 2 + M - 1, 0) = Model1(I - 1).GetGlobalMaxA(TotalStory * 2 + M - 1)
                                GMaxAv(I - 1)(J - 1)(M - 1, 0) = Model1(I - 1).GetGlobalAverageMaxA(M - 1)
                                GMaxAv(I - 1)(J - 1)(TotalStory + M - 1, 0) = Model1(I - 1).GetGlobalAverageMaxA(TotalStory + M - 1)
                                GMaxAv(I - 1)(J - 1)(TotalStory * 2 + M - 1, 0) = Model1(I - 1).GetGlobalAverageMaxA(TotalStory * 2 + M - 1)


                                For N = 1 To Model1(I - 1).WallNumber(M)
                                    ' loop on wall
                                    LMaxX(I - 1)(J - 1)(TotalWallno, 0) = Model1(I - 1).GetWallMaxX(M, N)
                                    LHysE(I - 1)(J - 1)(TotalWallno, 0) = Model1(I - 1).GetWallHystericE(M, N)
                                    LwallDI(I - 1)(J - 1)(TotalWallno, 0) = Model1(I - 1).GetWallDI(M, N, Cdrift)
                                    LMaxF(I - 1)(J - 1)(TotalWallno, 0) = Model1(I - 1).GetWallMaxF(M, N)
                                    TotalWallno = TotalWallno + 1
                                Next

                            Next

                            ' write the results to files?
                            If Write_Eles = True Then
                                ' write to file
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".gen", False)
                                Model1(I - 1).SaveGen(F)
                                F.Close()
                                F = Nothing
                                If WriteE Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hys", False)
                                    Model1(I - 1).SaveHys(F)
                                    F.Close()
                                    F = Nothing
                                End If

                            End If

                            If Write_GLO = True Then
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".glo", False)
                                Model1(I - 1).SaveGlo(F)
                                F.Close()
                                F = Nothing
                            End If

                        End If
                        ProgressBar3.Value = ProgressBar3.Value + 1
                        ProgressBar3.Refresh()
                    Next
                Next
            ' The shear building is read by LoadSbld into the shared Sbldfile instead of the SAP
            ' loader. GDI is never sized for this type, so its inner arrays stay Nothing, and the
            ' damage-index section of the report prints no lines for it.
            Case 2
                For I = 1 To Nm
                    ' construct the shear building data
                    Sbldfile = New ShearBld
                    If LoadSbld(Mfile(I - 1), Sbldfile) = False Then
                        MessageBox.Show("file load error at " & Mfile(I - 1), "Error")
                        Exit Sub
                    End If

                    Model2(I - 1) = New ModelShearbld
                    Model2(I - 1).Construct(Sbldfile)
                    ' setup parameters
                    Model2(I - 1).AveDt = AveT
                    ' analysis begin
                    For J = 1 To Ne
                        ' load the earthquake
                        dftEq = loadEq2(Eqfile(J - 1))
                        tmpEqResult = EqStatus(dftEq)

                        ' For the shear building this check runs whether or not scaling is off.
                        If tmpEqResult(1) = 0.0F Then
                            MessageBox.Show(Eqfile(J - 1) & " Ax is constant 0, please check your file!")
                            Exit Sub
                        End If
                        ReDim dftEqX(0 To UBound(dftEq, 2))
                        ReDim dftEqY(0 To UBound(dftEq, 2))
                        ReDim dftEqZ(0 To UBound(dftEq, 2))
                        tmpEqDt = tmpEqResult(7)
                        ' Same step count as for the other types.
                        accTn = CInt(1 + Fix(tmpEqDt / Dt))
                        For M = 0 To UBound(dftEqX)
                            dftEqX(M) = dftEq(1, M)
                            dftEqY(M) = dftEq(2, M)
                            dftEqZ(M) = dftEq(3, M)
                        Next


                        ' As for the other types, this branch chooses between one column per level
                        ' and a single column.
                        If Noscale = False Then
                            ' Matrix form:
                            ' two sets
                            Dim TotalStory As Integer
                            TotalStory = Model2(I - 1).StoryNumber

                            ' One row per storey in every global and local array.
                            ReDim GMaxX(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim GMaxDx(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim GMaxF(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim GMaxA(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim GMaxAv(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)

                            ReDim LMaxX(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim LHysE(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim LwallDI(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)
                            ReDim LMaxF(I - 1)(J - 1)(0 To TotalStory - 1, 0 To Na - 1)

                            ' No running counters are needed, because storey M writes row M - 1
                            ' directly.
                            For K = 1 To Na
                                Dim Ax2, Ax1, Ax3 As Single
                                If UsePga = True Then
                                    ' make sure that Ax is in g
                                    If UseOrigin = True Then
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)

                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = Ay(K - 1) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = Az(K - 1) / tmpEqResult(3)
                                        End If
                                    End If
                                Else
                                    If UseOrigin = True Then
                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else ' multiple Ax, so  Ax is Sa@T, Ay, Az is PGA.
                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)

                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = SaToPga(Ay(K - 1), SaTn, SaDratio, dftEqY, tmpEqDt) / tmpEqResult(2)
                                        End If

                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = SaToPga(Az(K - 1), SaTn, SaDratio, dftEqZ, tmpEqDt) / tmpEqResult(3)
                                        End If

                                    End If

                                End If
                                ReDim dftEqXs(0 To UBound(dftEqX))
                                ReDim dftEqYs(0 To UBound(dftEqY))
                                ReDim dftEqZs(0 To UBound(dftEqZ))
                                For M = 0 To UBound(dftEqXs)
                                    dftEqXs(M) = Ax2 * dftEqX(M) * Gravity
                                    dftEqYs(M) = Ax1 * dftEqY(M) * Gravity

                                    dftEqZs(M) = Ax3 * dftEqZ(M) * Gravity - Gswitch * Gravity
                                Next
                                ' start estimation
                                ' initialization the model
                                Model2(I - 1).initialize(Dratio)

                                ' The shear building takes one horizontal record: Y when the
                                ' switch is on, X otherwise. Only that record reaches the model.
                                If Xswitch = True Then
                                    Model2(I - 1).AnalysisNB(dftEqYs, tmpEqDt, accTn, ProgressBar1)
                                Else
                                    Model2(I - 1).AnalysisNB(dftEqXs, tmpEqDt, accTn, ProgressBar1)
                                End If

                                For M = 1 To TotalStory
                                    GMaxX(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetGlobalMaxX(M - 1)

                                    GMaxF(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetGlobalMaxF(M - 1)
                                    GMaxA(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetGlobalMaxA(M - 1)
                                    GMaxAv(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetGlobalAverageMaxA(M - 1)

                                    LMaxX(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetLocalMaxX(M - 1)
                                    ' The inter-story table of a shear building is its storeys' peak drifts.
                                    GMaxDx(I - 1)(J - 1)(M - 1, K - 1) = LMaxX(I - 1)(J - 1)(M - 1, K - 1)
                                    LHysE(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetHystericE(M - 1)
                                    ' The wall damage column is filled with zeros. The type-2
                                    ' local table prints only X, F and E.
                                    LwallDI(I - 1)(J - 1)(M - 1, K - 1) = 0
                                    LMaxF(I - 1)(J - 1)(M - 1, K - 1) = Model2(I - 1).GetLocalMaxF(M - 1)

                                Next

                                ' write the results to files?
                                If Write_Eles = True Then
                                    ' write to file
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".gen", False)
                                    ' For this type, the .hys file is written whenever element
                                    ' files are on, without the WriteE condition, and no .hld file
                                    ' is written.
                                    Model2(I - 1).SaveGen(F)
                                    F.Close()
                                    F = Nothing
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hys", False)
                                    Model2(I - 1).SaveHys(F)
                                    F.Close()
                                    F = Nothing

                                End If

                                If Write_GLO = True Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".glo", False)
                                    Model2(I - 1).SaveGlo(F)
                                    F.Close()
                                    F = Nothing
                                End If

                            Next

                        Else ' just one for eathquake

                            ' the code will take different approach for the global results
                            ' save it in a 1x n array(n is the number of intensity levels). the code is old
                            Dim TotalStory As Integer
                            ' Unscaled shear-building runs use the same per-storey rows with a
                            ' single column.
                            TotalStory = Model2(I - 1).StoryNumber

                            ReDim GMaxX(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim GMaxDx(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim GMaxF(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim GMaxA(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim GMaxAv(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)

                            ReDim LMaxX(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim LHysE(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim LwallDI(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim LMaxF(I - 1)(J - 1)(0 To TotalStory - 1, 0 To 0)
                            ReDim dftEqXs(0 To UBound(dftEqX))
                            ReDim dftEqYs(0 To UBound(dftEqY))
                            ReDim dftEqZs(0 To UBound(dftEqZ))
                            For M = 0 To UBound(dftEqXs)
                                dftEqXs(M) = dftEqX(M) * Gravity
                                dftEqYs(M) = dftEqY(M) * Gravity

                                dftEqZs(M) = dftEqZ(M) * Gravity - Gswitch * Gravity
                            Next
                            ' initialization the model
                            Model2(I - 1).initialize(Dratio)

                            If Xswitch = True Then
                                Model2(I - 1).AnalysisNB(dftEqYs, tmpEqDt, accTn, ProgressBar1)
                            Else
                                Model2(I - 1).AnalysisNB(dftEqXs, tmpEqDt, accTn, ProgressBar1)
                            End If
                            ' Same per-storey mapping as the scaled branch, into column 0.
                            For M = 1 To TotalStory
                                GMaxX(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetGlobalMaxX(M - 1)

                                GMaxF(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetGlobalMaxF(M - 1)
                                GMaxA(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetGlobalMaxA(M - 1)
                                GMaxAv(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetGlobalAverageMaxA(M - 1)

                                LMaxX(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetLocalMaxX(M - 1)
                                ' The inter-story table of a shear building is its storeys' peak drifts.
                                GMaxDx(I - 1)(J - 1)(M - 1, 0) = LMaxX(I - 1)(J - 1)(M - 1, 0)
                                LHysE(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetHystericE(M - 1)
                                LwallDI(I - 1)(J - 1)(M - 1, 0) = 0
                                LMaxF(I - 1)(J - 1)(M - 1, 0) = Model2(I - 1).GetLocalMaxF(M - 1)

                            Next
                            ' write the results to files?
                            If Write_Eles = True Then
                                ' write to file
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".gen", False)
                                Model2(I - 1).SaveGen(F)
                                F.Close()
                                F = Nothing
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hys", False)
                                Model2(I - 1).SaveHys(F)
                                F.Close()
                                F = Nothing


                            End If

                            If Write_GLO = True Then
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".glo", False)
                                Model2(I - 1).SaveGlo(F)
                                F.Close()
                                F = Nothing
                            End If

                        End If
                        ProgressBar3.Value = ProgressBar3.Value + 1
                        ProgressBar3.Refresh()
                    Next
                Next
            ' Model21 is built from the SAP loader like type 0 and has hold-down and FPS results.
            ' Each storey block, however, has GTermNo rows instead of six.
            Case 3
                ' loop for model 3
                For I = 1 To Nm
                    ' construct the sap data
                    housefile = New house
                    If housefile.LoadfromSap(Mfile(I - 1)) = False Then
                        MessageBox.Show("file load error at " & Mfile(I - 1), "Error")
                        Exit Sub
                    End If
                    Model3(I - 1) = New Model21
                    Model3(I - 1).Construct(housefile)
                    ' setup parameters
                    Model3(I - 1).AveDt = AveT
                    ' analysis begin
                    For J = 1 To Ne
                        ' load the earthquake
                        dftEq = loadEq2(Eqfile(J - 1))
                        tmpEqResult = EqStatus(dftEq)
                        If tmpEqResult(1) = 0.0F And Not CheckBoxNS.Checked = True Then
                            MessageBox.Show(Eqfile(J - 1) & " Ax is constant 0, please check your file!")
                            Exit Sub
                        End If

                        ReDim dftEqX(0 To UBound(dftEq, 2))
                        ReDim dftEqY(0 To UBound(dftEq, 2))
                        ReDim dftEqZ(0 To UBound(dftEq, 2))
                        tmpEqDt = tmpEqResult(7)
                        accTn = CInt(1 + Fix(tmpEqDt / Dt))
                        For M = 0 To UBound(dftEqX)
                            dftEqX(M) = dftEq(1, M)
                            dftEqY(M) = dftEq(2, M)
                            dftEqZ(M) = dftEq(3, M)
                        Next
                        If Noscale = False Then
                            ' Matrix form:
                            ' two sets
                            Dim TotalStory As Integer, TotalWallno As Integer, TotalHoldno As Integer, TotalFPSno As Integer, TotalFPS_m As Integer
                            TotalStory = Model3(I - 1).StoryNumber
                            TotalWallno = Model3(I - 1).TotalWno
                            TotalHoldno = Model3(I - 1).TotalHno
                            TotalFPSno = Model3(I - 1).FPSnumber

                            ' GTermNo = 6 + 4 × Nterm. With Nterm 2 a block has 14 rows, matching
                            ' the six fixed headings plus A1, A2, B1, B2, C1, C2, D1 and D2 in the
                            ' report.
                            TotalFPS_m = Model3(I - 1).Nterm
                            Dim GTermNo As Integer
                            GTermNo = 6 + TotalFPS_m * 4

                            ' hold down  one set
                            If Model3(I - 1).haveFPS = True Then
                                ReDim GDI(I - 1)(J - 1)(0 To Na - 1)
                                ' With FPS there are TotalStory + 1 blocks, so 2 storeys with
                                ' Nterm 2 give 3 × 14 = 42 rows.
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To Na - 1)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)

                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                If TotalFPSno > 0 Then
                                    ReDim FPS_X(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_Y(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_FX(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                    ReDim FPS_FY(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To Na - 1)
                                End If
                            Else ' no holddown
                                ReDim GDI(I - 1)(J - 1)(0 To Na - 1)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To Na - 1)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To Na - 1)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To Na - 1)
                                ' and last when there is columns but no wall elements
                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To Na - 1)
                            End If

                            ' Wall and hold-down counters restart for each level, as in type 0.
                            For K = 1 To Na
                                TotalWallno = 0
                                TotalHoldno = 0
                                Dim Ax2, Ax1, Ax3 As Single
                                If UsePga = True Then
                                    ' make sure that Ax is in g
                                    If UseOrigin = True Then
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else
                                        Ax2 = Ax(K - 1) / tmpEqResult(1)

                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = Ay(K - 1) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = Az(K - 1) / tmpEqResult(3)
                                        End If

                                    End If
                                Else
                                    If UseOrigin = True Then

                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        Ax1 = Ax2
                                        Ax3 = Ax2
                                    Else ' multiple Ax, so mutiple Ax stands for Sa@T, Ay, Az is PGA. or Ax, Ax, is Sa@T, Ax, Az is pga, according to the existance of these two numbers
                                        Ax2 = SaToPga(Ax(K - 1), SaTn, SaDratio, dftEqX, tmpEqDt) / tmpEqResult(1)
                                        If tmpEqResult(2) = 0 Then
                                            Ax1 = 1.0F
                                        Else
                                            Ax1 = SaToPga(Ay(K - 1), SaTn, SaDratio, dftEqY, tmpEqDt) / tmpEqResult(2)
                                        End If
                                        If tmpEqResult(3) = 0 Then
                                            Ax3 = 1.0F
                                        Else
                                            Ax3 = SaToPga(Az(K - 1), SaTn, SaDratio, dftEqZ, tmpEqDt) / tmpEqResult(3)
                                        End If

                                    End If

                                End If
                                ReDim dftEqXs(0 To UBound(dftEqX))
                                ReDim dftEqYs(0 To UBound(dftEqY))
                                ReDim dftEqZs(0 To UBound(dftEqZ))
                                For M = 0 To UBound(dftEqXs)
                                    dftEqXs(M) = Ax2 * dftEqX(M) * Gravity
                                    dftEqYs(M) = Ax1 * dftEqY(M) * Gravity

                                    dftEqZs(M) = Ax3 * dftEqZ(M) * Gravity - Gswitch * Gravity
                                Next
                                ' start estimation
                                ' initialization the model
                                Model3(I - 1).Initialize()

                                ' Like type 0, this type takes all three records, with X and Y
                                ' swapped by the switch.
                                If Xswitch = True Then
                                    Model3(I - 1).AnalysisNB(dftEqYs, dftEqXs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                Else
                                    Model3(I - 1).AnalysisNB(dftEqXs, dftEqYs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                                End If

                                If Model3(I - 1).haveFPS = True Then
                                    GDI(I - 1)(J - 1)(K - 1) = Model3(I - 1).GetHouseDI(Cdrift)

                                    For M = 1 To TotalStory + 1

                                        ' Row (M - 1) × GTermNo + N. With GTermNo 14, block 2,
                                        ' term 5 is row 19, and that index is also passed to the
                                        ' getter.
                                        For N = 0 To GTermNo - 1
                                            ' loop on the 6+4N DOF

                                            GMaxX(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxX((M - 1) * GTermNo + N)
                                            GMaxDx(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxDX((M - 1) * GTermNo + N)
                                            GMaxF(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxF((M - 1) * GTermNo + N)
                                            GMaxA(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxA((M - 1) * GTermNo + N)
                                            GMaxAv(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalAverageMaxA((M - 1) * GTermNo + N)
                                        Next
                                        ' Walls and hold-downs are read only for storeys 1 to
                                        ' TotalStory.
                                        If M <= TotalStory Then
                                            ' there is wall in story m
                                            For N = 1 To Model3(I - 1).Wallno(M)
                                                ' loop on wall
                                                LMaxX(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallMaxX(M, N)
                                                LHysE(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallHystericE(M, N)
                                                LwallDI(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallDI(M, N, Cdrift)
                                                LMaxF(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallMaxF(M, N)
                                                TotalWallno = TotalWallno + 1
                                            Next
                                            For N = 1 To Model3(I - 1).Holdno(M)
                                                LMaxXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMaxX(M, N)
                                                LMaxFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMaxF(M, N)
                                                LMinXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMinX(M, N)
                                                LMinFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMinF(M, N)

                                                TotalHoldno = TotalHoldno + 1
                                            Next

                                        End If
                                    Next
                                    ' do we have FPS?
                                    If TotalFPSno > 0 Then
                                        ' FPS results are copied once per level, element M into
                                        ' row M - 1.
                                        For M = 1 To TotalFPSno
                                            FPS_X(I - 1)(J - 1)(M - 1, K - 1) = Model3(I - 1).GetFPS_MaxX(M)
                                            FPS_Y(I - 1)(J - 1)(M - 1, K - 1) = Model3(I - 1).GetFPS_MaxY(M)
                                            FPS_FX(I - 1)(J - 1)(M - 1, K - 1) = Model3(I - 1).GetFPS_MaxFX(M)
                                            FPS_FY(I - 1)(J - 1)(M - 1, K - 1) = Model3(I - 1).GetFPS_MaxFY(M)
                                        Next
                                    End If
                                Else
                                    GDI(I - 1)(J - 1)(K - 1) = Model3(I - 1).GetHouseDI(Cdrift)

                                    For M = 1 To TotalStory

                                        For N = 0 To GTermNo - 1
                                            ' loop on the 6+4N DOF

                                            GMaxX(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxX((M - 1) * GTermNo + N)
                                            GMaxDx(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxDX((M - 1) * GTermNo + N)
                                            GMaxF(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxF((M - 1) * GTermNo + N)
                                            GMaxA(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalMaxA((M - 1) * GTermNo + N)
                                            GMaxAv(I - 1)(J - 1)((M - 1) * GTermNo + N, K - 1) = Model3(I - 1).GetGlobalAverageMaxA((M - 1) * GTermNo + N)
                                        Next

                                        For N = 1 To Model3(I - 1).Wallno(M)
                                            ' loop on wall
                                            LMaxX(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallMaxX(M, N)
                                            LHysE(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallHystericE(M, N)
                                            LwallDI(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallDI(M, N, Cdrift)
                                            LMaxF(I - 1)(J - 1)(TotalWallno, K - 1) = Model3(I - 1).GetWallMaxF(M, N)
                                            TotalWallno = TotalWallno + 1
                                        Next
                                        For N = 1 To Model3(I - 1).Holdno(M)
                                            LMaxXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMaxX(M, N)
                                            LMaxFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMaxF(M, N)
                                            LMinXH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMinX(M, N)
                                            LMinFH(I - 1)(J - 1)(TotalHoldno, K - 1) = Model3(I - 1).GetHoldMinF(M, N)

                                            TotalHoldno = TotalHoldno + 1
                                        Next

                                    Next

                                End If

                                ' write the results to files?
                                If Write_Eles = True Then
                                    ' write to file
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".gen", False)
                                    Model3(I - 1).SaveGen(F)
                                    F.Close()
                                    F = Nothing
                                    ' The hysteresis and hold-down files depend on WriteE here
                                    ' too.
                                    If WriteE Then
                                        F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hys", False)
                                        Model3(I - 1).SaveHys(F)
                                        F.Close()
                                        F = Nothing
                                        F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".hld", False)
                                        Model3(I - 1).SaveHold(F)
                                        F.Close()
                                        F = Nothing
                                    End If

                                End If

                                If Write_GLO = True Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & "I" & K & ".glo", False)
                                    Model3(I - 1).SaveGlo(F)
                                    F.Close()
                                    F = Nothing
                                End If
                            Next
                        Else ' just one for eathquake (not scaled)
                            ' the code will take different approach for the global results
                            ' save it in a 1x n array(n is the number of intensity levels). the code is old
                            Dim TotalStory As Integer, TotalWallno As Integer, TotalHoldno As Integer, TotalFPSno As Integer, TotalFPS_m As Integer
                            ' GTermNo is declared and computed again, because the scaled branch's
                            ' local is not visible in this block.
                            Dim GTermNo As Integer
                            TotalStory = Model3(I - 1).StoryNumber
                            TotalWallno = Model3(I - 1).TotalWno
                            TotalHoldno = Model3(I - 1).TotalHno
                            TotalFPSno = Model3(I - 1).FPSnumber

                            TotalFPS_m = Model3(I - 1).Nterm
                            GTermNo = 6 + TotalFPS_m * 4

                            If Model3(I - 1).haveFPS = True Then
                                ReDim GDI(I - 1)(J - 1)(0 To 0)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To 0)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To 0)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To 0)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To 0)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory + 1) * GTermNo - 1, 0 To 0)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)

                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                If TotalFPSno > 0 Then
                                    ReDim FPS_X(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_Y(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_FX(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                    ReDim FPS_FY(I - 1)(J - 1)(0 To TotalFPSno - 1, 0 To 0)
                                End If
                            Else ' no holddown
                                ReDim GDI(I - 1)(J - 1)(0 To 0)
                                ReDim GMaxX(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To 0)
                                ReDim GMaxDx(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To 0)
                                ReDim GMaxF(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To 0)
                                ReDim GMaxA(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To 0)
                                ReDim GMaxAv(I - 1)(J - 1)(0 To (TotalStory) * GTermNo - 1, 0 To 0)

                                ReDim LMaxX(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LHysE(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LwallDI(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ReDim LMaxF(I - 1)(J - 1)(0 To TotalWallno - 1, 0 To 0)
                                ' and last when there is columns but no wall elements
                                ReDim LMaxXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMaxFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinXH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)
                                ReDim LMinFH(I - 1)(J - 1)(0 To TotalHoldno - 1, 0 To 0)

                            End If

                            ReDim dftEqXs(0 To UBound(dftEqX))
                            ReDim dftEqYs(0 To UBound(dftEqY))
                            ReDim dftEqZs(0 To UBound(dftEqZ))
                            For M = 0 To UBound(dftEqXs)
                                dftEqXs(M) = dftEqX(M) * Gravity
                                dftEqYs(M) = dftEqY(M) * Gravity

                                dftEqZs(M) = dftEqZ(M) * Gravity - Gswitch * Gravity
                            Next
                            ' initialization the model
                            Model3(I - 1).Initialize()

                            If Xswitch = True Then
                                Model3(I - 1).AnalysisNB(dftEqYs, dftEqXs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            Else
                                Model3(I - 1).AnalysisNB(dftEqXs, dftEqYs, dftEqZs, tmpEqDt, Dratio, accTn, ProgressBar1, WriteE)
                            End If

                            ' Reset after sizing so the counters act as row indices for the single
                            ' run.
                            TotalWallno = 0
                            TotalHoldno = 0
                            If Model3(I - 1).haveFPS = True Then
                                GDI(I - 1)(J - 1)(0) = Model3(I - 1).GetHouseDI(Cdrift)

                                For M = 1 To TotalStory + 1

                                    For N = 0 To GTermNo - 1
                                        ' loop on the 6+4N DOF

                                        GMaxX(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxX((M - 1) * GTermNo + N)
                                        GMaxDx(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxDX((M - 1) * GTermNo + N)
                                        GMaxF(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxF((M - 1) * GTermNo + N)
                                        GMaxA(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxA((M - 1) * GTermNo + N)
                                        GMaxAv(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalAverageMaxA((M - 1) * GTermNo + N)

                                    Next
                                    If M <= TotalStory Then
                                        ' there is wall in story m
                                        For N = 1 To Model3(I - 1).Wallno(M)
                                            ' loop on wall
                                            LMaxX(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallMaxX(M, N)
                                            LHysE(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallHystericE(M, N)
                                            LwallDI(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallDI(M, N, Cdrift)
                                            LMaxF(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallMaxF(M, N)
                                            TotalWallno = TotalWallno + 1
                                        Next
                                        For N = 1 To Model3(I - 1).Holdno(M)
                                            LMaxXH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMaxX(M, N)
                                            LMaxFH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMaxF(M, N)
                                            LMinXH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMinX(M, N)
                                            LMinFH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMinF(M, N)

                                            TotalHoldno = TotalHoldno + 1
                                        Next
                                    End If

                                Next
                                ' do we have FPS?
                                If TotalFPSno > 0 Then
                                    For M = 1 To TotalFPSno
                                        FPS_X(I - 1)(J - 1)(M - 1, 0) = Model3(I - 1).GetFPS_MaxX(M)
                                        FPS_Y(I - 1)(J - 1)(M - 1, 0) = Model3(I - 1).GetFPS_MaxY(M)
                                        FPS_FX(I - 1)(J - 1)(M - 1, 0) = Model3(I - 1).GetFPS_MaxFX(M)
                                        FPS_FY(I - 1)(J - 1)(M - 1, 0) = Model3(I - 1).GetFPS_MaxFY(M)
                                    Next
                                End If

                            Else
                                GDI(I - 1)(J - 1)(0) = Model3(I - 1).GetHouseDI(Cdrift)
                                For M = 1 To TotalStory

                                    For N = 0 To GTermNo - 1
                                        ' loop on the 6+4N DOF

                                        GMaxX(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxX((M - 1) * GTermNo + N)
                                        GMaxDx(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxDX((M - 1) * GTermNo + N)
                                        GMaxF(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxF((M - 1) * GTermNo + N)
                                        GMaxA(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalMaxA((M - 1) * GTermNo + N)
                                        GMaxAv(I - 1)(J - 1)((M - 1) * GTermNo + N, 0) = Model3(I - 1).GetGlobalAverageMaxA((M - 1) * GTermNo + N)
                                    Next

                                    For N = 1 To Model3(I - 1).Wallno(M)
                                        ' loop on wall
                                        LMaxX(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallMaxX(M, N)
                                        LHysE(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallHystericE(M, N)
                                        LwallDI(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallDI(M, N, Cdrift)
                                        LMaxF(I - 1)(J - 1)(TotalWallno, 0) = Model3(I - 1).GetWallMaxF(M, N)
                                        TotalWallno = TotalWallno + 1
                                    Next
                                    For N = 1 To Model3(I - 1).Holdno(M)
                                        LMaxXH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMaxX(M, N)
                                        LMaxFH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMaxF(M, N)
                                        LMinXH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMinX(M, N)
                                        LMinFH(I - 1)(J - 1)(TotalHoldno, 0) = Model3(I - 1).GetHoldMinF(M, N)

                                        TotalHoldno = TotalHoldno + 1
                                    Next

                                Next

                            End If

                            ' write the results to files?
                            If Write_Eles = True Then
                                ' write to file
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".gen", False)
                                Model3(I - 1).SaveGen(F)
                                F.Close()
                                F = Nothing
                                If WriteE Then
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hys", False)
                                    Model3(I - 1).SaveHys(F)
                                    F.Close()
                                    F = Nothing
                                    F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".hld", False)
                                    Model3(I - 1).SaveHold(F)
                                    F.Close()
                                    F = Nothing
                                End If

                            End If
                            If Write_GLO = True Then
                                F = New StreamWriter(CurrentPath & ScriptName & "M" & I & "E" & J & ".glo", False)
                                Model3(I - 1).SaveGlo(F)
                                F.Close()
                                F = Nothing
                            End If

                        End If
                        ' Outer progress advances once per pair.
                        ProgressBar3.Value = ProgressBar3.Value + 1
                        ProgressBar3.Refresh()
                    Next
                Next

        End Select

        ' the major part is here
        ' output the results
        ' start from the global results
        ' since the structures of these models are different. The code assume that the group is in the same structural model.
        ' only same models can be analyzed together! For example, it will be not a save operation to analyze the same building modeled as a MDOF
        'and as beam-column model and shear model. 

        ' update: 6+4n for sap model involve FPS. But if only one scaling is used, the score of either one is fine.

        ' 3 for Full3Dof
        ' 1 for Modelshear
        ' All scaling and scenarios are listed in order. [][][]() - eq - I index of intensity

        F = New StreamWriter(CurrentPath & ScriptName & ".MDA")
        ' The report is written only after every pair is analysed. It has five parts in order:
        ' damage index, global, wall, hold-down and FPS results, each looping over every model and
        ' earthquake with M and N.
        F.WriteLine()
        F.WriteLine("------------Damage Index results---------------")
        F.WriteLine("Model-# Eq-# I-#" & vbTab & "Damage Index")

        For M = 1 To Nm
            For N = 1 To Ne
                ' Pairs whose damage array was never sized, such as every shear-building pair, are
                ' skipped. A sized pair writes one line per column, so 3 levels give I-1 to I-3.
                If Not GDI(M - 1)(N - 1) Is Nothing Then
                    For K = 0 To UBound(GDI(M - 1)(N - 1))
                        F.WriteLine("Model-" & M & " Eq-" & N & " I-" & K + 1 & ":" & vbTab & Format(GDI(M - 1)(N - 1)(K), "e3"))

                    Next
                End If
            Next
        Next
        F.WriteLine()
        F.WriteLine("------------Global results---------------")
        F.WriteLine()

        ' Global tables follow, one group per (model, earthquake) pair. Their headings are taken
        ' from the same model object that sized the rows.
        For M = 1 To Nm
            'only transpose store fx instead of xf
            ' if there is more than one scaling, every thing will be put into a single file
            For N = 1 To Ne
                F.WriteLine()
                F.WriteLine("----------------------------------------------------")


                F.WriteLine("Results from Combination of Model" & M & " and Earthquake" & N & " --------------------------------------")
                F.WriteLine()
                Dim NoI As Integer
                Dim Nd As Integer

                ' NoI is the last response row and Nd the last level column. The table prints one
                ' line per level and one column per row. For 2 storeys without FPS and 3 levels,
                ' NoI is 11 and Nd is 2, giving 3 lines of 12 values.
                NoI = UBound(GMaxX(M - 1)(N - 1), 1)
                Nd = UBound(GMaxX(M - 1)(N - 1), 2)
                Select Case ModelType
                    Case 0
                        F.WriteLine()
                        F.WriteLine("--------Displacement relative to Ground:")
                        F.Write("No.")
                        ' The six base headings appear only with FPS, matching the extra block
                        ' sized for FPS models. Heading and value counts therefore agree: 6 + 6 ×
                        ' storeys with FPS, 6 × storeys without.
                        If Model0(M - 1).haveFPS = True Then F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")
                        For I = 1 To Model0(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxX(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Inter-stroy displacement:")
                        F.Write("No.")
                        If Model0(M - 1).haveFPS = True Then F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                        For I = 1 To Model0(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxDx(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story reaction force:")
                        F.Write("No.")
                        If Model0(M - 1).haveFPS = True Then F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                        For I = 1 To Model0(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxF(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story Acceleration:")
                        F.Write("No.")
                        If Model0(M - 1).haveFPS = True Then F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                        For I = 1 To Model0(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxA(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration averaged over" & AveT & " sec:")
                        F.Write("No.")
                        If Model0(M - 1).haveFPS = True Then F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                        For I = 1 To Model0(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxAv(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                    ' The type-1 headings list all X storeys, then all Y, then all R, the same
                    ' order as the three row blocks.
                    Case 1
                        F.WriteLine()
                        F.WriteLine("--------Displacement relative to Ground:")
                        F.Write("No.")
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "Y       " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "R       " & I)
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxX(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Inter-story displacements:")
                        F.Write("No.")
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "Y        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "R        " & I)
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxDx(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story reaction force:")
                        F.Write("No.")
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "Y        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "R        " & I)
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxF(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration:")
                        F.Write("No.")
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "Y        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "R        " & I)
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxA(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration averaged over" & AveT & " sec:")
                        F.Write("No.")
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "Y        " & I)
                        Next
                        For I = 1 To Model1(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "R        " & I)
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxAv(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                    ' One column per storey for each quantity. The inter-storey table prints the
                    ' peak drifts copied into GMaxDx during the analysis.
                    Case 2
                        F.WriteLine()
                        F.WriteLine("--------Displacement relative to Ground:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X        " & I)
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxX(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Inter-story displacements:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "DX       " & I)
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxDx(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story reaction force:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "F        " & I)
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxF(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "A        " & I)
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxA(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration averaged over" & AveT & " sec:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "A        " & I)
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxAv(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next
                    ' Each block's headings are six fixed names followed by the A, B, C and D
                    ' terms of that block, Nterm each, so every block has GTermNo headings, as
                    ' many as it has rows.
                    Case 3
                        F.WriteLine()
                        F.WriteLine("--------Displacement relative to Ground:")
                        F.Write("No.")
                        If Model3(M - 1).haveFPS = True Then
                            F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & I & "-base   ")
                            Next
                        End If
                        For I = 1 To Model3(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & J & "-st" & I & "    ")
                            Next

                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxX(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Inter-stroy displacement:")
                        F.Write("No.")
                        If Model3(M - 1).haveFPS = True Then
                            F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & I & "-base   ")
                            Next
                        End If
                        For I = 1 To Model3(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & J & "-st" & I & "    ")
                            Next
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxDx(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story reaction force:")
                        F.Write("No.")
                        If Model3(M - 1).haveFPS = True Then
                            F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & I & "-base   ")
                            Next
                        End If
                        For I = 1 To Model3(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & J & "-st" & I & "    ")
                            Next
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxF(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story Acceleration:")
                        F.Write("No.")
                        If Model3(M - 1).haveFPS = True Then
                            F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & I & "-base   ")
                            Next
                        End If
                        For I = 1 To Model3(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & J & "-st" & I & "    ")
                            Next
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxA(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next

                        F.WriteLine()
                        F.WriteLine("--------Story acceleration averaged over" & AveT & " sec:")
                        F.Write("No.")
                        If Model3(M - 1).haveFPS = True Then
                            F.Write(ControlChars.Tab & "X-base    " & ControlChars.Tab & "Y-base    " & ControlChars.Tab & "Z-base    " & ControlChars.Tab & "alpha-base" & ControlChars.Tab & "beta-base " & ControlChars.Tab & "R-base    ")

                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & I & "-base   ")
                            Next
                            For I = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & I & "-base   ")
                            Next
                        End If
                        For I = 1 To Model3(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Z" & I & "        " & ControlChars.Tab & "alpha" & I & "     " & ControlChars.Tab & "beta" & I & "      " & ControlChars.Tab & "R" & I & "         ")
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "A" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "B" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "C" & J & "-st" & I & "    ")
                            Next
                            For J = 1 To Model3(M - 1).Nterm
                                F.Write(ControlChars.Tab & "D" & J & "-st" & I & "    ")
                            Next
                        Next

                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(GMaxAv(M - 1)(N - 1)(J, I), "e3"))
                            Next
                            F.Write(vbCrLf)
                        Next


                    ' ModelType is 0 to 3 by this point, since the earlier checks exit on anything
                    ' else.
                    Case Else
                        MessageBox.Show("No model detected!", "error")
                        Exit Sub
                End Select
            Next
        Next

        ' Wall tables follow. Unlike the global tables, they put one element per line and repeat a
        ' column group for each level.
        F.WriteLine()
        F.WriteLine()
        F.WriteLine("------------Local results---------------")
        F.WriteLine("Shear element (wall) result")
        F.WriteLine()

        ' Type 0: column, hold-down included with wall.
        ' type 1: wall structure no hold-down
        ' type 2: shear building, no hold-down
        ' type 3: column, hodl-down included with wall.

        For M = 1 To Nm
            'only transpose store fx instead of xf
            For N = 1 To Ne
                F.WriteLine()
                F.WriteLine("----------------------------------------------------")
                F.WriteLine("Results from Combination of Model" & M & " and Earthquake" & N & " --------------------------------------")
                F.WriteLine()

                Select Case ModelType
                    Case 0 ' create column result first
                        Dim NoI As Integer
                        Dim Nd As Integer

                        ' Nd comes from the level dimension. The header repeats four headings per
                        ' level, prefixed with the level number: 1X, 1F, 1Hys-E, 1Damage Index,
                        ' then 2X and so on.
                        NoI = UBound(LMaxX(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxX(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Drift and force of each wall:")
                        F.Write("No.")
                        For I = 0 To Nd
                            F.Write(ControlChars.Tab & I + 1 & "X        " & ControlChars.Tab & I + 1 & "F        " & ControlChars.Tab & I + 1 & "Hys-E        " & ControlChars.Tab & I + 1 & "Damage Index        ")

                        Next
                        F.Write(vbCrLf)
                        Dim LSetTotal As Integer
                        LSetTotal = 0
                        ' LSetTotal walks the walls in the same storey-then-wall order as the
                        ' fill, so row LSetTotal is the wall labelled St-I-W-J. Only storeys 1 to
                        ' StoryNumber are walked, which matches the fill for both the FPS and
                        ' non-FPS layouts.
                        For I = 1 To Model0(M - 1).StoryNumber
                            For J = 1 To Model0(M - 1).Wallno(I)
                                F.Write("St" & I & "-W" & J)
                                For K = 0 To Nd
                                    F.Write(ControlChars.Tab & Format(LMaxX(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMaxF(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LHysE(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LwallDI(M - 1)(N - 1)(LSetTotal, K), "e3"))

                                Next
                                LSetTotal = LSetTotal + 1
                                F.Write(vbCrLf)
                            Next
                        Next
                        F.Write(vbCrLf)

                    Case 1
                        Dim NoI As Integer
                        Dim Nd As Integer

                        NoI = UBound(LMaxX(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxX(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Drift and Force of each wall:")
                        F.Write("No.")
                        For I = 0 To Nd
                            F.Write(ControlChars.Tab & I + 1 & "X        " & ControlChars.Tab & I + 1 & "F        " & ControlChars.Tab & I + 1 & "Hys-E        " & ControlChars.Tab & I + 1 & "Damage Index        ")

                        Next
                        F.Write(vbCrLf)
                        Dim LSetTotal As Integer
                        LSetTotal = 0
                        ' WallNumber gives the same walk that filled the type-1 rows.
                        For I = 1 To Model1(M - 1).StoryNumber
                            For J = 1 To Model1(M - 1).WallNumber(I)
                                F.Write("St" & I & "-W" & J)
                                For K = 0 To Nd
                                    F.Write(ControlChars.Tab & Format(LMaxX(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMaxF(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LHysE(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LwallDI(M - 1)(N - 1)(LSetTotal, K), "e3"))

                                Next
                                LSetTotal = LSetTotal + 1
                                F.Write(vbCrLf)
                            Next
                        Next
                        F.Write(vbCrLf)
                        F.WriteLine()

                    Case 2
                        Dim NoI As Integer
                        Dim Nd As Integer

                        ' The shear building's local table is laid out like its global tables: one
                        ' line per level, with an X, F and E triple for each storey.
                        NoI = UBound(LMaxX(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxX(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Drift and force of each spring element at each level:")
                        F.Write("No.")
                        For I = 1 To Model2(M - 1).StoryNumber
                            F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "F" & I & "        " & ControlChars.Tab & "E" & I & "        ")
                        Next
                        F.Write(vbCrLf)
                        For I = 0 To Nd
                            F.Write(I + 1)
                            For J = 0 To NoI
                                F.Write(ControlChars.Tab & Format(LMaxX(M - 1)(N - 1)(J, I), "e3") & _
                                        ControlChars.Tab & Format(LMaxF(M - 1)(N - 1)(J, I), "e3") & _
                                        ControlChars.Tab & Format(LHysE(M - 1)(N - 1)(J, I), "e3"))

                            Next
                            F.Write(vbCrLf)
                        Next

                    ' Type 3 uses the same wall table as type 0.
                    Case 3
                        Dim NoI As Integer
                        Dim Nd As Integer

                        NoI = UBound(LMaxX(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxX(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Drift and force of each wall:")
                        F.Write("No.")
                        For I = 0 To Nd
                            F.Write(ControlChars.Tab & I + 1 & "X        " & ControlChars.Tab & I + 1 & "F        " & ControlChars.Tab & I + 1 & "Hys-E        " & ControlChars.Tab & I + 1 & "Damage Index        ")

                        Next
                        F.Write(vbCrLf)
                        Dim LSetTotal As Integer
                        LSetTotal = 0
                        For I = 1 To Model3(M - 1).StoryNumber
                            For J = 1 To Model3(M - 1).Wallno(I)
                                F.Write("St" & I & "-W" & J)
                                For K = 0 To Nd
                                    F.Write(ControlChars.Tab & Format(LMaxX(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMaxF(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LHysE(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LwallDI(M - 1)(N - 1)(LSetTotal, K), "e3"))

                                Next
                                LSetTotal = LSetTotal + 1
                                F.Write(vbCrLf)
                            Next
                        Next
                        F.Write(vbCrLf)

                    Case Else
                        MessageBox.Show("No model detected!", "error")
                        Exit Sub
                End Select
                F.WriteLine()
            Next
        Next

        ' Hold-down tables follow, for types 0 and 3 only.
        F.WriteLine()
        F.WriteLine("------------Local results---------------")
        F.WriteLine("Vertical element (hold-down) result")
        F.WriteLine()

        ' Type 0: column, hold-down included with wall.
        ' type 1: wall structure no hold-down
        ' type 2: shear building, no hold-down
        ' type 3: column, hold-down included with wall.
        For M = 1 To Nm
            'only transpose store fx instead of xf
            For N = 1 To Ne
                F.WriteLine()
                F.WriteLine("----------------------------------------------------")
                F.WriteLine("Results from Combination of Model" & M & " and Earthquake" & N & " --------------------------------------")
                F.WriteLine()

                Select Case ModelType
                    Case 0
                        Dim NoI As Integer
                        Dim Nd As Integer

                        NoI = UBound(LMaxXH(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxXH(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Uplift/tension/Compression/force of each Holdown:")
                        F.Write("No.")
                        For I = 0 To Nd
                            ' The Dt, Ft, Dc and Fc columns take the maximum displacement, maximum
                            ' force, minimum displacement and minimum force, in that order.
                            F.Write(ControlChars.Tab & I + 1 & "Dt       " & ControlChars.Tab & I + 1 & "Ft      " & ControlChars.Tab & I + 1 & "Dc      " & ControlChars.Tab & I + 1 & "Fc      ")
                        Next
                        F.Write(vbCrLf)
                        Dim LSetTotal As Integer
                        LSetTotal = 0
                        For I = 1 To Model0(M - 1).StoryNumber
                            For J = 1 To Model0(M - 1).Holdno(I)
                                ' Hold-down rows have no label, unlike wall rows. Each starts with
                                ' a tab, so the first value lines up under the first heading after
                                ' "No.".
                                For K = 0 To Nd
                                    F.Write(ControlChars.Tab & Format(LMaxXH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMaxFH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMinXH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMinFH(M - 1)(N - 1)(LSetTotal, K), "e3"))
                                Next
                                LSetTotal = LSetTotal + 1
                                F.Write(vbCrLf)
                            Next
                        Next
                        F.Write(vbCrLf)
                    ' Types 1 and 2 never sized the hold-down arrays, so nothing is written for
                    ' them.
                    Case 1
                        ' type 1 do not have these results 
                    Case 2
                        ' no vertical components
                    Case 3
                        Dim NoI As Integer
                        Dim Nd As Integer

                        NoI = UBound(LMaxXH(M - 1)(N - 1), 1)
                        Nd = UBound(LMaxXH(M - 1)(N - 1), 2)
                        ' write locals
                        F.WriteLine()
                        F.WriteLine("Uplift/tension/Compression/force of each Holdown:")
                        F.Write("No.")
                        For I = 0 To Nd
                            F.Write(ControlChars.Tab & I + 1 & "Dt       " & ControlChars.Tab & I + 1 & "Ft      " & ControlChars.Tab & I + 1 & "Dc      " & ControlChars.Tab & I + 1 & "Fc      ")
                        Next
                        F.Write(vbCrLf)
                        Dim LSetTotal As Integer
                        LSetTotal = 0
                        For I = 1 To Model3(M - 1).StoryNumber
                            For J = 1 To Model3(M - 1).Holdno(I)
                                For K = 0 To Nd
                                    F.Write(ControlChars.Tab & Format(LMaxXH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMaxFH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMinXH(M - 1)(N - 1)(LSetTotal, K), "e3") & _
                                    ControlChars.Tab & Format(LMinFH(M - 1)(N - 1)(LSetTotal, K), "e3"))
                                Next
                                LSetTotal = LSetTotal + 1
                                F.Write(vbCrLf)
                            Next
                        Next
                        F.Write(vbCrLf)
                    Case Else
                        MessageBox.Show("No model detected!", "error")
                        Exit Sub
                End Select
                F.WriteLine()
            Next
        Next

        ' FPS tables follow, written only for models that report FPS.
        F.WriteLine()
        F.WriteLine("------------Local results---------------")
        F.WriteLine("FPS result (if there is)")
        F.WriteLine()

        ' Type 0: column, hold-down included with wall.
        ' type 1: wall structure no hold-down
        ' type 2: shear building, no hold-down
        ' type 3: column, hold-down included with wall.
        For M = 1 To Nm
            'only transpose store fx instead of xf
            For N = 1 To Ne
                F.WriteLine()
                F.WriteLine("----------------------------------------------------")
                F.WriteLine("Results from Combination of Model" & M & " and Earthquake" & N & " --------------------------------------")
                F.WriteLine()
                Dim NoI As Integer
                Dim Nd As Integer
                Select Case ModelType
                    Case 0
                        ' This table uses the FPS arrays' own bounds: one line per level and four
                        ' columns per FPS element.
                        If Model0(M - 1).haveFPS = True Then
                            NoI = UBound(FPS_X(M - 1)(N - 1), 1)
                            Nd = UBound(FPS_X(M - 1)(N - 1), 2)
                            F.WriteLine()
                            F.WriteLine("Response of each FPS element:")
                            F.Write("No.")
                            For I = 1 To Model0(M - 1).FPSnumber
                                F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Fx" & I & "        " & ControlChars.Tab & "Fy" & I & "        ")
                            Next
                            F.Write(vbCrLf)
                            For I = 0 To Nd
                                F.Write(I + 1)
                                For J = 0 To NoI
                                    F.Write(ControlChars.Tab & Format(FPS_X(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_Y(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_FX(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_FY(M - 1)(N - 1)(J, I), "e3"))

                                Next
                                F.Write(vbCrLf)
                            Next
                        End If
                    Case 1

                    Case 2
                        ' no FPS

                    Case 3

                        If Model3(M - 1).haveFPS = True Then
                            NoI = UBound(FPS_X(M - 1)(N - 1), 1)
                            Nd = UBound(FPS_X(M - 1)(N - 1), 2)
                            F.WriteLine()
                            F.WriteLine("Response of each FPS element:")
                            F.Write("No.")
                            For I = 1 To Model3(M - 1).FPSnumber
                                F.Write(ControlChars.Tab & "X" & I & "        " & ControlChars.Tab & "Y" & I & "        " & ControlChars.Tab & "Fx" & I & "        " & ControlChars.Tab & "Fy" & I & "        ")
                            Next
                            F.Write(vbCrLf)
                            For I = 0 To Nd
                                F.Write(I + 1)
                                For J = 0 To NoI
                                    F.Write(ControlChars.Tab & Format(FPS_X(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_Y(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_FX(M - 1)(N - 1)(J, I), "e3") & _
                                            ControlChars.Tab & Format(FPS_FY(M - 1)(N - 1)(J, I), "e3"))

                                Next
                                F.Write(vbCrLf)
                            Next
                        End If
                    Case Else
                        MessageBox.Show("No model detected!", "error")
                        Exit Sub
                End Select
                F.WriteLine()
            Next
        Next

        ' Closing the writer is what flushes the last report lines to disk.
        F.Close()
        F = Nothing

        ' The message shows the folder, but every file in it is named from ScriptName.
        MessageBox.Show("Analysis complete! All results written to files! (" & CurrentPath & ")", "Success")
    End Sub


End Class
