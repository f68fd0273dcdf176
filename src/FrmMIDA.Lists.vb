' Keeps two lists of file paths on the form: structure model files and biaxial earthquake
' acceleration files. Each add button opens the shared OpFileDiaMida dialog with its own filter
' and appends every path the user picks. Each remove button deletes all selected entries from its
' list. Selecting an entry enables that list's remove button.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class FrmMIDA
    Inherits System.Windows.Forms.Form

    Private Sub ListBoxStructure_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBoxStructure.SelectedIndexChanged
        ButtonRemove.Enabled = True
    End Sub

    Private Sub ButtonAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonAdd.Click
        Dim ObjItem As Object
        Dim StrName As System.Array
        Dim I As Integer

        ' The dialog is shared with ButtonLoadEq_Click, which sets its own filter, so the filter
        ' is reset before each use.
        OpFileDiaMida.Filter = "SAPWood house model|*.sap|SAPWood shearbuilding|*.sbd|All file|*.*"
        If OpFileDiaMida.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            StrName = OpFileDiaMida.FileNames
            For I = 0 To UBound(StrName)
                ObjItem = CStr(StrName.GetValue(I))
                ListBoxStructure.Items.Add(ObjItem)
            Next I
        End If
    End Sub

    Private Sub ButtonRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonRemove.Click
        ' Each pass removes the first selected item, which shrinks SelectedItems. Three selected
        ' entries take three passes, and the loop ends when none remain.
        Do While ListBoxStructure.SelectedItems.Count > 0
            ListBoxStructure.Items.Remove(ListBoxStructure.SelectedItem)
        Loop
    End Sub

    Private Sub ButtonLoadEq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonLoadEq.Click
        Dim StrName As System.Array
        Dim I As Integer
        Dim ObjItem As Object

        OpFileDiaMida.Filter = "Biaxial earthquake accel file|*.eq2"
        If OpFileDiaMida.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            StrName = OpFileDiaMida.FileNames
            For I = 0 To UBound(StrName)
                ObjItem = CStr(StrName.GetValue(I))
                ListBoxEq.Items.Add(ObjItem)
            Next
        End If
    End Sub

    Private Sub ButtonRemoveEq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonRemoveEq.Click
        Do While ListBoxEq.SelectedItems.Count > 0
            ListBoxEq.Items.Remove(ListBoxEq.SelectedItem)
        Loop
    End Sub

    ''' <summary>
    ''' Same rule as the structure list: removal becomes available once an entry is picked.
    ''' </summary>
    Private Sub ListBoxEq_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBoxEq.SelectedIndexChanged
        ButtonRemoveEq.Enabled = True
    End Sub

End Class
