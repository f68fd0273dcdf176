''' <summary>
''' Edits one story of a house model: its outline nodes, its concentrated masses and its distributed
''' mass. initialize records which house is meant (HouseRecord(ModelNo - 1) when ModelNo is
''' positive, otherwise tempHouse) and ShowInfo fills the fields and list boxes from it. The user
''' then edits the lists as formatted text. Button5 parses the text back, converts weights to
''' masses, replaces the story's nodes and masses and recomputes area and centroid. Button7 only
''' previews section properties and a drawing. While the form is open the main form is disabled, and
''' it is re-enabled when this form is disposed.
''' </summary>
Public Class FrmStory
    Inherits System.Windows.Forms.Form

#Region "初始化语句" 
    '建立窗体时将需要传递的信息传入窗体
    Dim DistMass As Single
    ''' <summary>
    ''' Outline node coordinates, index-aligned with each other; ShowInfo loads them from the house,
    ''' and Button5 and Button7 rebuild them from the list text.
    ''' </summary>
    Dim x() As Single, y() As Single
    ''' <summary>
    ''' One row per concentrated mass, read as x, y, mass and rotational mass in that order,
    ''' matching the four columns built by ButtonAmass and ShowInfo.
    ''' </summary>
    Dim Cmass()() As Single
    ''' <summary>
    ''' ModelNo picks the house: a positive value means HouseRecord(ModelNo - 1), while saving and
    ''' drawing treat -1 as tempHouse; Story is the story index passed through to every house call.
    ''' </summary>
    Dim ModelNo As Integer, Story As Integer
    ''' <summary>
    ''' Must run before the form is used, because the save and preview handlers depend on ModelNo
    ''' and Story.
    ''' </summary>
    Sub initialize(ByVal Mno As Integer, ByVal st As Integer)
        ModelNo = Mno
        Story = st
        ' Data from tempHouse is shown only if that story already has at least three nodes, which
        ' is the minimum Button5 accepts; otherwise both lists start empty.
        If ModelNo > 0 Then
            ShowInfo(HouseRecord(ModelNo - 1), Story)
        Else
            If tempHouse.GetStNodeNo(Story) >= 3 Then ShowInfo(tempHouse, Story)
        End If
        Me.Text = "Story properties (Story " & CStr(st) & ")"
    End Sub

#End Region

#Region "声明"
    Private components As System.ComponentModel.IContainer
#End Region

End Class

#Region "手写代码"
Partial Public Class FrmStory

    ''' <summary>
    ''' Copies one story from myhouse into the form fields and lists. Concentrated masses are
    ''' fetched with 1-based indices and stored from index 0.
    ''' </summary>
    Private Sub ShowInfo(ByRef myhouse As house, ByVal st As Integer)
        Dim i As Integer, j As Integer
        DistMass = myhouse.GetStDistMass(st)
        x = myhouse.GetStNodeX(st)
        y = myhouse.GetStNodey(st)
        Dim MassNo As Integer = myhouse.GetStConcMassNo(st)
        ' With MassNo = 0 this gives an empty array (UBound -1), so the display loop below adds
        ' nothing.
        ReDim Cmass(MassNo - 1)
        For i = 1 To MassNo
            Cmass(i - 1) = myhouse.GetStConcMass(st, i)
        Next
        Dim temp As String
        ListBoxNode.Items.Clear()
        For i = 0 To UBound(x)
            ' The "e2" format keeps three significant digits, for example 12.345 shows as
            ' 1.23e+001. Button5 re-parses this text, so saving also stores the rounded value.
            ListBoxNode.Items.Add(Format(x(i), "e2") & ", " & Format(y(i), "e2"))
        Next
        ListBoxCmass.Items.Clear()
        For i = 0 To UBound(Cmass)
            temp = ""
            ' Each concentrated mass row holds exactly four values.
            For j = 0 To 3
                temp = temp & Format(Cmass(i)(j), "e2") & ", "
            Next
            ListBoxCmass.Items.Add(temp)
        Next
        ' The distributed mass is shown unformatted, so it keeps full precision, unlike the list
        ' rows.
        TextBoxDmass.Text = CStr(DistMass)
    End Sub

#Region "窗体控制"

    Private Sub ListBoxNode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxNode.SelectedIndexChanged
        ' Enables the remove button on any selection change; ButtonRnode_Click guards against
        ' having no selection.
        ButtonRnode.Enabled = True
    End Sub

    Private Sub ListBoxCmass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxCmass.SelectedIndexChanged
        ButtonRmass.Enabled = True
    End Sub

    Private Sub ButtonRnode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRnode.Click
        ' SelectedIndex is -1 when nothing is selected, so RemoveAt would fail without this guard.
        If ListBoxNode.SelectedIndex < 0 Then Exit Sub
        ListBoxNode.Items.RemoveAt(ListBoxNode.SelectedIndex)
        ' The button is disabled only once the list is empty; otherwise it stays enabled and
        ' relies on the guard above.
        If ListBoxNode.Items.Count = 0 Then
            ButtonRnode.Enabled = False
        End If
    End Sub

    Private Sub ButtonRmass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRmass.Click
        If ListBoxCmass.SelectedIndex < 0 Then Exit Sub
        ListBoxCmass.Items.RemoveAt(ListBoxCmass.SelectedIndex)
        If ListBoxCmass.Items.Count = 0 Then
            ButtonRmass.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both coordinates are checked before anything changes, so a bad entry leaves the text boxes
    ''' as typed for correction.
    ''' </summary>
    Private Sub ButtonAnode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnode.Click
        Dim tempx As Single, tempy As Single
        If Not IsNumeric(TextBoxNx.Text) Then
            MessageBox.Show("X coordinate of the Node must be a number!", "Error")
            Exit Sub
        Else
            ' Implicit string-to-Single conversion, which the IsNumeric check above protects.
            tempx = TextBoxNx.Text
        End If
        If Not IsNumeric(TextBoxNy.Text) Then
            MessageBox.Show("Y coordinate of the Node must be a number!", "Error")
            Exit Sub
        Else
            tempy = TextBoxNy.Text
        End If
        TextBoxNx.Text = ""
        TextBoxNy.Text = ""
        ' Uses the same "x, y" row text as ShowInfo, so Button5 and Button7 can parse it the same
        ' way.
        ListBoxNode.Items.Add(Format(tempx, "e2") & ", " & Format(tempy, "e2"))
    End Sub

    ''' <summary>
    ''' All four values are validated before any box is cleared; the new row follows the x, y, mass,
    ''' rotational mass order.
    ''' </summary>
    Private Sub ButtonAmass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAmass.Click
        Dim tempx As Single, tempy As Single, tempcm As Single, temprcm As Single
        If Not IsNumeric(TextBoxCmassX.Text) Then
            MessageBox.Show("X coordinate of the mass must be a number!", "Error")
            Exit Sub
        Else
            tempx = TextBoxCmassX.Text
        End If
        If Not IsNumeric(TextBoxCmassY.Text) Then
            MessageBox.Show("Y coordinate of the mass must be a number!", "Error")
            Exit Sub
        Else
            tempy = TextBoxCmassY.Text
        End If
        If Not IsNumeric(TextBoxCmass.Text) Then
            MessageBox.Show("The value for mass must be a number!", "Error")
            Exit Sub
        Else
            tempcm = TextBoxCmass.Text
        End If
        If Not IsNumeric(TextBoxCrmass.Text) Then
            MessageBox.Show("The value for Rotational mass must be a number!", "Error")
            Exit Sub
        Else
            temprcm = TextBoxCrmass.Text
        End If
        TextBoxCmassX.Text = ""
        TextBoxCrmass.Text = ""
        TextBoxCmassY.Text = ""
        TextBoxCmass.Text = ""
        ListBoxCmass.Items.Add(Format(tempx, "e2") & ", " & Format(tempy, "e2") & ", " & _
        Format(tempcm, "e2") & ", " & Format(temprcm, "e2"))
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Closes without saving; the Disposed handler re-enables the main form.
        Me.Dispose()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The checkbox locks or unlocks the two input groups together.
        If CheckBox1.Checked = True Then
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
        Else
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited story into the chosen house and closes the form, but only if the
    ''' distributed mass is numeric and there are at least three nodes.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Not IsNumeric(TextBoxDmass.Text) Then
            MessageBox.Show("The value for distributed mass must be a number!", "Error")
            Exit Sub
        Else
            DistMass = TextBoxDmass.Text
        End If

        Dim i As Integer, j As Integer, tmp() As Single, MassUni As Single, tempCon As String
        Dim Nx As Integer = ListBoxNode.Items.Count
        Dim Ncm As Integer = ListBoxCmass.Items.Count
        ' Fewer than three nodes cannot form an area, so nothing is written and the form stays
        ' open.
        If Nx < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        Else
            ReDim x(Nx - 1)
            ReDim y(Nx - 1)
            ' When there are no masses, Cmass keeps its old contents, but every loop below runs
            ' zero times, so those contents are not used.
            If Ncm > 0 Then ReDim Cmass(Ncm - 1)
            For i = 1 To Nx
                tempCon = ListBoxNode.Items(i - 1)
                ' Only elements 0 and 1 of the parsed row are used, as x and y.
                tmp = LinetoSingle(tempCon, ","c, "!"c)
                x(i - 1) = tmp(0)
                y(i - 1) = tmp(1)
            Next
            For i = 1 To Ncm
                tempCon = ListBoxCmass.Items(i - 1)
                Cmass(i - 1) = LinetoSingle(tempCon, ","c, "!"c)
            Next
            ' The house stores masses. In weight units, the mass and rotational columns and the
            ' distributed value are divided by Gravity; a weight W is stored as W / Gravity, while
            ' coordinates are left unchanged.
            If RadioButtonMass.Checked = True Then
                MassUni = 1.0
            Else
                MassUni = Gravity
            End If
            For i = 1 To Ncm
                Cmass(i - 1)(2) /= MassUni
                Cmass(i - 1)(3) /= MassUni
            Next
            ' Clearing each list before re-adding leaves the story holding exactly the rows now in
            ' the list boxes, in display order.
            Select Case (ModelNo)
                Case -1
                    tempHouse.SetStDistMass(Story, DistMass / MassUni)
                    tempHouse.ClearNode(Story)
                    For i = 1 To Nx
                        tempHouse.AddStNode(Story, x(i - 1), y(i - 1))
                    Next
                    tempHouse.ClearCmass(Story)
                    For i = 1 To Ncm
                        tempHouse.AddStConcMass(Story, Cmass(i - 1))
                    Next
                Case Else
                    HouseRecord(ModelNo - 1).SetStDistMass(Story, DistMass / MassUni)
                    HouseRecord(ModelNo - 1).ClearNode(Story)
                    For i = 1 To Nx
                        HouseRecord(ModelNo - 1).AddStNode(Story, x(i - 1), y(i - 1))
                    Next
                    HouseRecord(ModelNo - 1).ClearCmass(Story)
                    For i = 1 To Ncm
                        HouseRecord(ModelNo - 1).AddStConcMass(Story, Cmass(i - 1))
                    Next
            End Select
            ' The analyses read the story's area, centroid and centre of mass: recompute them.
            Dim edited As house = If(ModelNo = -1, tempHouse, HouseRecord(ModelNo - 1))
            ' These recomputations run after the new nodes and masses are written, so they use the
            ' edited data.
            edited.UpdateArea()
            edited.UpdateCent()
        End If
        ' Runs only after a successful save, because the early exits above keep the form open.
        Me.Dispose()
    End Sub

    Private Sub FrmStory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disabling the main form makes this window act as modal until it is disposed.
        FrmMain.DefInstance.Enabled = False
    End Sub

    Private Sub FrmStory_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Pairs with the Load handler. It runs however the form is disposed, whether saved,
        ' cancelled or closed.
        FrmMain.DefInstance.Enabled = True
        FrmMain.DefInstance.BringToFront()
    End Sub

    ''' <summary>
    ''' Previews section properties and a sketch without writing to the house. It still overwrites
    ''' the x, y, Cmass and DistMass fields with the parsed list contents.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Not IsNumeric(TextBoxDmass.Text) Then
            MessageBox.Show("The value for distributed mass must be a number!", "Error")
            Exit Sub
        Else
            DistMass = TextBoxDmass.Text
        End If

        Dim i As Integer, tmp() As Single, tempCon As String
        Dim Nx As Integer = ListBoxNode.Items.Count
        Dim Ncm As Integer = ListBoxCmass.Items.Count
        If Nx < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        Else
            ReDim x(Nx - 1)
            ReDim y(Nx - 1)
            If Ncm > 0 Then ReDim Cmass(Ncm - 1)

            ' Because the maxima start at 0, the box always reaches at least x = 0 and y = 0,
            ' which keeps the origin axes drawn below inside the picture for positive-coordinate
            ' plans.
            Dim MaxX As Single = 0, MaxY As Single = 0, MinX As Single = 1000000, MinY As Single = 1000000, Area As Single
            Dim Cx As Single, Cy As Single, Ix As Single, Iy As Single, J As Single
            For i = 1 To Nx
                tempCon = ListBoxNode.Items(i - 1)
                tmp = LinetoSingle(tempCon, ","c, "!"c)
                x(i - 1) = tmp(0)
                y(i - 1) = tmp(1)
                MaxX = Math.Max(MaxX, x(i - 1))
                MaxY = Math.Max(MaxY, y(i - 1))
                MinX = Math.Min(MinX, x(i - 1))
                MinY = Math.Min(MinY, y(i - 1))
            Next
            For i = 1 To Ncm
                tempCon = ListBoxCmass.Items(i - 1)
                Cmass(i - 1) = LinetoSingle(tempCon, ","c, "!"c)
            Next
            '计算面积、质心、惯性矩和扭转惯量
            Area = CalArea(x, y)
            Cx = CalAreaCx(x, y)
            Cy = CalAreaCy(x, y)
            J = CalAreaJ(x, y)
            ' CalAreaI returns Ixx at index 0 and Iyy at index 1.
            tmp = CalAreaI(x, y)
            Ix = tmp(0)
            Iy = tmp(1)
            '显示数值
            LabelA.Text = "Area=" & Format(Area, "e2")
            LabelC.Text = "Centroid=(" & Format(Cx, "f2") & "," & Format(Cy, "f2") & ")"
            LabelJ.Text = "J=" & Format(J, "e4")
            LabelIx.Text = "Ixx=" & Format(Ix, "e4")
            LabelIy.Text = "Iyy=" & Format(Iy, "e4")
            If RadioButtonMass.Checked Then
                ' Uses DistMass as typed, with no Gravity division, so the label is a mass or a
                ' weight to match the selected unit.
                LabelM.Text = "Mass=" & Format(Area * DistMass, "e2")
            Else
                LabelM.Text = "Weight=" & Format(Area * DistMass, "e2")
            End If
            '图形显示
            Dim pen2 As New Pen(Color.White)
            Dim Rpen As New Pen(Color.Red)
            Dim bpen As New Pen(Color.YellowGreen)
            Dim Bpen1 As New Pen(Color.SkyBlue)
            Dim FontDraw As New Font("arial", 7)
            Dim BrushDraw As New System.Drawing.SolidBrush(Color.SkyBlue)
            Dim ScaleX As Single, ScaleY As Single, CentreX As Single, CentreY As Single
            Dim PicH As Integer, PicW As Integer, Num As Integer
            Dim px() As Single, py() As Single
            ' Adds a 10% margin. The min side uses the already enlarged max: for x from 0 to 10,
            ' MaxX becomes 11 and MinX becomes -1.1.
            MaxX = MaxX + 0.1 * (MaxX - MinX)
            MaxY = MaxY + 0.1 * (MaxY - MinY)
            MinX = MinX - 0.1 * (MaxX - MinX)
            MinY = MinY - 0.1 * (MaxY - MinY)
            PicW = Me.PicBox.Width
            PicH = Me.PicBox.Height
            ' ScaleY is negative so that larger y is drawn higher on screen. CentreX and CentreY
            ' are the pixel position of the model origin.
            ScaleX = PicW / (MaxX - MinX)
            ScaleY = -PicH / (MaxY - MinY)
            CentreX = -MinX * ScaleX
            CentreY = -MaxY * ScaleY
            ' Both axes take the smaller scale magnitude to keep the aspect ratio. For example,
            ' PicW 200 over width 10 gives 20 and PicH 100 over height 10 gives -10, so ScaleX
            ' becomes 10. The centre is then recomputed for the changed axis.
            If ScaleX <= Math.Abs(ScaleY) Then
                ScaleY = -ScaleX
                CentreY = -MaxY * ScaleY
            Else
                ScaleX = -ScaleY
                CentreX = -MinX * ScaleX
            End If

            ' Num is the last node index. The edges join consecutive nodes, and the extra line
            ' after the loop closes the polygon from last back to first.
            Num = Math.Min(UBound(x), UBound(y))
            ReDim px(Num)
            ReDim py(Num)
            For i = 0 To Num
                px(i) = x(i) * ScaleX + CentreX
                py(i) = y(i) * ScaleY + CentreY
            Next
            Dim bm1 As Object = New Bitmap(PicW, PicH) '构建图形
            Dim gs1 As Graphics = Graphics.FromImage(bm1) '声明图形
            For i = 0 To Num - 1
                gs1.DrawLine(pen2, px(i), py(i), px(i + 1), py(i + 1))
            Next
            gs1.DrawLine(pen2, px(Num), py(Num), px(0), py(0))
            ' The centroid is mapped with the same transform and marked by a 6-pixel square
            ' centred on it.
            Cx = Cx * ScaleX + CentreX
            Cy = Cy * ScaleY + CentreY
            Dim DrawPen As New Pen(Color.Green)
            gs1.DrawRectangle(DrawPen, Cx - 3, Cy - 3, 6, 6)
            ' Elements 0 and 1 of each mass row are its position, drawn as a 6-pixel red circle.
            If Ncm > 0 Then
                Num = Ncm - 1
                ReDim px(Num)
                ReDim py(Num)
                For i = 0 To Num
                    px(i) = Cmass(i)(0) * ScaleX + CentreX
                    py(i) = Cmass(i)(1) * ScaleY + CentreY
                Next
                For i = 0 To Num
                    gs1.DrawEllipse(Rpen, px(i) - 3, py(i) - 3, 6, 6)
                Next
            End If
            Dim WallNo As Integer, d As Integer, l As Single, wx As Single, wy As Single
            ' Walls come from the same house that Button5 would write to. Direction 1 draws a
            ' 2-pixel-high bar along x, any other positive direction draws a 2-pixel-wide bar
            ' along y, and zero or negative directions are skipped.
            Select Case ModelNo
                Case -1
                    WallNo = tempHouse.get_WallNo(Story)
                    For i = 1 To WallNo
                        d = tempHouse.getwalldirection(Story, i)
                        If d > 0 Then
                            l = tempHouse.getwallLength(Story, i)
                            wx = tempHouse.getwalllocx(Story, i)
                            wy = tempHouse.getwalllocy(Story, i)
                            wx = wx * ScaleX + CentreX
                            wy = wy * ScaleY + CentreY
                            If d = 1 Then
                                l = l * ScaleX
                                gs1.DrawRectangle(bpen, wx - l / 2.0F, wy + 1, l, 2)
                            Else
                                ' Abs is needed because ScaleY is negative, which would otherwise
                                ' give a negative rectangle height.
                                l = Math.Abs(l * ScaleY)
                                gs1.DrawRectangle(bpen, wx - 1, wy - l / 2.0F, 2, l)
                            End If
                        End If
                    Next
                Case Else
                    WallNo = HouseRecord(ModelNo - 1).get_WallNo(Story)
                    For i = 1 To WallNo
                        d = HouseRecord(ModelNo - 1).getwalldirection(Story, i)
                        If d > 0 Then
                            l = HouseRecord(ModelNo - 1).getwallLength(Story, i)
                            wx = HouseRecord(ModelNo - 1).getwalllocx(Story, i)
                            wy = HouseRecord(ModelNo - 1).getwalllocy(Story, i)
                            wx = wx * ScaleX + CentreX
                            wy = wy * ScaleY + CentreY
                            If d = 1 Then
                                l = l * ScaleX
                                gs1.DrawRectangle(bpen, wx - l / 2.0F, wy + 1, l, 2)
                            Else
                                l = Math.Abs(l * ScaleY)
                                gs1.DrawRectangle(bpen, wx - 1, wy - l / 2.0F, 2, l)
                            End If
                        End If
                    Next
            End Select

            ' The two light-blue lines are the model x and y axes through the origin pixel.
            gs1.DrawLine(Bpen1, 0, CentreY, PicW, CentreY)
            gs1.DrawLine(Bpen1, CentreX, 0, CentreX, PicH)
            ' gs1 and the drawing objects are disposed after the bitmap is handed to ReplaceImage;
            ' bm1 itself is not disposed here.
            ReplaceImage(Me.PicBox, bm1)
            gs1.Dispose()
            pen2.Dispose()
            Rpen.Dispose()
            bpen.Dispose()
            Bpen1.Dispose()
            DrawPen.Dispose()
            FontDraw.Dispose()
            BrushDraw.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fires both when Mass becomes checked and when it becomes unchecked. The conversion to weight
    ''' happens in the unchecked branch, so each unit switch is converted once, by the handler of
    ''' the button losing its check.
    ''' </summary>
    Private Sub RadioButtonMass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMass.CheckedChanged
        Dim i As Integer, Num As Integer = ListBoxCmass.Items.Count, cstring As String, stmp() As String
        ' cmassTmp has Num + 1 rows of four zeros; index 0 is unused and list rows go into 1 to
        ' Num.
        Dim cmassTmp(Num)() As Single, tcm() As Single
        For i = 0 To Num
            ReDim tcm(3)
            cmassTmp(i) = tcm
        Next
        If RadioButtonMass.Checked Then
            Label7.Text = "M"
            Label8.Text = "RM"
            LabelM.Text = "Mass="
        Else
            ' The distributed value is converted only when it is numeric; otherwise it is left as
            ' typed.
            If IsNumeric(TextBoxDmass.Text) Then TextBoxDmass.Text = CStr(CSng(TextBoxDmass.Text) * Gravity)
            For i = 1 To Num
                cstring = ListBoxCmass.Items(i - 1)
                cmassTmp(i) = LinetoSingle(cstring, ","c, "!"c)
            Next
            ListBoxCmass.Items.Clear()
            For i = 1 To Num
                ' Coordinates are kept and the mass and rotational columns are multiplied by
                ' Gravity. Each toggle re-rounds to three significant digits.
                ListBoxCmass.Items.Add(Format(cmassTmp(i)(0), "e2") & ", " & _
                Format(cmassTmp(i)(1), "e2") & ", " & _
                Format(cmassTmp(i)(2) * Gravity, "e2") & ", " & _
                Format(cmassTmp(i)(3) * Gravity, "e2"))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Mass handler: when Weight loses its check, the displayed weights are divided
    ''' by Gravity to return to masses.
    ''' </summary>
    Private Sub RadioButtonWeight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonWeight.CheckedChanged
        Dim i As Integer, Num As Integer = ListBoxCmass.Items.Count, cstring As String, stmp() As String
        Dim cmassTmp(Num)() As Single, tcm() As Single
        For i = 0 To Num
            ReDim tcm(3)
            cmassTmp(i) = tcm
        Next
        If RadioButtonWeight.Checked Then
            Label7.Text = "W"
            Label8.Text = "RW"
            LabelM.Text = "Weight="
        Else
            ' Converts back only a numeric distributed value, matching the Mass handler.
            If IsNumeric(TextBoxDmass.Text) Then TextBoxDmass.Text = CStr(CSng(TextBoxDmass.Text) / Gravity)
            For i = 1 To Num
                cstring = ListBoxCmass.Items(i - 1)
                cmassTmp(i) = LinetoSingle(cstring, ","c, "!"c)
            Next
            ListBoxCmass.Items.Clear()
            For i = 1 To Num
                ' Same row layout as ShowInfo, with the mass columns divided by Gravity and the
                ' coordinates unchanged.
                ListBoxCmass.Items.Add(Format(cmassTmp(i)(0), "e2") & ", " & _
                Format(cmassTmp(i)(1), "e2") & ", " & _
                Format(cmassTmp(i)(2) / Gravity, "e2") & ", " & _
                Format(cmassTmp(i)(3) / Gravity, "e2"))
            Next
        End If
    End Sub
#End Region
End Class
#End Region
