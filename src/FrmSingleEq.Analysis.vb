' Runs a seismic time-history analysis of the selected building model under the loaded earthquake
' record, then prepares the result-viewing controls and plots. The Analysis button handler checks
' the inputs and scales the record's three components into acceleration arrays. It then dispatches
' on Selectedmodel to one of myModel0 to myModel3, rebuilds the story and degree-of-freedom lists,
' and fills one-entry output buffers plus a time axis. The combo-box handlers below read those
' lists and ask the same analysed model object to draw responses, so they only produce results
' after the Analysis button handler has run for the current Selectedmodel. State shared through
' form fields includes EQax/EQay/EQaz, their peaks, ScaleXmax/ScaleYmax/ScaleZmax, modelNo and
' HysplotID.
Imports System.Drawing.Drawing2D
Partial Public Class FrmSingleEq
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is analysed until a record and a model are loaded and the damping ratio and time
    ''' step parse as numbers. Each failed check shows a message and returns before any model or
    ''' control state changes.
    ''' </summary>
    Private Sub ButtonAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnalysis.Click
        Dim dt As Single
        Dim tgrav As Single

        ' tgrav is a 0/1 switch that later subtracts one Gravity from every vertical sample,
        ' adding a constant downward acceleration to the Z excitation.
        If CheckBoxG.Checked = True Then
            tgrav = 1
        Else
            tgrav = 0
        End If
        If EQloaded = False Then
            MessageBox.Show("Load Earthquake record first!", "Try again")
            Exit Sub
        End If
        If modelLoaded = False Then
            MessageBox.Show("Load A model first!", "Try again")
            Exit Sub
        End If

        '*** Exit if Damping ration is not a number
        Dim dratio As Single
        If IsNumeric(ComboBoxDratio.Text) Then
            dratio = CSng(ComboBoxDratio.Text)
        Else
            MessageBox.Show("Input a valid damping ratio!", "Try again")
            Exit Sub
        End If

        '*** Exit if time step is not a number.
        Dim i, isize As Integer
        Dim scaleXa(), scaleYa(), scaleZa() As Single
        ' isize is the number of analysis sub-steps per record interval, one more than the whole
        ' part of EQdt divided by the requested step. For example, a ratio of 4.7 gives 1 + 4 = 5.
        ' A zero step is rejected here so the division cannot fail, and any result below 1 is
        ' raised to 1.
        If IsNumeric(ComboBoxTimestep.Text) AndAlso CSng(ComboBoxTimestep.Text) <> 0 Then
            isize = CInt(1 + Fix(EQdt / CSng(ComboBoxTimestep.Text)))
            If isize < 1 Then isize = 1
        Else
            MessageBox.Show("Input a valid timestep!", "Try again")
            Exit Sub
        End If

        ' dt is handed to each model as AveDt. A value that is zero or negative silently becomes
        ' 0.1. Non-numeric text also becomes 0.1, but the text box is reset and the user is
        ' warned.
        If IsNumeric(TextBoxAveDt.Text) Then
            If CSng(TextBoxAveDt.Text) <= 0 Then dt = 0.1 Else dt = CSng(TextBoxAveDt.Text)
        Else
            TextBoxAveDt.Text = "0.1"
            MessageBox.Show("The average interval of acceleration should be a number! Default of 0.1 sec is taken.")
            dt = 0.1
        End If

        '*** Scale up/down base on the user input
        If CheckBoxScale.Checked Then
            ' Blank targets are written back into the boxes as "0", so a blank component scales to
            ' zero. The output buffer step at the end then reads the same zero.
            If TextBoxPgaX.Text = "" Then TextBoxPgaX.Text = "0"
            If TextBoxPgaY.Text = "" Then TextBoxPgaY.Text = "0"
            If TextBoxPgaZ.Text = "" Then TextBoxPgaZ.Text = "0"

            '*** Check if inputs in X.
            If IsNumeric(TextBoxPgaX.Text) = False Then
                MessageBox.Show("Please input a number for PGA-X or Sa-X in g!", "Error")
                Exit Sub
            Else
                ScaleXmax = CSng(TextBoxPgaX.Text)
            End If

            '*** Check if inputs in Y.
            If IsNumeric(TextBoxPgaY.Text) = False Then
                MessageBox.Show("Please input a number for PGA-Y or Sa-Y in g!", "Error")
                Exit Sub
            Else
                ScaleYmax = CSng(TextBoxPgaY.Text)
            End If

            '*** Check if inputs in Z.
            If IsNumeric(TextBoxPgaZ.Text) = False Then
                MessageBox.Show("Please input a number for PGA-Z or Sa-Z in g!", "Error")
                Exit Sub
            Else
                ScaleZmax = CSng(TextBoxPgaZ.Text)
            End If

            '*** Check if need convert Sa to Pga
            If UsePga = False Then
                ScaleXmax = SaToPga(ScaleXmax, SaTn, SaDratio, EQax, EQdt)
                ScaleYmax = SaToPga(ScaleYmax, SaTn, SaDratio, EQay, EQdt)
                ScaleZmax = SaToPga(ScaleZmax, SaTn, SaDratio, EQaz, EQdt)
            End If

        Else
            ScaleXmax = maxEQax
            ScaleYmax = maxEQay
            ScaleZmax = maxEQaz
        End If

        If maxEQax = 0 Then maxEQax = 1
        If maxEQay = 0 Then maxEQay = 1
        If maxEQaz = 0 Then maxEQaz = 1
        ReDim scaleXa(UBound(EQax)), scaleYa(UBound(EQay)), scaleZa(UBound(EQaz))

        ' The loop runs over the X record's indices, so EQay and EQaz need at least as many
        ' entries as EQax.
        For i = 0 To UBound(EQax)
            ' Each sample is rescaled so the component's peak becomes the target, then converted
            ' from g by Gravity. For example, a sample of 0.1 with a peak of 0.25 and a target of
            ' 0.5 gives 0.1 × 0.5 / 0.25 = 0.2, times Gravity.
            scaleXa(i) = EQax(i) * ScaleXmax / maxEQax * Gravity
            scaleYa(i) = EQay(i) * ScaleYmax / maxEQay * Gravity
            scaleZa(i) = EQaz(i) * ScaleZmax / maxEQaz * Gravity - tgrav * Gravity
        Next

        ' Then analysis and wirte to file
        If CheckBoxXY.Checked Then
            Select Case Selectedmodel
                Case 0
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included)." + vbCrLf + "Excitation components are switched: record-X applied to model-Y axis, record-Y applied to model-X axis.", "Ready")
                Case 1
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y." + vbCrLf + "Excitation components are switched: record-X applied to model-Y axis, record-Y applied to model-X axis.", "Ready")
                Case 2
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleYmax) + "(g). Excitation in Y direction used.", "Ready")
            End Select
        Else
            Select Case Selectedmodel
                Case 0
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y, and " + CStr(ScaleZmax) + "(g) in Z (Gravity (-1.0g) not shown but automatically included).", "Ready")
                Case 1
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g) in X, " + CStr(ScaleYmax) + "(g) in Y.", "Ready")
                Case 2
                    MessageBox.Show("The PGA used in the analysis: " + CStr(ScaleXmax) + "(g). Excitation in X direction used.", "Ready")
            End Select
        End If

        ' Every branch follows the same order: set up the model, set AveDt, capture CurrentK into
        ' InitialK before the analysis runs, call AnalysisNB, then enable the result controls. For
        ' models 0 and 3, FPS is switched on or off before Initialize.
        Select Case Selectedmodel
            Case 0
                If CheckBoxFPS.Checked = True Then
                    myModel0.EnableFPS()
                Else
                    myModel0.DisableFPS()
                End If
                myModel0.Initialize()
                myModel0.AveDt = dt
                InitialK = myModel0.CurrentK
                ' With the swap box checked, the record's Y array goes to the model's first (X)
                ' input and the X array to the second. Z is never swapped.
                If CheckBoxXY.Checked = True Then
                    myModel0.AnalysisNB(scaleYa, scaleXa, scaleZa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                Else
                    myModel0.AnalysisNB(scaleXa, scaleYa, scaleZa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                End If
                Analysised = True
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
                CheckBoxOutGlobal.Enabled = True
                CheckBoxOutHysteresis.Enabled = True
                CheckBoxOutHoldown.Enabled = True
                CheckBoxOutGlobal.Checked = False
                CheckBoxOutHysteresis.Checked = False
                CheckBoxOutHoldown.Checked = False

                ' When the model has FPS, "Base" is the first story entry.
                ' ComboBoxStory_SelectedIndexChanged sends SelectedIndex + 1 to ResPlot, so "Base"
                ' is sent as 1 and story 1 as 2.
                ComboBoxStory.Items.Clear()
                ComboBoxStoryH.Items.Clear()

                If myModel0.haveFPS Then
                    ComboBoxStory.Items.Add("Base")
                    RB_FPS.Visible = True
                    RB_FPS.Enabled = True
                Else
                    RB_FPS.Visible = False
                    RB_FPS.Enabled = False
                End If

                ' modelNo is one-based, while HouseRecord is indexed from zero.
                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                    ComboBoxStoryH.Items.Add(i)
                Next
                TextBoxModelName.Text = Labelmodel.Text
                ' The order of this list matters because its index, plus one, is passed to ResPlot
                ' by the two combo-box handlers below.
                ComboBoxGdof.Items.Clear()
                ComboBoxGdof.Items.Add("Dx")
                ComboBoxGdof.Items.Add("Dy")
                ComboBoxGdof.Items.Add("Dz")
                ComboBoxGdof.Items.Add("RA")
                ComboBoxGdof.Items.Add("RB")
                ComboBoxGdof.Items.Add("Rr")
                ComboBoxGdof.Items.Add("Fx")
                ComboBoxGdof.Items.Add("Fy")
                ComboBoxGdof.Items.Add("Fz")
                ComboBoxGdof.Items.Add("MA")
                ComboBoxGdof.Items.Add("MB")
                ComboBoxGdof.Items.Add("Mr")

                ComboBoxWallH.Items.Clear()
                ComboBoxWallH.Enabled = True
                ComboBoxWallH.Text = ""
                RB_wall.Enabled = True
                RB_hold.Enabled = True
                RB_wall.Visible = True
                RB_hold.Visible = True
                RB_wall.Checked = True
                MessageBox.Show("Analysis Completed!", "Done")
                TabPageMode.Enabled = True
                Button4.Enabled = True
            Case 1
                ' Model 1 takes only the X and Y arrays; scaleZa and the gravity term are not
                ' passed. Its DOF list has six entries, and it offers no holdown or FPS views.
                myModel1.InitializeElement()
                myModel1.AveDt = dt
                InitialK = myModel1.CurrentK

                If CheckBoxXY.Checked = True Then
                    myModel1.AnalysisNB(scaleYa, scaleXa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                Else
                    myModel1.AnalysisNB(scaleXa, scaleYa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                End If
                Analysised = True
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
                CheckBoxOutGlobal.Enabled = True
                CheckBoxOutHysteresis.Enabled = True
                CheckBoxOutHoldown.Enabled = False
                CheckBoxOutGlobal.Checked = False
                CheckBoxOutHysteresis.Checked = False
                CheckBoxOutHoldown.Checked = False
                ComboBoxStory.Items.Clear()
                ComboBoxStoryH.Items.Clear()

                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                    ComboBoxStoryH.Items.Add(i)
                Next
                TextBoxModelName.Text = Labelmodel.Text
                ComboBoxGdof.Items.Clear()

                ComboBoxGdof.Items.Add("Dx")
                ComboBoxGdof.Items.Add("Dy")
                ComboBoxGdof.Items.Add("Rr")
                ComboBoxGdof.Items.Add("Fx")
                ComboBoxGdof.Items.Add("Fy")
                ComboBoxGdof.Items.Add("Mr")

                ComboBoxWallH.Items.Clear()
                ComboBoxWallH.Enabled = True
                ComboBoxWallH.Text = ""
                RB_wall.Enabled = True
                RB_hold.Enabled = False
                RB_wall.Visible = True
                RB_wall.Checked = True
                RB_FPS.Enabled = False
                RB_FPS.Visible = False
                MessageBox.Show("Analysis Completed!", "Done")
                TabPageMode.Enabled = True
                Button4.Enabled = True

            Case 2
                ' Model 2 receives the damping ratio at initialisation rather than in AnalysisNB,
                ' and it takes a single excitation array. Its records come after the houses in the
                ' model numbering, so it indexes SbldRecord with modelNo − NumberofHouse − 1.
                myModel2.initialize(dratio)
                myModel2.AveDt = dt
                InitialK = myModel2.CurrentK

                If CheckBoxXY.Checked = True Then
                    myModel2.AnalysisNB(scaleYa, EQdt, isize, PBarAnalysis)
                Else
                    myModel2.AnalysisNB(scaleXa, EQdt, isize, PBarAnalysis)
                End If
                Analysised = True
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
                ComboBoxStory.Items.Clear()
                ComboBoxStoryH.Items.Clear()

                ' The story count comes from SbldRecord, while models 0, 1 and 3 take it from
                ' HouseRecord.
                For i = 1 To SbldRecord(modelNo - NumberofHouse - 1).story
                    ComboBoxStory.Items.Add(i)
                    ComboBoxStoryH.Items.Add(i)
                Next
                TextBoxModelName.Text = Labelmodel.Text
                ComboBoxGdof.Items.Clear()

                ' Only two entries are offered for model 2, and they are passed to ResPlot without
                ' the +1 offset.
                ComboBoxGdof.Items.Add("Displacement")
                ComboBoxGdof.Items.Add("Force")

                ComboBoxWallH.Items.Clear()
                ComboBoxWallH.Text = ""
                ComboBoxWallH.Enabled = False
                RB_wall.Enabled = False
                RB_hold.Enabled = False
                RB_FPS.Enabled = False
                RB_wall.Visible = False
                RB_hold.Visible = False
                RB_FPS.Visible = False
                MessageBox.Show("Analysis Completed!", "Done")
                TabPageMode.Enabled = True
                Button4.Enabled = True

                CheckBoxOutGlobal.Enabled = True
                CheckBoxOutHysteresis.Enabled = True
                CheckBoxOutHoldown.Enabled = False
                CheckBoxOutGlobal.Checked = False
                CheckBoxOutHysteresis.Checked = False
                CheckBoxOutHoldown.Checked = False
            ' Model 3 follows the same steps as model 0, including FPS, the gravity-bearing Z
            ' array and the twelve-entry DOF list.
            Case 3
                If CheckBoxFPS.Checked = True Then
                    myModel3.EnableFPS()
                Else
                    myModel3.DisableFPS()
                End If
                myModel3.Initialize()
                myModel3.AveDt = dt
                InitialK = myModel3.CurrentK

                'If the analysis is in X and Y mode; it will swtich the Excitation
                'Else if the analysis is in single direction mode; each of the ground motion analysis only appied to the corresponded direction
                If CheckBoxXY.Checked = True Then
                    myModel3.AnalysisNB(scaleYa, scaleXa, scaleZa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                Else
                    myModel3.AnalysisNB(scaleXa, scaleYa, scaleZa, EQdt, dratio, isize, PBarAnalysis, WriteE)
                End If
                Analysised = True
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
                CheckBoxOutGlobal.Enabled = True
                CheckBoxOutHysteresis.Enabled = True
                CheckBoxOutHoldown.Enabled = True
                CheckBoxOutGlobal.Checked = False
                CheckBoxOutHysteresis.Checked = False
                CheckBoxOutHoldown.Checked = False

                ComboBoxStory.Items.Clear()
                ComboBoxStoryH.Items.Clear()

                If myModel3.haveFPS Then
                    ComboBoxStory.Items.Add("Base")
                    RB_FPS.Visible = True
                    RB_FPS.Enabled = True
                Else
                    RB_FPS.Visible = False
                    RB_FPS.Enabled = False
                End If

                For i = 1 To HouseRecord(modelNo - 1).story
                    ComboBoxStory.Items.Add(i)
                    ComboBoxStoryH.Items.Add(i)
                Next
                TextBoxModelName.Text = Labelmodel.Text
                ComboBoxGdof.Items.Clear()

                ComboBoxGdof.Items.Add("Dx")
                ComboBoxGdof.Items.Add("Dy")
                ComboBoxGdof.Items.Add("Dz")
                ComboBoxGdof.Items.Add("RA")
                ComboBoxGdof.Items.Add("RB")
                ComboBoxGdof.Items.Add("Rr")
                ComboBoxGdof.Items.Add("Fx")
                ComboBoxGdof.Items.Add("Fy")
                ComboBoxGdof.Items.Add("Fz")
                ComboBoxGdof.Items.Add("MA")
                ComboBoxGdof.Items.Add("MB")
                ComboBoxGdof.Items.Add("Mr")

                ComboBoxWallH.Items.Clear()
                ComboBoxWallH.Enabled = True
                ComboBoxWallH.Text = ""
                RB_wall.Enabled = True
                RB_hold.Enabled = True
                RB_wall.Visible = True
                RB_hold.Visible = True
                RB_wall.Checked = True
                MessageBox.Show("Analysis Completed!", "Done")
                TabPageMode.Enabled = True
                Button4.Enabled = True
            ' This branch only shows a message. Execution then continues, so the plots are still
            ' cleared and the output buffers are still rebuilt.
            Case Else
                MessageBox.Show("Choose a model first!", "No model assigned")
        End Select

        '****** Clear the plots
        ClearPlot(PictureBoxGlobal)
        ClearPlot(PictureBoxStory)
        ClearPlot(PictureBoxHysteresis)
        Button7.Enabled = True

        ' Create out buffer
        ReDim out_eqname(0), out_SAx(0), out_SAy(0), out_SAz(0), out_PGAx(0), out_PGAy(0), out_PGAz(0), out_switch(0), out_FPS(0)
        out_eqname(0) = theEqname
        ' In PGA mode the SA fields are set to −1 to show no spectral input was used. Otherwise
        ' the SA fields keep the raw numbers typed in, while the PGA fields hold the converted
        ' values.
        If UsePga = True Then
            out_PGAx(0) = ScaleXmax
            out_PGAy(0) = ScaleYmax
            out_PGAz(0) = ScaleZmax
            out_SAx(0) = -1
            out_SAy(0) = -1
            out_SAz(0) = -1
        Else
            out_PGAx(0) = ScaleXmax
            out_PGAy(0) = ScaleYmax
            out_PGAz(0) = ScaleZmax
            If IsNumeric(TextBoxPgaX.Text) Then out_SAx(0) = CSng(TextBoxPgaX.Text) Else out_SAx(0) = 0
            If IsNumeric(TextBoxPgaY.Text) Then out_SAy(0) = CSng(TextBoxPgaY.Text) Else out_SAy(0) = 0
            If IsNumeric(TextBoxPgaZ.Text) Then out_SAz(0) = CSng(TextBoxPgaZ.Text) Else out_SAz(0) = 0
        End If

        out_switch(0) = CheckBoxXY.Checked
        out_FPS(0) = CheckBoxFPS.Checked

        '****** Buffer Time
        ReDim out_time(UBound(scaleXa))
        For i = 0 To UBound(out_time)
            out_time(i) = i * EQdt
        Next

    End Sub

    ''' <summary>
    ''' The global response is redrawn for the chosen story and DOF. An empty selection in either
    ''' list is first forced to its first item.
    ''' </summary>
    Private Sub ComboBoxStory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxStory.SelectedIndexChanged
        If Me.ComboBoxGdof.SelectedIndex < 0 Then Me.ComboBoxGdof.SelectedIndex = 0
        If Me.ComboBoxStory.SelectedIndex < 0 Then Me.ComboBoxStory.SelectedIndex = 0
        Dim nSt, nGdof As Integer
        ' Story numbers sent to ResPlot are one-based, but the DOF index stays zero-based here.
        nSt = Me.ComboBoxStory.SelectedIndex + 1
        nGdof = Me.ComboBoxGdof.SelectedIndex

        'nGdf is offset by 1, due to, in global respone, gdf start at 1
        PictureBoxGlobal.Refresh()
        Select Case Selectedmodel
            Case 0
                myModel0.ResPlot(PictureBoxGlobal, nSt, nGdof + 1)
            Case 1
                ' Models 1 and 2 receive the zero-based DOF index as is, unlike models 0 and 3.
                myModel1.ResPlot(PictureBoxGlobal, nSt, nGdof)
            Case 2
                myModel2.ResPlot(PictureBoxGlobal, nSt, nGdof)
            Case 3
                myModel3.ResPlot(PictureBoxGlobal, nSt, nGdof + 1)
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' This applies the same story/DOF mapping as ComboBoxStory_SelectedIndexChanged, so changing
    ''' either list redraws the same global plot.
    ''' </summary>
    Private Sub ComboBoxGdof_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGdof.SelectedIndexChanged
        If Me.ComboBoxGdof.SelectedIndex < 0 Then Me.ComboBoxGdof.SelectedIndex = 0
        If Me.ComboBoxStory.SelectedIndex < 0 Then Me.ComboBoxStory.SelectedIndex = 0
        Dim nSt, nGdof As Integer
        nSt = Me.ComboBoxStory.SelectedIndex + 1
        nGdof = Me.ComboBoxGdof.SelectedIndex

        PictureBoxGlobal.Refresh()
        Select Case Selectedmodel
            Case 0
                myModel0.ResPlot(PictureBoxGlobal, nSt, nGdof + 1)
            Case 1
                myModel1.ResPlot(PictureBoxGlobal, nSt, nGdof)
            Case 2
                myModel2.ResPlot(PictureBoxGlobal, nSt, nGdof)
            Case 3
                myModel3.ResPlot(PictureBoxGlobal, nSt, nGdof + 1)
            Case Else
                Exit Sub
        End Select
    End Sub



    ''' <summary>
    ''' The response depends on the model and on HysplotID. For models 0, 1 and 3 it either fills
    ''' ComboBoxWallH with numbers for the chosen story, or draws the FPS plots. For model 2 it
    ''' draws the story hysteresis directly.
    ''' </summary>
    Private Sub ComboBoxStoryH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxStoryH.SelectedIndexChanged
        Dim hswitch, st, numWall, numHold As Integer
        ' With no story selected, SelectedIndex is −1, so st becomes 0 and is raised to story 1.
        st = ComboBoxStoryH.SelectedIndex + 1
        If st < 1 Then st = 1

        Select Case Selectedmodel
            Case 0
                Select Case HysplotID
                    Case 1
                        ' The list is refilled with 1 to the story's wall count from get_WallNo.
                        ' Any earlier selection is lost, and the hysteresis itself is drawn
                        ' elsewhere.
                        ComboBoxWallH.Items.Clear()
                        Dim i As Integer
                        numWall = HouseRecord(modelNo - 1).get_WallNo(st)
                        For i = 1 To numWall
                            ComboBoxWallH.Items.Add(CStr(i))
                        Next
                    Case 2
                        ' The list is filled the same way, but with the story's count from
                        ' get_HoldNo.
                        ComboBoxWallH.Items.Clear()
                        Dim i As Integer
                        numHold = HouseRecord(modelNo - 1).get_HoldNo(st)
                        For i = 1 To numHold
                            ComboBoxWallH.Items.Add(CStr(i))
                        Next
                    Case 3
                        ' The FPS story view and the FPS hysteresis are drawn at once, using
                        ' whatever ComboBoxWallH currently has selected. With no selection,
                        ' SelectedIndex + 1 gives hswitch = 0.
                        HouseRecord(modelNo - 1).PlotFPS(st, PictureBoxStory)
                        hswitch = ComboBoxWallH.SelectedIndex + 1
                        If hswitch < 0 Then hswitch = 0
                        myModel0.FPSplot(PictureBoxHysteresis, st, hswitch)
                    Case Else
                        Exit Sub
                End Select

            Case 1
                ' Model 1 ignores HysplotID and always lists walls, matching the wall-only options
                ' set up after its analysis.
                ComboBoxWallH.Items.Clear()
                Dim i As Integer
                numWall = HouseRecord(modelNo - 1).get_WallNo(st)
                For i = 1 To numWall
                    ComboBoxWallH.Items.Add(CStr(i))
                Next

            Case 2
                ' Model 2 has no wall list, so the story's hysteresis is drawn straight away after
                ' clearing the picture box.
                ClearPlot(PictureBoxHysteresis)
                myModel2.HysPlot(PictureBoxHysteresis, st)

            Case 3
                ' Model 3 handles each HysplotID value exactly as model 0 does, but draws with
                ' myModel3.
                Select Case HysplotID
                    Case 1
                        ComboBoxWallH.Items.Clear()
                        Dim i As Integer
                        numWall = HouseRecord(modelNo - 1).get_WallNo(st)
                        For i = 1 To numWall
                            ComboBoxWallH.Items.Add(CStr(i))
                        Next
                    Case 2
                        ComboBoxWallH.Items.Clear()
                        Dim i As Integer
                        numHold = HouseRecord(modelNo - 1).get_HoldNo(st)
                        For i = 1 To numHold
                            ComboBoxWallH.Items.Add(CStr(i))
                        Next
                    Case 3
                        HouseRecord(modelNo - 1).PlotFPS(st, PictureBoxStory)
                        hswitch = ComboBoxWallH.SelectedIndex + 1
                        If hswitch < 0 Then hswitch = 0
                        myModel3.FPSplot(PictureBoxHysteresis, st, hswitch)
                    Case Else
                        Exit Sub
                End Select

            Case Else
                Exit Sub
        End Select
    End Sub

End Class
