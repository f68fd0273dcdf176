''' <summary>
''' Builds a probabilistic mapping from a structural response to one of four damage states, and from
''' a damage state to a sampled cost. Each state has an X|D sample set and an C|D sample set, each
''' with prior bounds. BuildPDF turns every set into a predictive PDF on a shared grid (Xgrid for
''' response, Cgrid for cost) through BayesLognorPre. X2D and D2C then draw random outcomes from
''' those PDFs. Call initialize or load first, add data and priors, and call BuildPDF before
''' sampling, plotting or writing PDFs, because those methods read the PDF arrays in place. load and
''' Saveto read and write one text format.
''' </summary>
Public Class Fragility

    ''' <summary>
    ''' Response grid copied from the caller in initialize, or rebuilt uniformly by load. Every
    ''' XDpdf array is indexed by the same positions.
    ''' </summary>
    Private Xgrid() As Single
    ''' <summary>
    ''' Cost grid with CostGridN+1 points starting at 0.001. Every CDpdf array is indexed by the
    ''' same positions.
    ''' </summary>
    Private Cgrid() As Single
    ''' <summary>
    ''' Prior count passed to BayesLognorPre for both the mean and the standard-deviation positions.
    ''' It defaults to 100, and SetPriorN replaces it with any non-negative value.
    ''' </summary>
    Private priorN As Integer
    Private name As String
    Private resp As Single
    Private dam As Integer
    ' the Predictive PDF of X given D (X|D)
    Private XDpdf1() As Single
    Private XDpdf2() As Single
    Private XDpdf3() As Single
    Private XDpdf4() As Single
    ''' <summary>
    ''' Predictive cost PDFs per damage state, aligned with Cgrid. D2C converts one of them to a CDF
    ''' on each call.
    ''' </summary>
    Private CDpdf1() As Single
    Private CDpdf2() As Single
    Private CDpdf3() As Single
    Private CDpdf4() As Single
    ''''''''''''''''''''''''''''''''''''''''''''
    'Buildup Predictive PDF
    Private XDdata1() As Single
    Private XDdata2() As Single
    Private XDdata3() As Single
    Private XDdata4() As Single
    ''' <summary>
    ''' Running extremes of the X|D data, seeded in initialize with -1e20 for max and +1e20 for min
    ''' so the first sample replaces them. X2D reads only X1min and X4max.
    ''' </summary>
    Private X1max As Single
    Private X1min As Single
    Private X2max As Single
    Private X2min As Single
    Private X3max As Single
    Private X3min As Single
    Private X4max As Single
    Private X4min As Single
    Private CDdata1() As Single
    Private CDdata2() As Single
    Private CDdata3() As Single
    Private CDdata4() As Single
    ''' <summary>
    ''' Prior bounds per set: mean range (mupmin/mupmax) and standard-deviation range
    ''' (stpmin/stpmax), set by the AssignPrior methods and passed straight to BayesLognorPre.
    ''' </summary>
    Private XDmupmin1 As Single
    Private XDmupmin2 As Single
    Private XDmupmin3 As Single
    Private XDmupmin4 As Single
    Private XDstpmin1 As Single
    Private XDstpmin2 As Single
    Private XDstpmin3 As Single
    Private XDstpmin4 As Single
    Private XDmupmax1 As Single
    Private XDmupmax2 As Single
    Private XDmupmax3 As Single
    Private XDmupmax4 As Single
    Private XDstpmax1 As Single
    Private XDstpmax2 As Single
    Private XDstpmax3 As Single
    Private XDstpmax4 As Single


    Private CDmupmin1 As Single
    Private CDmupmin2 As Single
    Private CDmupmin3 As Single
    Private CDmupmin4 As Single
    Private CDstpmin1 As Single
    Private CDstpmin2 As Single
    Private CDstpmin3 As Single
    Private CDstpmin4 As Single
    Private CDmupmax1 As Single
    Private CDmupmax2 As Single
    Private CDmupmax3 As Single
    Private CDmupmax4 As Single
    Private CDstpmax1 As Single
    Private CDstpmax2 As Single
    Private CDstpmax3 As Single
    Private CDstpmax4 As Single

    ''' <summary>
    ''' Resets the object and discards all earlier data, priors' effect on PDFs, and min/max
    ''' tracking. The X arrays get UBound(myXgrid) as their upper bound, so they match the caller's
    ''' grid length. CostGridN is expected to be positive, and load enforces at least 10.
    ''' </summary>
    Public Sub initialize(ByVal myName As String, ByVal myXgrid() As Single, ByVal CostGridN As Integer) 'completed
        name = myName
        Dim i As Integer
        Dim dx As Single
        Dim np As Integer
        np = UBound(myXgrid)
        ' ReDim without Preserve reallocates the PDF arrays at the grid sizes, so stale PDFs from
        ' an earlier build are dropped until BuildPDF runs again.
        ReDim Xgrid(np), XDpdf1(np), XDpdf2(np), XDpdf3(np), XDpdf4(np)
        ReDim Cgrid(CostGridN), CDpdf1(CostGridN), CDpdf2(CostGridN), CDpdf3(CostGridN), CDpdf4(CostGridN)
        ' Each data array restarts with a single element at index 0. The AddData methods append
        ' after it.
        ReDim XDdata1(0), XDdata2(0), XDdata3(0), XDdata4(0)
        ReDim CDdata1(0), CDdata2(0), CDdata3(0), CDdata4(0)
        For i = 0 To np
            Xgrid(i) = myXgrid(i)
        Next
        ' Example: with CostGridN = 10, dx = 0.1 and the grid is 0.001, 0.101, ..., 1.001. The
        ' last point exceeds 1 by the starting offset.
        Cgrid(0) = 0.001
        dx = 1 / CostGridN
        For i = 1 To CostGridN
            Cgrid(i) = Cgrid(i - 1) + dx
        Next
        priorN = 100
        ' Extremes start at the opposite sentinel. With no X1 data, X1min stays 1e20, and X2D then
        ' forces damage 1 for any smaller response.
        X1max = -1.0E+20 : X2max = -1.0E+20
        X3max = -1.0E+20 : X4max = -1.0E+20
        X1min = -X1max : X2min = -X2max
        X3min = -X3max : X4min = -X4max
    End Sub

    ''' <summary>
    ''' Negative values are ignored and keep the current priorN. Zero is accepted.
    ''' </summary>
    Public Sub SetPriorN(ByVal PN As Integer) 'completed
        If PN >= 0 Then
            priorN = PN
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Appends a batch to the state-1 response data and widens X1min/X1max. XD2 to XD4 repeat the
    ''' same logic on their own arrays and extremes.
    ''' </summary>
    Public Sub AddDataXD1(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        ' UBound gives the last index, so the batch holds nnew+1 values. With the placeholder
        ' only, norig is 0.
        nnew = UBound(data) : norig = UBound(XDdata1)
        ' Example: norig 0 and a 3-value batch (nnew 2) grow the array to bound 3. The values land
        ' at indices 1 to 3, and index 0 is untouched.
        ReDim Preserve XDdata1(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            XDdata1(i) = data(i - norig - 1)
            ' Only the X|D adders track extremes. The CD adders below just append.
            X1max = Math.Max(data(i - norig - 1), X1max)
            X1min = Math.Min(data(i - norig - 1), X1min)
        Next
    End Sub

    Public Sub AddDataXD2(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(XDdata2)
        ReDim Preserve XDdata2(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            XDdata2(i) = data(i - norig - 1)
            X2max = Math.Max(data(i - norig - 1), X2max)
            X2min = Math.Min(data(i - norig - 1), X2min)
        Next
    End Sub

    Public Sub AddDataXD3(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(XDdata3)
        ReDim Preserve XDdata3(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            XDdata3(i) = data(i - norig - 1)
            X3max = Math.Max(data(i - norig - 1), X3max)
            X3min = Math.Min(data(i - norig - 1), X3min)
        Next
    End Sub

    Public Sub AddDataXD4(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(XDdata4)
        ReDim Preserve XDdata4(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            XDdata4(i) = data(i - norig - 1)
            X4max = Math.Max(data(i - norig - 1), X4max)
            X4min = Math.Min(data(i - norig - 1), X4min)
        Next
    End Sub

    ''' <summary>
    ''' Appends a batch to the state-1 cost data using the same index arithmetic as AddDataXD1,
    ''' without min/max tracking.
    ''' </summary>
    Public Sub AddDataCD1(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(CDdata1)
        ReDim Preserve CDdata1(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            CDdata1(i) = data(i - norig - 1)
        Next
    End Sub

    Public Sub AddDataCD2(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(CDdata2)
        ReDim Preserve CDdata2(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            CDdata2(i) = data(i - norig - 1)
        Next
    End Sub

    Public Sub AddDataCD3(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(CDdata3)
        ReDim Preserve CDdata3(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            CDdata3(i) = data(i - norig - 1)
        Next
    End Sub

    Public Sub AddDataCD4(ByVal data() As Single)
        Dim i As Integer, nnew As Integer, norig As Integer
        nnew = UBound(data) : norig = UBound(CDdata4)
        ReDim Preserve CDdata4(norig + nnew + 1)
        For i = norig + 1 To norig + nnew + 1
            CDdata4(i) = data(i - norig - 1)
        Next
    End Sub

    ''' <summary>
    ''' Stores the prior bounds for state-1 response data. They only take effect at the next
    ''' BuildPDF.
    ''' </summary>
    Public Sub AssignPriorXD1(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        XDmupmin1 = MuMin
        XDmupmax1 = MuMax
        XDstpmin1 = StMin
        XDstpmax1 = StMax
    End Sub

    Public Sub AssignPriorXD2(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        XDmupmin2 = MuMin
        XDmupmax2 = MuMax
        XDstpmin2 = StMin
        XDstpmax2 = StMax
    End Sub
    Public Sub AssignPriorXD3(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        XDmupmin3 = MuMin
        XDmupmax3 = MuMax
        XDstpmin3 = StMin
        XDstpmax3 = StMax
    End Sub
    Public Sub AssignPriorXD4(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        XDmupmin4 = MuMin
        XDmupmax4 = MuMax
        XDstpmin4 = StMin
        XDstpmax4 = StMax
    End Sub

    Public Sub AssignPriorCD1(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        CDmupmin1 = MuMin
        CDmupmax1 = MuMax
        CDstpmin1 = StMin
        CDstpmax1 = StMax
    End Sub

    Public Sub AssignPriorCD2(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        CDmupmin2 = MuMin
        CDmupmax2 = MuMax
        CDstpmin2 = StMin
        CDstpmax2 = StMax
    End Sub
    Public Sub AssignPriorCD3(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        CDmupmin3 = MuMin
        CDmupmax3 = MuMax
        CDstpmin3 = StMin
        CDstpmax3 = StMax
    End Sub
    Public Sub AssignPriorCD4(ByVal MuMin As Single, ByVal MuMax As Single, ByVal StMin As Single, ByVal StMax As Single)
        CDmupmin4 = MuMin
        CDmupmax4 = MuMax
        CDstpmin4 = StMin
        CDstpmax4 = StMax
    End Sub

    ''' <summary>
    ''' Recomputes all eight predictive PDFs from the current data, priors and priorN. Each result
    ''' replaces the array made in initialize, so the PDFs are stale after any later AddData or
    ''' AssignPrior until this runs again.
    ''' </summary>
    Public Sub BuildPDF() 'completed
        XDpdf1 = BayesLognorPre(Xgrid, XDdata1, priorN, XDmupmin1, XDmupmax1, priorN, XDstpmin1, XDstpmax1)
        XDpdf2 = BayesLognorPre(Xgrid, XDdata2, priorN, XDmupmin2, XDmupmax2, priorN, XDstpmin2, XDstpmax2)
        XDpdf3 = BayesLognorPre(Xgrid, XDdata3, priorN, XDmupmin3, XDmupmax3, priorN, XDstpmin3, XDstpmax3)
        XDpdf4 = BayesLognorPre(Xgrid, XDdata4, priorN, XDmupmin4, XDmupmax4, priorN, XDstpmin4, XDstpmax4)
        CDpdf1 = BayesLognorPre(Cgrid, CDdata1, priorN, CDmupmin1, CDmupmax1, priorN, CDstpmin1, CDstpmax1)
        CDpdf2 = BayesLognorPre(Cgrid, CDdata2, priorN, CDmupmin2, CDmupmax2, priorN, CDstpmin2, CDstpmax2)
        CDpdf3 = BayesLognorPre(Cgrid, CDdata3, priorN, CDmupmin3, CDmupmax3, priorN, CDstpmin3, CDstpmax3)
        CDpdf4 = BayesLognorPre(Cgrid, CDdata4, priorN, CDmupmin4, CDmupmax4, priorN, CDstpmin4, CDstpmax4)
    End Sub

    ''' <summary>
    ''' Picks a damage state for a response by sampling with weights equal to each state's PDF at
    ''' that response. Requires BuildPDF to have run.
    ''' </summary>
    Public Function X2D(ByVal response As Single) As Integer
        'Return Damage index 1:4, drawn at random with weights from the PDF values
        'Simantically, PDF can be a good failure indicator.
        Dim useRandom As Boolean = False
        Dim d1, d2, d3, d4, a As Single
        Dim D As Integer
        ' Linear lookup of each state's PDF at the response through interp1 on the shared Xgrid.
        d1 = interp1(response, Xgrid, XDpdf1)
        d2 = interp1(response, Xgrid, XDpdf2)
        d3 = interp1(response, Xgrid, XDpdf3)
        d4 = interp1(response, Xgrid, XDpdf4)
        resp = response
        ' Normalizing makes the four weights sum to 1. If all four interpolated values are 0, a is
        ' 0, the ratios are NaN, every comparison below is false, and D becomes 4 unless an
        ' override applies.
        a = d1 + d2 + d3 + d4
        d1 = d1 / a : d2 = d2 / a : d3 = d3 / a : d4 = d4 / a
        ' Turns the weights into cumulative bounds. Example: raw 1, 3, 4, 2 normalize to 0.1, 0.3,
        ' 0.4, 0.2, giving bounds 0.1, 0.4, 0.8. A draw of 0.55 then lands in state 3.
        d2 = d1 + d2 : d3 = d2 + d3
        ' Rnd returns a value in [0, 1), so state 4 covers the remainder above d3.
        a = Rnd()
        If a <= d1 Then
            D = 1
        ElseIf a <= d2 Then
            D = 2
        ElseIf a <= d3 Then
            D = 3
        Else
            D = 4
        End If
        ' Outside the observed range the random pick is overridden: at or below the smallest
        ' state-1 response it is 1.
        If response <= X1min Then
            D = 1
        End If
        ' At or above the largest state-4 response it is 4. This check runs last, so it wins if
        ' both ranges overlap.
        If response >= X4max Then
            D = 4
        End If
        Return D
    End Function

    ''' <summary>
    ''' Samples a cost for a damage state by converting that state's cost PDF to a CDF on Cgrid and
    ''' drawing from it with CDFgridRnd. Damage must be 1 to 4.
    ''' </summary>
    Public Function D2C(ByVal Damage As Integer) As Single
        dam = Damage
        Dim yr1() As Single
        ' The CDF is rebuilt on every call rather than cached, so it always reflects the latest
        ' BuildPDF.
        Select Case Damage
            Case 1
                yr1 = Pdf2Cdf(Cgrid, CDpdf1)
            Case 2
                yr1 = Pdf2Cdf(Cgrid, CDpdf2)
            Case 3
                yr1 = Pdf2Cdf(Cgrid, CDpdf3)
            Case 4
                yr1 = Pdf2Cdf(Cgrid, CDpdf4)
        End Select
        Return CDFgridRnd(Cgrid, yr1)
    End Function

    ''' <summary>
    ''' Overwrites fname with one line per Xgrid point: the grid value and the four X|D PDF values,
    ''' all in scientific ("e") format. Cost PDFs are not written here.
    ''' </summary>
    Public Sub savePDF(ByVal fname As String)
        Dim i As Integer
        Dim sw As New IO.StreamWriter(fname, False)
        For i = 0 To UBound(Xgrid)
            sw.WriteLine(Format(Xgrid(i), "e") & " " & Format(XDpdf1(i), "e") & " " & Format(XDpdf2(i), "e") & " " & Format(XDpdf3(i), "e") & " " & Format(XDpdf4(i), "e"))
        Next
        sw.Close() : sw = Nothing
    End Sub

    ''' <summary>
    ''' Reads and replaces the fragility name, which is the first line of the file written by
    ''' Saveto.
    ''' </summary>
    Public Property Fname() As String
        Get
            Return name
        End Get
        Set(ByVal value As String)
            name = value
        End Set
    End Property

    ''' <summary>
    ''' Draws the four PDFs of one kind on the picture box via ComparePlot. plotID 1 plots X|D
    ''' against Xgrid, plotID 2 plots C|D against Cgrid, and any other value returns without
    ''' drawing.
    ''' </summary>
    Public Sub plotFragility(ByVal plotID As Integer, ByRef picbox As PictureBox)
        Dim xx()() As Single, yy()() As Single
        Dim ppp() As Pen
        Dim i As Integer
        Select Case plotID
            Case 1
                ReDim xx(3)
                Dim xxp() As Single
                Dim j As Integer
                For j = 0 To 3
                    ' A fresh array per series, so each jagged entry owns separate storage and
                    ' later writes to xxp do not change earlier series.
                    ReDim xxp(UBound(Xgrid))
                    xx(j) = xxp
                    For i = 0 To UBound(Xgrid)
                        xx(j)(i) = Xgrid(i)
                    Next
                Next
                ReDim yy(3)
                ReDim xxp(UBound(Xgrid))
                yy(0) = xxp
                For i = 0 To UBound(Xgrid)
                    yy(0)(i) = XDpdf1(i)
                Next
                ReDim xxp(UBound(Xgrid))
                yy(1) = xxp
                For i = 0 To UBound(Xgrid)
                    yy(1)(i) = XDpdf2(i)
                Next
                ReDim xxp(UBound(Xgrid))
                yy(2) = xxp
                For i = 0 To UBound(Xgrid)
                    yy(2)(i) = XDpdf3(i)
                Next
                ReDim xxp(UBound(Xgrid))
                yy(3) = xxp
                For i = 0 To UBound(Xgrid)
                    yy(3)(i) = XDpdf4(i)
                Next
            Case 2
                ReDim xx(3)
                Dim xxp() As Single
                Dim j As Integer
                For j = 0 To 3
                    ReDim xxp(UBound(Cgrid))
                    xx(j) = xxp
                    For i = 0 To UBound(Cgrid)
                        xx(j)(i) = Cgrid(i)
                    Next
                Next
                ReDim yy(3)
                ReDim xxp(UBound(Cgrid))
                yy(0) = xxp
                For i = 0 To UBound(Cgrid)
                    yy(0)(i) = CDpdf1(i)
                Next
                ReDim xxp(UBound(Cgrid))
                yy(1) = xxp
                For i = 0 To UBound(Cgrid)
                    yy(1)(i) = CDpdf2(i)
                Next
                ReDim xxp(UBound(Cgrid))
                yy(2) = xxp
                For i = 0 To UBound(Cgrid)
                    yy(2)(i) = CDpdf3(i)
                Next
                ReDim xxp(UBound(Cgrid))
                yy(3) = xxp
                For i = 0 To UBound(Cgrid)
                    yy(3)(i) = CDpdf4(i)
                Next
            Case Else
                Exit Sub
        End Select
        ' Pen colors white, yellow, sky blue and red map to damage states 1 to 4 in that order.
        ReDim ppp(3)
        ppp(0) = New Pen(Color.White) : ppp(1) = New Pen(Color.Yellow)
        ppp(2) = New Pen(Color.SkyBlue) : ppp(3) = New Pen(Color.Red)
        Call ComparePlot(picbox, ppp, xx, yy)
    End Sub

    Public Function load(ByVal fname As String) As Boolean 'completed
        Dim i As Integer, itmp As Integer
        Dim ndata As Integer, Xmax1 As Single, Xmin1 As Single
        Dim nrow As Integer
        Dim linetext As String
        Dim Femp() As Single
        Dim mumax As Single, mumin As Single
        Dim stmax As Single, stmin As Single
        Dim newname As String, ndiv As Integer
        Dim nrowX As Integer
        Dim iX As Integer
        Dim Xgrid1() As Single, dx As Single
        Dim CostGridNumber As Integer

        Load = False
        ' The second argument is detectEncodingFromByteOrderMarks. Using closes the reader on the
        ' early Exit Function as well.
        Using sr As New IO.StreamReader(fname, False)

        linetext = sr.ReadLine() : newname = linetext 'name of fragility
        '          Xmin(0) Xmax(1) nrowX(2)
        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        ' Femp must hold at least three numbers. nrowX is the interval count, so the grid gets
        ' nrowX+1 points.
        Xmin1 = Femp(0) : Xmax1 = Femp(1) : nrowX = CInt(Femp(2))
        'calculate the x1Grid
        If Xmax1 > Xmin1 Then
            ' Example: Xmin 0, Xmax 10, nrowX 5 give dx 2 and the grid 0, 2, 4, 6, 8, 10.
            dx = (Xmax1 - Xmin1) / (nrowX)
            ReDim Xgrid1(nrowX)
            For i = 0 To nrowX
                Xgrid1(i) = Xmin1 + i * dx
            Next
        Else
            ' Validation happens before initialize, so a rejected file leaves the object's earlier
            ' state unchanged.
            MessageBox.Show("Xmax < Xmin! Check your fragility file!")
            Load = False : Exit Function
        End If

        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        ' A missing second value on this line falls back to a prior count of 100.
        If UBound(Femp) >= 1 Then
            ndiv = CInt(Femp(1))
        Else
            ndiv = 100
        End If
        CostGridNumber = CInt(Femp(0))
        ' Cost grids below 10 intervals are raised to 10 after a warning, and the file's value is
        ' not kept.
        If CostGridNumber >= 10 Then

        Else
            MessageBox.Show("Trying to assign Cost grid with a low resolution! changed to Nc=10")
            CostGridNumber = 10
        End If

        ' initialize clears all data arrays and resets extremes, so the blocks read below fill a
        ' fresh object.
        Call initialize(newname, Xgrid1, CostGridNumber)
        Call SetPriorN(ndiv)

        ' Block header: the prior bounds, then in position 4 the number of data lines that follow
        ' for this set.
        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4)) 'nrow is the total number of lines below to be read
        Call AssignPriorXD1(mumin, mumax, stmin, stmax)
        'Now starts to read XDdata1
        For iX = 1 To nrow
            ' Each data line may carry any count of values, and AddDataXD1 appends them all in
            ' file order.
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataXD1(Femp) 'done after this loop complete
        Next

        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorXD2(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
            Call AddDataXD2(Femp)
        Next


        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorXD3(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataXD3(Femp)
        Next


        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorXD4(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataXD4(Femp)
        Next


        ' Cost blocks follow the four response blocks in the same header-plus-rows layout.
        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorCD1(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataCD1(Femp)
        Next

        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorCD2(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataCD2(Femp)
        Next


        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorCD3(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataCD3(Femp)
        Next


        linetext = sr.ReadLine() : Femp = LineToArray1(linetext)
        mumin = Femp(0) : mumax = Femp(1) : stmin = Femp(2) : stmax = Femp(3)
        nrow = CInt(Femp(4))
        Call AssignPriorCD4(mumin, mumax, stmin, stmax)
        For iX = 1 To nrow
            linetext = sr.ReadLine() : Femp = LineToArray1(linetext) 'read one row numbers
            Call AddDataCD4(Femp)
        Next

        ' True is set only after all eight blocks are read. The StreamReader is closed by End
        ' Using afterward.
        Load = True
        End Using
    End Function

    ''' <summary>
    ''' Writes the state in the format load reads, overwriting fname. Only the first and last grid
    ''' points and the interval count are saved, so load rebuilds Xgrid as uniform spacing between
    ''' those endpoints.
    ''' </summary>
    Public Function Saveto(ByVal fname As String) As Boolean 'completed
        Dim nc As Integer, np As Integer
        Dim linetext As String

        Dim stmax As Single, stmin As Single
        Dim mumax As Single, mumin As Single
        Dim nrow As Integer 'ntotal If remained
        Dim maxlen As Integer
        Dim itmp As Integer, iX As Integer, i As Integer, ibig As Integer
        Saveto = False
        Dim sw As New IO.StreamWriter(fname)

        sw.WriteLine(name)
        ' Xgrid start, end and UBound match load's Xmin Xmax nrowX fields.
        linetext = Format(Xgrid(0), "e") & " " & Format(Xgrid(UBound(Xgrid)), "e") & " " & CStr(UBound(Xgrid))
        sw.WriteLine(linetext)
        ' The cost grid's upper bound and priorN fill load's third line, which load reads as
        ' CostGridNumber and the prior count.
        linetext = CStr(UBound(Cgrid)) & " " & CStr(priorN)
        sw.WriteLine(linetext)
        '-------------------------------------------------1-----------------------------
        maxlen = UBound(XDdata1) 'max lenght of data array, at least 1
        ' nrow is the ceiling of maxlen/10, since each data line holds up to ten values. Example:
        ' 23 samples give Fix(2.3)=2, and 20<23 raises it to 3 lines: 1-10, 11-20, 21-23. With no
        ' samples, nrow is 0 and only the header is written.
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(XDmupmin1, "e") & " " & Format(XDmupmax1, "e") & " " & Format(XDstpmin1, "e") & " " & Format(XDstpmax1, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            ' Each row starts with a space and ends with a trailing space. LineToArray1 on the
            ' load side must tolerate both.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ' ibig starts at 1, so the placeholder at index 0 is never written. Reloading into
                ' a fresh placeholder array keeps indices aligned.
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(XDdata1(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '--------------------------------------------------2-----------------------------------------
        maxlen = UBound(XDdata2) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(XDmupmin2, "e") & " " & Format(XDmupmax2, "e") & " " & Format(XDstpmin2, "e") & " " & Format(XDstpmax2, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(XDdata2(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '--------------------------------------------------3-----------------------------
        maxlen = UBound(XDdata3) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(XDmupmin3, "e") & " " & Format(XDmupmax3, "e") & " " & Format(XDstpmin3, "e") & " " & Format(XDstpmax3, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(XDdata3(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '--------------------------------------------------4-----------------------------
        maxlen = UBound(XDdata4) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(XDmupmin4, "e") & " " & Format(XDmupmax4, "e") & " " & Format(XDstpmin4, "e") & " " & Format(XDstpmax4, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(XDdata4(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '--------------------------------------------------5-----------------------------
        maxlen = UBound(CDdata1) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(CDmupmin1, "e") & " " & Format(CDmupmax1, "e") & " " & Format(CDstpmin1, "e") & " " & Format(CDstpmax1, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(CDdata1(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '---------------------------------------------------6--------------------------------------
        maxlen = UBound(CDdata2) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(CDmupmin2, "e") & " " & Format(CDmupmax2, "e") & " " & Format(CDstpmin2, "e") & " " & Format(CDstpmax2, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(CDdata2(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '---------------------------------------------------7------------------------------------------------
        maxlen = UBound(CDdata3) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(CDmupmin3, "e") & " " & Format(CDmupmax3, "e") & " " & Format(CDstpmin3, "e") & " " & Format(CDstpmax3, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(CDdata3(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        '---------------------------------------------------8------------------------------------------
        maxlen = UBound(CDdata4) 'max lenght of data array, at least 1
        nrow = CInt(Fix(maxlen / 10)) : If nrow * 10 < maxlen Then nrow = nrow + 1 'nrow
        linetext = Format(CDmupmin4, "e") & " " & Format(CDmupmax4, "e") & " " & Format(CDstpmin4, "e") & " " & Format(CDstpmax4, "e") & " " & CStr(nrow)
        sw.WriteLine(linetext)

        'now we start to write data
        For iX = 1 To nrow 'in total there are nrow lines to be written.
            linetext = " "
            For i = 1 To 10 'max length = 10
                ibig = (iX - 1) * 10 + i
                If ibig <= maxlen Then
                    linetext = linetext & Format(CDdata4(ibig), "e") & " "
                End If
            Next
            sw.WriteLine(linetext)
        Next
        Saveto = True
        sw.Close() : sw = Nothing
    End Function

    ''' <summary>
    ''' Writes a readable dump of both PDF tables with column headings, using CStr instead of the
    ''' "e" format. The output is not in the format load reads.
    ''' </summary>
    Public Sub FragtoFile(ByVal fname As String) 'completed
        Dim i As Integer
        Dim sw As New IO.StreamWriter(fname)
        sw.WriteLine("the predictive X|D:  X   D1  D2  D3  D4")
        For i = 0 To UBound(Xgrid)
            sw.WriteLine(CStr(Xgrid(i)) & "  " & CStr(XDpdf1(i)) & "  " & CStr(XDpdf2(i)) & "  " & CStr(XDpdf3(i)) & "  " & CStr(XDpdf4(i)))
        Next
        sw.WriteLine()
        sw.WriteLine("the predictive C|D:  X   D1  D2  D3  D4")
        For i = 0 To UBound(Cgrid)
            sw.WriteLine(CStr(Cgrid(i)) & "  " & CStr(CDpdf1(i)) & "  " & CStr(CDpdf2(i)) & "  " & CStr(CDpdf3(i)) & "  " & CStr(CDpdf4(i)))
        Next
        sw.Close() : sw = Nothing
    End Sub

End Class
