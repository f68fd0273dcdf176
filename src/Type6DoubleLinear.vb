''' <summary>
''' Models a piecewise-linear spring whose force depends only on displacement measured from the
''' engage point EngageX. Below that point the slope is Kn, then Kt for the first Xt of travel past
''' it, then Kp beyond. Update evaluates this curve at the given position and at a position one step
''' ahead, found from the velocity, and uses the secant between them as the current stiffness. It
''' then passes the state to the shared hys record and adds to the hysteretic energy. SetParameter
''' or Restore must run before Update, because they set the slopes and zero the current and past
''' states.
''' </summary>
Public Class Type6DoubleLinear
    Implements Spring

    Dim hys As New hysteresis
    Dim Kp, Kn, Kt, Xt, EngageX As Single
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
    ''' p must hold at least five entries in the order Kp, Kn, Kt, Xt, EngageX. Current and past
    ''' stiffness both start at the middle slope Kt, which is also the slope the hys record is
    ''' initialized with.
    ''' </summary>
    Private Sub SetParameter(ByRef p() As Single) Implements Spring.SetParameter 'Kp Kn Kt Xt EngageX

        Kp = p(0)
        Kn = p(1)
        Kt = p(2)
        Xt = p(3)
        EngageX = p(4)
        hys.initialize(Kt)
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = Kt
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = Kt
        hysen = 0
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

    ''' <summary>
    ''' Moves the current state into the past fields first, then writes the new force and stiffness
    ''' by evaluating the same three-branch curve inline instead of through GotoLocation.
    ''' </summary>
    Private Sub Spring_Updateold(ByVal x As Single, ByVal v As Single)
        PaX = CuX : PaV = CuV : PaF = CuF : PaK = CuK
        CuX = x
        CuV = v

        If CuX - EngageX >= 0 Then
            If CuX - EngageX < Xt Then
                CuK = Kt
                CuF = (CuX - EngageX) * Kt
            Else
                CuK = Kp
                CuF = (CuX - EngageX - Xt) * Kp + Xt * Kt
            End If
        Else
            CuK = Kn
            CuF = (CuX - EngageX) * Kn
        End If
        hys.updateMax(CuX, CuF, V, CuK)

    End Sub

    Private Sub Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        Dim NextF, NextX, Nextk As Single

        ' Subtracting EngageX shifts the curve so that x = EngageX gives zero force.
        NextF = Spring_gotolocation(x - EngageX)

        CuX = x
        CuF = NextF
        CuV = v

        ' Looks ahead one step. Example with Kt=100, Kp=20, Xt=0.5, EngageX=0, x=0.45, v=1 and
        ' dt=0.1: NextX=0.55, CuF=45 and NextF=50+0.05*20=51. That gives Nextk=(51-45)/0.1=60, a
        ' blend of Kt and Kp across the kink.
        NextX = CuX + CuV * dt
        NextF = Spring_gotolocation(NextX - EngageX)

        ' When v or dt is zero the secant would be 0/0, so the previous stiffness is kept.
        If NextX <> CuX Then
            Nextk = (NextF - CuF) / (NextX - CuX)
        Else
            Nextk = PaK
        End If
        CuK = Nextk

        hys.updateMax(CuX, CuF, CuV, CuK)

        ' Trapezoid rule over the step, which needs PaX and PaF to still hold the previous state.
        ' For that reason the shift into the past fields must come after this line.
        hysen += (CuX - PaX) * (CuF + PaF) / 2
        PaX = CuX : PaV = CuV : PaK = CuK : PaA = CuA : PaF = CuF

    End Sub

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
        Return 0.0#
    End Function
    Private Function CurrentF() As Single Implements Spring.CurrentF
        Return CuF
    End Function
    ''' <summary>
    ''' Returns a 40-entry array in which only p(0) is filled: the absolute secant stiffness at the
    ''' sample with the largest absolute force. If all forces are zero, sample 0 is used.
    ''' </summary>
    Private Function HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        'only the maximum stiffness is fitted
        'x and f are output from the previous analysis
        Dim maxf As Single = 0
        Dim maXid As Integer
        Dim i As Integer
        For i = 0 To UBound(f)
            If maxf < Math.Abs(f(i)) Then
                maXid = i
                maxf = Math.Abs(f(i))
            End If
        Next

        Dim p(39) As Single
        p(0) = Math.Abs(f(maXid) / x(maXid))
        Return p
    End Function

    ''' <summary>
    ''' Reads only four entries, so EngageX keeps whatever value it already had; the state reset
    ''' matches SetParameter.
    ''' </summary>
    Private Sub Restore(ByVal p() As Single) Implements Spring.Restore
        Kp = p(0)
        Kn = p(1)
        Kt = p(2)
        Xt = p(3)
        hys.initialize(Kt)
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = Kt
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = Kt
        hysen = 0
    End Sub

    ''' <summary>
    ''' x is already relative to the engage point. At x=0 the Kn branch applies, and at x=Xt the Kt
    ''' branch applies. The Kp branch adds on top of Xt*Kt, so force is continuous at Xt; for
    ''' example, with the values above, x=0.7 gives 50+0.2*20=54.
    ''' </summary>
    Private Function Spring_GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
        Dim f As Single

        If x <= 0 Then
            f = x * Kn
        ElseIf x <= Xt Then
            f = x * Kt
        Else
            f = Xt * Kt + (x - Xt) * Kp
        End If
        Return f
    End Function

    Private Sub ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub

End Class
