''' <summary>
''' Builds a wall model from studs and panels: it lets the user place each component, add nail lines
''' joining pairs of components, and write the result to a .NPS file through SaveCashScript. The
''' work runs in stages. Button1 sizes the per-component arrays and fills the lists. Button2 gives
''' each component coordinates and a fix flag until every one is defined, which enables nail-line
''' entry. Button4 appends rows to the jagged arrays Nailline and NailTP, and ButtonUndo and Button3
''' remove them. plotNaillines redraws the nails, GlobalNail expands rows into nail positions for
''' the duplicate check, and the counter Nnailline tracks how many rows are live.
''' </summary>
Public Class FrmWallBuilder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Ncomp is Nstud + Npanel; component index 0 to Ncomp - 1 runs through the studs first, then
    ''' the panels, in the same order as the component list.
    ''' </summary>
    Private Nstud, Npanel, JustAdd, Ncomp, Nnail As Integer
    Private NailType() As Integer
    ''' <summary>
    ''' fixDof holds three flags per component (X, Y, rotation): 1 when that freedom is free, 0 when
    ''' fixed. compass holds one flag per component, set to 1 once the component has been given
    ''' coordinates.
    ''' </summary>
    Private fixDof(), compass() As Integer
    ''' <summary>
    ''' Count of live nail-line rows. After Button3 it can be smaller than the array bounds, because
    ''' the arrays are only resized on the next add.
    ''' </summary>
    Private Nnailline As Integer

    ''' <summary>
    ''' Three values per component at slots 3i, 3i+1 and 3i+2: global X, global Y and a rotation
    ''' that Button2 always writes as 0.
    ''' </summary>
    Private IDOF() As Single
    Private InitialDof(,), NailLoc(,), NailParameter(,) As Single
    ''' <summary>
    ''' NailTP(r) holds the nail type of row r (the 1-based combo index) at slot 0, followed by the
    ''' parsed nail parameters.
    ''' </summary>
    Private NailTP()() As Single
    ''' <summary>
    ''' Nailline(r) has nine slots: start X, start Y, end X, end Y, unsigned spacing, row type (1 X,
    ''' 2 Y, 3 diagonal), the two 1-based component numbers, and the nail count.
    ''' </summary>
    Private Nailline()() As Single

    ''' <summary>
    ''' Cleared on every add and set by a successful save; Button8 reads it to refuse closing while
    ''' nail lines are unsaved.
    ''' </summary>
    Private saved As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i, j As Integer
        ' IsNumeric accepts decimals, and the assignment to Integer then rounds them.
        If IsNumeric(Me.TextBoxStud.Text) And IsNumeric(Me.TextBoxPanel.Text) Then
            Nstud = Me.TextBoxStud.Text
            Npanel = Me.TextBoxPanel.Text
            Me.GroupBox2.Enabled = True
            Me.ListBoxComp.Items.Clear()
            Me.ComboBoxC1.Items.Clear()
            Me.ComboBoxC2.Items.Clear()
            ' j numbers components across both loops, so the (Cn) labels run 1 to Ncomp in the
            ' same order as the combo boxes and the arrays below.
            j = 1
            For i = 1 To Nstud
                Me.ComboBoxC1.Items.Add("Stud #" & i)
                Me.ComboBoxC2.Items.Add("Stud #" & i)
                Me.ListBoxComp.Items.Add("(C" & j & ")Stud #" & i & ": Not defined")
                j = j + 1
            Next i
            For i = 1 To Npanel
                Me.ComboBoxC1.Items.Add("Panel #" & i)
                Me.ComboBoxC2.Items.Add("Panel #" & i)
                Me.ListBoxComp.Items.Add("(C" & j & ")Panel #" & i & ": Not defined")
                j = j + 1
            Next i
            Ncomp = Nstud + Npanel
            ' ReDim without Preserve erases earlier coordinates and flags, so every component must
            ' be defined again after the counts change.
            ReDim fixDof(Ncomp * 3 - 1), IDOF(Ncomp * 3 - 1), compass(Ncomp - 1)
            Nnail = 0
            Nnailline = 0
            ' Selecting the first entry raises ListBoxComp_SelectedIndexChanged, which labels the
            ' coordinate inputs for that component.
            Me.ListBoxComp.SelectedIndex = 0
            Me.GroupBox1.Enabled = False
        Else
            MessageBox.Show("Number of components must be numbers!")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to the count-entry stage, clears the component list and the nail-line
    ''' inputs, and disables saving.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.GroupBox1.Enabled = True
        Me.TextBoxStud.Text = ""
        Me.TextBoxPanel.Text = ""
        Me.GroupBox2.Enabled = False
        Me.TextBoxX.Text = ""
        Me.TextBoxY.Clear()
        Me.ListBoxComp.Items.Clear()
        Me.GroupBox3.Enabled = False
        Nnail = 0
        lpClear(Me.PictureBox1)
        Me.TextBoxStartX.Clear()
        Me.TextBoxStartY.Clear()
        Me.TextBoxNumber.Clear()
        Me.TextBoxSpacing.Clear()
        Me.TextBoxP.Clear()
        Me.ComboBoxType.Text = "Select..."
        Me.ComboBoxC1.Text = "Select..."
        Me.ComboBoxC2.Text = "Select..."
        Me.ButtonSave.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i, j, k As Integer
        Dim allFix As Boolean
        Dim fix As String
        Dim X, Y As Single
        i = Me.ListBoxComp.SelectedIndex
        If i < 0 Then
            MessageBox.Show("Select a component first!")
            Exit Sub
        End If
        ' The entry text is cut to its prefix before the colon, such as "(C3)Panel #1", so the
        ' entry can be rewritten with the new coordinates.
        fix = Me.ListBoxComp.Items.Item(i)
        j = fix.IndexOf(":")
        fix = fix.Substring(0, j)
        If IsNumeric(Me.TextBoxX.Text) And IsNumeric(Me.TextBoxY.Text) Then
            X = Me.TextBoxX.Text
            Y = Me.TextBoxY.Text
        Else
            MessageBox.Show("Global coordinates must be numbers!")
            Exit Sub
        End If
        ' Unchecked means the component may move, so its three freedoms are marked 1; checked
        ' writes 0 to all three and tags the entry (Fixed).
        If Me.CheckBoxFix.Checked = False Then
            Me.ListBoxComp.Items.RemoveAt(i)
            Me.ListBoxComp.Items.Insert(i, fix & ": " & Format(X, "f1") & "  " & Format(Y, "f1"))
            IDOF(3 * i) = X
            IDOF(3 * i + 1) = Y
            IDOF(3 * i + 2) = 0
            fixDof(3 * i) = 1
            fixDof(3 * i + 1) = 1
            fixDof(3 * i + 2) = 1
        Else
            Me.ListBoxComp.Items.RemoveAt(i)
            Me.ListBoxComp.Items.Insert(i, fix & ": " & Format(X, "f1") & "  " & Format(Y, "f1") & "(Fixed)")
            IDOF(3 * i) = X
            IDOF(3 * i + 1) = Y
            IDOF(3 * i + 2) = 0
            fixDof(3 * i) = 0
            fixDof(3 * i + 1) = 0
            fixDof(3 * i + 2) = 0
        End If
        ' Marks this component as defined; defining it again leaves the flag at 1.
        compass(i) = 1

        ' Nail lines can be entered only once every component has coordinates.
        allFix = True
        For k = 0 To Ncomp - 1
            If compass(k) = 0 Then
                allFix = False
            End If
        Next k
        If allFix Then
            Me.GroupBox3.Enabled = True
        Else
            Me.GroupBox3.Enabled = False
            Me.TextBoxX.Text = ""
            Me.TextBoxY.Text = ""
            Me.ListBoxComp.Focus()
        End If

        ' Moves to the next component and wraps to the first, so repeated clicks walk through the
        ' list.
        If i < Me.ListBoxComp.Items.Count - 1 Then
            Me.ListBoxComp.SelectedIndex = i + 1
        Else
            Me.ListBoxComp.SelectedIndex = 0
        End If
        Me.CheckBoxFix.Checked = False
    End Sub

    ''' <summary>
    ''' Discards every nail line by resetting the counter. Nailline and NailTP keep their old rows
    ''' until the next add shrinks them with ReDim Preserve to Nnailline + 1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Nnailline = 0
        Me.ListBox1.Items.Clear()
        lpClear(Me.PictureBox1)
        Me.TextBoxStartX.Clear()
        Me.TextBoxStartY.Clear()
        Me.TextBoxNumber.Clear()
        Me.TextBoxSpacing.Clear()
        Me.TextBoxP.Clear()
        Me.ComboBoxType.Text = "Select..."
        Me.ComboBoxC1.Text = "Select..."
        Me.ComboBoxC2.Text = "Select..."
        Me.ButtonSave.Enabled = False
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim fileout As String

        ' Adds a trailing backslash when missing, so the filename joins the folder correctly.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath = CurrentPath & "\"
        If Me.TextBoxFname.Text = "" Then
            MessageBox.Show("Enter a filename first!")
            Exit Sub
        End If

        fileout = CurrentPath & Me.TextBoxFname.Text & ".NPS"

        ' Writes the component coordinates, the fix flags and every nail-line row with its type
        ' and parameters.
        If SaveCashScript(fileout, Ncomp, IDOF, fixDof, Nailline, NailTP) Then
            MessageBox.Show("File successfully saved to " & fileout & "!")
            saved = True
        Else
            MessageBox.Show("File save error!")
        End If
    End Sub

    ''' <summary>
    ''' Closes without checking saved; this is the cancel path that Button8's message points to.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Dispose()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' ButtonSave is enabled when a nail line is added, so closing is blocked only when nail
        ' lines exist that have not been saved since.
        If ((saved = False) And Me.ButtonSave.Enabled) Then
            MessageBox.Show("Model hasn't saved! Use (Cancel) if you DO need to quit.")
        Else
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Switches nail-line entry to end-point mode, the only mode that offers the diagonal option.
    ''' Setting CheckBoxNumber raises its handler, which sets this box to the value it already has,
    ''' so the exchange stops after one round.
    ''' </summary>
    Private Sub CheckBoxEnd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxEnd.CheckedChanged
        If Me.CheckBoxEnd.Checked Then
            Me.TextBoxXe.Enabled = True
            Me.TextBoxYe.Enabled = True
            Me.CheckBoxNumber.Checked = False
            Me.TextBoxNumber.Clear()
            Me.TextBoxNumber.Enabled = False
            Me.RadioButtonOther.Enabled = True
            Me.RadioButtonOther.Checked = True
            Me.RadioButtonX.Enabled = False
            Me.RadioButtonY.Enabled = False
        Else
            Me.TextBoxXe.Clear()
            Me.TextBoxYe.Clear()
            Me.TextBoxXe.Enabled = False
            Me.TextBoxYe.Enabled = False
            Me.CheckBoxNumber.Checked = True
            Me.TextBoxNumber.Clear()
            Me.TextBoxNumber.Enabled = True
            Me.RadioButtonOther.Checked = False
            Me.RadioButtonOther.Enabled = False
            Me.RadioButtonX.Enabled = True
            Me.RadioButtonY.Enabled = True
            Me.RadioButtonX.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CheckBoxEnd_CheckedChanged: count mode allows only X or Y rows, with X
    ''' preselected.
    ''' </summary>
    Private Sub CheckBoxNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxNumber.CheckedChanged
        If Me.CheckBoxNumber.Checked Then
            Me.TextBoxXe.Clear()
            Me.TextBoxYe.Clear()
            Me.TextBoxXe.Enabled = False
            Me.TextBoxYe.Enabled = False
            Me.CheckBoxEnd.Checked = False
            Me.TextBoxNumber.Enabled = True
            Me.RadioButtonOther.Checked = False
            Me.RadioButtonOther.Enabled = False
            Me.RadioButtonX.Enabled = True
            Me.RadioButtonY.Enabled = True
            Me.RadioButtonX.Checked = True
        Else
            Me.TextBoxNumber.Clear()
            Me.TextBoxXe.Enabled = True
            Me.TextBoxYe.Enabled = True
            Me.CheckBoxEnd.Checked = True
            Me.TextBoxNumber.Enabled = False
            Me.RadioButtonOther.Enabled = True
            Me.RadioButtonOther.Checked = True
            Me.RadioButtonX.Enabled = False
            Me.RadioButtonY.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the nail-line inputs and derives whichever of end point or nail count was not
    ''' given. It rejects any nail that lands exactly on an existing one, then appends the row,
    ''' redraws and relists.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Sx, Sy, Ex, Ey, SpacingX, SpacingY, Spacing, Lx, Ly As Single
        Dim i, j, k, L, Nn, RowType, Pt As Integer
        Dim nailName As String
        Dim nailPara() As Single

        If IsNumeric(Me.TextBoxStartX.Text) And IsNumeric(Me.TextBoxStartY.Text) Then
            '############Get starting location############
            Sx = Me.TextBoxStartX.Text
            Sy = Me.TextBoxStartY.Text
        Else
            MessageBox.Show("Starting coordinates of nail row/column must be a number!")
            Exit Sub
        End If

        If RadioButtonX.Checked Then
            RowType = 1 'X direction
        Else
            RowType = 2 ' Y direction
        End If
        ' RowType 3 overrides the X/Y choice whenever the Other option is checked.
        If RadioButtonOther.Checked Then RowType = 3

        If IsNumeric(Me.TextBoxSpacing.Text) Then
            '############Get spacing##########
            Spacing = Me.TextBoxSpacing.Text
        Else
            MessageBox.Show("Nail spacing for nail row/column must be a number!")
            Exit Sub
        End If
        ' The diagonal direction comes from the start-to-end vector, so a negative spacing could
        ' not reverse it.
        If RowType = 3 And Spacing <= 0 Then
            MessageBox.Show("For diagonal nails, please always use positive nail spacing.")
            Exit Sub
        End If


        If Me.CheckBoxNumber.Checked Then
            '########## Get number of nails ###########
            If IsNumeric(Me.TextBoxNumber.Text) Then
                Nn = Me.TextBoxNumber.Text
                Select Case RowType
                    Case 1
                        ' The end point sits half a spacing beyond the last nail. For example, Sx
                        ' = 0, Nn = 4 and Spacing = 6 give Ex = 21, with nails at 0, 6, 12 and 18;
                        ' the end-point formula below maps 21 back to Fix(21 / 6) + 1 = 4.
                        Ex = Sx + (Nn - 0.5) * Spacing
                        Ey = Sy
                    Case 2
                        Ex = Sx
                        Ey = Sy + (Nn - 0.5) * Spacing
                    Case 3
                        MessageBox.Show("No diagonal nail pattern without end point!")
                        Exit Sub
                End Select
            Else
                MessageBox.Show("Nail Number for nail row/column must be a number!")
                Exit Sub
            End If
        End If

        If Me.CheckBoxEnd.Checked Then
            '############Get ending location############
            If IsNumeric(Me.TextBoxXe.Text) And IsNumeric(Me.TextBoxYe.Text) Then
                Select Case RowType
                    Case 1
                        Ex = Me.TextBoxXe.Text
                        Ey = Sy
                    Case 2
                        Ex = Sx
                        Ey = Me.TextBoxYe.Text
                    Case 3
                        Ex = Me.TextBoxXe.Text
                        Ey = Me.TextBoxYe.Text
                End Select
            Else
                MessageBox.Show("End location coordinates for nail row/column must be a number!")
                Exit Sub
            End If
            ' Spacing is the divisor in the count formulas below, so zero is rejected here.
            If Spacing = 0 Then
                MessageBox.Show("Nail spacing for nail row/column must not be zero!")
                Exit Sub
            End If
            Select Case RowType
                Case 1
                    ' Fix truncates toward zero, so a partial spacing at the end adds no nail; a
                    ' negative spacing with Ex < Sx still gives a positive count.
                    Nn = Fix((Ex - Sx) / Spacing) + 1
                Case 2
                    Nn = Fix((Ey - Sy) / Spacing) + 1
                Case 3
                    Nn = Fix(Math.Sqrt((Ex - Sx) ^ 2 + (Ey - Sy) ^ 2) / Spacing) + 1
            End Select
            ' Catches an end point on the wrong side of the start for the sign of the spacing. For
            ' example, Sx = 0, Ex = -13 and Spacing = 6 give Fix(-2.17) + 1 = -1, which is
            ' rejected.
            If Nn <= 0 Then
                MessageBox.Show("Nail number is 0 ot negative based on starting and end point!")
                Exit Sub
            End If
        End If
        ' Sets the unit direction for placing nails. Rows of type 1 and 2 use the axis, with the
        ' sign of Spacing setting the direction; diagonals use the normalised start-to-end vector.
        Select Case RowType
            Case 1
                SpacingX = 1
                SpacingY = 0
            Case 2
                SpacingX = 0
                SpacingY = 1
            Case 3
                SpacingX = (Ex - Sx) / Math.Sqrt((Ex - Sx) ^ 2 + (Ey - Sy) ^ 2)
                SpacingY = (Ey - Sy) / Math.Sqrt((Ex - Sx) ^ 2 + (Ey - Sy) ^ 2)
        End Select

        '################# Get nail type ####################
        Pt = Me.ComboBoxType.SelectedIndex + 1
        ' SelectedIndex is -1 when nothing is chosen, so a Pt of 0 means no type was selected.
        If Pt < 1 Then
            MessageBox.Show("Select a nail type first!")
            Exit Sub
        End If

        '################# Get nail parameters ##################
        nailPara = LineToArray1(Me.TextBoxP.Text)
        ' LineToArray1 returns Nothing when the parameter text cannot be parsed.
        If nailPara Is Nothing Then
            MessageBox.Show("Nail parameters must be numbers!")
            Exit Sub
        End If

        ' Component numbers are 1-based to match the (Cn) labels, so 0 means no selection.
        i = Me.ComboBoxC1.SelectedIndex + 1
        j = Me.ComboBoxC2.SelectedIndex + 1

        If i < 1 Or j < 1 Then
            MessageBox.Show("Select components the nail line connects!")
            Exit Sub
        End If
        If i = j Then
            MessageBox.Show("Components must be different!")
            Exit Sub
        End If

        ' Every new nail position is compared with every existing nail by exact Single equality,
        ' so only coincident positions are caught, not near ones.
        If Nnailline > 0 Then
            Dim existNL()() As Single
            'Find a nail repeated or confliction
            existNL = GlobalNail(Nailline)
            For k = 1 To Nn
                Lx = Sx + (k - 1) * Spacing * SpacingX
                Ly = Sy + (k - 1) * Spacing * SpacingY
                For L = 0 To UBound(existNL(0))
                    If existNL(0)(L) = Lx And existNL(1)(L) = Ly Then
                        MessageBox.Show("The " & k & "th nail repeated with existing ones!")
                        Exit Sub
                    End If
                Next L
            Next k
        End If

        ' Grows the outer arrays by one and keeps earlier rows, then gives the new row fresh inner
        ' arrays. When Nnailline was reset to 0, this also drops the stale rows.
        ReDim Preserve NailTP(Nnailline), Nailline(Nnailline)
        ReDim NailTP(Nnailline)(UBound(nailPara) + 1)
        ReDim Nailline(Nnailline)(8)
        NailTP(Nnailline)(0) = Pt
        For k = 0 To UBound(nailPara)
            NailTP(Nnailline)(k + 1) = nailPara(k)
        Next k
        Nailline(Nnailline)(0) = Sx
        Nailline(Nnailline)(1) = Sy
        Nailline(Nnailline)(2) = Ex
        Nailline(Nnailline)(3) = Ey
        ' Spacing is stored unsigned because GlobalNail and plotNaillines take the direction from
        ' start to end. With Sx = 0, Spacing = -6 and Nn = 4, the end is -21, so the direction is
        ' -1 and the nails still fall at 0, -6, -12 and -18.
        Nailline(Nnailline)(4) = Math.Abs(Spacing)
        Nailline(Nnailline)(5) = RowType
        Nailline(Nnailline)(6) = i
        Nailline(Nnailline)(7) = j
        Nailline(Nnailline)(8) = Nn

        Call plotNaillines(Me.PictureBox1, Nailline)

        Me.ListBox1.Items.Clear()
        ' Rebuilds the list from all rows so that list index r matches row r, which ButtonUndo
        ' relies on. i is reused here; the component number is already stored in slot 6.
        For i = 0 To UBound(Nailline)
            nailName = ""
            nailName = CInt(Nailline(i)(8)) & "N:(" & Nailline(i)(0) & "," & Nailline(i)(1) & ")-(" _
            & Nailline(i)(2) & "," & Nailline(i)(3) & ") @ C" & CInt(Nailline(i)(6)) & "-C" & CInt(Nailline(i)(7))
            Me.ListBox1.Items.Add(nailName)
        Next i
        ' Incremented last, so Nnailline served above as the index of the new row.
        Nnailline = Nnailline + 1
        saved = False
        Me.ButtonSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Collects every nail of every nine-slot row into flat coordinate arrays, draws them as
    ''' sky-blue dots of size 4 in a single LpPlotDot call, then disposes the pen.
    ''' </summary>
    Private Sub plotNaillines(ByRef pbox As PictureBox, ByRef lines()() As Single)
        Dim i, j, m, N As Integer
        Dim l, sx, sy As Single
        Dim dotX(), dotY() As Single
        Dim colorSet As Object

        colorSet = New Pen(Color.SkyBlue)
        m = 0
        For i = 0 To UBound(lines)
            ' After m is advanced, this row's nails fill dotX and dotY from index m - N to m - 1.
            If UBound(lines(i)) = 8 Then
                N = lines(i)(8) 'Get nail number for each group
                m = m + N
                ReDim Preserve dotX(m - 1), dotY(m - 1)
                l = Math.Sqrt(((lines(i)(2) - lines(i)(0)) ^ 2 + (lines(i)(3) - lines(i)(1)) ^ 2))
                If l > 0 Then
                    sx = (lines(i)(2) - lines(i)(0)) / l
                    sy = (lines(i)(3) - lines(i)(1)) / l
                Else
                    ' Button4 produces a zero-length line only with one nail or zero spacing,
                    ' where every offset is 0, so this fallback direction leaves all nails at the
                    ' start point.
                    sx = 1
                    sy = 1
                End If
                For j = 1 To N
                    dotX(m - 1 - N + j) = lines(i)(0) + (j - 1) * lines(i)(4) * sx
                    dotY(m - 1 - N + j) = lines(i)(1) + (j - 1) * lines(i)(4) * sy
                Next j
            End If
        Next i
        Call LpPlotDot(pbox, colorSet, dotX, dotY, 4)
        CType(colorSet, Pen).Dispose()
    End Sub

    ''' <summary>
    ''' Any selection change enables Undo; ButtonUndo itself rejects an empty selection.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Me.ButtonUndo.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the selected nail line by copying every other row into temporary arrays and back,
    ''' then redraws and relists.
    ''' </summary>
    Private Sub ButtonUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUndo.Click
        Dim i, j, m, k, a As Integer
        Dim nailName As String
        Dim oneDimS() As Single
        Dim tnailLine()(), tnailTP()() As Single
        '################## Get selected nail line #########################
        a = Me.ListBox1.SelectedIndex
        If a < 0 Then
            MessageBox.Show("Select a nailline to delete first!")
            Exit Sub
        End If

        i = UBound(Nailline)
        ' When only one row is left, the counter is reset and saving is disabled. The stale entry
        ' is dropped by the next Add, which resizes the arrays to Nnailline + 1.
        If i = 0 Then
            Me.ListBox1.Items.Clear()
            lpClear(Me.PictureBox1)
            Nnailline = 0
            Me.ButtonSave.Enabled = False
            Exit Sub
        End If
        ' The temporary arrays are one row shorter, and j tracks the compacted index, so the rows
        ' after a shift down by one.
        ReDim tnailLine(i - 1), tnailTP(i - 1)
        j = 0
        For k = 0 To i
            If k <> a Then
                ' ReDim creates a new array each time, so every copied row gets its own storage
                ' instead of all rows sharing oneDimS.
                ReDim oneDimS(UBound(Nailline(k)))
                tnailLine(j) = oneDimS
                For m = 0 To UBound(Nailline(k))
                    tnailLine(j)(m) = Nailline(k)(m)
                Next m
                ReDim oneDimS(UBound(NailTP(k)))
                tnailTP(j) = oneDimS
                For m = 0 To UBound(NailTP(k))
                    tnailTP(j)(m) = NailTP(k)(m)
                Next m
                j = j + 1
            End If
        Next k

        ' Copies back the same way; the outer arrays end with bound i - 1, which matches Nnailline
        ' after the decrement.
        ReDim Nailline(i - 1), NailTP(i - 1)
        For k = 0 To i - 1
            ReDim oneDimS(UBound(tnailLine(k)))
            Nailline(k) = oneDimS
            For m = 0 To UBound(Nailline(k))
                Nailline(k)(m) = tnailLine(k)(m)
            Next m
            ReDim oneDimS(UBound(tnailTP(k)))
            NailTP(k) = oneDimS
            For m = 0 To UBound(NailTP(k))
                NailTP(k)(m) = tnailTP(k)(m)
            Next m
        Next k
        Nnailline = Nnailline - 1
        Call plotNaillines(Me.PictureBox1, Nailline)

        Me.ListBox1.Items.Clear()
        For k = 0 To UBound(Nailline)
            nailName = ""
            nailName = CInt(Nailline(k)(8)) & "N:(" & Nailline(k)(0) & "," & Nailline(k)(1) & ")-(" _
            & Nailline(k)(2) & "," & Nailline(k)(3) & ") @ C" & CInt(Nailline(k)(6)) & "-C" & CInt(Nailline(k)(7))
            Me.ListBox1.Items.Add(nailName)
        Next k
    End Sub

    ''' <summary>
    ''' Shows the selected component's label prefix above the X and Y inputs and moves focus there
    ''' for typing coordinates.
    ''' </summary>
    Private Sub ListBoxComp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxComp.SelectedIndexChanged
        Dim i, j As Integer
        Dim fix As String
        i = Me.ListBoxComp.SelectedIndex
        If i < 0 Then Exit Sub
        fix = Me.ListBoxComp.Items.Item(i)
        j = fix.IndexOf(":")
        fix = fix.Substring(0, j)
        Me.Label4.Text = fix & ":    X        Y"
        Me.TextBoxX.Focus()
    End Sub

    ''' <summary>
    ''' Expands nail-line rows into every nail position, appended row by row: nails(0) holds X and
    ''' nails(1) holds Y. For example, a row from (0, 0) to (21, 0) with spacing 6 and count 4 adds
    ''' X values 0, 6, 12 and 18, each with Y 0.
    ''' </summary>
    Private Function GlobalNail(ByRef lines()() As Single) As Single()()
        Dim i, k, PS, PL, m As Integer
        Dim sx, sy, X1, Y1, X2, Y2, l As Single
        Dim nails()() As Single
        ReDim nails(1)
        k = 0
        For i = 0 To UBound(lines)
            X1 = lines(i)(0)
            Y1 = lines(i)(1)
            X2 = lines(i)(2)
            Y2 = lines(i)(3)
            l = lines(i)(4)
            PS = lines(i)(5)
            PL = lines(i)(8)
            ' Coincident end points would divide by zero; as in plotNaillines, such rows have only
            ' zero offsets, so the fallback direction does not move any nail.
            If X2 <> X1 Or Y2 <> Y1 Then
                sx = (X2 - X1) / Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
                sy = (Y2 - Y1) / Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
            Else
                sx = 1
                sy = 1
            End If
            ' Extends both coordinate arrays by this row's count and keeps the earlier nails; k is
            ' the next free index.
            ReDim Preserve nails(0)(k + PL - 1), nails(1)(k + PL - 1)
            For m = 1 To PL
                nails(0)(k + m - 1) = X1 + (m - 1) * l * sx
                nails(1)(k + m - 1) = Y1 + (m - 1) * l * sy
            Next m
            k = k + PL
        Next i
        Return nails
    End Function
End Class
