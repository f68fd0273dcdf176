''' <summary>
''' Main MDI window that keeps the list of loaded structural models and opens each analysis or tool
''' window as a child. House models (.sap or .dat) and shear-building models (.sbd) are loaded into
''' the shared arrays HouseRecord/LoadedFnameH and SbldRecord/LoadedFnameS, with NumberofHouse and
''' NumberofSbld counting the filled slots. After every load or removal, updateWorkSpace rebuilds
''' the tree from those arrays and tags each node with a (model, story, wall) triple. ButtonRemove
''' and ButtonInfo read that triple back to find the record. The Sa/PGA controls write UsePga, SaTn
''' and SaDratio before most analysis windows open, and the unit radio buttons set Gravity.
''' </summary>
Public Class FrmMain

    Public Sub New()
        ' The tree is built here, before FrmMain_Load resets the model counters to zero, so it
        ' shows whatever those shared counters hold at construction time.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        updateWorkSpace()
        ' The starting working folder is the root of drive C until the user picks another one with
        ' ButtonChangeDir.
        CurrentPath = "C:\"
        Me.LabCurrentDir.Text = CurrentPath
    End Sub

    ''' <summary>
    ''' Backing field for DefInstance; it holds the single form that the property hands out.
    ''' </summary>
    Private Shared CurrentInstance As FrmMain
    ''' <summary>
    ''' Lazily creates one FrmMain on the first read and returns the same object on every later
    ''' read, unless a caller replaces it through the setter.
    ''' </summary>
    Public Shared Property DefInstance() As FrmMain
        Get
            If CurrentInstance Is Nothing Then
                CurrentInstance = New FrmMain()
            End If
            ' Assigning to the property name inside its own getter sets the value the getter
            ' returns.
            DefInstance = CurrentInstance
        End Get
        Set(ByVal Value As FrmMain)
            CurrentInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' File-menu load, with the same steps as ButtonAdd_Click. The last three characters of the
    ''' chosen path pick the loader, compared in lower case, so "Model.SAP" goes to the "sap"
    ''' branch.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim order As String, TextFound As String
        Dim isLoaded As Boolean = False

        If OpFileDiaMain.ShowDialog = DialogResult.OK Then
            TextFound = OpFileDiaMain.FileName
            order = TextFound.Substring(TextFound.Length - 3)
            Select Case order.ToLower
                Case "sap"
                    ' The arrays grow by one slot at index NumberofHouse, but the counter only
                    ' rises on success. A failed load therefore leaves a spare slot that the next
                    ' load overwrites, and that slot never shows in the tree, which only walks up
                    ' to the counter.
                    ReDim Preserve HouseRecord(NumberofHouse)
                    ReDim Preserve LoadedFnameH(NumberofHouse)
                    LoadedFnameH(NumberofHouse) = TextFound
                    HouseRecord(NumberofHouse) = New house
                    isLoaded = HouseRecord(NumberofHouse).LoadfromSap(TextFound)
                    If isLoaded Then
                        NumberofHouse = NumberofHouse + 1
                    End If
                Case "dat"
                    ReDim Preserve HouseRecord(NumberofHouse)
                    ReDim Preserve LoadedFnameH(NumberofHouse)
                    LoadedFnameH(NumberofHouse) = TextFound
                    HouseRecord(NumberofHouse) = New house
                    ' UBound(HouseRecord) equals NumberofHouse here, because the array was just
                    ' resized to that upper bound, so this is the new empty house.
                    isLoaded = LoadHouseDat(TextFound, HouseRecord(UBound(HouseRecord)))
                    If isLoaded Then
                        NumberofHouse = NumberofHouse + 1
                    End If
                Case "sbd"
                    ReDim Preserve SbldRecord(NumberofSbld)
                    ReDim Preserve LoadedFnameS(NumberofSbld)
                    LoadedFnameS(NumberofSbld) = TextFound
                    SbldRecord(NumberofSbld) = New ShearBld()
                    ' As with houses, UBound points at the freshly created ShearBld slot, and
                    ' NumberofSbld only advances when LoadSbld reports success.
                    isLoaded = LoadSbld(TextFound, SbldRecord(UBound(SbldRecord)))
                    If isLoaded Then
                        NumberofSbld = NumberofSbld + 1
                    End If
                ' isLoaded stays False in this branch, so an unknown extension also shows the
                ' "Fail to load" message below, for two messages in all.
                Case Else
                    MessageBox.Show("Not a model file! Try again", "Loading error")
            End Select
            If Not isLoaded Then
                MessageBox.Show("Fail to load, please check your file", "Loading error")
            Else
                ' The tree is rebuilt only when a model was actually added.
                updateWorkSpace()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the single-earthquake window. In Sa mode (UsePga False), both period and damping-ratio
    ''' boxes must parse as numbers before their text is copied into SaTn and SaDratio. Otherwise
    ''' the window does not open.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        ' Disabling the Sa/PGA group locks the scaling choice once an analysis window is open, so
        ' the child always sees the same UsePga, SaTn and SaDratio.
        GroupBoxSa.Enabled = False
        Dim ChildFormEQ As FrmSingleEq = New FrmSingleEq
        ChildFormEQ.MdiParent = Me
        'turn to "use Sa" mode
        If UsePga = False Then
            ' The child's axis labels are relabelled to Sa only in Sa mode; in PGA mode the labels
            ' the child was built with are left unchanged.
            ChildFormEQ.Label1.Text = "(g) in X (Sa)"
            ChildFormEQ.Label2.Text = "(g) in Y (Sa)"
            ChildFormEQ.Label13.Text = "(g) in Z (Sa)"

        End If
        ChildFormEQ.Show()
    End Sub

    ''' <summary>
    ''' Startup defaults: no models, no earthquakes, and gravity in US units, which is 386.4 in/s²
    ''' and matches RioButtonUs.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumberofHouse = 0
        NumberofSbld = 0
        numberofEQ = 0
        Gravity = 386.4
    End Sub


    ''' <summary>
    ''' Rebuilds the workspace tree from the shared model arrays. Houses come first, then shear
    ''' buildings, and each node's Tag holds a 3-element Object array: model number (1-based across
    ''' houses then shear buildings), story number (0 on a model node), and wall number (0 on model
    ''' and story nodes). For example, with two houses loaded, the first shear building's nodes
    ''' carry Tag(0) = 3.
    ''' </summary>
    Private Sub updateWorkSpace()
        Dim i, j As Integer
        Dim strTemp As String

        TreeViewWspace.Nodes.Clear()
        ' With nothing loaded, a placeholder node with no Tag is shown and the method returns
        ' before the button code at its end. That is why ButtonRemove disables the buttons itself
        ' after emptying the list.
        If (NumberofHouse + NumberofSbld) = 0 Then
            TreeViewWspace.Nodes.Add("No model loaded...")
            Exit Sub
        End If
        ' These jagged arrays only keep node references while the tree is built; the tree itself
        ' owns the nodes afterwards.
        Dim modelname(NumberofHouse + NumberofSbld - 1) As TreeNode
        Dim storyname(NumberofHouse + NumberofSbld - 1)() As TreeNode
        ' Walls are only built for houses, so this array is sized by the house count. With zero
        ' houses it is a valid empty array.
        Dim wallname(NumberofHouse - 1)()() As TreeNode

        For i = 1 To NumberofHouse
            strTemp = GetFilename(LoadedFnameH(i - 1))
            modelname(i - 1) = TreeViewWspace.Nodes.Add("House" & i & "(" & strTemp & ")")
            modelname(i - 1).Tag = New Object(2) {}
            modelname(i - 1).Tag(0) = i
            modelname(i - 1).Tag(1) = 0
            modelname(i - 1).Tag(2) = 0

            ' Each house gets one story slot per story, and each story gets one wall slot per wall
            ' from get_WallNo(j), where j is 1-based.
            ReDim storyname(i - 1)(HouseRecord(i - 1).story - 1)
            wallname(i - 1) = New TreeNode(HouseRecord(i - 1).story - 1)() {}
            For j = 1 To HouseRecord(i - 1).story
                storyname(i - 1)(j - 1) = modelname(i - 1).Nodes.Add("Story" & j)
                storyname(i - 1)(j - 1).Tag = New Object(2) {}
                storyname(i - 1)(j - 1).Tag(0) = i
                storyname(i - 1)(j - 1).Tag(1) = j
                storyname(i - 1)(j - 1).Tag(2) = 0

                ReDim wallname(i - 1)(j - 1)(HouseRecord(i - 1).get_WallNo(j) - 1)
                Dim wl As Integer
                For wl = 1 To HouseRecord(i - 1).get_WallNo(j)
                    wallname(i - 1)(j - 1)(wl - 1) = storyname(i - 1)(j - 1).Nodes.Add("Wall" & wl)
                    wallname(i - 1)(j - 1)(wl - 1).Tag = New Object(2) {}
                    wallname(i - 1)(j - 1)(wl - 1).Tag(0) = i
                    wallname(i - 1)(j - 1)(wl - 1).Tag(1) = j
                    wallname(i - 1)(j - 1)(wl - 1).Tag(2) = wl
                Next
            Next
        Next
        ' Shear-building nodes are placed after all houses in modelname and storyname, offset by
        ' NumberofHouse. They get story children but no wall children.
        For i = 1 To NumberofSbld
            strTemp = GetFilename(LoadedFnameS(i - 1))
            modelname(NumberofHouse + i - 1) = TreeViewWspace.Nodes.Add("Sbld" & i & "(" & strTemp & ")")
            modelname(NumberofHouse + i - 1).Tag = New Object(2) {}
            modelname(NumberofHouse + i - 1).Tag(0) = NumberofHouse + i
            modelname(NumberofHouse + i - 1).Tag(1) = 0
            modelname(NumberofHouse + i - 1).Tag(2) = 0

            ReDim storyname(NumberofHouse + i - 1)(SbldRecord(i - 1).story - 1)

            For j = 1 To SbldRecord(i - 1).story

                storyname(NumberofHouse + i - 1)(j - 1) = modelname(NumberofHouse + i - 1).Nodes.Add("Story" & j)
                storyname(NumberofHouse + i - 1)(j - 1).Tag = New Object(2) {}
                storyname(NumberofHouse + i - 1)(j - 1).Tag(0) = NumberofHouse + i
                storyname(NumberofHouse + i - 1)(j - 1).Tag(1) = j
                storyname(NumberofHouse + i - 1)(j - 1).Tag(2) = 0
            Next
        Next
        If (NumberofHouse + NumberofSbld) = 0 Then
            Me.ButtonRemove.Enabled = False
            Me.ButtonInfo.Enabled = False
        Else
            Me.ButtonRemove.Enabled = True
            Me.ButtonInfo.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' End stops the whole application at once instead of just closing this form.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        End
    End Sub

    ''' <summary>
    ''' Only a confirmed folder choice replaces CurrentPath; cancelling keeps the previous folder
    ''' and label.
    ''' </summary>
    Private Sub ButtonChangeDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChangeDir.Click
        If FolderDiaMain.ShowDialog = DialogResult.OK Then
            CurrentPath = FolderDiaMain.SelectedPath
            Me.LabCurrentDir.Text = CurrentPath
        End If
    End Sub

    ''' <summary>
    ''' SI units: gravity in m/s². The handler runs on every change of this radio button, whether it
    ''' is being checked or unchecked, so the value finally kept comes from whichever unit handler
    ''' runs last.
    ''' </summary>
    Private Sub RioButtonSi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RioButtonSi.CheckedChanged
        Gravity = 9.8
    End Sub

    ''' <summary>
    ''' US units: gravity in in/s², the same value FrmMain_Load sets.
    ''' </summary>
    Private Sub RioButtonUs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RioButtonUs.CheckedChanged
        Gravity = 386.4
    End Sub

    ''' <summary>
    ''' Opens the IDA window after the same Sa-mode number check as the earthquake menu. The child's
    ''' scaling group caption is set for both modes.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        GroupBoxSa.Enabled = False
        Dim ChildFormIda As FrmIDA = New FrmIDA
        ChildFormIda.MdiParent = Me
        'turn to "use Sa" mode
        If UsePga = False Then
            ChildFormIda.GroupBox6.Text = "Earthquake scaling Sa(g)"
        Else
            ChildFormIda.GroupBox6.Text = "Earthquake scaling PGA(g)"
        End If
        ChildFormIda.Show()
    End Sub

    ''' <summary>
    ''' Closing the main window ends the process, which also closes all child windows.
    ''' </summary>
    Private Sub FrmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub

    ''' <summary>
    ''' Opens the model builder after a notice about which model formats it supports.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim ChildFormModelBuilder As FrmModelBuilder = New FrmModelBuilder
        MessageBox.Show("The model builder is only for V1.0 models." & vbCrLf & _
        "V2.0 (Triaxial) model can be developed by adding in hold-down information to the V1.0 *.SAP file with a text editor." & vbCrLf & _
        "The Format instruction for All models is in a separate Excel file distributed together with SAPWood V2.0." & vbCrLf & _
        "It is suggested that the users build ALL model files using a text editor following the Format instructions.")
        ChildFormModelBuilder.MdiParent = Me
        ChildFormModelBuilder.Show()
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim ChildFormNonlinear As FrmSdofPush = New FrmSdofPush
        ChildFormNonlinear.MdiParent = Me
        ChildFormNonlinear.Show()
    End Sub

    ''' <summary>
    ''' Toolbar counterpart of the File-menu load. It follows the same rules: the extension picks
    ''' the loader, the counter rises only on success, and the tree is rebuilt only after a
    ''' successful load.
    ''' </summary>
    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        Dim order As String, TextFound As String
        Dim isLoaded As Boolean = False

        If OpFileDiaMain.ShowDialog = DialogResult.OK Then
            TextFound = OpFileDiaMain.FileName
            order = TextFound.Substring(TextFound.Length - 3)
            Select Case order.ToLower
                Case "sap"
                    ReDim Preserve HouseRecord(NumberofHouse)
                    ReDim Preserve LoadedFnameH(NumberofHouse)
                    LoadedFnameH(NumberofHouse) = TextFound
                    HouseRecord(NumberofHouse) = New house
                    ' Add model loads .sap through the house's own LoadfromSap, as the File menu does.
                    isLoaded = HouseRecord(NumberofHouse).LoadfromSap(TextFound)
                    If isLoaded Then
                        NumberofHouse = NumberofHouse + 1
                    End If
                Case "dat"
                    ReDim Preserve HouseRecord(NumberofHouse)
                    ReDim Preserve LoadedFnameH(NumberofHouse)
                    LoadedFnameH(NumberofHouse) = TextFound
                    HouseRecord(NumberofHouse) = New house
                    isLoaded = LoadHouseDat(TextFound, HouseRecord(UBound(HouseRecord)))
                    If isLoaded Then
                        NumberofHouse = NumberofHouse + 1
                    End If
                Case "sbd"
                    ReDim Preserve SbldRecord(NumberofSbld)
                    ReDim Preserve LoadedFnameS(NumberofSbld)
                    LoadedFnameS(NumberofSbld) = TextFound
                    SbldRecord(NumberofSbld) = New ShearBld()
                    isLoaded = LoadSbld(TextFound, SbldRecord(UBound(SbldRecord)))
                    If isLoaded Then
                        NumberofSbld = NumberofSbld + 1
                    End If
                Case Else
                    MessageBox.Show("Not a model file! Try again", "Loading error")
            End Select
            If Not isLoaded Then
                MessageBox.Show("Fail to load, please check your file", "Loading error")
            Else
                updateWorkSpace()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes a whole model selected in the tree. The model, story and wall triple comes from the
    ''' node's Tag, and only model nodes (story and wall both 0) are accepted.
    ''' </summary>
    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        Dim pos(2) As Integer
        Dim i As Integer, j As Integer
        ' Checking the model count first also stops the code from reading the Tag of the untagged
        ' "No model loaded..." placeholder node.
        If (NumberofHouse + NumberofSbld) = 0 Or TreeViewWspace.SelectedNode Is Nothing Then
            Exit Sub
        End If

        For i = 0 To 2
            pos(i) = TreeViewWspace.SelectedNode.Tag(i)
        Next
        If pos(2) <> 0 Or pos(1) <> 0 Then
            MessageBox.Show("Cannot remove single Story/Wall! Please select a model to remove.", "Error")
            Exit Sub
        End If
        Dim k As Integer = 0
        ' Model numbers up to NumberofHouse are houses; larger numbers are shear buildings, offset
        ' by the house count.
        If pos(0) <= NumberofHouse Then
            'remove house
            j = pos(0)
            ' The temporary arrays hold exactly one fewer entry. With a single house, the bound is
            ' -1, which makes an empty array.
            Dim newhouse(NumberofHouse - 2) As house
            Dim newfname(NumberofHouse - 2) As String
            ' Copies every house except the selected 1-based index j, keeping order. For example,
            ' removing house 2 of 3 keeps old slots 0 and 2 as new slots 0 and 1.
            For i = 1 To NumberofHouse
                If j <> i Then
                    newhouse(k) = HouseRecord(i - 1)
                    newfname(k) = LoadedFnameH(i - 1)
                    k = k + 1
                End If
            Next
            NumberofHouse = NumberofHouse - 1
            ' The shared arrays are resized to the new count and refilled. When the last house
            ' goes, they are set to Nothing and later loads start again from index 0.
            If NumberofHouse > 0 Then
                ReDim HouseRecord(NumberofHouse - 1)
                ReDim LoadedFnameH(NumberofHouse - 1)
                For i = 0 To NumberofHouse - 1
                    HouseRecord(i) = newhouse(i)
                    LoadedFnameH(i) = newfname(i)
                Next
            Else
                HouseRecord = Nothing
                LoadedFnameH = Nothing
            End If
        Else
            'remove sbld
            j = pos(0) - NumberofHouse
            Dim newsbld(NumberofSbld - 2) As ShearBld
            Dim newfname(NumberofSbld - 2) As String
            For i = 1 To NumberofSbld
                If j <> i Then
                    newsbld(k) = SbldRecord(i - 1)
                    newfname(k) = LoadedFnameS(i - 1)
                    k = k + 1
                End If
            Next
            NumberofSbld = NumberofSbld - 1
            ' When the last shear building is removed, SbldRecord and LoadedFnameS keep their old
            ' contents. NumberofSbld = 0 still makes the tree and the next load ignore those
            ' entries.
            If NumberofSbld > 0 Then
                ReDim SbldRecord(NumberofSbld - 1)
                ReDim LoadedFnameS(NumberofSbld - 1)
                For i = 0 To NumberofSbld - 1
                    SbldRecord(i) = newsbld(i)
                    LoadedFnameS(i) = newfname(i)
                Next
            End If
        End If
        ' Model numbers in the rebuilt tree are renumbered, so Tags read before the removal no
        ' longer match.
        updateWorkSpace()
        ' Needed because updateWorkSpace returns early on an empty workspace without touching the
        ' buttons.
        If (NumberofHouse + NumberofSbld) = 0 Then
            Me.ButtonRemove.Enabled = False
            Me.ButtonInfo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows details for the selected tree node, using its Tag to choose a message, a story window
    ''' or a wall window.
    ''' </summary>
    Private Sub ButtonInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInfo.Click
        Dim wh As Integer, st As Integer, wl As Integer
        Dim sbld As Boolean = False

        If (NumberofHouse + NumberofSbld) = 0 Or TreeViewWspace.SelectedNode Is Nothing Then
            Exit Sub
        End If
        wh = TreeViewWspace.SelectedNode.Tag(0)
        st = TreeViewWspace.SelectedNode.Tag(1)
        wl = TreeViewWspace.SelectedNode.Tag(2)
        ' Shear-building nodes have no walls, so the wall index is forced to 0 and they take the
        ' story path below.
        If wh > NumberofHouse Then
            sbld = True
            wl = 0
        End If
        If wl = 0 Then
            If st = 0 Then 'pop out house basic info only
                If sbld Then
                    ' Converts the global model number back to a 0-based shear-building index. For
                    ' example, with 2 houses, model 3 reads LoadedFnameS(0).
                    MessageBox.Show("This is a Shear building model loaded from " & LoadedFnameS(wh - NumberofHouse - 1) & ".", "Basic Information")
                Else
                    MessageBox.Show("This is a House model loaded from " & LoadedFnameH(wh - 1) & ".", "Basic Information")
                End If
            Else 'pop out story basic info only
                If sbld Then
                    ' A shear-building story is shown in the wall form, initialised with wall 0.
                    ' Its location, direction, mass and both group boxes are disabled, which
                    ' leaves only the edit checkbox active.
                    Dim child As FrmWall = New FrmWall
                    child.Initialize(wh, st, wl)
                    child.GroupBox1.Enabled = False
                    child.CheckBoxEdit.CheckState = CheckState.Unchecked
                    child.CheckBoxEdit.Enabled = True
                    child.TextBoxLocX.Enabled = False
                    child.TextBoxLocY.Enabled = False
                    child.RadioButtonX.Checked = False
                    child.RadioButtonY.Checked = False
                    child.RadioButtonX.Enabled = False
                    child.RadioButtonY.Enabled = False
                    child.TextBoxRmass.Enabled = False
                    child.GroupBox2.Enabled = False


                    child.Show()
                Else
                    ' A house story opens the story form with both group boxes disabled and its
                    ' first checkbox cleared.
                    Dim child As FrmStory = New FrmStory
                    child.initialize(wh, st)
                    child.CheckBox1.Checked = False
                    child.GroupBox1.Enabled = False
                    child.GroupBox2.Enabled = False
                    child.Show()
                End If

            End If
        Else
            ' A house wall opens the wall form unchecked for editing, with the edit checkbox
            ' available and both group boxes disabled.
            If Not sbld Then
                Dim child As FrmWall = New FrmWall
                child.Initialize(wh, st, wl)
                child.GroupBox1.Enabled = False
                child.CheckBoxEdit.CheckState = CheckState.Unchecked
                child.CheckBoxEdit.Enabled = True
                child.GroupBox2.Enabled = False
                child.Show()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens the multi-record IDA window after the Sa-mode number check. It locks the Sa/PGA group
    ''' and relabels one field for Sa.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        GroupBoxSa.Enabled = False
        Dim ChildFormEQ As FrmMIDA = New FrmMIDA
        ChildFormEQ.MdiParent = Me
        'turn to "use Sa" mode
        If UsePga = False Then
            ChildFormEQ.Label2.Text = "Sa(g):"
        End If
        ChildFormEQ.Show()
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        Dim ChildFormSc As FrmScript = New FrmScript
        ChildFormSc.MdiParent = Me
        ChildFormSc.Show()
    End Sub

    ''' <summary>
    ''' Asks the shell to open the manual by relative file name, so the file is looked for in the
    ''' process's current directory.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Process.Start("SAPWood User's Manual.pdf")
    End Sub

    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        Dim ChildFormMf As FrmMfit = New FrmMfit
        ChildFormMf.MdiParent = Me
        ChildFormMf.Show()

    End Sub

    ''' <summary>
    ''' Runs the Sa-mode number check and then opens Form1. It does not lock the Sa/PGA group.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        Dim ChildFormDebug As New Form1
        ChildFormDebug.MdiParent = Me
        ChildFormDebug.Show()
    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim ChildFormAbout As New FrmAbout
        ChildFormAbout.MdiParent = Me
        ChildFormAbout.Show()
    End Sub

    ''' <summary>
    ''' Switches between Sa and PGA scaling. In Sa mode, the boxes are enabled and their current
    ''' text is copied straight away, with no numeric check; the analysis menus check it before
    ''' opening their windows.
    ''' </summary>
    Private Sub RadioButtonSa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSa.CheckedChanged

        If RadioButtonSa.Checked Then
            UsePga = False
            ComboBoxTn.Enabled = True
            ComboBoxDr.Enabled = True
            SaTn = ComboBoxTn.Text
            SaDratio = ComboBoxDr.Text
        Else
            UsePga = True
            ' In PGA mode, the boxes are reset to 0.2 and 0.05, converted to text, and then greyed
            ' out, so they show those values if Sa is chosen again.
            ComboBoxTn.Text = 0.2
            ComboBoxDr.Text = 0.05
            ComboBoxTn.Enabled = False
            ComboBoxDr.Enabled = False
        End If
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim ChildFormEQ As FrmConservative = New FrmConservative
        ChildFormEQ.MdiParent = Me
        ChildFormEQ.Show()
    End Sub

    ''' <summary>
    ''' Opens the express nonlinear-pushover window; this handler has no Handles clause, so it only
    ''' runs if attached elsewhere.
    ''' </summary>
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ChildFormExNp As FrmNPExpress = New FrmNPExpress
        ChildFormExNp.MdiParent = Me
        ChildFormExNp.Show()
    End Sub

    ''' <summary>
    ''' Opens the simulation window after the Sa-mode number check and a notice about the
    ''' loss-analysis results.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        Dim NewChildForm As New FrmSimulation
        MessageBox.Show("The Loss-analysis module released with SAPWood 1.0 has not been fully calibrated. The user should be aware that the results of the loss analysis depend on the user's own input information and do not represent the opinion of the authors.", "Notice")
        NewChildForm.MdiParent = Me
        NewChildForm.Show()
    End Sub
    ''' <summary>
    ''' Same Sa-mode check and notice as MenuItem30_Click, but it opens the FrmVH window instead.
    ''' </summary>
    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        If UsePga = False Then
            If IsNumeric(ComboBoxTn.Text) And IsNumeric(ComboBoxDr.Text) Then
                SaTn = ComboBoxTn.Text
                SaDratio = ComboBoxDr.Text
            Else
                MessageBox.Show("Tn and Dratio must be number to use Sa option!", "Error")
                Exit Sub
            End If
        End If
        Dim childform As New FrmVH
        MessageBox.Show("The Loss-analysis module released with SAPWood 1.0 has not been fully calibrated. The user should be aware that the results of the loss analysis depend on the user's own input information and do not represent the opinion of the authors.", "Notice")
        childform.MdiParent = Me
        childform.Show()
    End Sub

    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        Dim childform As New FrmWallBuilder
        childform.MdiParent = Me
        childform.Show()
    End Sub

    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        Dim childform As New FrmCash
        childform.MdiParent = Me
        childform.Show()
    End Sub

    ''' <summary>
    ''' Shows the database limitations, including that drywall results are only in lb-in units,
    ''' before opening the wall parameter database window.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        MessageBox.Show("Wall parameter database is ONLY for preliminary calculation!" & vbCrLf & vbCrLf & _
                "The wall parameter database in SAPWood Version 2.0 is developed for research" & vbCrLf & _
                "modeling purposes and uses customized database input." & vbCrLf & _
                "Drywall results only available in U.S. Units (lb-in)." & vbCrLf & _
                "Please Use SAP-NP model or wall test data for more accurate results.", "Warning!")
        Dim childform As New FrmWalldatabase
        childform.MdiParent = Me
        childform.Show()
    End Sub
End Class
