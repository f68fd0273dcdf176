''' <summary>
''' Collects a shear-building model, a set of target drift and intensity pairs, and an earthquake
''' record, then searches story by story for spring parameters that make each story reach each
''' target drift under the scaled record. Button2, Button8 and Button7 each fill shared fields (st
''' and mass, drift and intensity, and the record arrays) and raise a matching OK flag. Button1
''' refuses to run until all three flags are set. For each drift level it scales the record so its
''' peak equals that level's acceleration, calls InverseIDA once per story, stores the parameter
''' vectors in resultsP and lists them under the story nodes that Button2 created.
''' </summary>
Public Class FrmConservative

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Acceleration record from the last loaded file: time, x and y samples share one index, with
    ''' the peak absolute x and y values and the time step.
    ''' </summary>
    Dim eqloaded As Boolean
    Dim eqax() As Single
    Dim eqay() As Single
    Dim eqt() As Single
    Dim maxeqax As Single
    Dim maxeqay As Single
    Dim eqdt As Single

    ''' <summary>
    ''' Story inputs shared with Button1: mass(i) belongs to story i+1, and st is the story count
    ''' that every per-story vector must match.
    ''' </summary>
    Dim mass() As Single
    Dim st As Integer
    Dim dratio As Single   ' damping ratio
    Dim drift() As Single
    Dim intensity() As Single
    Dim setidaOK As Boolean
    Dim setmassOK As Boolean
    Dim seteqOK As Boolean
    Dim springtype As Integer

    ''' <summary>
    ''' Results indexed as resultsP(drift level)(story) → the 40-element parameter vector returned
    ''' by InverseIDA.
    ''' </summary>
    Dim resultsP()()() As Single
    Dim NodeModel As TreeNode
    Dim NodeSt() As TreeNode

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub


    ''' <summary>
    ''' Parses the story count and masses and rebuilds the tree, including NodeSt, which Button1
    ''' later appends results to. The mass list must hold exactly st values, so UBound must be st-1.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' parameters:st; mass()

        Dim i As Integer

        If IsNumeric(Connumber.Text) Then
            st = CType(Connumber.Text, Integer)
        Else
            MessageBox.Show("Story must be a number", "Try again")
            Exit Sub
        End If

        mass = LineToArray1(Conmass.Text)

        If UBound(mass) <> st - 1 Then
            setmassOK = False
            MessageBox.Show("The mass vector must match the number of story!", "Error")
            Exit Sub
        End If


        TreeView1.Nodes.Clear()

        ReDim NodeSt(st - 1)

        NodeModel = TreeView1.Nodes.Add("Construction building")
        ' Each node's Tag is a three-element object array: -2, then the story number (0 for the
        ' root), then 0.
        NodeModel.Tag = New Object(2) {}
        NodeModel.Tag(0) = -2
        NodeModel.Tag(1) = 0
        NodeModel.Tag(2) = 0
        For i = 1 To st
            NodeSt(i - 1) = NodeModel.Nodes.Add("Story" & CType(i, String))
            NodeSt(i - 1).Tag = New Object(2) {}
            NodeSt(i - 1).Tag(0) = -2
            NodeSt(i - 1).Tag(1) = i
            NodeSt(i - 1).Tag(2) = 0
            NodeSt(i - 1).Nodes.Add("mass=" & CType(mass(i - 1), String))
        Next
        setmassOK = True

    End Sub

    ''' <summary>
    ''' Clears only the mass flag and the tree, so a loaded record and target IDA stay valid for the
    ''' next run.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonreset.Click
        tempSbld = Nothing
        setmassOK = False
        TreeView1.Nodes.Clear()
        Connumber.Text = ""
    End Sub

    Private Sub Buttonclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Dispose()
    End Sub

    Private Sub Buttonsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        ' Stops at the first story whose mass is negative, before touching the path.
        For i = 1 To tempSbld.story
            If (tempSbld.GetMass(i) < 0) Then
                MessageBox.Show("Data error in Story" & CType(i, String) & ". Please check and try again!", "Error")
                Exit Sub
            End If
        Next

        ' Makes sure the path ends in a backslash so a file name can be appended directly.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath += "\"
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' assign eqxax()
        Dim tempeq(,) As Single
        Dim i, N As Integer
        If (OpenFileeq.ShowDialog() <> DialogResult.OK) Then Exit Sub

        ' loadEq2 returns rows by sample: row 0 is time, row 1 x acceleration, row 2 y
        ' acceleration.
        tempeq = loadEq2(OpenFileeq.FileName)
        eqloaded = True

        N = UBound(tempeq, 2)
        ReDim eqax(N)
        ReDim eqay(N)
        ReDim eqt(N)
        maxeqax = 0
        maxeqay = 0
        For i = 0 To UBound(tempeq, 2)
            eqt(i) = tempeq(0, i)
            eqax(i) = tempeq(1, i)
            ' Running maximum of absolute values, e.g. samples 0.2, -0.5, 0.3 give maxeqax 0.5.
            maxeqax = IIf(maxeqax > System.Math.Abs(eqax(i)), maxeqax, System.Math.Abs(eqax(i)))
            eqay(i) = tempeq(2, i)
            maxeqay = IIf(maxeqay > System.Math.Abs(eqay(i)), maxeqay, System.Math.Abs(eqay(i)))
        Next
        ' The time step is taken from samples 9 and 10, so the record needs at least 11 points and
        ' a uniform step.
        eqdt = eqt(10) - eqt(9)

        Using g As System.Drawing.Graphics = Pictureboxeq.CreateGraphics
            g.Clear(Color.Black)
        End Using
        Using mypen As New System.Drawing.Pen(Color.Yellow)

            ' The x axis runs to the last time plus five steps, and the y range is ±5% beyond the
            ' peak so the trace does not touch the border.
            LpPlot(Pictureboxeq, mypen, eqt, eqax, 0, eqt(N) + eqdt * 5, -1.05 * maxeqax, 1.05 * maxeqax)
        End Using

        Labeleq.Text = GetFilename(OpenFileeq.FileName)
        seteqOK = True
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' parameters: condrift;conpga;maxida[];maxsa[]
        Dim i As Integer

        ' Reads the target drifts and their matching PGA or Sa values, which must pair one to one.
        drift = LineToArray1(Condrift.Text)
        intensity = LineToArray1(ConpgaSa.Text)
        If UBound(drift) <> UBound(intensity) Then
            MessageBox.Show("The drift and pga/Sa must be equal length!", "Error")
            Exit Sub
        End If


        Dim maxida As Single
        Dim maxsa As Single
        Dim mypen As System.Drawing.Pen
        Dim dri(), accel() As Single

        ' The plotted curve should start at the origin. If the first drift is already about zero
        ' the data is used as is; otherwise a (0,0) point is put in front.
        If drift(0) < 0.0000001 Then
            ReDim dri(UBound(drift))
            ReDim accel(UBound(drift))
            For i = 0 To UBound(drift)
                dri(i) = drift(i)
                accel(i) = intensity(i)
            Next
        Else
            ReDim dri(UBound(drift) + 1)
            ReDim accel(UBound(drift) + 1)
            dri(0) = 0
            accel(0) = 0
            For i = 0 To UBound(drift)
                dri(i + 1) = drift(i)
                accel(i + 1) = intensity(i)
            Next
        End If

        ' Plot limits come from the entered values, with 5% margin.
        maxida = ArrayAbsMax(drift)
        maxsa = ArrayAbsMax(intensity)
        mypen = New Pen(Color.White)
        LpPlot(PictureBoxida, mypen, dri, accel, 0, maxida * 1.05, 0, maxsa * 1.05)

        ' Rebuilds drift and intensity from dri and accel without their first element. For
        ' example, drift 0.01, 0.02 becomes dri 0, 0.01, 0.02 and then drift 0.01, 0.02 again,
        ' while drift 0, 0.01, 0.02 keeps only 0.01, 0.02.
        ReDim drift(UBound(dri) - 1)
        ReDim intensity(UBound(accel) - 1)
        For i = 0 To UBound(drift)
            drift(i) = dri(i + 1)
            intensity(i) = accel(i + 1)
        Next
        setidaOK = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not setmassOK Then
            MessageBox.Show("Forget to give the story properties!", "Error")
            Exit Sub
        End If

        If Not setidaOK Then
            MessageBox.Show("Forget to set up the target IDA!", "Error")
            Exit Sub
        End If

        If Not seteqOK Then
            MessageBox.Show("Forget to load earthquake record!", "Error")
            Exit Sub

        End If

        If Not IsNumeric(ComboBox3.Text) Then
            MessageBox.Show("Please select or input damping ratio", "Error")
            Exit Sub
        End If
        ' Checks are done in order and stop at the first missing input, so no search starts with
        ' partial data.
        dratio = CType(ComboBox3.Text, Single)

        If ComboBox2.SelectedIndex < 0 Then
            MessageBox.Show("Please select the spring type", "Error")
            Exit Sub
        End If
        springtype = ComboBox2.SelectedIndex

        Dim initk0() As Single, initxu() As Single, initf0() As Single

        ' dealing with the initial value
        If CheckBoxki.Checked Then
            initk0 = LineToArray1(TextBoxKi.Text)
            If UBound(initk0) <> st - 1 Then
                MessageBox.Show("Error in initial K vector", "Error")
                Exit Sub
            End If
        End If

        If CheckBoxXi.Checked Then
            initxu = LineToArray1(TextBoxXi.Text)
            If UBound(initxu) <> st - 1 Then
                MessageBox.Show("Error in initial Xu vector", "Error")
                Exit Sub
            End If
        End If

        If CheckBoxFi.Checked Then
            initf0 = LineToArray1(TextBoxFi.Text)
            If UBound(initf0) <> st - 1 Then
                MessageBox.Show("Error in initial F0 vector", "Error")
                Exit Sub
            End If
        End If

        Dim i, j, N As Integer
        Dim weight() As Single
        ReDim weight(st - 1)
        ' weight(i) is the mass carried by story i+1: its own mass plus all stories above. For
        ' example, masses 1, 2, 3 give weights 6, 5, 3.
        For i = 0 To st - 1
            weight(i) = 0
            For j = i To st - 1
                weight(i) += mass(j)
            Next
        Next
        Dim accel() As Single
        ReDim accel(UBound(intensity))
        ' Target intensities are either used directly as PGA or converted from Sa to PGA through
        ' SaToPga with the loaded x record.
        If UsePga Then
            For i = 0 To UBound(intensity)
                accel(i) = intensity(i)
            Next
        Else
            For i = 0 To UBound(intensity)
                accel(i) = SaToPga(intensity(i), SaTn, SaDratio, eqax, eqdt)
            Next
        End If

        Dim parasample()() As Single
        ' One 40-element parameter vector per story. These persist across drift levels, so each
        ' level starts from the previous level's results except where the code overwrites them.
        ReDim parasample(st - 1)
        For i = 0 To st - 1
            parasample(i) = New Single(39) {}
        Next
        Dim tempSbld As New ShearBld


        Dim paraout() As Single
        Dim achoose() As Single
        ReDim resultsP(UBound(drift))
        For i = 0 To UBound(drift)
            resultsP(i) = New Single(st - 1)() {}
        Next
        ReDim achoose(UBound(eqax))
        ReDim paraout(39)
        For j = 0 To UBound(drift)
            For i = 0 To UBound(eqax)
                ' Scales the x record so its peak absolute value equals accel(j)·Gravity. For
                ' example, maxeqax 0.4 and accel 0.2 multiply every sample by 0.5·Gravity.
                achoose(i) = eqax(i) / maxeqax * accel(j) * Gravity
            Next
            Select Case springtype
                Case 0  ' linear   same parasample for all the same
                    For i = 0 To st - 1
                        If CheckBoxki.Checked Then
                            parasample(i)(0) = initk0(i)
                        Else
                            ' Starting stiffness is base shear over drift. For example, weight 6,
                            ' accel 0.2 and drift 0.01 give 120·Gravity.
                            parasample(i)(0) = weight(i) * accel(j) * Gravity / drift(j)
                        End If
                    Next
                    For i = 0 To st - 1
                        LabPro.Text = "Now searching for IDA:" & (j + 1).ToString & _
                                                  " Story:" & (i + 1).ToString
                        LabPro.Refresh()

                        ' With user stiffness the full st-story model is analysed. Otherwise only
                        ' stories 1 to i+1 are built, and the top one is given weight(i) so it
                        ' carries the mass of everything above it.
                        If CheckBoxki.Checked Then
                            tempSbld.initialize(st)
                            For N = 0 To st - 1
                                tempSbld.assignParameter(N + 1, parasample(N))
                                tempSbld.assignType(N + 1, 1)
                                tempSbld.assignMass(N + 1, mass(N))
                            Next
                        Else
                            tempSbld.initialize(i + 1)
                            For N = 0 To i
                                tempSbld.assignParameter(N + 1, parasample(N))
                                tempSbld.assignType(N + 1, 1)
                                tempSbld.assignMass(N + 1, mass(N))
                            Next
                            tempSbld.assignMass(i + 1, weight(i))
                        End If

                        resultsP(j)(i) = tempSbld.InverseIDA(i + 1, achoose, eqdt, dratio, drift(j), PBar1, Labdebug)
                        Dim IsMeet As Boolean
                        ' check if the solution exists
                        If (resultsP(j)(i)(0) < 1.0) Then
                            IsMeet = True
                            If (i > 0) Then
                                resultsP(j)(i)(0) = resultsP(j)(i - 1)(0)
                            Else
                                resultsP(j)(i)(0) = parasample(i)(0)
                            End If
                        End If

                        ' Stores the result so later stories and the next drift level start from
                        ' it.
                        For N = 0 To 39
                            parasample(i)(N) = resultsP(j)(i)(N)
                        Next
                        If Not IsMeet Then
                            NodeSt(i).Nodes.Add("IDA" & CType(j, String) & ":" & "k0=" & CType(resultsP(j)(i)(0), String))
                        Else
                            NodeSt(i).Nodes.Add("IDA" & CType(j, String) & ":" & "k0=" & CType(resultsP(j)(i)(0), String) & "*")
                            ' IsMeet is declared inside the loop and keeps its value between
                            ' iterations in VB, so it is reset here or the next story would be
                            ' marked too.
                            IsMeet = False
                        End If
                    Next
                ' Spring type 1 does no search, so resultsP(j) stays an array of Nothing entries
                ' for that level.
                Case 1
                Case 2
                    For i = 0 To st - 1
                        If CheckBoxki.Checked Then
                            parasample(i)(0) = initk0(i)
                        Else
                            parasample(i)(0) = weight(i) * accel(j) * Gravity / drift(j)
                        End If

                        ' Default starting values: Xu is 2.5, and F0 is 0.2·k0 with entry 2 at
                        ' 0.04·k0. For example, k0 100 gives F0 20 and entry 2 equal to 4. A
                        ' user-given F0 sets entry 2 to F0/6.
                        If CheckBoxXi.Checked Then
                            parasample(i)(7) = initxu(i)
                        Else
                            parasample(i)(7) = 2.5
                        End If
                        If CheckBoxFi.Checked Then
                            parasample(i)(1) = initf0(i)
                            parasample(i)(2) = initf0(i) / 6
                        Else
                            parasample(i)(1) = parasample(i)(0) * 0.2
                            parasample(i)(2) = parasample(i)(0) * 0.04
                        End If
                        parasample(i)(3) = 0.0001
                        parasample(i)(4) = -0.15
                        parasample(i)(5) = 1.1
                        parasample(i)(6) = 0.035
                        parasample(i)(8) = 0.75
                        parasample(i)(9) = 1.05

                    Next

                    For i = 0 To st - 1
                        LabPro.Text = "Now searching for IDA:" & (j + 1).ToString & _
                                                  " Story:" & (i + 1).ToString
                        LabPro.Refresh()
                        ' Each story search uses the full model of type 3 springs. Stories already
                        ' solved in this level use their updated vectors, and higher stories still
                        ' use their starting guesses.
                        tempSbld.initialize(st)
                        For N = 0 To st - 1
                            tempSbld.assignParameter(N + 1, parasample(N))
                            tempSbld.assignType(N + 1, 3)
                            tempSbld.assignMass(N + 1, mass(N))
                        Next
                        resultsP(j)(i) = tempSbld.InverseIDA(i + 1, achoose, eqdt, dratio, drift(j), PBar1, Labdebug)
                        For N = 0 To 39
                            parasample(i)(N) = resultsP(j)(i)(N)
                        Next
                        NodeSt(i).Nodes.Add("IDA" & CType(j, String) & ":" & "k0=" & CType(resultsP(j)(i)(0), String))
                        NodeSt(i).Nodes.Add("IDA" & CType(j, String) & ":" & "Xu=" & CType(resultsP(j)(i)(7), String))
                        NodeSt(i).Nodes.Add("IDA" & CType(j, String) & ":" & "F0=" & CType(resultsP(j)(i)(1), String))
                    Next

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Every setup flag starts false, so Button1 needs all three setup steps to run first.
    ''' </summary>
    Private Sub FrmConservative_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        setmassOK = False
        seteqOK = False
        setidaOK = False

    End Sub

    ''' <summary>
    ''' Finds the linear stiffness of story stn+1 that gives a peak local drift within 1% of
    ''' condrift. It first brackets the answer by factors of 10, then bisects, rebuilding and
    ''' re-analysing the model with 10 at each trial.
    ''' </summary>
    Private Function findklinear(ByVal mstory As ShearBld, ByVal stn As Integer, ByVal ax() As Single, ByVal condrift As Single, _
                    ByVal dr As Single, ByVal axdt As Single, ByRef tempbar As ProgressBar, ByRef lab1 As Label) As Single
        Dim tempk As Single
        Dim maxx As Single
        Dim kmin, kmax, kave As Single

        Dim tempsbld As New ModelShearbld      ' ShearBld

        Dim pout1() As Single
        ReDim pout1(39)

        tempsbld.Construct(mstory)
        tempsbld.initialize(dr)
        tempsbld.AnalysisNB(ax, axdt, 10, tempbar)

        maxx = tempsbld.GetLocalMaxX(stn)
        MessageBox.Show(CType(maxx, String) & "&" & CType(condrift, String))
        ' If the current stiffness already gives a drift within 0.01 of the target, it is returned
        ' without searching.
        If System.Math.Abs(maxx - condrift) < 0.01 Then
            tempk = mstory.Getparameter(stn + 1, 1)
            Return tempk
        End If

        ' A stiffer story drifts less. If the drift is too small, stiffness is divided by 10 until
        ' the drift reaches the target, which gives [kmin, kmax]. If the drift is too large,
        ' stiffness is multiplied by 10 instead.
        If (maxx - condrift < 0) Then
            kmax = mstory.Getparameter(stn + 1, 1)
            kmin = kmax
            While maxx - condrift < 0
                kmin /= 10
                pout1(0) = kmin
                mstory.assignParameter(stn + 1, pout1)
                tempsbld.Construct(mstory)
                tempsbld.initialize(dr)
                tempsbld.AnalysisNB(ax, axdt, 10, tempbar)
                maxx = tempsbld.GetLocalMaxX(stn)
                lab1.Text = CType(kmax, String) & " " & CType(kmin, String) & " " & CType(maxx, String)
                lab1.Refresh()
            End While
        Else
            kmin = mstory.Getparameter(stn + 1, 1)
            kmax = kmin
            While maxx - condrift > 0
                kmax *= 10
                pout1(0) = kmax
                mstory.assignParameter(stn + 1, pout1)
                tempsbld.Construct(mstory)
                tempsbld.initialize(dr)
                tempsbld.AnalysisNB(ax, axdt, 10, tempbar)
                maxx = tempsbld.GetLocalMaxX(stn)
                lab1.Text = CType(kmax, String) & " " & CType(kmin, String) & " " & CType(maxx, String) & "--2"
                lab1.Refresh()
            End While
        End If
        MessageBox.Show(lab1.Text)


        ' Bisects until the bracket is within 1% of kmax. For example, [100, 1000] tries 550
        ' first, and a drift above target then moves kmin up to 550.
        While (kmax - kmin) / kmax > 0.01
            kave = (kmax + kmin) / 2.0
            pout1(0) = kave
            mstory.assignParameter(stn + 1, pout1)
            tempsbld.Construct(mstory)
            tempsbld.initialize(dr)
            tempsbld.AnalysisNB(ax, axdt, 10, tempbar)
            maxx = tempsbld.GetLocalMaxX(stn)
            ' Drift above target means the trial is too soft, so the lower bound rises. kmax is
            ' returned because it is the bracket end known to stay at or below the target drift.
            If maxx > condrift Then
                kmin = kave
            Else : kmax = kave
            End If
            lab1.Text = CType(kmax, String) & " " & CType(kmin, String) & " " & CType(maxx, String) & "--3"
            lab1.Refresh()
        End While
        Return kmax
    End Function

    ''' <summary>
    ''' Unchecking clears and locks the box, so Button1 falls back to computed starting values.
    ''' </summary>
    Private Sub CheckBoxki_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxki.CheckedChanged
        If Not CheckBoxki.Checked Then
            TextBoxKi.Text = ""
            TextBoxKi.Enabled = False
        Else
            TextBoxKi.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxXi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxXi.CheckedChanged
        If Not CheckBoxXi.Checked Then
            TextBoxXi.Text = ""
            TextBoxXi.Enabled = False
        Else
            TextBoxXi.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxFi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFi.CheckedChanged
        If Not CheckBoxFi.Checked Then
            TextBoxFi.Text = ""
            TextBoxFi.Enabled = False
        Else
            TextBoxFi.Enabled = True
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        CheckBoxki.Visible = False
        CheckBoxXi.Visible = False
        CheckBoxFi.Visible = False
        TextBoxKi.Visible = False
        TextBoxXi.Visible = False
        TextBoxFi.Visible = False

        ' Index 0 (linear) shows only the stiffness input, and index 2 shows stiffness, Xu and F0.
        ' Indexes 1 and 3 show none, matching the spring types that Button1 can seed.
        Select Case ComboBox2.SelectedIndex
            Case 0
                CheckBoxki.Visible = True
                TextBoxKi.Visible = True
            Case 1

            Case 2
                CheckBoxki.Visible = True
                CheckBoxXi.Visible = True
                CheckBoxFi.Visible = True
                TextBoxKi.Visible = True
                TextBoxXi.Visible = True
                TextBoxFi.Visible = True

            Case 3

        End Select
    End Sub

End Class
