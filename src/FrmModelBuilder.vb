''' <summary>
''' Builds a new house (tempHouse) or shear building (tempSbld) from nothing: FrmStory and FrmWall
''' edit it with ModelNo -1, and Save writes it with SaveHouseSap or SaveSbld.
''' </summary>
Public Class FrmModelBuilder
    ''' <summary>
    ''' Set only by Create, so Edit and Save keep working on the kind of model last created even if
    ''' the radio buttons are changed afterwards.
    ''' </summary>
    Dim IsHouse As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub RadioButtonHouse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonHouse.CheckedChanged
        ' The wall counts are read only when a house is created, so the box is disabled for a
        ' shear building.
        TextBoxWalls.Enabled = RadioButtonHouse.Checked
    End Sub

    ''' <summary>
    ''' Always makes new objects, since other windows set the globals to Nothing. Every wall gets
    ''' type -1, which FrmWall reads as "not yet defined", and every story an empty outline.
    ''' </summary>
    Private Sub ButtonCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreate.Click
        Dim st, i, w As Integer
        Dim nwall() As Integer
        ' Forty zeros, handed to every new wall as its parameter array.
        Dim p(39) As Single
        ' OrElse stops CInt from running on text that is not numeric; a value such as 2.6 still
        ' passes and becomes 3 stories.
        If Not IsNumeric(TextBoxStory.Text) OrElse CInt(TextBoxStory.Text) < 1 Then
            MessageBox.Show("The number of stories must be a positive number!", "Error")
            Exit Sub
        End If
        st = CInt(TextBoxStory.Text)
        If RadioButtonHouse.Checked Then
            nwall = LineToArray1Int(TextBoxWalls.Text)
            ' There must be one wall count per story. With st = 3 and "4 4", UBound is 1, which is
            ' less than 2, so the input is rejected. Extra counts beyond st are accepted, but only
            ' the first st are read below.
            If nwall Is Nothing OrElse UBound(nwall) < st - 1 Then
                MessageBox.Show("The number of wall does not cope with total story number!", "Error")
                Exit Sub
            End If
            tempHouse = New house
            tempHouse.story = st
            tempHouse.initialize()
            tempHouse.set_WallNo(nwall)
        Else
            tempSbld = New ShearBld
            tempSbld.initialize(st)
        End If
        ' The mode is fixed here, after both objects have been built, so a rejected Create leaves
        ' the previous mode and model in place.
        IsHouse = RadioButtonHouse.Checked
        TreeViewModel.Nodes.Clear()
        For i = 1 To st
            Dim stnode As TreeNode = TreeViewModel.Nodes.Add("Story" & i)
            ' Each node's Tag is {story, wall}, and a wall of 0 marks a story node;
            ' ButtonEdit_Click branches on this.
            stnode.Tag = New Integer() {i, 0}
            If IsHouse Then
                tempHouse.ClearNode(i)
                ' nwall is zero-based, so story i uses nwall(i - 1). nwall is filled only in the
                ' house branch, and the IsHouse check keeps it from being read otherwise.
                For w = 1 To nwall(i - 1)
                    tempHouse.assignwalldirection(i, w, 0)
                    tempHouse.assignwalllocx(i, w, 0)
                    tempHouse.assignwalllocy(i, w, 0)
                    tempHouse.assignwallmass(i, w, 0)
                    tempHouse.assignwallrmass(i, w, 0)
                    tempHouse.assignwalltype(i, w, -1)
                    tempHouse.assignwallparameter(i, w, p)
                    tempHouse.assignwallHeight(i, w, 0)
                    tempHouse.assignwallHoldK(i, w, 0)
                    tempHouse.assignwallLength(i, w, 0)
                    tempHouse.assignWallNailSpaceE(i, w, 0)
                    tempHouse.assignwallHoldType(i, w, 1)
                    tempHouse.assignwallKu(i, w, -1)
                    stnode.Nodes.Add("Wall" & w).Tag = New Integer() {i, w}
                Next
            End If
        Next
        TreeViewModel.ExpandAll()
        ButtonEdit.Enabled = True
        ButtonSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens FrmStory or FrmWall in edit mode for the selected node, as FrmMain's Information
    ''' button does for a loaded model.
    ''' </summary>
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If TreeViewModel.SelectedNode Is Nothing Then Exit Sub
        ' Every node gets an Integer array Tag in Create, so this cast holds for any selected
        ' node.
        Dim sel() As Integer = TreeViewModel.SelectedNode.Tag
        ' A shear-building tree has only story nodes. Each opens FrmWall with wall 0, and the
        ' location, direction and Rmass inputs are disabled.
        If Not IsHouse Then
            Dim child As FrmWall = New FrmWall
            child.Initialize(-1, sel(0), 0)
            child.CheckBoxEdit.Checked = True
            child.TextBoxLocX.Enabled = False
            child.TextBoxLocY.Enabled = False
            child.RadioButtonX.Enabled = False
            child.RadioButtonY.Enabled = False
            child.TextBoxRmass.Enabled = False
            child.Show()
        ElseIf sel(1) = 0 Then
            Dim child As FrmStory = New FrmStory
            child.initialize(-1, sel(0))
            child.CheckBox1.Checked = True
            child.Show()
        Else
            Dim child As FrmWall = New FrmWall
            child.Initialize(-1, sel(0), sel(1))
            child.CheckBoxEdit.Checked = True
            child.Show()
        End If
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim saved As Boolean
        If IsHouse Then
            SaveFileDialog1.Filter = "House model (*.sap)|*.sap"
        Else
            SaveFileDialog1.Filter = "Shear building model (*.sbd)|*.sbd"
        End If
        ' Cancelling the dialog writes nothing.
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If IsHouse Then
            saved = SaveHouseSap(SaveFileDialog1.FileName, tempHouse)
        Else
            saved = SaveSbld(SaveFileDialog1.FileName, tempSbld)
        End If
        ' Only a successful save reports back here; a False result shows no message from this
        ' form.
        If saved Then MessageBox.Show("The model is written to " & SaveFileDialog1.FileName, "Save")
    End Sub
End Class
