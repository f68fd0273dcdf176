Imports System.IO
''' <summary>
''' Column i of p is one record of up to 40 properties. There are three records (one per base
''' length) for every combination of nail, height and pattern.
''' </summary>
Public Class WallDataBase

    'Wall database
    'The database is a 2 or 3 dimensional float array
    'array(Type, Nailsize, pattern, height, Length)

    Dim p(,) As Single
    Dim Length() As Single = {2, 4, 8} 'base lengths (ft) of the three records
    Dim height() As Single
    Dim Nnail As Integer
    Dim Npattern As Integer
    Dim Nheight As Integer
    Dim SprType As Integer
    Dim nailName() As String
    Dim patternName() As String
    Dim DBName As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' File layout is a name line, a header line, Nnail nail names, Nheight heights, Npattern
    ''' pattern names, then Nnail*Npattern*Nheight*3 record lines. With a short header the sub stops
    ''' after a message and p stays unallocated, so every later lookup fails.
    ''' </summary>
    Public Sub Initialize(ByVal fname As String)
        'fname is the wall database file name
        'get database information from fname
        'assign values to p, Nnail, Npattern, Nheight, SprType
        Dim myr As New StreamReader(fname)
        Dim tot, i, j As Integer
        Dim DBok As Boolean = False
        Dim line As String
        Dim para() As Single

        DBName = myr.ReadLine  'First line is the database name
        line = myr.ReadLine  'Second line is header line "spring type, nnail, nheight, npattern"
        para = LineToArray1(line)
        If UBound(para) < 3 Then
            MessageBox.Show("Database file head error! Database can't be used. Please replace the Walldata.bas file in your installation directory!")
            Exit Sub
        End If

        SprType = para(0)
        Nnail = para(1)
        Nheight = para(2)
        Npattern = para(3)
        ReDim nailName(Nnail - 1)
        For i = 1 To Nnail
            nailName(i - 1) = myr.ReadLine
        Next
        ReDim height(Nheight - 1)
        For i = 1 To Nheight
            ' Each height line is converted to Single, so a non-numeric line throws.
            height(i - 1) = myr.ReadLine
        Next
        ReDim patternName(Npattern - 1)
        For i = 1 To Npattern
            patternName(i - 1) = myr.ReadLine
        Next

        ' Example: 2 nails, 3 patterns and 4 heights give 72 record lines.
        tot = Nnail * Npattern * Nheight * 3
        ReDim p(39, tot - 1)

        For i = 0 To tot - 1
            line = myr.ReadLine
            para = LineToArray1(line)
            ' A record line with more than 40 values throws an index error. Shorter lines leave
            ' the remaining entries zero.
            For j = 0 To UBound(para)
                p(j, i) = para(j)
            Next
        Next
        DBok = True
    End Sub

    Public Function GetnailName(ByVal rawid As Integer) As String
        Return nailName(rawid)
    End Function

    Public Function GetheightName(ByVal rawid As Integer) As String
        Return height(rawid) & " (ft)"
    End Function

    Public Function GetpatternName(ByVal rawid As Integer) As String
        Return patternName(rawid)
    End Function

    ''' <summary>
    ''' Requires a completed Initialize. All IDs are 1-based.
    ''' </summary>
    Public Function GetParameter(ByVal WallType As Integer, ByVal NailType As Integer, ByVal NailPattern As Integer, ByVal WallHeight As Integer, ByVal WallLength As Single) As Single()
        'This funciton get the parameters of walls from walldatabase
        'Inputs:  WallType----Type ID of a wall
        '         NailType----Nail Type ID of a wall
        '         NailPattern----Nailling pattern ID of a wall
        '         WallHeight----Height ID of a wall
        '         WallLength----Length of a wall
        'Return: Array of the Wall Parameter (individual char + whole wall)
        '        In case of an undefined wall type, a warning will show and Nothing is returned


        Dim p1(39), p2(39), p3(39) As Single 'spring properties for three points (0.6/1.5/2.4)
        Dim Pn() As Single
        Dim PMid(), PRest() As Single
        Dim Nmiddle As Integer
        Dim ratio As Single
        Dim baseid As Integer 'starting position in the ddatabase for this type/nail size/pattern/height...
        Dim i As Integer

        ' The three records match base lengths 2, 4 and 8 (after dividing by 12), which Case 1
        ' scales and interpolates between. They are read for every wall type, even types that
        ' ignore them.
        baseid = BaseLocate(WallType, NailType, NailPattern, WallHeight, 1)
        For i = 0 To 39
            p1(i) = Me.p(i, baseid - 1)
        Next

        baseid = BaseLocate(WallType, NailType, NailPattern, WallHeight, 2)
        For i = 0 To 39
            p2(i) = Me.p(i, baseid - 1)
        Next

        baseid = BaseLocate(WallType, NailType, NailPattern, WallHeight, 3)
        For i = 0 To 39
            p3(i) = Me.p(i, baseid - 1)
        Next
        ratio = WallLength / 12

        Select Case WallType
            Case 1
                'Cyclic hysteretic rigid walls
                Nmiddle = Fix(ratio / 8)
                If Nmiddle > 0 Then
                    PMid = Pmultiple(p3, Nmiddle)
                End If
                Dim middlelen As Single = ratio - (Nmiddle * 8)
                ' A remainder of 0 (a length that is an exact multiple of 8) leaves no rest wall
                ' to add.
                If middlelen <= 2 Then
                    PRest = Pmultiple(p1, middlelen / 2)
                ElseIf middlelen <= 4 Then
                    PRest = Pinterp(p1, (middlelen - 2) / 2, p2) 'Linear interpolation
                Else
                    PRest = Pinterp(p2, (middlelen - 4) / 4, p3) 'Linear interpolation
                End If

                If Nmiddle > 0 And middlelen > 0 Then
                    Pn = Padd(PMid, PRest) 'Multilinear addition
                ElseIf Nmiddle > 0 Then
                    Pn = Pmultiple(PMid, 1)
                Else
                    Pn = Pmultiple(PRest, 1)
                End If
            Case 2 'Platform-supported walls with DWB rigid diaphragm
                'Rigid wall hold down dowel properties
                Dim hh, ky, ss, as1 As Single
                ' Uses only height and length. WallHeight indexes height() from 1. These are the
                ' same formulas as GetDWBparameter with L=ratio and H=height, so keep the two
                ' matched. Example: height 8 and ratio 8 give Pn(0)=14846 and Pn(1)=800.
                hh = height(WallHeight - 1)
                ss = 8 / hh
                ky = 1
                as1 = hh / 8
                ReDim Pn(39)
                Pn(0) = 14846 * ratio / 8 * ss 'One DWB
                Pn(1) = 800 * ratio / 8 * ky
                Pn(2) = 179.8 * ratio / 8 * ky
                Pn(3) = 0.029
                Pn(4) = -0.017
                Pn(5) = 1 'no stiffness degredation is considered
                Pn(6) = 0.005
                Pn(7) = 0.9449 * as1 'equivalent diaphragm nail spacing
                Pn(8) = 0.8 'softening factor for nail spacing
                Pn(9) = 1.1  'softening factor for embedment

            Case Else
                ' Pn is never assigned here, so Nothing is returned.
                MessageBox.Show("The wall type ID" & WallType & " is not defined.")
        End Select

        Return Pn
    End Function
    ''' <summary>
    ''' Returns a 1-based record number; callers subtract 1. Length ID varies fastest, then pattern,
    ''' height and nail. Example: Npattern=2, Nheight=3, nail 2, height 1, pattern 2, length 3 gives
    ''' 3+3+0+18=24.
    ''' </summary>
    Private Function BaseLocate(ByVal WallType As Integer, ByVal NailType As Integer, ByVal NailPattern As Integer, ByVal WallHeight As Integer, ByVal WallLengthID As Integer) As Integer
        'This function decides the base index for a given length id

        Select Case WallType
            Case 1 'Cyclic hysteretic rigid walls
                Return WallLengthID + 3 * (NailPattern - 1) + (WallHeight - 1) * (Npattern * 3) + (NailType - 1) * (Nheight * Npattern * 3)
            Case 2 'Platform-supported walls with DWB rigid diaphragm
                Return 1 'Since there is only one series of walls in the database
        Case Else
            MessageBox.Show("No wall type " & WallType & " in the database!")
            ' After the message, record 1 is returned so the caller's read stays in range.
            Return 1
        End Select
    End Function

    Public Function GetParameter_old(ByVal tp As Integer, ByVal na As Integer, ByVal pa As Integer, ByVal wh As Integer, ByVal len As Single) As Single()
        'This funciton get the parameters of walls from walldatabase
        'Inputs:  Tp----Type ID of a wall
        '         na----Nail Type ID of a wall
        '         pa----Nailling pattern ID of a wall
        '         wh----Height ID of a wall
        '         len----Length of a wall
        'Return: Array of the Wall Parameter (individual char + whole wall)
        '        In case of invalid input, a warning will show and Nothing is returned

        Dim p1(), p2() As Single 'spring properties for three points (0.6/1.5/2.4)
        Dim Pn() As Single
        Dim NL As Integer 'NL is the start base for the wall parameter record in the dbase
        Dim four, five, ratio As Single
        Dim i, N1, N2 As Integer 'For N1<2.4ft, NL<2.4; for 2.4<N1<3, NL<4.8, after that NL = #of 2.4-length walls * (#of 2.4-length walls-1)
        Dim p3(39) As Single 'sum of (n -1) type 3 walls

        len = len / 12
        If na > Nnail Then
            MessageBox.Show("Nail ID> max number of Nail type in dtabase!")
            Return Nothing
        End If
        If pa > Npattern Then
            MessageBox.Show("Pattern ID> max number of patterns in dtabase!")
            Return Nothing
        End If
        If wh > Nheight Then
            MessageBox.Show("Height ID> max number of Heights in dtabase!")
            Return Nothing
        End If
        If len <= 0 Then
            MessageBox.Show("Wall length must be positive!")
            Return Nothing
        End If
        ' Type 1 goes straight to GetDWBparameter, with height IDs 1, 2 and 3 mapped to 8, 9 and
        ' 11.
        If tp = 1 Then
            Select Case wh
                Case 1
                    four = 8
                Case 2
                    four = 9
                Case 3
                    four = 11
            End Select
            Pn = GetDWBparameter(len, four)
            Return Pn
        End If

        ReDim p1(39), p2(39)
        If len <= Length(0) Then
            N1 = GetIndex(tp, na, pa, wh, 1)
            For i = 0 To 39
                p1(i) = p(i, N1)
            Next
            Pn = Pmultiple(p1, len / Length(0))
        End If
        If Length(0) < len And len <= Length(2) Then
            N1 = 0
            Do While Length(N1 + 1) < len
                N1 = N1 + 1
            Loop
            N2 = N1 + 1
            ratio = (len - Length(N1)) / (Length(N2) - Length(N1))
            N1 = GetIndex(tp, na, pa, wh, N1 + 1)
            N2 = GetIndex(tp, na, pa, wh, N2 + 1)
            For i = 0 To 39
                p1(i) = p(i, N1)
                p2(i) = p(i, N2)
            Next
            Pn = Pinterp(p1, ratio, p2) 'Linear interpolation
        End If

        If len > Length(2) Then
            NL = 2
            Do While NL * Length(2) < len
                NL = NL + 1
            Loop
            N2 = 0
            Do While (NL - 1) * Length(2) + Length(N2) < len And N2 < 2
                N2 = N2 + 1
            Loop
            five = NL - 1
            four = N2 - 1

            N1 = GetIndex(tp, na, pa, wh, 3)
            For i = 0 To 39
                p1(i) = p(i, N1)
                p3(i) = p1(i)
            Next
            For i = 2 To five
                p3 = Padd(p3, p1) 'Multilinear addition p3 is sum of (n -1) walls (that is: n-2 basic walls)
            Next
            If four >= 0 Then
                N1 = GetIndex(tp, na, pa, wh, four + 1)
                N2 = GetIndex(tp, na, pa, wh, four + 2)
                For i = 0 To 39
                    p1(i) = p(i, N1)
                    p2(i) = p(i, N2)
                Next
                p1 = Padd(p3, p1) 'Multilinear addition until n - 1 legth wall
                p2 = Padd(p3, p2) 'Multilinear addition until n
                ratio = (len - Length(four) - five * Length(2)) / (Length(four + 1) - Length(four))
            Else
                N2 = GetIndex(tp, na, pa, wh, four + 2)
                For i = 0 To 39
                    p1(i) = p3(i)
                    p2(i) = p(i, N2)
                Next
                p2 = Padd(p3, p2) 'Multilinear addition
                ratio = (len - five * Length(2)) / Length(0)
            End If
            Pn = Pinterp(p1, ratio, p2) 'Linear interpolation
        End If
        Return Pn
    End Function

    ''' <summary>
    ''' A ratio of 0 gives p1 and a ratio of 1 gives p2 for all 40 entries. Values outside 0..1
    ''' extrapolate.
    ''' </summary>
    Private Function Pinterp(ByVal p1() As Single, ByVal ratio As Single, ByVal p2() As Single) As Single()
        Dim i As Integer

        Dim pin(39) As Single
        For i = 0 To 39
            pin(i) = p1(i) + ratio * (p2(i) - p1(i)) 'Linear interpolation
        Next

        Return pin

    End Function
    ''' <summary>
    ''' Combines two walls side by side. Entries that Pmultiple scales with length are summed,
    ''' entries listed with Min take the smaller value, and all others are averaged. Keep the
    ''' per-SprType lists in step with Pmultiple. Example for SprType 1: p(0) values of 100 and 60
    ''' give 160, and p(1) values of 0.5 and 0.3 give 0.4. A SprType outside 1..4 averages every
    ''' entry.
    ''' </summary>
    Private Function Padd(ByVal p1() As Single, ByVal p2() As Single) As Single()

        Dim i As Integer
        Dim pin(39) As Single
        For i = 0 To 39
            pin(i) = (p1(i) + p2(i)) / 2
        Next

        Select Case SprType
            Case 1
                pin(0) = p1(0) + p2(0)
            Case 2
                pin(0) = p1(0) + p2(0)
                pin(1) = p1(1) + p2(1)
            Case 3
                pin(0) = p1(0) + p2(0)
                pin(1) = p1(1) + p2(1)
                pin(2) = p1(2) + p2(2)
                pin(7) = Math.Min(p1(7), p2(7))
            Case 4
                pin(0) = p1(0) + p2(0)
                pin(1) = p1(1) + p2(1)
                pin(3) = Math.Min(p1(3), p2(3))
                pin(5) = Math.Min(p1(5), p2(5))
                pin(7) = p1(7) + p2(7)
                pin(8) = p1(8) + p2(8)
                pin(9) = Math.Min(p1(9), p2(9))
                pin(10) = Math.Min(p1(10), p2(10))
                pin(15) = p1(15) + p2(15)
        End Select

        Return pin
    End Function
    ''' <summary>
    ''' Scales only the length-dependent entries for SprType and copies the rest. A SprType outside
    ''' 1..4 returns an unchanged copy.
    ''' </summary>
    Private Function Pmultiple(ByVal p1() As Single, ByVal ratio As Single) As Single()
        Dim i As Integer
        Dim pin(39) As Single

        For i = 0 To 39
            pin(i) = p1(i)
        Next
        Select Case SprType
            Case 1
                pin(0) = p1(0) * ratio
            Case 2
                pin(0) = p1(0) * ratio
                pin(1) = p1(1) * ratio
            Case 3
                pin(0) = p1(0) * ratio
                pin(1) = p1(1) * ratio
                pin(2) = p1(2) * ratio
            Case 4
                pin(0) = p1(0) * ratio
                pin(1) = p1(1) * ratio
                pin(7) = p1(7) * ratio
                pin(8) = p1(8) * ratio
                pin(15) = p1(15) * ratio
        End Select
        Return pin
    End Function

    Private Function GetIndex(ByVal tp As Integer, ByVal Nail As Integer, ByVal Pat As Integer, ByVal wh As Integer, ByVal LenID As Integer) As Integer
        Return BaseLocate(1, Nail, Pat, wh, LenID) - 1
    End Function

    ''' <summary>
    ''' Pn(0) reduces to 14846*L/H, so L=4 and H=8 give 7423. Pn(1) and Pn(2) scale with L only, and
    ''' Pn(7) with H only. Entries 10 to 39 stay zero.
    ''' </summary>
    Public Function GetDWBparameter(ByVal L As Single, ByVal H As Single) As Single()

        Dim Pn(39) As Single
        Dim ss, ky, as1 As Single
        ss = 8 / H
        ky = 1
        as1 = H / 8

        Pn(0) = 14846 * L / 8 * ss
        Pn(1) = 800 * L / 8 * ky
        Pn(2) = 179.8 * L / 8 * ky
        Pn(3) = 0.029
        Pn(4) = -0.017
        Pn(5) = 1
        Pn(6) = 0.005
        Pn(7) = 0.9449 * as1
        Pn(8) = 0.8 'softening factor for nail spacing
        Pn(9) = 1.1  'softening factor for embedment

        Return Pn

    End Function
    Public Property Name() As String
        Get
            Return DBName
        End Get
        Set(ByVal Value As String)
            DBName = Value
        End Set
    End Property

    Public ReadOnly Property NailNo() As Integer
        Get
            Return Nnail
        End Get
    End Property
    Public ReadOnly Property PatternNo() As Integer
        Get
            Return Npattern
        End Get
    End Property
    Public ReadOnly Property HeightNo() As Integer
        Get
            Return Nheight
        End Get
    End Property
    Public Function GetSprtype() As Integer
        Return SprType
    End Function
End Class
