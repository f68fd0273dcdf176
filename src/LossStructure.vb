''' <summary>
''' Holds a building loss model as a list of damageable elements, each with a storey, wall, response
''' type, fragility ID, repair cost and description. Column 0 of the element table is an empty
''' placeholder, so every element index used by the getters and Saveto runs from 1 to Enumber.
''' clear, initialize or Load must run before addElement, because they size the table. Load parses
''' and checks a text file, then builds the total cost and per-fragility cost shares, and Saveto
''' writes the same layout back.
''' </summary>
Public Class LossStructure
    ''' <summary>
    ''' Rows 0 to 4 hold storey, wall, response type, fragility ID and cost, and each column is one
    ''' element, starting at 1.
    ''' </summary>
    Private ElementInfo(,) As Single 'Element Storey, wall,type no.,Fragility_ID, cost
    Private MaximumLoss As Single
    ''' <summary>
    ''' Share of the total cost for each fragility ID, stored at index ID minus 1; only Load fills
    ''' it.
    ''' </summary>
    Private CostRatio() As Single
    Private ElementDescription() As String
    Private Number As Integer
    ''' <summary>
    ''' Highest fragility ID passed to addElement, not a count of distinct IDs.
    ''' </summary>
    Private FragN As Integer
    Private name As String
    Public Sub New()

    End Sub

    Public Sub clear()
        ' Leaves one empty column 0, so the first added element lands at index 1; CostRatio and
        ' the name are kept.
        ReDim ElementInfo(4, 0)
        ReDim ElementDescription(0)
        MaximumLoss = 0
        Number = 0
        FragN = 0
    End Sub

    Public Sub initialize()
        ReDim ElementInfo(4, 0)
        ReDim ElementDescription(0)
        MaximumLoss = 0
        Number = 0
        FragN = 0
    End Sub

    Public Sub addElement(ByVal st As Integer, ByVal wn As Integer, ByVal response As Integer, ByVal FragilityID As Integer, ByVal cost As Single, ByVal Desc As String)
        Dim n As Integer
        n = UBound(ElementInfo, 2)
        ReDim Preserve ElementInfo(4, n + 1)
        ReDim Preserve ElementDescription(n + 1)
        ElementInfo(0, n + 1) = st
        ElementInfo(1, n + 1) = wn
        ElementInfo(2, n + 1) = response
        ElementInfo(3, n + 1) = FragilityID
        ElementInfo(4, n + 1) = cost
        ElementDescription(n + 1) = Desc

        ' MaximumLoss stays the sum of all element costs and Number the element count, since
        ' elements are only added here.
        FragN = Math.Max(FragN, FragilityID)
        MaximumLoss = MaximumLoss + cost
        Number = Number + 1
    End Sub

    Public Function GetEstory(ByVal id As Integer) As Integer
        Return CInt(ElementInfo(0, id))
    End Function
    Public Function GetEwall(ByVal id As Integer) As Integer
        Return CInt(ElementInfo(1, id))
    End Function
    Public Function GetEresp(ByVal id As Integer) As Integer
        Return CInt(ElementInfo(2, id))
    End Function
    ''' <summary>
    ''' CInt rounds the stored cost to a whole number.
    ''' </summary>
    Public Function GetEcost(ByVal id As Integer) As Integer
        Return CInt(ElementInfo(4, id))
    End Function
    Public Function GetEfrag(ByVal id As Integer) As Integer
        Return CInt(ElementInfo(3, id))
    End Function
    Public Function GetEDesc(ByVal id As Integer) As String
        Return ElementDescription(id)
    End Function

    Public ReadOnly Property Enumber() As Integer
        Get
            Enumber = Number
        End Get
    End Property
    Public ReadOnly Property Fnumber() As Integer
        Get
            Fnumber = FragN
        End Get
    End Property
    Public ReadOnly Property MaxLoss() As Single
        Get
            MaxLoss = MaximumLoss
        End Get
    End Property

    Public Property TheName() As String
        Get
            Return name
        End Get
        Set(ByVal Value As String)
            name = Value
        End Set
    End Property

    Public Function Load(ByVal Fname As String) As Boolean
        Dim fid As IO.StreamReader
        Dim bool As Boolean = False
        Dim i, m As Integer
        Dim s As String
        Dim sent(), totn As Integer
        Dim wn(), id(), restyp() As Integer
        Dim icost() As Single
        Dim desc() As String
        Dim Temparray() As Single
        fid = New IO.StreamReader(Fname, False)
        ' The object is emptied before parsing, so a file that fails the ID check still leaves no
        ' elements.
        initialize()
        s = fid.ReadLine
        Me.name = s
        s = fid.ReadLine
        ' The second line gives the element count m at position 0 and the fragility ID count totn
        ' at position 1.
        Temparray = LineToArray1(s)
        m = Temparray(0)
        totn = Temparray(1)
        ReDim CostRatio(totn - 1)
        ReDim sent(m - 1)
        ReDim wn(m - 1)
        ReDim restyp(m - 1)
        ReDim id(m - 1)
        ReDim icost(m - 1)
        ReDim desc(m - 1)

        For i = 1 To m
            s = fid.ReadLine()
            Temparray = LineToArray1(s)
            sent(i - 1) = Temparray(0)
            wn(i - 1) = Temparray(1)
            restyp(i - 1) = Temparray(2)
            id(i - 1) = Temparray(3)
            icost(i - 1) = Temparray(4)
            ' IDs outside 1 to totn would index past CostRatio, so they stop the load; the element
            ' number in the message is 1-based.
            If id(i - 1) > totn Or id(i - 1) < 1 Then
                MessageBox.Show("Fragility ID exceeds total Fragility number! Element: " & i)
                fid.Close()
                Return False
            End If
            CostRatio(id(i - 1) - 1) = CostRatio(id(i - 1) - 1) + icost(i - 1)
        Next i

        ' All m data lines come first, then one description line per element in the same order.
        For i = 1 To m
            desc(i - 1) = fid.ReadLine
        Next i
        ' Elements are added only after every line has been read and checked, which also builds
        ' the MaximumLoss total used below.
        For i = 0 To m - 1
            addElement(sent(i), wn(i), restyp(i), id(i), icost(i), desc(i))
        Next i
        ' Turns each per-ID cost sum into a share of the total: element costs 30 on ID 1 and 70 on
        ' ID 2 give CostRatio 0.3 and 0.7.
        For i = 1 To totn
            CostRatio(i - 1) = CostRatio(i - 1) / MaximumLoss
        Next
        bool = True
        fid.Close()
        fid = Nothing
        Return bool
    End Function

    Public Function Ecostratio(ByVal FragID As Integer) As Single
        Return CostRatio(FragID - 1)
    End Function

    Public Function Saveto(ByVal fname As String) As Boolean
        Dim fid As IO.StreamWriter
        Dim bool As Boolean = False
        Dim i As Integer, totn As Integer, m As Integer
        Dim s As String
        fid = New IO.StreamWriter(fname)
        m = Number
        totn = FragN
        ' totn is the highest fragility ID, and the data lines of all elements are followed by
        ' their descriptions.
        fid.WriteLine(name)
        ' Reloading this file sizes CostRatio by the highest ID used, so unused higher IDs from
        ' the loaded file are dropped.
        fid.WriteLine(CStr(m) & " " & CStr(totn))

        For i = 1 To m
            ' The cost is written in "e" notation.
            s = CStr(GetEstory(i)) & " " & CStr(GetEwall(i)) & " " & CStr(GetEresp(i)) & " " & CStr(GetEfrag(i)) & " " & Format(ElementInfo(4, i), "e")
            ' The cost is read from the table rather than through GetEcost, so its fractional part
            ' is kept.
            fid.WriteLine(s)
        Next i
        For i = 1 To m
            fid.WriteLine(ElementDescription(i))
        Next i
        bool = True
        fid.Close()
        fid = Nothing
        Return bool

    End Function
End Class
