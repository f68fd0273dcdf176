''' <summary>
''' Windows form that runs a Monte Carlo earthquake loss simulation. Separate buttons load a
''' structure definition, a loss-element file, one fragility file per fragility slot, and an
''' earthquake environment, and each sets a flag that the run button checks. For each sample, the
''' run handler builds a randomized frame and steps a clock through randomly spaced earthquakes over
''' the exposure period. Each event scales a randomly chosen ground-motion record to a sampled
''' intensity, runs the frame through it and any after-shake, then adds the repair cost and repairs
''' the frame. Per-sample totals go to a .LOS file and event details to a .Log file under
''' CurrentPath. Loading a new element file resizes the fragility arrays and clears fragOK, so every
''' fragility must be loaded again afterwards.
''' </summary>
Public Class FrmVH
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the structure definition from AssignNorm and the reduction bounds from SetReduction;
    ''' Button9 calls its Generate once per sample and after each collapse to get a fresh randomized
    ''' frame.
    ''' </summary>
    Dim myRhouse As New RandomHouse
    Dim myhouse As New house
    Dim myElement As New LossStructure
    Dim myEq As New EqEnvironment
    ''' <summary>
    ''' Parallel to FragName and indexed by the zero-based ComboBox1 position; Button3 sizes both
    ''' arrays from the element file's fragility count.
    ''' </summary>
    Dim myFrag() As Fragility
    ''' <summary>
    ''' A single space marks a slot whose fragility file has not been loaded yet; Button4 relies on
    ''' that placeholder to decide whether fragOK can be true.
    ''' </summary>
    Dim FragName() As String

    ''' <summary>
    ''' These four flags are set by the load buttons, and Button9 refuses to run until all of them
    ''' are true.
    ''' </summary>
    Dim structureOK As Boolean = False
    Dim fragOK As Boolean = False
    Dim elementOK As Boolean = False
    Dim eqOK As Boolean = False
    ''' <summary>
    ''' Set by Button5 from the environment's natural period; Button9 decides between PGA and Sa
    ''' again from myEq.NaturalPeriod directly.
    ''' </summary>
    Dim IsSa As Boolean

    ''' <summary>
    ''' Loads the structure definition into myRhouse; the file is not checked here, so a confirmed
    ''' dialog is enough to set structureOK.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myResult As DialogResult
        myResult = OpenFileDialog1.ShowDialog
        ' A value of 1 is DialogResult.OK, so cancelling the dialog leaves the previous state
        ' untouched.
        If myResult = 1 Then
            myRhouse.AssignNorm(OpenFileDialog1.FileName)
            structureOK = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the loss-element file, then rebuilds one empty Fragility per fragility ID and offers
    ''' the IDs 1 to FragNo in ComboBox1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim myResult As DialogResult
        Dim i As Integer, FragNo As Integer
        myResult = OpenFileDialog1.ShowDialog
        If myResult = 1 Then
            If Not myElement.Load(OpenFileDialog1.FileName) Then
                MessageBox.Show("Fail to load Element file")
            Else
                FragNo = myElement.Fnumber
                ComboBox1.Items.Clear()

                ' Redimensioning without Preserve discards any fragilities loaded earlier, which
                ' is why fragOK is reset below.
                ReDim myFrag(0 To FragNo - 1)
                ReDim FragName(0 To FragNo - 1)
                For i = 1 To FragNo
                    ' The item text is one-based, while SelectedIndex and the array slots are
                    ' zero-based, so ID 3 maps to myFrag(2).
                    ComboBox1.Items.Add("ID: " & CStr(i))
                    myFrag(i - 1) = New Fragility
                    FragName(i - 1) = " "
                Next
                ListBox1.Items.Clear()
                GroupBox3.Enabled = True

                fragOK = False
                elementOK = True
                Label5.Text = myElement.TheName
                Label6.Text = CStr(FragNo) & " Frags"
                Label7.Text = CStr(myElement.Enumber) & " Elements"
                Label8.Text = "Max $" & CStr(myElement.MaxLoss)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the fragility file for the ID selected in ComboBox1, refreshes the list of loaded
    ''' names and builds that fragility's PDF.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim myResult As DialogResult
        Dim FragIndex As Integer
        Dim i As Integer
        FragIndex = ComboBox1.SelectedIndex
        If FragIndex < 0 Then
            MessageBox.Show("Select Fragility ID first!")
            Exit Sub
        End If
        myResult = OpenFileDialog1.ShowDialog
        If myResult = 1 Then
            ' Failure or cancel exits before FragName changes, so a failed load keeps the slot
            ' marked as unloaded.
            If Not myFrag(FragIndex).load(OpenFileDialog1.FileName) Then
                MessageBox.Show("Fail to load Fragility file")
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        FragName(FragIndex) = myFrag(FragIndex).Fname
        ' fragOK starts true and is cleared if any slot still holds the " " placeholder, so only a
        ' complete set enables the run.
        fragOK = True

        For i = 0 To UBound(FragName)
            If FragName(i) = " " Then fragOK = False
        Next

        ListBox1.Items.Clear()
        For i = 0 To UBound(FragName)
            ListBox1.Items.Add(CStr(i + 1) & "):" & FragName(i))
        Next

        ' Called only after a successful load, so the PDF is built from the data just read.
        myFrag(FragIndex).BuildPDF()


    End Sub

    ''' <summary>
    ''' Loads the earthquake environment and shows its name, event count and duration; a natural
    ''' period at or below zero selects PGA, otherwise Sa at that period and damping.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim myResult As DialogResult
        myResult = OpenFileDialog1.ShowDialog
        If myResult = 1 Then
            If Not myEq.load(OpenFileDialog1.FileName) Then
                MessageBox.Show("Fail to load Earthquake environment file")
                Exit Sub
            End If
            eqOK = True
            LabelEqloc.Text = myEq.Ename
            LabelEqno.Text = CStr(myEq.EocNumber) & " eqs in"
            LabelEqtime.Text = CStr(myEq.Eduration) & " yrs."
            If myEq.NaturalPeriod <= 0 Then
                Label3.Text = "PGA is used."
                IsSa = False
            Else
                Label3.Text = "Sa @" & CStr(myEq.NaturalPeriod) & "sec/D=" & CStr(myEq.Damping)
                IsSa = True
            End If
        End If
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        If (CheckBoxLog.Checked = True) Then
            ' When logging is on, the log count is clamped to the new sample count, so choosing 50
            ' samples turns a log count of 80 into 50.
            If IsNumeric(TextBox9.Text) AndAlso CInt(TextBox9.Text) > CInt(ComboBox4.Text) Then
                TextBox9.Text = ComboBox4.Text
            End If
        End If
    End Sub


    Private Sub CheckBoxLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLog.CheckedChanged
        If (CheckBoxLog.Checked = True) Then
            TextBox9.Text = "1"
            TextBox9.Enabled = True
        Else
            ' Simulate still reads a number here: no samples get the detailed log lines.
            TextBox9.Text = "0"
            TextBox9.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Checks every input, then simulates Nsamples independent exposure histories and writes their
    ''' total losses.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim MinA_S_ratio As Single, MaxA_S_ratio As Single, A_S_ratio As Single, ASIntensity As Single
        Dim MinIntensity As Single, MaxIntensity As Single, Intensity As Single, ExposureTime As Single
        Dim nLog As Integer, id As Integer
        Dim timenow As Single, deltatime As Single, gapshakeno As Single

        Dim f() As Single, g() As Single, damping As Single, timestep As Single
        Dim eqname As String, RefA() As Single, RefV() As Single, RefT() As Single
        Dim shakedensity As Integer
        Dim Pga As Single

        Dim NoPeriod As Boolean
        Dim SaPeriod As Single, SaDamping As Single
        Dim total1, total2 As Single
        Dim totalrecord As Integer
        Dim id1 As Integer
        Dim ang, ppr As Single
        Dim RndIntensity() As Single
        Dim ThisStructure As house '-- define an element structure container.
        Dim TheFrame As Full3Dof
        Dim oStream1, logstream As IO.StreamWriter
        Dim Nsamples As Integer
        Dim OutName As String
        Dim CapLoss As String, StoryLoss() As Single
        Dim CollapseLoss As Single
        Dim EqRate()() As Single
        Dim EqList(,) As Single
        Dim RepairOption As Integer

        If IsNumeric(TextBoxSeed.Text) Then
            ' Calling Rnd with a negative argument before Randomize makes the same seed text
            ' reproduce the same random sequence; without a numeric seed the timer seeds it.
            Rnd(-1)
            Randomize(CDbl(TextBoxSeed.Text))
        Else
            Randomize()
        End If

        ' SelectedIndex is -1 with no selection, which gives 0 and is raised to the default option
        ' 1.
        RepairOption = ComboBoxRD.SelectedIndex + 1
        If RepairOption < 1 Then RepairOption = 1

        ' Both boxes are percentages with TextBox2 as the lower bound, so the preset 2 and 10
        ' becomes SetReduction(0.02, 0.10); equal or reversed values are rejected.
        If IsNumeric(TextBox2.Text) And IsNumeric(TextBox1.Text) Then
            If CSng(TextBox2.Text) >= CSng(TextBox1.Text) Then
                MessageBox.Show("reduction error!")
                Exit Sub
            End If
            myRhouse.SetReduction(CSng(TextBox2.Text) / 100, CSng(TextBox1.Text) / 100)
        Else
            MessageBox.Show("reduction error!")
            Exit Sub
        End If
        If Not structureOK Then
            MessageBox.Show("Load structure first!")
            Exit Sub
        End If
        If Not elementOK Then
            MessageBox.Show("Load Loss elements first!")
            Exit Sub
        End If
        If Not fragOK Then
            MessageBox.Show("Load all fragilities first!")
            Exit Sub
        End If
        If Not eqOK Then
            MessageBox.Show("Load earthquake environment first!")
            Exit Sub
        End If
        If Not IsNumeric(TextBox9.Text) Then
            MessageBox.Show("No of Damage Log must be a number!")
            Exit Sub
        Else
            nLog = CInt(TextBox9.Text)
        End If

        If Not IsNumeric(TextBoxASi.Text) Then
            MessageBox.Show("After-Shake Intensity must be a number!")
            Exit Sub
        End If
        ASIntensity = CSng(TextBoxASi.Text)
        If Not IsNumeric(TextBoxASp.Text) Then
            MessageBox.Show("After-Shake probability must be a number!")
            Exit Sub
        End If

        ' The after-shake probability must lie in (0, 1] because it is compared against a uniform
        ' draw further down.
        If CSng(TextBoxASp.Text) <= 0 Or CSng(TextBoxASp.Text) > 1 Then
            MessageBox.Show("After-Shake probability must be a number in (0 1]!")
            Exit Sub
        End If
        gapshakeno = CSng(TextBoxASp.Text)
        If Not IsNumeric(ComboBoxASr1.Text) Or Not IsNumeric(ComboBoxASr2.Text) Then
            MessageBox.Show("After-Shake intensity ratio must be a number!")
            Exit Sub
        End If
        MinA_S_ratio = CSng(ComboBoxASr1.Text)
        MaxA_S_ratio = CSng(ComboBoxASr2.Text)

        If Not IsNumeric(TextBoxI0.Text) Then
            MessageBox.Show("Lower intensity limit must be a number!")
            Exit Sub
        End If
        MinIntensity = CSng(TextBoxI0.Text)
        If Not IsNumeric(TextBoxIc.Text) Then
            MessageBox.Show("Collapse intensity limit must be a number!")
            Exit Sub
        End If
        MaxIntensity = CSng(TextBoxIc.Text)

        If Not IsNumeric(TextBox3.Text) Then
            MessageBox.Show("Exposure period must be a number!")
            Exit Sub
        End If
        ExposureTime = CSng(TextBox3.Text)

        If Not IsNumeric(ComboBox4.Text) Then
            MessageBox.Show("Number of samples must be a number!")
            Exit Sub
        End If
        Nsamples = CInt(ComboBox4.Text)
        ' Only samples with index below nLog write detailed lines, so nLog cannot exceed the
        ' sample count.
        If nLog > Nsamples Then
            MessageBox.Show("No of Damage Log must be smaller than total number of samples!")
            Exit Sub
        End If

        If MinA_S_ratio >= MaxA_S_ratio Then
            MessageBox.Show("Min and Max after shake ratio got problem!")
            Exit Sub
        End If
        If MinIntensity >= MaxIntensity Then
            MessageBox.Show("Min and Max intensity got problem!")
            Exit Sub
        End If

        If IsNumeric(ComboBox5.Text) Then
            deltatime = CSng(ComboBox5.Text)
        Else : MessageBox.Show("timestep must be a number!")
            Exit Sub
        End If
        If deltatime <= 0 Then
            MessageBox.Show("timestep must be a positive number!")
            Exit Sub
        End If
        If IsNumeric(ComboBox6.Text) Then
            damping = CSng(ComboBox6.Text)
        Else : MessageBox.Show("damping ratio must be a number!")
            Exit Sub
        End If
        If damping <= 0 Then
            MessageBox.Show("damping ratio must be a positive number!")
            Exit Sub
        End If


        ' Makes sure a backslash separates the folder from the output file name.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath = CurrentPath & "\"
        If TextBox7.Text <> "" Then
            OutName = TextBox7.Text
        Else
            ' Without a name, the current short time is used with colons replaced, so "14:05"
            ' becomes "14_05" and stays a legal file name.
            OutName = DateTime.Now.ToShortTimeString.Replace(":", "_")
        End If

        TheFrame = New Full3Dof
        ThisStructure = New house
        ' The log file is opened before the Try and overwritten rather than appended.
        logstream = New IO.StreamWriter(CurrentPath & OutName & ".Log", False)
        Try

        '--Create a tmp dataset from the loss analysis structures.

        CollapseLoss = myElement.MaxLoss

        ' EqRate(0) and EqRate(1) form the grid that CDFgridRnd samples in the event loop.
        EqRate = EqRateCDF(myEq.EocNumber, myEq.Eduration)

        '--determine whether PGA or Sa is used.
        If myEq.NaturalPeriod <= 0 Then
            NoPeriod = True
        Else
            NoPeriod = False
            SaPeriod = myEq.NaturalPeriod
            SaDamping = myEq.Damping
        End If

        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = Nsamples
        ProgressBar2.Value = 0
        ProgressBar2.Refresh()

        ' Each element accumulates one sample's total loss over the whole exposure period.
        ReDim StoryLoss(0 To Nsamples - 1)


        For id1 = 0 To Nsamples - 1
            ProgressBar2.Value = id1
            ProgressBar2.Refresh()
            timenow = 0
            StoryLoss(id1) = 0
            ' Each sample starts from a newly generated frame, so damage never carries over from
            ' one sample to the next.
            TheFrame = New Full3Dof
            TheFrame.Construct(myRhouse.Generate)
            TheFrame.InitializeElement()
            '--start to look for eq ---
            While timenow <= ExposureTime
                ' ang is drawn from the rate grid and ExpRnd turns it into the gap to the next
                ' event; an event that lands past ExposureTime ends the sample without being
                ' analysed.
                ang = CDFgridRnd(EqRate(0), EqRate(1))
                ppr = ExpRnd(ang)
                timenow = timenow + ppr
                If timenow <= ExposureTime Then
                    eqname = myEq.RandomEq
                    '-- load the eq and get record.
                    EqList = loadEq2(eqname)
                    ' Rows 0, 1 and 2 of the loaded record are copied into RefT, RefA and RefV,
                    ' and the peak absolute values of RefA and RefV are tracked in total1 and
                    ' total2.
                    totalrecord = UBound(EqList, 2)
                    ReDim RefA(0 To totalrecord)
                    ReDim RefV(0 To totalrecord)
                    ReDim RefT(0 To totalrecord)
                    total1 = 0
                    total2 = 0
                    For id = 0 To totalrecord
                        RefT(id) = EqList(0, id)
                        RefA(id) = EqList(1, id)
                        total1 = IIf(total1 > Math.Abs(RefA(id)), total1, Math.Abs(RefA(id)))

                        RefV(id) = EqList(2, id)
                        total2 = IIf(total2 > Math.Abs(RefV(id)), total2, Math.Abs(RefV(id)))

                    Next
                    ' The record step is taken from samples 9 and 10, so a record needs at least
                    ' 11 points and is treated as evenly spaced.
                    timestep = RefT(10) - RefT(9)

                    '-- time step in eq record

                    If myEq.CDFindicator <> 1 Then
                        ' When CDFindicator is not 1, IntensityGen draws the intensity using the
                        ' same ang; otherwise the hazard curve is sampled directly as a grid. Only
                        ' element 0 of the result is used.
                        RndIntensity = IntensityGen(myEq.GetHazardI, myEq.GetHazardProbility, ang, 1)
                    Else
                        ReDim RndIntensity(0 To 0)
                        RndIntensity(0) = CDFgridRnd(myEq.GetHazardI, myEq.GetHazardProbility)
                    End If

                    Intensity = RndIntensity(0)

                    ' Events at or below the lower limit are skipped without analysis, and their
                    ' log lines are written for every sample, whatever nLog is.
                    If Intensity <= MinIntensity Then
                        logstream.WriteLine()
                        logstream.WriteLine("@t=" & CStr(timenow) & ": A very minor eq happenned at I=" & CStr(Intensity) & ". It is ignored since no damage occurred.")
                        logstream.WriteLine("total loss becomes $" & CStr(StoryLoss(id1)))
                        GoTo elim
                    ElseIf Intensity >= MaxIntensity Then
                        StoryLoss(id1) += CollapseLoss
                        TheFrame = New Full3Dof
                        TheFrame.Construct(myRhouse.Generate)
                        TheFrame.InitializeElement()
                        If id1 < nLog Then
                            logstream.WriteLine()
                            logstream.WriteLine("@t=" & CStr(timenow) & ": Structure Collapsed at I=" & CStr(Intensity) & ". Cause loss=$" & CStr(CollapseLoss))
                            logstream.WriteLine("total loss becomes $" & CStr(StoryLoss(id1)))
                        End If

                        GoTo elim
                    End If


                    '-- scale function

                    Pga = Intensity '-- at this point, Pga stands for Intensity.
                    ' Whichever trace has the larger peak sets the scale, so an intensity of 0.4
                    ' with a peak of 0.2 gives A_S_ratio 2 in PGA mode. In Sa mode, SaToPga first
                    ' converts the target using that trace.
                    If total1 >= total2 Then
                        If NoPeriod Then
                            A_S_ratio = Pga / total1
                        Else
                            Pga = SaToPga(Pga, SaPeriod, SaDamping, RefA, timestep)
                            A_S_ratio = Pga / total1
                        End If
                    Else
                        If NoPeriod Then
                            A_S_ratio = Pga / total2
                        Else
                            Pga = SaToPga(Pga, SaPeriod, SaDamping, RefV, timestep)
                            A_S_ratio = Pga / total2
                        End If
                    End If

                    '-- Apply the earthquake and get response from the isoloated house.
                    ReDim f(0 To totalrecord)
                    ReDim g(0 To totalrecord)


                    For id = 0 To totalrecord
                        ' Both traces share one ratio, which keeps their relative shape, and both
                        ' are multiplied by Gravity.
                        f(id) = A_S_ratio * RefA(id) * Gravity
                        g(id) = A_S_ratio * RefV(id) * Gravity
                    Next
                    If timestep >= deltatime Then
                        ' This is the number of analysis substeps per record step; for example
                        ' 0.01 / 0.004 = 2.5 gives Fix 2 + 1 = 3, and a record step smaller than
                        ' deltatime gives 1.
                        shakedensity = Fix(timestep / deltatime) + 1
                    Else
                        shakedensity = 1
                    End If
                    ' The same TheFrame object receives the main shake and any after-shake before
                    ' SingleLoss evaluates it, so the loss reflects both together.
                    TheFrame.AnalysisNBSimple(f, g, timestep, damping, shakedensity, ProgressBar1)
                    If id1 < nLog Then
                        logstream.WriteLine()
                        logstream.WriteLine("@t=" & CStr(timenow) & ": Earthquake happenned at I=" & CStr(Intensity))
                    End If
                    ' === first one is done== 
                    'Now we start to consider after-shake.


                    If Intensity >= ASIntensity Then

                        Pga = Rnd()
                        ' Rnd lies in [0, 1), so this branch runs with probability gapshakeno;
                        ' with 0.3 it fires when the draw is at least 0.7, and with 1 it always
                        ' fires.
                        If 1 - gapshakeno <= Pga Then
                            Pga = UniformRnd(MinA_S_ratio, MaxA_S_ratio)
                            ' The after-shake intensity is the main intensity scaled by a uniform
                            ' ratio, for example 0.5 × 0.6 = 0.3; it is not checked against the
                            ' lower or collapse limits.
                            Intensity = Intensity * Pga
                            ' A separate record is drawn and prepared with exactly the same steps
                            ' as the main shake.
                            eqname = myEq.RandomEq
                            '-- load the eq and get record.
                            EqList = loadEq2(eqname)
                            totalrecord = UBound(EqList, 2)
                            ReDim RefA(0 To totalrecord)
                            ReDim RefV(0 To totalrecord)
                            ReDim RefT(0 To totalrecord)
                            total1 = 0
                            total2 = 0
                            For id = 0 To totalrecord
                                RefT(id) = EqList(0, id)
                                RefA(id) = EqList(1, id)
                                total1 = IIf(total1 > Math.Abs(RefA(id)), total1, Math.Abs(RefA(id)))

                                RefV(id) = EqList(2, id)
                                total2 = IIf(total2 > Math.Abs(RefV(id)), total2, Math.Abs(RefV(id)))

                            Next
                            timestep = RefT(10) - RefT(9)

                            '-- time step in eq record



                            '-- scale function
                            Pga = Intensity '-- at this point, Pga stands for Intensity.
                            If total1 >= total2 Then
                                If NoPeriod Then
                                    A_S_ratio = Pga / total1
                                Else
                                    Pga = SaToPga(Pga, SaPeriod, SaDamping, RefA, timestep)
                                    A_S_ratio = Pga / total1
                                End If
                            Else
                                If NoPeriod Then
                                    A_S_ratio = Pga / total2
                                Else
                                    Pga = SaToPga(Pga, SaPeriod, SaDamping, RefV, timestep)
                                    A_S_ratio = Pga / total2
                                End If
                            End If

                            '-- Apply the earthquake and get response from the isoloated house.
                            ReDim f(0 To totalrecord)
                            ReDim g(0 To totalrecord)


                            For id = 0 To totalrecord
                                f(id) = A_S_ratio * RefA(id) * Gravity
                                g(id) = A_S_ratio * RefV(id) * Gravity
                            Next
                            If timestep >= deltatime Then
                                shakedensity = Fix(timestep / deltatime) + 1
                            Else
                                shakedensity = 1
                            End If
                            TheFrame.AnalysisNBSimple(f, g, timestep, damping, shakedensity, ProgressBar1)

                            If id1 < nLog Then logstream.WriteLine(" Then an after-shake happenned at I=" & CStr(Intensity))

                        End If
                    End If

                    '----- second one is also done ---
                    'Now we need to look at the first one and after-shake to see the local loss.
                    Dim tempfloat() As Single, LocalLoss As Single
                    ' The 0.08 argument is also passed to GetRepairList and Pancaked, and element
                    ' 0 of the returned array is taken as this event's repair cost.
                    tempfloat = SingleLoss(TheFrame, myElement, myFrag, 0.08)
                    LocalLoss = tempfloat(0)
                    StoryLoss(id1) += LocalLoss
                    If id1 < nLog Then
                        logstream.WriteLine(" Repair after this eq cost $" & CStr(LocalLoss))
                        logstream.WriteLine("total loss becomes $" & CStr(StoryLoss(id1)))
                    End If
                    '-- now we have had the loss, now we try to repair.

                    ThisStructure = GetRepairList(myRhouse, TheFrame, myElement, myFrag, 0.08, RepairOption)
                    ' The repair list is computed from the damaged frame first; if Pancaked
                    ' reports true, the elements are reinitialized before that list is applied.
                    If Pancaked(TheFrame, 0.08) Then TheFrame.InitializeElement()
                    TheFrame.Repair(ThisStructure)

                End If
' Jump target for ignored and collapse events, which skips the loss and repair steps and goes on
' to the next arrival.
elim:

            End While
            If id1 < nLog Then logstream.WriteLine("------------End of simulation No." & CStr(id1 + 1) & " -------------------")
        Next id1

        ' Writes the totals ten per line in scientific notation, so 25 samples give lines of 10,
        ' 10 and 5 values; id1 is reused as the per-line counter.
        oStream1 = New IO.StreamWriter(CurrentPath & OutName & ".LOS", False)
        id = 0
        While id <= UBound(StoryLoss)
            CapLoss = ""
            id1 = 1
            While id1 <= 10
                If id <= UBound(StoryLoss) Then
                    CapLoss = CapLoss & Format(StoryLoss(id), "e") & " "
                    id = id + 1
                End If
                id1 = id1 + 1
            End While
            oStream1.WriteLine(CapLoss)
        End While


        oStream1.Close()
        ' Clearing the references after closing stops the Finally block from closing the streams
        ' again; if an exception occurs, Finally closes whichever streams are open.
        oStream1 = Nothing
        logstream.Close()
        logstream = Nothing
        Finally
            If Not oStream1 Is Nothing Then oStream1.Close()
            If Not logstream Is Nothing Then logstream.Close()
        End Try


        ' Shown only when the run finishes, since an exception leaves the handler after Finally
        ' has run.
        MessageBox.Show("Loss analysis completed! Data sent to " & CurrentPath & OutName & ".LOS")

    End Sub

    ''' <summary>
    ''' Presets 1 to 3 fill the upper and lower reduction percentages (5/0, 10/2, 20/5) and lock the
    ''' boxes; preset 4 clears and unlocks them for custom values.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            TextBox1.Enabled = False
            TextBox1.Text = "5"
            TextBox2.Enabled = False
            TextBox2.Text = "0"
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            TextBox1.Enabled = False
            TextBox1.Text = "10"
            TextBox2.Enabled = False
            TextBox2.Text = "2"
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            TextBox1.Enabled = False
            TextBox1.Text = "20"
            TextBox2.Enabled = False
            TextBox2.Text = "5"
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            TextBox1.Enabled = True
            TextBox1.Text = ""
            TextBox2.Enabled = True
            TextBox2.Text = ""
        End If
    End Sub
End Class
