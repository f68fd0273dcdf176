' Builds the result views of the single-equation form, driven by the shared Selectedmodel index
' and the myModel0 to myModel3 objects. Button7 takes the model's M matrix and either InitialK or
' the model's CurrentK, shows them, forms Inverse(K) times M, and sends that product to
' Module_matrix.EigPower; it then prints a fundamental period and the remaining values under
' labels laid out for each model. Three radio handlers refill the story and plot combo boxes and
' set HysplotID, and ButtonQsave reads HysplotID and the selected combo indexes to decide which
' model export to call. CheckBoxWriteE mirrors its check state into WriteE.
Partial Public Class FrmSingleEq
    Inherits System.Windows.Forms.Form

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim Inverse(,) As Single, Period(), TranM(,), Pcopy(,), results(,) As Single

        Dim StartRTB As System.Windows.Forms.RichTextBox

        Dim i As Integer

        ' Each branch picks M from the selected model, then chooses K by RadioButton1: checked
        ' uses the form's InitialK, unchecked uses that model's CurrentK. The product Inverse(K)·M
        ' lands in results, which every branch must set because the code after this Select reads
        ' it.
        Select Case Selectedmodel
            Case 0

                TranM = myModel0.CurrentM

                If RadioButton1.Checked Then
                    StartRTB = RTBoxK
                    ' Each display goes through the local StartRTB, which is passed to
                    ' FunShowMatrix and then written back to the form field. Keep that pairing if
                    ' a box is renamed, or the field and the displayed box can drift apart.
                    Module_matrix.FunShowMatrix(Me.InitialK, StartRTB)
                    RTBoxK = StartRTB

                    Inverse = Module_matrix.Inverse(Me.InitialK)

                    ' The argument order is Inverse(K) then M, so the product is K⁻¹·M and not
                    ' M·K⁻¹. Swapping the arguments changes the matrix handed to EigPower.
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB

                    StartRTB = RTBoxM1
                    Module_matrix.FunShowMatrix(TranM, StartRTB)
                    RTBoxM1 = StartRTB

                Else
                    Pcopy = myModel0.CurrentK


                    StartRTB = RTBoxK
                    Module_matrix.FunShowMatrix(Pcopy, StartRTB)
                    RTBoxK = StartRTB

                    Inverse = Module_matrix.Inverse(Pcopy)
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                    StartRTB = RTBoxM1
                    Module_matrix.FunShowMatrix(TranM, StartRTB)
                    RTBoxM1 = StartRTB

                End If
            ' Model 1 shows M before the K choice is made. In the other branches M is shown after
            ' the product.
            Case 1 'Model 1


                TranM = myModel1.CurrentM
                StartRTB = RTBoxM1
                Module_matrix.FunShowMatrix(TranM, StartRTB)
                RTBoxM1 = StartRTB
                If RadioButton1.Checked Then
                    StartRTB = RTBoxK
                    Module_matrix.FunShowMatrix(Me.InitialK, StartRTB)
                    RTBoxK = StartRTB

                    Inverse = Module_matrix.Inverse(Me.InitialK)

                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                Else

                    Pcopy = myModel1.CurrentK
                    StartRTB = RTBoxK
                    Module_matrix.FunShowMatrix(Pcopy, StartRTB)
                    RTBoxK = StartRTB

                    Inverse = Module_matrix.Inverse(Pcopy)
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                End If
            Case 2
                TranM = myModel2.CurrentM
                StartRTB = RTBoxM1
                Module_matrix.FunShowMatrix(TranM, StartRTB)
                RTBoxM1 = StartRTB
                ' Model 2 never writes RTBoxK in either branch, so that box keeps whatever an
                ' earlier run or model put there.
                If RadioButton1.Checked Then
                    Inverse = Module_matrix.Inverse(Me.InitialK)
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                Else


                    Pcopy = myModel2.CurrentK

                    Inverse = Module_matrix.Inverse(Pcopy)

                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                End If
            Case 3
                TranM = myModel3.CurrentM
                If Me.RadioButton1.Checked Then
                    StartRTB = Me.RTBoxK
                    Module_matrix.FunShowMatrix(Me.InitialK, StartRTB)
                    Me.RTBoxK = StartRTB
                    Inverse = Module_matrix.Inverse(Me.InitialK)
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                    StartRTB = Me.RTBoxM1
                    Module_matrix.FunShowMatrix(TranM, StartRTB)
                    Me.RTBoxM1 = StartRTB

                Else

                    Pcopy = myModel3.CurrentK
                    StartRTB = Me.RTBoxK
                    Module_matrix.FunShowMatrix(Pcopy, StartRTB)
                    Me.RTBoxK = StartRTB
                    Inverse = Module_matrix.Inverse(Pcopy)
                    results = Module_matrix.FunMultiple(Inverse, TranM)
                    StartRTB = RTboxD
                    Module_matrix.FunShowMatrix(results, StartRTB)
                    RTboxD = StartRTB
                    StartRTB = Me.RTBoxM1
                    Module_matrix.FunShowMatrix(TranM, StartRTB)
                    Me.RTBoxM1 = StartRTB

                End If
            ' An unknown model index leaves before results is used, so nothing is computed or
            ' printed.
            Case Else
                Exit Sub

        End Select

        ' Only element 0 of the returned array is turned into a period: it becomes 2π·√value. For
        ' example, 4 gives 2·2π ≈ 12.566. Elements from index 1 upward are printed below exactly
        ' as EigPower returned them.
        Period = Module_matrix.EigPower(results)
        Period(0) = (System.Math.Sqrt(Period(0))) * 2 * System.Math.PI

        Label17.Text = "Fundamental Period=" & Period(0)

        ' RichTextBox1 is cleared once here, so each click replaces the previous listing instead
        ' of adding to it.
        Me.RichTextBox1.Clear()

        Select Case Selectedmodel
            Case 0
                ' Model 0 uses six values per level, labelled X, Y, Z, a, b and r. Level i reads
                ' indices 6(i−1)+1 to 6(i−1)+6. With FPS the loop runs to StoryNumber+1, and its
                ' first pass is labelled "base". With StoryNumber = 3 this reads indices 1–24,
                ' with 1–6 as base and 7–12 as story 1.
                If myModel0.haveFPS Then
                    For i = 1 To myModel0.StoryNumber + 1
                        If i = 1 Then

                            ' The "e3" format writes each value in exponential notation with three
                            ' decimals.
                            RichTextBox1.AppendText("X-base: " & Format(Period(6 * (i - 1) + 1), "e3") & vbCrLf)
                            RichTextBox1.AppendText("Y-base: " & Format(Period(6 * (i - 1) + 2), "e3") & vbCrLf)
                            RichTextBox1.AppendText("Z-base: " & Format(Period(6 * (i - 1) + 3), "e3") & vbCrLf)
                            RichTextBox1.AppendText("a-base: " & Format(Period(6 * (i - 1) + 4), "e3") & vbCrLf)
                            RichTextBox1.AppendText("b-base: " & Format(Period(6 * (i - 1) + 5), "e3") & vbCrLf)
                            RichTextBox1.AppendText("r-base: " & Format(Period(6 * (i - 1) + 6), "e3") & vbCrLf)

                        Else
                            RichTextBox1.AppendText("X" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 1), "e3") & vbCrLf)
                            RichTextBox1.AppendText("Y" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 2), "e3") & vbCrLf)
                            RichTextBox1.AppendText("Z" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 3), "e3") & vbCrLf)
                            RichTextBox1.AppendText("a" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 4), "e3") & vbCrLf)
                            RichTextBox1.AppendText("b" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 5), "e3") & vbCrLf)
                            RichTextBox1.AppendText("r" & CInt(i - 1) & " : " & Format(Period(6 * (i - 1) + 6), "e3") & vbCrLf)

                        End If
                    Next
                Else
                    ' Without FPS there is no base level, so story i starts at index 6(i−1)+1.
                    ' StoryNumber = 3 reads indices 1–18.
                    For i = 1 To myModel0.StoryNumber
                        RichTextBox1.AppendText("X" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 1), "e3") & vbCrLf)
                        RichTextBox1.AppendText("Y" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 2), "e3") & vbCrLf)
                        RichTextBox1.AppendText("Z" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 3), "e3") & vbCrLf)
                        RichTextBox1.AppendText("a" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 4), "e3") & vbCrLf)
                        RichTextBox1.AppendText("b" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 5), "e3") & vbCrLf)
                        RichTextBox1.AppendText("r" & CInt(i) & " : " & Format(Period(6 * (i - 1) + 6), "e3") & vbCrLf)
                    Next
                End If
            Case 1

                ' Model 1 orders its values by direction, not by story: all X first, then all Y,
                ' then all R. With StoryNumber = 3, X1–X3 are indices 1–3, Y1–Y3 are 4–6 and R1–R3
                ' are 7–9.
                For i = 1 To myModel1.StoryNumber

                    RichTextBox1.AppendText("X" & CInt(i) & " : " & Format(Period(i), "e3") & vbCrLf)

                Next

                For i = 1 To myModel1.StoryNumber
                    RichTextBox1.AppendText("Y" & CInt(i) & " : " & Format(Period(myModel1.StoryNumber + i), "e3") & vbCrLf)
                Next

                For i = 1 To myModel1.StoryNumber

                    RichTextBox1.AppendText("R" & CInt(i) & " : " & Format(Period(2 * myModel1.StoryNumber + i), "e3") & vbCrLf)

                Next

            Case 2

                ' Model 2 prints one X value per story, indices 1 through StoryNumber.
                For i = 1 To myModel2.StoryNumber

                    RichTextBox1.AppendText("X" & CInt(i) & " : " & Format(Period(i), "e3") & vbCrLf)

                Next

            Case 3

                ' Model 3 prints every entry from index 1 to the array's upper bound without
                ' labels. Its length follows whatever EigPower returned.
                For i = 1 To UBound(Period)
                    RichTextBox1.AppendText(Format(Period(i), "e3") & vbCrLf)

                Next
            Case Else


        End Select


    End Sub

    Private Sub CheckBoxFPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFPS.CheckedChanged


    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck. The Checked guard lets only the newly
    ''' selected button rebuild the combos and set HysplotID.
    ''' </summary>
    Private Sub RB_wall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_wall.CheckedChanged
        If RB_wall.Checked = True Then
            ' The story combo is emptied before the model test, so an unknown model index leaves
            ' it empty while the labels and HysplotID stay as they were.
            Me.ComboBoxStoryH.Items.Clear()
            Dim i As Integer
            Select Case Selectedmodel
                Case 0
                    For i = 1 To myModel0.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 1
                    For i = 1 To myModel1.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 2
                    For i = 1 To myModel2.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 3
                    For i = 1 To myModel3.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case Else
                    Exit Sub

            End Select


            LabelSt.Text = "Story:"
            ' The wall combo is only cleared here and nothing is added. Its SelectedIndex is then
            ' −1, which ButtonQsave turns into index 1.
            Me.ComboBoxWallH.Items.Clear()
            Me.LabelWall.Text = "Wall:"
            ' HysplotID 1 sends ButtonQsave, for models 0 and 3, to the model's HysOut.
            HysplotID = 1 'wall hyst
        End If
    End Sub

    Private Sub RB_hold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_hold.CheckedChanged
        If RB_hold.Checked = True Then
            Me.ComboBoxStoryH.Items.Clear()
            Dim i As Integer
            Select Case Selectedmodel
                Case 0
                    For i = 1 To myModel0.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 1
                    For i = 1 To myModel1.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 2
                    For i = 1 To myModel2.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 3
                    For i = 1 To myModel3.StoryNumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case Else
                    Exit Sub

            End Select


            Me.LabelSt.Text = "Story:"
            Me.ComboBoxWallH.Items.Clear()
            Me.LabelWall.Text = "Holdown:"
            ' HysplotID 2 sends ButtonQsave, for models 0 and 3, to the model's HoldOut.
            HysplotID = 2 'Holdown hyst
        End If
    End Sub

    Private Sub RB_FPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_FPS.CheckedChanged
        If RB_FPS.Checked = True Then
            ComboBoxStoryH.Items.Clear()
            Dim i As Integer
            ' Only models 0 and 3 list FPS units, counted by FPSnumber. For models 1 and 2 the
            ' handler leaves after clearing the story combo, so the labels and HysplotID keep
            ' their previous values.
            Select Case Selectedmodel
                Case 0  '2 Dof
                    For i = 1 To myModel0.FPSnumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 3
                    For i = 1 To myModel3.FPSnumber
                        Me.ComboBoxStoryH.Items.Add(i)
                    Next
                Case 1
                    Exit Sub
                Case 2
                    Exit Sub
                Case Else
                    Exit Sub

            End Select

            Me.LabelSt.Text = "FPS:"


            Me.ComboBoxWallH.Items.Clear()

            ' These four entries give plot indexes 1–4 in ButtonQsave. FPSOut is called with the
            ' story index only, so the plot choice does not reach it.
            Me.ComboBoxWallH.Items.Add("X-response")
            Me.ComboBoxWallH.Items.Add("Y-response")
            Me.ComboBoxWallH.Items.Add("Orbit")
            Me.ComboBoxWallH.Items.Add("Force Locus")

            Me.LabelWall.Text = "Plot Type:"
            ' HysplotID 3 sends ButtonQsave, for models 0 and 3, to the model's FPSOut.
            HysplotID = 3
        End If

    End Sub

    Private Sub ButtonQsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQsave.Click
        Dim flnm As String
        Dim idstory As Integer, idplot As Integer
        ' An empty name falls back to a default, and a name that IsFilename rejects is replaced by
        ' MakeFname's result. The text box is updated in both cases, so the user sees the name
        ' actually used.
        If TextBoxHysout.Text = "" Then TextBoxHysout.Text = "MyHysfile.txt"
        If Not (Module_TextOperation.IsFilename(Me.TextBoxHysout.Text)) Then
            TextBoxHysout.Text = Module_TextOperation.MakeFname(Me.TextBoxHysout.Text)
        End If

        ' A backslash is added only when one is missing, so the path is never joined twice.
        ' CurrentPath must not be empty, because Substring(Length − 1) on an empty string throws.
        If PubSpace.CurrentPath.Substring(PubSpace.CurrentPath.Length - 1) <> "\" Then
            PubSpace.CurrentPath = PubSpace.CurrentPath & "\"
        End If
        flnm = PubSpace.CurrentPath & Me.TextBoxHysout.Text
        ' Whether the file exists is checked before any export runs. Checking afterwards would
        ' always find the file and always report an append.
        Dim fileExisted As Boolean = System.IO.File.Exists(flnm)


        ' SelectedIndex is −1 when nothing is selected. It is clamped to 0 and then made 1-based.
        ' No selection gives 1, and the third item gives 3.
        idstory = ComboBoxStoryH.SelectedIndex
        idplot = ComboBoxWallH.SelectedIndex
        If idstory < 0 Then idstory = 0
        If idplot < 0 Then idplot = 0
        idstory = idstory + 1
        idplot = idplot + 1
        Select Case Selectedmodel
            Case 0
                ' Models 0 and 3 choose the export by HysplotID. If no radio handler has set it to
                ' 1–3, the method leaves without writing or showing a message.
                Select Case HysplotID
                    Case 1
                        myModel0.HysOut(flnm, idstory, idplot)
                    Case 2
                        myModel0.HoldOut(flnm, idstory, idplot)

                    Case 3
                        myModel0.FPSOut(flnm, idstory)
                    Case Else
                        Exit Sub

                End Select

            ' Model 1 always uses HysOut whatever HysplotID holds. Model 2 also ignores HysplotID
            ' and passes only the story index.
            Case 1
                myModel1.HysOut(flnm, idstory, idplot)

            Case 2
                myModel2.HysOut(flnm, idstory)

            Case 3

                Select Case HysplotID
                    Case 1
                        myModel3.HysOut(flnm, idstory, idplot)
                    Case 2
                        myModel3.HoldOut(flnm, idstory, idplot)
                    Case 3
                        myModel3.FPSOut(flnm, idstory)
                    Case Else
                        Exit Sub
                End Select

            Case Else
                Exit Sub

        End Select
        ' The message wording depends only on whether the file existed before writing.
        If fileExisted Then
            MessageBox.Show("Current Hysteresis data append to:" & vbCrLf & flnm)
        Else
            MessageBox.Show("Current Hysteresis data saved to:" & vbCrLf & flnm)
        End If


    End Sub

    ''' <summary>
    ''' WriteE follows the box's state on every change, both when it is checked and when it is
    ''' unchecked.
    ''' </summary>
    Private Sub CheckBoxWriteE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxWriteE.CheckedChanged
        If CheckBoxWriteE.Checked = True Then
            WriteE = True
        Else
            WriteE = False
        End If
    End Sub



End Class
