' Runs one earthquake analysis on the model chosen in the form, and keeps the form's options in
' line with the selected structure. Button4_Click checks the record, damping ratio, timestep and
' averaging interval. It scales the three record components to target peaks in g, turns them into
' acceleration arrays and passes them to one of four model objects chosen by Selectedmodel. It
' then appends the run's scaling settings and time axis to shared out_ arrays, so successive runs
' build up there. Other handlers load element and fragility files, toggle the random-range inputs
' and set the radio buttons from the selected house record.
Partial Public Class FrmSingleEq
    Inherits System.Windows.Forms.Form

    'temp varibles

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' GFactor of 1 adds a constant -1g to the vertical component further down; 0 leaves the
        ' vertical record unchanged.
        Dim GFactor As Single
        If CheckBoxG.Checked Then GFactor = 1 Else GFactor = 0
        ' EQloaded guards EQax, EQay, EQaz, EQdt and the max values, which all come from the
        ' loaded record.
        If EQloaded = False Then
            MessageBox.Show("Load Earthquake record first!", "Try again")
            Exit Sub
        End If

        Dim Ratio As Single
        If IsNumeric(ComboBoxDratio.Text) Then
            Ratio = CSng(ComboBoxDratio.Text)
        Else
            MessageBox.Show("Input a valid damping ratio!", "Try again")
            Exit Sub
        End If


        Dim LEfactor As Integer
        Dim Aday() As Single, Bday() As Single, Cday() As Single
        Dim Ave_dt As Single, i As Integer, facN As Integer
        ' The nonzero check protects the division that follows.
        If IsNumeric(ComboBoxTimestep.Text) AndAlso CSng(ComboBoxTimestep.Text) <> 0 Then
            ' LEfactor is the number of analysis substeps per record step, and Fix truncates it:
            ' EQdt 0.01 with timestep 0.003 gives about 3.33, so 3. A timestep coarser than EQdt,
            ' such as 0.02, gives 0 and is raised to 1.
            LEfactor = Fix(EQdt / CSng(ComboBoxTimestep.Text))
            If LEfactor < 1 Then LEfactor = 1
        Else
            MessageBox.Show("Input a valid timestep!", "Try again")
            Exit Sub
        End If

        If IsNumeric(TextBoxAveDt.Text) Then
            ' A zero or negative entry silently becomes 0.2 and the box keeps its text, unlike the
            ' non-numeric branch, which rewrites the box.
            If CSng(TextBoxAveDt.Text) <= 0 Then Ave_dt = 0.2 Else Ave_dt = CSng(TextBoxAveDt.Text)
        Else
            MessageBox.Show("The average interval of acceleration should be a number! Default of 0.2 sec is taken.")
            TextBoxAveDt.Text = "0.2"
            Ave_dt = 0.2
        End If
        If CheckBoxScale.Checked Then
            ' Blank boxes become "0" so they pass IsNumeric, and a blank axis scales that
            ' component to zero.
            If TextBoxPgaX.Text = "" Then TextBoxPgaX.Text = "0"
            If TextBoxPgaY.Text = "" Then TextBoxPgaY.Text = "0"
            If TextBoxPgaZ.Text = "" Then TextBoxPgaZ.Text = "0"
            If IsNumeric(TextBoxPgaX.Text) Then
                ScaleXmax = CSng(TextBoxPgaX.Text)
            Else
                MessageBox.Show("Please input a number for PGA-X or Sa-X in g!", "Error")
                Exit Sub
            End If
            If IsNumeric(TextBoxPgaY.Text) Then
                ScaleYmax = CSng(TextBoxPgaY.Text)
            Else
                MessageBox.Show("Please input a number for PGA-Y or Sa-Y in g!", "Error")
                Exit Sub
            End If
            If IsNumeric(TextBoxPgaZ.Text) Then
                ScaleZmax = CSng(TextBoxPgaZ.Text)
            Else
                MessageBox.Show("Please input a number for PGA-Z or Sa-Z in g!", "Error")
                Exit Sub
            End If

            ' Without UsePga the entered values are spectral accelerations at SaTn and SaDratio.
            ' SaToPga turns each into a peak ground acceleration for its own component, so
            ' ScaleXmax..ScaleZmax are PGAs in either branch.
            If Not UsePga Then
                ScaleXmax = SaToPga(ScaleXmax, SaTn, SaDratio, EQax, EQdt)
                ScaleYmax = SaToPga(ScaleYmax, SaTn, SaDratio, EQay, EQdt)
                ScaleZmax = SaToPga(ScaleZmax, SaTn, SaDratio, EQaz, EQdt)
            End If
        Else
            ' Without scaling the target equals the record's own peak, so ScaleXmax / maxEQax is 1
            ' and the record is used as is.
            ScaleXmax = maxEQax
            ScaleYmax = maxEQay
            ScaleZmax = maxEQaz
        End If

        ' A zero peak is replaced by 1 to avoid dividing by zero. That component's samples and
        ' target are then both zero, so its result stays zero.
        If maxEQax = 0 Then maxEQax = 1
        If maxEQay = 0 Then maxEQay = 1
        If maxEQaz = 0 Then maxEQaz = 1
        ' The loop indexes all three records by UBound(EQax), so EQay and EQaz must be at least as
        ' long as EQax.
        ReDim Aday(UBound(EQax)), Bday(UBound(EQay)), Cday(UBound(EQaz))

        For i = 0 To UBound(EQax)
            ' Each sample is divided by the record peak, multiplied by the target peak in g, then
            ' by Gravity. A sample of 0.15 with maxEQax 0.3 and target 0.4 gives 0.2 * Gravity.
            Aday(i) = EQax(i) * ScaleXmax / maxEQax * Gravity
            Bday(i) = EQay(i) * ScaleYmax / maxEQay * Gravity
            ' When the gravity box is checked, -Gravity is added to every vertical sample, so
            ' gravity enters as a constant downward acceleration.
            Cday(i) = EQaz(i) * ScaleZmax / maxEQaz * Gravity - GFactor * Gravity
        Next
        ' These messages only confirm the peaks. With the switch on, model 2 reports the Y peak
        ' because it is given Bday.
        If CheckBoxXY.Checked Then
            Select Case Selectedmodel
                Case 0
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included)." + vbCrLf + "Excitation components are switched: record-X applied to model-Y axis, record-Y applied to model-X axis.", "Ready")
                Case 1
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y." + vbCrLf + "Excitation components are switched: record-X applied to model-Y axis, record-Y applied to model-X axis.", "Ready")
                Case 2
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleYmax) + "(g). Excitation in Y direction used.", "Ready")
                Case 3
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included)." + vbCrLf + "Excitation components are switched: record-X applied to model-Y axis, record-Y applied to model-X axis.", "Ready")

            End Select
        Else
            Select Case Selectedmodel
                Case 0
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included).", "Ready")
                Case 1
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y.", "Ready")
                Case 2
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g). Excitation in X direction used.", "Ready")
                Case 3
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included).", "Ready")

            End Select
        End If

        ' With CheckBoxXY on, each case passes the Y array in place of X and the X array in place
        ' of Y. Model 1 takes two horizontal arrays and model 2 one; model 2 also takes no damping
        ' ratio. Case Else exits before the out_ arrays grow, so nothing is recorded.
        Select Case Selectedmodel
            Case 0
                ' The FPS box is overwritten from the first stored entry, out_FPS(0), before the
                ' model's FPS mode is set, so the user's current tick has no effect here.
                CheckBoxFPS.Checked = out_FPS(0)
                If CheckBoxFPS.Checked Then myModel0.EnableFPS() Else myModel0.DisableFPS()
                myModel0.AveDt = Ave_dt
                If CheckBoxXY.Checked Then
                    myModel0.AnalysisNB(Bday, Aday, Cday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                Else
                    myModel0.AnalysisNB(Aday, Bday, Cday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                End If
                MessageBox.Show("Analysis Completed!", "Done")

            Case 1
                myModel1.AveDt = Ave_dt
                If CheckBoxXY.Checked Then
                    myModel1.AnalysisNB(Bday, Aday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                Else
                    myModel1.AnalysisNB(Aday, Bday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                End If
                MessageBox.Show("Analysis Completed!", "Done")

            Case 2
                myModel2.AveDt = Ave_dt
                If CheckBoxXY.Checked Then
                    myModel2.AnalysisNB(Bday, EQdt, LEfactor, PBarAnalysis)
                Else
                    myModel2.AnalysisNB(Aday, EQdt, LEfactor, PBarAnalysis)
                End If
                MessageBox.Show("Analysis Completed!", "Done")

            Case 3
                CheckBoxFPS.Checked = out_FPS(0)
                If CheckBoxFPS.Checked Then myModel3.EnableFPS() Else myModel3.DisableFPS()
                myModel3.AveDt = Ave_dt
                If CheckBoxXY.Checked Then
                    myModel3.AnalysisNB(Bday, Aday, Cday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                Else
                    myModel3.AnalysisNB(Aday, Bday, Cday, EQdt, Ratio, LEfactor, PBarAnalysis, WriteE)
                End If
                MessageBox.Show("Analysis Completed!", "Done")

            Case Else
                MessageBox.Show("Choose a model first!", "No model assigned")
                Exit Sub
        End Select

        PictureBoxGlobal.Refresh()
        PictureBoxHysteresis.Refresh()
        ' facN is the next free slot. The nine parallel arrays grow together by one, so index facN
        ' refers to the same run in every array. UBound needs out_eqname to exist already.
        facN = UBound(out_eqname) + 1
        ReDim Preserve out_eqname(facN), out_SAx(facN), out_SAy(facN), out_SAz(facN), out_PGAz(facN), out_PGAx(facN), out_PGAy(facN), out_switch(facN), out_FPS(facN)
        out_eqname(facN) = theEqname

        If UsePga Then
            out_PGAx(facN) = ScaleXmax
            out_PGAy(facN) = ScaleYmax
            out_PGAz(facN) = ScaleZmax
            ' -1 in the SA slots marks a run scaled by PGA. In the Sa branch the PGA slots hold
            ' the converted peaks and the SA slots hold the values typed in.
            out_SAx(facN) = -1
            out_SAy(facN) = -1
            out_SAz(facN) = -1
        Else
            out_PGAx(facN) = ScaleXmax
            out_PGAy(facN) = ScaleYmax
            out_PGAz(facN) = ScaleZmax
            If IsNumeric(TextBoxPgaX.Text) Then
                out_SAx(facN) = CSng(TextBoxPgaX.Text)
            Else
                out_SAx(facN) = 0
            End If
            If IsNumeric(TextBoxPgaY.Text) Then
                out_SAy(facN) = CSng(TextBoxPgaY.Text)
            Else
                out_SAy(facN) = 0
            End If
            If IsNumeric(TextBoxPgaZ.Text) Then
                out_SAz(facN) = CSng(TextBoxPgaZ.Text)
            Else
                out_SAz(facN) = 0.0#
            End If
        End If


        out_switch(facN) = CheckBoxXY.Checked
        out_FPS(facN) = CheckBoxFPS.Checked
        ' out_time grows by UBound(Aday)+1 samples and continues from its last value. For example,
        ' a last time of 10.0 with EQdt 0.01 gives 10.01, 10.02 and so on. Runs therefore share
        ' one continuous time axis. This needs out_time to hold at least one element.
        facN = UBound(out_time) + 1
        ReDim Preserve out_time(facN + UBound(Aday))
        For i = facN To UBound(out_time)
            out_time(i) = (i - facN + 1) * EQdt + out_time(facN - 1)
        Next
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If myElement.Load(OpenFileDialog1.FileName) = False Then MessageBox.Show("Fail to load Element file") : Exit Sub
            Dim i, FN As Integer
            FN = myElement.Fnumber
            ' One Fragility object and a " " placeholder name are created for each of the Fnumber
            ' items that the element file reports.
            ReDim myFrag(FN - 1), FragName(FN - 1)
            For i = 1 To FN
                myFrag(i - 1) = New Fragility
                FragName(i - 1) = " "
            Next

            ' FragOK stays false until every placeholder name has been replaced by a loaded
            ' fragility.
            FragOK = False
            ElementOK = True
        End If
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs)
        Dim i, FragID As Integer

        If FragID < 0 Then MessageBox.Show("Select Fragility ID first!") : Exit Sub
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If myFrag(FragID).load(OpenFileDialog1.FileName) = False Then MessageBox.Show("Fail to load Fragility file") : Exit Sub
        Else
            Exit Sub
        End If

        ' The slot's placeholder is replaced by the name read from the fragility file.
        FragName(FragID) = myFrag(FragID).Fname

        ' FragOK ends true only if no slot still holds the " " placeholder.
        FragOK = True
        For i = 0 To UBound(FragName)
            If FragName(i) = " " Then FragOK = False
        Next
        ' BuildPDF runs only after a successful load of this slot.
        myFrag(FragID).BuildPDF()

    End Sub


    Private Sub Button9_Click(sender As Object, e As EventArgs)
        Dim id As Integer, DriftRatio As Single
        id = UBound(myFrag)
        If DriftRatio <= 0 Then MessageBox.Show("The collapse drift ratio must be a positive Number!") : Exit Sub

        MessageBox.Show("The collapse drift ratio must be a positive Number!")
    End Sub
    Private Sub CheckBoxRnd_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRnd.CheckedChanged
        ' The random-range bounds can be edited only while the random option is checked.
        If CheckBoxRnd.Checked Then
            TextBoxRmin.Enabled = True
            TextBoxRmax.Enabled = True
        Else
            TextBoxRmin.Enabled = False
            TextBoxRmax.Enabled = False
        End If
    End Sub
    Private Sub ComboBoxStructure_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxStructure.SelectedIndexChanged
        ' SelectedIndex -1 gives modelNo 0 and exits. Indices up to NumberofHouse map to
        ' HouseRecord(modelNo - 1); higher ones take the shear branch.
        modelNo = ComboBoxStructure.SelectedIndex + 1
        If modelNo < 1 Then Exit Sub
        If modelNo <= NumberofHouse Then

            RBSAWS.Enabled = True
            RBshear.Enabled = False
            RBshear.Checked = False
            ' 6DOF is chosen when the house record allows it; otherwise SAWS is checked.
            If HouseRecord(modelNo - 1).Enable6DOF Then
                RB6dof.Enabled = True
                RB6dof.Checked = True
            Else
                RB6dof.Enabled = False
                RB6dof.Checked = False
                RBSAWS.Checked = True
            End If
            ' RB21 is offered and selected only when the house has wall stacks.
            If HouseRecord(modelNo - 1).WallStackNo > 0 Then
                RB21.Enabled = True
                RB21.Checked = True
            Else
                RB21.Enabled = False
                RB21.Checked = False
            End If
            ' A house with no FPS gets the box unchecked and hidden, so the box cannot stay
            ' checked for it.
            If HouseRecord(modelNo - 1).FPSnumber = 0 Then
                CheckBoxFPS.Checked = False
                CheckBoxFPS.Visible = False
                CheckBoxFPS.Enabled = False
            Else
                CheckBoxFPS.Visible = True
                CheckBoxFPS.Enabled = True
            End If
        Else
            ' For non-house models the random-range inputs are cleared and locked, and only the
            ' shear option stays available and selected.
            CheckBoxRnd.Enabled = False
            TextBoxRmin.Clear()
            TextBoxRmax.Clear()
            TextBoxRmin.Enabled = False
            TextBoxRmax.Enabled = False
            RB6dof.Enabled = False
            RBSAWS.Enabled = False
            RBshear.Enabled = True
            RBshear.Checked = True
        End If
    End Sub
End Class
