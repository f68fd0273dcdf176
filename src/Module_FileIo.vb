' Reads and writes the program's plain-text model files: house models, shear buildings, earthquake
' records, and CashWall files and nail-line scripts. Each loader reads lines in a fixed order and
' turns each line into a Single array with LineToArray1. It hands the values to the model's assign
' and add methods, pairing 1-based story, wall and component indices with 0-based positions in the
' line. Each saver walks a model through its getters. Earthquake records come back as a 7-row
' array indexed by sample, which ScaleEQ and EqStatus work on. DefaultUplift and DefaultKu fill
' wall values when a house file stops before its optional trailing sections.
Imports System.IO
Public Module Module_FileIo
    ''' <summary>
    ''' *.dat house files come from an older program whose layout this build does not know, so it
    ''' tells the user and reports a failed load.
    ''' </summary>
    Public Function LoadHouseDat(ByVal fname As String, ByRef h As house) As Boolean
        MessageBox.Show("This build can't read *.dat house files: " & fname, "Loading error")
        Return False
    End Function
    ''' <summary>
    ''' Reads a house file section by section: story count, then wall and hold-down counts, then six
    ''' per-story rows of wall values and one parameter row per wall. Story nodes and story masses
    ''' follow, then optional rows of wall length, nail spacing, height, hold K, hold type and Ku,
    ''' and finally hold-down rows when 6DOF is on. A file that ends inside an optional section
    ''' still loads, with defaults filled in, and returns True.
    ''' </summary>
    Public Function LoadHouseSap(ByVal fname As String, ByRef Hmodel As house) As Boolean
        Dim i, j, k As Integer
        Dim data As String
        Dim mystreamreader As StreamReader
        Dim dataarray, ptemp, ktemp, htemp As Single()
        Dim success As Boolean
        Dim temp() As Integer
        Dim spring As Integer()
        Dim cter As Integer
        ' The False argument turns off encoding detection from a byte-order mark.
        mystreamreader = New StreamReader(fname, False)
        success = False
        ' The first line holds the story count, which sizes the house before anything else is read.
        data = mystreamreader.ReadLine
        Hmodel.story = LineToArray1(data)(0)
        Hmodel.initialize()
        'load wall no
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        ' The line needs at least one value per story, and the first story values are the wall
        ' counts. Example: with 2 stories, "4 3" gives 4 walls on story 1 and 3 on story 2.
        If UBound(dataarray) < Hmodel.story - 1 Then
            MessageBox.Show("The number of wall does not cope with total story number!", "Error")
            Return False
        Else
            ' The counts go into an Integer array, so any fractional value is rounded by the
            ' implicit conversion.
            ReDim spring(Hmodel.story - 1)
            For i = 0 To Hmodel.story - 1
                spring(i) = dataarray(i)
            Next
            Hmodel.set_WallNo(spring)
        End If
        ' 6DOF is switched on only when the same line carries a second block of story values, read
        ' as hold-down counts. Example: with 2 stories, "4 3 2 2" has upper bound 3 >= 3, so both
        ' stories get 2 hold-downs; "4 3" leaves 6DOF off.
        Hmodel.Enable6DOF = False
        If UBound(dataarray) >= Hmodel.story * 2 - 1 Then
            For i = 1 To Hmodel.story
                Hmodel.set_HoldNo(i, dataarray(i + Hmodel.story - 1))
            Next
            Hmodel.Enable6DOF = True
        End If
        'load mass 
        For i = 1 To Hmodel.story
            ' Each of these six per-story sections takes one line per story with one value per
            ' wall, at position j-1 for wall j; values past the story's wall count are ignored.
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallmass(i, j, dataarray(j - 1))
            Next
        Next
        'load rotation mass 
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallrmass(i, j, dataarray(j - 1))
            Next
        Next
        'load type 
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwalltype(i, j, dataarray(j - 1))
            Next
        Next
        'load WallDirection() 
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwalldirection(i, j, dataarray(j - 1))
            Next
        Next
        'load wallLocx() 
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwalllocx(i, j, dataarray(j - 1))
            Next
        Next
        'load wallLocy() 
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwalllocy(i, j, dataarray(j - 1))
            Next
        Next
        'load parameter 
        For i = 1 To Hmodel.story
            For j = 1 To Hmodel.get_WallNo(i)
                data = mystreamreader.ReadLine
                dataarray = LineToArray1(data)
                ' A fresh 40-slot array is made for each wall, so each wall receives its own
                ' array, and slots past the line's values stay 0. Example: a three-value line
                ' fills slots 0 to 2 and leaves 3 to 39 at 0. The line may hold at most 40 values.
                ReDim ptemp(39)
                For k = 1 To UBound(dataarray) + 1
                    ptemp(k - 1) = dataarray(k - 1)
                Next
                Hmodel.assignwallparameter(i, j, ptemp)
            Next
        Next
        'load coordinate date
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        Hmodel.CoordinateOption = dataarray(0) 'load stn0 and stn
        ' Each story has two node lines, the first giving one coordinate of every node and the
        ' second the other. The node count comes from the first line, so the second must have at
        ' least as many values.
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            ptemp = LineToArray1(data)
            data = mystreamreader.ReadLine
            ktemp = LineToArray1(data)
            For j = 0 To UBound(ptemp)
                Hmodel.AddStNode(i, ptemp(j), ktemp(j))
            Next
        Next
        'load st mass()
        data = mystreamreader.ReadLine
        ' One distributed-mass value per story, in story order.
        dataarray = LineToArray1(data)
        For i = 1 To Hmodel.story
            Hmodel.SetStDistMass(i, dataarray(i - 1))
        Next
        ' The next line gives how many concentrated-mass lines follow for each story. The counts
        ' are stored before those lines are read because the same stream supplies both. Example:
        ' "2 0" means two mass lines for story 1 and none for story 2.
        ReDim temp(Hmodel.story - 1)
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        For i = 1 To Hmodel.story
            temp(i - 1) = dataarray(i - 1)
        Next
        For i = 1 To Hmodel.story
            For j = 1 To temp(i - 1)
                data = mystreamreader.ReadLine
                dataarray = LineToArray1(data)
                ' The whole parsed line goes to AddStConcMass; SaveHouseSap writes four values on
                ' each such line.
                Hmodel.AddStConcMass(i, dataarray)
            Next
        Next
        ' Called only after every story node and mass has been added.
        Hmodel.UpdateArea()
        Hmodel.UpdateCent()
        ' From here each section is optional. If ReadLine gives Nothing at end of file, or the
        ' line parses to Nothing, DefaultUplift and DefaultKu overwrite length, nail spacing,
        ' height, hold K, hold type and Ku on every wall, including values read earlier in these
        ' sections, and the load counts as a success.
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallLength(i, j, dataarray(j - 1))
            Next
        Next
        ' Nail spacing rows, one line per story, with the same early-end handling as the length
        ' rows.
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignWallNailSpaceE(i, j, dataarray(j - 1))
            Next
        Next
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallHeight(i, j, dataarray(j - 1))
            Next
        Next
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallHoldK(i, j, dataarray(j - 1))
            Next
        Next
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultUplift(Hmodel)
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallHoldType(i, j, dataarray(j - 1))
            Next
        Next
        ' In the Ku section only DefaultKu runs on an early end, so the length, spacing, height
        ' and hold values already read are kept.
        For i = 1 To Hmodel.story
            data = mystreamreader.ReadLine
            If data Is Nothing Then
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            dataarray = LineToArray1(data)
            If dataarray Is Nothing Then
                DefaultKu(Hmodel)
                success = True
                mystreamreader.Close()
                mystreamreader = Nothing
                Return success
            End If
            For j = 1 To Hmodel.get_WallNo(i)
                Hmodel.assignwallKu(i, j, dataarray(j - 1))
            Next
        Next
        ' Hold-down rows are read only when the count line enabled 6DOF and the Ku section was
        ' complete, since any early end above returns first. Each story has one x line and one y
        ' line, with one value per hold-down.
        If Hmodel.Enable6DOF Then
            For i = 1 To Hmodel.story
                'load Hx() 
                data = mystreamreader.ReadLine
                dataarray = LineToArray1(data)
                For j = 1 To Hmodel.get_HoldNo(i)
                    Hmodel.assignHoldLocX(i, j, dataarray(j - 1))
                Next
            Next
            For i = 1 To Hmodel.story
                'load Hy() 
                data = mystreamreader.ReadLine
                dataarray = LineToArray1(data)
                For j = 1 To Hmodel.get_HoldNo(i)
                    Hmodel.assignHoldlocY(i, j, dataarray(j - 1))
                Next
            Next
            ' Each hold-down then has its own line, passed whole to assignHoldK.
            For i = 1 To Hmodel.story
                For j = 1 To Hmodel.get_HoldNo(i)
                    data = mystreamreader.ReadLine
                    dataarray = LineToArray1(data)
                    Hmodel.assignHoldK(i, j, dataarray)
                Next
            Next
        End If
        ' Reaching this point means every section was present.
        success = True
        mystreamreader.Close()
        mystreamreader = Nothing
        Return success
    End Function
    ''' <summary>
    ''' Reads a shear-building file. The first line goes as raw text to initialize, which sets
    ''' story. Then come a mass line and a type line with one value per story, one parameter line
    ''' per story, and an optional Ku line.
    ''' </summary>
    Public Function LoadSbld(ByVal Fname As String, ByRef Smodel As ShearBld) As Boolean
        Dim i, j As Integer
        Dim data As String
        Dim mystreamreader As StreamReader
        Dim dataarray() As Single
        Dim success As Boolean

        mystreamreader = New StreamReader(Fname, False)
        success = False
        'init model 
        data = mystreamreader.ReadLine
        ' initialize receives the unparsed line, and the loops below rely on it having set story.
        Smodel.initialize(data)
        'load mass
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        For i = 1 To Smodel.story
            Smodel.assignMass(i, dataarray(i - 1))
        Next
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        For i = 1 To Smodel.story
            Smodel.assignType(i, dataarray(i - 1))
        Next

        For i = 1 To Smodel.story
            data = mystreamreader.ReadLine
            dataarray = LineToArray1(data)
            ' The whole parsed line goes to assignParameter, so the parameter count follows the
            ' line rather than a fixed slot count.
            Smodel.assignParameter(i, dataarray)
        Next

        'load wku
        data = mystreamreader.ReadLine
        ' When the Ku line is missing or parses to Nothing, each story gets twice its first
        ' parameter, and the load still returns True after telling the user. Example: a first
        ' parameter of 5000 gives Ku 10000.
        If data Is Nothing Then
            MessageBox.Show("File has no complete Ku info, default values used.")
            For i = 1 To Smodel.story
                Smodel.assignWku(i, Smodel.Getparameter(i, 1) * 2)
            Next
            mystreamreader.Close()
            mystreamreader = Nothing
            success = True
            Return success
        End If
        dataarray = LineToArray1(data)
        If dataarray Is Nothing Then
            MessageBox.Show("File has no complete Ku info, default values used.")
            For i = 1 To Smodel.story
                Smodel.assignWku(i, Smodel.Getparameter(i, 1) * 2)
            Next
            mystreamreader.Close()
            mystreamreader = Nothing
            success = True
            Return success
        End If
        For i = 1 To Smodel.story
            Smodel.assignWku(i, dataarray(i - 1))
        Next
        mystreamreader.Close()
        mystreamreader = Nothing
        success = True
        Return success
    End Function
    ''' <summary>
    ''' Reads an earthquake record into a 7-row array indexed (column, sample). The first line's
    ''' value count picks the layout: 3 values fill rows 0 to 2, 4 fill rows 0 to 3, and 7 fill all
    ''' rows, with unfilled rows set to 0. Any other count shows a message and returns Nothing.
    ''' </summary>
    Public Function loadEq2(ByVal Fname As String) As Single(,)
        Dim i, j As Integer
        Dim data As String
        Dim mystreamreader As StreamReader
        Dim dataarray() As Single
        Dim eqdata(,) As Single
        mystreamreader = New StreamReader(Fname, False)
        i = 0
        eqdata = Nothing
        data = mystreamreader.ReadLine
        dataarray = LineToArray1(data)
        Select Case UBound(dataarray)
            Case 2
                ' The loop stops at an empty line or at end of file, because comparing Nothing
                ' with "" is True in Visual Basic. Every later line is read with the column count
                ' chosen from the first line.
                While data <> ""
                    dataarray = LineToArray1(data)
                    ' ReDim Preserve can only grow the last dimension, which is why the sample
                    ' index is the second one.
                    ReDim Preserve eqdata(6, i)
                    eqdata(0, i) = dataarray(0)
                    eqdata(1, i) = dataarray(1)
                    eqdata(2, i) = dataarray(2)
                    eqdata(3, i) = 0
                    eqdata(4, i) = 0
                    eqdata(5, i) = 0
                    eqdata(6, i) = 0
                    data = mystreamreader.ReadLine
                    i += 1
                End While
            Case 3
                While data <> ""
                    dataarray = LineToArray1(data)
                    ReDim Preserve eqdata(6, i)
                    eqdata(0, i) = dataarray(0)
                    eqdata(1, i) = dataarray(1)
                    eqdata(2, i) = dataarray(2)
                    eqdata(3, i) = dataarray(3)
                    eqdata(4, i) = 0
                    eqdata(5, i) = 0
                    eqdata(6, i) = 0
                    data = mystreamreader.ReadLine
                    i += 1
                End While
            Case 6
                While data <> ""
                    dataarray = LineToArray1(data)
                    ReDim Preserve eqdata(6, i)
                    eqdata(0, i) = dataarray(0)
                    eqdata(1, i) = dataarray(1)
                    eqdata(2, i) = dataarray(2)
                    eqdata(3, i) = dataarray(3)
                    eqdata(4, i) = dataarray(4)
                    eqdata(5, i) = dataarray(5)
                    eqdata(6, i) = dataarray(6)
                    data = mystreamreader.ReadLine
                    i += 1
                End While
            Case Else
                MessageBox.Show("Earthquake input file error, please check!")
                mystreamreader.Close()
                Return Nothing
        End Select
        mystreamreader.Close()
        Return eqdata
    End Function
    ''' <summary>
    ''' Scales columns 1 and 2 in place so that each column's largest absolute value becomes the
    ''' target. Example: X peak 0.25 with PgaX 0.4 multiplies every X value by 1.6. Columns 0 and 3
    ''' to 6 are not touched, nor is a column of zeros.
    ''' </summary>
    Public Sub ScaleEQ(ByRef tempEQ As Single(,), ByVal PgaX As Single, ByVal Pgay As Single)
        Dim i As Integer
        Dim NP As Integer
        Dim pgaMaxX, pgaMaxY As Single
        ' The sample count comes from the second dimension. Both peaks are found over the whole
        ' record before any value changes, because scaling inside the first pass would alter the
        ' peaks being measured.
        NP = UBound(tempEQ, 2)
        pgaMaxX = 0
        pgaMaxY = 0
        For i = 0 To NP
            ' IIf evaluates both branches and returns Object, which is converted back to Single on
            ' assignment.
            pgaMaxX = IIf(pgaMaxX > Math.Abs(tempEQ(1, i)), pgaMaxX, Math.Abs(tempEQ(1, i)))
            pgaMaxY = IIf(pgaMaxY > Math.Abs(tempEQ(2, i)), pgaMaxY, Math.Abs(tempEQ(2, i)))
        Next
        For i = 0 To NP
            If pgaMaxX > 0 Then tempEQ(1, i) = tempEQ(1, i) * PgaX / pgaMaxX
            If pgaMaxY > 0 Then tempEQ(2, i) = tempEQ(2, i) * Pgay / pgaMaxY
        Next
    End Sub
    ''' <summary>
    ''' Returns eight values. Slots 0 to 6 hold the largest absolute value in each of the record's
    ''' seven rows, and slot 7 is row 0 at sample 3 minus row 0 at sample 2, so the record needs at
    ''' least four samples. Example: row 0 starting 0, 0.01, 0.02, 0.03 gives slot 7 = 0.01.
    ''' </summary>
    Public Function EqStatus(ByRef Eqrecord As Single(,)) As Single()
        Dim i, N As Integer
        Dim status() As Single
        ReDim status(7)
        status(0) = 0
        status(1) = 0
        status(2) = 0
        status(3) = 0
        status(4) = 0
        status(5) = 0
        status(6) = 0
        N = UBound(Eqrecord, 2)
        For i = 0 To N
            status(0) = Math.Max(status(0), Math.Abs(Eqrecord(0, i)))
            status(1) = Math.Max(status(1), Math.Abs(Eqrecord(1, i)))
            status(2) = Math.Max(status(2), Math.Abs(Eqrecord(2, i)))
            status(3) = Math.Max(status(3), Math.Abs(Eqrecord(3, i)))
            status(4) = Math.Max(status(4), Math.Abs(Eqrecord(4, i)))
            status(5) = Math.Max(status(5), Math.Abs(Eqrecord(5, i)))
            status(6) = Math.Max(status(6), Math.Abs(Eqrecord(6, i)))
        Next
        status(7) = Eqrecord(0, 3) - Eqrecord(0, 2)
        Return status
    End Function
    ''' <summary>
    ''' Writes a house in sections: story count, then wall counts followed by hold-down counts and
    ''' the FPS number under 6DOF. Next come per-story rows of mass, rotation mass, type, direction,
    ''' x and y, then one parameter row per wall and the story nodes and masses. It ends with
    ''' per-story rows of length, nail spacing, height, hold K, hold type and Ku, then hold-down
    ''' rows and the FPS block.
    ''' </summary>
    Public Function SaveHouseSap(ByVal fname As String, ByRef mytempHouse As house) As Boolean
        Dim i, j, k As Integer
        Dim data, data2 As String
        Dim mystreamwriter As StreamWriter
        Dim x(), y() As Single
        Dim value As Single
        Dim massdata() As Single
        Dim success As Boolean
        ' False overwrites any existing file instead of appending to it.
        mystreamwriter = New StreamWriter(fname, False)
        success = False
        mystreamwriter.WriteLine(mytempHouse.story)
        'save wall no, then the hold-down numbers and the FPS number when the house has them
        For i = 1 To mytempHouse.story
            mystreamwriter.Write(mytempHouse.get_WallNo(i) & " ")
        Next
        If mytempHouse.Enable6DOF Then
            For i = 1 To mytempHouse.story
                mystreamwriter.Write(mytempHouse.get_HoldNo(i) & " ")
            Next
            ' The FPS number shares the count line and is written only under 6DOF, after the
            ' hold-down counts.
            If mytempHouse.FPSnumber > 0 Then mystreamwriter.Write(mytempHouse.FPSnumber)
        End If
        mystreamwriter.WriteLine()
        'save mass
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                ' The "e4" format writes scientific notation with four decimals, so values come
                ' back only to that precision.
                mystreamwriter.Write(Format(mytempHouse.getwallmass(i, j), "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next

        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                mystreamwriter.Write(Format(mytempHouse.getwallrmass(i, j), "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save type() 
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                mystreamwriter.Write(mytempHouse.getwalltype(i, j) & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save WallDirection()
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                mystreamwriter.Write(mytempHouse.getwalldirection(i, j) & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save Locx
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                mystreamwriter.Write(Format(mytempHouse.getwalllocx(i, j), "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save Locy
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                mystreamwriter.Write(Format(mytempHouse.getwalllocy(i, j), "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save parameter
        For i = 1 To mytempHouse.story
            ' The number of parameters written depends on the wall type: 1, 3, 10 or 16 for types
            ' 1 to 4, and an empty line for any other type. The type 1 line has no leading space,
            ' while the others start with one.
            For j = 1 To mytempHouse.get_WallNo(i)
                data = ""
                Select Case mytempHouse.getwalltype(i, j)
                    Case 1
                        data = Format(mytempHouse.getwallparameter(i, j, 1), "e4")
                    Case 2
                        For k = 1 To 3
                            data = data & " " & Format(mytempHouse.getwallparameter(i, j, k), "e4")
                        Next
                    Case 3
                        For k = 1 To 10
                            data = data & " " & Format(mytempHouse.getwallparameter(i, j, k), "e4")
                        Next
                    Case 4
                        For k = 1 To 16
                            data = data & " " & Format(mytempHouse.getwallparameter(i, j, k), "e4")
                        Next
                End Select
                mystreamwriter.WriteLine(data)
            Next
        Next
        'save coordinate date
        mystreamwriter.WriteLine(mytempHouse.CoordinateOption)
        For i = 1 To mytempHouse.story
            data = ""
            data2 = ""
            ' Node x and y values go on separate lines, one value per node, for as many nodes as
            ' GetStNodeNo reports.
            x = mytempHouse.GetStNodeX(i)
            y = mytempHouse.GetStNodey(i)
            For j = 1 To mytempHouse.GetStNodeNo(i)
                data = data + " " + Format(x(j - 1), "e4")
                data2 = data2 + " " + Format(y(j - 1), "e4")
            Next
            mystreamwriter.WriteLine(data)
            mystreamwriter.WriteLine(data2)
        Next
        'save st mass() 
        data = ""
        For i = 1 To mytempHouse.story
            data = data + " " + Format(mytempHouse.GetStDistMass(i), "e4")
        Next
        mystreamwriter.WriteLine(data)
        data = ""
        ' The per-story counts line comes before the mass lines, and each mass line holds four
        ' values.
        For i = 1 To mytempHouse.story
            data = data & " " & mytempHouse.GetStConcMassNo(i)
        Next
        mystreamwriter.WriteLine(data)
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.GetStConcMassNo(i)
                massdata = mytempHouse.GetStConcMass(i, j)
                mystreamwriter.WriteLine(Format(massdata(0), "e4") + " " + Format(massdata(1), "e4") + " " + Format(massdata(2), "e4") + " " + Format(massdata(3), "e4"))
            Next
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                value = mytempHouse.getwallLength(i, j)
                mystreamwriter.Write(Format(value, "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                value = mytempHouse.getWallNailSpaceE(i, j)
                mystreamwriter.Write(Format(value, "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                value = mytempHouse.getwallHeight(i, j)
                mystreamwriter.Write(Format(value, "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                value = mytempHouse.getwallHoldK(i, j)
                mystreamwriter.Write(Format(value, "e4") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                k = mytempHouse.getwallHoldType(i, j)
                mystreamwriter.Write(k & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        For i = 1 To mytempHouse.story
            For j = 1 To mytempHouse.get_WallNo(i)
                value = mytempHouse.getwallKu(i, j)
                ' Ku is written with two decimals, unlike the four used for the other wall values.
                mystreamwriter.Write(Format(value, "e2") & " ")
            Next
            mystreamwriter.WriteLine()
        Next
        'save hold-downs: x, y and the spring values
        If mytempHouse.Enable6DOF Then
            ' Each hold-down gets one line: its x, its y, then every value from get_HoldK.
            For i = 1 To mytempHouse.story
                For j = 1 To mytempHouse.get_HoldNo(i)
                    data = Format(mytempHouse.get_HoldLocX(i, j), "e4") & " " & Format(mytempHouse.get_HoldLocY(i, j), "e4")
                    For Each value In mytempHouse.get_HoldK(i, j)
                        data = data & " " & Format(value, "e4")
                    Next
                    mystreamwriter.WriteLine(data)
                Next
            Next
        End If
        'save FPS: mass factor, x, y and the parameters of each
        If mytempHouse.FPSnumber > 0 Then
            ' The mass factor line comes first, then one line of x and one of y for all FPS units,
            ' then one parameter line per unit.
            mystreamwriter.WriteLine(mytempHouse.FPSmassFactor)
            data = ""
            data2 = ""
            For i = 1 To mytempHouse.FPSnumber
                data = data & " " & Format(mytempHouse.getFPSlocx(i), "e4")
                data2 = data2 & " " & Format(mytempHouse.getFPSlocy(i), "e4")
            Next
            mystreamwriter.WriteLine(data)
            mystreamwriter.WriteLine(data2)
            For i = 1 To mytempHouse.FPSnumber
                data = ""
                For Each value In mytempHouse.GetFPSp(i)
                    data = data & " " & Format(value, "e4")
                Next
                mystreamwriter.WriteLine(data)
            Next
        End If
        mystreamwriter.Close()
        mystreamwriter = Nothing
        success = True
        Return success
    End Function
    ''' <summary>
    ''' Writes a shear building as the story count, a mass line, a type line, one parameter line per
    ''' story and a Ku line. Each parameter line holds 1, 3, 10 or 16 values for types 1 to 4.
    ''' </summary>
    Public Function SaveSbld(ByVal fname As String, ByRef mySbld As ShearBld) As Boolean
        Dim i, j As Integer
        Dim data As String
        Dim mystreamwriter As StreamWriter
        Dim success As Boolean
        mystreamwriter = New StreamWriter(fname, False)
        success = False
        mystreamwriter.WriteLine(mySbld.story)
        'save mass 
        For i = 1 To mySbld.story
            mystreamwriter.Write(Format(mySbld.GetMass(i), "e4") & " ")
        Next
        mystreamwriter.WriteLine()
        'save type 
        For i = 1 To mySbld.story
            mystreamwriter.Write(mySbld.GetSpType(i) & " ")
        Next
        mystreamwriter.WriteLine()
        'save parameter
        For i = 1 To mySbld.story
            data = ""
            Select Case mySbld.GetSpType(i)
                Case 1
                    data = Format(mySbld.Getparameter(i, 1), "e4")
                Case 2
                    For j = 1 To 3
                        data = data + " " + Format(mySbld.Getparameter(i, j), "e4")
                    Next
                Case 3
                    For j = 1 To 10
                        data = data + " " + Format(mySbld.Getparameter(i, j), "e4")
                    Next
                Case 4
                    For j = 1 To 16
                        data = data + " " + Format(mySbld.Getparameter(i, j), "e4")
                    Next
            End Select
            mystreamwriter.WriteLine(data)
        Next
        'save wku
        For i = 1 To mySbld.story
            ' Ku values use default number formatting, not the "e4" format of the mass line.
            mystreamwriter.Write(mySbld.GetWku(i) & " ")
        Next
        mystreamwriter.WriteLine()
        mystreamwriter.Close()
        mystreamwriter = Nothing
        success = True
        Return success
    End Function
    ''' <summary>
    ''' Strips everything up to and including the last backslash by cutting after each backslash in
    ''' turn. Example: "C:\data\a.sap" becomes "data\a.sap", then "a.sap". A name with no backslash
    ''' comes back unchanged, and forward slashes are not treated as separators.
    ''' </summary>
    Public Function GetFilename(ByVal pfname As String) As String
        Dim loc As Integer
        Dim data As String
        data = pfname
        loc = data.IndexOf("\")
        While loc >= 0
            data = data.Substring(loc + 1)
            loc = data.IndexOf("\")
        End While
        Return data
    End Function
    ''' <summary>
    ''' Reads a CashWall file: a line with the component and nail counts, a line of values and a
    ''' line of integers passed with the component count to Initialize, then one line per nail.
    ''' </summary>
    Public Function LoadCashFile(ByVal fname As String, ByRef mywall As CashWall) As Boolean
        Dim fo(5) As Single
        Dim i As Integer
        Dim imax As Integer
        Dim data As String
        Dim temp1(), temp2() As Single
        Dim idata() As Integer
        Dim mystreamread As StreamReader
        Dim success As Boolean
        Dim numcpt, numnail As Integer
        Dim cpttype As Integer
        Dim location() As Single
        mystreamread = New StreamReader(fname, False)
        success = False
        data = mystreamread.ReadLine
        temp1 = LineToArray1(data)
        ' The first two values of the first line are the component count and the number of nail
        ' lines that follow.
        numcpt = temp1(0)
        numnail = temp1(1)

        data = mystreamread.ReadLine
        temp1 = LineToArray1(data)

        data = mystreamread.ReadLine
        temp2 = LineToArray1(data)
        ' The third line is narrowed value by value to Integer, which rounds any fractional entry.
        ReDim idata(UBound(temp2))
        For i = 0 To UBound(temp2)
            idata(i) = temp2(i)
        Next
        mywall.Initialize(numcpt, temp1, idata)
        ' Each nail line holds its type at position 0, six values for fo at positions 1 to 6, and
        ' the rest as its location. Example: a 9-value line gives a 2-value location; with exactly
        ' 7 values, ReDim to -1 makes an empty location array.
        For imax = 1 To numnail
            data = mystreamread.ReadLine
            temp1 = LineToArray1(data)
            cpttype = temp1(0)
            For i = 1 To 6
                fo(i - 1) = temp1(i)
            Next
            ReDim location(UBound(temp1) - 7)
            For i = 7 To UBound(temp1)
                location(i - 7) = temp1(i)
            Next
            mywall.AddNail(cpttype, fo, location)
        Next
        success = True
        mystreamread.Close()
        mystreamread = Nothing
        Return success
    End Function

    ''' <summary>
    ''' Writes a CashWall: the component and nail counts, then the first column of each GetIdof row,
    ''' then the fixed-DOF values. It finishes with one line per nail holding its type, its location
    ''' values and its GetNailP values.
    ''' </summary>
    Public Function SaveCashFile(ByVal fname As String, ByRef mywall As CashWall) As Boolean
        Dim fixeddof() As Integer
        Dim imax, i, j As Integer
        Dim data As String
        Dim mystreamwrite As StreamWriter
        Dim success As Boolean
        Dim temp1(,) As Single
        Dim temp2() As Single
        mystreamwrite = New StreamWriter(fname, False)
        success = False
        data = mywall.CompNumber & " " & mywall.NailNumber
        mystreamwrite.WriteLine(data)
        temp1 = mywall.GetIdof()
        data = ""
        ' UBound on the 2-D array gives the last row index, and only column 0 of each row is
        ' written.
        For i = 0 To UBound(temp1)
            data = data & " " & temp1(i, 0)
        Next
        mystreamwrite.WriteLine(data)
        fixeddof = mywall.GetFixDof()
        data = ""
        For i = 0 To UBound(fixeddof)
            data = data & " " & fixeddof(i)
        Next
        mystreamwrite.WriteLine(data)
        imax = mywall.NailNumber
        For i = 1 To imax
            data = ""
            ' Nail indices run from 0 here, while the loop counter runs from 1.
            data = mywall.GetNailType(i - 1)
            temp2 = mywall.GetNailLoc(i - 1)
            For j = 0 To UBound(temp2)
                data = data & " " & temp2(j)
            Next
            temp2 = mywall.GetNailP(i - 1)
            For j = 0 To UBound(temp2)
                data = data & " " & temp2(j)
            Next
            mystreamwrite.WriteLine(data)
        Next
        mystreamwrite.Close()
        mystreamwrite = Nothing
        success = True
        Return success
    End Function

    ''' <summary>
    ''' Builds a CashWall from a script of nail lines rather than single nails. The file holds: a
    ''' line with the component and nail-line counts, one line per component with two coordinates,
    ''' and a line of 1-based fixed DOF numbers. Then come one property line and one geometry line
    ''' per nail line. Each geometry line is expanded into evenly spaced nails, checked against
    ''' earlier nails, and added with offsets from its two components.
    ''' </summary>
    Public Function LoadCashScript(ByVal fname As String, ByRef mywall As CashWall) As Boolean
        Dim Mystreamread As StreamReader
        Dim fo(5) As Single
        Dim udof1, udof2, pc As Integer
        Dim data As String
        Dim i, j, k, l, imax As Integer
        Dim d() As Integer
        Dim success As Boolean
        Dim temp1(), temp2() As Single
        Dim F() As Single
        Dim componentNailLineNumbers As Integer
        Dim componentNumber As Integer
        Dim nailLine() As Integer
        Dim nailtemp(,) As Single
        Dim nailComp(,) As Integer
        Dim nailProperty()() As Single
        Dim nailnumbers As Integer
        Dim nailspacing As Single
        Dim uniX As Single
        Dim uniY As Single
        Dim startX, startY, endX, endY As Single
        Dim nailX, nailY As Single

        Mystreamread = New StreamReader(fname, False)
        success = False

        data = Mystreamread.ReadLine
        temp1 = LineToArray1(data)
        componentNumber = temp1(0)
        componentNailLineNumbers = temp1(1)
        ReDim nailProperty(componentNailLineNumbers - 1)
        ReDim nailLine(componentNailLineNumbers - 1)
        ' F and d hold three slots per component; the third slot of F is always 0 here.
        ReDim F(componentNumber * 3 - 1)
        ReDim d(componentNumber * 3 - 1)

        Dim Overlap As Boolean
        Dim overlappoint As Integer
        Dim nailcount As Integer
        nailcount = 0

        For i = 1 To componentNumber
            data = Mystreamread.ReadLine
            temp1 = LineToArray1(data)
            F((i - 1) * 3) = temp1(0)
            F((i - 1) * 3 + 1) = temp1(1)
            F((i - 1) * 3 + 2) = 0
        Next

        ' Every DOF starts free at 1, and each listed 1-based number is set to 0. Example: "1 2 3"
        ' fixes all three DOFs of component 1.
        data = Mystreamread.ReadLine
        temp2 = LineToArray1(data)
        For i = 0 To UBound(d)
            d(i) = 1
        Next
        For i = 0 To UBound(temp2)
            d(CInt(temp2(i)) - 1) = 0
        Next
        mywall.Initialize(componentNumber, F, d)

        For i = 1 To componentNailLineNumbers
            data = Mystreamread.ReadLine
            temp2 = LineToArray1(data)
            ' Position 0 is the nail type and the rest become the property array. The array is new
            ' for each nail line, so the lines do not share storage.
            nailLine(i - 1) = temp2(0)

            ReDim temp1(UBound(temp2) - 1)
            nailProperty(i - 1) = temp1
            For j = 0 To UBound(temp2) - 1
                nailProperty(i - 1)(j) = temp2(j + 1)
            Next
        Next

        For i = 1 To componentNailLineNumbers
            data = Mystreamread.ReadLine
            temp2 = LineToArray1(data)

            ' Geometry line order: start x, start y, end x, end y, spacing, path code, first
            ' component, second component, nail count.
            startX = temp2(0)
            startY = temp2(1)
            endX = temp2(2)
            endY = temp2(3)
            nailspacing = temp2(4)
            pc = temp2(5)
            udof1 = temp2(6)
            udof2 = temp2(7)
            nailnumbers = temp2(8)

            ' A component number above the component count stops the load, and the function
            ' returns False.
            If (udof1 > componentNumber Or udof2 > componentNumber) Then
                MessageBox.Show("Invalid component number in input file! (Error in the " & i & "th nailline)")
                Return success
            End If

            If nailspacing <= 0 And nailnumbers <= 0 Then
                MessageBox.Show("Invalid nail number and spacing in input file! (Error in the " & i & "th nailline)")
                Return success
            End If

            ' A nail count of 0 or less is derived from the spacing along the path: code 1 uses
            ' the x distance, 2 the y distance and 3 the straight length, each truncated and plus
            ' one. Example: code 1 from x 0 to 10 at spacing 2.5 gives Fix(4) + 1 = 5 nails. Any
            ' other code leaves the count at 0 or less, which the next check rejects.
            If nailnumbers <= 0 Then
                Select Case pc
                    Case 1
                        nailnumbers = Math.Abs(Fix((endX - startX) / nailspacing)) + 1
                    Case 2
                        nailnumbers = Math.Abs(Fix((endY - startY) / nailspacing)) + 1
                    Case 3
                        nailspacing = Math.Abs(nailspacing)
                        nailnumbers = Fix(Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2) / nailspacing) + 1
                End Select
            End If
            If nailnumbers <= 0 Then
                MessageBox.Show("Nail number is 0 or negative based on starting and end point! (Error in the " & i & "th nailline)")
                Return success
            End If

            ' Sets the unit step direction: code 1 is ±x by the sign of the x change, code 2 is
            ' ±y, and code 3 is the normalized vector from start to end.
            Select Case pc
                Case 1
                    uniX = Math.Sign(endX - startX) * 1
                    uniY = 0
                Case 2
                    uniX = 0
                    uniY = Math.Sign(endY - startY) * 1
                Case 3
                    uniX = (endX - startX) / Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2)
                    uniY = (endY - startY) / Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2)
            End Select
            ' When only a count is given, the spacing is the straight start-to-end length over
            ' count minus one, even for codes 1 and 2. Example: length 10 with 5 nails gives 2.5.
            ' A single nail sits at the start, so its spacing is never used.
            If nailspacing <= 0 And nailnumbers <> 1 Then
                nailspacing = Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2) / (nailnumbers - 1)
            End If
            nailspacing = Math.Abs(nailspacing)
            For j = 1 To nailnumbers
                Overlap = False
                nailX = startX + (j - 1) * nailspacing * uniX
                nailY = startY + (j - 1) * nailspacing * uniY
                ' The overlap scan runs only after the first nail, since nailtemp and nailComp do
                ' not exist before that. A nail overlaps when its position exactly matches an
                ' earlier nail's and either its first component equals that nail's first or its
                ' second equals that nail's second. Exit Function then returns False.
                If nailcount > 0 Then
                    For k = 0 To UBound(nailtemp, 2)
                        If nailX = nailtemp(0, k) And nailY = nailtemp(1, k) And (udof1 = nailComp(0, k) Or udof2 = nailComp(1, k)) Then
                            Overlap = True
                            overlappoint = k
                        End If
                    Next
                    If Overlap = True Then
                        MessageBox.Show(" The " & j & "th nail on the " & i & "th nailline repeated with existing ones (" & k & ")!" & vbCrLf & "Location:(" & nailX & " , " & nailY & ")" & vbCrLf & "Connecting Components:" & udof1 & "~" & udof2 & ";" & nailComp(0, overlappoint) & "~" & nailComp(1, overlappoint))
                        Exit Function
                    End If
                End If
                ' ReDim Preserve grows the last dimension by one, keeping the new nail's position
                ' and components for later checks.
                ReDim Preserve nailtemp(1, nailcount)
                ReDim Preserve nailComp(1, nailcount)
                nailtemp(0, nailcount) = nailX
                nailtemp(1, nailcount) = nailY
                nailComp(0, nailcount) = udof1
                nailComp(1, nailcount) = udof2

                ' fo holds the two component numbers at 0 and 3, and the nail's offset from each
                ' component's point at 1-2 and 4-5. Example: component 1 at (2, 3) with a nail at
                ' (5, 3) gives fo(1) = 3 and fo(2) = 0.
                fo(0) = udof1
                fo(3) = udof2
                fo(1) = nailX - F((udof1 - 1) * 3)
                fo(2) = nailY - F((udof1 - 1) * 3 + 1)
                fo(4) = nailX - F((udof2 - 1) * 3)
                fo(5) = nailY - F((udof2 - 1) * 3 + 1)
                mywall.AddNail(nailLine(i - 1), fo, nailProperty(i - 1))

                nailcount = nailcount + 1
            Next
        Next
        success = True
        Mystreamread.Close()
        Mystreamread = Nothing
        Return success
    End Function

    ''' <summary>
    ''' Writes a nail-line script in the layout LoadCashScript reads: the counts, component
    ''' coordinates from every third slot of iDof, the fixed DOF numbers, property lines from
    ''' nailTP, and geometry lines from nailline.
    ''' </summary>
    Public Function SaveCashScript(ByVal fname As String, ByVal Ncomp As Integer, ByRef iDof() As Single, ByRef fDof() As Integer, ByRef nailline()() As Single, ByRef nailTP()() As Single) As Boolean
        Dim Mystreamwrite As StreamWriter
        Dim success As Boolean
        Dim data As String
        Dim nailnumber As Integer
        Dim i, j, k As Integer

        success = False
        Mystreamwrite = New StreamWriter(fname, False)
        ' nailnumber is the last index, so the count written is one more.
        nailnumber = UBound(nailline)
        Mystreamwrite.WriteLine(Ncomp & " " & nailnumber + 1)
        For i = 1 To Ncomp
            Mystreamwrite.WriteLine(Format(iDof((i - 1) * 3), "e4") & " " & Format(iDof((i - 1) * 3 + 1), "e4"))
        Next

        ' Writes the 1-based number of each DOF whose fDof entry is 0. Example: fDof 0, 0, 1 for
        ' one component writes "1 2".
        For i = 0 To Ncomp * 3 - 1
            If fDof(i) = 0 Then
                Mystreamwrite.Write((i + 1) & " ")
            End If
        Next
        Mystreamwrite.WriteLine()

        For i = 0 To nailnumber
            ' The type is written as an integer and the remaining properties in "e4" format.
            data = CInt(nailTP(i)(0)) & " "
            For k = 1 To UBound(nailTP(i))
                data = data & Format(nailTP(i)(k), "e4") & " "
            Next
            Mystreamwrite.WriteLine(data)
        Next
        For i = 0 To nailnumber
            data = ""
            ' The first five values, coordinates and spacing, use "e4". Values 5 to 8 (path code,
            ' two components and nail count) are written as integers so they read back as whole
            ' numbers.
            For k = 0 To 4
                data = data & Format(nailline(i)(k), "e4") & " "
            Next
            For k = 5 To 8
                data = data & CInt(nailline(i)(k)) & " "
            Next
            Mystreamwrite.WriteLine(data)
        Next
        success = True
        Mystreamwrite.Close()
        Mystreamwrite = Nothing
        Return success
    End Function

    ''' <summary>
    ''' Gives every wall the same length, nail spacing and height, a hold K of twice its first
    ''' parameter, and hold type 1. Example: a first parameter of 3000 gives hold K 6000.
    ''' </summary>
    Public Sub DefaultUplift(ByRef myhouse As house)
        Dim i, j As Integer
        Dim stories As Integer
        Dim H, W, B, K As Single
        stories = myhouse.story

        ' Gravity picks between two constant sets, and the larger set is used above 100.
        If Gravity > 100 Then
            H = 96
            W = 96
            B = 96
        Else
            H = 2.4242425
            W = 2.4242425
            B = 2.4242425
        End If

        For i = 1 To stories
            For j = 1 To myhouse.get_WallNo(i)
                K = myhouse.getwallparameter(i, j, 1) * 2
                myhouse.assignwallLength(i, j, W)
                myhouse.assignWallNailSpaceE(i, j, B)
                myhouse.assignwallHeight(i, j, H)
                myhouse.assignwallHoldK(i, j, K)
                myhouse.assignwallHoldType(i, j, 1)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets Ku to -1 on every wall of every story.
    ''' </summary>
    Public Sub DefaultKu(ByRef myhouse As house)
        Dim i, j As Integer
        Dim stories As Integer
        stories = myhouse.story
        For i = 1 To stories
            For j = 1 To myhouse.get_WallNo(i)
                myhouse.assignwallKu(i, j, -1)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes the array N values per line in "e" format, each value followed by a space. Example: 5
    ''' values with N = 2 give lines of 2, 2 and 1 values. N must be at least 1, because i advances
    ''' only inside the inner loop.
    ''' </summary>
    Public Sub WriteData(ByRef mystr As StreamWriter, ByRef data() As Single, ByVal N As Integer)
        Dim i, j As Integer
        Dim tempstr As String
        i = 0
        While i <= UBound(data)
            tempstr = ""
            For j = 1 To N
                If i > UBound(data) Then
                    Exit For
                End If
                tempstr = tempstr & Format(data(i), "e") & " "
                i = i + 1
            Next
            mystr.WriteLine(tempstr)
        End While
    End Sub
End Module
