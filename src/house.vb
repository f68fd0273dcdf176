' Holds a multi-story building model made of walls, holds, floor outlines, masses and optional FPS
' and wall-stack data. LoadfromSap reads it from a line-oriented text file: it sets the story and
' wall-stack counts, calls initialize to size the arrays, fills them through the assign and Add
' methods, then calls UpdateArea and UpdateCent to derive area properties and mass centers.
' Per-wall values sit in flat arrays shared by all stories and are addressed by a running wall
' number built from WallNo, so WallNo must be set before any per-wall assign or get. The Plot
' methods read this state and draw plan views into a PictureBox.
Option Strict Off
Option Explicit On 
Public Class house
    Inherits Object

    ''' <summary>
    ''' Story count. initialize sizes every per-story array from it, and story arguments throughout
    ''' are 1-based, so story st lives at index st - 1.
    ''' </summary>
    Private HStory As Integer
    ''' <summary>
    ''' Wall count per story. Its running sum turns a (story, wall) pair into a position in the flat
    ''' per-wall arrays below, so changing it after walls are assigned shifts every wall of later
    ''' stories.
    ''' </summary>
    Private WallNo() As Integer
    ''' <summary>
    ''' Hold count per story. set_HoldNo writes it and also sizes that story's rows in HoldLocX,
    ''' HoldLocY and HoldK.
    ''' </summary>
    Private HoldNo() As Integer
    ''' <summary>
    ''' Number of FPS entries, read from the second file line. FPSlx, FPSly and FPSparameter are
    ''' sized from it only when the FPS block is read.
    ''' </summary>
    Private FPSNo As Integer
    ''' <summary>
    ''' LoadfromSap sets this when the wall-count line also carries hold counts. It gates the hold
    ''' block of the file and the hold circles drawn by PlotFloor and PlotHold.
    ''' </summary>
    Private Dof6Enable As Boolean = False
    Private FPSoption As Boolean = False
    ''' <summary>
    ''' Any nonzero value makes UpdateCent zero CordX and CordY instead of copying story 1's area
    ''' centroid into them.
    ''' </summary>
    Private CoordinateOpt As Integer
    ''' <summary>
    ''' Flat per-wall arrays: wall w of story st sits at index (walls in stories 1 to st - 1) + w -
    ''' 1. initialize leaves each with one slot, and the assign methods grow them.
    ''' </summary>
    Private WallDirection() As Integer
    Private walltype() As Integer
    Private WallMass() As Single
    Private WallRMass() As Single
    Private WallLocX() As Single
    Private WallLocY() As Single
    ''' <summary>
    ''' Indexed [story][hold]. HoldK adds a third level that holds one stiffness array per hold.
    ''' </summary>
    Private HoldLocX()() As Single
    Private HoldLocY()() As Single
    Private HoldK()()() As Single
    Private FPSlx() As Single
    Private FPSly() As Single
    ''' <summary>
    ''' One row per FPS entry, each taken whole from one file line, so rows may differ in length.
    ''' </summary>
    Private FPSparameter()() As Single
    Private FPSmfactor As Single
    Private StoryCx() As Single
    Private StoryCy() As Single
    Private CordX() As Single
    Private CordY() As Single
    Private WallNailSpaceE() As Single
    Private WallHeight() As Single
    Private WallLength() As Single
    Private WallHoldK() As Single
    Private WallHtype() As Integer
    Private WallKu() As Single
    ''' <summary>
    ''' Up to 40 parameters per wall. The wall is the second dimension because ReDim Preserve can
    ''' grow only the last dimension of a rectangular array.
    ''' </summary>
    Private wall_parameter(,) As Single
    ''' <summary>
    ''' Floor outline node coordinates per story, grown one node at a time by AddStNode. StNodeNo
    ''' holds the count in use.
    ''' </summary>
    Private StoryLineX()() As Single
    Private StoryLineY()() As Single
    Private StNodeNo() As Integer
    ''' <summary>
    ''' Mass per unit floor area. Wherever story mass is needed it is multiplied by StoryArea.
    ''' </summary>
    Private StoryDistMass() As Single
    Private StCmassNo() As Integer
    ''' <summary>
    ''' Concentrated masses per story, each a four-value row. UpdateCent reads index 0 and 1 as
    ''' position and index 2 as mass. StCmassNo gives how many rows are in use.
    ''' </summary>
    Private StoryConcMass()()() As Single
    ''' <summary>
    ''' Area properties of each story outline, filled by UpdateArea. UpdateCent and TotalMass read
    ''' them.
    ''' </summary>
    Private StoryArea() As Single
    Private StoryAreaCx() As Single
    Private StoryAreaCy() As Single
    Private StoryAreaJ() As Single
    Private StoryAreaIxx() As Single
    Private StoryAreaIyy() As Single
    Private WallKv As Single
    ''' <summary>
    ''' True when the first file line gives a positive wall-stack count. It enables the wall-stack
    ''' file block and the nonzero result of GetStStiffnessMatrix.
    ''' </summary>
    Private Enable21 As Boolean = False
    Private WallStackN As Integer
    Private WallStackDirection() As Integer
    Private WallStackType()() As Integer
    Private WallStackHeight()() As Single
    Private WallStackLength() As Single
    Private WallStackLocX() As Single
    Private WallStackLocY() As Single
    Private WallStackRodArea()() As Single
    Private WallStackRodE()() As Single
    ''' <summary>
    ''' Indexed [stack][story][value]. initialize gives each story row 40 entries, but LoadfromSap
    ''' replaces these rows with whatever each file line holds.
    ''' </summary>
    Private WallStackVk()()() As Single
    Private WallStackWparameter()()() As Single
    ''' <summary>
    ''' Sizes the per-story arrays from HStory and the wall-stack arrays from WallStackN, so both
    ''' must be set first. A second call replaces the sized arrays with empty ones and loses their
    ''' data.
    ''' </summary>
    Public Sub initialize()
        ReDim WallNo(HStory - 1)
        ReDim HoldNo(HStory - 1)
        ReDim HoldLocX(HStory - 1)
        ReDim HoldLocY(HStory - 1)
        ReDim HoldK(HStory - 1)
        ReDim StNodeNo(HStory - 1)
        ReDim StCmassNo(HStory - 1)
        ReDim StoryCx(HStory - 1)
        ReDim StoryCy(HStory - 1)
        ReDim CordX(HStory - 1)
        ReDim CordY(HStory - 1)
        ReDim StoryLineX(HStory - 1)
        ReDim StoryLineY(HStory - 1)
        ReDim StoryDistMass(HStory - 1)
        ReDim StoryConcMass(HStory - 1)
        ReDim StoryArea(HStory - 1)
        ReDim StoryAreaCx(HStory - 1)
        ReDim StoryAreaCy(HStory - 1)
        ReDim StoryAreaJ(HStory - 1)
        ReDim StoryAreaIxx(HStory - 1)
        ReDim StoryAreaIyy(HStory - 1)

        ' One slot each. An assign method extends its array when a running wall number lies past
        ' the end.
        ReDim WallDirection(0)
        ReDim walltype(0)
        ReDim WallMass(0)
        ReDim WallRMass(0)
        ReDim WallLocX(0)
        ReDim WallLocY(0)

        ReDim WallNailSpaceE(0)
        ReDim WallHeight(0)
        ReDim WallLength(0)
        ReDim WallHoldK(0)
        ReDim WallHtype(0)
        ReDim WallKu(0)
        ' 40 parameter rows by one wall column. assignwallparameter adds the further columns.
        ReDim wall_parameter(39, 0)
        CoordinateOpt = 0

        ' With no wall stacks these arrays stay Nothing, so the Get_WallStack accessors must not
        ' be called in that case.
        If WallStackN > 0 Then
            ReDim WallStackDirection(WallStackN - 1)
            ReDim WallStackLength(WallStackN - 1)
            ReDim WallStackLocX(WallStackN - 1)
            ReDim WallStackLocY(WallStackN - 1)

            ReDim WallStackHeight(WallStackN - 1)
            Dim i As Integer
            For i = 0 To WallStackN - 1
                ' Each stack gets one height, rod area and RodE slot per story.
                ReDim WallStackHeight(i)(HStory - 1)
            Next
            ReDim WallStackRodArea(WallStackN - 1)
            For i = 0 To WallStackN - 1
                ReDim WallStackRodArea(i)(HStory - 1)
            Next
            ReDim WallStackRodE(WallStackN - 1)
            For i = 0 To WallStackN - 1
                ReDim WallStackRodE(i)(HStory - 1)
            Next
            ReDim WallStackVk(WallStackN - 1)
            ReDim WallStackWparameter(WallStackN - 1)
            For i = 0 To WallStackN - 1
                ReDim WallStackVk(i)(HStory - 1)
                ReDim WallStackWparameter(i)(HStory - 1)
                Dim j As Integer
                For j = 0 To HStory - 1
                    ReDim WallStackVk(i)(j)(39)
                    ReDim WallStackWparameter(i)(j)(39)
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Appends one outline node to story st (1-based). After initialize the story rows are Nothing,
    ''' and ReDim Preserve creates them on the first call. X and Y are ByRef but are not changed.
    ''' </summary>
    Public Sub AddStNode(ByVal st As Integer, ByRef X As Single, ByRef Y As Single)
        StNodeNo(st - 1) = StNodeNo(st - 1) + 1
        Dim num As Integer = StNodeNo(st - 1)
        Dim temp() As Single
        With Me
            temp = .StoryLineX(st - 1)
            ' Each row is copied out, grown by one and stored back. The new node goes at the last
            ' index. Example: with 2 nodes the count becomes 3, the rows span 0..2 and the node
            ' lands at index 2.
            ReDim Preserve temp(num - 1)
            .StoryLineX(st - 1) = temp
            temp = .StoryLineY(st - 1)
            ReDim Preserve temp(num - 1)
            .StoryLineY(st - 1) = temp
            .StoryLineX(st - 1)(num - 1) = X
            .StoryLineY(st - 1)(num - 1) = Y
        End With

    End Sub

    ''' <summary>
    ''' Resets story st to zero nodes. The rows keep one zero element instead of becoming Nothing;
    ''' the next AddStNode grows them to size 1, which keeps that slot, and then overwrites it.
    ''' </summary>
    Public Sub ClearNode(ByVal st As Integer)
        StNodeNo(st - 1) = 0
        Dim temp(0) As Single
        StoryLineX(st - 1) = temp
        ReDim temp(0)
        StoryLineY(st - 1) = temp
    End Sub
    ''' <summary>
    ''' Count of outline nodes actually added. After ClearNode this is 0 while the rows still hold
    ''' one element.
    ''' </summary>
    Public Function GetStNodeNo(ByVal st As Integer) As Integer
        Return StNodeNo(st - 1)
    End Function
    ''' <summary>
    ''' Returns the stored row itself. Arrays are reference types, so a caller's writes reach the
    ''' outline.
    ''' </summary>
    Public Function GetStNodeX(ByVal st As Integer) As Single()

        Return StoryLineX(st - 1)

    End Function
    Public Function GetStNodey(ByVal st As Integer) As Single()

        Return StoryLineY(st - 1)

    End Function
    Public Sub SetStDistMass(ByVal st As Integer, ByVal Dmass As Single)
        StoryDistMass(st - 1) = Dmass
    End Sub
    Public Function GetStDistMass(ByVal st As Integer) As Single
        Return StoryDistMass(st - 1)
    End Function
    ''' <summary>
    ''' Appends a concentrated mass to story st. The story's row array grows by one, and a fresh
    ''' four-element copy of MassInfo(0..3) is stored, so MassInfo needs at least four values and
    ''' any extras are dropped.
    ''' </summary>
    Public Sub AddStConcMass(ByVal st As Integer, ByVal MassInfo() As Single)
        StCmassNo(st - 1) = StCmassNo(st - 1) + 1
        Dim num As Integer = StCmassNo(st - 1)
        Dim temp() As Single
        Dim temp2()() As Single
        With Me
            temp2 = .StoryConcMass(st - 1)
            ReDim Preserve temp2(num - 1)
            .StoryConcMass(st - 1) = temp2
            ' A new array per mass, so the caller's MassInfo can be reused without changing stored
            ' data.
            ReDim temp(3)
            .StoryConcMass(st - 1)(num - 1) = temp
            Dim i As Integer
            For i = 0 To 3
                .StoryConcMass(st - 1)(num - 1)(i) = MassInfo(i)
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Sets the count to zero and replaces the rows with one empty (Nothing) slot. The next
    ''' AddStConcMass fills that slot because it grows the array to size 1.
    ''' </summary>
    Public Sub ClearCmass(ByVal st As Integer)
        StCmassNo(st - 1) = 0
        Dim temp(0)() As Single
        StoryConcMass(st - 1) = temp
    End Sub
    Public Function GetStConcMassNo(ByVal st As Integer) As Integer
        Dim N As Integer
        N = StCmassNo(st - 1)
        Return N
    End Function
    ''' <summary>
    ''' CMassNo is 1-based. The returned row is the stored array, not a copy.
    ''' </summary>
    Public Function GetStConcMass(ByVal st As Integer, ByVal CMassNo As Integer) As Single()

        Return StoryConcMass(st - 1)(CMassNo - 1)
    End Function
    ''' <summary>
    ''' When Enable21 is set, builds a square matrix of size 4*SineN: four SineN-by-SineN diagonal
    ''' blocks, one per diaphragm stiffness. Otherwise it returns a 1-by-1 zero matrix. L is the X
    ''' extent of the story outline. Example: SineN = 2 gives an 8-by-8 matrix with A24 in rows 0-1,
    ''' A13 in 2-3, A12 in 4-5 and A34 in 6-7.
    ''' </summary>
    Public Function GetStStiffnessMatrix(ByVal st As Integer, ByVal SineN As Integer) As Single(,)
        Dim A13 As Single
        Dim A24 As Single
        Dim A12 As Single
        Dim A34 As Single
        Dim L As Single
        Dim ml As Single
        Dim Stiffness(,) As Single
        If Me.Enable21 = True Then
            ' L must be nonzero. An outline with no X extent divides by zero below, which for
            ' Single gives infinities or NaN rather than an error.
            L = Get_DiaphragmXmax(st) - Get_DiaphragmXmin(st)
            ml = (Get_DiaphragmYmax(st) - Get_DiaphragmYmin(st))
            ' The four blocks take the diaphragm stiffnesses in the order the models assemble them.
            A24 = Get_DiaphragmEIYx(st)
            A13 = Get_DiaphragmEIXy(st)
            A12 = Get_DiaphragmEIZx(st)
            A34 = Get_DiaphragmEIZy(st)
            ' Entries outside the four diagonal blocks keep their default of zero.
            ReDim Stiffness(4 * SineN - 1, 4 * SineN - 1)
            Dim p, Q As Integer
            With Me
                For p = 1 To SineN
                    For Q = 1 To SineN
                        If p = Q Then
                            ' Diagonal terms are A*p^4*pi^4/(2*L^3). Example: p = 1 and L = 1 give
                            ' A*pi^4/2, about 48.7*A.
                            Stiffness(p - 1, Q - 1) = A24 * p ^ 4 * ((Math.PI) ^ 4) / 2 / L ^ 3
                            Stiffness(SineN + p - 1, SineN + Q - 1) = A13 * p ^ 4 * ((Math.PI) ^ 4) / 2 / L ^ 3
                            Stiffness(2 * SineN + p - 1, 2 * SineN + Q - 1) = A12 * p ^ 4 * ((Math.PI) ^ 4) / 2 / L ^ 3
                            Stiffness(3 * SineN + p - 1, 3 * SineN + Q - 1) = A34 * p ^ 4 * ((Math.PI) ^ 4) / 2 / L ^ 3

                        Else
                            ' The bracket is sin((p-Q)pi)/(p-Q) - sin((p+Q)pi)/(p+Q). For integer
                            ' p and Q both sines are zero up to floating-point rounding, so these
                            ' terms come out near zero.
                            Stiffness(p - 1, Q - 1) = A24 * (p * Q) ^ 2 * (Math.PI) ^ 3 / 2 / L ^ 3 * (Math.Sin((p - Q) * Math.PI) / (p - Q) - Math.Sin((p + Q) * Math.PI) / (p + Q))
                            Stiffness(SineN + p - 1, SineN + Q - 1) = A13 * (p * Q) ^ 2 * (Math.PI) ^ 3 / 2 / L ^ 3 * (Math.Sin((p - Q) * Math.PI) / (p - Q) - Math.Sin((p + Q) * Math.PI) / (p + Q))
                            Stiffness(2 * SineN + p - 1, 2 * SineN + Q - 1) = A12 * (p * Q) ^ 2 * (Math.PI) ^ 3 / 2 / L ^ 3 * (Math.Sin((p - Q) * Math.PI) / (p - Q) - Math.Sin((p + Q) * Math.PI) / (p + Q))
                            Stiffness(3 * SineN + p - 1, 3 * SineN + Q - 1) = A34 * (p * Q) ^ 2 * (Math.PI) ^ 3 / 2 / L ^ 3 * (Math.Sin((p - Q) * Math.PI) / (p - Q) - Math.Sin((p + Q) * Math.PI) / (p + Q))

                        End If

                    Next Q
                Next p
            End With
        Else
            ' Callers get a valid 1-by-1 matrix holding 0 instead of Nothing.
            ReDim Stiffness(0, 0)
        End If
        Return Stiffness
    End Function
    ''' <summary>
    ''' Setting the story count resizes nothing. initialize must follow, as LoadfromSap does.
    ''' </summary>
    Public Property story() As Integer
        Get
            story = HStory
        End Get
        Set(ByVal Value As Integer)
            HStory = Value
        End Set
    End Property
    ''' <summary>
    ''' Copies the first HStory counts into WallNo, which initialize must already have sized.
    ''' Entries beyond HStory are ignored.
    ''' </summary>
    Public Sub set_WallNo(ByRef Nwall() As Integer)
        Dim n As Integer
        n = UBound(Nwall) + 1
        ' Too few counts: a message is shown and WallNo keeps its old values.
        If n < Me.HStory Then
            MessageBox.Show("the WallNo is not enough for story number! error!")
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To HStory - 1
            WallNo(i) = Nwall(i)
        Next
    End Sub
    Public Function get_WallNo(ByVal Rst As Integer) As Integer

        get_WallNo = WallNo(Rst - 1)

    End Function
    ''' <summary>
    ''' Replaces story st's hold arrays with fresh ones of the given length and discards earlier
    ''' holds. The HoldK rows stay Nothing until assignHoldK fills them. A count of 0 gives empty
    ''' arrays.
    ''' </summary>
    Public Sub set_HoldNo(ByVal st As Integer, ByVal number As Integer)
        HoldNo(st - 1) = number
        Dim temp(number - 1) As Single

        HoldLocX(st - 1) = temp
        ReDim temp(number - 1)
        HoldLocY(st - 1) = temp
        ' A jagged row whose entries start as Nothing, one per hold.
        Dim spring(number - 1)() As Single
        HoldK(st - 1) = spring

    End Sub

    Public Function get_HoldNo(ByVal st As Integer) As Integer
        Return HoldNo(st - 1)
    End Function

    ''' <summary>
    ''' Stores a new copy of spk for hold ID of story st. set_HoldNo must have run for that story
    ''' first.
    ''' </summary>
    Public Sub assignHoldK(ByVal st As Integer, ByVal ID As Integer, ByVal spk() As Single)
        Dim i As Integer
        Dim temp(UBound(spk)) As Single
        HoldK(st - 1)(ID - 1) = temp

        For i = 0 To UBound(spk)
            HoldK(st - 1)(ID - 1)(i) = spk(i)
        Next
    End Sub
    Public Sub assignHoldLocX(ByVal st As Integer, ByVal ID As Integer, ByVal X As Single)
        HoldLocX(st - 1)(ID - 1) = X
    End Sub

    Public Sub assignHoldlocY(ByVal st As Integer, ByVal ID As Integer, ByVal Y As Single)
        HoldLocY(st - 1)(ID - 1) = Y
    End Sub
    ''' <summary>
    ''' Only the upper bound is checked, so an ID below 1 raises an index error. Past the hold count
    ''' the caller sees a message and gets Nothing.
    ''' </summary>
    Public Function get_HoldK(ByVal st As Integer, ByVal ID As Integer) As Single()
        If ID > HoldNo(st - 1) Then
            MessageBox.Show(" ID is greater than total No. of vertical elements in the story, return nothing!")
            Return Nothing
        End If
        Return HoldK(st - 1)(ID - 1)
    End Function
    Public Function get_HoldLocX(ByVal st As Integer, ByVal ID As Integer) As Single
        If ID > HoldNo(st - 1) Then
            MessageBox.Show(" ID is greater than total No. of vertical elements in the story, return nothing!")
            ' Return Nothing in a Single function yields 0, so after the message the caller reads
            ' a location of 0.
            Return Nothing
        End If
        Return HoldLocX(st - 1)(ID - 1)
    End Function
    Public Function get_HoldLocY(ByVal st As Integer, ByVal ID As Integer) As Single
        If ID > HoldNo(st - 1) Then
            MessageBox.Show(" ID is greater than total No. of vertical elements in the story, return nothing!")
            Return Nothing
        End If
        Return HoldLocY(st - 1)(ID - 1)
    End Function
    ''' <summary>
    ''' The loop sums the wall counts of stories 1..st; subtracting story st's own count leaves the
    ''' walls of earlier stories, and adding w gives the 1-based running wall number. Example:
    ''' WallNo = {3, 2, 4}, st = 3, w = 2: 9 - 4 + 2 = 7, stored at index 6.
    ''' </summary>
    Public Sub assignwalldirection(ByVal st As Integer, ByVal w As Integer, ByVal direction As Integer)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallDirection) + 1 Then
            WallDirection(wnn - 1) = direction
        Else
            ' A slot past the end grows the array up to the last wall of story st, not just to
            ' wnn. In the example, 7 + 4 - 2 - 1 = 8 is story 3's fourth wall, so the rest of that
            ' story fits without another resize.
            ReDim Preserve WallDirection(wnn + WallNo(st - 1) - w - 1)

            WallDirection(wnn - 1) = direction
        End If

    End Sub
    ''' <summary>
    ''' No bounds check. A wall whose slot lies past the array end raises an index error, and one
    ''' inside the array but never assigned reads 0, which the Plot methods skip.
    ''' </summary>
    Public Function getwalldirection(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + Me.WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwalldirection = WallDirection(wnn - 1)
    End Function
    ''' <summary>
    ''' Same indexing and growth as assignwalldirection. When values are filled in wall order, story
    ''' 1's single initial slot takes wall 1, and wall 2 grows the array to that story's end. Each
    ''' later story grows it on its first wall.
    ''' </summary>
    Public Sub assignwalltype(ByVal st As Integer, ByVal w As Integer, ByVal wtype As Integer)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(walltype) + 1 Then
            walltype(wnn - 1) = wtype
        Else
            ReDim Preserve walltype(wnn + WallNo(st - 1) - w - 1)

            walltype(wnn - 1) = wtype
        End If
    End Sub
    ''' <summary>
    ''' Reads the type stored by assignwalltype under the same running wall number.
    ''' </summary>
    Public Function getwalltype(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + Me.WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwalltype = walltype(wnn - 1)
    End Function

    ''' <summary>
    ''' Wall masses feed UpdateCent, where each acts at the wall's x and y, and TotalMass.
    ''' </summary>
    Public Sub assignwallmass(ByVal st As Integer, ByVal w As Integer, ByVal mass As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w

        If wnn <= UBound(WallMass) + 1 Then
            WallMass(wnn - 1) = mass
        Else
            ReDim Preserve WallMass(wnn + WallNo(st - 1) - w - 1)
            WallMass(wnn - 1) = mass
        End If
    End Sub

    ''' <summary>
    ''' Called three times per wall by UpdateCent. Each call repeats the running sum.
    ''' </summary>
    Public Function getwallmass(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwallmass = WallMass(wnn - 1)
    End Function

    ''' <summary>
    ''' Same indexing and growth as assignwalldirection. The value is stored only; nothing in this
    ''' class reads it back except getwallrmass.
    ''' </summary>
    Public Sub assignwallrmass(ByVal st As Integer, ByVal w As Integer, ByVal rmass As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w

        If wnn <= UBound(WallRMass) + 1 Then
            WallRMass(wnn - 1) = rmass
        Else
            ReDim Preserve WallRMass(wnn + WallNo(st - 1) - w - 1)
            WallRMass(wnn - 1) = rmass
        End If
    End Sub
    ''' <summary>
    ''' Reads the rotational mass under the same running wall number used by assignwallrmass.
    ''' </summary>
    Public Function getwallrmass(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwallrmass = WallRMass(wnn - 1)
    End Function


    ''' <summary>
    ''' Wall location in the outline's plan coordinates. UpdateCent weights it by wall mass, and the
    ''' Plot methods center each wall bar on it.
    ''' </summary>
    Public Sub assignwalllocx(ByVal st As Integer, ByVal w As Integer, ByVal Lx As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallLocX) + 1 Then
            WallLocX(wnn - 1) = Lx
        Else
            ReDim Preserve WallLocX(wnn + WallNo(st - 1) - w - 1)
            WallLocX(wnn - 1) = Lx
        End If
    End Sub
    ''' <summary>
    ''' Returns 0 for a wall inside the array whose x was never assigned.
    ''' </summary>
    Public Function getwalllocx(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwalllocx = WallLocX(wnn - 1)
    End Function

    ''' <summary>
    ''' The y counterpart of assignwalllocx, with the same indexing and growth.
    ''' </summary>
    Public Sub assignwalllocy(ByVal st As Integer, ByVal w As Integer, ByVal ly As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallLocY) + 1 Then
            WallLocY(wnn - 1) = ly
        Else
            ReDim Preserve WallLocY(wnn + WallNo(st - 1) - w - 1)
            WallLocY(wnn - 1) = ly
        End If

    End Sub
    Public Function getwalllocy(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        getwalllocy = WallLocY(wnn - 1)
    End Function
    ''' <summary>
    ''' Copies p into column wnn - 1 starting at row 0. p may hold at most 40 values (rows 0 to 39);
    ''' rows past its length keep their old values. Growth adds columns up to story st's last wall,
    ''' as in the one-dimensional assigns.
    ''' </summary>
    Public Sub assignwallparameter(ByVal st As Integer, ByVal w As Integer, ByRef p() As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Dim j As Integer
        ' The column exists when the running wall number is within the column count.
        If wnn <= UBound(wall_parameter, 2) + 1 Then

            j = 0
            For i = LBound(p) To UBound(p)
                wall_parameter(j, wnn - 1) = p(i)
                j = j + 1
            Next
        Else
            ReDim Preserve wall_parameter(39, wnn + WallNo(st - 1) - w - 1)
            j = 0
            For i = LBound(p) To UBound(p)
                wall_parameter(j, wnn - 1) = p(i)
                j = j + 1
            Next

        End If
    End Sub
    ''' <summary>
    ''' pindex is 1-based (1 to 40). Unlike the other assigns this never grows the array, so the
    ''' wall's column must already exist, for example from assignwallparameter.
    ''' </summary>
    Public Sub assignwallparameterOne(ByVal st As Integer, ByVal w As Integer, ByVal pindex As Integer, ByVal parameter As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        wall_parameter(pindex - 1, wnn - 1) = parameter

    End Sub


    ''' <summary>
    ''' pindex is 1-based like assignwallparameterOne. No bounds check on either index.
    ''' </summary>
    Public Function getwallparameter(ByVal st As Integer, ByVal w As Integer, ByVal pindex As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w

        getwallparameter = wall_parameter(pindex - 1, wnn - 1)

    End Function
    ''' <summary>
    ''' Computes each story's mass center as a mass-weighted average of three parts: wall masses at
    ''' their x and y, the distributed mass at the area centroid, and concentrated masses at their x
    ''' and y. It reads StoryArea and the area centroid, so UpdateArea must run first. Example: two
    ''' walls of mass 1 at x = 0 and x = 3 and no other mass give Cx = 1.5.
    ''' </summary>
    Public Sub UpdateCent()
        Dim st As Integer
        For st = 1 To Me.HStory
            Dim Nw As Integer = Me.get_WallNo(st)
            Dim total_M As Single = 0
            Dim Totalx As Single = 0
            Dim Totaly As Single = 0
            Dim w As Integer
            For w = 1 To Nw
                total_M = total_M + Me.getwallmass(st, w)
                Totalx = Totalx + Me.getwallmass(st, w) * Me.getwalllocx(st, w)
                Totaly = Totaly + Me.getwallmass(st, w) * Me.getwalllocy(st, w)
            Next
            'add distibuted mass with unit weight N/m^2
            total_M = total_M + Me.StoryArea(st - 1) * Me.StoryDistMass(st - 1)
            ' The distributed mass is area times mass per area, applied at the outline's area
            ' centroid.
            Totalx = Totalx + Me.StoryArea(st - 1) * Me.StoryDistMass(st - 1) * Me.StoryAreaCx(st - 1)
            Totaly = Totaly + Me.StoryArea(st - 1) * Me.StoryDistMass(st - 1) * Me.StoryAreaCy(st - 1)
            Dim n As Integer
            ' Only the first StCmassNo rows are used, so the empty slot left by ClearCmass is
            ' never read.
            For n = 1 To Me.StCmassNo(st - 1)
                total_M = total_M + Me.StoryConcMass(st - 1)(n - 1)(2)
                Totalx = Totalx + Me.StoryConcMass(st - 1)(n - 1)(2) * Me.StoryConcMass(st - 1)(n - 1)(0)
                Totaly = Totaly + Me.StoryConcMass(st - 1)(n - 1)(2) * Me.StoryConcMass(st - 1)(n - 1)(1)
            Next n
            ' A story with zero total mass divides 0 by 0, which gives NaN for Single rather than
            ' an error.
            Me.StoryCx(st - 1) = Totalx / total_M
            Me.StoryCy(st - 1) = Totaly / total_M

            ' Every story's reference point is set to story 1's area centroid, not its own.
            Me.CordX(st - 1) = StoryAreaCx(0)
            Me.CordY(st - 1) = StoryAreaCy(0)
        Next st
        ' A nonzero CoordinateOption overrides that reference with the origin for all stories.
        If Me.CoordinateOpt <> 0 Then
            For st = 1 To Me.HStory
                Me.CordX(st - 1) = 0
                Me.CordY(st - 1) = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Read by UpdateCent. Setting it has no effect until UpdateCent runs again.
    ''' </summary>
    Public Property CoordinateOption() As Integer
        Get
            CoordinateOption = Me.CoordinateOpt
        End Get
        Set(ByVal Value As Integer)
            Me.CoordinateOpt = Value
        End Set
    End Property
    ''' <summary>
    ''' Mass center x of story st, valid after UpdateCent.
    ''' </summary>
    Public Function get_Cx(ByVal st As Integer) As Single
        Dim c As Single
        c = StoryCx(st - 1)
        Return c
    End Function
    ''' <summary>
    ''' Reference point set by UpdateCent: story 1's area centroid, or 0 when CoordinateOption is
    ''' nonzero.
    ''' </summary>
    Public Function get_CordX(ByVal st As Integer) As Single
        Return CordX(st - 1)
    End Function

    Public Function get_CordY(ByVal st As Integer) As Single
        Return CordY(st - 1)
    End Function
    Public Function get_Cy(ByVal st As Integer) As Single
        Dim c As Single
        c = StoryCy(st - 1)
        Return c
    End Function
    ''' <summary>
    ''' Recomputes each story's area values from its outline nodes. It must run after the outlines
    ''' are loaded and before UpdateCent, which reads the area and its centroid.
    ''' </summary>
    Public Sub UpdateArea()
        Dim st As Integer
        For st = 1 To HStory
            Dim X() As Single = Me.GetStNodeX(st)
            Dim Y() As Single = Me.GetStNodey(st)
            StoryArea(st - 1) = CalArea(X, Y)
            StoryAreaCx(st - 1) = CalAreaCx(X, Y)
            StoryAreaCy(st - 1) = CalAreaCy(X, Y)
            StoryAreaJ(st - 1) = CalAreaJ(X, Y)
            ' CalAreaI returns two values, stored as Ixx then Iyy.
            Dim result() As Single = CalAreaI(X, Y)
            StoryAreaIxx(st - 1) = result(0)
            StoryAreaIyy(st - 1) = result(1)
        Next st
    End Sub
    ''' <summary>
    ''' Valid after UpdateArea. Before it, the value is 0.
    ''' </summary>
    Public Function GetAreaCx(ByVal st As Integer) As Single
        Return StoryAreaCx(st - 1)
    End Function
    Public Function GetAreaCy(ByVal st As Integer) As Single
        Return StoryAreaCy(st - 1)
    End Function

    Public Function GetAreaJ(ByVal st As Integer) As Single
        Return StoryAreaJ(st - 1)
    End Function
    Public Function GetAreaIxx(ByVal st As Integer) As Single
        Return StoryAreaIxx(st - 1)
    End Function

    Public Function GetAreaIyy(ByVal st As Integer) As Single
        Return StoryAreaIyy(st - 1)
    End Function

    ''' <summary>
    ''' Distributed part only: area times mass per area. Wall and concentrated masses are left out.
    ''' </summary>
    Public Function GetStMass(ByVal st As Integer) As Single
        Return StoryArea(st - 1) * StoryDistMass(st - 1)
    End Function

    ''' <summary>
    ''' Same running-wall indexing and growth as assignwalldirection. It is filled from the optional
    ''' nail-spacing block of the file.
    ''' </summary>
    Public Sub assignWallNailSpaceE(ByVal st As Integer, ByVal w As Integer, ByVal uplength As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallNailSpaceE) + 1 Then
            WallNailSpaceE(wnn - 1) = uplength
        Else
            ReDim Preserve WallNailSpaceE(wnn + WallNo(st - 1) - w - 1)
            WallNailSpaceE(wnn - 1) = uplength
        End If
    End Sub

    Public Function getWallNailSpaceE(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallNailSpaceE(wnn - 1)
    End Function
    ''' <summary>
    ''' Wall length, drawn by the Plot methods as the bar length. It comes from the optional section
    ''' of the file and is 0 when that section is absent.
    ''' </summary>
    Public Sub assignwallLength(ByVal st As Integer, ByVal w As Integer, ByVal length As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallLength) + 1 Then
            WallLength(wnn - 1) = length
        Else
            ReDim Preserve WallLength(wnn + WallNo(st - 1) - w - 1)
            WallLength(wnn - 1) = length
        End If
    End Sub
    Public Function getwallLength(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallLength(wnn - 1)
    End Function
    ''' <summary>
    ''' One value per wall, from the optional hold-stiffness block. It is separate from the per-hold
    ''' HoldK arrays.
    ''' </summary>
    Public Sub assignwallHoldK(ByVal st As Integer, ByVal w As Integer, ByVal holdk As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallHoldK) + 1 Then
            WallHoldK(wnn - 1) = holdk
        Else
            ReDim Preserve WallHoldK(wnn + WallNo(st - 1) - w - 1)
            WallHoldK(wnn - 1) = holdk
        End If

    End Sub

    Public Function getwallHoldK(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallHoldK(wnn - 1)
    End Function

    ''' <summary>
    ''' Per-wall height from the optional section, using the same indexing and growth as the other
    ''' assigns.
    ''' </summary>
    Public Sub assignwallHeight(ByVal st As Integer, ByVal w As Integer, ByVal h As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallHeight) + 1 Then
            WallHeight(wnn - 1) = h
        Else
            ReDim Preserve WallHeight(wnn + WallNo(st - 1) - w - 1)
            WallHeight(wnn - 1) = h
        End If
    End Sub
    Public Function getwallHeight(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallHeight(wnn - 1)
    End Function
    ''' <summary>
    ''' Per-wall integer from the optional section, stored with the same indexing and growth.
    ''' </summary>
    Public Sub assignwallHoldType(ByVal st As Integer, ByVal w As Integer, ByVal htyp As Integer)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallHtype) + 1 Then
            WallHtype(wnn - 1) = htyp
        Else
            ReDim Preserve WallHtype(wnn + WallNo(st - 1) - w - 1)
            WallHtype(wnn - 1) = htyp
        End If
    End Sub

    ''' <summary>
    ''' Reads back the integer stored by assignwallHoldType.
    ''' </summary>
    Public Function getwallHoldType(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallHtype(wnn - 1)
    End Function
    Public Function WallUpliftK(ByVal st As Integer, ByVal w As Integer)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Dim uplift As Single
        Return uplift
    End Function
    ''' <summary>
    ''' Last optional per-wall block. DefaultKu supplies values when the file ends before it.
    ''' </summary>
    Public Sub assignwallKu(ByVal st As Integer, ByVal w As Integer, ByVal myku As Single)
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        If wnn <= UBound(WallKu) + 1 Then
            WallKu(wnn - 1) = myku
        Else
            ReDim Preserve Me.WallKu(wnn + WallNo(st - 1) - w - 1)
            WallKu(wnn - 1) = myku
        End If
    End Sub

    ''' <summary>
    ''' Returns the value stored by assignwallKu or supplied by DefaultKu.
    ''' </summary>
    Public Function getwallKu(ByVal st As Integer, ByVal w As Integer) As Single
        Dim wnn As Integer = 0
        Dim i As Integer
        For i = 0 To st - 1
            wnn = wnn + WallNo(i)
        Next
        wnn = wnn - Me.WallNo(st - 1) + w
        Return WallKu(wnn - 1)
    End Function
    Public Sub Replicate(ByVal input As house)

    End Sub
    ''' <summary>
    ''' One value for the whole house, not per wall.
    ''' </summary>
    Public Property wallEqKv() As Single
        Get

            wallEqKv = WallKv

        End Get
        Set(ByVal Value As Single)
            WallKv = Value
        End Set
    End Property


    ''' <summary>
    ''' Draws story st's outline and area centroid, then each wall as a thin bar, wall number wall
    ''' in red and the others in yellow-green. It adds the axes through the origin and, when holds
    ''' are enabled, a small circle per hold, then passes the bitmap to ReplaceImage. The outline
    ''' needs at least three nodes.
    ''' </summary>
    Public Sub PlotFloor(ByVal st As Integer, ByVal wall As Integer, ByRef picBox As PictureBox)
        Dim t_n As Integer = Me.GetStNodeNo(st)
        Dim t_c As Integer = Me.GetStConcMassNo(st)
        If t_n < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        End If

        Dim x() As Single = Me.GetStNodeX(st)
        Dim y() As Single = Me.GetStNodey(st)

        Dim maxx, maxy, minx, miny As Single
        ' The maxima start at 0, so they never fall below 0. The minima start at 10^6 and drop to
        ' any smaller coordinate.
        maxx = 0
        maxy = 0
        minx = 10 ^ 6
        miny = 10 ^ 6
        Dim n As Integer
        For n = 1 To t_n
            maxx = Math.Max(maxx, x(n - 1))
            maxy = Math.Max(maxy, y(n - 1))
            minx = Math.Min(minx, x(n - 1))
            miny = Math.Min(miny, y(n - 1))
        Next n

        Dim centx As Single = CalAreaCx(x, y)
        Dim centy As Single = CalAreaCy(x, y)

        Dim graphpen As New Pen(Color.White)

        Dim graphpen_red1 As New Pen(Color.Red)
        Dim graphpen_red As New Pen(Color.YellowGreen)
        Dim graphpen_arc As New Pen(Color.Pink)
        Dim axispen As New Pen(Color.SkyBlue)
        Dim childf As New Font("arial", 7)
        Dim bsh As New SolidBrush(Color.SkyBlue)
        ' Adds a 10% margin on each side, and the minimum's margin uses the already widened
        ' maximum. Example: x from 0 to 10 gives maxx = 11 and then minx = -1.1.
        maxx = maxx + 0.1 * (maxx - minx)
        maxy = maxy + 0.1 * (maxy - miny)
        minx = minx - 0.1 * (maxx - minx)
        miny = miny - 0.1 * (maxy - miny)

        Dim w, h As Integer

        '--Adjust the coordinate originated at center
        w = picBox.Width
        h = picBox.Height

        Dim a, c, d, e As Single
        ' a and c are pixels per unit, and c is negative so larger y is drawn higher. Screen x =
        ' x*a + d puts minx at pixel 0, and screen y = y*c + e puts maxy at pixel 0.
        a = w / (maxx - minx)
        '-- invert y coordinate
        c = -h / (maxy - miny)
        d = -minx * a
        e = -maxy * c
        '--isometric zoom
        If a <= Math.Abs(c) Then
            ' The vertical scale is the larger, so it shrinks to the horizontal one and e is
            ' recomputed for it.
            c = -a
            e = -maxy * c
        Else
            ' Example: a 200 by 100 box over a 20 by 20 extent gives a = 10 and c = -5. Since a >
            ' |c|, a becomes 5 and d is recomputed, so both axes use 5 pixels per unit.
            a = -c
            d = -minx * a
        End If


        Dim totalpoints As Integer
        ' The outline has totalpoints + 1 nodes. Lines join each node to the next, and the line
        ' after the loop joins the last back to the first to close the shape.
        totalpoints = Math.Min(UBound(x), UBound(y))
        Dim sx(), sy() As Single
        ReDim sx(totalpoints), sy(totalpoints)
        Dim i As Integer
        For i = 0 To totalpoints
            sx(i) = x(i) * a + d
            sy(i) = y(i) * c + e
        Next i

        ' Drawing goes to an off-screen bitmap the size of the box.
        Dim b As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(b)
        For i = 0 To totalpoints - 1
            g.DrawLine(graphpen, sx(i), sy(i), sx(i + 1), sy(i + 1))
        Next i
        g.DrawLine(graphpen, sx(totalpoints), sy(totalpoints), sx(0), sy(0))

        centx = centx * a + d
        centy = centy * c + e

        Dim graphpen_cross As New Pen((Color.Green))
        ' Centroid marker: a 6 by 6 green square centered on the outline's area centroid.
        g.DrawRectangle(graphpen_cross, centx - 3, centy - 3, 6, 6)
        Dim wnum As Integer = Me.get_WallNo(st)
        'plotwall

        For n = 1 To wnum
            Dim sw As Integer = Me.getwalldirection(st, n)
            ' Direction 1 is drawn as a horizontal bar along x, and any other positive direction
            ' as a vertical bar. Directions of 0 or below are not drawn.
            If sw > 0 Then
                Dim pd As Single = Me.getwallLength(st, n)
                Dim pw As Single = Me.getwalllocx(st, n)
                Dim ph As Single = Me.getwalllocy(st, n)
                pw = pw * a + d
                ph = ph * c + e
                If sw = 1 Then
                    pd = pd * a
                    If n = wall Then

                        ' The length is scaled to pixels and centered on the wall location. The
                        ' bar is 2 pixels thick and sits 1 pixel below the wall line.
                        g.DrawRectangle(graphpen_red1, pw - pd / 2, ph + 1, pd, 2)
                    Else
                        g.DrawRectangle(graphpen_red, pw - pd / 2, ph + 1, pd, 2)
                    End If

                Else
                    ' Abs because c is negative, which would otherwise give a negative height.
                    pd = Math.Abs(pd * c)
                    If n = wall Then
                        g.DrawRectangle(graphpen_red1, pw - 1, ph - pd / 2, 2, pd)
                    Else
                        g.DrawRectangle(graphpen_red, pw - 1, ph - pd / 2, 2, pd)
                    End If
                End If
            End If
        Next n
        'draw x-y axis


        g.DrawLine(axispen, 0, e, w, e)
        ' The horizontal line at screen y = e is world y = 0, and the vertical line at screen x =
        ' d is world x = 0.
        g.DrawLine(axispen, d, 0, d, h)

        '--Plot 3D moving arc

        Dim pdim As Single
        ' DrawArc takes (pw, ph) as the upper-left corner of a 4 by 4 box, so each circle sits
        ' just right of and below the hold point.
        If Dof6Enable Then
            For n = 1 To Me.get_HoldNo(st)
                Dim pw As Single = Me.get_HoldLocX(st, n)
                Dim ph As Single = Me.get_HoldLocY(st, n)
                pw = pw * a + d
                ph = ph * c + e
                pdim = 6 * a

                g.DrawArc(graphpen_arc, pw, ph, 4, 4, 0, 360)

            Next n
        End If

        ' The bitmap goes to ReplaceImage and is not disposed here, while the Graphics, pens, font
        ' and brush are disposed after it.
        ReplaceImage(picBox, b)
        g.Dispose()
        graphpen.Dispose() : graphpen_red1.Dispose() : graphpen_red.Dispose() : graphpen_arc.Dispose()
        axispen.Dispose() : childf.Dispose() : bsh.Dispose() : graphpen_cross.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the same view as PlotFloor without the holds. After drawing all walls it draws the
    ''' selected wall again in red, so no wall drawn later covers it.
    ''' </summary>
    Public Sub PlotWall(ByVal st As Integer, ByVal wall As Integer, ByRef picBox As PictureBox)
        Dim t_n As Integer = Me.GetStNodeNo(st)
        Dim t_c As Integer = Me.GetStConcMassNo(st)
        If t_n < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        End If

        Dim x() As Single = Me.GetStNodeX(st)
        Dim y() As Single = Me.GetStNodey(st)

        Dim maxx, maxy, minx, miny As Single
        maxx = 0
        maxy = 0
        minx = 10 ^ 6
        miny = 10 ^ 6
        Dim n As Integer
        For n = 1 To t_n
            maxx = Math.Max(maxx, x(n - 1))
            maxy = Math.Max(maxy, y(n - 1))
            minx = Math.Min(minx, x(n - 1))
            miny = Math.Min(miny, y(n - 1))
        Next n

        Dim centx As Single = CalAreaCx(x, y)
        Dim centy As Single = CalAreaCy(x, y)

        Dim graphpen As New Pen(Color.White)

        Dim graphpen_red1 As New Pen(Color.Red)
        Dim graphpen_red As New Pen(Color.YellowGreen)
        Dim graphpen_arc As New Pen(Color.Pink)
        Dim axispen As New Pen(Color.SkyBlue)
        Dim childf As New Font("arial", 7)
        Dim bsh As New SolidBrush(Color.SkyBlue)
        maxx = maxx + 0.1 * (maxx - minx)
        maxy = maxy + 0.1 * (maxy - miny)
        minx = minx - 0.1 * (maxx - minx)
        miny = miny - 0.1 * (maxy - miny)

        Dim w, h As Integer

        '--Adjust the coordinate originated at center
        w = picBox.Width
        h = picBox.Height

        Dim a, c, d, e As Single
        a = w / (maxx - minx)
        '-- invert y coordinate
        c = -h / (maxy - miny)
        d = -minx * a
        e = -maxy * c
        '--isometric zoom
        If a <= Math.Abs(c) Then
            c = -a
            e = -maxy * c
        Else
            a = -c
            d = -minx * a
        End If


        Dim totalpoints As Integer
        totalpoints = Math.Min(UBound(x), UBound(y))
        Dim sx(), sy() As Single
        ReDim sx(totalpoints), sy(totalpoints)
        Dim i As Integer
        For i = 0 To totalpoints
            sx(i) = x(i) * a + d
            sy(i) = y(i) * c + e
        Next i

        Dim b As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(b)
        For i = 0 To totalpoints - 1
            g.DrawLine(graphpen, sx(i), sy(i), sx(i + 1), sy(i + 1))
        Next i
        g.DrawLine(graphpen, sx(totalpoints), sy(totalpoints), sx(0), sy(0))

        centx = centx * a + d
        centy = centy * c + e

        Dim graphpen_cross As New Pen((Color.Green))
        g.DrawRectangle(graphpen_cross, centx - 3, centy - 3, 6, 6)
        Dim wnum As Integer = Me.get_WallNo(st)
        'plotwall

        For n = 1 To wnum
            Dim sw As Integer = Me.getwalldirection(st, n)
            If sw > 0 Then
                Dim pd As Single = Me.getwallLength(st, n)
                Dim pw As Single = Me.getwalllocx(st, n)
                Dim ph As Single = Me.getwalllocy(st, n)
                pw = pw * a + d
                ph = ph * c + e
                If sw = 1 Then
                    pd = pd * a
                    If n = wall Then

                        g.DrawRectangle(graphpen_red1, pw - pd / 2, ph + 1, pd, 2)
                    Else
                        g.DrawRectangle(graphpen_red, pw - pd / 2, ph + 1, pd, 2)
                    End If

                Else
                    pd = Math.Abs(pd * c)
                    If n = wall Then
                        g.DrawRectangle(graphpen_red1, pw - 1, ph - pd / 2, 2, pd)
                    Else
                        g.DrawRectangle(graphpen_red, pw - 1, ph - pd / 2, 2, pd)
                    End If
                End If
            End If
        Next n

        ' wall must be a valid wall number of story st, since it is passed to getwalldirection and
        ' the other getters unchecked.
        n = wall
        Dim sw1 As Integer = Me.getwalldirection(st, n)
        If sw1 > 0 Then
            Dim pd As Single = Me.getwallLength(st, n)
            Dim pw As Single = Me.getwalllocx(st, n)
            Dim ph As Single = Me.getwalllocy(st, n)
            pw = pw * a + d
            ph = ph * c + e
            If sw1 = 1 Then
                pd = pd * a
                g.DrawRectangle(graphpen_red1, pw - pd / 2, ph + 1, pd, 2)
            Else
                pd = Math.Abs(pd * c)
                g.DrawRectangle(graphpen_red1, pw - 1, ph - pd / 2, 2, pd)
            End If
        End If


        'draw x-y axis


        g.DrawLine(axispen, 0, e, w, e)
        g.DrawLine(axispen, d, 0, d, h)

        ReplaceImage(picBox, b)
        g.Dispose()
        graphpen.Dispose() : graphpen_red1.Dispose() : graphpen_red.Dispose() : graphpen_arc.Dispose()
        axispen.Dispose() : childf.Dispose() : bsh.Dispose() : graphpen_cross.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the same outline, centroid and axes as PlotFloor but no walls. When holds are enabled
    ''' it draws every hold of story st as a circle, and the one whose number equals wall in red.
    ''' Here wall is used as a hold number.
    ''' </summary>
    Public Sub PlotHold(ByVal st As Integer, ByVal wall As Integer, ByRef picBox As PictureBox)
        Dim t_n As Integer = Me.GetStNodeNo(st)
        Dim t_c As Integer = Me.GetStConcMassNo(st)
        If t_n < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        End If

        Dim x() As Single = Me.GetStNodeX(st)
        Dim y() As Single = Me.GetStNodey(st)

        Dim maxx, maxy, minx, miny As Single
        maxx = 0
        maxy = 0
        minx = 10 ^ 6
        miny = 10 ^ 6
        Dim n As Integer
        For n = 1 To t_n
            maxx = Math.Max(maxx, x(n - 1))
            maxy = Math.Max(maxy, y(n - 1))
            minx = Math.Min(minx, x(n - 1))
            miny = Math.Min(miny, y(n - 1))
        Next n

        Dim centx As Single = CalAreaCx(x, y)
        Dim centy As Single = CalAreaCy(x, y)

        Dim graphpen As New Pen(Color.White)

        Dim graphpen_red1 As New Pen(Color.Red)
        Dim graphpen_red As New Pen(Color.YellowGreen)
        Dim graphpen_arc As New Pen(Color.Pink)
        Dim axispen As New Pen(Color.SkyBlue)
        Dim childf As New Font("arial", 7)
        Dim bsh As New SolidBrush(Color.SkyBlue)
        maxx = maxx + 0.1 * (maxx - minx)
        maxy = maxy + 0.1 * (maxy - miny)
        minx = minx - 0.1 * (maxx - minx)
        miny = miny - 0.1 * (maxy - miny)

        Dim w, h As Integer

        '--Adjust the coordinate originated at center
        w = picBox.Width
        h = picBox.Height

        Dim a, c, d, e As Single
        a = w / (maxx - minx)
        '-- invert y coordinate
        c = -h / (maxy - miny)
        d = -minx * a
        e = -maxy * c
        '--isometric zoom
        If a <= Math.Abs(c) Then
            c = -a
            e = -maxy * c
        Else
            a = -c
            d = -minx * a
        End If


        Dim totalpoints As Integer
        totalpoints = Math.Min(UBound(x), UBound(y))
        Dim sx(), sy() As Single
        ReDim sx(totalpoints), sy(totalpoints)
        Dim i As Integer
        For i = 0 To totalpoints
            sx(i) = x(i) * a + d
            sy(i) = y(i) * c + e
        Next i

        Dim b As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(b)
        For i = 0 To totalpoints - 1
            g.DrawLine(graphpen, sx(i), sy(i), sx(i + 1), sy(i + 1))
        Next i
        g.DrawLine(graphpen, sx(totalpoints), sy(totalpoints), sx(0), sy(0))

        centx = centx * a + d
        centy = centy * c + e

        Dim graphpen_cross As New Pen((Color.Green))
        g.DrawRectangle(graphpen_cross, centx - 3, centy - 3, 6, 6)


        'draw x-y axis


        g.DrawLine(axispen, 0, e, w, e)
        g.DrawLine(axispen, d, 0, d, h)

        '--Plot 3D moving arc

        Dim pdim As Single
        If Dof6Enable Then
            For n = 1 To Me.get_HoldNo(st)
                Dim px As Single = Me.get_HoldLocX(st, n)
                Dim py As Single = Me.get_HoldLocY(st, n)
                px = px * a + d
                py = py * c + e
                pdim = 6 * a
                ' Hold numbers are 1-based, matching get_HoldLocX and get_HoldLocY.
                If n = wall Then
                    g.DrawArc(graphpen_red1, px, py, 4, 4, 0, 360)
                Else
                    g.DrawArc(graphpen_arc, px, py, 4, 4, 0, 360)
                End If

            Next n
        End If

        ReplaceImage(picBox, b)
        g.Dispose()
        graphpen.Dispose() : graphpen_red1.Dispose() : graphpen_red.Dispose() : graphpen_arc.Dispose()
        axispen.Dispose() : childf.Dispose() : bsh.Dispose() : graphpen_cross.Dispose()

    End Sub
    ''' <summary>
    ''' Draws story 1's outline, centroid and axes, then each FPS location as a 6 by 6 circle, with
    ''' entry id in red. The story argument is fixed at 1.
    ''' </summary>
    Public Sub PlotFPS(ByVal id As Integer, ByRef picBox As PictureBox)

        Dim t_n As Integer = Me.GetStNodeNo(1)
        If t_n < 3 Then
            MessageBox.Show("The number of nodes must >=3 to creat a shape!", "Error")
            Exit Sub
        End If

        Dim x() As Single = Me.GetStNodeX(1)
        Dim y() As Single = Me.GetStNodey(1)

        Dim maxx, maxy, minx, miny As Single
        maxx = 0
        maxy = 0
        minx = 10 ^ 6
        miny = 10 ^ 6
        Dim n As Integer
        For n = 1 To t_n
            maxx = Math.Max(maxx, x(n - 1))
            maxy = Math.Max(maxy, y(n - 1))
            minx = Math.Min(minx, x(n - 1))
            miny = Math.Min(miny, y(n - 1))
        Next n

        Dim centx As Single = CalAreaCx(x, y)
        Dim centy As Single = CalAreaCy(x, y)

        Dim graphpen As New Pen(Color.White)

        Dim graphpen_red1 As New Pen(Color.Red)
        Dim graphpen_red As New Pen(Color.YellowGreen)
        Dim graphpen_arc As New Pen(Color.Pink)
        Dim axispen As New Pen(Color.SkyBlue)
        Dim childf As New Font("arial", 7)
        Dim bsh As New SolidBrush(Color.SkyBlue)
        maxx = maxx + 0.1 * (maxx - minx)
        maxy = maxy + 0.1 * (maxy - miny)
        minx = minx - 0.1 * (maxx - minx)
        miny = miny - 0.1 * (maxy - miny)

        Dim w, h As Integer

        '--Adjust the coordinate originated at center
        w = picBox.Width
        h = picBox.Height

        Dim a, c, d, e As Single
        a = w / (maxx - minx)
        '-- invert y coordinate
        c = -h / (maxy - miny)
        d = -minx * a
        e = -maxy * c
        '--isometric zoom
        If a <= Math.Abs(c) Then
            c = -a
            e = -maxy * c
        Else
            a = -c
            d = -minx * a
        End If

        Dim totalpoints As Integer
        totalpoints = Math.Min(UBound(x), UBound(y))
        Dim sx(), sy() As Single
        ReDim sx(totalpoints), sy(totalpoints)
        Dim i As Integer
        For i = 0 To totalpoints
            sx(i) = x(i) * a + d
            sy(i) = y(i) * c + e
        Next i

        Dim b As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(b)
        For i = 0 To totalpoints - 1
            g.DrawLine(graphpen, sx(i), sy(i), sx(i + 1), sy(i + 1))
        Next i
        g.DrawLine(graphpen, sx(totalpoints), sy(totalpoints), sx(0), sy(0))

        centx = centx * a + d
        centy = centy * c + e

        Dim graphpen_cross As New Pen((Color.Green))
        g.DrawRectangle(graphpen_cross, centx - 3, centy - 3, 6, 6)

        'draw x-y axis


        g.DrawLine(axispen, 0, e, w, e)
        g.DrawLine(axispen, d, 0, d, h)

        '--Plot 3D moving arc

        Dim px, py As Single
        ' FPSlx and FPSly exist only when the file's FPS block was read. FPSNo can be positive
        ' without them when the file ended before that block.
        If FPSNo > 0 AndAlso FPSlx IsNot Nothing AndAlso FPSly IsNot Nothing Then
            ' n is 1-based, while FPSlx and FPSly are 0-based.
            For n = 1 To FPSNo
                px = FPSlx(n - 1)
                py = FPSly(n - 1)
                px = px * a + d
                py = py * c + e
                If n = id Then
                    g.DrawArc(graphpen_red1, px, py, 6, 6, 0, 360)
                Else
                    g.DrawArc(graphpen_arc, px, py, 6, 6, 0, 360)
                End If

            Next n
        End If

        ReplaceImage(picBox, b)
        g.Dispose()
        graphpen.Dispose() : graphpen_red1.Dispose() : graphpen_red.Dispose() : graphpen_arc.Dispose()
        axispen.Dispose() : childf.Dispose() : bsh.Dispose() : graphpen_cross.Dispose()
    End Sub
    ''' <summary>
    ''' LoadfromSap sets this from the wall-count line. Setting it by hand also changes whether the
    ''' hold block of the file is read and whether holds are drawn.
    ''' </summary>
    Public Property Enable6DOF() As Boolean
        Get

            Enable6DOF = Dof6Enable

        End Get
        Set(ByVal Value As Boolean)
            Dof6Enable = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only. Only LoadfromSap sets it.
    ''' </summary>
    Public ReadOnly Property FPSnumber() As Integer
        Get
            Return FPSNo
        End Get
    End Property
    ''' <summary>
    ''' id is 1-based. The returned row is the stored array, read whole from one file line.
    ''' </summary>
    Public Function GetFPSp(ByVal id As Integer) As Single()
        Return FPSparameter(id - 1)
    End Function
    ''' <summary>
    ''' Sums all slots of WallMass, each concentrated mass value at index 2, and each story's area
    ''' times distributed mass. UpdateArea must have run for the area terms to count.
    ''' </summary>
    Public Function TotalMass() As Single
        Dim T_mass As Single = 0
        Dim st, i As Integer
        Dim tempmass() As Single
        Dim n As Integer
        ' Walks the whole flat array, so slots created by growth but never assigned add 0.
        For n = 0 To UBound(WallMass)
            T_mass = T_mass + WallMass(n)
        Next
        For st = 1 To Me.HStory
            For i = 1 To Me.GetStConcMassNo(st)
                tempmass = Me.GetStConcMass(st, i)
                T_mass = T_mass + tempmass(2)

            Next
            ' The same distributed term GetStMass returns for this story.
            T_mass = T_mass + Me.StoryArea(st - 1) * Me.GetStDistMass(st)
        Next
        Return T_mass
    End Function
    Public Function getFPSlocx(ByVal id As Integer) As Single
        Return FPSlx(id - 1)
    End Function
    Public Function getFPSlocy(ByVal id As Integer) As Single
        Return FPSly(id - 1)
    End Function
    ''' <summary>
    ''' Set from the first line of the FPS block by LoadfromSap.
    ''' </summary>
    Public Property FPSmassFactor() As Single
        Get

            FPSmassFactor = FPSmfactor

        End Get
        Set(ByVal Value As Single)

            FPSmfactor = Value

        End Set
    End Property


    ''' <summary>
    ''' Setting the count resizes nothing. initialize reads it when it is called.
    ''' </summary>
    Public Property WallStackNo() As Integer
        Get

            Return WallStackN

        End Get
        Set(ByVal value As Integer)

            WallStackN = value

        End Set
    End Property

    Public Function Get_DiaphragmEIXy(ByVal st As Integer) As Single
        If Me.Enable21 = False Then Return 0
        Dim result As Single
        Return result
    End Function
    Public Function Get_DiaphragmEIYx(ByVal st As Integer) As Single
        If Me.Enable21 = False Then Return 0
        Dim result As Single
        Return result
    End Function
    Public Function Get_DiaphragmEIZx(ByVal st As Integer) As Single
        If Me.Enable21 = False Then Return 0
        Dim result As Single
        Return result
    End Function
    Public Function Get_DiaphragmEIZy(ByVal st As Integer) As Single
        If Me.Enable21 = False Then Return 0
        Dim result As Single
        Return result
    End Function
    ''' <summary>
    ''' Extent of story st's outline nodes. GetStStiffnessMatrix takes the X extent as L.
    ''' </summary>
    Public Function Get_DiaphragmXmax(ByVal st As Integer) As Single
        Return ArrayMax(Me.StoryLineX(st - 1))
    End Function
    Public Function Get_DiaphragmXmin(ByVal st As Integer) As Single
        Return ArrayMin(StoryLineX(st - 1))
    End Function
    Public Function Get_DiaphragmYmax(ByVal st As Integer) As Single
        Return ArrayMax(Me.StoryLineY(st - 1))
    End Function
    Public Function Get_DiaphragmYmin(ByVal st As Integer) As Single
        Return ArrayMin(StoryLineY(st - 1))
    End Function
    ''' <summary>
    ''' Returns the whole type row of stack Wno, as read from its file line. Wno is 1-based.
    ''' </summary>
    Public Function Get_WallStackType(ByVal Wno As Integer) As Integer()
        Return WallStackType(Wno - 1)

    End Function

    ''' <summary>
    ''' Row for stack Wno and story st, both 1-based, read from one file line each.
    ''' </summary>
    Public Function Get_WallStackParameter(ByVal Wno As Integer, ByVal st As Integer) As Single()
        Return WallStackWparameter(Wno - 1)(st - 1)

    End Function
    Public Function Get_WallStackDirection(ByVal Wno As Integer) As Integer

        Return WallStackDirection(Wno - 1)

    End Function
    Public Function Get_WallStackVk(ByVal Wno As Integer, ByVal st As Integer) As Single()

        Return WallStackVk(Wno - 1)(st - 1)

    End Function
    ''' <summary>
    ''' Wno and st are 1-based. The value comes from position st - 1 of the stack's rod-area line.
    ''' </summary>
    Public Function Get_WallStackRodArea(ByVal Wno As Integer, ByVal st As Integer) As Single

        Return WallStackRodArea(Wno - 1)(st - 1)

    End Function
    Public Function Get_WallStackRodE(ByVal Wno As Integer, ByVal st As Integer) As Single

        Return WallStackRodE(Wno - 1)(st - 1)

    End Function
    Public Function Get_WallStackLength(ByVal Wno As Integer) As Single

        Return WallStackLength(Wno - 1)

    End Function
    Public Function Get_WallStackHeight(ByVal Wno As Integer, ByVal st As Integer) As Single

        Return WallStackHeight(Wno - 1)(st - 1)

    End Function
    Public Function Get_WallStackLocX(ByVal Wno As Integer) As Single

        Return WallStackLocX(Wno - 1)

    End Function
    Public Function Get_WallStackLocY(ByVal Wno As Integer) As Single

        Return WallStackLocY(Wno - 1)

    End Function
    ''' <summary>
    ''' Reads a model file line by line in a fixed order and fills this object. It returns True on a
    ''' full read or at an early end of the optional section. It returns False after a message when
    ''' the wall-count line is too short or a wall-stack line has the wrong count. A line with fewer
    ''' values than the code indexes raises an index error, which propagates after Finally closes
    ''' the reader.
    ''' </summary>
    Public Function LoadfromSap(ByVal fname As String) As Boolean
        Dim Dreader As System.IO.StreamReader
        ' The second argument turns off encoding detection from a byte-order mark.
        Dreader = New System.IO.StreamReader(fname, False)
        Try
        Dim ErrorInfo As Boolean = False

        Dim temp As String = Dreader.ReadLine()

        'Parse line to array
        Dim temparray() As Single = LineToArray1(temp)

        ' First line: story count, then an optional wall-stack count. A positive second value
        ' enables the wall-stack block and Enable21. Example: '3 2' gives three stories and two
        ' stacks, while '3' alone gives none.
        If UBound(temparray) > 0 Then
            '###number of stories, note 'story number = pier number+1'
            Me.HStory = temparray(0)
            If temparray(1) > 0 Then
                Me.WallStackN = temparray(1)
                Me.Enable21 = True
            Else
                Me.WallStackN = 0
                Me.Enable21 = False
            End If
        Else
            Me.HStory = temparray(0)
            Me.WallStackN = 0
            Me.Enable21 = False
        End If

        ' Must come after HStory and WallStackN are set, since it sizes arrays from both, and
        ' before any assign call.
        Me.initialize()

        '###Number of (rigid) walls in every story, U(x) direction
        temp = Dreader.ReadLine()
        ' Second line: one wall count per story, then optional hold counts and an optional FPS
        ' count.
        temparray = LineToArray1(temp)
        If UBound(temparray) < Me.story - 1 Then
            MessageBox.Show("The number of wall does not cope with total story number!", "Error")
            Return False
        End If
        'Assign Wall Number to each story
        Dim tempnum(Me.story - 1) As Integer
        Dim i As Integer
        For i = 0 To Me.story - 1
            tempnum(i) = temparray(i)
        Next
        'Assign all wall number 
        Me.set_WallNo(tempnum)


        ' Hold counts follow the wall counts when the line has at least 2*story values. Example
        ' with 2 stories: '3 4 2 2' puts 2 holds on each story and enables the hold block.
        Me.Enable6DOF = False
        '###Number of rotation holder for every story
        If UBound(temparray) >= Me.story * 2 - 1 Then
            Dim st As Integer
            For st = 1 To Me.story
                Me.set_HoldNo(st, temparray(st + Me.story - 1))
            Next
            Me.Enable6DOF = True
        End If

        '###Number of FPS
        If UBound(temparray) = Me.story * 2 Then
            ' The FPS count is taken only when it is value 2*story + 1, so it needs the hold
            ' counts before it. Example: '3 4 2 2 5' gives 5 FPS entries, and any longer line
            ' gives none.
            Me.FPSNo = temparray(Me.story * 2)
            Me.FPSoption = True
        Else
            Me.FPSNo = 0
            Me.FPSoption = False
        End If

        ' The next six blocks each take one line per story with one value per wall in wall order.
        ' Each line needs at least as many values as the story has walls.
        Dim n, m As Integer
        '###Mass of each wall
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallmass(n, m, temparray(m - 1))
            Next
        Next

        '###Rotation mass moment of inertia of each wall (crawl space)
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallrmass(n, m, temparray(m - 1))
            Next
        Next n

        '###Wall Type
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwalltype(n, m, temparray(m - 1))
            Next m
        Next n

        '###Wall Direction
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwalldirection(n, m, temparray(m - 1))
            Next m
        Next n

        '###X-co ordinate of each wall line
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwalllocx(n, m, temparray(m - 1))
            Next m
        Next

        '###Y-co ordinate of each wall line
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.get_WallNo(n)
                Me.assignwalllocy(n, m, temparray(m - 1))
            Next m
        Next


        '####Assign Wall Parameters
        Dim tempparameter() As Single
        ' Then one line per wall, story by story, with up to 40 parameters. More than 40 values
        ' raise an index error, and unused rows stay zero.
        For n = 1 To Me.story
            For m = 1 To Me.get_WallNo(n)
                temp = Dreader.ReadLine()
                temparray = LineToArray1(temp)
                ReDim tempparameter(39)
                Dim k As Integer
                For k = 1 To UBound(temparray) + 1
                    tempparameter(k - 1) = temparray(k - 1)
                Next
                Me.assignwallparameter(n, m, tempparameter)

            Next m
        Next n

        '***Read coordinate option
        temp = Dreader.ReadLine()
        temparray = LineToArray1(temp)
        ' The first value of this line sets CoordinateOption, which UpdateCent then reads.
        Me.CoordinateOption = temparray(0)

        '###Read story line information x-co, y-co
        Dim tempX(), TempY() As Single
        ' For each story, an X line and then a Y line of outline nodes. The Y line needs at least
        ' as many values as the X line.
        For n = 1 To Me.story
            temp = Dreader.ReadLine() 'Read X-co info of line,Line 7
            tempX = LineToArray1(temp)
            temp = Dreader.ReadLine()  'Read Y-co info of line Line 8
            TempY = LineToArray1(temp)
            For m = 0 To UBound(tempX)
                Me.AddStNode(n, tempX(m), TempY(m))
            Next m

        Next n

        'raed distributed mass of story ,Line 9
        temp = Dreader.ReadLine()
        temparray = LineToArray1(temp)
        ' One line with a distributed mass per story.
        For n = 1 To Me.story
            Me.SetStDistMass(n, temparray(n - 1))
        Next n

        '###Read number of concentrated mass for all stories line 10
        Dim Cmnumber() As Integer
        ReDim Cmnumber(Me.story - 1)

        temp = Dreader.ReadLine()
        temparray = LineToArray1(temp)
        ' One line with a concentrated-mass count per story. The counts decide how many lines the
        ' next block reads.
        For n = 1 To Me.story
            Cmnumber(n - 1) = temparray(n - 1)
        Next

        '###Read all the coordinates and mass values
        '('Xg', 'Yg', 'M', 'Ig')
        Dim Cminfo() As Single
        ' One line per concentrated mass, story by story, each with at least four values for
        ' AddStConcMass.
        For n = 1 To Me.story
            For m = 1 To Cmnumber(n - 1)
                temp = Dreader.ReadLine()
                Cminfo = LineToArray1(temp)
                Me.AddStConcMass(n, Cminfo)
            Next m
        Next n

        '###Update Area, Center of mass and weight
        Me.UpdateArea()

        ' UpdateArea must come before this, because UpdateCent reads StoryArea and the area
        ' centroid.
        Me.UpdateCent()

        '###Following is optional input info
        '###Read wall length for eccentricity in X direction
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallLength(n, m, temparray(m - 1))
            Next
        Next n
        '###Read space length for nails on each wall
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignWallNailSpaceE(n, m, temparray(m - 1))
            Next
        Next n

        '###Read wall height for all stories to identify the uplift hold down location
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallHeight(n, m, temparray(m - 1))
            Next m
        Next n
        '###Read wall uplift hold down stiffness for all stories 
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallHoldK(n, m, temparray(m - 1))
            Next m
        Next n

        '###Read wall hold down cap type
        For n = 1 To Me.story
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultUplift(Me)
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallHoldType(n, m, temparray(m - 1))
            Next m
        Next n

        '***Read Ku value for all stories
        For n = 1 To Me.story
            ' From here the uplift data is complete, so an early end applies only DefaultKu.
            temp = Dreader.ReadLine()
            If temp Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            temparray = LineToArray1(temp)
            If temparray Is Nothing Then
                'If file ends, default value will be given for all optional parameters
                Call DefaultKu(Me)
                'Except 6DOF parameters
                Dreader.Close()
                Dreader = Nothing
                Return True
            End If
            For m = 1 To Me.get_WallNo(n)
                Me.assignwallKu(n, m, temparray(m - 1))
            Next m
        Next n
        '###Read 6 DOF Input information if Dof6Enable =True
        Dim nst, nw, ny As Integer
        Dim temporaryK() As Single

        ' Hold block, read only when the wall-count line gave hold counts. It has one line per
        ' hold, story by story, with x, y and then the stiffness values.
        If Me.Enable6DOF Then

            For nst = 1 To Me.story
                'Read x-co,y-co,spk(),fsy,fu,ecu,dcu,alfa$)
                For nw = 1 To Me.get_HoldNo(nst)
                    temp = Dreader.ReadLine()
                    temparray = LineToArray1(temp)
                    Me.assignHoldLocX(nst, nw, temparray(0))
                    Me.assignHoldlocY(nst, nw, temparray(1))
                    ' Everything after x and y becomes the hold's stiffness array. A line of
                    ' exactly two values gives an empty array.
                    ReDim temporaryK(UBound(temparray) - 2)
                    For ny = 2 To UBound(temparray)
                        temporaryK(ny - 2) = temparray(ny)
                    Next ny
                    Me.assignHoldK(nst, nw, temporaryK)
                Next nw


            Next nst

        End If

        'Read FPS information
        If FPSoption Then

            ' FPS block: a mass-factor line read with CSng, an x line and a y line with FPSNo
            ' values each, then one parameter line per entry.
            temp = Dreader.ReadLine()
            Me.FPSmfactor = CSng(temp)

            ' The FPS arrays are created only here, which is why PlotFPS checks them for Nothing.
            ReDim FPSlx(FPSNo - 1), FPSly(FPSNo - 1), FPSparameter(FPSNo - 1)
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.FPSNo
                FPSlx(m - 1) = temparray(m - 1)
            Next
            temp = Dreader.ReadLine()
            temparray = LineToArray1(temp)
            For m = 1 To Me.FPSNo
                FPSly(m - 1) = temparray(m - 1)
            Next
            For m = 1 To FPSNo
                temp = Dreader.ReadLine()
                FPSparameter(m - 1) = LineToArray1(temp)
            Next m

        End If

        ' Wall-stack block: the x, y, direction and length lines must each hold exactly WallStackN
        ' values. Otherwise a message is shown and Exit Function returns the default False, and
        ' Finally closes the reader.
        If WallStackN > 0 Then
            temp = Dreader.ReadLine()
            WallStackLocX = LineToArray1(temp)            'Read X COORDINATE OF WALLSTACK OBJECT
            If UBound(WallStackLocX) <> WallStackN - 1 Then
                MessageBox.Show("Error in Wallstack LocX input!")
                Exit Function
            End If
            temp = Dreader.ReadLine()
            WallStackLocY = LineToArray1(temp)            'READ Y coordinate of wallstacks
            If UBound(WallStackLocY) <> WallStackN - 1 Then
                MessageBox.Show("Error in Wallstack LocY input!")
                Exit Function
            End If
            temp = Dreader.ReadLine()
            WallStackDirection = LineToArray1Int(temp)          'READ direction of wallstack
            If UBound(WallStackDirection) <> WallStackN - 1 Then
                MessageBox.Show("Error in Wallstack direction input!")
                Exit Function
            End If
            temp = Dreader.ReadLine()
            WallStackLength = LineToArray1(temp)          'READ length of wallstack
            If UBound(WallStackLength) <> WallStackN - 1 Then
                MessageBox.Show("Error in Wallstack Length input!")
                Exit Function
            End If
            ' These rebind the arrays initialize allocated, so each row's length now follows its
            ' file line rather than the story count.
            ReDim WallStackType(WallStackN - 1)
            ReDim WallStackHeight(WallStackN - 1)
            ReDim WallStackRodArea(WallStackN - 1)
            ReDim WallStackRodE(WallStackN - 1)
            ReDim WallStackVk(WallStackN - 1)
            ReDim WallStackWparameter(WallStackN - 1)

            ' One line per stack for type, height, rod area and RodE. The Vk and parameter blocks
            ' then take one line per stack per story.
            For i = 1 To WallStackN
                temp = Dreader.ReadLine()
                WallStackType(i - 1) = LineToArray1Int(temp)
            Next

            For i = 1 To WallStackN
                temp = Dreader.ReadLine()
                WallStackHeight(i - 1) = LineToArray1(temp)
            Next

            For i = 1 To WallStackN
                temp = Dreader.ReadLine()
                WallStackRodArea(i - 1) = LineToArray1(temp)

            Next

            For i = 1 To WallStackN
                temp = Dreader.ReadLine()
                WallStackRodE(i - 1) = LineToArray1(temp)
            Next
            Dim Rvk()() As Single
            Dim j As Integer
            For i = 1 To WallStackN
                ' ReDim makes a new row array on each pass, so stacks do not share rows.
                ReDim Rvk(HStory - 1)
                WallStackVk(i - 1) = Rvk
                For j = 1 To HStory
                    temp = Dreader.ReadLine()
                    WallStackVk(i - 1)(j - 1) = LineToArray1(temp)
                Next
            Next

            For i = 1 To WallStackN
                ReDim Rvk(HStory - 1)
                WallStackWparameter(i - 1) = Rvk
                For j = 1 To HStory
                    temp = Dreader.ReadLine()
                    WallStackWparameter(i - 1)(j - 1) = LineToArray1(temp)
                Next
            Next
        End If

        ' Normal end: the reader is closed and cleared so Finally skips it.
        Dreader.Close()
        Dreader = Nothing
        Return True

        Finally
            ' Covers every other exit, including Return False, Exit Function and exceptions.
            If Dreader IsNot Nothing Then Dreader.Close()
        End Try
    End Function


End Class
