''' <summary>
''' Earthquake environment kept in a plain text file. It holds a name, the record list, the SDOF
''' period and damping, the hazard curve, and the occurrence count and duration.
''' </summary>
Public Class EqEnvironment
    ' the name of the earthquake environment, and it will be used as directory
    Private Name As String
    ' the record array that recorded the earthquake ground motions
    ' NOTE THIS IS NOT ACCELOGRAM, IT IS NORMALIZED GROUND MOTIONS
    Private EqRecord() As String
    ' the fundamental period and damping of the structure
    Private Tn As Single
    Private Damp As Single
    ' the duration for the current earthquake environment
    Private Duration As Single
    ' the number of the earthquake occurrence in t year
    Private Noccur As Single
    ' the input hazard curve, input intensity array and probabilities
    ' input intensity should start from 0, and the hazard intensity should
    ' increase monotonically
    Private HazardI() As Single
    Private HazardPE() As Single
    ' number of eqs in the environment, it will be calculated after loading
    Private Neq As Integer
    ' cdf format, 1 means cdf, 0 means icdf
    Private IsCDF As Integer
    ' The constructor
    Sub New()

    End Sub
    ''' <summary>
    ''' Expected line order: name; record count; one line per record; "Tn Damp IsCDF"; hazard
    ''' intensities; hazard probabilities; "Noccur Duration". Saveto writes the same order.
    ''' </summary>
    Public Function load(ByVal fname As String) As Boolean
        ' create a stream reader
        Dim fstream As IO.StreamReader
        Dim tmpRead As String
        Dim tmpR() As Single
        load = False
        fstream = New IO.StreamReader(fname, False)
        Name = fstream.ReadLine
        tmpRead = fstream.ReadLine
        ' A count of 0 gives an empty record array. A non-numeric line throws.
        Neq = CInt(tmpRead)
        ReDim EqRecord(Neq - 1)
        For i As Integer = 0 To Neq - 1
            EqRecord(i) = fstream.ReadLine
        Next i
        ' read the period, damping and is_cdf
        tmpRead = fstream.ReadLine
        tmpR = Module_TextOperation.LineToArray1(tmpRead)
        Tn = tmpR(0)
        Damp = tmpR(1)
        ' CInt rounds to the nearest integer.
        IsCDF = CInt(tmpR(2))
        ' the hazard intensity curve
        tmpRead = fstream.ReadLine
        HazardI = Module_TextOperation.LineToArray1(tmpRead)
        tmpRead = fstream.ReadLine
        HazardPE = Module_TextOperation.LineToArray1(tmpRead)
        ' When this returns, the fields read above have already been replaced.
        If UBound(HazardI) <> UBound(HazardPE) Then
            System.Windows.Forms.MessageBox.Show("Hazard curve error! I and PE length differ!")
            fstream.Close()
            Return (False)
        End If
        ' the duration and occurrence in t year
        tmpRead = fstream.ReadLine
        tmpR = Module_TextOperation.LineToArray1(tmpRead)
        Noccur = tmpR(0)
        Duration = tmpR(1)
        ' Set to True only once every line has been parsed. A read or conversion error throws
        ' instead of returning False.
        load = True
        fstream.Close()
        fstream = Nothing
    End Function
    Public Function Saveto(ByVal fname As String) As Boolean
        ' Set up the file open
        Dim fstream As IO.StreamWriter
        ' Overwrites any existing file.
        fstream = New IO.StreamWriter(fname)
        Dim LineRead As String
        Saveto = False

        ' Write out the information
        fstream.WriteLine(Name)
        fstream.WriteLine(Neq)
        For i As Integer = 1 To Neq
            fstream.WriteLine(EqRecord(i - 1))
        Next i
        ' Write out the sdof and isCDF
        LineRead = Format(Tn, "e") & " " & _
                       Format(Damp, "e") & " " & CStr(IsCDF)
        ' Tn and Damp are written in scientific notation, then IsCDF as an integer, in the
        ' order Load reads them.
        fstream.WriteLine(LineRead)
        ' Write out the hazard intensity curve
        LineRead = ""
        For i As Integer = 0 To UBound(HazardI)
            ' Values are separated by spaces, with one leading space.
            LineRead = LineRead & " " & Format(HazardI(i), "e")
        Next
        fstream.WriteLine(LineRead)
        LineRead = ""
        For i As Integer = 0 To UBound(HazardPE)
            LineRead = LineRead & " " & Format(HazardPE(i), "e")
        Next
        fstream.WriteLine(LineRead)
        ' write out the occurrence and duration
        LineRead = CStr(Noccur) & " " & _
                   Format(Duration, "e")
        ' Noccur comes first, then Duration, matching the order Load expects.
        fstream.WriteLine(LineRead)
        Saveto = True
        fstream.Close()
        fstream = Nothing
    End Function
    ' Eq record related functions
    Public Function GetEqfile(ByVal id As Integer) As String
        ' id is 1-based.
        GetEqfile = EqRecord(id - 1)
    End Function
    Public Sub assignEqfile(ByVal record() As String)
        Dim n As Integer = UBound(record)
        ReDim EqRecord(n)
        For i As Integer = 0 To n
            EqRecord(i) = record(i)
        Next i
        Neq = n + 1
    End Sub
    ' The hazard intensity related functions
    Public Function GetHazardI() As Single()
        GetHazardI = HazardI
    End Function
    Public Sub assignHazardI(ByVal record() As String)
        Dim n As Integer = UBound(record)
        ReDim HazardI(n)
        For i As Integer = 0 To n
            ' CSng follows the current culture. A non-numeric entry throws.
            HazardI(i) = CSng(record(i))
        Next
    End Sub
    Public Function GetHazardProbility() As Single()
        GetHazardProbility = HazardPE
    End Function
    Public Sub assignHazardPE(ByVal record() As String)
        Dim n As Integer = UBound(record)
        ReDim HazardPE(n)
        For i As Integer = 0 To n
            HazardPE(i) = CSng(record(i))
        Next
    End Sub

    Public Property Ename() As String
        Get
            Return (Name)
        End Get
        Set(ByVal Value As String)
            Name = Value
        End Set
    End Property
    Public Property NaturalPeriod() As Single
        Get
            NaturalPeriod = Tn
        End Get
        Set(ByVal Value As Single)
            Tn = Value
        End Set
    End Property
    Public Property Damping() As Single
        Get
            Damping = Damp
        End Get
        Set(ByVal Value As Single)
            Damp = Value
        End Set
    End Property
    Public Property Eduration() As Single
        Get
            Eduration = Duration
        End Get
        Set(ByVal Value As Single)
            Duration = Value
        End Set
    End Property
    Public ReadOnly Property Enumber() As Integer
        Get
            Enumber = Neq
        End Get
    End Property
    Public Property EocNumber() As Single
        Get
            EocNumber = Noccur
        End Get
        Set(ByVal Value As Single)
            Noccur = Value
        End Set
    End Property
    Public Property CDFindicator() As Integer
        Get
            CDFindicator = IsCDF
        End Get
        Set(ByVal Value As Integer)
            IsCDF = Value
        End Set
    End Property

    ' Randomly select one of the earthquake records
    Public Function RandomEq() As String
        ' Rnd gives x in [0, 1). Record i owns [i/n, (i+1)/n), so each of n records has chance
        ' 1/n; for n = 4, x = 0.6 selects index 2. With no records the loop never runs and
        ' Nothing is returned.
        Dim x As Single
        x = Rnd()
        Dim lx, ux As Single
        For i As Integer = 0 To UBound(EqRecord)
            lx = i / (UBound(EqRecord) + 1)
            ux = ((i + 1) / (UBound(EqRecord) + 1))
            If x >= lx And x < ux Then
                RandomEq = EqRecord(i)
            End If
        Next
    End Function
End Class
