' Handles the choices on a results-plotting form: a structure, a result category, a story, an
' element, a quantity and an axis, which are turned into a call to resout. ComboBoxStructure sets
' modelNo and enables the analysis-type options from the selected house record, and CheckBoxFPS
' sets the shared FPSenable flag. The category buttons (RBGlobal, RBWall, RBHold, RBFPS) rebuild
' the story, element and quantity lists for the current SelectedModel and set PlotID, and
' RBx/RBy/RBz set AxeID. ComboBoxStory's handler then reads PlotID and either fills the element
' list or plots, so a category and an axis must be chosen before a story. Disposing the form
' returns control to the main form's buttons.
Option Strict Off
Option Explicit On
Partial Public Class FrmIDA
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Done and Cancel both only dispose the form, and the Disposed handler below then restores the
	''' main form's controls.
	''' </summary>
	Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
		Dispose()
	End Sub

	Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
		Dispose()
	End Sub

	''' <summary>
	''' Runs however the form is disposed, so the main form's add button and SA group are always
	''' re-enabled. The remove button is enabled only when at least one house or shear building
	''' exists; with zero models it is left as it was.
	''' </summary>
	Private Sub FrmIDA_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		FrmMain.DefInstance.ButtonAdd.Enabled = True

		If NumberofHouse + NumberofSbld > 0 Then
			FrmMain.DefInstance.ButtonRemove.Enabled = True
		End If
		FrmMain.DefInstance.GroupBoxSa.Enabled = True
	End Sub

	Private Sub ComboBoxDratio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxDratio.SelectedIndexChanged

	End Sub

	''' <summary>
	''' modelNo is 1-based: SelectedIndex 0 gives modelNo 1 and HouseRecord(0). With nothing
	''' selected SelectedIndex is -1, so modelNo becomes 0 and the check below leaves every control
	''' as it was.
	''' </summary>
	Private Sub ComboBoxStructure_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxStructure.SelectedIndexChanged


		modelNo = ComboBoxStructure.SelectedIndex + 1


		If modelNo >= 1 Then
			' Models 1 to NumberofHouse are house records, and any higher number is treated as a
			' shear building. Example: with NumberofHouse = 2, modelNo 3 takes the Else branch and
			' forces the shear option on.
			If modelNo <= NumberofHouse Then
				'SAWS
				RBSAWS.Enabled = True
				' Shear building
				RBshear.Enabled = False
				RBshear.Checked = False

				'FPS


				If HouseRecord(modelNo - 1).Enable6DOF = True Then
					' When the house allows 6DOF it becomes the default; otherwise SAWS is
					' checked, so one analysis option stays selected.
					RB6dof.Enabled = True
					RB6dof.Checked = True
				Else
					RB6dof.Enabled = False
					RB6dof.Checked = False
					RBSAWS.Checked = True
				End If

				'Interior Wall
				If HouseRecord(modelNo - 1).WallStackNo > 0 Then
					RB21.Enabled = True
					RB21.Checked = True
				Else
					RB21.Enabled = False
					RB21.Checked = False
				End If

				' With no FPS units the box is hidden and unchecked. If it was checked, its
				' handler then sets FPSenable to False, and the category buttons later hide the
				' FPS option and the "Base" story.
				If HouseRecord(modelNo - 1).FPSnumber = 0 Then
					CheckBoxFPS.Checked = False
					CheckBoxFPS.Visible = False
					CheckBoxFPS.Enabled = False
				Else
					CheckBoxFPS.Visible = True
					CheckBoxFPS.Enabled = True
				End If
			Else
				RB6dof.Enabled = False
				RBSAWS.Enabled = False
				RBshear.Enabled = True
				RBshear.Checked = True
			End If
		End If
	End Sub


	''' <summary>
	''' Any change of this box empties ListBoxA and all three text boxes. When it is checked only
	''' TextBoxAx stays editable, and unchecking it re-enables the Y and Z boxes.
	''' </summary>
	Private Sub CheckBoxOri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOri.CheckedChanged
		ListBoxA.Items.Clear()
		If CheckBoxOri.Checked Then
			TextBoxAx.Clear()
			TextBoxAy.Clear()
			TextBoxAy.Enabled = False
			TextBoxAz.Clear()
			TextBoxAz.Enabled = False

		Else
			TextBoxAx.Clear()
			TextBoxAy.Clear()
			TextBoxAz.Clear()
			TextBoxAz.Enabled = True
			TextBoxAy.Enabled = True
		End If
	End Sub

	''' <summary>
	''' Swaps the selected entry with the one above it. Example: items a, b, c with c selected
	''' (index 2) become a, c, b. The first guard rejects no selection (-1) and the top entry (0),
	''' which already covers lists shorter than two.
	''' </summary>
	Private Sub ButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp.Click
		'move item up one spot within the list box
		Dim count As Integer
		Dim temp1 As String
		Dim num As Integer

		count = ListBoxA.Items.Count
        num = ListBoxA.SelectedIndex
        If num <= 0 Or num > (count - 1) Then
            Exit Sub
        End If
        If count <= 1 Then       'Check to make sure theres at least 2 items
            Exit Sub
        End If
        ' temp1 holds the selected entry because the next assignment overwrites it.
        temp1 = ListBoxA.Items.Item(num)        'Assign item to a temp variable
        ListBoxA.Items.Item(num) = ListBoxA.Items.Item(num - 1)        'replace user selected item with next higher item
        ListBoxA.Items.Item(num - 1) = temp1        'Replace higher with user selected
	End Sub

	''' <summary>
	''' Mirror of ButtonUp: num &gt; count - 2 rejects the last entry. With 3 items, index 2 exits
	''' while index 1 swaps with index 2. With one item count - 2 is -1, so every index exits at the
	''' first check.
	''' </summary>
	Private Sub ButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDown.Click


		Dim count As Integer
		Dim temp1 As String
		Dim num As Integer

		count = ListBoxA.Items.Count
		num = ListBoxA.SelectedIndex

		If num < 0 Or num > (count - 2) Then       'If the index value is less than 0 or the item is already the last one
			Exit Sub
		End If
		If count <= 1 Then       'Check to make sure theres at least 2 items
			Exit Sub
		End If
		temp1 = ListBoxA.Items.Item(num)        'Assign item to a temp variable
		ListBoxA.Items.Item(num) = ListBoxA.Items.Item(num + 1)        'replace user selected item with next lower item
		ListBoxA.Items.Item(num + 1) = temp1        'Replace lower with user selected


	End Sub

	''' <summary>
	''' FPSenable is read by the category buttons when they rebuild their lists. Lists already shown
	''' are not rebuilt until a category button is checked again.
	''' </summary>
	Private Sub CheckBoxFPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFPS.CheckedChanged
		If CheckBoxFPS.Checked Then
			FPSenable = True
		Else
			FPSenable = False
		End If
	End Sub

	
	''' <summary>
	''' Builds the choices for whole-structure time histories. Each case clears and refills the
	''' story and quantity lists for SelectedModel: 0 and 3 use HouseModel, 1 uses mymodel1, and 2
	''' uses mymodel2. The order of the quantities matters, because ComboBoxStory passes its
	''' SelectedIndex to resout as DofId. Only the check event does anything here.
	''' </summary>
	Private Sub RBGlobal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBGlobal.CheckedChanged
		Dim i As Integer
		Dim tm As Integer
		Dim ts As Integer
		Dim tb As Integer

		If RBGlobal.Checked = True Then
			Select Case SelectedModel
				Case 0, 3
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()
					' With FPS on, "Base" becomes entry 0, so story n sits at index n rather than
					' n - 1, and the story index later passed to resout shifts by one.
					If FPSenable = True Then
						ComboBoxStory.Items.Add("Base")
					End If
					For i = 1 To HouseModel.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i
					' list dof
					ComboBoxDof.Items.Clear()
					' There are 30 entries in five groups of six: displacement, inter-story
					' displacement, force and moment, acceleration, and averaged acceleration.
					' Each group runs x, y, z, then the three rotations, so DofId 6 is
					' "Dx(Inter-st)".
					ComboBoxDof.Items.Add("Dx")
					ComboBoxDof.Items.Add("Dy")
					ComboBoxDof.Items.Add("Dz")
					ComboBoxDof.Items.Add("Ra")
					ComboBoxDof.Items.Add("Rb")
					ComboBoxDof.Items.Add("Rr")
					ComboBoxDof.Items.Add("Dx(Inter-st)")
					ComboBoxDof.Items.Add("Dy(Inter-st)")
					ComboBoxDof.Items.Add("Dz(Inter-st)")
					ComboBoxDof.Items.Add("Ra(Inter-st)")
					ComboBoxDof.Items.Add("Rb(Inter-st)")
					ComboBoxDof.Items.Add("Rr(Inter-st)")
					ComboBoxDof.Items.Add("Fx")
					ComboBoxDof.Items.Add("Fy")
					ComboBoxDof.Items.Add("Fz")
					ComboBoxDof.Items.Add("Ma")
					ComboBoxDof.Items.Add("Mb")
					ComboBoxDof.Items.Add("Mr")
					ComboBoxDof.Items.Add("Ax")
					ComboBoxDof.Items.Add("Ay")
					ComboBoxDof.Items.Add("Az")
					ComboBoxDof.Items.Add("Aa")
					ComboBoxDof.Items.Add("Ab")
					ComboBoxDof.Items.Add("Ar")
					ComboBoxDof.Items.Add("Ax(average)")
					ComboBoxDof.Items.Add("Ay(average)")
					ComboBoxDof.Items.Add("Az(average)")
					ComboBoxDof.Items.Add("Aa(average)")
					ComboBoxDof.Items.Add("Ab(average)")
					ComboBoxDof.Items.Add("Ar(average)")
					'Disable element
					ComboBoxElement.Enabled = False
					' The element list stays cleared and disabled, so in this mode its
					' SelectedIndex is -1 when passed on as eleid.
					LabelElement.Text = "Wall:"
					'3 RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					RBHold.Enabled = True
					If FPSenable Then
						RBFPS.Enabled = True
						RBFPS.Visible = True
					Else
						RBFPS.Enabled = False
						RBFPS.Visible = False
					End If
					'Z enable
					RBz.Enabled = True
					'Z listing
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True


				' Model type 1 lists 15 entries with only x, y and the in-plane rotation, grouped
				' the same way. The same DofId therefore means another quantity here: index 2 is
				' "Rr", where for models 0 and 3 it is "Dz".
				Case 1
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()
					For i = 1 To mymodel1.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i

					' list dof
					ComboBoxDof.Items.Clear()
					ComboBoxDof.Items.Add("Dx")
					ComboBoxDof.Items.Add("Dy")
					ComboBoxDof.Items.Add("Rr")
					ComboBoxDof.Items.Add("Dx(Inter-st)")
					ComboBoxDof.Items.Add("Dy(Inter-st)")
					ComboBoxDof.Items.Add("Rr(Inter-st)")
					ComboBoxDof.Items.Add("Fx")
					ComboBoxDof.Items.Add("Fy")
					ComboBoxDof.Items.Add("Mr")
					ComboBoxDof.Items.Add("Ax")
					ComboBoxDof.Items.Add("Ay")
					ComboBoxDof.Items.Add("Ar")
					ComboBoxDof.Items.Add("Ax(average)")
					ComboBoxDof.Items.Add("Ay(average)")
					ComboBoxDof.Items.Add("Ar(average)")
					'Disable element
					ComboBoxElement.Enabled = False
					LabelElement.Text = "Wall:"
					'RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					' Hold-downs, FPS and the Z axis are not offered for this model type.
					RBHold.Enabled = False
					RBFPS.Enabled = False
					RBFPS.Visible = False
					'Z disable
					RBz.Enabled = False
					'Z listing
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True


				' Model type 2 offers five quantities with no split by direction, and only the
				' global category is enabled.
				Case 2
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()
					ComboBoxDof.Items.Clear()
					For i = 1 To mymodel2.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i
					

					' list dof 
					ComboBoxDof.Items.Add("Disp(Absolute)")
					ComboBoxDof.Items.Add("Disp(Inter-st)")
					ComboBoxDof.Items.Add("Force")
					ComboBoxDof.Items.Add("Accel")
					ComboBoxDof.Items.Add("Accel(average)")
					'Disable element
					ComboBoxElement.Enabled = False
					LabelElement.Text = "N/A"
					'RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = False
					RBHold.Enabled = False
					RBFPS.Enabled = False
					RBFPS.Visible = False
					'Z disable
					RBz.Enabled = False
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True
				Case Else
					' Any other value leaves all lists and PlotID as they were.
					MessageBox.Show("Model not correct, check your model", "Try again")
					Exit Sub
			End Select

			' Reached only for the known models, because Case Else exits first.
			PlotID = 1
		End If
	End Sub

	''' <summary>
	''' Sets up wall results. Only the story numbers and two quantities are listed here, and the
	''' wall numbers are filled by ComboBoxStory's handler once a story is chosen under PlotID 2. It
	''' covers model types 0, 3 and 1; any other model exits without changing PlotID.
	''' </summary>
	Private Sub RBWall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBWall.CheckedChanged
		Dim tm As Integer
		Dim i As Integer
		If RBWall.Checked = True Then
			Select Case SelectedModel
				Case 0, 3
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()
					' There is no "Base" entry here, so the story text is always a story number
					' for the wall-count lookup.
					For i = 1 To HouseModel.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i
					' list dof
					ComboBoxDof.Items.Clear()
					ComboBoxDof.Items.Add("Drift")
					ComboBoxDof.Items.Add("Shear force")
					'Enable element
					ComboBoxElement.Enabled = True
					LabelElement.Text = "Wall:"
					'3 RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					RBHold.Enabled = True
					If FPSenable Then
						RBFPS.Enabled = True
						RBFPS.Visible = True
					Else
						RBFPS.Enabled = False
						RBFPS.Visible = False
					End If
					'Z enable
					RBz.Enabled = True
					'Z listing
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True


				Case 1
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()
					For i = 1 To mymodel1.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i

					' list dof
					ComboBoxDof.Items.Clear()
					ComboBoxDof.Items.Add("Drift")
					ComboBoxDof.Items.Add("Shear force")

					'Enable element
					ComboBoxElement.Enabled = True
					LabelElement.Text = "Wall"
					'RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					RBHold.Enabled = False
					RBFPS.Enabled = False
					RBFPS.Visible = False
					'Z disable
					RBz.Enabled = False
					'Z listing
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True
				Case Else
					Exit Sub

			End Select

			PlotID = 2
		End If

	End Sub

	''' <summary>
	''' Works like the wall setup, but for hold-downs. Only model types 0 and 3 are handled, and the
	''' element list is filled later from HouseModel.Holdno.
	''' </summary>
	Private Sub RBHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBHold.CheckedChanged
		Dim tm As Integer
		Dim i As Integer
		If RBHold.Checked = True Then
			Select Case SelectedModel
				Case 0, 3
					' list story no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()


					For i = 1 To HouseModel.StoryNumber
						ComboBoxStory.Items.Add(i)
					Next i

					' list dof
					ComboBoxDof.Items.Clear()
					ComboBoxDof.Items.Add("Uplift")
					ComboBoxDof.Items.Add("Holdown force")
					'Enable element
					ComboBoxElement.Enabled = True
					LabelElement.Text = "Holdown:"
					'3 RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					RBHold.Enabled = True
					If FPSenable Then
						RBFPS.Enabled = True
						RBFPS.Visible = True
					Else
						RBFPS.Enabled = False
						RBFPS.Visible = False
					End If
					'Z enable
					RBz.Enabled = True
					'Z listing
					ComboBoxStory.Text = ""
					ComboBoxStory.Enabled = True
					' Set only for SelectedModel 0 and 3. For any other model PlotID is left unchanged.
					PlotID = 3
			End Select


		End If
	End Sub

	''' <summary>
	''' FPS results are taken at the base only. The element list therefore holds FPS units 1 to
	''' HouseModel.FPSnumber directly, and the story box is fixed at "Base" and disabled.
	''' ComboBoxStory's handler has no case for PlotID 4.
	''' </summary>
	Private Sub RBFPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBFPS.CheckedChanged
		Dim tm As Integer
		Dim i As Integer
		If RBFPS.Checked = True Then
			Select Case SelectedModel
				Case 0, 3
					' list FPS no
					ComboBoxStory.Items.Clear()
					ComboBoxElement.Items.Clear()

					' With FPSnumber 0 the loop runs no times and the element list stays empty.
					For i = 1 To HouseModel.FPSnumber
						ComboBoxElement.Items.Add(i)
					Next i
					ComboBoxDof.Items.Clear()
					ComboBoxDof.Items.Add("Dx")
					ComboBoxDof.Items.Add("Dy")
					ComboBoxDof.Items.Add("Fx")
					ComboBoxDof.Items.Add("Fy")
					'Enable element
					ComboBoxElement.Enabled = True
					LabelElement.Text = "FPS:"
					'3 RB enabled
					RBGlobal.Enabled = True
					RBWall.Enabled = True
					RBHold.Enabled = True
					If FPSenable Then
						RBFPS.Enabled = True
						RBFPS.Visible = True
					Else
						RBFPS.Enabled = False
						RBFPS.Visible = False
					End If
					'Z enable
					RBz.Enabled = True
					'Z listing
					ComboBoxStory.Text = "Base"
					ComboBoxStory.Enabled = False
					PlotID = 4


			End Select
		End If

	End Sub

	''' <summary>
	''' Accepts the X record as the plot axis only if it varies: each PGAx entry from index 1 up is
	''' compared with entry 0. Example: {0.1, 0.1, 0.1} finds no difference, so it shows the message
	''' and unchecks the button. A one-element array skips the loop and also counts as constant.
	''' </summary>
	Private Sub RBx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBx.CheckedChanged
		Dim i As Integer
		Dim different As Boolean = False
		If RBx.Checked = True Then
			For i = 1 To UBound(PGAx)
				If (PGAx(0) <> PGAx(i)) Then
					different = True
				End If
			Next i
			If different Then
				AxeID = 1
			Else
				MessageBox.Show("Record X is constant, not suitable for Plot-X")
				' Unchecking raises this handler again with Checked False, which only clears the
				' plot, and AxeID keeps its previous value.
				RBx.Checked = False
			End If
		End If
		' Runs on every change, check or uncheck, so a plot drawn for the old axis never stays on
		' screen.
		ClearPlot(PBIDA)

	End Sub

	''' <summary>
	''' Same test as RBx for the Y record, setting AxeID 2.
	''' </summary>
	Private Sub RBy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBy.CheckedChanged
		Dim i As Integer
		Dim different As Boolean = False
		If RBy.Checked = True Then
			For i = 1 To UBound(PGAy)
				If (PGAy(0) <> PGAy(i)) Then
					different = True
				End If
			Next i
			If different Then
				AxeID = 2
			Else
				MessageBox.Show("Record Y is constant, not suitable for Plot-X")
				RBy.Checked = False
			End If
		End If
		ClearPlot(PBIDA)

	End Sub

	''' <summary>
	''' Same test for the Z record, setting AxeID 3. The category buttons disable RBz for model
	''' types 1 and 2.
	''' </summary>
	Private Sub RBz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBz.CheckedChanged
		Dim i As Integer
		Dim different As Boolean = False
		If RBz.Checked = True Then

			For i = 1 To UBound(PGAz)
				If (PGAz(0) <> PGAz(i)) Then
					different = True
				End If
			Next i
			If different Then
				AxeID = 3
			Else
				MessageBox.Show("Record Z is constant, not suitable for Plot-X")
				RBz.Checked = False
			End If
		End If
		ClearPlot(PBIDA)

	End Sub

	''' <summary>
	''' Acts on the category last stored in PlotID. Both plots and the text result are cleared
	''' first, so a story change that does not reach resout leaves them empty. PlotID 1 plots at
	''' once, while PlotID 2 and 3 only refill the element list with the count for the chosen story.
	''' </summary>
	Private Sub ComboBoxStory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxStory.SelectedIndexChanged
		Dim storyid As Integer
		Dim eleid As Integer
		Dim DofId As Integer
		Dim t As Integer
		Dim n As Integer

		Dim tm As Integer
		Dim ts As Integer
		Dim tb As Integer
		Dim i As Integer
		ClearPlot(PBIDA)
		ClearPlot(PBFloor)
		RTResult.Clear()

		Select Case SelectedModel
			Case 0, 3
				Select Case PlotID
					Case 1
						'X,Y Time History
						storyid = ComboBoxStory.SelectedIndex
						eleid = ComboBoxElement.SelectedIndex
						DofId = ComboBoxDof.SelectedIndex
						' With no story selected the first entry is used, so choosing the quantity
						' first still produces a plot.
						If storyid < 0 Then
							ComboBoxStory.SelectedIndex = 0
							storyid = 0
						End If
						' With no quantity chosen nothing is drawn, and the cleared plots stay
						' empty.
						If DofId < 0 Then
							Exit Sub
						End If
						' The fourth argument is 1 in every call here, and AxeID comes from
						' whichever axis button was last accepted.
						resout(storyid, eleid, DofId, 1, AxeID, PBFloor, PBIDA, RTResult)
					Case 2

						' list wall no
						ComboBoxElement.Items.Clear()
						' The story text is the number added as an integer item, and Option Strict
						' Off lets it convert implicitly. Example: story "2" with 5 walls lists 1
						' to 5, and a count of 0 leaves the list empty.
						tm = HouseModel.Wallno(ComboBoxStory.Text)
						For i = 1 To tm
							ComboBoxElement.Items.Add(i)
						Next i
					Case 3
						' list holdown no
						ComboBoxElement.Items.Clear()
						' Same as the wall listing, using the hold-down count for the story.
						tm = HouseModel.Holdno(ComboBoxStory.Text)
						For i = 1 To tm
							ComboBoxElement.Items.Add(i)
						Next i
				End Select

			Case 1
				Select Case PlotID
					Case 1
						'X,Y Time History
						storyid = ComboBoxStory.SelectedIndex
						eleid = ComboBoxElement.SelectedIndex
						DofId = ComboBoxDof.SelectedIndex
						If storyid < 0 Then
							ComboBoxStory.SelectedIndex = 0
							storyid = 0
						End If
						If DofId < 0 Then
							Exit Sub
						End If
						resout(storyid, eleid, DofId, 1, AxeID, PBFloor, PBIDA, RTResult)
					Case 2

						' list wall no
						ComboBoxElement.Items.Clear()
						' Model type 1 takes its wall count from mymodel1.WallNumber, and only the
						' global and wall categories are handled for it.
						tm = mymodel1.WallNumber(ComboBoxStory.Text)
						For i = 1 To tm
							ComboBoxElement.Items.Add(i)
						Next i
				End Select
			' Model type 2 has only the global category, so only PlotID 1 does anything.
			Case 2
				Select Case PlotID
					Case 1
						'X,Y Time History
						storyid = ComboBoxStory.SelectedIndex
						eleid = ComboBoxElement.SelectedIndex
						DofId = ComboBoxDof.SelectedIndex
						If storyid < 0 Then
							ComboBoxStory.SelectedIndex = 0
							storyid = 0
						End If
						If DofId < 0 Then
							Exit Sub
						End If
						resout(storyid, eleid, DofId, 1, AxeID, PBFloor, PBIDA, RTResult)
				End Select

		End Select
	End Sub
End Class
