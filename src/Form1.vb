''' <summary>
''' A Windows Forms test bench that drives several separate calculations from buttons. It can run a
''' chosen spring model through a displacement protocol, then list and plot force against
''' displacement. It can look up wall parameters one at a time or in batch from a loaded wall
''' database. It also covers fragility data, matrix routines, an earthquake record with its Sa
''' value, and section properties. Shared fields tie the clicks together: myData must be loaded
''' before any lookup, myFrag before Button8, and the earthquake arrays before Button14.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " My Variables"
    ''' <summary>
    ''' Points to one of the seven spring instances below. Each instance is created once with the
    ''' form and reused on every run of its type.
    ''' </summary>
    Dim Myspr As Spring
    Dim myt1 As New Type1linear
    Dim myt2 As New Type2Bilinear
    Dim myt3 As New Type3Curee
    Dim myt4 As New Type4EphmMelvorix
    Dim myt5 As New Type5Memory
    Dim myt6 As New Type6DoubleLinear
    Dim myt7 As New Type7Damping
    Dim sptyp As Short
    Dim mystr As String
    Dim myFrag As Fragility
    ''' <summary>
    ''' Holds the parameters of the last spring run. Button5 and the other handlers declare their
    ''' own local arrays with this name.
    ''' </summary>
    Dim parameter() As Single
    ''' <summary>
    ''' py holds the protocol values and fy the forces from BtTest_Click. Button15 shadows px and py
    ''' with locals.
    ''' </summary>
    Dim px() As Single, py() As Single, fy() As Single
    ''' <summary>
    ''' Shared by both database tabs, so loading a file through Button4 or Button18 replaces the
    ''' data used by all four lookup buttons.
    ''' </summary>
    Dim myData As New WallDataBase 'to be used to open database file
    ''' <summary>
    ''' Time, X and Y acceleration samples of the loaded record. EQdt is taken from samples 9 and
    ''' 10.
    ''' </summary>
    Private EQax() As Single, EQay() As Single, EQt() As Single, EQdt As Single
    ''' <summary>
    ''' Peak absolute accelerations, used for the plot range and the PGA label.
    ''' </summary>
    Private maxEQax As Single, maxEQay As Single
    Private ScaleXmax As Single, ScaleYmax As Single
    Private myhouse As New house
    Private sixmodel As New Full6Dof
    Private loadok As Boolean
