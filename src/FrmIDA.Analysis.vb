' Runs an incremental dynamic analysis: each intensity line in ListBoxA becomes one scaled copy of
' the loaded earthquake record, which is run through the selected structural model, and the values
' read back from that model fill one column of the form-level result arrays. The click handler
' first validates the damping ratio, time step and averaging interval, and turns each intensity
' into a peak ground acceleration. It then sizes every result array from the model's storeys,
' walls, hold-downs and FPS units before the run loop starts. The row layout chosen during sizing
' must match the indices used when results are read back, and the story, component and
' radio-button controls rebuilt at the end describe that same layout. Analysised is set only after
' all intensities have run.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each failed check below shows a message box and leaves the handler before any model runs; a
    ''' bad averaging interval is the exception, falling back to 0.1 and carrying on.
    ''' </summary>
    Private Sub ButtonAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnalysis.Click
        'ID Analysis, for the entine series of records

        Dim GSn As Single
        'gravity accelerator

        If CheckBoxG.Checked Then
            ' GSn works as a 0/1 switch: at 1 every vertical input sample gets an extra -Gravity
            ' term in the assembly loop, and at 0 the vertical record is used on its own.
            GSn = 1
        Else
            GSn = 0
        End If

        '---Input damping coefficient---
        If IsNumeric(ComboBoxDratio.Text) Then
            ' Dratio is a form-level field; models 0, 1 and 3 receive it through AnalysisNB, and
            ' model 2 receives it through initialize.
            Dratio = CSng(ComboBoxDratio.Text)
        Else
            MessageBox.Show("Input a valid damping ratio!", "Try again")
            Exit Sub
        End If


        '---Prepare span time step: EQdt is the original EQ distance; Timestep is the time span step---
        'The EQstep will be: Int(EQstep/Timestep)+1
        'The TimeStep is the total time span up to specified time
        Dim EQstep As Integer
        'the span factor, =Int(EQstep/Timestep)+1

        If IsNumeric(ComboBoxTimestep.Text) Then
            ' Fix truncates toward zero. Example: EQdt = 0.02 with Timestep 0.005 gives StepRatio
            ' 4, so EQstep becomes 5; a Timestep larger than EQdt, such as 0.05, gives Fix(0.4) =
            ' 0 and EQstep 1.
            Dim StepRatio As Double = Fix(EQdt / CSng(ComboBoxTimestep.Text))
            ' The test is written as Not (x < MaxValue) so that an infinite ratio from a zero
            ' Timestep and a NaN from 0/0 both fail and are rejected, along with ratios too large
            ' for an Integer.
            If Not (Abs(StepRatio) < Integer.MaxValue) Then
                MessageBox.Show("Input a valid Timestep!", "Try again")
                Exit Sub
            End If
            ' StepRatio is already a whole number, so converting the sum to Integer under Option
            ' Strict Off loses nothing.
            EQstep = 1.0! + StepRatio
            ' A negative Timestep makes StepRatio negative; this clamp keeps EQstep at 1 or more.
            If EQstep < 1 Then EQstep = 1
        Else
            MessageBox.Show("Input a valid Timestep!", "Try again")
            Exit Sub
        End If

        '--- The average time span when calculating the acceleration---
        If IsNumeric(TextBoxDt.Text) Then
            ' A zero or negative interval is replaced by 0.1 without a warning, unlike the
            ' non-numeric case, which also resets the text box and shows a message.
            If CSng(TextBoxDt.Text) <= 0 Then
                adt = 0.1
            Else
                adt = CSng(TextBoxDt.Text)
            End If
        Else
            TextBoxDt.Text = "0.1"
            MessageBox.Show("The average interval of acceleration should be a number! Default of 0.1 sec is taken.")
            adt = 0.1
        End If

        Dim TotalNo As Integer
        TotalNo = ListBoxA.Items.Count

        ' An empty list stops here, before any result array is resized.
        If TotalNo <= 0 Then
            MessageBox.Show("Must enter Intensity values first!", "No Intensity input")
            Exit Sub
        End If

        ' Ax, Ay and Az first hold the three intensities of each list line. They are reallocated
        ' to the record length inside the run loop, so the PGA arrays must be filled from them
        ' before that loop starts.
        ReDim Ax(TotalNo - 1), Ay(TotalNo - 1), Az(TotalNo - 1)
        Dim floatarray() As Single
        Dim IDAcount As Integer

        For IDAcount = 0 To TotalNo - 1
            'read the data
            floatarray = LineToArray1(CStr(ListBoxA.Items(IDAcount)))
            ' Each list line must parse to at least three numbers (x, y, z); a shorter array makes
            ' this indexing raise an exception.
            Ax(IDAcount) = floatarray(0)
            Ay(IDAcount) = floatarray(1)
            Az(IDAcount) = floatarray(2)
        Next IDAcount

        ' This check comes after the intensities are parsed, so a malformed list line raises its
        ' error before this message can appear.
        If eqloaded = False Then
            MessageBox.Show("Must load earthquake first!", "Try again")
            Exit Sub
        End If

        Dim i, j, k, FPSno As Integer
        'loop index, number of storeys
        Dim WallIndex, HoldIndex, WallCount, HoldCount As Integer
        'the index of wall, story, global and FPS output dofs, and total wall No and hold No for a given storey
        ReDim PGAx(TotalNo - 1), PGAy(TotalNo - 1), PGAz(TotalNo - 1)
        ' PGAx, PGAy and PGAz hold, for each intensity in ListBoxA order, the target peak ground
        ' acceleration used to scale the record.
        For IDAcount = 0 To TotalNo - 1
            ' With UsePGA the listed values are already peak accelerations; otherwise SaToPga
            ' converts each listed spectral value, using SaTn, SaDratio and the matching record
            ' component sampled at EQdt.
            If UsePGA = True Then
                PGAx(IDAcount) = Ax(IDAcount)
                PGAy(IDAcount) = Ay(IDAcount)
                PGAz(IDAcount) = Az(IDAcount)
            Else
                PGAx(IDAcount) = SaToPga(Ax(IDAcount), SaTn, SaDratio, EQax, EQdt)
                PGAy(IDAcount) = SaToPga(Ay(IDAcount), SaTn, SaDratio, EQay, EQdt)
                PGAz(IDAcount) = SaToPga(Az(IDAcount), SaTn, SaDratio, EQaz, EQdt)
            End If
        Next IDAcount

        ' The overall bar counts finished intensities from 0 to TotalNo, while PBarSingle, passed
        ' to each model, shows progress within one run.
        PBarTotal.Maximum = TotalNo
        PBarTotal.Minimum = 0
        PBarTotal.Value = 0
        PBarTotal.Refresh()

        'According to model to output a global datafile, and a Shear building wallNo
        Select Case SelectedModel
            ' Sizing happens once, before any run. Every result array is indexed (row, intensity)
            ' with TotalNo columns. The storey count k set here is reused by the run loop, so
            ' these row counts must agree with the loops that fill them.
            Case 0
                'Model20, house model, number of story depends on wall institution 
                k = HouseRecord(modelNo - 1).story
                ' With FPS the model has one level more than it has storeys, so there are six rows
                ' per level over k+1 levels. Example: k = 2 gives 18 rows with FPS and 12 without.
                If FPSenable = True Then
                    ReDim GMaxX(6 * (k + 1) - 1, TotalNo - 1), GMaxF(6 * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxDx(6 * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxA(6 * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxAv(6 * (k + 1) - 1, TotalNo - 1)
                    ' Wall rows are every storey's walls end to end, storey 1 first. Example: 3
                    ' walls on storey 1 and 2 on storey 2 give 5 rows, rows 0 to 2 for storey 1
                    ' and 3 to 4 for storey 2.
                    WallCount = 0
                    For IDAcount = 1 To k
                        WallCount = WallCount + HouseRecord(modelNo - 1).get_WallNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxX(WallCount - 1, TotalNo - 1), LMaxF(WallCount - 1, TotalNo - 1)
                    ' Hold-down rows use the same storey-by-storey packing as the wall rows.
                    HoldCount = 0
                    For IDAcount = 1 To k
                        HoldCount = HoldCount + HouseRecord(modelNo - 1).get_HoldNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxXH(HoldCount - 1, TotalNo - 1), LMaxFH(HoldCount - 1, TotalNo - 1)
                    ' FPSno is set only on this path, and the FPS read-back loop also runs only
                    ' when FPSenable is true, so the two stay in step.
                    FPSno = HouseRecord(modelNo - 1).FPSnumber
                    ReDim FPS_X(FPSno - 1, TotalNo - 1), FPS_Y(FPSno - 1, TotalNo - 1), FPS_FX(FPSno - 1, TotalNo - 1), FPS_FY(FPSno - 1, TotalNo - 1)
                Else
                    ' Without FPS only the k storey levels get rows, and FPSno and the FPS arrays
                    ' are not resized.
                    ReDim GMaxX(6 * k - 1, TotalNo - 1), GMaxF(6 * k - 1, TotalNo - 1)
                    ReDim GMaxDx(6 * k - 1, TotalNo - 1)
                    ReDim GMaxA(6 * k - 1, TotalNo - 1)
                    ReDim GMaxAv(6 * k - 1, TotalNo - 1)
                    WallCount = 0
                    For IDAcount = 1 To k
                        WallCount = WallCount + HouseRecord(modelNo - 1).get_WallNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxX(WallCount - 1, TotalNo - 1), LMaxF(WallCount - 1, TotalNo - 1)
                    HoldCount = 0
                    For IDAcount = 1 To k
                        HoldCount = HoldCount + HouseRecord(modelNo - 1).get_HoldNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxXH(HoldCount - 1, TotalNo - 1), LMaxFH(HoldCount - 1, TotalNo - 1)
                End If
            Case 1
                'Model30, 3D house model, number of story depends on wall institution 
                k = HouseRecord(modelNo - 1).story
                ' Model 1 keeps three components per storey, laid out in blocks: rows 0 to k-1
                ' hold the first component of every storey, k to 2k-1 the second, and 2k to 3k-1
                ' the third. Example: with k = 2, storey 2's third component sits at row 5.
                ReDim GMaxX(3 * k - 1, TotalNo - 1), GMaxF(3 * k - 1, TotalNo - 1)
                ReDim GMaxDx(3 * k - 1, TotalNo - 1)
                ReDim GMaxA(3 * k - 1, TotalNo - 1)
                ReDim GMaxAv(3 * k - 1, TotalNo - 1)
                WallCount = 0
                For IDAcount = 1 To k
                    WallCount = WallCount + HouseRecord(modelNo - 1).get_WallNo(IDAcount)
                Next IDAcount
                ' No hold-down or FPS arrays are sized for this model, which matches the Hold and
                ' FPS buttons being disabled after the runs.
                ReDim LMaxX(WallCount - 1, TotalNo - 1), LMaxF(WallCount - 1, TotalNo - 1)
            ' Shear buildings are numbered after the houses, so modelNo is offset by NumberofHouse
            ' to index SbldRecord.
            Case 2
                'Model13, Shear building model, number of story depends on wall institution 
                k = SbldRecord(modelNo - NumberofHouse - 1).story
                ' This model has one row per storey; GMaxDx holds the storeys' peak drifts. It
                ' neither sizes nor fills the hold-down arrays or the FPS arrays.
                ReDim GMaxX(k - 1, TotalNo - 1), GMaxF(k - 1, TotalNo - 1), GMaxDx(k - 1, TotalNo - 1)
                ReDim GMaxA(k - 1, TotalNo - 1), GMaxAv(k - 1, TotalNo - 1)
                ReDim LMaxX(k - 1, TotalNo - 1), LMaxF(k - 1, TotalNo - 1)
            ' Model 3 uses the same per-level layout as model 0, with stDof components per level
            ' in place of six.
            Case 3
                'Model21 model, number of story depends on wall institution 
                k = HouseRecord(modelNo - 1).story
                If FPSenable = True Then
                    ReDim GMaxX(stDof * (k + 1) - 1, TotalNo - 1), GMaxF(stDof * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxDx(stDof * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxA(stDof * (k + 1) - 1, TotalNo - 1)
                    ReDim GMaxAv(stDof * (k + 1) - 1, TotalNo - 1)
                    WallCount = 0
                    For IDAcount = 1 To k
                        WallCount = WallCount + HouseRecord(modelNo - 1).get_WallNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxX(WallCount - 1, TotalNo - 1), LMaxF(WallCount - 1, TotalNo - 1)
                    HoldCount = 0
                    For IDAcount = 1 To k
                        HoldCount = HoldCount + HouseRecord(modelNo - 1).get_HoldNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxXH(HoldCount - 1, TotalNo - 1), LMaxFH(HoldCount - 1, TotalNo - 1)
                    FPSno = HouseRecord(modelNo - 1).FPSnumber
                    ReDim FPS_X(FPSno - 1, TotalNo - 1), FPS_Y(FPSno - 1, TotalNo - 1), FPS_FX(FPSno - 1, TotalNo - 1), FPS_FY(FPSno - 1, TotalNo - 1)
                Else
                    ReDim GMaxX(stDof * k - 1, TotalNo - 1), GMaxF(stDof * k - 1, TotalNo - 1)
                    ReDim GMaxDx(stDof * k - 1, TotalNo - 1)
                    ReDim GMaxA(stDof * k - 1, TotalNo - 1)
                    ReDim GMaxAv(stDof * k - 1, TotalNo - 1)
                    WallCount = 0
                    For IDAcount = 1 To k
                        WallCount = WallCount + HouseRecord(modelNo - 1).get_WallNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxX(WallCount - 1, TotalNo - 1), LMaxF(WallCount - 1, TotalNo - 1)
                    HoldCount = 0
                    For IDAcount = 1 To k
                        HoldCount = HoldCount + HouseRecord(modelNo - 1).get_HoldNo(IDAcount)
                    Next IDAcount
                    ReDim LMaxXH(HoldCount - 1, TotalNo - 1), LMaxFH(HoldCount - 1, TotalNo - 1)
                End If
            Case Else
                ' An unknown model stops here, before any array is filled or any run starts.
                MessageBox.Show("Not house or Sbld, check your model", "Try again")
                Exit Sub
        End Select

        'Loop in all intensities
        For IDAcount = 1 To TotalNo

            'reset the Local Maximum Index
            WallIndex = 0
            ' WallIndex and HoldIndex restart at row 0 for every intensity, because each run
            ' refills the same rows of its own column, IDAcount - 1.
            HoldIndex = 0

            ' This overwrites the parsed intensities; from here on Ax, Ay and Az are the scaled
            ' acceleration histories, one sample per record step.
            ReDim Ax(UBound(EQax)), Ay(UBound(EQay)), Az(UBound(EQaz))

            'Assembly the input acceleration
            If maxEQax <> 0 Then
                ' Each sample is divided by maxEQax and multiplied by the intensity's PGA and by
                ' Gravity, so a sample equal to maxEQax becomes PGA times Gravity. Example:
                ' EQax(i) = 0.5, maxEQax = 2 and PGA 0.4 give 0.1 times Gravity.
                For i = 0 To UBound(EQax)
                    Ax(i) = EQax(i) / maxEQax * PGAx(IDAcount - 1) * Gravity
                Next i
            Else
                ' A zero maxEQax would mean dividing by zero, so that component is fed as all
                ' zeros instead.
                For i = 0 To UBound(EQax)
                    Ax(i) = 0
                Next i
            End If

            If maxEQay <> 0 Then
                For i = 0 To UBound(EQay)
                    Ay(i) = EQay(i) / maxEQay * PGAy(IDAcount - 1) * Gravity
                Next i
            Else
                For i = 0 To UBound(EQay)
                    Ay(i) = 0
                Next i
            End If

            If maxEQaz <> 0 Then
                For i = 0 To UBound(EQaz)
                    ' The vertical component also carries -GSn*Gravity, which shifts every sample
                    ' down by one Gravity when CheckBoxG is checked.
                    Az(i) = EQaz(i) / maxEQaz * PGAz(IDAcount - 1) * Gravity - GSn * Gravity
                Next i
            Else
                For i = 0 To UBound(EQaz)
                    ' Even with no vertical record, the gravity term is still applied when GSn is
                    ' 1.
                    Az(i) = -GSn * Gravity
                Next i
            End If

            Select Case SelectedModel

                Case 0
                    ' The model is told of the FPS choice, so its levels match the arrays sized above.
                    If FPSenable Then mymodel0.EnableFPS() Else mymodel0.DisableFPS()
                    ' The model is re-initialised before every run, and its results are read back
                    ' straight after AnalysisNB, before the next intensity reuses it.
                    mymodel0.Initialize()
                    ' AveDt receives adt before AnalysisNB in every model branch.
                    mymodel0.AveDt = adt
                    ' CheckBoxXY swaps the two horizontal histories, feeding Ay as the model's x
                    ' input and Ax as its y input.
                    If CheckBoxXY.Checked Then
                        mymodel0.AnalysisNB(Ay, Ax, Az, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    Else
                        mymodel0.AnalysisNB(Ax, Ay, Az, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    End If
                    If FPSenable Then
                        ' Levels run from 1 to k+1, and rows (i-1)*6+j match the sizing above, so
                        ' level k+1 fills rows 6k to 6k+5.
                        For i = 1 To k + 1
                            For j = 0 To 5
                                '--disp and accel--
                                GMaxX((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxX((i - 1) * 6 + j)
                                GMaxDx((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxDX((i - 1) * 6 + j)
                                GMaxF((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxF((i - 1) * 6 + j)
                                GMaxA((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxA((i - 1) * 6 + j)
                                GMaxAv((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalAverageMaxA((i - 1) * 6 + j)
                            Next j
                            ' The extra level k+1 contributes only its six global rows, and
                            ' storeys 1 to k add their wall and hold-down rows.
                            If i <= k Then 'exclude the basement
                                'get wall max
                                WallCount = HouseRecord(modelNo - 1).get_WallNo(i)
                                For j = 1 To WallCount
                                    ' WallIndex keeps counting across storeys, which reproduces
                                    ' the packing used when LMaxX was sized.
                                    LMaxX(WallIndex, IDAcount - 1) = mymodel0.GetWallMaxX(i, j)
                                    LMaxF(WallIndex, IDAcount - 1) = mymodel0.GetWallMaxF(i, j)
                                    WallIndex += 1
                                Next j
                                'get hold max
                                HoldCount = HouseRecord(modelNo - 1).get_HoldNo(i)
                                For j = 1 To HoldCount
                                    LMaxXH(HoldIndex, IDAcount - 1) = mymodel0.GetHoldMaxX(i, j)
                                    LMaxFH(HoldIndex, IDAcount - 1) = mymodel0.GetHoldMaxF(i, j)
                                    HoldIndex += 1
                                Next j
                            End If
                        Next i
                        ' The model numbers its FPS units from 1, and each is stored at row j - 1;
                        ' CSng narrows each value to fit the Single arrays.
                        For j = 1 To FPSno
                            FPS_X(j - 1, IDAcount - 1) = CSng(mymodel0.GetFPS_MaxX(j))
                            FPS_Y(j - 1, IDAcount - 1) = CSng(mymodel0.GetFPS_MaxY(j))
                            FPS_FX(j - 1, IDAcount - 1) = CSng(mymodel0.GetFPS_MaxFX(j))
                            FPS_FY(j - 1, IDAcount - 1) = CSng(mymodel0.GetFPS_MaxFY(j))
                        Next j
                    Else
                        ' Without FPS only the k storeys are read, matching the 6k rows sized
                        ' above.
                        For i = 1 To k
                            For j = 0 To 5
                                '--disp and accel--
                                GMaxX((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxX((i - 1) * 6 + j)
                                GMaxDx((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxDX((i - 1) * 6 + j)
                                GMaxF((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxF((i - 1) * 6 + j)
                                GMaxA((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalMaxA((i - 1) * 6 + j)
                                GMaxAv((i - 1) * 6 + j, IDAcount - 1) = mymodel0.GetGlobalAverageMaxA((i - 1) * 6 + j)
                            Next j
                            'get wall max
                            WallCount = HouseRecord(modelNo - 1).get_WallNo(i)
                            For j = 1 To WallCount
                                LMaxX(WallIndex, IDAcount - 1) = mymodel0.GetWallMaxX(i, j)
                                LMaxF(WallIndex, IDAcount - 1) = mymodel0.GetWallMaxF(i, j)
                                WallIndex += 1
                            Next j
                            'get hold max
                            HoldCount = HouseRecord(modelNo - 1).get_HoldNo(i)
                            For j = 1 To HoldCount
                                LMaxXH(HoldIndex, IDAcount - 1) = mymodel0.GetHoldMaxX(i, j)
                                LMaxFH(HoldIndex, IDAcount - 1) = mymodel0.GetHoldMaxF(i, j)
                                HoldIndex += 1
                            Next j
                        Next i
                    End If
                Case 1
                    ' InitializeElement is this model's reset step, and there is no FPS switch
                    ' before it.
                    mymodel1.InitializeElement()
                    mymodel1.AveDt = adt
                    ' Model 1 receives only the two horizontal histories, so Az, including any
                    ' gravity term, is not passed.
                    If CheckBoxXY.Checked Then
                        mymodel1.AnalysisNB(Ay, Ax, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    Else
                        mymodel1.AnalysisNB(Ax, Ay, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    End If
                    ' Each storey i writes three rows, one in each block (i-1, k+i-1 and 2k+i-1),
                    ' the same block layout used at sizing.
                    For i = 1 To k
                        '--disp and accel--
                        GMaxX(i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxX(i - 1)
                        GMaxX(k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxX(k + i - 1)
                        GMaxX(2 * k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxX(2 * k + i - 1)
                        GMaxDx(i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxDX(i - 1)
                        GMaxDx(k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxDX(k + i - 1)
                        GMaxDx(2 * k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxDX(2 * k + i - 1)
                        GMaxF(i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxF(i - 1)
                        GMaxF(k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxF(k + i - 1)
                        GMaxF(2 * k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxF(2 * k + i - 1)
                        GMaxA(i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxA(i - 1)
                        GMaxA(k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxA(k + i - 1)
                        GMaxA(2 * k + i - 1, IDAcount - 1) = mymodel1.GetGlobalMaxA(2 * k + i - 1)
                        GMaxAv(i - 1, IDAcount - 1) = mymodel1.GetGlobalAverageMaxA(i - 1)
                        GMaxAv(k + i - 1, IDAcount - 1) = mymodel1.GetGlobalAverageMaxA(k + i - 1)
                        GMaxAv(2 * k + i - 1, IDAcount - 1) = mymodel1.GetGlobalAverageMaxA(2 * k + i - 1)
                        'get wall forces and disp
                        WallCount = HouseRecord(modelNo - 1).get_WallNo(i)
                        ' Model 1 reads walls only; LMaxXH and LMaxFH are neither sized nor filled
                        ' for it.
                        For j = 1 To WallCount
                            LMaxX(WallIndex, IDAcount - 1) = mymodel1.GetWallMaxX(i, j)
                            LMaxF(WallIndex, IDAcount - 1) = mymodel1.GetWallMaxF(i, j)
                            WallIndex += 1
                        Next j
                    Next i

                Case 2
                    ' The shear building takes damping in initialize and a single horizontal
                    ' history: Ay when CheckBoxXY is checked, otherwise Ax.
                    mymodel2.initialize(Dratio)
                    mymodel2.AveDt = adt
                    If CheckBoxXY.Checked Then
                        mymodel2.AnalysisNB(Ay, EQdt, EQstep, PBarSingle)
                    Else
                        mymodel2.AnalysisNB(Ax, EQdt, EQstep, PBarSingle)
                    End If
                    For i = 1 To k
                        ' Row i-1 is storey i in every array here, local and global alike.
                        GMaxX(i - 1, IDAcount - 1) = mymodel2.GetGlobalMaxX(i - 1)
                        GMaxF(i - 1, IDAcount - 1) = mymodel2.GetGlobalMaxF(i - 1)
                        GMaxA(i - 1, IDAcount - 1) = mymodel2.GetGlobalMaxA(i - 1)
                        GMaxAv(i - 1, IDAcount - 1) = mymodel2.GetGlobalAverageMaxA(i - 1)
                        LMaxX(i - 1, IDAcount - 1) = mymodel2.GetLocalMaxX(i - 1)
                        GMaxDx(i - 1, IDAcount - 1) = LMaxX(i - 1, IDAcount - 1)
                        LMaxF(i - 1, IDAcount - 1) = mymodel2.GetLocalMaxF(i - 1)
                    Next i

                ' Model 3 mirrors model 0 step for step, with stDof components per level in place
                ' of six.
                Case 3
                    'Model21, number of story depends on wall institution 
                    If FPSenable Then mymodel3.EnableFPS() Else mymodel3.DisableFPS()
                    mymodel3.Initialize()
                    mymodel3.AveDt = adt
                    If CheckBoxXY.Checked Then
                        mymodel3.AnalysisNB(Ay, Ax, Az, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    Else
                        mymodel3.AnalysisNB(Ax, Ay, Az, EQdt, Dratio, EQstep, PBarSingle, WriteE)
                    End If
                    If FPSenable Then
                        ' With FPS, level k+1's rows start at stDof*k, and only storeys 1 to k add
                        ' wall and hold-down rows.
                        For i = 1 To k + 1
                            For j = 0 To stDof - 1
                                '--disp and accel--
                                GMaxX((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxX((i - 1) * stDof + j)
                                GMaxDx((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxDX((i - 1) * stDof + j)
                                GMaxF((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxF((i - 1) * stDof + j)
                                GMaxA((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxA((i - 1) * stDof + j)
                                GMaxAv((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalAverageMaxA((i - 1) * stDof + j)
                            Next j
                            If i <= k Then 'exclude the basement
                                'get wall max
                                WallCount = HouseRecord(modelNo - 1).get_WallNo(i)
                                For j = 1 To WallCount
                                    LMaxX(WallIndex, IDAcount - 1) = mymodel3.GetWallMaxX(i, j)
                                    LMaxF(WallIndex, IDAcount - 1) = mymodel3.GetWallMaxF(i, j)
                                    WallIndex += 1
                                Next j
                                'get hold max
                                HoldCount = HouseRecord(modelNo - 1).get_HoldNo(i)
                                For j = 1 To HoldCount
                                    LMaxXH(HoldIndex, IDAcount - 1) = mymodel3.GetHoldMaxX(i, j)
                                    LMaxFH(HoldIndex, IDAcount - 1) = mymodel3.GetHoldMaxF(i, j)
                                    HoldIndex += 1
                                Next j
                            End If
                        Next i
                        For j = 1 To FPSno
                            FPS_X(j - 1, IDAcount - 1) = CSng(mymodel3.GetFPS_MaxX(j))
                            FPS_Y(j - 1, IDAcount - 1) = CSng(mymodel3.GetFPS_MaxY(j))
                            FPS_FX(j - 1, IDAcount - 1) = CSng(mymodel3.GetFPS_MaxFX(j))
                            FPS_FY(j - 1, IDAcount - 1) = CSng(mymodel3.GetFPS_MaxFY(j))
                        Next j
                    Else
                        ' Without FPS there are k levels of stDof rows each and no extra level.
                        For i = 1 To k
                            For j = 0 To stDof - 1
                                '--disp and accel--
                                GMaxX((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxX((i - 1) * stDof + j)
                                GMaxDx((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxDX((i - 1) * stDof + j)
                                GMaxF((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxF((i - 1) * stDof + j)
                                GMaxA((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalMaxA((i - 1) * stDof + j)
                                GMaxAv((i - 1) * stDof + j, IDAcount - 1) = mymodel3.GetGlobalAverageMaxA((i - 1) * stDof + j)
                            Next j
                            'get wall max
                            WallCount = HouseRecord(modelNo - 1).get_WallNo(i)
                            For j = 1 To WallCount
                                LMaxX(WallIndex, IDAcount - 1) = mymodel3.GetWallMaxX(i, j)
                                LMaxF(WallIndex, IDAcount - 1) = mymodel3.GetWallMaxF(i, j)
                                WallIndex += 1
                            Next j
                            'get hold max
                            HoldCount = HouseRecord(modelNo - 1).get_HoldNo(i)
                            For j = 1 To HoldCount
                                LMaxXH(HoldIndex, IDAcount - 1) = mymodel3.GetHoldMaxX(i, j)
                                LMaxFH(HoldIndex, IDAcount - 1) = mymodel3.GetHoldMaxF(i, j)
                                HoldIndex += 1
                            Next j
                        Next i
                    End If
                Case Else
                    ' Leaving here skips the control rebuild and keeps Analysised as it was.
                    MessageBox.Show("Model not correct, check your model", "Try again")
                    Exit Sub
            End Select

            ' The overall bar moves forward once for each finished intensity.
            PBarTotal.Value = IDAcount
            PBarTotal.Refresh()

        Next IDAcount

        Select Case SelectedModel

            ' After all runs the selectors are rebuilt so that each choice corresponds to the rows
            ' and arrays filled above.
            Case 0
                'Model20
                ComboBoxStory.Items.Clear()
                ComboBoxElement.Items.Clear()
                ' With FPS the extra level is listed first as Base, which moves every storey
                ' number one place down the list.
                If FPSenable Then
                    ComboBoxStory.Items.Add("Base")
                End If
                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                Next

                ' The thirty entries form five runs of six, in the same order as GMaxX, GMaxDx,
                ' GMaxF, GMaxA and GMaxAv, with each run covering the six components of one level.
                ComboBoxDof.Items.Clear()
                ComboBoxDof.Items.Add("Dx") 'disp index=0
                ComboBoxDof.Items.Add("Dy") 'disp index=1
                ComboBoxDof.Items.Add("Dz") 'disp index=2
                ComboBoxDof.Items.Add("Ra") 'disp index=3
                ComboBoxDof.Items.Add("Rb") 'disp index=4
                ComboBoxDof.Items.Add("Rr") 'disp index=5
                ComboBoxDof.Items.Add("Dx(Inter-st)") 'disp relative index=6
                ComboBoxDof.Items.Add("Dy(Inter-st)") 'disp relative index=7
                ComboBoxDof.Items.Add("Dz(Inter-st)") 'disp relative index=8
                ComboBoxDof.Items.Add("Ra(Inter-st)") 'disp relative index=9
                ComboBoxDof.Items.Add("Rb(Inter-st)") 'disp relative index=10
                ComboBoxDof.Items.Add("Rr(Inter-st)") 'disp relative index=11
                ComboBoxDof.Items.Add("Fx") 'Force index=12
                ComboBoxDof.Items.Add("Fy") 'Force index=13
                ComboBoxDof.Items.Add("Fz") 'Force index=14
                ComboBoxDof.Items.Add("Ma") 'Force index=15
                ComboBoxDof.Items.Add("Mb") 'Force index=16
                ComboBoxDof.Items.Add("Mr") 'Force index=17
                ComboBoxDof.Items.Add("Ax") 'acceleration index=18
                ComboBoxDof.Items.Add("Ay") 'acceleration index=19
                ComboBoxDof.Items.Add("Az") 'acceleration index=20
                ComboBoxDof.Items.Add("Aa") 'acceleration index=21
                ComboBoxDof.Items.Add("Ab") 'acceleration index=22
                ComboBoxDof.Items.Add("Ar") 'acceleration index=23
                ComboBoxDof.Items.Add("Ax(average)") 'acceleration index=24
                ComboBoxDof.Items.Add("Ay(average)") 'acceleration index=25
                ComboBoxDof.Items.Add("Az(average)") 'acceleration index=26
                ComboBoxDof.Items.Add("Aa(average)") 'acceleration index=27
                ComboBoxDof.Items.Add("Ab(average)") 'acceleration index=28
                ComboBoxDof.Items.Add("Ar(average)") 'acceleration index=29

                ' ComboBoxElement is cleared and disabled, and this handler adds no items to it.
                ComboBoxElement.Enabled = False
                LabelElement.Text = "Wall"

                RBGlobal.Enabled = True
                RBGlobal.Checked = True
                RBWall.Enabled = True
                ' Wall and hold-down views are offered because both sets of local arrays were
                ' sized and filled for this model; the FPS view appears only when FPSenable was on
                ' during the runs.
                RBHold.Enabled = True
                If FPSenable Then
                    RBFPS.Enabled = True
                    RBFPS.Visible = True
                Else
                    RBFPS.Enabled = False
                    RBFPS.Visible = False
                End If

                RBx.Checked = True
                ' The z direction is offered only for the models that received a vertical history,
                ' 0 and 3.
                RBz.Enabled = True

            Case 1
                'Model30
                ComboBoxStory.Items.Clear()
                ComboBoxElement.Items.Clear()
                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                Next

                ' The fifteen entries form five runs of three, matching model 1's three components
                ' per storey.
                ComboBoxDof.Items.Clear()
                ComboBoxDof.Items.Add("Dx") 'disp index=0
                ComboBoxDof.Items.Add("Dy") 'disp index=1
                ComboBoxDof.Items.Add("Rr") 'disp index=2
                ComboBoxDof.Items.Add("Dx(Inter-st)") 'disp relative index=3
                ComboBoxDof.Items.Add("Dy(Inter-st)") 'disp relative index=4
                ComboBoxDof.Items.Add("Rr(Inter-st)") 'disp relative index=5
                ComboBoxDof.Items.Add("Fx") 'Force index=6
                ComboBoxDof.Items.Add("Fy") 'Force index=7
                ComboBoxDof.Items.Add("Mr") 'Force index=8
                ComboBoxDof.Items.Add("Ax") 'acceleration index=9
                ComboBoxDof.Items.Add("Ay") 'acceleration index=10
                ComboBoxDof.Items.Add("Ar") 'acceleration index=11
                ComboBoxDof.Items.Add("Ax(average)") 'acceleration index=12
                ComboBoxDof.Items.Add("Ay(average)") 'acceleration index=13
                ComboBoxDof.Items.Add("Ar(average)") 'acceleration index=14

                ComboBoxElement.Enabled = False
                LabelElement.Text = "Wall"

                RBGlobal.Enabled = True
                RBGlobal.Checked = True
                RBWall.Enabled = True
                ' Hold-down and FPS views are turned off because model 1 filled neither set of
                ' arrays.
                RBHold.Enabled = False
                RBFPS.Enabled = False
                RBFPS.Visible = False

                RBx.Checked = True
                RBz.Enabled = False

            Case 2
                'model13
                ComboBoxStory.Items.Clear()
                ComboBoxElement.Items.Clear()
                ComboBoxDof.Items.Clear()
                For i = 1 To SbldRecord(modelNo - NumberofHouse - 1).story
                    ComboBoxStory.Items.Add(i)
                Next

                ' There is one entry per result array, since the shear building stores a single
                ' value per storey in each.
                ComboBoxDof.Items.Add("Disp(Absolute)")
                ComboBoxDof.Items.Add("Disp(Inter-st)")
                ComboBoxDof.Items.Add("Force")
                ComboBoxDof.Items.Add("Accel")
                ComboBoxDof.Items.Add("Accel(average)")


                ComboBoxElement.Enabled = False
                LabelElement.Text = "N/A"

                RBGlobal.Enabled = True
                RBGlobal.Checked = True
                ' Only the global view is offered for the shear building.
                RBWall.Enabled = False
                RBHold.Enabled = False
                RBFPS.Enabled = False
                RBFPS.Visible = False

                RBx.Checked = True
                RBz.Enabled = False


            Case 3
                'model21
                ComboBoxStory.Items.Clear()
                ComboBoxElement.Items.Clear()
                ' Model 3 rebuilds the same lists and buttons as model 0.
                If FPSenable Then
                    ComboBoxStory.Items.Add("Base")
                End If
                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                Next

                ComboBoxDof.Items.Clear()
                ComboBoxDof.Items.Add("Dx") 'disp index=0
                ComboBoxDof.Items.Add("Dy") 'disp index=1
                ComboBoxDof.Items.Add("Dz") 'disp index=2
                ComboBoxDof.Items.Add("Ra") 'disp index=3
                ComboBoxDof.Items.Add("Rb") 'disp index=4
                ComboBoxDof.Items.Add("Rr") 'disp index=5
                ComboBoxDof.Items.Add("Dx(Inter-st)") 'disp relative index=6
                ComboBoxDof.Items.Add("Dy(Inter-st)") 'disp relative index=7
                ComboBoxDof.Items.Add("Dz(Inter-st)") 'disp relative index=8
                ComboBoxDof.Items.Add("Ra(Inter-st)") 'disp relative index=9
                ComboBoxDof.Items.Add("Rb(Inter-st)") 'disp relative index=10
                ComboBoxDof.Items.Add("Rr(Inter-st)") 'disp relative index=11
                ComboBoxDof.Items.Add("Fx") 'Force index=12
                ComboBoxDof.Items.Add("Fy") 'Force index=13
                ComboBoxDof.Items.Add("Fz") 'Force index=14
                ComboBoxDof.Items.Add("Ma") 'Force index=15
                ComboBoxDof.Items.Add("Mb") 'Force index=16
                ComboBoxDof.Items.Add("Mr") 'Force index=17
                ComboBoxDof.Items.Add("Ax") 'acceleration index=18
                ComboBoxDof.Items.Add("Ay") 'acceleration index=19
                ComboBoxDof.Items.Add("Az") 'acceleration index=20
                ComboBoxDof.Items.Add("Aa") 'acceleration index=21
                ComboBoxDof.Items.Add("Ab") 'acceleration index=22
                ComboBoxDof.Items.Add("Ar") 'acceleration index=23
                ComboBoxDof.Items.Add("Ax(average)") 'acceleration index=24
                ComboBoxDof.Items.Add("Ay(average)") 'acceleration index=25
                ComboBoxDof.Items.Add("Az(average)") 'acceleration index=26
                ComboBoxDof.Items.Add("Aa(average)") 'acceleration index=27
                ComboBoxDof.Items.Add("Ab(average)") 'acceleration index=28
                ComboBoxDof.Items.Add("Ar(average)") 'acceleration index=29

                ComboBoxElement.Enabled = False
                LabelElement.Text = "Wall"

                RBGlobal.Enabled = True
                RBGlobal.Checked = True
                RBWall.Enabled = True
                RBHold.Enabled = True
                If FPSenable Then
                    RBFPS.Enabled = True
                    RBFPS.Visible = True
                Else
                    RBFPS.Enabled = False
                    RBFPS.Visible = False
                End If

                RBx.Checked = True
                RBz.Enabled = True
            Case Else
                ' An unknown model leaves before Analysised is set.
                MessageBox.Show("Model not correct, check your model", "Try again")
                Exit Sub
        End Select


        ' Analysised is set only here, after every intensity has run and the selectors are
        ' rebuilt; any earlier exit leaves it unchanged.
        Analysised = True
        GroupBoxXYZ.Enabled = True

        ' Both picture boxes are passed to ClearPlot so the display starts afresh for the new
        ' results.
        ClearPlot(PBIDA)
        ClearPlot(PBFloor)

        MessageBox.Show("IDA completed! Remember to save the results in the RESULT tab if needed!", "Success")

    End Sub

    
End Class
