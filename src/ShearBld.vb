''' <summary>
''' Stores per-story data for a shear building: the story count, spring type codes, a 40-row
''' parameter table, masses and WallKu values, all addressed by 1-based story numbers that map to
''' 0-based array slots. initialize must run before any assign or Get call, because it is what sizes
''' the arrays. InverseIDA tunes one story's spring parameters. It writes a trial vector through
''' assignParameter, rebuilds a ModelShearbld from this object, runs AnalysisNB on the Ax series and
''' reads that story's peak from GetLocalMaxX, narrowing the parameters until the peak meets the
''' target drift. Progress is reported on the passed label.
''' </summary>
Public Class ShearBld
    ''' <summary>
    ''' Several methods declare a parameter also named st; inside them st means a story number and
    ''' hides this field.
    ''' </summary>
    Private st As Integer 'num of story
    Private SprType() As Integer
    ''' <summary>
    ''' Indexed (parameter 0..39, story 0..st-1), so each story owns one column of 40 values.
    ''' </summary>
    Private Sparameter(,) As Single
    Private mass() As Single
    Private WallKu() As Single
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each ReDim without Preserve discards earlier contents, so all masses, types and parameters
    ''' are zeroed. nst of 0 gives ReDim(-1), which makes empty arrays.
    ''' </summary>
    Public Sub initialize(ByVal nst As Integer)
        st = nst
        ReDim SprType(st - 1)
        ReDim mass(st - 1)
        ReDim WallKu(st - 1)
        ReDim Sparameter(39, st - 1)
    End Sub
    ''' <summary>
    ''' Setting story changes only the count; the arrays keep the size from the last initialize
    ''' call.
    ''' </summary>
    Public Property story() As Integer
        Get
            Return st
        End Get
        Set(ByVal Value As Integer)
            st = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the same value as GetSpType. A story outside 1..st throws IndexOutOfRangeException.
    ''' </summary>
    Public Function wtype(ByVal ii As Integer) As Integer
        Return SprType(ii - 1)
    End Function
    Public Sub assignMass(ByVal nst As Integer, ByVal M As Single)
        mass(nst - 1) = M
    End Sub
    Public Sub assignWku(ByVal nst As Integer, ByVal myku As Single)
        WallKu(nst - 1) = myku
    End Sub
    Public Sub assignType(ByVal ii As Integer, ByVal tp As Integer)
        SprType(ii - 1) = tp
    End Sub
    ''' <summary>
    ''' Copies P(0..UBound) into the story's column. A P longer than 40 throws; a shorter P leaves
    ''' the higher rows unchanged.
    ''' </summary>
    Public Sub assignParameter(ByVal st As Integer, ByRef P() As Single)
        Dim j As Integer
        For j = 0 To UBound(P, 1)
            Sparameter(j, st - 1) = P(j)
        Next
    End Sub
    Public Function GetMass(ByVal st As Integer) As Single
        Return mass(st - 1)
    End Function
    Public Function GetWku(ByVal st As Integer) As Single
        Return WallKu(st - 1)
    End Function
    Public Function GetSpType(ByVal st As Integer) As Integer
        Return SprType(st - 1)
    End Function
    ''' <summary>
    ''' ii is a 1-based parameter number, so Getparameter(s, 1) reads the value stored from P(0).
    ''' </summary>
    Public Function Getparameter(ByVal stii As Integer, ByVal ii As Integer) As Single
        Return Sparameter(ii - 1, stii - 1)
    End Function
    Public Function InverseIDA(ByVal st As Integer, ByVal Ax() As Single, _
                            ByVal dt As Single, ByVal Dratio As Single, _
                             ByVal drift As Single, _
                            ByRef Pbar As ProgressBar, ByRef lab1 As Label) As Single()
        ' Starts as 40 zeros. Any row left unset here is written as zero into the story's column
        ' on each assignParameter.
        Dim myPara(39) As Single
        Dim j As Integer
        ' Each trial below repeats the same order: assignParameter, Construct(Me),
        ' initialize(Dratio), AnalysisNB, then GetLocalMaxX.
        Dim model As New ModelShearbld
        model.Construct(Me)
        model.initialize(Dratio)
        Dim dispmax As Single
        Dim mySpType As Integer
        mySpType = GetSpType(st)
        ' Only types 1 and 3 run a search; any other type falls through to return the all-zero
        ' vector.
        Select Case mySpType
            Case 1
                Dim slide As Integer = 1
                model.AnalysisNB(Ax, dt, slide, Pbar)
                dispmax = model.GetLocalMaxX(st - 1)
                lab1.Text = "Initial trial:K0=" & Getparameter(st, 1) & " Drift=" & dispmax
                lab1.Refresh()
                Dim minK, maxK As Single
                ' Bracketing step. The peak is too large, so K is raised tenfold until the peak is
                ' within drift. For example, a start of 2 tries 20, 200 and so on, while minK
                ' stays 2. This loop has no upper bound on K.
                If dispmax > drift Then
                    minK = Getparameter(st, 1)
                    maxK = minK
                    Do While dispmax > drift
                        maxK = maxK * 10
                        myPara(0) = maxK
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find maxK: K=" & Getparameter(st, 1) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    lab1.Text = "Found! maxK=" & maxK & " minK=" & minK
                    lab1.Refresh()
                Else
                    maxK = Getparameter(st, 1)
                    minK = maxK
                    ' The peak is within drift, so K is cut tenfold until the peak exceeds drift
                    ' or minK falls to 0.001 or below.
                    Do While dispmax <= drift And minK > 0.001
                        minK = minK / 10
                        myPara(0) = minK
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find minK: K=" & Getparameter(st, 1) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    ' Softening never broke the target, so the smallest K tried is returned
                    ' without bisection.
                    If minK <= 0.001 Then
                        myPara(0) = minK
                        lab1.Text = "The IDA point is conservative,use minK=" & minK
                        lab1.Refresh()
                        Return myPara
                    End If
                End If

                Dim k0 As Single
                ' Bisection keeps minK on the side that exceeded drift and maxK on the side within
                ' it, and stops at 5% relative width. Entry width is 90% (a factor of 10), so
                ' about five midpoints run. The returned k0 is the last midpoint, which may lie on
                ' either side.
                Do While (maxK - minK) / maxK > 0.05
                    k0 = (maxK + minK) / 2
                    myPara(0) = k0
                    assignParameter(st, myPara)
                    model.Construct(Me)
                    model.initialize(Dratio)
                    model.AnalysisNB(Ax, dt, slide, Pbar)
                    dispmax = model.GetLocalMaxX(st - 1)
                    If dispmax > drift Then
                        minK = k0
                    Else
                        maxK = k0
                    End If
                    lab1.Text = "Binary searching: maxK=" & maxK & " minK=" & minK
                    lab1.Refresh()
                Loop
                lab1.Text = "Search completed: K0=" & k0
                lab1.Refresh()
                myPara(0) = k0
                Return myPara
            Case 2

            Case 3
                Dim slide As Integer
                ' slide is 1 for dt up to 0.05. Otherwise CInt rounds half to even, so dt 0.12
                ' gives 2 and dt 0.125 (2.5) also gives 2.
                If (dt / 0.05) <= 1 Then
                    slide = 1
                Else
                    slide = CInt(dt / 0.05)
                End If
                ' Only the first ten parameters are carried over, so rows 10..39 of this story are
                ' zeroed by the next assignParameter.
                For j = 0 To 9
                    myPara(j) = Getparameter(st, j + 1)
                Next
                model.AnalysisNB(Ax, dt, slide, Pbar)
                dispmax = model.GetLocalMaxX(st - 1)
                lab1.Text = "Initial trial:K0=" & Getparameter(st, 1) & " Drift=" & dispmax
                lab1.Refresh()
                Dim minK, maxK As Single
                If dispmax > drift Then
                    minK = Getparameter(st, 1)
                    maxK = minK
                    Do While dispmax > drift
                        maxK = maxK * 10
                        myPara(0) = maxK
                        ' Parameters 2 and 3 are tied to K, so K = 100 gives 25 and 4.
                        myPara(1) = myPara(0) * 0.25 '% of K1 Initial stiffness
                        myPara(2) = myPara(0) * 0.04 'fstart/yield
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find maxK: K=" & Getparameter(st, 1) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    lab1.Text = "Found! maxK=" & maxK & " minK=" & minK
                    lab1.Refresh()
                Else
                    maxK = Getparameter(st, 1)
                    minK = maxK
                    Do While dispmax <= drift And minK > 0.001
                        minK = minK / 10
                        myPara(0) = minK
                        myPara(1) = myPara(0) * 0.25 '% of K1 Initial stiffness
                        myPara(2) = myPara(0) * 0.04 'fstart/yield
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find minK: K=" & Getparameter(st, 1) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    ' Unlike type 1, this case falls back to the starting K (maxK), not the
                    ' smallest K tried.
                    If minK <= 0.001 Then
                        myPara(0) = maxK
                        myPara(1) = myPara(0) * 0.25 '% of K1 Initial stiffness
                        myPara(2) = myPara(0) * 0.04 'fstart/yield
                        lab1.Text = "The IDA point is conservative,use initial K=" & maxK
                        lab1.Refresh()
                        Return myPara
                    End If
                End If
                Dim k0 As Single
                Do While (maxK - minK) / maxK > 0.05
                    k0 = (maxK + minK) / 2
                    myPara(0) = k0
                    myPara(1) = myPara(0) * 0.25 '% of K1 Initial stiffness
                    myPara(2) = myPara(0) * 0.04 'fstart/yield
                    assignParameter(st, myPara)
                    model.Construct(Me)
                    model.initialize(Dratio)
                    model.AnalysisNB(Ax, dt, slide, Pbar)
                    dispmax = model.GetLocalMaxX(st - 1)
                    If dispmax > drift Then
                        minK = k0
                    Else
                        maxK = k0
                    End If
                    lab1.Text = "Binary searching: maxK=" & maxK & " minK=" & minK & "D=" & dispmax
                    lab1.Refresh()
                Loop
                lab1.Text = "Search completed: K0=" & k0
                lab1.Refresh()

                myPara(0) = k0
                myPara(1) = myPara(0) * 0.25 '% of K1 Initial stiffness
                myPara(2) = myPara(0) * 0.04 'fstart/yield
                ' This stage accepts a 15% match. For drift 0.02, a peak of 0.022 is a 10% error
                ' and is returned.
                If Math.Abs(dispmax - drift) / drift < 0.15 Then
                    lab1.Text = "The target IDA is achieved with k0 fitting, D=" & dispmax
                    lab1.Refresh()
                    Return myPara
                End If

                'modify Xu for a fitting
                Dim Xua(4), Xudij(4), Xud(4), absd, xuu As Single
                Dim flag As Boolean
                xuu = myPara(7)
                flag = False
                lab1.Text = "Fitting Xu now..."
                lab1.Refresh()
                Dim cnt As Integer = 0
                While flag = False And cnt < 10
                    For j = 0 To 4
                        Xua(j) = (xuu) + (j - 2) * xuu / 4
                    Next
                    For j = 0 To 4
                        myPara(7) = Xua(j)
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        Xudij(j) = model.GetLocalMaxX(st - 1)
                        Xud(j) = Math.Abs(Xudij(j) - drift)
                    Next
                    ' The strict < keeps the centre point unless another point is strictly closer
                    ' to drift.
                    absd = Xud(2)
                    Dim n As Integer = 2
                    For j = 0 To 4
                        If Xud(j) < absd Then
                            n = j : absd = Xud(j)
                        End If
                    Next
                    cnt = cnt + 1
                    ' The search stops when the centre is best, when the gain over the centre is
                    ' at most 15% of drift, or when the best point leaves 0.1..10 (the centre is
                    ' then kept). Otherwise it recentres on the best point, for at most 10 rounds.
                    If n = 2 Then
                        xuu = Xua(2) : dispmax = Xudij(2)
                        flag = True
                    ElseIf (Xud(2) - Xud(n)) / (drift) <= 0.15 Then
                        xuu = Xua(n) : dispmax = Xudij(n)
                        flag = True
                    ElseIf (Xua(n) < 0.1) Or (Xua(n) > 10) Then
                        xuu = Xua(2) : dispmax = Xudij(2)
                        flag = True
                    Else
                        xuu = Xua(n) : dispmax = Xudij(n)
                        lab1.Text = cnt & ": Current Xu=" & xuu & " disp=" & Xudij(n)
                        lab1.Refresh()
                    End If
                End While
                myPara(7) = xuu
                ' From here on the tolerance tightens to 5%.
                If Math.Abs(dispmax - drift) / drift < 0.05 Then
                    lab1.Text = "The target IDA is achieved with k0,Xu fitting, D=" & dispmax
                    lab1.Refresh()
                    Return myPara
                End If

                'fitting done!
                lab1.Text = "Initial trial:F0=" & Getparameter(st, 2) & " Drift=" & dispmax
                lab1.Refresh()
                Dim minfy, maxfy As Single
                If dispmax > drift Then
                    minfy = Getparameter(st, 2)
                    maxfy = minfy
                    ' Doubling stops early once maxfy exceeds K*Xu. For example, K = 100 and Xu =
                    ' 2 cap it just past 200.
                    Do While dispmax > drift And maxfy <= myPara(0) * myPara(7)
                        maxfy = maxfy * 2
                        myPara(1) = maxfy
                        myPara(2) = myPara(1) / 6 'fstart/yield
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find maxF0: F0=" & Getparameter(st, 2) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    lab1.Text = "Found! maxF0=" & maxfy & " minF0=" & minfy
                    lab1.Refresh()
                Else
                    maxfy = Getparameter(st, 2)
                    minfy = maxfy
                    ' F0 is divided by 5 until the peak exceeds drift or minfy reaches 0.0001*K.
                    Do While dispmax <= drift And minfy > 0.0001 * myPara(0)
                        minfy = minfy / 5
                        myPara(1) = minfy
                        myPara(2) = myPara(1) / 6
                        assignParameter(st, myPara)
                        model.Construct(Me)
                        model.initialize(Dratio)
                        model.AnalysisNB(Ax, dt, slide, Pbar)
                        dispmax = model.GetLocalMaxX(st - 1)
                        lab1.Text = "Try find minF0: F0=" & Getparameter(st, 2) & " Drift=" & dispmax
                        lab1.Refresh()
                    Loop
                    ' The strict < differs from the loop's >: a minfy exactly equal to 0.0001*K
                    ' skips this return and goes on to bisection.
                    If minfy < 0.0001 * myPara(0) Then
                        myPara(1) = maxfy
                        myPara(2) = myPara(1) / 6
                        lab1.Text = "The IDA point is conservative,use initial F0=" & maxfy
                        lab1.Refresh()
                        Return myPara
                    End If
                End If
                Dim f0 As Single = maxfy
                ' When the widening runs, it leaves a gap of at least 50% (doubling) or 80% (dividing
                ' by 5) of maxfy, so at least one midpoint is tried; otherwise f0 keeps the starting F0.
                Do While (maxfy - minfy) / maxfy > 0.05
                    f0 = (maxfy + minfy) / 2
                    myPara(1) = f0
                    myPara(2) = myPara(1) / 6 'fstart/yield
                    assignParameter(st, myPara)
                    model.Construct(Me)
                    model.initialize(Dratio)
                    model.AnalysisNB(Ax, dt, slide, Pbar)
                    dispmax = model.GetLocalMaxX(st - 1)
                    ' Same bracketing rule as for K: minfy holds values that exceeded drift and
                    ' maxfy holds values within it.
                    If dispmax > drift Then
                        minfy = f0
                    Else
                        maxfy = f0
                    End If
                    lab1.Text = "Binary searching: maxF0=" & maxfy & " minF0=" & minfy & " D=" & dispmax
                    lab1.Refresh()
                Loop
                lab1.Text = "Search completed: F0=" & f0
                lab1.Refresh()
                myPara(1) = f0
                myPara(2) = myPara(1) / 6
                If Math.Abs(dispmax - drift) / drift < 0.05 Then
                    lab1.Text = "The target IDA is achieved with k0,xu,F0 fitting D=" & dispmax
                    lab1.Refresh()
                    Return myPara
                End If
                ' The last midpoint is returned even though it misses the 5% tolerance.
                lab1.Text = "The target IDA is not achieved, but the answer is outD=" & dispmax
                lab1.Refresh()
                Return myPara
            Case 4

            Case Else

        End Select
        ' Types 1 and 3 return on every path, so only other spring types reach this line.
        Return myPara
    End Function

End Class
