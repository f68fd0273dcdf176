''' <summary>
''' Models a spring that remembers its last load reversal. It starts elastic at k0 while |x| is
''' below delta, then loads at ky. After a reversal it unloads along an exponential stiffness scaled
''' to pass through the stored peak, and it returns to k0 whenever displacement reaches or crosses
''' zero. Path holds the branch (1 initial, 2 loading, 3 unloading), while xmax/fmax and xmin/fmin
''' hold the last positive and negative reversal points. Force is stepped explicitly with the
''' previous stiffness, so the stiffness chosen in one Update sets the force increment of the next.
''' Track returns F0.
''' </summary>
Public Class Type5Memory
    Implements Spring
    Dim hys As New hysteresis
    Dim k0, ky, F0, delta, xmax, xmin, fmax, fmin As Single
    Dim Path As Integer
    Dim CuV, CuX, CuA, CuF, CuK, PaV, PaX, PaA, PaF, PaK, hysen As Single

    Private Function HysFactor() As Single Implements Spring.HysFactor
        Return 1
    End Function

    Private Function DamageIndex(ByVal Du As Single, ByVal ksi As Single) As Single Implements Spring.DamageIndex
        Return 0
    End Function

    Private Function Henergy() As Single Implements Spring.Henergy
        Return hysen
    End Function

    Private Function pastF() As Single Implements Spring.pastF
        Return PaF
    End Function

    ''' <summary>
    ''' p must hold k0, ky, F0 and delta in that order. The reversal memory is cleared and Path
    ''' restarts at 1.
    ''' </summary>
    Private Sub SetParameter(ByRef p() As Single) Implements Spring.SetParameter 'k0, ky, F0, delta
        k0 = p(0)
        ky = p(1)
        F0 = p(2)
        delta = p(3)

        xmax = 0 : xmin = 0 : fmax = 0 : fmin = 0
        Path = 1
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = k0
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = k0
        hysen = 0
        hys.initialize(k0)

    End Sub
    Private Function GetNx() As Integer Implements Spring.GetNx
        Return hys.length_x
    End Function
    Private Function GetMaxX() As Single Implements Spring.GetMaxX
        Return hys.max_x
    End Function
    Private Function GetMinX() As Single Implements Spring.GetMinX
        Return hys.min_x
    End Function
    Private Function GetMaxF() As Single Implements Spring.GetMaxF
        Return hys.max_f
    End Function
    Private Function GetMinF() As Single Implements Spring.GetMinF
        Return hys.min_f
    End Function
    Private Function GetNa() As Integer Implements Spring.GetNa
        Return hys.length_a
    End Function
    Private Function GetNf() As Integer Implements Spring.GetNf
        Return hys.length_f
    End Function
    Private Sub UpdateA(ByVal a As Single) Implements Spring.UpdateA
        hys.update_a(a)
    End Sub
    Private Sub UpdateV(ByVal v As Single) Implements Spring.UpdateV
        hys.update_v(v)
    End Sub
    Private Sub UpdateX(ByVal x As Single) Implements Spring.UpdateX
        hys.update_x(x)
    End Sub
    Private Sub UpdateF(ByVal f As Single) Implements Spring.UpdateF
        hys.update_f(f)
    End Sub
    Private Sub UpdateK(ByVal K As Single) Implements Spring.UpdateK
        hys.update_k(K)
    End Sub
    Private Function GetA(ByVal Na As Integer) As Single Implements Spring.GetA
        Return hys.acel(Na)
    End Function
    Private Function GetV(ByVal Nv As Integer) As Single Implements Spring.GetV
        Return hys.velc(Nv)
    End Function
    Private Function GetX(ByVal Nx As Integer) As Single Implements Spring.GetX
        Return hys.disp(Nx)
    End Function
    Private Function GetF(ByVal Nf As Integer) As Single Implements Spring.GetF
        Return hys.forc(Nf)
    End Function
    Private Function GetK(ByVal Nk As Integer) As Single Implements Spring.GetK
        Return hys.stif(Nk)
    End Function
    Private Function CurrentK() As Single Implements Spring.CurrentK
        Return CuK
    End Function
    Private Function CurrentX() As Single Implements Spring.CurrentX
        Return CuX
    End Function
    Private Function CurrentV() As Single Implements Spring.CurrentV
        Return CuV
    End Function
    Private Function pastX() As Single Implements Spring.pastX
        Return PaX
    End Function
    Private Function PastV() As Single Implements Spring.PastV
        Return PaV
    End Function
    Private Function Track() As Single Implements Spring.Track
        Return F0
    End Function
    Private Function CurrentF() As Single Implements Spring.CurrentF
        Return CuF
    End Function
    ''' <summary>
    ''' Sets k0 to five times the peak-force secant, ky to 1% of k0, F0 to zero, and delta to 20% of
    ''' |x| at peak force. Example: a peak f=10 at x=0.5 gives k0=100, ky=1 and delta=0.1.
    ''' </summary>
    Private Function HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        Dim maxf As Single = 0
        Dim maXid As Integer
        Dim i As Integer
        Dim maxx As Single = 0
        For i = 0 To UBound(f)
            If maxf < Math.Abs(f(i)) Then
                maXid = i
                maxf = Math.Abs(f(i))
            End If
            If maxx < Math.Abs(x(i)) Then
                maxx = Math.Abs(x(i))
            End If
        Next

        Dim p(39) As Single
        p(0) = 5 * Math.Abs(f(maXid) / x(maXid))
        p(1) = 0.01 * p(0)
        p(2) = 0
        p(3) = 0.2 * Math.Abs(x(maXid))
        Return p
    End Function
    Private Sub Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        PaX = CuX : PaV = CuV : PaF = CuF : PaK = CuK
        CuX = x
        ' A zero velocity keeps the previous value, so a momentary stop does not show up as a
        ' velocity change in CuA.
        If v <> 0 Then CuV = v
        ' Explicit step: for example PaF=5, PaK=10 and a step of 0.2 give CuF=7, before any reset
        ' at the end of this method.
        CuF = PaF + PaK * (CuX - PaX)
        ' CuA stores only the sign of the velocity change: -1, 0 or 1.
        CuA = Math.Sign(CuV - PaV)
        Dim alp, ax As Single
        ax = (CuX - PaX)
        If Path = 1 Then
            ' Once |x| reaches delta, Path becomes 2 and the Path 2 block below runs in the same
            ' call.
            If Math.Abs(CuX) < delta Then
                CuK = k0
            Else
                Path = 2
            End If
        End If
        If Path = 2 Then
            ' A step moving away from zero keeps ky; otherwise the previous point is a reversal
            ' and is recorded.
            If ax * CuX >= 0 Then 'same direction and avoid 0/0
                CuK = ky
            Else
                ' In this single-line If, both assignments before Else apply only when PaX > 0,
                ' and both after it apply otherwise.
                If PaX > 0 Then xmax = PaX : fmax = PaF Else xmin = PaX : fmin = PaF
                Path = 3
            End If
        End If
        If Path = 3 Then
            ' Passing beyond a stored peak returns to loading at ky. Between the peaks, stiffness
            ' is the slope of exp(alp*|x|)-1, a curve through zero and the stored peak. Example
            ' with fmax=3 and xmax=2: alp=ln4/2≈0.693, so at x=1 CuK≈0.693*2≈1.386.
            If CuX >= xmax Or CuX <= xmin Then 'increase force
                Path = 2 : CuK = ky
            ElseIf CuX > 0 Then 'positive
                alp = Math.Log(1 + fmax) / xmax
                CuK = alp * Math.Exp(alp * CuX)
            Else 'negative
                ' Mirror of the positive side; xmin is negative, so -xmin is the peak's distance
                ' from zero.
                alp = Math.Log(1 - fmin) / (-xmin)
                CuK = alp * Math.Exp(alp * Math.Abs(CuX))
            End If
        End If
        ' The product is zero or negative when the step touches or crosses zero. This includes the
        ' first Update after a reset, since PaX is then 0, so force snaps onto the k0 line and the
        ' path restarts.
        If CuX * PaX <= 0 Then 'reset stiffness to k0 if the direction change. 
            CuK = k0
            CuF = k0 * CuX
            Path = 1
        End If
        ' Uses the force after any reset, so a snap onto the k0 line also changes the energy
        ' increment.
        hysen += (CuX - PaX) * (CuF + PaF) / 2
    End Sub

    ''' <summary>
    ''' Same reset as SetParameter, including the reversal memory and Path.
    ''' </summary>
    Private Sub Restore(ByVal p() As Single) Implements Spring.Restore
        k0 = p(0)
        ky = p(1)
        F0 = p(2)
        delta = p(3)

        xmax = 0 : xmin = 0 : fmax = 0 : fmin = 0
        Path = 1
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = k0
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = k0
        hysen = 0
        hys.initialize(k0)
    End Sub

    Private Function GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
        'not defined
    End Function

    Private Sub ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub

End Class
