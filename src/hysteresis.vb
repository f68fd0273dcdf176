''' <summary>
''' Records the response history of one system step by step as five parallel series: acceleration,
''' velocity, displacement, force and stiffness. initialize must run first; it gives each series one
''' starting entry, zero for all but stiffness, which starts at the given value, and sets the
''' extremes to match. Each update_ call appends one value and widens that series' max and min,
''' while updateMax widens extremes without storing anything. Readers take 1-based step numbers, and
''' resetMax restarts the extremes while leaving the stored series intact.
''' </summary>
Friend Class hysteresis

    Private Nx As Integer
    Private Na As Integer
    Private Nv As Integer
    Private Nf As Integer
    Private Nk As Integer
    ''' <summary>
    ''' Only stored and returned through hystype here.
    ''' </summary>
    Private hys_type As Integer
    Private a() As Single
    Private v() As Single
    Private x() As Single
    Private f() As Single
    Private K() As Single
    Private minf As Single
    Private minx As Single
    Private minv As Single
    Private mina As Single
    Private maxa As Single
    Private maxv As Single
    Private maxx As Single
    Private maxf As Single
    Private maxk As Single
    Private mink As Single


    Public Property hystype() As Integer
        Get
            hystype = hys_type
        End Get
        Set(ByVal Value As Integer)
            hys_type = Value
        End Set
    End Property


    Public ReadOnly Property length_a() As Integer
        Get
            length_a = Na
        End Get
    End Property
    Public ReadOnly Property max_a() As Single
        Get
            max_a = maxa
        End Get
    End Property
    Public ReadOnly Property min_a() As Single
        Get
            min_a = mina
        End Get
    End Property

    Public ReadOnly Property length_v() As Integer
        Get
            length_v = Nv
        End Get
    End Property
    Public ReadOnly Property max_v() As Single
        Get
            max_v = maxv
        End Get
    End Property
    Public ReadOnly Property min_v() As Single
        Get
            min_v = minv
        End Get
    End Property
    Public ReadOnly Property length_x() As Integer
        Get
            length_x = Nx
        End Get
    End Property
    Public ReadOnly Property max_x() As Single
        Get
            max_x = maxx
        End Get
    End Property
    Public ReadOnly Property min_x() As Single
        Get
            min_x = minx
        End Get
    End Property
    Public ReadOnly Property length_f() As Integer
        Get
            length_f = Nf
        End Get
    End Property
    Public ReadOnly Property max_f() As Single
        Get
            max_f = maxf
        End Get
    End Property
    Public ReadOnly Property min_f() As Single
        Get
            min_f = minf
        End Get
    End Property
    Public ReadOnly Property length_k() As Integer
        Get
            length_k = Nk
        End Get
    End Property
    Public ReadOnly Property max_k() As Single
        Get
            max_k = maxk
        End Get
    End Property
    Public ReadOnly Property min_k() As Single
        Get
            min_k = mink
        End Get
    End Property


    Public Sub initialize(ByVal stiff0 As Single)

        Na = 1
        Nv = 1
        Nf = 1
        Nx = 1
        Nk = 1
        ReDim a(0)
        a(0) = 0
        ReDim v(0)
        v(0) = 0
        ReDim x(0)
        x(0) = 0
        ReDim f(0)
        f(0) = 0
        ReDim K(0)
        K(0) = stiff0
        ' Extremes start at zero, so max_a, max_v, max_x and max_f never drop below 0 and their
        ' minimums never rise above 0; stiffness extremes start at stiff0 instead.
        maxa = 0
        maxv = 0
        maxx = 0
        maxf = 0
        maxk = K(0)
        mina = 0
        minv = 0
        minx = 0
        minf = 0
        mink = K(0)
    End Sub

    ''' <summary>
    ''' Example: after initialize then update_a(2) and update_a(-1), length_a is 3, acel(2) is 2,
    ''' max_a is 2 and min_a is -1.
    ''' </summary>
    Public Sub update_a(ByVal acl As Single)
        Na = Na + 1
        ReDim Preserve a(0 To Na - 1)
        a(Na - 1) = acl
        maxa = IIf(maxa > acl, maxa, acl)
        mina = IIf(mina < acl, mina, acl)
    End Sub
    ''' <summary>
    ''' N is 1-based, so N = 1 returns the starting zero; N past the end returns 0 because the
    ''' result is never assigned, and N below 1 throws an index error.
    ''' </summary>
    Public Function acel(ByVal N As Integer) As Single
        If N <= Na Then
            acel = a(N - 1)
        End If
    End Function

    Public Sub update_v(ByVal vel As Single)
        Nv = Nv + 1
        ReDim Preserve v(0 To Nv - 1)
        v(Nv - 1) = vel
        maxv = IIf(maxv > vel, maxv, vel)
        minv = IIf(minv < vel, minv, vel)
    End Sub
    ''' <summary>
    ''' Same 1-based rule as acel.
    ''' </summary>
    Public Function velc(ByVal N As Integer) As Single
        If N <= Nv Then
            velc = v(N - 1)
        End If
    End Function

    Public Sub update_x(ByVal disp As Single)
        Nx = Nx + 1
        ReDim Preserve x(0 To Nx - 1)
        x(Nx - 1) = disp
        maxx = IIf(maxx > disp, maxx, disp)
        minx = IIf(minx < disp, minx, disp)
    End Sub
    ''' <summary>
    ''' Same 1-based rule as acel; disp(1) is the starting zero.
    ''' </summary>
    Public Function disp(ByVal N As Integer) As Single
        If N <= Nx Then
            disp = x(N - 1)
        End If
    End Function

    Public Sub update_f(ByVal forc As Single)
        Nf = Nf + 1
        ReDim Preserve f(0 To Nf - 1)
        f(Nf - 1) = forc
        maxf = IIf(maxf > forc, maxf, forc)
        minf = IIf(minf < forc, minf, forc)
    End Sub
    ''' <summary>
    ''' Same 1-based rule as acel.
    ''' </summary>
    Public Function forc(ByVal N As Integer) As Single
        If N <= Nf Then
            forc = f(N - 1)
        End If
    End Function

    Public Sub update_k(ByVal stiff As Single)
        Nk = Nk + 1
        ReDim Preserve K(0 To Nk - 1)
        K(Nk - 1) = stiff
        maxk = IIf(maxk > stiff, maxk, stiff)
        mink = IIf(mink < stiff, mink, stiff)
    End Sub
    ''' <summary>
    ''' stif(1) returns the stiff0 given to initialize; other indices follow the same rule as acel.
    ''' </summary>
    Public Function stif(ByVal N As Integer) As Single
        If N <= Nk Then
            stif = K(N - 1)
        End If
    End Function

    ''' <summary>
    ''' Acceleration is left out, and nothing is appended, so series lengths and stored values stay
    ''' as they were.
    ''' </summary>
    Public Sub updateMax(ByVal x1 As Single, ByVal f1 As Single, ByVal v1 As Single, ByVal k1 As Single)
        maxx = Math.Max(x1, maxx)
        minx = Math.Min(x1, minx)
        maxf = Math.Max(f1, maxf)
        minf = Math.Min(f1, minf)
        maxv = Math.Max(v1, maxv)
        minv = Math.Min(v1, minv)
        maxk = Math.Max(k1, maxk)
        mink = Math.Min(k1, mink)

    End Sub

    ''' <summary>
    ''' K(0) still holds stiff0, so all extremes return exactly to their initialize values while the
    ''' stored series and lengths are untouched.
    ''' </summary>
    Public Sub resetMax()
        maxa = 0
        maxv = 0
        maxx = 0
        maxf = 0
        maxk = K(0)
        mina = 0
        minv = 0
        minx = 0
        minf = 0
        mink = K(0)
    End Sub
End Class
