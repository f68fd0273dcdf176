''' <summary>
''' Models a connector between two rigid parts as two springs, one along global x and one along
''' global y, of a behaviour type chosen in AssignInfo. AssignInfo also stores the part indices and
''' local end positions, and Initialize must then run once to set the starting geometry, spring
''' snapshot and history arrays. Each BuildKF call advances one step through UpdateNail, which moves
''' current state to past, locates both ends from the part displacements, feeds the change in
''' end-to-end offset to the springs and may record a history point. BuildKF then returns a tangent
''' stiffness plus the nail's force column.
''' </summary>
Public Class Nail
    ''' <summary>
    ''' Sprx and Spry refer to the same objects as the typed field pair for the chosen type, and all
    ''' spring calls go through them.
    ''' </summary>
    Private Sprx, Spry As Spring
    Private SprTyp1x As Type1linear
    Private Sprtyp1y As Type1linear
    Private SprTyp2x As Type2Bilinear
    Private Sprtyp2y As Type2Bilinear
    Private SprTyp3x As Type3Curee
    Private Sprtyp3y As Type3Curee
    Private SprTyp4x As Type4EphmMelvorix
    Private Sprtyp4y As Type4EphmMelvorix
    ''' <summary>
    ''' Part n owns rows 3n-3, 3n-2 and 3n-1 (x, y, rotation) of column 0 of the DOF arrays, so
    ''' indices must be at least 1.
    ''' </summary>
    Private Part1, Part2 As Integer
    'Part1, Part2 are part index of the nail
    Private SprType As Integer
    Private Loc1(1), Loc2(1) As Single
    ' location of the two end of the nail w.r.t local coordinates of Part1 and Part2
    Private Glo1Past(1), Glo2Past(1) As Single
    Private Glo1Current(1), Glo2Current(1) As Single
    'global coordinates of the current and past deformed places
    Private SprKPastx, SprLengthPast, SprDirXPast, SprDirYPast, SprForcePastx As Single
    Private SprKCurrentx, SprLengthCurrent, SprDirXCurrent, SprDirYCurrent, SprForceCurrentx As Single

    Private SprKPasty, SprForcePasty, SprKCurrenty, SprForceCurrenty As Single
    ' spring status data, and current/past global direction element.
    Private SprForcex(), SprDispx(), SprForcey(), SprDispy() As Single
    'spring record for equivalent member force
    Public Sub AssignInfo(ByVal typ As Integer, ByVal loc() As Single, ByVal p() As Single)
        'Type the nail yps spring type
        'Loc will be the index of two end in the house's PartAdd
        'P is the pointer point to the parameter array read from file
        SprType = typ
        ' typ must be 1 to 4; any other value leaves Sprx and Spry unset for the calls in
        ' Initialize and UpdateNail. Both springs get the same parameter array p.
        Select Case SprType
            Case 1
                SprTyp1x = New Type1linear
                Sprx = SprTyp1x
                Sprx.SetParameter(p)
                Sprtyp1y = New Type1linear
                Spry = Sprtyp1y
                Spry.SetParameter(p)

            Case 2
                SprTyp2x = New Type2Bilinear
                Sprx = SprTyp2x
                Sprx.SetParameter(p)
                Sprtyp2y = New Type2Bilinear
                Spry = Sprtyp2y
                Spry.SetParameter(p)
            Case 3
                SprTyp3x = New Type3Curee
                Sprx = SprTyp3x
                Sprx.SetParameter(p)
                Sprtyp3y = New Type3Curee
                Spry = Sprtyp3y
                Spry.SetParameter(p)
            Case 4
                SprTyp4x = New Type4EphmMelvorix
                Sprx = SprTyp4x
                Sprx.SetParameter(p)
                Sprtyp4y = New Type4EphmMelvorix
                Spry = Sprtyp4y
                Spry.SetParameter(p)
        End Select

        ' loc holds six values: the first part index and its local x and y, then the second part
        ' index and its x and y. The Single indices are converted to Integer on assignment.
        Part1 = loc(0)
        Part2 = loc(3)
        Loc1(0) = loc(1)
        Loc1(1) = loc(2)
        Loc2(0) = loc(4)
        Loc2(1) = loc(5)

    End Sub
    Public Sub Initialize(ByVal iDof(,) As Single)
        Dim dof(2) As Single
        ' An end's global position is the part translation plus the local offset rotated by the
        ' part angle. For example, offset (1, 0) on a part at (0, 0) turned by pi/2 lands at (0,
        ' 1).
        dof(0) = iDof(Part1 * 3 - 3, 0)
        dof(1) = iDof(Part1 * 3 - 2, 0)
        dof(2) = iDof(Part1 * 3 - 1, 0)
        Glo1Current(0) = dof(0) + Loc1(0) * Math.Cos(dof(2)) - Loc1(1) * Math.Sin(dof(2))
        Glo1Current(1) = dof(1) + Loc1(0) * Math.Sin(dof(2)) + Loc1(1) * Math.Cos(dof(2))

        dof(0) = iDof(Part2 * 3 - 3, 0)
        dof(1) = iDof(Part2 * 3 - 2, 0)
        dof(2) = iDof(Part2 * 3 - 1, 0)
        Glo2Current(0) = dof(0) + Loc2(0) * Math.Cos(dof(2)) - Loc2(1) * Math.Sin(dof(2))
        Glo2Current(1) = dof(1) + Loc2(0) * Math.Sin(dof(2)) + Loc2(1) * Math.Cos(dof(2))

        SprLengthCurrent = Math.Sqrt((Glo2Current(0) - Glo1Current(0)) ^ 2 + (Glo2Current(1) - Glo1Current(1)) ^ 2)

        ' A zero-length nail has no direction, so both cosines are set to 1; the length factor of
        ' 0 still makes the projected offsets in UpdateNail zero.
        If SprLengthCurrent > 0 Then
            SprDirXCurrent = (Glo2Current(0) - Glo1Current(0)) / SprLengthCurrent
            SprDirYCurrent = (Glo2Current(1) - Glo1Current(1)) / SprLengthCurrent
        Else
            SprDirXCurrent = 1
            SprDirYCurrent = 1
        End If
        ' Snapshotting spring stiffness and force here gives the first UpdateNail a past state to
        ' copy.
        SprKCurrentx = Sprx.CurrentK()
        SprForceCurrentx = Sprx.CurrentF()
        SprKCurrenty = Spry.CurrentK()
        SprForceCurrenty = Spry.CurrentF()
        ' Each history array starts with one 0 entry. UpdateNail appends at UBound + 1, so these
        ' arrays must exist, which means Initialize must run before it.
        ReDim SprForcex(0)
        ReDim SprDispx(0)
        ReDim SprForcey(0)
        ReDim SprDispy(0)
    End Sub
    Public Sub UpdateNail(ByVal DOF(,) As Single, ByVal savenail As Boolean)
        'get the dxp and dyp
        'determine new global axial deformation Dx
        'Call Sprx.update, Spry.update
        Dim p As Single = 1.0
        ' Record the status of the previous step
        Glo1Past(0) = Glo1Current(0)
        ' All current values are copied to past first, so a second call with the same DOF sees no
        ' motion and passes Dx = Dy = 0.
        Glo1Past(1) = Glo1Current(1)
        Glo2Past(0) = Glo2Current(0)
        Glo2Past(1) = Glo2Current(1)
        SprKPastx = SprKCurrentx
        SprLengthPast = SprLengthCurrent
        SprDirXPast = SprDirXCurrent
        SprDirYPast = SprDirYCurrent
        SprForcePastx = SprForceCurrentx
        SprKPasty = SprKCurrenty
        SprForcePasty = SprForceCurrenty
        Dim Dx, Dy As Single
        ' define the new location and defomations
        Dim PartDof(2) As Single
        PartDof(0) = DOF(Part1 * 3 - 3, 0)
        PartDof(1) = DOF(Part1 * 3 - 2, 0)
        PartDof(2) = DOF(Part1 * 3 - 1, 0)
        Glo1Current(0) = PartDof(0) + Loc1(0) * Math.Cos(PartDof(2)) - Loc1(1) * Math.Sin(PartDof(2))
        Glo1Current(1) = PartDof(1) + Loc1(0) * Math.Sin(PartDof(2)) + Loc1(1) * Math.Cos(PartDof(2))

        PartDof(0) = DOF(Part2 * 3 - 3, 0)
        PartDof(1) = DOF(Part2 * 3 - 2, 0)
        PartDof(2) = DOF(Part2 * 3 - 1, 0)
        Glo2Current(0) = PartDof(0) + Loc2(0) * Math.Cos(PartDof(2)) - Loc2(1) * Math.Sin(PartDof(2))
        Glo2Current(1) = PartDof(1) + Loc2(0) * Math.Sin(PartDof(2)) + Loc2(1) * Math.Cos(PartDof(2))

        ' Update the status of the current step
        SprLengthCurrent = Math.Sqrt((Glo2Current(0) - Glo1Current(0)) ^ 2 + (Glo2Current(1) - Glo1Current(1)) ^ 2)

        ' verify the direction cosines
        If SprLengthCurrent > 0 Then
            SprDirXCurrent = (Glo2Current(0) - Glo1Current(0)) / SprLengthCurrent
            SprDirYCurrent = (Glo2Current(1) - Glo1Current(1)) / SprLengthCurrent
        Else
            SprDirXCurrent = 1
            SprDirYCurrent = 1
        End If

        ' compute the local deformation
        Dx = SprLengthCurrent * SprDirXCurrent - SprLengthPast * SprDirXPast
        Dy = SprLengthCurrent * SprDirYCurrent - SprLengthPast * SprDirYPast

        ' compute the local coordinate, the real locaoation
        Dim Xx, Xy As Single
        Xx = SprLengthCurrent * SprDirXCurrent
        Xy = SprLengthCurrent * SprDirYCurrent

        ' Each spring gets its axis offset and increment; its new tangent stiffness and force are
        ' read back right after for BuildKF.
        Sprx.Update(Xx, Dx, p)
        Spry.Update(Xy, Dy, p)

        SprKCurrentx = Sprx.CurrentK()
        SprForceCurrentx = Sprx.CurrentF()

        SprKCurrenty = Spry.CurrentK()
        SprForceCurrenty = Spry.CurrentF()

        ' Without savenail the step still changes spring state but adds no history point.
        If savenail = False Then Exit Sub
        'Set data for x
        ReDim Preserve SprDispx(UBound(SprDispx) + 1)
        ReDim Preserve SprForcex(UBound(SprForcex) + 1)
        SprDispx(UBound(SprDispx)) = Sprx.CurrentX
        SprForcex(UBound(SprForcex)) = Sprx.CurrentF
        'Set data for y
        ReDim Preserve SprDispy(UBound(SprDispy) + 1)
        ReDim Preserve SprForcey(UBound(SprForcey) + 1)
        SprDispy(UBound(SprDispy)) = Spry.CurrentX
        SprForcey(UBound(SprForcey)) = Spry.CurrentF


    End Sub
    ''' <summary>
    ''' Setting CurrentLength, CurrentDx or CurrentDy changes what the next UpdateNail copies into
    ''' the past state, and so changes the Dx and Dy it computes.
    ''' </summary>
    Public Property CurrentLength() As Single
        Get
            Dim TempXX As Single
            TempXX = SprLengthCurrent
            Return TempXX
        End Get
        Set(ByVal Value As Single)
            SprLengthCurrent = Value
        End Set
    End Property
    Public Property CurrentDx() As Single
        Get
            Dim TempXX As Single
            TempXX = SprDirXCurrent
            Return TempXX
        End Get
        Set(ByVal Value As Single)
            SprDirXCurrent = Value
        End Set
    End Property
    Public Property CurrentDy() As Single
        Get
            Dim TempXX As Single
            TempXX = SprDirYCurrent
            Return TempXX
        End Get
        Set(ByVal Value As Single)
            SprDirYCurrent = Value
        End Set
    End Property
    ''' <summary>
    ''' Resultant of the two spring forces, e.g. 3 and 4 give 5.
    ''' </summary>
    Public ReadOnly Property CurrentF() As Single
        Get
            Return Math.Sqrt(SprForceCurrentx ^ 2 + SprForceCurrenty ^ 2)
        End Get
    End Property
    ''' <summary>
    ''' Returns an (n+1) by (n+2) array for n = UBound(Dof, 1): columns 0 to n hold the nail
    ''' stiffness in global DOFs, and column n+1 holds the negated global force. Each call advances
    ''' the springs one step through UpdateNail, so repeated calls are not idempotent.
    ''' </summary>
    Public Function BuildKF(ByVal Dof(,) As Single, ByVal savenail As Boolean) As Single(,)
        Dim Kf(,), fglo(,) As Single
        Dim ShapeLx(,), CoordinateL(,), k(,) As Single
        ReDim Kf(UBound(Dof, 1), UBound(Dof, 1) + 1)
        'define the matrix ShapeL and Coordinate
        ReDim ShapeLx(1, UBound(Dof, 1)), CoordinateL(UBound(Dof, 1), 1)
        ' k gets only diagonal entries below, so the x and y springs are uncoupled.
        ReDim k(1, 1)
        Dim LocationX, LocationY As Single
        UpdateNail(Dof, savenail)
        'Build the shape Matrix and Mapping Matrix for elementary stiffness
        LocationX = Loc1(0) : LocationY = Loc1(1)
        Dim Theta As Single = Dof(Part1 * 3 - 1, 0)
        ' ShapeLx row 0 holds the derivatives of the end's x position with respect to the part
        ' DOFs, and row 1 those of y. The translation entry is 1, and the angle entry is the
        ' derivative of the rotated offset, e.g. -(x sin t + y cos t) for x. CoordinateL holds the
        ' same entries transposed.
        ShapeLx(0, Part1 * 3 - 3) = 1
        ShapeLx(0, Part1 * 3 - 1) = -(LocationX * Math.Sin(Theta) + LocationY * Math.Cos(Theta))
        ShapeLx(1, Part1 * 3 - 2) = 1
        ShapeLx(1, Part1 * 3 - 1) = LocationX * Math.Cos(Theta) - LocationY * Math.Sin(Theta)
        CoordinateL(Part1 * 3 - 3, 0) = ShapeLx(0, Part1 * 3 - 3)
        CoordinateL(Part1 * 3 - 1, 0) = ShapeLx(0, Part1 * 3 - 1)
        CoordinateL(Part1 * 3 - 2, 1) = ShapeLx(1, Part1 * 3 - 2)
        CoordinateL(Part1 * 3 - 1, 1) = ShapeLx(1, Part1 * 3 - 1)
        '----------------
        LocationX = Loc2(0) : LocationY = Loc2(1)
        Theta = Dof(Part2 * 3 - 1, 0)

        ' The second end enters with the opposite sign, so ShapeLx maps DOF increments to the
        ' relative motion of the two ends.
        ShapeLx(0, Part2 * 3 - 3) = -1
        ShapeLx(0, Part2 * 3 - 1) = (LocationX * Math.Sin(Theta) + LocationY * Math.Cos(Theta))
        ShapeLx(1, Part2 * 3 - 2) = -1
        ShapeLx(1, Part2 * 3 - 1) = -(LocationX * Math.Cos(Theta) - LocationY * Math.Sin(Theta))
        CoordinateL(Part2 * 3 - 3, 0) = ShapeLx(0, Part2 * 3 - 3)
        CoordinateL(Part2 * 3 - 1, 0) = ShapeLx(0, Part2 * 3 - 1)
        CoordinateL(Part2 * 3 - 2, 1) = ShapeLx(1, Part2 * 3 - 2)
        CoordinateL(Part2 * 3 - 1, 1) = ShapeLx(1, Part2 * 3 - 1)
        '---------------------------------
        'Build the Local stiffness matrix
        k(0, 0) = SprKCurrentx : k(1, 1) = SprKCurrenty
        Dim FminLocal(1, 0) As Single
        FminLocal(0, 0) = SprForceCurrentx : FminLocal(1, 0) = SprForceCurrenty
        ' CoordinateL is (n+1) by 2, and the results are read as an (n+1) column for fglo and an
        ' (n+1) square array for MidMatrix2.
        fglo = FunMultiple(CoordinateL, FminLocal)
        Dim MidMatrix1(,), MidMatrix2(,) As Single
        MidMatrix1 = FunMultiple(CoordinateL, k)
        MidMatrix2 = FunMultiple(MidMatrix1, ShapeLx)
        'Assembly MidMatrix2 into Kf
        Dim i, j As Integer
        For i = 0 To UBound(Dof, 1)
            For j = 0 To UBound(Dof, 1)
                Kf(i, j) = MidMatrix2(i, j)
            Next j
            ' The nail's force is stored in the extra column with its sign flipped.
            Kf(i, UBound(Dof, 1) + 1) = -fglo(i, 0)
        Next i
        Return Kf
    End Function
    ''' <summary>
    ''' Returns both end positions {x1, y1, x2, y2} for any DOF array without changing the nail's
    ''' state.
    ''' </summary>
    Public Function GlobalXY(ByRef mydof(,) As Single) As Single()
        Dim locationX, locationy As Single, XY(3) As Single
        locationX = Loc1(0)
        locationy = Loc1(1)
        Dim t As Single = mydof(Part1 * 3 - 1, 0)
        XY(0) = mydof(Part1 * 3 - 3, 0) + locationX * Math.Cos(t) - locationy * Math.Sin(t)
        XY(1) = mydof(Part1 * 3 - 2, 0) + locationX * Math.Sin(t) + locationy * Math.Cos(t)

        locationX = Loc2(0)
        locationy = Loc2(1)
        t = mydof(Part2 * 3 - 1, 0)
        XY(2) = mydof(Part2 * 3 - 3, 0) + locationX * Math.Cos(t) - locationy * Math.Sin(t)
        XY(3) = mydof(Part2 * 3 - 2, 0) + locationX * Math.Sin(t) + locationy * Math.Cos(t)
        Return XY
    End Function
    Public Sub PlotNailHysX(ByRef pbox As PictureBox)
        Dim Dispmax, Forcemax As Single
        Dispmax = ArrayAbsMax(SprDispx)
        Forcemax = ArrayAbsMax(SprForcex)
        Dim mypen As Pen = New System.Drawing.Pen(System.Drawing.Color.White)
        ' The plot is drawn only when both returned maxima are positive, with each axis spanning
        ' plus or minus 1.1 times its maximum.
        If Dispmax > 0 And Forcemax > 0 Then LpPlot(pbox, mypen, SprDispx, SprForcex, -Dispmax * 1.1, Dispmax * 1.1, -Forcemax * 1.1, Forcemax * 1.1)
        mypen.Dispose()
    End Sub
    Public Sub PlotNailHysY(ByRef pbox As PictureBox)
        Dim Dispmax, Forcemax As Single
        Dispmax = ArrayAbsMax(SprDispy)
        Forcemax = ArrayAbsMax(SprForcey)
        Dim mypen As Pen = New System.Drawing.Pen(System.Drawing.Color.White)
        If Dispmax > 0 And Forcemax > 0 Then LpPlot(pbox, mypen, SprDispy, SprForcey, -Dispmax * 1.1, Dispmax * 1.1, -Forcemax * 1.1, Forcemax * 1.1)
        mypen.Dispose()
    End Sub
    Public Sub New()
    End Sub
End Class
