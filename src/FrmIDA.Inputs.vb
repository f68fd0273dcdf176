' Collects the inputs for an analysis run and keeps them in fields that other code reads. On load,
' the structure list is filled with house entries followed by shear-building entries, and the
' selection and loaded flags are reset. Loading an earthquake record splits it into a time array
' and three acceleration arrays, stores the peak accelerations and the time step, and plots each
' axis. Choosing a model builds one model object from the selected list entry and the checked
' radio button, and records which kind was built in SelectedModel. The add and remove buttons keep
' a list of intensity triples stored as text; adding needs a loaded record because the ratio mode
' scales by its peak values.
Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
    Private Sub FrmIDA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim k As Integer
        ' With no houses and no shear buildings, the list gets a message instead of entries and
        ' Choose is disabled, so no model can be built.
        If PubSpace.NumberofHouse + PubSpace.NumberofSbld = 0 Then
            ComboBoxStructure.Text = "No model available..."
            ButtonChoose.Enabled = False
        Else
            For k = 1 To PubSpace.NumberofHouse
                ' Houses take indices 0 to NumberofHouse-1 and shear buildings follow them.
                ' ButtonChoose_Click relies on this order: with 2 houses, "Sbld1" sits at index 2.
                ComboBoxStructure.Items.Add("House" & k)
            Next
            For k = 1 To PubSpace.NumberofSbld
                ComboBoxStructure.Items.Add("Sbld" & k)
            Next
        End If

        SelectedModel = 0
        Analysised = False
        Eqloaded = False
        AxeID = 0

        ' The main form's Add and Remove buttons are disabled while this form is in use.
        FrmMain.DefInstance.ButtonAdd.Enabled = False
        FrmMain.DefInstance.ButtonRemove.Enabled = False
    End Sub
    Private Sub ButtonLoadEq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadEq.Click
        Dim myPen As System.Drawing.Pen

        Dim eqStat() As Single        'eq status array
        If (OpFileDiaIda.ShowDialog() = DialogResult.OK) Then
            RecordEQ = loadEq2(OpFileDiaIda.FileName)
            Eqloaded = True
            Dim N As Integer = UBound(RecordEQ, 2)
            ReDim EQax(N), EQay(N), EQaz(N), EQt(N)
            Dim I As Integer
            For I = 0 To UBound(RecordEQ, 2)
                EQt(I) = RecordEQ(0, I)
                EQax(I) = RecordEQ(1, I)
                EQay(I) = RecordEQ(2, I)
                EQaz(I) = RecordEQ(3, I)
            Next
            ' In the returned status array, element 0 is used as the duration, elements 1 to 3 as
            ' the peaks for X, Y and Z, and element 7 as the time step.
            eqStat = EqStatus(RecordEQ)
            maxEQax = eqStat(1)
            maxEQay = eqStat(2)
            maxEQaz = eqStat(3)
            Dim EQduration As Single
            EQdt = eqStat(7) : EQduration = eqStat(0)

            ' Each plot box is cleared to black so that no earlier trace remains under the new
            ' one.
            Using g As System.Drawing.Graphics = PictureBoxAx.CreateGraphics
                g.Clear(Color.Black)
            End Using
            Using g As System.Drawing.Graphics = PictureBoxAy.CreateGraphics
                g.Clear(Color.Black)
            End Using
            Using g As System.Drawing.Graphics = PictureBoxAz.CreateGraphics
                g.Clear(Color.Black)
            End Using

            ' One pen draws all three plots and is disposed after the last one.
            myPen = New System.Drawing.Pen(Color.Yellow)
            LpSimplePlot(PictureBoxAx, myPen, EQt, EQax)
            LpSimplePlot(PictureBoxAy, myPen, EQt, EQay)
            LpSimplePlot(PictureBoxAz, myPen, EQt, EQaz)
            myPen.Dispose()
            LabelEqinfo.Text = "General Info: Record time interval=" & Format(EQdt, "e2") & "(sec), Duriation=" & EQduration & "(sec)" & vbCrLf & "               PGA(g): X(" & maxEQax & "), Y(" & maxEQay & "), Z(" & maxEQaz & ")."
            Eqloaded = True
        End If

    End Sub
    Private Sub ButtonChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChoose.Click
        ' SelectedIndex is -1 when nothing is selected, which gives 0 and the error branch. With 2
        ' houses, index 3 gives modelNo 4, which maps to shear-building index 4-2-1=1, that is
        ' "Sbld2".
        modelNo = ComboBoxStructure.SelectedIndex + 1

        'Modify to load different type of model
        If modelNo >= 1 Then
            If modelNo <= PubSpace.NumberofHouse Then   'Figure out what model selected
                modelfilename = PubSpace.LoadedFnameH(modelNo - 1)    'define the file name
                ' Each checked radio button builds its own model type. SelectedModel is set to 1
                ' for Full3Dof, 0 for Model20, 3 for Model21 and 2 for ModelShearbld.
                If RBSAWS.Checked = True Then
                    mymodel1 = New Full3Dof
                    mymodel1.Construct(PubSpace.HouseRecord(modelNo - 1))    'SAWS model
                    LabelModel.Text = ComboBoxStructure.Text & "(3DOF)"  'label current loaded model
                    SelectedModel = 1
                    CheckBoxFPS.Checked = False
                    CheckBoxFPS.Visible = False
                End If

                If RB6dof.Checked = True Then               'do inside loop, due to load single house structure 6-dof
                    mymodel0 = New Model20
                    mymodel0.Construct(PubSpace.HouseRecord(modelNo - 1))
                    LabelModel.Text = ComboBoxStructure.Text & "(6DOF)"
                    SelectedModel = 0
                    ' The FPS box is shown only when the house record has FPSnumber > 0, and it is
                    ' unchecked on every new choice.
                    If PubSpace.HouseRecord(modelNo - 1).FPSnumber > 0 Then
                        CheckBoxFPS.Checked = False
                        CheckBoxFPS.Visible = True
                    Else
                        CheckBoxFPS.Checked = False
                        CheckBoxFPS.Visible = False
                    End If
                End If
                If RB21.Checked = True Then               'do inside loop, due to load single house structure 6-dof+4ss
                    mymodel3 = New Model21
                    mymodel3.Construct(PubSpace.HouseRecord(modelNo - 1))
                    LabelModel.Text = ComboBoxStructure.Text & "(V21)"
                    SelectedModel = 3
                    SineTermN = mymodel3.Nterm
                    ' For example, Nterm = 3 gives 6 + 12 = 18 degrees of freedom.
                    stDof = 6 + 4 * SineTermN
                    If PubSpace.HouseRecord(modelNo - 1).FPSnumber > 0 Then
                        CheckBoxFPS.Checked = False
                        CheckBoxFPS.Visible = True
                    Else
                        CheckBoxFPS.Checked = False
                        CheckBoxFPS.Visible = False
                    End If
                End If

                ' If no radio button is checked, the sub exits before modelLoaded is set, although
                ' modelfilename has already been changed.
                If RB6dof.Checked = False And RBSAWS.Checked = False And RB21.Checked = False Then
                    CheckBoxFPS.Checked = False
                    CheckBoxFPS.Visible = False
                    MessageBox.Show("Must choose a model!")
                    Exit Sub
                End If
            Else
                mymodel2 = New ModelShearbld        'Shearblds
                modelfilename = PubSpace.LoadedFnameS(modelNo - PubSpace.NumberofHouse - 1)
                mymodel2.Construct(PubSpace.SbldRecord(modelNo - PubSpace.NumberofHouse - 1))  'Loading shearblds
                SelectedModel = 2
                LabelModel.Text = ComboBoxStructure.Text
                CheckBoxFPS.Checked = False
                CheckBoxFPS.Visible = False

            End If
            TextBoxModelName.Text = LabelModel.Text
            ' This is reached by every branch that built a model.
            modelLoaded = True
        Else
            MessageBox.Show("Model loading error!", "Try again")
            modelLoaded = False
            Exit Sub
        End If
    End Sub
    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        Dim Intensity, IntensityY, IntensityZ As Single
        ' Both entry modes need a loaded record; the ratio mode divides by the stored peaks.
        If Eqloaded = False Then
            MessageBox.Show("Please load earthquake record first!")
            Exit Sub
        End If
        If Not IsNumeric(TextBoxAx.Text) Then
            MessageBox.Show("Invalid Intensity value (Ax).", "Try again")
            Exit Sub
        End If
        If CSng(TextBoxAx.Text) < 0 Then
            MessageBox.Show("Invalid Intensity value (Ax).", "Try again")
            Exit Sub
        End If

        ' In this mode, Y and Z keep the record's own peak ratios. For example, Ax 0.5 with peaks
        ' 0.4, 0.2 and 0.1 gives Y 0.25 and Z 0.125.
        If CheckBoxOri.Checked = True Then
            Intensity = TextBoxAx.Text
            IntensityY = Intensity * maxEQay / maxEQax
            IntensityZ = Intensity * maxEQaz / maxEQax
            ListBoxA.Items.Add(Format(Intensity, "e2") & "  " & Format(IntensityY, "e2") & "  " & Format(IntensityZ, "e2"))
        Else
            ' A blank Y or Z box counts as zero, and "0" is written back into the box.
            If TextBoxAy.Text = "" Then
                TextBoxAy.Text = "0"
            End If
            If TextBoxAz.Text = "" Then
                TextBoxAz.Text = "0"
            End If
            If Not IsNumeric(TextBoxAy.Text) Then
                MessageBox.Show("Invalid Intensity value (Ay).", "Try again")
                Exit Sub
            End If
            If Not IsNumeric(TextBoxAz.Text) Then
                MessageBox.Show("Invalid Intensity value (Az).", "Try again")
                Exit Sub
            End If
            If CSng(TextBoxAy.Text) < 0 Then
                MessageBox.Show("Invalid Intensity value (Ay).", "Try again")
                Exit Sub
            End If
            If CSng(TextBoxAz.Text) < 0 Then
                MessageBox.Show("Invalid Intensity value (Az).", "Try again")
                Exit Sub
            End If
            'all entries are numeric

            Intensity = TextBoxAx.Text
            IntensityY = TextBoxAy.Text
            IntensityZ = TextBoxAz.Text
            ' At least one of the three intensities must be positive. Negative values were
            ' rejected above, so this rejects only the all-zero case.
            If Intensity = 0 And IntensityY = 0 And IntensityZ = 0 Then
                MessageBox.Show("Invalid Intensity values.", "Try again")
                Exit Sub
            End If
            ' Each list entry is text holding three "e2" exponential values separated by two
            ' spaces.
            ListBoxA.Items.Add(Format(Intensity, "e2") & "  " & Format(IntensityY, "e2") & "  " & Format(IntensityZ, "e2"))

        End If
        ' The input boxes are cleared only after a successful add; every rejection leaves them as
        ' they were.
        TextBoxAx.Text = ""
        TextBoxAy.Text = ""
        TextBoxAz.Text = ""
        TextBoxAx.Focus()

    End Sub
    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        ' Removing at SelectedIndex takes out the first selected item, and the loop repeats until
        ' nothing is selected, so every item of a multi-selection is removed.
        Do While ListBoxA.SelectedItems.Count > 0
            ListBoxA.Items.RemoveAt(ListBoxA.SelectedIndex)
        Loop
    End Sub
End Class
