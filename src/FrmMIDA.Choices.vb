' Builds a list of earthquake intensity entries and tracks related options for the dialog. The
' user types values into the Ax/Ay/Az boxes. Each entry is validated and appended to ListBoxA as
' formatted text, and the list can then be reordered or pruned. CheckBoxNS and CheckBoxOri switch
' between a single-value mode, where only Ax is used, and a three-component mode; changing either
' clears the list, so it holds entries made in one mode. Either button disposes the form, and the
' Disposed handler then re-enables a group box on the main form.
Partial Public Class FrmMIDA
    Inherits System.Windows.Forms.Form

#Region "Form Controls"
    ''' <summary>
    ''' Done and Cancel run the same code; nothing in these handlers tells them apart.
    ''' </summary>
    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        Me.Dispose()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Dispose()
    End Sub

    Private Sub FrmMIDA_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' This runs on every disposal, so the main form's group box is re-enabled however the
        ' dialog closes.
        FrmMain.DefInstance.GroupBoxSa.Enabled = True
    End Sub

    Private Sub FrmMIDA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caption follows the shared flag PubSpace.UsePga and is set once, when the form
        ' loads.
        If PubSpace.UsePga = False Then
            GroupBox6.Text = "Earthquake scaling Sa(g)"
        Else
            GroupBox6.Text = "Earthquake scaling PGA(g)"
        End If
    End Sub

    Private Sub CheckBoxNS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNS.CheckedChanged
        If CheckBoxNS.Checked = True Then
            ListBoxA.Items.Clear()
            Button1.Enabled = False
            ' If CheckBoxOri was unchecked, checking it here also fires its own CheckedChanged
            ' handler, which clears the Ax/Ay/Az boxes.
            CheckBoxOri.Checked = True
            CheckBoxOri.Enabled = False
            ListBoxA.Enabled = False
            TextBoxAx.Enabled = False
            TextBoxAy.Enabled = False
            TextBoxAz.Enabled = False
        Else
            ListBoxA.Items.Clear()
            Button1.Enabled = True
            CheckBoxOri.Checked = True
            CheckBoxOri.Enabled = True
            ListBoxA.Enabled = True
            TextBoxAx.Enabled = True
            ' Ay and Az stay disabled because CheckBoxOri has just been forced on, which is
            ' single-value mode.
            TextBoxAy.Enabled = False
            TextBoxAz.Enabled = False
        End If
    End Sub


    Private Sub CheckBoxOri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOri.CheckedChanged
        ListBoxA.Items.Clear()

        If CheckBoxOri.Checked = True Then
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


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim XValue As Single
        Dim YValue As Single
        Dim ZValue As Single

        If IsNumeric(TextBoxAx.Text) = False Then
            MessageBox.Show("Invalid Intensity value (Ax).", "Try again")
            Exit Sub
        End If
        ' Negative Ax is rejected, but zero is accepted in single-value mode.
        If CSng(TextBoxAx.Text) < 0 Then
            MessageBox.Show("Invalid Intensity value (Ax).", "Try again")
            Exit Sub
        End If

        If CheckBoxOri.Checked = True Then
            XValue = CSng(TextBoxAx.Text)
            ' Y and Z are set to -1 in single-value mode, and only Ax is written to the list, in
            ' scientific notation with two decimals.
            YValue = -1.0
            ZValue = -1.0
            ListBoxA.Items.Add(Format(XValue, "e2"))
        Else
            ' A blank Ay or Az defaults to 0, so one nonzero component is enough; the check below
            ' rejects the case where all three are zero.
            If TextBoxAy.Text = "" Then
                TextBoxAy.Text = "0"
            End If
            If TextBoxAz.Text = "" Then
                TextBoxAz.Text = "0"
            End If
            If IsNumeric(TextBoxAy.Text) = False Then
                MessageBox.Show("Invalid Intensity value (Ay).", "Try again")
                Exit Sub
            End If
            If IsNumeric(TextBoxAz.Text) = False Then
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

            XValue = CSng(TextBoxAx.Text)
            YValue = CSng(TextBoxAy.Text)
            ZValue = CSng(TextBoxAz.Text)

            If XValue = 0.0 And YValue = 0.0 And ZValue = 0.0 Then
                MessageBox.Show("Invalid Intensity values.", "Try again")
                Exit Sub
            End If

            ' The three components are joined with two spaces, always in X, Y, Z order.
            ListBoxA.Items.Add(Format(XValue, "e2") & "  " & Format(YValue, "e2") & "  " & Format(ZValue, "e2"))
        End If

        ' The inputs are cleared only after a successful add; each validation failure exits
        ' earlier and leaves the text for correction.
        TextBoxAx.Text = ""
        TextBoxAy.Text = ""
        TextBoxAz.Text = ""

        TextBoxAx.Focus()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Removing SelectedItem again and again deletes every selected entry, and the loop stops
        ' once the selection is empty.
        Do While ListBoxA.SelectedItems.Count > 0
            ListBoxA.Items.Remove(ListBoxA.SelectedItem)
        Loop
    End Sub

    Private Sub ListBoxA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxA.SelectedIndexChanged
        ' Any selection change enables Button2; nothing here disables it again.
        Button2.Enabled = True
    End Sub

    Private Sub ButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp.Click
        Dim K1 As Integer
        Dim K As Integer
        Dim SaveGroup As String

        K1 = ListBoxA.Items.Count
        K = ListBoxA.SelectedIndex

        ' No selection (K = -1) or the top item (K = 0) cannot move up.
        If K <= 0 Or K > K1 - 1 Then Exit Sub

        If K1 <= 1 Then Exit Sub

        SaveGroup = CStr(ListBoxA.Items(K))

        ' Moving an item up swaps the selected entry with the one above it.
        ListBoxA.Items(K) = ListBoxA.Items(K - 1)
        ListBoxA.Items(K - 1) = SaveGroup
    End Sub

    Private Sub ButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDown.Click
        Dim K1 As Integer
        Dim K As Integer
        Dim SaveGroup As String

        K1 = ListBoxA.Items.Count
        K = ListBoxA.SelectedIndex

        ' No selection or the last item exits here; for example, with 3 items only indices 0 and 1
        ' can move down.
        If K < 0 Or K > K1 - 2 Then Exit Sub

        If K1 <= 1 Then Exit Sub

        SaveGroup = CStr(ListBoxA.Items(K))

        ListBoxA.Items(K) = ListBoxA.Items(K + 1)
        ListBoxA.Items(K + 1) = SaveGroup
    End Sub

    Private Sub CheckBoxWriteE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxWriteE.CheckedChanged
        If CheckBoxWriteE.Checked = True Then
            ' WriteE is reassigned on every change so it always matches the checkbox.
            WriteE = True
        Else
            WriteE = False
        End If
    End Sub

#End Region

End Class
