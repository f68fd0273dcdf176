' Sets up the inputs of the single-earthquake form: it toggles the PGA scaling boxes, loads and
' plots an earthquake record, and builds the chosen structural model. Loading a record fills the
' form-level arrays EQt, EQax, EQay and EQaz, plus the peaks, EQdt and the EQloaded flag. Building
' a model sets modelNo, one of myModel0 to myModel3, Selectedmodel and modelLoaded. Selectedmodel
' is 0 for Model20, 1 for Full3Dof, 2 for ModelShearbld and 3 for Model30. Form load resets these
' flags and disables the Add and Remove buttons on FrmMain.
Option Strict Off
Option Explicit On

Partial Public Class FrmSingleEq
	Inherits System.Windows.Forms.Form

	'using randomHouse class

	' declaration of some variables
	'the earthquake record
	'the selected models
	'the selected index of model
	' Declaration of the no. of model
	'to record whether the analysis has been done
	'to record whether the EQ data loaded
	'to record whether the model data loaded
	' randoming last house
	'Name of EQ

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Every toggle clears all three PGA boxes. The Z box is enabled only when scaling is on and
    ''' RB6dof or RB21 is checked.
    ''' </summary>
    Private Sub CheckBoxScale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxScale.CheckedChanged
        TextBoxPgaX.Text = ""
        TextBoxPgaY.Text = ""
        TextBoxPgaZ.Text = ""
        If CheckBoxScale.CheckState = System.Windows.Forms.CheckState.Checked Then
            TextBoxPgaX.Enabled = True
            TextBoxPgaY.Enabled = True
            If RB6dof.Checked Or RB21.Checked Then
                TextBoxPgaZ.Enabled = True
            Else
                TextBoxPgaZ.Enabled = False
            End If
        Else
            TextBoxPgaX.Enabled = False
            TextBoxPgaY.Enabled = False
            TextBoxPgaZ.Enabled = False
        End If
    End Sub

    Private Sub ButtonLoadEq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadEq.Click
        Dim EQall(,) As Single 'The Eqrecord
        Dim i, NoofRecord As Integer
        Dim tmax As Single 'time duration from the EQ file
        Dim myPen As System.Drawing.Pen
        Dim myEqstatus() As Single
        If OpFileDiaSingle.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            theEqname = OpFileDiaSingle.FileName

            EQall = LoadEq2(OpFileDiaSingle.FileName)
            EQloaded = True
            ' UBound of dimension 2 is the last column index, so ReDim to NoofRecord gives
            ' NoofRecord+1 slots. For example, 1000 columns give UBound 999 and arrays indexed 0
            ' to 999. Rows 0 to 3 of EQall are time, X, Y and Z.
            NoofRecord = UBound(EQall, 2)
            ReDim EQax(NoofRecord), EQay(NoofRecord), EQaz(NoofRecord), EQt(NoofRecord)

            For i = 0 To UBound(EQall, 2)
                EQt(i) = EQall(0, i)
                EQax(i) = EQall(1, i)
                EQay(i) = EQall(2, i)
                EQaz(i) = EQall(3, i)
            Next i
            ' Elements of EqStatus as used here: 0 is the duration, 1 to 3 are the X, Y and Z
            ' peaks (shown as PGA in g), and 7 is the time step.
            myEqstatus = EqStatus(EQall)
            maxEQax = myEqstatus(1)
            maxEQay = myEqstatus(2)
            maxEQaz = myEqstatus(3)
            EQdt = myEqstatus(7)
            tmax = myEqstatus(0)
            ' Each box is cleared to black so the trace of a previously loaded record does not
            ' remain under the new one.
            Using gAx As System.Drawing.Graphics = PictureBoxAx.CreateGraphics
                gAx.Clear(System.Drawing.Color.Black)
            End Using
            Using gAy As System.Drawing.Graphics = PictureBoxAy.CreateGraphics
                gAy.Clear(System.Drawing.Color.Black)
            End Using
            Using gAz As System.Drawing.Graphics = PictureBoxAz.CreateGraphics
                gAz.Clear(System.Drawing.Color.Black)
            End Using

            ' One pen is shared by the three plots and disposed only after the last one.
            myPen = New Pen(Color.Yellow)

            Call LpSimplePlot(PictureBoxAx, myPen, EQt, EQax)

            Call LpSimplePlot(PictureBoxAy, myPen, EQt, EQay)

            Call LpSimplePlot(PictureBoxAz, myPen, EQt, EQaz)
            myPen.Dispose()

            LabelEqInfo.Text = "General Info: Record time interval=" & Format(EQdt, "e2") & "(sec), " & "Duriation=" & tmax & "(sec)" & vbCrLf & _
                    "                PGA(g): X(" & maxEQax & "), Y(" & maxEQay & "), Z(" & maxEQaz & ")."

        End If

    End Sub

    Private Sub FrmSingleEq_Load(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' With no houses and no shear buildings, Button1 is disabled so no model can be built.
        ' Otherwise houses are listed first, then Sbld entries, which is the order Button1_Click
        ' relies on to map the index back.
        If PubSpace.NumberofHouse + PubSpace.NumberofSbld = 0 Then
            ComboBoxStructure.Text = "No model available..."
            Button1.Enabled = False
        Else
            For i = 1 To PubSpace.NumberofHouse
                ComboBoxStructure.Items.Add("House" & i)
            Next
            For i = 1 To PubSpace.NumberofSbld
                ComboBoxStructure.Items.Add("Sbld" & i)
            Next
        End If
        ' Loading a new form clears any earlier analysis and record state.
        Selectedmodel = 0
        FrmMain.DefInstance.ButtonAdd.Enabled = False
        FrmMain.DefInstance.ButtonRemove.Enabled = False
        Analysised = False
        EQloaded = False
        TabPageMode.Enabled = False

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles ButtonCancel.Click

        Me.Dispose()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles Button1.Click
        ' SelectedIndex is -1 when nothing is chosen, which gives modelNo 0 and takes the error
        ' branch. For example, with 3 houses and 2 Sbld, index 4 gives modelNo 5, which is past
        ' the houses, so SbldRecord(5-3-1) = SbldRecord(1), listed as "Sbld2".
        modelNo = ComboBoxStructure.SelectedIndex + 1
        If modelNo >= 1 Then
            If modelNo <= PubSpace.NumberofHouse Then
                ' The three model-type checks are separate Ifs. Whichever radio button is checked
                ' decides the model and Selectedmodel.
                If RBSAWS.Checked Then
                    myModel1 = New Full3Dof
                    If CheckBoxRnd.Checked Then
                        myRhouse = New RandomHouse
                        myRhouse.AssignNorm(PubSpace.LoadedFnameH(modelNo - 1))
                        ' Rmin and Rmax are entered as percentages and passed as fractions, so 10
                        ' becomes 0.1. CSng throws if a box is not numeric.
                        myRhouse.SetReduction(CSng(TextBoxRmin.Text) / 100, CSng(TextBoxRmax.Text) / 100)
                        myModel1.Construct(myRhouse.Generate)

                        Labelmodel.Text = ComboBoxStructure.Text & "(Randomized)"
                    Else
                        myModel1.Construct(PubSpace.HouseRecord(modelNo - 1))
                        Labelmodel.Text = ComboBoxStructure.Text & "(3DOF)"
                    End If
                    Selectedmodel = 1
                End If
                If RB6dof.Checked Then
                    myModel0 = New Model20
                    myModel0.Construct(PubSpace.HouseRecord(modelNo - 1))
                    Labelmodel.Text = ComboBoxStructure.Text & "(6DOF)"
                    Selectedmodel = 0
                End If
                If RB21.Checked Then
                    myModel3 = New Model30
                    myModel3.Construct(PubSpace.HouseRecord(modelNo - 1))
                    Labelmodel.Text = ComboBoxStructure.Text & "(V30)"
                    Selectedmodel = 3
                End If
                ' With no type chosen, the method returns before Button4 or modelLoaded is
                ' changed.
                If RB6dof.Checked = False And RBSAWS.Checked = False And RB21.Checked = False Then

                    MessageBox.Show("Must choose a model type!")
                    Exit Sub
                End If

                Button4.Enabled = False
            Else
                ' Shear-building entries ignore the model-type buttons.
                myModel2 = New ModelShearbld
                myModel2.Construct(PubSpace.SbldRecord(modelNo - PubSpace.NumberofHouse - 1))
                Selectedmodel = 2
                Labelmodel.Text = ComboBoxStructure.Text
                Button4.Enabled = False
            End If
            modelLoaded = True
        Else
            MessageBox.Show("Model loading error!", "Try again")
            modelLoaded = False
            Exit Sub
        End If
    End Sub
End Class
