''' <summary>
''' A Windows form that runs a pushover analysis on a chosen house model under a load protocol read
''' from a text file. Button1 loads and plots the protocol, ButtonChoose builds the Full3Dof model
''' from the selected house record, ButtonAnalysis scales the protocol and runs the pushover, and
''' ButtonOutput writes the resulting hysteresis to an .ehy file. The flags Pload, Sload and
''' Analyzed enforce that order. The fields st and dof are set during analysis and reused by the
''' output step, so the file matches the last analyzed story and DOF. The main form's Add and Remove
''' buttons stay disabled while this form is alive.
''' </summary>
Public Class FrmSdofPush
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Protocol samples start at index 1; element 0 is never assigned and stays 0, and px(i) is
    ''' just the sample number i.
    ''' </summary>
    Dim px() As Single
    Dim py() As Single
    Dim Pmax As Single
    ''' <summary>
    ''' Pload and Sload must both be True before analysis can run, and Analyzed must be True before
    ''' output.
    ''' </summary>
    Dim Pload, Sload, Analyzed As Boolean
    Dim mymodel1 As New Full3Dof
    ''' <summary>
    ''' Set in ButtonAnalysis_Click and reused by ButtonOutput_Click.
    ''' </summary>
    Dim st, dof As Integer
    Dim uplift As Boolean
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If OpFileDiaPush.ShowDialog = DialogResult.OK Then
            Dim readfile As String = OpFileDiaPush.FileName
            Using sread As New IO.StreamReader(readfile, False)
            Dim strTest As String = sread.ReadLine
            Dim i As Integer = 1
            Dim maxdiff As Single = 0
            ' Reading stops at the first blank line or at end of file, where ReadLine gives
            ' Nothing and compares equal to "".
            While (strTest <> "")
                ReDim Preserve px(i)
                ReDim Preserve py(i)
                py(i) = CType(strTest, Single)
                px(i) = i
                maxdiff = Math.Max(maxdiff, Math.Abs(py(i) - py(i - 1)))
                i = i + 1
                strTest = sread.ReadLine
            End While
            Pmax = ArrayAbsMax(py)

            'Display the protocol in the box
            PictureBoxProtocol.Refresh()
            Dim mypen As New Pen(Color.White)
            ' After the loop, i is one past the last sample, so the x range runs 5% beyond the
            ' data. The y range is symmetric about zero.
            Module_Display.LpPlot(PictureBoxProtocol, mypen, px, py, 0, CSng(i * 1.05), -Pmax, Pmax)
            Labelinfo.Text = "Info: The protocol maximum is " & Format(Pmax, "f2") & ", the maximum step is " & Format(maxdiff, "e2") & "."

            Pload = True
            End Using
        End If

    End Sub


    Private Sub FrmSdofPush_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If NumberofHouse = 0 Then
            ComboBoxStructure.Text = "No House model available..."
            ButtonChoose.Enabled = False
        Else
            Dim tmp As Integer = 1
            ' Items are listed in HouseRecord order, so SelectedIndex n maps to HouseRecord(n).
            For tmp = 1 To NumberofHouse
                ComboBoxStructure.Items.Add("House" & tmp)
            Next
        End If

        Pload = False
        Sload = False
        Analyzed = False
        ' These are re-enabled in FrmSdofPush_Disposed.
        FrmMain.DefInstance.ButtonAdd.Enabled = False
        FrmMain.DefInstance.ButtonRemove.Enabled = False
    End Sub

    Private Sub ButtonChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChoose.Click
        Dim tmp As Integer = ComboBoxStructure.SelectedIndex + 1
        ' This local loop counter shadows the field st, so filling the story list leaves the field
        ' unchanged.
        Dim st As Integer
        ' With no selection, SelectedIndex is -1 and tmp is 0, which fails this check.
        If (tmp <= NumberofHouse And tmp > 0) Then
            mymodel1.Construct(HouseRecord(tmp - 1))

            ComboBoxSt.Items.Clear()
            For st = 1 To HouseRecord(tmp - 1).story
                ComboBoxSt.Items.Add(st)
            Next
            TextBox1.Text = ComboBoxStructure.Text
            TextBoxOut.Text = ComboBoxStructure.Text
            Sload = True
        Else
            MessageBox.Show("Model loading error!", "Try again")
            Exit Sub
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            TextBoxMax.Enabled = True
        Else
            TextBoxMax.Enabled = False
            TextBoxMax.Text = ""
        End If
    End Sub

    Private Sub ButtonAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnalysis.Click
        If Pload = False Then
            System.Windows.Forms.MessageBox.Show("Load protocol first", "Error")
            Exit Sub
        End If
        If Sload = False Then
            System.Windows.Forms.MessageBox.Show("Choose Structure first", "Error")
            Exit Sub
        End If
        ' The element state is reset before each run, so repeated analyses start fresh.
        mymodel1.InitializeElement()
        Dim scale() As Single
        ReDim scale(UBound(py))
        Dim p As Integer
        Dim substep As Integer

        If CheckBox1.Checked = True Then
            If IsNumeric(TextBoxMax.Text) Then
                For p = 0 To UBound(py)
                    ' The protocol is rescaled so that its peak equals the entered maximum. With
                    ' Pmax 2 and a maximum of 10, a sample of 1 becomes 5.
                    scale(p) = py(p) / Pmax * CType(TextBoxMax.Text, Single)
                Next
            Else
                MessageBox.Show("Max must be a number!", "Error")
                Exit Sub
            End If
        Else
            For p = 0 To UBound(py)
                scale(p) = py(p)
            Next
        End If
        If IsNumeric(ComboBoxSt.Text) Then
            st = CType(ComboBoxSt.Text, Integer)
        Else
            MessageBox.Show("Choose a story first!", "Error")
            Exit Sub
        End If
        If ComboBoxDof.SelectedIndex > -1 Then
            ' DOF numbers are 1-based positions in ComboBoxDof.
            dof = ComboBoxDof.SelectedIndex + 1
        Else
            MessageBox.Show("Choose a Dof first!", "Error")
            Exit Sub
        End If
        If IsNumeric(ComboBoxStep.Text) Then
            substep = CType(ComboBoxStep.Text, Integer)
        Else
            MessageBox.Show("Choose a substep first!", "Error")
            Exit Sub
        End If

        If CheckBoxUp.Checked = True Then
            uplift = True
        Else
            uplift = False
        End If
        mymodel1.Pushover(scale, st, dof, substep, PBarAns, uplift)
        ' The same story and DOF are passed for both pairs of arguments.
        mymodel1.PushHysPlot(st, dof, st, dof, PictureBoxHys)
        ButtonOutput.Enabled = True
        Analyzed = True


    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        ' Disposing the form fires FrmSdofPush_Disposed, which restores the main form's buttons.
        Me.Dispose()
    End Sub

    Private Sub Buttoncanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttoncanel.Click
        Me.Dispose()
    End Sub

    Private Sub ButtonOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutput.Click
        If Analyzed = False Then
            MessageBox.Show("Must analyze your model first!", "Error")
            Exit Sub
        End If
        Dim fn As String
        If TextBoxOut.Text <> "" Then
            fn = TextBoxOut.Text
        Else
            MessageBox.Show("Must have a file name!", "Error")
            Exit Sub
        End If
        ' The shared CurrentPath is itself changed to end with a backslash.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then
            CurrentPath = CurrentPath & "\"
        End If
        ' ".ehy" is added unless the name already ends with it. For example, "run1" becomes
        ' CurrentPath\run1.ehy.
        If fn.Length < 4 OrElse fn.Substring(fn.Length - 4, 4) <> ".ehy" Then
            fn = CurrentPath & fn & ".ehy"
        Else
            fn = CurrentPath & fn
        End If
        Labdebug.Text = fn
        mymodel1.PushHysToFile(st, dof, st, dof, fn)
        MessageBox.Show("File successfully written to (" & fn & ") !", "Done")

    End Sub

    Private Sub FrmSdofPush_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FrmMain.DefInstance.ButtonAdd.Enabled = True
        ' Remove is enabled only when at least one house or other building exists.
        If NumberofHouse + NumberofSbld > 0 Then
            FrmMain.DefInstance.ButtonRemove.Enabled = True
        End If

    End Sub
End Class
