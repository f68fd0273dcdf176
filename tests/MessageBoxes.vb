''' <summary>
''' Answers the message boxes that the program's windows show on a test's path: a WinForms timer,
''' which keeps running inside a message box's modal loop, closes each one and keeps its text.
''' A file dialog is answered with FileName, typed and opened as a user does.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable
    Private WithEvents Tick As New Timer With {.Interval = 20}
    Public ReadOnly Texts As New List(Of String)
    Public FileName As String

    Public Sub New()
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType().Name.Contains("MessageBox") Then
                ' Mono's message box draws its text itself and keeps it in a private field.
                Texts.Add(f.Text & ": " & String.Join(" ", (From fi In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) Where fi.FieldType Is GetType(String) Select CStr(fi.GetValue(f))).ToArray()))
                f.Close()
                Exit For
            End If
            If FileName IsNot Nothing AndAlso f.GetType().FullName.Contains("CommonDialog") Then
                ' Mono's file dialog is a form; its file-name box is the plain combo box one can type in.
                Dim controls As New List(Of Control)({f})
                Dim i As Integer = 0
                While i < controls.Count
                    controls.AddRange(controls(i).Controls.Cast(Of Control)())
                    i += 1
                End While
                controls.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                CType(controls.First(Function(c) TypeOf c Is Button AndAlso c.Text = "Open"), Button).PerformClick()
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Stop()
    End Sub
End Class
