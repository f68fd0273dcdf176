' Edits one wall of a house model or one story of a shear building model in a dialog that keeps
' the main form disabled while it is open. The caller sets the form up with Initialize. It picks
' the model record from the model number and loads the stored values into the controls through
' ShowInfo for a wall or ShowInfoS for a story. ButtonUpdate_Click checks every input before
' writing anything back to that same record, then disposes the form. The private fields carry the
' parsed values between these steps, and the field type must be set before ShowInfo or ShowInfoS
' runs because both read it to fill the parameter box.
Option Strict Off
Option Explicit On
Public Class FrmWall
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region
    '********************************* Wall Information Form ***************************************
    Dim Nom As Integer
    ''' <summary>
    ''' Story index, passed unchanged to every getter and assign call on the chosen record.
    ''' </summary>
    Dim st As Integer 'Story number
    ''' <summary>
    ''' Wall index; a value above zero selects the house-wall path throughout, while zero or less
    ''' selects the shear-building story path.
    ''' </summary>
    Dim wall As Integer
    ''' <summary>
    ''' Hysteresis model number 1 to 4, equal to the combo box index plus one; -1 marks a wall or
    ''' story with nothing stored yet.
    ''' </summary>
    Dim type As Integer
    ''' <summary>
    ''' 1 for the X direction, 2 for Y; ButtonUpdate keeps the previous value if neither radio
    ''' button is checked.
    ''' </summary>
    Dim direction As Integer
    ''' <summary>
    ''' Parameters parsed from the text box, indexed from zero, so p(0) is the first value shown and
    ''' the one copied into WholdK.
    ''' </summary>
    Dim p() As Single 'Store parameters
    ''' <summary>
    ''' Always saved as a mass; when the weight option is active the entered number is divided by
    ''' Gravity before it is stored.
    ''' </summary>
    Dim mass As Single
    Dim rmass As Single
    Dim locX, locY As Single
    ''' <summary>
    ''' Must be positive; its value is also copied into WupLength before saving.
    ''' </summary>
    Dim Wlength As Single
    Dim WupLength As Single
    Dim Wheight As Single
    ''' <summary>
    ''' Holds p(0), so the hold-down value saved for a wall is always the first model parameter.
    ''' </summary>
    Dim WholdK As Single
    ''' <summary>
    ''' Hold-down stiffness; -1 means ideal with no uplift, and ShowInfo and ShowInfoS treat any
    ''' value of zero or below as ideal.
    ''' </summary>
    Dim Wku As Single

    ''' <summary>
    ''' Disables the main form so the dialog acts as modal; the Disposed handler undoes this.
    ''' </summary>
    Private Sub FrmWall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FrmMain.DefInstance.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs however the form closes, including Cancel and a successful update, since both call
    ''' Dispose, so the main form is re-enabled and brought forward each time.
    ''' </summary>
    Private Sub FrmWall_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FrmMain.DefInstance.Enabled = True
        FrmMain.DefInstance.BringToFront()
    End Sub

    ''' <summary>
    ''' Must be called after construction and before the form is shown. Modelno -1 means the
    ''' temporary house or shear building under editing, 1 to NumberofHouse index HouseRecord from
    ''' zero, and larger numbers index SbldRecord after the houses, so with NumberofHouse at 3 a
    ''' Modelno of 5 reads SbldRecord(1).
    ''' </summary>
    Public Sub Initialize(ByVal Modelno As Integer, ByVal Storyno As Integer, ByVal Wallno As Integer)
        Nom = Modelno
        st = Storyno
        wall = Wallno
        Select Case Nom
            Case -1 'Temporary house is under editing
                ' For the temporary model the wall number decides which object is read: a positive
                ' wall reads tempHouse, otherwise tempSbld.
                If wall > 0 Then
                    ' A wall type of -1 means no data yet, so the controls stay at their designer
                    ' defaults.
                    If (tempHouse.getwalltype(st, wall) <> -1) Then
                        type = tempHouse.getwalltype(st, wall)
                        ShowInfo(tempHouse, st, wall)
                    Else
                        type = -1
                    End If
                    Me.Text = "Wall properties (Story " & CStr(st) & ": Wall " & CStr(wall) & ")"
                Else
                    ' A story with a mass of zero or less is treated as empty and its values are
                    ' not loaded.
                    If tempSbld.GetMass(st) > 0 Then
                        type = tempSbld.GetSpType(st)
                        ShowInfoS(tempSbld, st)
                    Else
                        type = -1
                    End If
                    Me.Text = "Wall properties (Story " & CStr(st) & ")"
                End If
            ' Case order matters: -1 is caught above, so this branch takes the saved house
            ' numbers.
            Case Is <= NumberofHouse
                type = HouseRecord(Nom - 1).getwalltype(st, wall)
                ShowInfo(HouseRecord(Nom - 1), st, wall)
                Me.Text = "Wall properties (Story " & CStr(st) & ": Wall " & CStr(wall) & ")"
            Case Else
                ' The story path ignores the wall number entirely.
                type = SbldRecord(Nom - 1 - NumberofHouse).GetSpType(st)
                ShowInfoS(SbldRecord(Nom - 1 - NumberofHouse), st)
                Me.Text = "Wall properties (Story " & CStr(st) & ")"
        End Select

    End Sub
    ''' <summary>
    ''' The two group boxes stay locked until the Edit box is ticked.
    ''' </summary>
    Private Sub CheckBoxEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEdit.CheckedChanged
        If Not CheckBoxEdit.Checked Then
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
        Else
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
        End If

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Keeps type and the parameter hint in step with the chosen model; with no selection the hint
    ''' is blanked and type keeps its last value.
    ''' </summary>
    Private Sub ComboBoxType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxType.SelectedIndexChanged

        Select Case ComboBoxType.SelectedIndex
            Case 0
                Labparameter.Text = "1 parameter: K"
                type = 1
            Case 1
                Labparameter.Text = "3 parameters: K0 Ky Dy"
                type = 2
            Case 2
                Labparameter.Text = "10 parameters: K0 F0 F1 r1 r2 r3 r4 Xu Alpha Beta"
                type = 3
            Case 3
                Labparameter.Text = "16 parameters: K0 F0 r1 Xu r2 Xu1 p1 F1m F1r DF1a DF1b pF1 pr4 r4r Beta Fur"
                type = 4
            Case Else
                Labparameter.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and return on the first bad input with a message, so the model
    ''' is written only after every check passes; on success the form disposes itself, which closes
    ''' the dialog.
    ''' </summary>
    Private Sub ButtonUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpdate.Click
        Dim I As Integer
        Dim zero As Boolean
        'Read information
        If wall > 0 Then
            'Shear wall
            If RadioButtonX.Checked Then
                direction = 1
            End If
            If RadioButtonY.Checked Then
                direction = 2
            End If
            If IsNumeric(TextBoxLocX.Text) Then
                locX = CSng(TextBoxLocX.Text)
            Else
                MessageBox.Show("Location X must be number!", "Error")
                Exit Sub
            End If
            If IsNumeric(TextBoxLocY.Text) Then
                locY = CSng(TextBoxLocY.Text)
            Else
                MessageBox.Show("Location Y must be number!", "Error")
                Exit Sub
            End If

            If IsNumeric(TextBoxMass.Text) Then
                mass = CSng(TextBoxMass.Text)
            Else
                MessageBox.Show("Concentrated mass must be number!", "Error")
                Exit Sub
            End If
            If IsNumeric(TextBoxRmass.Text) Then
                rmass = CSng(TextBoxRmass.Text)
            Else
                MessageBox.Show("Concentrated mass must be number!", "Error")
                Exit Sub
            End If
            ' Weight option: both values are converted to mass, so a weight of 2 times Gravity
            ' stores a mass of 2.
            If RadioButtonMass.Checked = False Then
                mass = mass / Gravity
                rmass = rmass / Gravity
            End If
            ' If the first value parses as 0, the update stops with a message.
            p = LineToArray1(TextBoxParameter.Text)
            If p(0) = 0 Then
                MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                Exit Sub
            End If
            ' Type is recomputed from the combo box here; with no selection the index is -1, type
            ' becomes 0 and the Case Else message stops the update.
            type = ComboBoxType.SelectedIndex + 1
            Select Case type
                Case 1
                    ' A single stiffness must be strictly positive; p holds Single values, so any
                    ' positive nonzero entry passes this threshold.
                    If p(0) < 1.0E-50 Then 'Negative is not allowed
                        MessageBox.Show("Stiffness can't be 0 or negative, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 2
                    zero = False
                    ' UBound below 2 means fewer than three values; extra values beyond the count
                    ' are not rejected and are passed on with the rest of p.
                    If UBound(p) < 2 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 2
                        ' A nonzero Single is never smaller in magnitude than 1.0E-50, so this
                        ' test catches only exact zeros; negative values pass for the
                        ' multi-parameter models.
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 3
                    zero = False
                    ' Model 3 needs ten values, indices 0 to 9.
                    If UBound(p) < 9 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 9
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 4
                    zero = False
                    ' Model 4 needs sixteen values, indices 0 to 15.
                    If UBound(p) < 15 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 15
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case Else
                    MessageBox.Show("Select your model first!", "Error")
                    Exit Sub
            End Select
            If IsNumeric(TextBoxWlength.Text) Then
                Wlength = CSng(TextBoxWlength.Text)
                If Wlength <= 0 Then
                    MessageBox.Show("Wall length must be a positive Number!")
                    Exit Sub
                End If
            Else
                MessageBox.Show("Wall length must be a positive Number!")
                Exit Sub
            End If
            ' The upper length is always set equal to the wall length; the form has no separate
            ' field for it.
            WupLength = Wlength

            If IsNumeric(TextBoxWheight.Text) Then
                Wheight = CSng(TextBoxWheight.Text)
                If Wheight <= 0 Then
                    MessageBox.Show("Wall Height must be a positive Number!")
                    Exit Sub
                End If
            Else
                MessageBox.Show("Wall Height must be a positive Number!")
                Exit Sub
            End If
            ' The ideal option stores -1, so ShowInfo reopens this wall with Ideal checked.
            If RadioButtonIdeal.Checked Then
                Wku = -1 'Ideal - no uplift
            Else
                If IsNumeric(TextBoxKu.Text) Then
                    ' Zero is rejected along with negatives, so a stored non-ideal Ku is always
                    ' positive.
                    If CSng(TextBoxKu.Text) <= 0 Then
                        MessageBox.Show("Equivalent hold-down stiffness can't be negative!")
                        Exit Sub
                    Else
                        Wku = CSng(TextBoxKu.Text)
                    End If
                Else
                    MessageBox.Show("Equivalent hold-down stiffness must be a positive number!")
                    Exit Sub
                End If
            End If

            WholdK = p(0)
            'Return to the original locations
            Select Case Nom
                ' Writes go back to the same record Initialize read from; any positive model
                ' number lands in HouseRecord, since only house walls reach this branch.
                Case -1
                    tempHouse.assignwalldirection(st, wall, direction)
                    tempHouse.assignwalllocx(st, wall, locX)
                    tempHouse.assignwalllocy(st, wall, locY)
                    tempHouse.assignwallmass(st, wall, mass)
                    tempHouse.assignwallrmass(st, wall, rmass)
                    tempHouse.assignwalltype(st, wall, type)
                    tempHouse.assignwallparameter(st, wall, p)
                    tempHouse.assignwallHeight(st, wall, Wheight)
                    tempHouse.assignwallHoldK(st, wall, WholdK)
                    tempHouse.assignwallLength(st, wall, Wlength)
                    tempHouse.assignWallNailSpaceE(st, wall, WupLength)
                    ' The hold type is always set to 1 from this form.
                    tempHouse.assignwallHoldType(st, wall, 1)
                    tempHouse.assignwallKu(st, wall, Wku)

                Case Else
                    HouseRecord(Nom - 1).assignwalldirection(st, wall, direction)
                    HouseRecord(Nom - 1).assignwalllocx(st, wall, locX)
                    HouseRecord(Nom - 1).assignwalllocy(st, wall, locY)
                    HouseRecord(Nom - 1).assignwallmass(st, wall, mass)
                    HouseRecord(Nom - 1).assignwallrmass(st, wall, rmass)
                    HouseRecord(Nom - 1).assignwalltype(st, wall, type)
                    HouseRecord(Nom - 1).assignwallparameter(st, wall, p)
                    HouseRecord(Nom - 1).assignwallHeight(st, wall, Wheight)
                    HouseRecord(Nom - 1).assignwallHoldK(st, wall, WholdK)
                    HouseRecord(Nom - 1).assignwallLength(st, wall, Wlength)
                    HouseRecord(Nom - 1).assignWallNailSpaceE(st, wall, WupLength)
                    HouseRecord(Nom - 1).assignwallHoldType(st, wall, 1)
                    HouseRecord(Nom - 1).assignwallKu(st, wall, Wku)

            End Select
            ' The centre of mass follows the wall's new mass and location.
            If Nom = -1 Then tempHouse.UpdateCent() Else HouseRecord(Nom - 1).UpdateCent()
        Else
            ' Story path: only mass, model type, parameters and Ku are read and stored; the
            ' location, length and height fields are ignored.
            If IsNumeric(TextBoxMass.Text) Then
                mass = CSng(TextBoxMass.Text)
            Else
                MessageBox.Show("Concentrated mass must be number!", "Error")
                Exit Sub
            End If
            If RadioButtonMass.Checked = False Then
                mass = mass / Gravity
                rmass = rmass / Gravity
            End If
            ' The parameter checks below match the wall path case for case.
            p = LineToArray1(TextBoxParameter.Text)
            If p(0) = 0 Then
                MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                Exit Sub
            End If
            type = ComboBoxType.SelectedIndex + 1
            Select Case type
                Case 1
                    If p(0) < 1.0E-50 Then 'Negative is not allowed
                        MessageBox.Show("Stiffness can't be 0 or negative, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 2
                    zero = False
                    If UBound(p) < 2 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 2
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 3
                    zero = False
                    If UBound(p) < 9 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 9
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case 4
                    zero = False
                    If UBound(p) < 15 Then
                        MessageBox.Show("Not enough parameters, check your parameters", "Error")
                        Exit Sub
                    End If
                    For I = 0 To 15
                        If Math.Abs(p(I)) < 1.0E-50 Then
                            zero = True
                        End If
                    Next I
                    If zero Then
                        'Zero is not allowed
                        MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                        Exit Sub
                    End If
                Case Else
                    MessageBox.Show("Select your model first!", "Error")
                    Exit Sub
            End Select
            If RadioButtonIdeal.Checked Then
                Wku = -1 'Ideal - no uplift
            Else
                If IsNumeric(TextBoxKu.Text) Then
                    If CSng(TextBoxKu.Text) <= 0 Then
                        MessageBox.Show("Equivalent hold-down stiffness can't be negative!")
                        Exit Sub
                    Else
                        Wku = CSng(TextBoxKu.Text)
                    End If
                Else
                    MessageBox.Show("Equivalent hold-down stiffness must be a positive number!")
                    Exit Sub
                End If
            End If


            ' A model number above NumberofHouse maps back to SbldRecord by the same offset
            ' Initialize used.
            Select Case Nom
                Case -1
                    tempSbld.assignMass(st, mass)
                    tempSbld.assignType(st, type)
                    tempSbld.assignParameter(st, p)
                    tempSbld.assignWku(st, Wku)
                Case Else
                    SbldRecord(Nom - 1 - NumberofHouse).assignMass(st, mass)
                    SbldRecord(Nom - 1 - NumberofHouse).assignType(st, type)
                    SbldRecord(Nom - 1 - NumberofHouse).assignParameter(st, p)
                    SbldRecord(Nom - 1 - NumberofHouse).assignWku(st, Wku)
            End Select
        End If
        ' Reached only after a successful save; every failed check returns earlier and leaves the
        ' form open for correction.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Numbers are shown in two-decimal scientific notation and Update parses that text back, so
    ''' reopening a wall and pressing Update can round a stored 1234.5 to about 1230. Setting the
    ''' combo index raises SelectedIndexChanged, which sets type and the hint again to the same
    ''' values.
    ''' </summary>
    Private Sub ShowInfo(ByRef myhouse As house, ByVal myst As Integer, ByVal mywall As Integer)
        ' Any direction other than 1 is shown as Y.
        If myhouse.getwalldirection(myst, mywall) = 1 Then
            RadioButtonX.Checked = True
        Else
            RadioButtonY.Checked = True
        End If
        TextBoxLocX.Text = Format(myhouse.getwalllocx(myst, mywall), "e2")
        TextBoxLocY.Text = Format(myhouse.getwalllocy(myst, mywall), "e2")
        TextBoxMass.Text = Format(myhouse.getwallmass(myst, mywall), "e2")
        TextBoxRmass.Text = Format(myhouse.getwallrmass(myst, mywall), "e2")
        TextBoxWlength.Text = Format(myhouse.getwallLength(myst, mywall), "e2")
        TextBoxWheight.Text = Format(myhouse.getwallHeight(myst, mywall), "e2")
        If myhouse.getwallKu(myst, mywall) <= 0 Then
            RadioButtonIdeal.Checked = True
        Else
            RadioButtonKu.Checked = True
            TextBoxKu.Text = Format(myhouse.getwallKu(myst, mywall), "e2")
        End If
        ' A type below 1 leaves the combo box and parameter box untouched.
        If type >= 1 Then
            ComboBoxType.SelectedIndex = type - 1
        End If
        Dim I As Integer
        Dim paramText As String
        Select Case type
            Case 1
                Labparameter.Text = "1 parameter: K"
                ' The single parameter uses CStr, so it keeps full precision, unlike the other
                ' models.
                TextBoxParameter.Text = CStr(myhouse.getwallparameter(myst, mywall, 1))
            Case 2
                Labparameter.Text = "3 parameters: K0 Ky Dy"
                paramText = ""
                ' Getter indices start at 1, while p in ButtonUpdate starts at 0; this
                ' space-separated list is the text Update parses back.
                For I = 1 To 3
                    paramText = paramText & Format(myhouse.getwallparameter(myst, mywall, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
            Case 3
                Labparameter.Text = "10 parameters: K0 F0 F1 r1 r2 r3 r4 Xu Alpha Beta"
                paramText = ""
                For I = 1 To 10
                    paramText = paramText & Format(myhouse.getwallparameter(myst, mywall, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
            Case 4
                Labparameter.Text = "16 parameters: K0 F0 r1 Xu r2 Xu1 p1 F1m F1r DF1a DF1b pF1 pr4 r4r Beta Fur"
                paramText = ""
                For I = 1 To 16
                    paramText = paramText & Format(myhouse.getwallparameter(myst, mywall, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
        End Select
    End Sub
    ''' <summary>
    ''' Counterpart of ShowInfo for a shear-building story, filling only mass, model, parameters and
    ''' Ku; the direction, location, length and height controls keep their defaults.
    ''' </summary>
    Private Sub ShowInfoS(ByRef mySbld As ShearBld, ByVal myst As Integer)

        TextBoxMass.Text = Format(mySbld.GetMass(myst), "e2")
        If type >= 1 Then
            ComboBoxType.SelectedIndex = type - 1
        End If
        If mySbld.GetWku(myst) <= 0 Then
            RadioButtonIdeal.Checked = True
        Else
            RadioButtonKu.Checked = True
            TextBoxKu.Text = Format(mySbld.GetWku(myst), "e2")
        End If

        Dim I As Integer

        Dim paramText As String
        Select Case type
            Case 1
                Labparameter.Text = "1 parameter: K"
                TextBoxParameter.Text = CStr(mySbld.Getparameter(myst, 1))
            Case 2
                Labparameter.Text = "3 parameters: K0 Ky Dy"
                paramText = ""
                For I = 1 To 3
                    paramText = paramText & Format(mySbld.Getparameter(myst, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
            Case 3
                Labparameter.Text = "10 parameters: K0 F0 F1 r1 r2 r3 r4 Xu Alpha Beta"
                paramText = ""
                For I = 1 To 10
                    paramText = paramText & Format(mySbld.Getparameter(myst, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
            Case 4
                Labparameter.Text = "16 parameters: K0 F0 r1 Xu r2 Xu1 p1 F1m F1r DF1a DF1b pF1 pr4 r4r Beta Fur"
                paramText = ""
                For I = 1 To 16
                    paramText = paramText & Format(mySbld.Getparameter(myst, I), "e2") & " "
                Next I
                TextBoxParameter.Text = paramText
        End Select
    End Sub

    ''' <summary>
    ''' Clearing and disabling the box means a switch back to a finite Ku needs a fresh entry.
    ''' </summary>
    Private Sub RadioButtonIdeal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonIdeal.CheckedChanged
        If RadioButtonIdeal.Checked Then
            TextBoxKu.Clear()

            TextBoxKu.Enabled = False
        End If
    End Sub

    Private Sub RadioButtonKu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonKu.CheckedChanged
        If RadioButtonKu.Checked Then
            TextBoxKu.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The mass and weight handlers both fire on one switch, and each converts only in its
    ''' unchecked branch, so the values are converted exactly once: leaving mass multiplies by
    ''' Gravity here.
    ''' </summary>
    Private Sub RadioButtonMass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMass.CheckedChanged
        If RadioButtonMass.Checked Then
            'Use Mass 
            Label5.Text = "Concentrated Mass:"
            Label7.Text = "Rotational Mass:"
        Else
            'Use weight
            If IsNumeric(TextBoxMass.Text) Then
                ' Non-numeric text is left as typed and is rejected later by ButtonUpdate.
                TextBoxMass.Text = Format(CSng(TextBoxMass.Text) * Gravity, "e2")
            End If
            If IsNumeric(TextBoxRmass.Text) Then
                TextBoxRmass.Text = Format(CSng(TextBoxRmass.Text) * Gravity, "e2")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the mass handler: unchecking weight divides the shown values by Gravity, turning a
    ''' weight back into mass.
    ''' </summary>
    Private Sub RadioButtonWeight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonWeight.CheckedChanged
        If RadioButtonWeight.Checked Then
            'Use weight

            Label5.Text = "Concentrated Weight:"
            Label7.Text = "Rotational Weight:"

        Else
            'Use Mass 
            If IsNumeric(TextBoxMass.Text) Then
                TextBoxMass.Text = Format(CSng(TextBoxMass.Text) / Gravity, "e2")
            End If
            If IsNumeric(TextBoxRmass.Text) Then
                TextBoxRmass.Text = Format(CSng(TextBoxRmass.Text) / Gravity, "e2")
            End If

        End If

    End Sub

End Class