#End Region

    ''' <summary>
    ''' Sets up the selected spring and feeds it the scaled protocol one step at a time. It writes
    ''' displacement, force, stiffness and Track for each step, then plots force against
    ''' displacement.
    ''' </summary>
    Private Sub BtTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTest.Click
        'call this to draw the picture
        'here, displacement is supposed as input(define displacement increasemeny history)
        'select spring spring1--spring7
        Dim sptyp As Integer
        Dim ptt As System.Drawing.Pen
        Dim rets() As Single
        Dim mscale As Single

        ' With no selection SelectedIndex is -1, which gives 0 and falls to Case Else.
        sptyp = ComboBox1.SelectedIndex + 1
        parameter = LineToArray1(Text0.Text) 'input parameters

        Select Case sptyp
            Case 1
                Myspr = myt1
                Myspr.SetParameter(parameter)
            Case 2
                Myspr = myt2
                Myspr.SetParameter(parameter)
            Case 3
                Myspr = myt3
                Myspr.SetParameter(parameter)
            Case 4
                Myspr = myt4
                Myspr.SetParameter(parameter)
            Case 5
                Myspr = myt5
                Myspr.SetParameter(parameter)
            Case 6
                Myspr = myt6
                Myspr.SetParameter(parameter)
            Case 7
                Myspr = myt7
                Myspr.SetParameter(parameter)
            Case Else
                MessageBox.Show("Select a spring first!")
                Exit Sub
        End Select

        'input the scale
        If IsNumeric(Text1.Text) Then
            ' CSng cannot fail here because IsNumeric already passed. Any other text resets the
            ' scale to 1.
            mscale = CSng(Text1.Text)
        Else
            Text1.Text = "1.0"
            mscale = 1
        End If

        Dim k As Integer
        ReDim py(0)
        k = UBound(RichTBProtocol.Lines)
        Dim displace() As Single
        Dim i As Integer
        i = 0
        ' Reading stops at the first non-numeric line. For example, lines "0", "2", "", "5" give a
        ' protocol of only 0 and 2. AndAlso keeps Lines(i) from being read past the last index.
        While i <= k AndAlso IsNumeric(RichTBProtocol.Lines(i))
            ReDim Preserve py(i)
            py(i) = CSng(RichTBProtocol.Lines(i))
            i = i + 1
        End While
        ' Two values are the minimum because fy, ky and windowDspc get one entry fewer than the
        ' protocol. With one value their upper bound would be -1.
        If i < 2 Then
            MessageBox.Show("Enter at least two protocol values!")
            Exit Sub
        End If

        ' For n protocol values, displace has n entries and the three result arrays have n-1. For
        ' example, n=5 gives displace(0..4) and fy(0..3).
        ReDim fy(UBound(py) - 1)
        Dim ky(UBound(py) - 1) As Single
        ReDim displace(UBound(py) - 0)
        Dim windowDspc(UBound(py) - 1) As Single
        Dim j As Integer
        For j = 0 To UBound(py)
            displace(j) = py(j) * mscale
        Next

        Dim delta As Single

        delta = 1
        ' Entry 0 holds the spring state before any Update, listed beside displace(0), with Track
        ' set to 0.
        fy(0) = Myspr.CurrentF()
        ky(0) = Myspr.CurrentK()
        windowDspc(0) = 0
        For j = 1 To UBound(py) - 1
            ' Each step passes the current displacement and the increment to the next one. For the
            ' protocol 0, 1, 3 the loop makes one call, Update(1, 2, 1). Stopping at n-2 keeps j+1
            ' inside displace, so the last value is used only as an increment target.
            Myspr.Update(displace(j), displace(j + 1) - displace(j), delta)
            ' The force and stiffness read after the call are stored at index j, beside
            ' displace(j).
            fy(j) = Myspr.CurrentF
            ky(j) = Myspr.CurrentK
            windowDspc(j) = Myspr.Track
        Next

        RichTBOutput.Clear()
        Dim m As Integer
        For m = 0 To UBound(py) - 1
            RichTBOutput.AppendText(displace(m) & " " & fy(m) & " " & ky(m) & " " & windowDspc(m) & vbCrLf)
        Next

        ' The message box blocks until it is dismissed, so the table can be read before the plot
        ' is drawn.
        MessageBox.Show("hold")

        ptt = New System.Drawing.Pen(Drawing.Color.SkyBlue)
        ' Trims displace to n-1 entries so it pairs element for element with fy in plotRegion and
        ' LpPlot.
        ReDim Preserve displace(UBound(py) - 1)
        rets = plotRegion(displace, fy)
        ' The four values returned by plotRegion are passed straight through as the plot bounds.
        LpPlot(PictureBox1, ptt, displace, fy, rets(0), rets(1), rets(2), rets(3))

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'load data from file to database
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The lookup buttons are enabled only after a file has been chosen.
            myData.Initialize(OpenFileDialog1.FileName)
            Button5.Enabled = True
            Button6.Enabled = True
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'get the wall parameter
        Dim wbnail, wblen As Integer
        Dim wbh, wbl As Single
        Dim parameter() As Single
        Dim i As Integer
        Dim ret As String

        ' The +1 turns the zero-based list index into the one-based code the database calls use.
        wbnail = ComboBox2.SelectedIndex + 1
        ' Index 3 is "drywall", the third entry in ComboBox2. The nails look their walls up in the
        ' database.
        If wbnail = 3 Then
            ' CSng throws on empty or non-numeric text in either box.
            wbh = CSng(TextBox1.Text)
            wbl = CSng(TextBox4.Text)
            parameter = myData.GetDWBparameter(wbh, wbl)
            ret = ""
            For i = 0 To UBound(parameter)
                ' Each value is written in scientific notation with three decimals, separated by
                ' two spaces.
                ret &= Format(parameter(i), "e3") & "  "
            Next
            TextBox2.Text = ret
            Exit Sub
        End If
        wblen = ComboBox3.SelectedIndex + 1
        wbh = CSng(TextBox1.Text)
        wbl = CSng(TextBox4.Text)
        ' The TextBox4 value goes through HeightID and the TextBox1 value is multiplied by 12. If
        ' no height name matches, HeightID returns 0 and that 0 is passed on.
        parameter = myData.GetParameter(1, wbnail, wblen, HeightID(wbl), wbh * 12)
        ret = ""
        For i = 0 To UBound(parameter)
            ret &= Format(parameter(i), "e3") & "  "
        Next
        TextBox2.Text = ret
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        'get the wall parameters in a file
        Dim ret As String
        Dim infilename As String
        Dim fileinput As IO.StreamReader
        Dim fileoutput As IO.StreamWriter
        Dim wbnail, wblen, wbpat As Integer
        Dim wbh, wbl As Single
        Dim parameter(), walldata() As Single
        Dim i As Integer, j As Integer
        Dim outfilename As String

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            infilename = OpenFileDialog1.FileName
            ' The input file is opened before the output file is created.
            fileinput = New IO.StreamReader(infilename)

            If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then
                CurrentPath &= "\"
            End If

            If TextBox3.Text <> "" Then
                outfilename = TextBox3.Text '输出文件的文件名
            Else
                outfilename = "parameters"
            End If
            ' StreamWriter replaces any existing file with the same name.
            fileoutput = New IO.StreamWriter(CurrentPath & outfilename & ".txt")


            ' Finally closes both streams even when a line fails to parse or the count check
            ' leaves through Exit Sub.
            Try
            ret = fileinput.ReadLine
            ' The first line holds the wall count. Each following line describes one wall.
            If IsNumeric(ret) Then
                wbnail = CInt(ret)
            Else
                MessageBox.Show("number of walls must be a positive integer!")
                Exit Sub
            End If
            For i = 1 To wbnail
                ret = fileinput.ReadLine
                walldata = LineToArray(ret)
                ' Fields 0 and 1 fill the second and third arguments of GetParameter. Field 3 goes
                ' through HeightID, and field 2 is multiplied by 12.
                wblen = CInt(walldata(0))
                wbpat = CInt(walldata(1))
                wbh = walldata(2)
                ' If a line has only three fields, wbl keeps its value from the previous line, or
                ' 0 on the first line.
                If UBound(walldata) > 2 Then wbl = walldata(3)
                ' A non-positive first field is drywall. Otherwise the line is nail, pattern, length
                ' and height of a nailed wall.
                If wblen <= 0 Then
                    parameter = myData.GetDWBparameter(wbh, wbl)
                Else
                    parameter = myData.GetParameter(1, wblen, wbpat, HeightID(wbl), wbh * 12)
                End If
                'write to file
                fileoutput.Write(ret & " ")
                For j = 0 To UBound(parameter)
                    fileoutput.Write(Format(parameter(j), "e3") & " ")
                Next
                fileoutput.WriteLine()
            Next
            Finally
                fileinput.Close()
                fileoutput.Close()
                fileinput = Nothing
                fileoutput = Nothing
            End Try
            ' This message is skipped when the count check exits early.
            MessageBox.Show("output parameter file saved to " & CurrentPath & outfilename & ".txt")
        End If

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        'Module level variable exists already
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Cancelling the dialog keeps any previous myFrag, which is then rebuilt and
            ' replotted. If nothing was ever loaded, the next check exits.
            myFrag = New Fragility
            If myFrag.load(OpenFileDialog1.FileName) = False Then
                MessageBox.Show("Fail to load Fragility file")
                Exit Sub
            End If
        End If
        If myFrag Is Nothing Then Exit Sub
        myFrag.BuildPDF()
        ' The text output always goes to the same fixed path.
        myFrag.FragtoFile("C:\Fragtest.txt")
        MessageBox.Show("Frag writen to C:\")
        myFrag.plotFragility(1, PictureBoxXD)
        myFrag.plotFragility(2, PictureBoxCD)
        ' Button8 is enabled only once a PDF has been built, because it calls into myFrag.
        Button8.Enabled = True

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'simulate
        Dim d As Integer
        Dim c As Single, x As Single
        If IsNumeric(TextX.Text) Then
            x = CSng(TextX.Text)
            ' The input is first converted to an integer d by X2D, and D2C then maps d to c.
            ' Non-numeric input leaves both boxes unchanged.
            d = myFrag.X2D(x)
            c = myFrag.D2C(d)
            TextD.Text = d
            TextC.Text = c
        End If

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        'inverse matrix
        Dim m, n As Integer
        Dim a(,) As Single, r(,) As Single
        m = CInt(TextBoxRow.Text)
        n = CInt(TextBoxCol.Text)
        ' ReadMatrix reads an m-by-n matrix from RTinput, using the row and column counts typed in
        ' the boxes.
        a = ReadMatrix(m, n, RTinput)
        r = Inverse(a)
        FunShowMatrix(r, RTout)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        'input: matrix; output is eigvalue and eigvector
        Dim m, n As Integer
        Dim a(,) As Single, r(,) As Single
        m = CInt(TextBoxRow.Text)
        n = CInt(TextBoxCol.Text)
        a = ReadMatrix(m, n, RTinput)
        r = EigJacobi(a)
        FunShowMatrix(r, RTout)
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        'results shown in textboxOutput
        Dim m, n As Integer
        Dim a(,) As Single, r() As Single
        Dim i As Integer
        m = CInt(TextBoxRow.Text)
        n = CInt(TextBoxCol.Text)
        Dim ret As String
        a = ReadMatrix(m, n, RTinput)
        r = EigPower(a)
        RTout.Clear()
        ' The first element of the EigPower result gets a line of its own. The rest are formatted
        ' on a second line.
        RTout.AppendText(r(0) & vbCrLf)
        ret = ""
        For i = 1 To UBound(r)
            ret &= Format(r(i), "e3") & "  "
        Next
        RTout.AppendText(ret)
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        ' Drywall lookups take no length, so the length list is disabled.
        If ComboBox2.Text = "drywall" Then
            ComboBox3.Enabled = False
            Button5.Enabled = True
            Button6.Enabled = True
        Else
            ComboBox3.Enabled = True
        End If

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'randomly generated matrix data
        Dim i As Integer
        ' Calling Rnd with a negative argument and then Randomize with a number makes the same
        ' seed, taken from TextBoxRow, repeat the same 15 values.
        Rnd(-1)
        Randomize(CDbl(TextBoxRow.Text))
        RTinput.Clear()
        For i = 1 To 15
            RTinput.AppendText(Rnd() & vbCrLf)
        Next

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        'fun linear equation solver
        Dim m, n As Integer
        Dim a(,) As Single, b(,) As Single, r(,) As Single
        m = CInt(TextBoxRow.Text)
        n = CInt(TextBoxCol.Text)
        a = ReadMatrix(m, n, RTinput)
        ' The right-hand side is read as an m-by-1 matrix from its own box.
        b = ReadMatrix(m, 1, RichTextBoxB)
        r = FunLinearSolver(m, a, b)
        FunShowMatrix(r, RTout)

    End Sub

    Private Sub ButtonLoadEq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadEq.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim i As Integer
            Dim mypen As Pen
            Dim nt As Integer
            Dim eqdata(,) As Single

            ' Row 0 of the result is time, row 1 X acceleration and row 2 Y acceleration, with one
            ' column per sample.
            eqdata = loadEq2(OpenFileDialog1.FileName)
            nt = UBound(eqdata, 2)
            ReDim EQax(nt), EQay(nt), EQt(nt)
            maxEQax = 0
            maxEQay = 0
            For i = 0 To UBound(eqdata, 2)
                EQt(i) = eqdata(0, i)
                EQax(i) = eqdata(1, i)
                ' This keeps a running peak of absolute values. IIf evaluates both branches and
                ' returns an Object, which is converted back to Single.
                maxEQax = IIf(maxEQax > Math.Abs(EQax(i)), maxEQax, Math.Abs(EQax(i)))
                EQay(i) = eqdata(2, i)
                maxEQay = IIf(maxEQay > Math.Abs(EQay(i)), maxEQay, Math.Abs(EQay(i)))
            Next
            ' The step is taken from samples 9 and 10, so the record needs at least 11 samples.
            EQdt = EQt(10) - EQt(9)

            'draw 2 small window with earthquake history in BCD unit, in small units
            'find the max values, line style for now, simplified setting of scale and unit
            Using g As Drawing.Graphics = PictureBoxAx.CreateGraphics
                g.Clear(Drawing.Color.Black)
            End Using
            Using g As Drawing.Graphics = PictureBoxAy.CreateGraphics
                g.Clear(Drawing.Color.Black)
            End Using

            mypen = New Pen(Drawing.Color.Yellow)
            ' The x range runs from 0 to five steps past the last time. The y range is ±5% beyond
            ' the peak, so a peak of 0.3 gives -0.315 to 0.315.
            LpPlot(PictureBoxAx, mypen, EQt, EQax, 0, EQt(nt) + EQdt * 5, CSng(-1.05 * maxEQax), CSng(1.05 * maxEQax))
            LpPlot(PictureBoxAy, mypen, EQt, EQay, 0, EQt(nt) + EQdt * 5, CSng(-1.05 * maxEQay), CSng(1.05 * maxEQay))
            mypen.Dispose()

            LabelEqInfo.Text = "General Info: EQ Dt=" & Format(EQdt, "e2") & _
                ", Duriation=" & EQt(nt) & _
                ", PGA=" & maxEQax & _
                "(g)X," & maxEQay & "(g)Y."
        End If
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        'find Sa by simulation
        Dim sa As Single

        SaTn = CSng(TextBoxSa.Text)
        SaDratio = CSng(TextBox5.Text)
        ' Only the X record is used. SaTn and SaDratio are set here from the two text boxes before
        ' the call.
        sa = FindSa(SaTn, SaDratio, EQax, EQdt)
        Label18.Text = "X sa=" & sa

    End Sub

    ''' <summary>
    ''' The database's 1-based ID of a wall height given in ft, or 0 when it holds no such height.
    ''' </summary>
    Private Function HeightID(ByVal h As Single) As Integer
        Dim k As Integer
        For k = 1 To myData.HeightNo
            ' The match is on text. For example, h=8 gives "8 (ft)", and a name written any other
            ' way will not match. Names are indexed from 0 and IDs from 1.
            If myData.GetheightName(k - 1) = h & " (ft)" Then Return k
        Next
        Return 0
    End Function

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        'load data from file to database
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            myData.Initialize(OpenFileDialog1.FileName)
            Button19.Enabled = True
            Button20.Enabled = True
        End If

    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        'get the wall parameter
        Dim wbht, wbpat As Integer
        Dim wbh As Single
        Dim parameter() As Single
        Dim i As Integer
        Dim ret As String

        ' The height list index maps directly to the height ID, with no HeightID lookup.
        wbht = ComboBox4.SelectedIndex + 1
        wbpat = ComboBox5.SelectedIndex + 1

        wbh = CSng(TextBox6.Text)
        ' This database holds one nail type.
        parameter = myData.GetParameter(1, 1, wbpat, wbht, wbh * 12)
        ret = ""
        For i = 0 To UBound(parameter)
            ret &= Format(parameter(i), "e3") & "  "
        Next
        TextBox7.Text = ret
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        'get the wall parameters in a file

        Dim ret As String
        Dim infilename As String
        Dim fileinput As IO.StreamReader
        Dim fileoutput As IO.StreamWriter
        Dim wbh As Single
        Dim wbl As Single
        Dim parameter(), walldata() As Single
        Dim i As Integer, j As Integer
        Dim outfilename As String
        Dim numOfwall As Integer
        Dim wblen As Integer
        Dim wbnail As Integer

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            infilename = OpenFileDialog1.FileName '输入文件的文件名（路径？）
            fileinput = New IO.StreamReader(infilename)

            If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath &= "\"

            If TextBox8.Text <> "" Then
                outfilename = TextBox8.Text '输出文件的文件名
            Else
                outfilename = "parameters"
            End If

            fileoutput = New IO.StreamWriter(CurrentPath & outfilename & ".txt")


            Try
            ret = fileinput.ReadLine
            If IsNumeric(ret) Then
                numOfwall = CInt(ret)
            Else
                MessageBox.Show("number of walls must be a positive integer!")
                Exit Sub
            End If
            For i = 1 To numOfwall
                ret = fileinput.ReadLine
                walldata = LineToArray(ret)
                ' Same layout as Button6. The names differ, but the fields reach GetParameter in
                ' the same argument positions.
                wblen = CInt(walldata(0))
                wbnail = CInt(walldata(1))
                wbh = walldata(2)

                ' As in Button6, a three-field line keeps the previous wbl.
                If UBound(walldata) > 2 Then wbl = walldata(3)
                ' A non-positive first field is drywall. Otherwise the line is nail, pattern, length
                ' and height of a nailed wall.
                If wblen <= 0 Then
                    parameter = myData.GetDWBparameter(wbh, wbl)
                Else
                    parameter = myData.GetParameter(1, wblen, wbnail, HeightID(wbl), wbh * 12)
                End If

                'write to file
                fileoutput.Write(ret & " ")
                For j = 0 To UBound(parameter)
                    fileoutput.Write(Format(parameter(j), "e3") & " ")
                Next
                fileoutput.WriteLine()
            Next
            Finally
                fileinput.Close()
                fileoutput.Close()
                fileinput = Nothing
                fileoutput = Nothing
            End Try
            MessageBox.Show("output parameter file saved to " & CurrentPath & outfilename & ".txt")
        End If
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        'calculate
        Dim px As Single, py As Single, pz As Single, pj As Single, rs() As Single
        Dim vecX() As Single, vecY() As Single

        ' The two boxes hold matching lists of x and y coordinates.
        vecX = LineToArray1(TextBoxX.Text) 'Module_TextOperation
        vecY = LineToArray1(TextBoxY.Text)

        pj = CalAreaJ(vecX, vecY) 'Module_Sections

        rs = CalAreaI(vecX, vecY)

        pz = CalArea(vecX, vecY)
        ' CalAreaCx fills py and CalAreaCy fills px. The label prints py first and then px as the
        ' centroid pair.
        py = CalAreaCx(vecX, vecY)
        px = CalAreaCy(vecX, vecY)

        ' rs(0) is shown as Ixx and rs(1) as Iyy.
        LabelProp.Text = "A=" & pz _
                        & " , Centroid:(" & py & "," & px _
                        & "). The area property: J=" & pj _
                        & " , Ixx=" & rs(0) _
                        & " ,Iyy=" & rs(1)

    End Sub
End Class
