''' <summary>
''' Answers the message boxes that the program's windows show on a test's path: a WinForms timer,
''' which keeps running inside a message box's modal loop, closes each one and keeps its text.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable
    Private WithEvents Tick As New Timer With {.Interval = 20}
    Public ReadOnly Texts As New List(Of String)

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
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Stop()
    End Sub
End Class
