''' <summary>
''' Looks up wall model parameters from a database held by Walldata, either for one wall chosen
''' through the combo boxes and length box, or for a batch of walls read from a text file. Button1
''' loads a database file through Walldata.Initialize, fills the nail, pattern and height lists, and
''' enables ButtonGet and ButtonGen. ButtonLoad reads the batch file into five parallel arrays sized
''' by Nwall, ButtonGen walks those arrays to print one row of parameters per wall, and ButtonSave
''' then writes that text to a file. Which labels and how many values are shown depends on
''' Walldata.GetSprtype: 3 gives ten CUREE values, and 4 gives sixteen EPHM values for shearwalls.
''' </summary>
Public Class FrmWalldatabase
    Dim Nwall As Integer
    Dim mywt() As Integer
    Dim myna() As Integer
    Dim mypa() As Integer
    Dim mywh() As Integer
    Dim mylen() As Single

    ''' <summary>
    ''' Index 0 is the shearwall type, which needs a nail and pattern choice; any other type
    ''' disables both lists and shows fixed drywall text in them instead.
    ''' </summary>
    Private Sub ComboBoxWtype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxWtype.SelectedIndexChanged
        If ComboBoxWtype.SelectedIndex = 0 Then '1, shearwall
            ComboBoxNail.Enabled = True
            ComboBoxPattern.Enabled = True
            ComboBoxNail.Text = "Nail type"
            ComboBoxPattern.Text = "Nail pattern"
        Else
            ComboBoxNail.Enabled = False
            ComboBoxPattern.Enabled = False
            ComboBoxNail.Text = "Drywall screw"
            ComboBoxPattern.Text = "Drywall pattern"
        End If

    End Sub

    Private Sub ButtonGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGet.Click
        Dim Wtype As Integer
        Dim Nailtype As Integer
        Dim patt As Integer
        Dim height As Integer
        Dim sng As Integer
        Dim wl As Single
        Dim i As Integer
        Dim para() As Single

        ' Length must parse as a number and be above zero; an entry such as "abc", "0" or "-2"
        ' shows a message and stops before any lookup.
        If IsNumeric(TextBoxLen.Text) Then
            wl = CSng(TextBoxLen.Text)
            If wl <= 0 Then
                MessageBox.Show("Wall length can't be 0 or negative!")
                Exit Sub
            End If
        Else
            MessageBox.Show("Wall length must be a number!")
            Exit Sub
        End If

        ' SelectedIndex is zero-based, so adding one gives the one-based codes that GetParameter
        ' takes; a list with nothing selected gives -1 + 1 = 0.
        Wtype = ComboBoxWtype.SelectedIndex + 1
        Nailtype = ComboBoxNail.SelectedIndex + 1
        patt = ComboBoxPattern.SelectedIndex + 1
        height = ComboBoxHeight.SelectedIndex + 1

        ' The length of the returned array depends on the model in use, and the branches below
        ' read ten or sixteen entries from it to match.
        para = Walldata.GetParameter(Wtype, Nailtype, patt, height, wl)
        RichTextBoxPara.Clear()
        ' Wall type 1 is a shearwall and follows the database model; every other type is printed
        ' as ten CUREE values. If GetSprtype returns neither 3 nor 4 for a shearwall, the box is
        ' left empty after the Clear above.
        If Wtype = 1 Then
            sng = Walldata.GetSprtype()
            If sng = 3 Then
                RichTextBoxPara.AppendText("CUREE model parameters:" + vbNewLine)
                ' The "e3" format writes scientific notation with three decimals, so 1234.5 shows
                ' as 1.235e+003.
                RichTextBoxPara.AppendText("K0   : " + Format(para(0), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("F0   : " + Format(para(1), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("F1   : " + Format(para(2), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r1   : " + Format(para(3), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r2   : " + Format(para(4), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r3   : " + Format(para(5), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r4   : " + Format(para(6), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("Xu   : " + Format(para(7), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("alpha: " + Format(para(8), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("beta : " + Format(para(9), "e3") + vbNewLine)

            ElseIf sng = 4 Then 'EPHM model
                ' EPHM uses sixteen entries (0 to 15) in its own order, so r1 sits at index 2 and
                ' Xu at index 3 here, unlike the CUREE layout.
                RichTextBoxPara.AppendText("EPHM model parameters:" + vbNewLine)
                RichTextBoxPara.AppendText("K0   : " + Format(para(0), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("F0   : " + Format(para(1), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r1   : " + Format(para(2), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("Xu   : " + Format(para(3), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r2   : " + Format(para(4), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("Xu1  : " + Format(para(5), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("p1   : " + Format(para(6), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("F1m  : " + Format(para(7), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("F1r  : " + Format(para(8), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("DF1a : " + Format(para(9), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("DF1b : " + Format(para(10), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("pF1  : " + Format(para(11), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("pr4  : " + Format(para(12), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("r4r  : " + Format(para(13), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("beta : " + Format(para(14), "e3") + vbNewLine)
                RichTextBoxPara.AppendText("Fur  : " + Format(para(15), "e3") + vbNewLine)
            End If
        Else
            RichTextBoxPara.AppendText("CUREE model parameters (for drywall):" + vbNewLine)
            RichTextBoxPara.AppendText("K0   : " + Format(para(0), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("F0   : " + Format(para(1), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("F1   : " + Format(para(2), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("r1   : " + Format(para(3), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("r2   : " + Format(para(4), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("r3   : " + Format(para(5), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("r4   : " + Format(para(6), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("Xu   : " + Format(para(7), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("alpha: " + Format(para(8), "e3") + vbNewLine)
            RichTextBoxPara.AppendText("beta : " + Format(para(9), "e3") + vbNewLine)
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Cancel and Done both dispose the form without further work, so nothing typed or loaded
        ' here outlives the form.
        Me.Dispose()
    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        Me.Dispose()
    End Sub

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        Dim myfilename As String
        Dim res As DialogResult
        Dim i As Integer
        Dim myr As IO.StreamReader
        Dim read As String
        Dim data() As Single

        ' The batch file is plain text: the first line holds the wall count, and each following
        ' line holds at least five numbers for type, nail, pattern, height and length, in that
        ' order.
        OpenFileWall.Filter = "All file (*.*)|*.*"
        res = OpenFileWall.ShowDialog()
        If res = CType(Windows.Forms.DialogResult.OK, DialogResult) Then
            myfilename = OpenFileWall.FileName
            myr = New IO.StreamReader(myfilename)

            read = myr.ReadLine() 'number of walls
            If IsNumeric(read) Then
                Nwall = CInt(read)
            Else
                MessageBox.Show("number of walls must be a positive integer!")
                myr.Close()
                Exit Sub
            End If

            ' Resizing discards any batch loaded earlier, so the arrays always describe only the
            ' latest file.
            ReDim mywt(0 To Nwall - 1)
            ReDim myna(0 To Nwall - 1)
            ReDim mypa(0 To Nwall - 1)
            ReDim mywh(0 To Nwall - 1)
            ReDim mylen(0 To Nwall - 1)

            'walls
            For i = 1 To Nwall
                read = myr.ReadLine()
                data = LineToArray(read)
                ' An upper bound below 4 means fewer than five values on the line, which is not
                ' enough to fill one entry in each array.
                If UBound(data) < 4 Then
                    MessageBox.Show("The data in the file is not right, check input format!")
                    ' Rows read before this one are kept, and Nwall is cut to their count.
                    Nwall = i - 1
                    myr.Close()
                    Exit Sub
                End If
                ' CInt rounds the code values to the nearest integer, while the length keeps its
                ' fractional part as a Single.
                mywt(i - 1) = CInt(data(0))
                myna(i - 1) = CInt(data(1))
                mypa(i - 1) = CInt(data(2))
                mywh(i - 1) = CInt(data(3))
                mylen(i - 1) = data(4)
            Next 'i = 1 To Nwall
            myr.Close()
            ButtonGen.Enabled = True
        End If
    End Sub

    Private Sub ButtonGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGen.Click
        Dim i As Integer
        Dim j As Integer
        Dim sptype As Integer
        Dim para() As Single

        RichTextBoxDisp.Clear()

        ' The header and the number of columns follow the database model, and each wall's stored
        ' codes and length are passed to GetParameter exactly as they were read.
        sptype = Walldata.GetSprtype()
        If sptype = 3 Then 'CUREE model for shearwall
            RichTextBoxDisp.AppendText("CUREE model parameters for walls in file:" + vbNewLine)
            RichTextBoxDisp.AppendText("K0 F0 F1 r1 r2 r3 r4 Xu Alpha Beta" + vbNewLine)
            For i = 1 To Nwall
                para = Walldata.GetParameter(mywt(i - 1), myna(i - 1), mypa(i - 1), mywh(i - 1), mylen(i - 1))
                ' Prints para(0) through para(9), each followed by two spaces, so each wall takes
                ' one line of ten columns under the header.
                For j = 1 To 10
                    RichTextBoxDisp.AppendText(Format(para(j - 1), "e3") + "  ")
                Next
                RichTextBoxDisp.AppendText(vbNewLine)
            Next
        ElseIf sptype = 4 Then 'EPHM for shearwall
            RichTextBoxDisp.AppendText("NOTICE: Walls sheathed with drywall (type 1) will ALWAYS be given CUREE parameter" + vbNewLine)
            RichTextBoxDisp.AppendText("EPHM model parameters for walls in file:" + vbNewLine)
            RichTextBoxDisp.AppendText("K0 F0 r1 Xu r2 Xu1 p1 F1m F1r DF1a DF1b pF1 pr4 r4r Beta Fur" + vbNewLine)
            For i = 1 To Nwall
                para = Walldata.GetParameter(mywt(i - 1), myna(i - 1), mypa(i - 1), mywh(i - 1), mylen(i - 1))
                ' Sixteen columns match the EPHM header written above, with one line per wall.
                For j = 1 To 16
                    RichTextBoxDisp.AppendText(Format(para(j - 1), "e3") + "  ")
                Next
                RichTextBoxDisp.AppendText(vbNewLine)
            Next

        End If
        ' Saving becomes possible only after a batch has been generated at least once.
        ButtonSave.Enabled = True
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim res As DialogResult
        Dim myfilename As String

        SaveFileWall.DefaultExt = "txt"
        SaveFileWall.Filter = "Text file (*.txt)|*.txt|All file (*.*)|*.*"
        res = SaveFileWall.ShowDialog()
        If res = CType(Windows.Forms.DialogResult.OK, DialogResult) Then
            myfilename = SaveFileWall.FileName
            ' RichTextBox.SaveFile with only a path writes rich text format, so the file holds RTF
            ' markup even when it is given a .txt name.
            RichTextBoxDisp.SaveFile(myfilename)
            MessageBox.Show("Results saved to " + myfilename)
        End If
    End Sub

    Private Sub FrmWalldatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sng As Integer
        ' The label is set only for model codes 3 and 4; any other code leaves the designer text
        ' unchanged.
        sng = Walldata.GetSprtype()
        If sng = 3 Then 'CUREE for shearwall and drywall
            LabelDatabase.Text = "Current database:" + vbNewLine + "CUREE model"
        ElseIf sng = 4 Then  'EPHM for shearwall, CUREE for drywall
            LabelDatabase.Text = "Shearwall-EPHM" + vbNewLine + "Drywall-CUREE"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dbfile As String
        Dim res As DialogResult
        Dim i As Integer

        ' Opening a database replaces the one Walldata holds, so every lookup made from this form
        ' afterwards uses the new file.
        OpenFileWall.Filter = "Wall database file (*.bas)|*.bas|All file (*.*)|*.*"
        res = OpenFileWall.ShowDialog()

        If res = CType(Windows.Forms.DialogResult.OK, DialogResult) Then
            dbfile = OpenFileWall.FileName
            Call PubSpace.Walldata.Initialize(dbfile)
            LabelDatabase.Text = PubSpace.Walldata.Name

            ' Each list is cleared and refilled in database order, so position i-1 holds Walldata
            ' entry i-1, and ButtonGet turns the selected position back into a one-based code by
            ' adding one.
            ComboBoxNail.Items.Clear()
            For i = 1 To Walldata.NailNo
                ComboBoxNail.Items.Add(Walldata.GetnailName(i - 1))
            Next

            ComboBoxPattern.Items.Clear()
            For i = 1 To Walldata.PatternNo
                ComboBoxPattern.Items.Add(Walldata.GetpatternName(i - 1))
            Next

            ComboBoxHeight.Items.Clear()
            For i = 1 To Walldata.HeightNo
                ComboBoxHeight.Items.Add(Walldata.GetheightName(i - 1))
            Next

            ' Single lookups and batch generation both need a loaded database, so both are enabled
            ' only once one has been read.
            ButtonGet.Enabled = True
            ButtonGen.Enabled = True
        End If
    End Sub
End Class
