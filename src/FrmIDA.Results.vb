' Turns stored peak responses into a curve of one response against ground-motion intensity, drawn
' in one picture box and listed in the text box, while a floor picture shows the chosen member.
' The combo-box handlers read the story, element and DOF selections plus the form's PlotID and
' AxeID, clear both picture boxes and the text box, then pass the indices to resout. resout picks
' the result array and row from PlotID, SelectedModel and the DOF index, takes one value per
' record and pairs it with that record's intensity on the chosen axis. The PGA arrays, the result
' arrays and the model objects are shared form state that resout reads as it finds them. Two small
' handlers enable the remove button and copy a check box into WriteE.
Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Columns of every result array are records in PGAx order, so MyRes(i) lines up with intensity
    ''' Ay(i). pID picks the view: 1 story, 2 wall, 3 hold-down, 4 isolator; any other value returns
    ''' before the curve or text is touched.
    ''' </summary>
    Private Sub resout(ByVal stid As Integer, ByVal eleid As Integer, ByVal dofid As Integer, ByVal pID As Integer, ByVal myaxeID As Integer, ByRef floor As PictureBox, _
                       ByRef curve As PictureBox, ByRef textout As RichTextBox)
        Dim i As Integer
        Dim MyPen As Pen
        Dim stno As Integer, index As Integer
        Dim MyRes() As Single
        ' Both arrays take their length from PGAx, so each record gets one slot, and a result that
        ' no case below fills stays 0.
        ReDim MyRes(UBound(PGAx))
        Dim Ay(UBound(PGAx)) As Single
        ' myaxeID 1, 2 or 3 copies the x, y or z intensities into Ay; any other value leaves Ay
        ' all zeros.
        Select Case myaxeID
            Case 1
                For i = 0 To UBound(PGAx)
                    Ay(i) = PGAx(i)
                Next i
            Case 2
                For i = 0 To UBound(PGAy)
                    Ay(i) = PGAy(i)
                Next i
            Case 3
                For i = 0 To UBound(PGAz)
                    Ay(i) = PGAz(i)
                Next i
        End Select

        Select Case pID
            Case 1
                ' Story views draw no member, so the floor box is only cleared.
                ClearPlot(floor)
                Select Case SelectedModel
                    ' Models 0 and 3 pack dofid 0 to 29 as five blocks of six: GMaxX, GMaxDx, GMaxF,
                    ' GMaxA and GMaxAv. Rows are six a level, so the row is stid*6 plus dofid mod
                    ' 6. For example, dofid 14 with stid 1 reads GMaxF row 8.
                    Case 0, 3
                        stno = HouseModel.StoryNumber
                        ' dofid is tested inside the record loop, so every record reads the same
                        ' row, and a dofid above 29 leaves MyRes at zero.
                        For i = 0 To UBound(PGAx)
                            Select Case dofid
                                Case 0
                                    MyRes(i) = GMaxX(stid * 6, i)
                                Case 1
                                    MyRes(i) = GMaxX(stid * 6 + 1, i)
                                Case 2
                                    MyRes(i) = GMaxX(stid * 6 + 2, i)
                                Case 3
                                    MyRes(i) = GMaxX(stid * 6 + 3, i)
                                Case 4
                                    MyRes(i) = GMaxX(stid * 6 + 4, i)
                                Case 5
                                    MyRes(i) = GMaxX(stid * 6 + 5, i)
                                Case 6
                                    MyRes(i) = GMaxDx(stid * 6, i)
                                Case 7
                                    MyRes(i) = GMaxDx(stid * 6 + 1, i)
                                Case 8
                                    MyRes(i) = GMaxDx(stid * 6 + 2, i)
                                Case 9
                                    MyRes(i) = GMaxDx(stid * 6 + 3, i)
                                Case 10
                                    MyRes(i) = GMaxDx(stid * 6 + 4, i)
                                Case 11
                                    MyRes(i) = GMaxDx(stid * 6 + 5, i)
                                Case 12
                                    MyRes(i) = GMaxF(stid * 6, i)
                                Case 13
                                    MyRes(i) = GMaxF(stid * 6 + 1, i)
                                Case 14
                                    MyRes(i) = GMaxF(stid * 6 + 2, i)
                                Case 15
                                    MyRes(i) = GMaxF(stid * 6 + 3, i)
                                Case 16
                                    MyRes(i) = GMaxF(stid * 6 + 4, i)
                                Case 17
                                    MyRes(i) = GMaxF(stid * 6 + 5, i)
                                Case 18
                                    MyRes(i) = GMaxA(stid * 6, i)
                                Case 19
                                    MyRes(i) = GMaxA(stid * 6 + 1, i)
                                Case 20
                                    MyRes(i) = GMaxA(stid * 6 + 2, i)
                                Case 21
                                    MyRes(i) = GMaxA(stid * 6 + 3, i)
                                Case 22
                                    MyRes(i) = GMaxA(stid * 6 + 4, i)
                                Case 23
                                    MyRes(i) = GMaxA(stid * 6 + 5, i)
                                Case 24
                                    MyRes(i) = GMaxAv(stid * 6, i)
                                Case 25
                                    MyRes(i) = GMaxAv(stid * 6 + 1, i)
                                Case 26
                                    MyRes(i) = GMaxAv(stid * 6 + 2, i)
                                Case 27
                                    MyRes(i) = GMaxAv(stid * 6 + 3, i)
                                Case 28
                                    MyRes(i) = GMaxAv(stid * 6 + 4, i)
                                Case 29
                                    MyRes(i) = GMaxAv(stid * 6 + 5, i)
                            End Select
                        Next i
                    ' Model 1 stacks each array as three blocks of stno rows, and dofid 0 to 14
                    ' covers five arrays of three blocks: dofid mod 3 picks the block and the row
                    ' is block*stno + stid. With stno 3, dofid 4 and stid 2, GMaxDx row 5 is read.
                    Case 1
                        stno = mymodel1.StoryNumber
                        Select Case dofid
                            Case 0
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxX(stid, i)
                                Next i
                            Case 1
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxX(stno + stid, i)
                                Next i

                            Case 2
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxX(2 * stno + stid, i)
                                Next i

                            Case 3
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxDx(stid, i)
                                Next i
                            Case 4
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxDx(stno + stid, i)
                                Next i

                            Case 5
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxDx(2 * stno + stid, i)
                                Next i

                            Case 6
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxF(stid, i)
                                Next i
                            Case 7
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxF(stno + stid, i)
                                Next i

                            Case 8
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxF(2 * stno + stid, i)
                                Next i
                            Case 9
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxA(stid, i)
                                Next i
                            Case 10
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxA(stno + stid, i)
                                Next i

                            Case 11
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxA(2 * stno + stid, i)
                                Next i
                            Case 12
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxAv(stid, i)
                                Next i
                            Case 13
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxAv(stno + stid, i)
                                Next i

                            Case 14
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxAv(2 * stno + stid, i)
                                Next i
                        End Select
                    ' Model 2 keeps one row per story, and dofid 0 to 4 only chooses the array;
                    ' dofid 1 is the one case read from LMaxX.
                    Case 2
                        Select Case dofid
                            Case 0
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxX(stid, i)
                                Next i
                            Case 1
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = LMaxX(stid, i)
                                Next i
                            Case 2
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxF(stid, i)
                                Next i
                            Case 3
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxA(stid, i)
                                Next i
                            Case 4
                                For i = 0 To UBound(PGAx)
                                    MyRes(i) = GMaxAv(stid, i)
                                Next i
                        End Select
                End Select
            Case 2
                ' modelNo counts from 1 while HouseRecord counts from 0; story and element go in
                ' 1-based and the wall is drawn in the floor box.
                HouseRecord(modelNo - 1).PlotWall(stid + 1, eleid + 1, floor)
                ' The compact index turns the 1-based story and element pair into one row of LMaxX
                ' and LMaxF; a model with no case here leaves index at 0.
                Select Case SelectedModel
                    Case 0, 3
                        ' index stays 0 for the shear building, so row 0 is read.
                        index = HouseModel.IndexCompact(stid + 1, eleid + 1)
                    Case 1
                        index = mymodel1.IndexCompact(stid + 1, eleid + 1)
                End Select
                ' dofid 0 reads LMaxX and every other dofid reads LMaxF, so a wall has just two
                ' results.
                If dofid = 0 Then
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = LMaxX(index, i)
                    Next i
                Else
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = LMaxF(index, i)
                    Next i
                End If
            Case 3
                ' The hold-down is drawn on the floor box first, then the same two-way dofid split
                ' is used on LMaxXH and LMaxFH.
                HouseRecord(modelNo - 1).PlotHold(stid + 1, eleid + 1, floor)
                ' The hold-down row comes from the house model that ran.
                index = HouseModel.IndexCompactV(stid + 1, eleid + 1)
                If dofid = 0 Then
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = LMaxXH(index, i)
                    Next i
                Else
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = LMaxFH(index, i)
                    Next i
                End If
            Case 4
                ' Only the element is passed to the isolator plot; stid is not read anywhere in
                ' this branch.
                HouseRecord(modelNo - 1).PlotFPS(eleid + 1, floor)
                ' The isolator is the element; results are mapped only for dofid 0 to 3.
                If dofid = 0 Then
                    ' The isolator arrays use the 0-based element as their row directly, with no
                    ' compact index as walls and hold-downs use.
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = FPS_X(eleid, i)
                    Next i
                End If
                If dofid = 1 Then
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = FPS_Y(eleid, i)
                    Next i
                End If
                If dofid = 2 Then
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = FPS_FX(eleid, i)
                    Next i
                End If
                If dofid = 3 Then
                    For i = 0 To UBound(PGAx)
                        MyRes(i) = FPS_FY(eleid, i)
                    Next i
                End If
            Case Else
                Exit Sub
        End Select

        ' All four views meet here: the curve box is cleared and MyRes is drawn against Ay with a
        ' white pen.
        MyPen = New Pen(Color.White)
        ClearPlot(curve)
        LpSimplePlot(curve, MyPen, MyRes, Ay)
        RTResult.Clear()
        ' The table lists all three intensity components for each record whatever myaxeID chose,
        ' with the picked result in the last column.
        RTResult.AppendText("Ax     Ay      Az      Result " + vbCrLf)
        For i = 0 To UBound(PGAx)
            RTResult.AppendText(PGAx(i) & "     " & PGAy(i) & "      " & PGAz(i) & "      " & MyRes(i) & vbCrLf)
        Next i

    End Sub

    Private Sub ComboBoxElement_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxElement.SelectedIndexChanged
        Dim stid As Integer, eleid As Integer
        Dim dofid As Integer

        ' Both boxes and the text are cleared before any check, so a selection that exits early
        ' leaves nothing stale on screen.
        ClearPlot(PBIDA)
        ClearPlot(PBFloor)
        RTResult.Clear()
        ' Walls, hold-downs and isolators have an element list, so story plots ignore this combo.
        If PlotID = 2 Or PlotID = 3 Or PlotID = 4 Then
            stid = ComboBoxStory.SelectedIndex
            eleid = ComboBoxElement.SelectedIndex
            dofid = ComboBoxDof.SelectedIndex
            ' The FPS view lists the isolators as elements and leaves the story list empty.
            If stid < 0 And PlotID <> 4 Then Exit Sub
            ' A missing element falls back to the first; assigning SelectedIndex raises this event
            ' again when the index changes, so resout can run from that nested call as well as
            ' from here.
            If eleid < 0 Then ComboBoxElement.SelectedIndex = 0 : eleid = 0
            ' Without a DOF there is no array to read, so nothing is drawn until one is picked.
            If dofid < 0 Then Exit Sub
            resout(stid, eleid, dofid, PlotID, AxeID, PBFloor, PBIDA, RTResult)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the element handler, a missing DOF falls back to the first entry here, while a
    ''' missing story or element stops the redraw.
    ''' </summary>
    Private Sub ComboBoxDof_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxDof.SelectedIndexChanged
        Dim stid As Integer, eleid As Integer
        Dim dofid As Integer
        ClearPlot(PBIDA)
        ClearPlot(PBFloor)
        RTResult.Clear()
        If PlotID = 2 Or PlotID = 3 Then
            stid = ComboBoxStory.SelectedIndex
            eleid = ComboBoxElement.SelectedIndex
            dofid = ComboBoxDof.SelectedIndex
            If stid < 0 Then Exit Sub
            If eleid < 0 Then Exit Sub
            If dofid < 0 Then ComboBoxDof.SelectedIndex = 0 : dofid = 0
            resout(stid, eleid, dofid, PlotID, AxeID, PBFloor, PBIDA, RTResult)
        End If
        ' Story plots take no element, and resout does not read eleid for them; the FPS view
        ' takes the isolator from the element list and has no story.
        If PlotID = 1 Or PlotID = 4 Then
            stid = ComboBoxStory.SelectedIndex
            dofid = ComboBoxDof.SelectedIndex
            ' For isolators stid is forced to 0 so the check below passes; for PlotID 1 eleid
            ' keeps its default 0, so only the story index can stop the call.
            If PlotID = 4 Then eleid = ComboBoxElement.SelectedIndex : stid = 0
            If stid < 0 Or eleid < 0 Then Exit Sub
            If dofid < 0 Then ComboBoxDof.SelectedIndex = 0 : dofid = 0
            resout(stid, eleid, dofid, PlotID, AxeID, PBFloor, PBIDA, RTResult)
        End If

    End Sub

    ''' <summary>
    ''' The remove button is enabled as soon as ListBoxA changes selection; this handler never
    ''' disables it.
    ''' </summary>
    Private Sub ListBoxA_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxA.SelectedIndexChanged
        ButtonRemove.Enabled = True
    End Sub

    ''' <summary>
    ''' WriteE follows the check box on every change, True when checked and False when cleared.
    ''' </summary>
    Private Sub CheckBoxWriteE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxWriteE.CheckedChanged
        If CheckBoxWriteE.Checked Then
            WriteE = True
        Else
            WriteE = False
        End If
    End Sub

End Class
