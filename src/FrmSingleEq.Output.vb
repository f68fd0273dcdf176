' Shows and saves the results of one earthquake analysis for the selected model. Picking a wall
' redraws the picture boxes for the chosen story and wall. HysplotID picks the kind of plot and
' Selectedmodel picks which model object draws it. The file button first writes a .gen summary,
' then any optional .Glo, .hys and .hld files the check boxes ask for. Each file's body comes from
' the selected model's Save method, written under CurrentPath with the model name as base name.
' Closing the form re-enables the main form's buttons.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic

Partial Public Class FrmSingleEq
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Redraws both picture boxes for the current story and wall selection. A SelectedIndex of -1
	''' (nothing chosen) is treated as the first item. Both indices are then shifted to 1-based
	''' numbers for the plot methods, so story item 0 and wall item 2 become story 1, wall 3.
	''' </summary>
	Private Sub ComboBoxWallH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxWallH.SelectedIndexChanged
        Dim idStory, idWall As Integer

        idStory = ComboBoxStoryH.SelectedIndex
        If idStory < 0 Then
            idStory = 0
        End If
        idWall = ComboBoxWallH.SelectedIndex
        If idWall < 0 Then
            idWall = 0
        End If

        idStory = idStory + 1
        idWall = idWall + 1

        ' Only the hysteresis box is cleared here, and it stays blank when no branch below draws
        ' into it.
        ClearPlot(PictureBoxHysteresis)

        ' HysplotID 1 draws through PlotWall/HysPlot, 2 through PlotHold/HoldPlot and 3 through
        ' PlotFPS/FPSplot. Any other value leaves the cleared box empty. Models without a matching
        ' branch draw nothing.
        Select Case HysplotID
            Case 1
                Select Case Selectedmodel
                    Case 0
                        ' HouseRecord is indexed with modelNo - 1, so modelNo counts from 1.
                        HouseRecord(modelNo - 1).PlotWall(idStory, idWall, PictureBoxStory)
                        myModel0.HysPlot(PictureBoxHysteresis, idStory, idWall)
                    Case 1
                        HouseRecord(modelNo - 1).PlotWall(idStory, idWall, PictureBoxStory)
                        myModel1.HysPlot(PictureBoxHysteresis, idStory, idWall)
                    Case 3
                        HouseRecord(modelNo - 1).PlotWall(idStory, idWall, PictureBoxStory)

                        myModel3.HysPlot(PictureBoxHysteresis, idStory, idWall)
                    Case 2

                End Select

            Case 2
                Select Case Selectedmodel
                    Case 0 ' 0 for model20
                        HouseRecord(modelNo - 1).PlotHold((idStory), (idWall), PictureBoxStory)

                        myModel0.HoldPlot(PictureBoxHysteresis, idStory, idWall)
                    Case 3 ' 3 for model30
                        HouseRecord(modelNo - 1).PlotHold((idStory), (idWall), PictureBoxStory)

                        myModel3.HoldPlot(PictureBoxHysteresis, idStory, idWall)
                    Case 1

                    Case 2

                End Select

            Case 3
                ' PlotFPS takes only the story and runs before the model check, so the story box
                ' is drawn for every Selectedmodel, even those without an FPSplot branch.
                HouseRecord(modelNo - 1).PlotFPS((idStory), PictureBoxStory)
                Select Case Selectedmodel
                    Case 0 ' 0 for model20
                        myModel0.FPSplot(PictureBoxHysteresis, idStory, idWall)
                    Case 3 ' 3 for model30
                        myModel3.FPSplot(PictureBoxHysteresis, idStory, idWall)
                    Case 1

                    Case 2

                End Select

        End Select

	End Sub


	''' <summary>
	''' Disposing the form raises Disposed, which runs FrmSingleEq_Disposed.
	''' </summary>
	Private Sub ButtonDone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonDone.Click
		Me.Dispose()
	End Sub


    ''' <summary>
    ''' Writes the analysis results as text files named after TextBoxModelName. An empty name
    ''' becomes "MyModel". A name rejected by IsFilename is replaced by MakeFname's result and
    ''' written back to the text box, so the user sees the base name actually used.
    ''' </summary>
    Private Sub ButtonToFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonToFile.Click

        Dim fname As String
        Dim SW As System.IO.StreamWriter
        Dim SWglo As System.IO.StreamWriter
        Dim SWhys As System.IO.StreamWriter
        Dim SWhld As System.IO.StreamWriter
        Dim i As Integer
        If TextBoxModelName.Text = "" Then
            TextBoxModelName.Text = "MyModel"

        End If

        If IsFilename(TextBoxModelName.Text) = False Then
            TextBoxModelName.Text = MakeFname(TextBoxModelName.Text)

        End If
        fname = TextBoxModelName.Text
        ' Adds a trailing backslash so CurrentPath + fname forms a path. The change to CurrentPath
        ' persists. An empty CurrentPath makes Substring throw, since its start index would be -1.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then
            CurrentPath = CurrentPath + "\"
        End If
        ' The False argument overwrites any existing file of the same name.
        SW = New System.IO.StreamWriter((CurrentPath + fname + ".gen"), False)

        SW.WriteLine("General information for the analysis conducted at " & Date.Now() & " :")
        ' Gravity below 100 is read as SI (about 9.81 m/s²), otherwise as US units (about 386
        ' in/s²). The same test labels every output file.
        If Gravity < 100 Then
            SW.WriteLine("Unit system (SI): m,N,sec")
        Else
            SW.WriteLine("Unit system (US): inch,lb,sec")
        End If

        SW.WriteLine(" ")
        SW.WriteLine("----------------------------------------------------")
        Select Case Selectedmodel
            Case 0
                SW.WriteLine("A Tri-axial model is used in analysis")
                If myModel0.haveFPS Then
                    SW.WriteLine("The model has base isolation layer on the bottom")
                End If
            Case 1
                SW.WriteLine("A Biaxial model is used in analysis")
            Case 2
                SW.WriteLine("A Uniaxial shear model is used in analysis")
            Case 3
                SW.WriteLine("A Tri-axial model with flexible diaphragm is used in the analysis")
                If myModel3.haveFPS Then
                    SW.WriteLine("The model has base isolation layer on the bottom")

                End If
        End Select


        SW.WriteLine(" ")
        SW.WriteLine("----------------------------------------------------")
        SW.WriteLine("Earthquake input information:")
        ' UsePga only changes which scaling is reported; with Sa scaling, both Sa and PGA values
        ' are listed.
        If UsePga Then
            SW.WriteLine("Earthquake scaled with PGA during this analysis.")
        Else
            SW.WriteLine("Earthquake scaled with Sa during this analysis.")
            SW.WriteLine("Sa calculated at Natrual period=" & SaTn & " (sec) and " & SaDratio & " critical damping.")
        End If

        SW.WriteLine("Earthquake input record(s):")
        If UsePga Then

            SW.WriteLine(vbTab & out_eqname(0) & "PGA-X=" & out_PGAx(0) & ", PGA-Y=" & out_PGAy(0))

        Else
            SW.WriteLine(vbTab & out_eqname(0) & "Sa-X=" & out_SAx(0) & ", Sa-Y=" & out_SAy(0) & " and PGA-X=" & out_PGAx(0) & ", PGA-Y=" & out_PGAy(0))
        End If
        ' Models 0, 1 and 3 take both components, so out_switch tells whether X and Y are swapped.
        ' Model 2 takes a single component, and out_switch tells which one.
        If Selectedmodel < 2 Or Selectedmodel = 3 Then
            If out_switch(0) Then
                SW.WriteLine(vbTab & "EqX applied to model-Y axis and EqY applied to model-X axis.")
            Else
                SW.WriteLine(vbTab & "EqX applied to model-X axis and EqY applied to model-Y axis.")
            End If
        ElseIf out_switch(0) Then
            SW.WriteLine(vbTab & "Only EqY applied to the shearbuilding model.")
        Else
            SW.WriteLine(vbTab & "Only EqX applied to the shearbuilding model.")
        End If

        ' Index 0 holds the first record; any higher indices are records run in sequence after it.
        ' For example, UBound 2 lists records 1 and 2 below. With UBound 0, the header and loop
        ' write nothing. The out_eqname, out_PGAx, out_PGAy, out_SAx and out_SAy arrays must reach
        ' the same upper bound.
        If UBound(out_switch) > 0 Then
            SW.WriteLine("Followed by continuous earthquake excitation from:")
        End If
        For i = 1 To UBound(out_switch)
            If UsePga Then
                SW.WriteLine(vbTab & out_eqname(i) & "PGA-X=" & out_PGAx(i) & ", PGA-Y=" & out_PGAy(i))

            Else
                SW.WriteLine(vbTab & out_eqname(i) & "Sa-X=" & out_SAx(i) & ", Sa-Y=" & out_SAy(i) & " and PGA-X=" & out_PGAx(i) & ", PGA-Y=" & out_PGAy(i))
            End If

            If Selectedmodel < 2 Or Selectedmodel = 3 Then
                If out_switch(i) Then
                    SW.WriteLine(vbTab & "EqX applied to model-Y axis and EqY applied to model-X axis.")
                Else
                    SW.WriteLine(vbTab & "EqX applied to model-X axis and EqY applied to model-Y axis.")
                End If
            ElseIf out_switch(i) Then
                SW.WriteLine(vbTab & "Only EqY applied to the shearbuilding model.")
            Else
                SW.WriteLine(vbTab & "Only EqX applied to the shearbuilding model.")
            End If
        Next


        SW.WriteLine(" ")
        SW.WriteLine(" ")
        SW.WriteLine("----------------------------------------------------")
        SW.WriteLine("--------------------Response results--------------")
        ' The response section is written by the selected model itself into the shared writer.
        Select Case Selectedmodel
            Case 0
                myModel0.SaveGen(SW)
            Case 1
                myModel1.SaveGen(SW)
            Case 2
                myModel2.SaveGen(SW)
            Case 3
                myModel3.SaveGen(SW)
            ' A model value outside 0–3 ends the routine here, with no optional files and no
            ' completion message.
            Case Else
                Exit Sub
        End Select
        ' Closing flushes the .gen file before any optional file is opened.
        SW.Close()
        SW = Nothing
        ' Each optional file is produced only when its check box is ticked, and follows the same
        ' header pattern before handing its writer to the model.
        If CheckBoxOutGlobal.Checked Then
            SWglo = New System.IO.StreamWriter((CurrentPath + fname + ".Glo"), False)
            SWglo.WriteLine("Global results of the analysis " & Date.Now() & " :")
            If Gravity < 100 Then
                SWglo.WriteLine("Unit system (SI): m,N,sec")
            Else
                SWglo.WriteLine("Unit system (US): inch,lb,sec")
            End If

            SWglo.WriteLine("Displacement output-------------------------------------------")
            Select Case Selectedmodel
                Case 0
                    myModel0.SaveGlo(SWglo)
                Case 1
                    myModel1.SaveGlo(SWglo)
                Case 2
                    myModel2.SaveGlo(SWglo)
                Case 3
                    myModel3.SaveGlo(SWglo)
                Case Else
                    Exit Sub
            End Select
            SWglo.Close()
            SWglo = Nothing
        End If
        If CheckBoxOutHysteresis.Checked Then
            SWhys = New System.IO.StreamWriter((CurrentPath + fname + ".hys"), False)
            SWhys.WriteLine("Wall hysteresis results of the analysis " & Date.Now() & " :")
            If Gravity < 100 Then
                SWhys.WriteLine("Unit system (SI): m,N,sec")
            Else
                SWhys.WriteLine("Unit system (US): inch,lb,sec")
            End If

            SWhys.WriteLine("The wall hysteresis------------------------------")
            Select Case Selectedmodel
                Case 0
                    myModel0.SaveHys(SWhys)
                Case 1
                    myModel1.SaveHys(SWhys)
                Case 2
                    myModel2.SaveHys(SWhys)
                Case 3
                    myModel3.SaveHys(SWhys)
                Case Else
                    Exit Sub
            End Select
            SWhys.Close()
            SWhys = Nothing
        End If

        ' Holdown output exists only for models 0 and 3. For other models, the just-created file
        ' is closed empty and left on disk, a message is shown, and the completion message is
        ' skipped.
        If CheckBoxOutHoldown.Checked Then
            SWhld = New System.IO.StreamWriter((CurrentPath + fname + ".hld"), False)

            Select Case Selectedmodel
                Case 0
                    myModel0.SaveHold(SWhld)
                Case 3
                    myModel3.SaveHold(SWhld)
                Case Else
                    SWhld.Close()
                    MessageBox.Show("Only tri-axial model has holdown info to output!")
                    Exit Sub
            End Select
            SWhld.Close()
            SWhld = Nothing
        End If

        ' Reached only when every requested file has been written and closed.
        MessageBox.Show("Files successfully written to (" & CurrentPath & ") !", "Output completed")


	End Sub


    ''' <summary>
    ''' Runs whenever the form is disposed, including through ButtonDone. Add and the Sa group are
    ''' always re-enabled. Remove is re-enabled only while at least one house or shear building
    ''' exists.
    ''' </summary>
    Private Sub FrmSingleEq_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Disposed
        FrmMain.DefInstance.ButtonAdd.Enabled = True
        If NumberofHouse + NumberofSbld > 0 Then
            FrmMain.DefInstance.ButtonRemove.Enabled = True

        End If
        FrmMain.DefInstance.GroupBoxSa.Enabled = True
    End Sub
End Class
