''' <summary>
''' Models a pure viscous element: force is velocity times Kv, and the reported stiffness is always
''' zero because force does not depend on position. Update copies the current state into the past
''' fields, stores the new position, velocity and force, passes them to the shared hys record, and
''' integrates force over displacement into hysen. The record accessors and Update* methods forward
''' directly to that hys object. SetParameter and Restore perform the same reset, and one of them
''' must run before Update so that Kv is set.
''' </summary>
Friend Class Type7Damping
    Implements Spring

    Dim hys As New hysteresis
    Dim Kv As Single
    Dim CuV, CuX, CuA, CuF, CuK, PaV, PaX, PaA, PaF, PaK As Single
    Dim hysen As Single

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
    ''' Only p(0), the damping coefficient, is read. The hys record is initialized with zero
    ''' stiffness because the element has no elastic part.
    ''' </summary>
    Private Sub SetParameter(ByRef p() As Single) Implements Spring.SetParameter
        Kv = p(0)
        hys.initialize(0)
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = 0
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = 0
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
    ''' The past fields are copied first so that the energy line at the end sees the previous step.
    ''' Example with Kv=2, moving from x=0, v=0 to x=0.1, v=1: CuF=2 and hysen grows by
    ''' 0.1*(2+0)/2=0.1.
    ''' </summary>
    Private Sub Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        PaX = CuX : PaV = CuV : PaF = CuF : PaK = CuK
        CuX = x
        CuV = v
        ' Stiffness stays zero on every step, because force is a function of velocity alone.
        CuK = 0
        CuF = v * Kv
        ' The hys record receives the new state only after both force and stiffness have been set
        ' for this step.
        hys.updateMax(CuX, CuF, CuV, CuK)
        ' Trapezoid area between the previous and current force over the displacement step.
        hysen += (CuX - PaX) * (CuF + PaF) / 2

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
        Return 0
    End Function
    Private Function CurrentF() As Single Implements Spring.CurrentF
        Return CuF
    End Function
    ''' <summary>
    ''' Fits nothing from x and f and returns 40 zero entries, so a later SetParameter with this
    ''' array gives Kv=0.
    ''' </summary>
    Private Function HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        Dim p(39) As Single
        Return p

    End Function
    ''' <summary>
    ''' Same reset as SetParameter: Kv from p(0), the record initialized with zero stiffness, and
    ''' all state and energy cleared.
    ''' </summary>
    Private Sub Restore(ByVal p() As Single) Implements Spring.Restore
        Kv = p(0)
        hys.initialize(0)
        PaV = 0 : PaX = 0 : PaA = 0 : PaF = 0 : PaK = 0
        CuV = 0 : CuX = 0 : CuA = 0 : CuF = 0 : CuK = 0
        hysen = 0
    End Sub

    Private Function GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
        'Not defined 
    End Function

    Private Sub ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub

End Class
