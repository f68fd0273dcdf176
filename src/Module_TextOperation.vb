''' <summary>
''' Parses text lines into numeric arrays and sanitises file names. Space-separated parsing comes in
''' one lenient form and two strict forms that show a message and return Nothing. LinetoSingle
''' splits on a given separator up to an end character, and falls back to LineToArray when the
''' separator is absent. LinetoSingleEnd instead scans the line character by character for numeric
''' runs. IsFilename and MakeFname use the same nine characters, so IsFilename(MakeFname(x)) is True
''' for any x.
''' </summary>
Public Module Module_TextOperation

    ''' <summary>
    ''' A non-numeric token before the last keeps a slot left at 0, while a non-numeric last token
    ''' is dropped. For example, "1 x 3" gives {1, 0, 3}, "1 2 x" gives {1, 2}, and an empty line
    ''' returns Nothing.
    ''' </summary>
    Public Function LineToArray(ByVal s As String) As Single()
        'this function will translate a string (line) to a array of singles
        'each single is divided by a " " (empty space)
        Dim myarray() As Single, Index As Integer
        s = Trim(s)
        s = s.Replace(vbTab, " ")
        Index = 0
        While (InStr(s, " "))
            ReDim Preserve myarray(Index)
            Dim tempstring1 As String = Microsoft.VisualBasic.Left(s, InStr(s, " "))
            If IsNumeric(tempstring1) Then myarray(Index) = CSng(tempstring1)
            ' Trim on the remainder collapses runs of spaces, so "1   2" still gives two tokens.
            s = Trim(Microsoft.VisualBasic.Right(s, Len(s) - InStr(s, " ")))
            Index = Index + 1
        End While
        ' The last token has no following space, so it is handled after the loop and appended only
        ' if numeric.
        If IsNumeric(s) Then ReDim Preserve myarray(Index) : myarray(Index) = CSng(s)
        Return myarray
    End Function
    ''' <summary>
    ''' Strict form: the first non-numeric token shows a message with its position, and the call
    ''' returns Nothing. An empty line also returns Nothing, so callers must test for Nothing.
    ''' </summary>
    Public Function LineToArray1(ByVal s As String) As Single()
        'this function will translate a string (line) to a array of singles
        'each single is divided by a " " (empty space)
        Dim myarray() As Single, Index As Integer, copy As String
        ' copy keeps the line as received, before tab replacement and trimming, for the error
        ' message.
        copy = s
        ' Tabs are replaced before Trim here, so tabs at either end of the line are removed too.
        s = s.Replace(vbTab, " ")
        s = Trim(s)
        Index = 0
        While (InStr(s, " "))
            ReDim Preserve myarray(Index)
            Dim tempstring1 As String = Microsoft.VisualBasic.Left(s, InStr(s, " "))
            If IsNumeric(tempstring1) Then
                myarray(Index) = CSng(tempstring1)
            Else
                ' + binds tighter than &, so the message shows the 1-based position, e.g. 3 for
                ' Index 2.
                MessageBox.Show("The " & Index + 1 & "th input is not a number", "Error")
                Return Nothing
            End If
            s = Trim(Microsoft.VisualBasic.Right(s, Len(s) - InStr(s, " ")))
            Index = Index + 1
        End While
        If IsNumeric(s) Then
            ReDim Preserve myarray(Index)
            myarray(Index) = CSng(s)
        Else
            MessageBox.Show("this is wrong" & copy)
            MessageBox.Show("The " & Index + 1 & "th input is not a number: " & copy, "Error")
            Return Nothing
        End If
        Return myarray
    End Function

    ''' <summary>
    ''' Same rules as LineToArray1, but CInt rounds fractions to the nearest integer with ties to
    ''' even ("2.5" gives 2, "3.5" gives 4). It throws OverflowException outside Integer range.
    ''' </summary>
    Public Function LineToArray1Int(ByVal s As String) As Integer()
        'this function will translate a string (line) to a array of integers
        'each integer is divided by a " " (empty space)
        Dim myarray() As Integer, Index As Integer, copy As String
        copy = s
        s = s.Replace(vbTab, " ")
        s = Trim(s)
        Index = 0
        While (InStr(s, " "))
            ReDim Preserve myarray(Index)
            Dim tempstring1 As String = Microsoft.VisualBasic.Left(s, InStr(s, " "))
            If IsNumeric(tempstring1) Then
                myarray(Index) = CInt(tempstring1)
            Else
                MessageBox.Show("The " & Index + 1 & "th input is not a number", "Error")
                Return Nothing
            End If
            s = Trim(Microsoft.VisualBasic.Right(s, Len(s) - InStr(s, " ")))
            Index = Index + 1
        End While
        If IsNumeric(s) Then
            ReDim Preserve myarray(Index)
            myarray(Index) = CInt(s)
        Else
            MessageBox.Show("this is wrong" & copy)
            MessageBox.Show("The " & Index + 1 & "th input is not a number: " & copy, "Error")
            Return Nothing
        End If
        Return myarray
    End Function

    ''' <summary>
    ''' Keeps the text before the first Send, drops one trailing Ssep and splits the rest on Ssep.
    ''' Any empty or non-numeric field makes the whole result {0}. With Ssep "," and Send ";", "1.5,
    ''' 2,3 ;note" gives {1.5, 2, 3}, and "1,,2" gives {0}.
    ''' </summary>
    Public Function LinetoSingle(ByVal si As String, ByVal Ssep As Char, ByVal Send As Char) As Single()
        'this function will outputa an array of single based on the mesure information "si'
        Dim MyArray() As Single, index As Integer, seppoint As Integer
        Dim s As String
        s = Trim(si)
        seppoint = InStr(s, Send)
        index = 0
        ' InStr returns 0 when Send is absent; using Length + 1 makes the cut below keep the whole
        ' line.
        If seppoint = 0 Then seppoint = s.Length + 1
        s = s.Substring(0, seppoint - 1)
        s = Trim(s)
        ' Needs non-empty text before Send, since Substring(-1) throws on an empty string.
        If s.Substring(s.Length - 1) = Ssep Then
            s = s.Substring(0, s.Length - 1)
        End If
        s = s.Replace(vbTab, " ")
        ' Without any Ssep, the line is read by LineToArray, whose bad tokens become 0 or are
        ' dropped rather than giving {0}.
        If InStr(s, Ssep) = 0 Then MyArray = LineToArray(s) : Return MyArray
        Do While InStr(s, Ssep)
            ReDim Preserve MyArray(index)
            Dim tempstring1 As String = s.Substring(0, InStr(s, Ssep) - 1)
            If IsNumeric(tempstring1) Then
                MyArray(index) = CSng(tempstring1)
            Else
                ReDim MyArray(0)
                MyArray(0) = 0
                Return MyArray
            End If
            ' InStr's 1-based position equals the 0-based index just past the separator, so this
            ' drops the field and its separator.
            s = s.Substring(InStr(s, Ssep))
            index = index + 1
        Loop
        If IsNumeric(s) Then
            ReDim Preserve MyArray(index)
            MyArray(index) = CSng(s)
        Else
            ReDim MyArray(0)
            MyArray(0) = 0
            Return MyArray
        End If
        Return MyArray
    End Function

    ''' <summary>
    ''' Grows a window one character at a time over runs that IsNumeric accepts, and stores each run
    ''' when the next character breaks it. For "a12b3" it skips "a", grows to "12", stops at "12b"
    ''' and stores 12, then stores the final 3, giving {12, 3}. An empty line gives {0} with a
    ''' message; a line with no numeric character returns Nothing.
    ''' </summary>
    Public Function LinetoSingleEnd(ByVal s As String, ByVal Send As Char) As Single()
        s = Trim(s)
        Dim MyArray() As Single, index As Integer, seppoint As Integer, startpoint, sepleng As Integer
        seppoint = InStr(s, Send)
        index = 0
        If seppoint = 0 Then seppoint = s.Length + 1
        s = s.Substring(0, seppoint - 1)
        s = Trim(s)
        Dim TempCount As Integer = 0
        If s.Length = 0 Then
            ReDim MyArray(TempCount)
            MyArray(0) = 0
            MessageBox.Show("the line contains nothing", "error")
            Return MyArray
        End If
        startpoint = 0
        sepleng = 1
        While (startpoint + sepleng <= s.Length)
            Dim TmpString As String
            TmpString = s.Substring(startpoint, sepleng)
            ' Skip characters that cannot start a number; reaching the last character ends the
            ' scan there.
            While IsNumeric(TmpString) = False And Not (TmpString = ".")
                startpoint = startpoint + 1
                If startpoint + sepleng > s.Length Then Return MyArray
                TmpString = s.Substring(startpoint, sepleng)
                If startpoint + sepleng = s.Length Then
                    If IsNumeric(TmpString) Then
                        ReDim Preserve MyArray(TempCount)
                        MyArray(TempCount) = CSng(TmpString)
                    End If
                    Return MyArray
                End If
            End While
            ' Running off the end while the window still parses stores that window and returns.
            While IsNumeric(TmpString) Or TmpString = "."
                sepleng = sepleng + 1
                If startpoint + sepleng > s.Length Then
                    If IsNumeric(TmpString) Then
                        ReDim Preserve MyArray(TempCount)
                        MyArray(TempCount) = CSng(TmpString)
                    End If
                    Return MyArray
                End If
                TmpString = s.Substring(startpoint, sepleng)
            End While
            ' The last growth step made the window invalid, so step back to the longest numeric
            ' run.
            sepleng = sepleng - 1
            TmpString = s.Substring(startpoint, sepleng)
            If IsNumeric(TmpString) Then
                ReDim Preserve MyArray(TempCount)
                MyArray(TempCount) = CSng(TmpString)
            End If
            startpoint = startpoint + sepleng
            TempCount = TempCount + 1
            sepleng = 1
            If startpoint > s.Length - 1 Then
                Return MyArray
            End If
        End While
        Return MyArray
    End Function

    ''' <summary>
    ''' Returns False on the first /, \, |, *, ?, &lt;, &gt;, : or double quote; an empty string
    ''' gives True.
    ''' </summary>
    Public Function IsFilename(ByVal s As String) As Boolean
        Dim i As Integer
        For i = 0 To s.Length - 1
            If s.Substring(i, 1) = "/" Then Return False
            If s.Substring(i, 1) = "\" Then Return False
            If s.Substring(i, 1) = "|" Then Return False
            If s.Substring(i, 1) = "*" Then Return False
            If s.Substring(i, 1) = "?" Then Return False
            If s.Substring(i, 1) = "<" Then Return False
            If s.Substring(i, 1) = ">" Then Return False
            If s.Substring(i, 1) = ":" Then Return False
            If s.Substring(i, 1) = """" Then Return False
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Each of the same nine characters becomes an underscore, so "a/b:c" gives "a_b_c".
    ''' </summary>
    Public Function MakeFname(ByVal s As String) As String
        Dim fname As String
        fname = s
        fname = fname.Replace("/", "_")
        fname = fname.Replace("\", "_")
        fname = fname.Replace("|", "_")
        fname = fname.Replace(":", "_")
        fname = fname.Replace("?", "_")
        fname = fname.Replace("*", "_")
        fname = fname.Replace(">", "_")
        fname = fname.Replace("<", "_")
        fname = fname.Replace("""", "_")
        Return fname
    End Function
End Module
