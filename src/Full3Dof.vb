''' <summary>
''' Simulates a building as three degrees of freedom per story (x translation, y translation and
''' rotation about a story reference point), with each wall modelled as a spring object picked by
''' its wall type, and runs earthquake time-history and pushover analyses on that model. Construct
''' sizes the spring pools from the wall types. InitializeElement then binds each wall to a spring
''' and zeroes the state, and only after both can AnalysisNB, AnalysisNBSimple or Pushover run.
''' Every global vector and square matrix orders its 3·story entries as all x rows, then all y rows,
''' then all rotations. Each integration substep assembles stiffness, solves for the displacement
''' increment, turns story motion into wall deformations in UpdateSpring, sums the wall forces back
''' in AssembleF and rebuilds stiffness from the springs' new tangents. Results go column by column
''' into the House histories and running maxima, which the output, plotting and damage-index methods
''' read afterwards.
''' </summary>
Friend Class Full3Dof
    ''' <summary>
    ''' Source of story counts, wall positions, masses and parameters for every assembly routine;
    ''' Construct replaces this instance with the house it is given.
    ''' </summary>
    Private MyHouse As New house
    ''' <summary>
    ''' One spring per wall in compact order (see IndexCompact); each slot refers to an object taken
    ''' from one of the four type pools below, so a spring can be reached through either array.
    ''' </summary>
    Private Element() As Spring
    ''' <summary>
    ''' Type pools, each sized in Construct to the number of walls of that type; InitializeElement
    ''' hands their objects out in wall order.
    ''' </summary>
    Private SprTyp1() As Type1linear
    Private SprTyp2() As Type2Bilinear
    Private SprTyp3() As Type3Curee
    Private SprTyp4() As Type4EphmMelvorix
    ''' <summary>
    ''' Per-wall getwallKu value in compact order, filled by InitializeElement.
    ''' </summary>
    Private ElementUp() As Single
    ''' <summary>
    ''' Rows and columns run x of stories 1..st, then y of stories 1..st, then rotation of stories
    ''' 1..st, so story s maps to rows s-1, st+s-1 and 2·st+s-1.
    ''' </summary>
    Private M(,) As Single '[M] mass matrix of the house
    Private K(,) As Single '[k] stiffness matrix of the house
    Private C(,) As Single '[C] damping matrx of the house
    ''' <summary>
    ''' Entry 0 is time zero; ExtendTime appends one entry per new HouseX column, each one
    ''' excitation step after the last.
    ''' </summary>
    Private TheTime() As Single 'The time column of the analysis result.
    ''' <summary>
    ''' Rows follow the degree-of-freedom order of M; column 0 is the zero starting state and each
    ''' recorded ground step adds one column.
    ''' </summary>
    Private HouseX(,) As Single 'the displacement response of each wall
    Private HouseV(,) As Single ' the velocity response of each wall
    Private HouseA(,) As Single ' the acceleration response of each wall
    ''' <summary>
    ''' Holds story forces after the top-down summation in AnalysisNB, so x and y rows are the total
    ''' force carried by that story's walls.
    ''' </summary>
    Private HouseF(,) As Single ' the force response of each wall
    ''' <summary>
    ''' The single-column maxima arrays keep growing across successive AnalysisNB calls and are only
    ''' cleared when InitializeElement or Repair re-dimensions them.
    ''' </summary>
    Private MhouseX(,) As Single  'max response displacement of each wall.
    ''' <summary>
    ''' Largest difference between a story's value and the value of the story below; the first story
    ''' of each block compares against zero.
    ''' </summary>
    Private MhouseDX(,) As Single
    Private MhouseF(,) As Single  'max response force of each wall.
    Private MhouseA(,) As Single  'max response acceleration of each wall.
    ''' <summary>
    ''' Largest absolute moving-window mean of relative acceleration, with the window length taken
    ''' from AveragingT.
    ''' </summary>
    Private MavhouseA(,) As Single  'max response acceleration of each wall light averaging
    ''' <summary>
    ''' Construct sets 0.2; AveDt reads and writes it, and each analysis call converts it to a
    ''' sample count.
    ''' </summary>
    Private AveragingT As Single  'light averaging length (sec)

    ''' <summary>
    ''' Pushover results, one column per target point of VectX; column 0 is never written and stays
    ''' zero.
    ''' </summary>
    Private PushF(,) As Single
    Private PushX(,) As Single
    ''' <summary>
    ''' Column vectors (3·st by 1) so they can be passed straight to Module_matrix.FunMultiple;
    ''' Current holds the end of a substep and past the start, and the time stepping copies Current
    ''' into past at the end of each substep.
    ''' </summary>
    Private CurrentX(,) As Single
    Private CurrentV(,) As Single
    Private CurrentA(,) As Single
    Private pastX(,) As Single
    Private PastV(,) As Single
    Private PastA(,) As Single
    ''' <summary>
    ''' Index of the last history column written; each AnalysisNB or AnalysisNBSimple call adds
    ''' UBound of its ground record.
    ''' </summary>
    Private totalN As Integer
    ''' <summary>
    ''' Integration step, the excitation step divided by substep; Pushover sets it to 1 so a
    ''' displacement increment doubles as a velocity.
    ''' </summary>
    Private DeltaT As Single
    ''' <summary>
    ''' In the shown code it only sets the size of the acceleration averaging window.
    ''' </summary>
    Private EqDt As Single  'time interval of excitation
    ''' <summary>
    ''' Reset at the start of every analysis call, so GetGroundAmax reflects only the most recent
    ''' record.
    ''' </summary>
    Private GroundAxMax As Single   'max acceleration of ground (x) used to be reported in output error file
    Private GroundAyMax As Single   'max acceleration of ground (y) used to be reported in output error file
    ''' <summary>
    ''' Leaves everything empty; Construct and InitializeElement must run before any analysis.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' First of two set-up steps: counts walls by type over all stories and creates exactly that
    ''' many spring objects of each type. Wall types outside 1 to 4 count toward allW but toward no
    ''' pool.
    ''' </summary>
    Public Sub Construct(ByRef InputHouse As house)
        MyHouse = InputHouse
        AveragingT = 0.2
        Dim ii, i As Integer
        Dim st, wNo As Integer
        Dim wtype As Integer
        st = MyHouse.story
        Dim allW, T1W, T2W, T3W, T4W As Integer
        allW = 0
        T1W = 0
        T2W = 0
        T3W = 0
        T4W = 0
        ' Story and wall numbers are 1-based here, matching the house accessors.
        For ii = 1 To st
            allW = allW + MyHouse.get_WallNo(ii)
            For i = 1 To MyHouse.get_WallNo(ii)
                wtype = MyHouse.getwalltype(ii, i)
                Select Case wtype
                    Case 1
                        T1W = T1W + 1
                    Case 2
                        T2W = T2W + 1
                    Case 3
                        T3W = T3W + 1
                    Case 4
                        T4W = T4W + 1
                End Select
            Next
        Next
        ' Sized to the total wall count, for example stories with 3 and 4 walls give slots 0 to 6.
        ReDim Element(CInt(allW - 1))
        ReDim ElementUp(CInt(allW - 1))
        ' A pool is created only if its type occurs, so a pool array stays Nothing when no wall
        ' uses it; InitializeElement only indexes pools for types counted here.
        If T1W > 0 Then
            ReDim SprTyp1(CInt(T1W - 1))
            For ii = 0 To CInt(T1W - 1)
                SprTyp1(ii) = New Type1linear
            Next
        End If
        If T2W > 0 Then
            ReDim SprTyp2(CInt(T2W - 1))
            For ii = 0 To CInt(T2W - 1)
                SprTyp2(ii) = New Type2Bilinear
            Next
        End If
        If T3W > 0 Then
            ReDim SprTyp3(CInt(T3W - 1))
            For ii = 0 To CInt(T3W - 1)
                SprTyp3(ii) = New Type3Curee
            Next
        End If
        If T4W > 0 Then
            ReDim SprTyp4(CInt(T4W - 1))
            For ii = 0 To CInt(T4W - 1)
                SprTyp4(ii) = New Type4EphmMelvorix
            Next
        End If

    End Sub
    ''' <summary>
    ''' Second set-up step: binds every wall slot to the next unused spring of its type, loads its
    ''' 40 parameters and uplift value, then zeroes the motion state, results and matrices. It must
    ''' follow Construct because it indexes the pools that Construct created.
    ''' </summary>
    Public Sub InitializeElement()
        Dim indx As Integer
        Dim etype As Integer
        Dim st, wno As Integer
        Dim a(39) As Single
        st = MyHouse.story
        Dim T1n As Integer = 0
        Dim T2n As Integer = 0
        Dim t3n As Integer = 0
        Dim t4n As Integer = 0
        Dim iSt, iW, ii As Integer
        For iSt = 1 To st
            wno = MyHouse.get_WallNo(iSt)
            For iW = 1 To wno
                etype = MyHouse.getwalltype(iSt, iW)
                ' Compact slot shared by every routine that maps a (story, wall) pair to Element.
                indx = IndexCompact(iSt, iW)
                ' House parameters are numbered 1 to 40 and land in a(0) to a(39).
                For ii = 0 To 39
                    a(ii) = MyHouse.getwallparameter(iSt, iW, ii + 1)
                Next
                Select Case etype
                    Case 1
                        ' Each counter walks walls in the same story-then-wall order Construct
                        ' used to count them, so the nth type-1 wall takes SprTyp1(n-1) and never
                        ' passes the end of its pool.
                        Element(indx) = SprTyp1(T1n)
                        Element(indx).SetParameter(a)
                        T1n = T1n + 1
                    Case 2
                        Element(indx) = SprTyp2(T2n)
                        Element(indx).SetParameter(a)
                        T2n = T2n + 1
                    Case 3
                        Element(indx) = SprTyp3(t3n)
                        Element(indx).SetParameter(a)
                        t3n = t3n + 1
                    Case 4
                        Element(indx) = SprTyp4(t4n)
                        Element(indx).SetParameter(a)
                        t4n = t4n + 1
                End Select
                ElementUp(indx) = MyHouse.getwallKu(iSt, iW)
            Next
        Next
        ' The motion state is 3·st by 1 and starts at rest; ReDim already zeroes Single arrays,
        ' and the loop below makes that explicit.
        ReDim pastX(CInt(st * 3 - 1), 0)
        ReDim PastV(CInt(st * 3 - 1), 0)
        ReDim PastA(CInt(st * 3 - 1), 0)
        ReDim CurrentX(CInt(st * 3 - 1), 0)
        ReDim CurrentV(CInt(st * 3 - 1), 0)
        ReDim CurrentA(CInt(st * 3 - 1), 0)
        For ii = 0 To CInt(3 * st - 1)
            pastX(ii, 0) = 0
            PastV(ii, 0) = 0
            PastA(ii, 0) = 0
            CurrentX(ii, 0) = 0
            CurrentV(ii, 0) = 0
            CurrentA(ii, 0) = 0
        Next
        ' With totalN at 0 the histories hold only the initial column, so the first analysis call
        ' writes from column 1 on.
        totalN = 0
        ReDim TheTime(CInt(totalN))
        ReDim HouseX(CInt(st * 3 - 1), totalN)
        ReDim HouseV(CInt(st * 3 - 1), totalN)
        ReDim HouseA(CInt(st * 3 - 1), totalN)
        ReDim MhouseX(CInt(st * 3 - 1), 0)
        ReDim MhouseDX(CInt(st * 3 - 1), 0)
        ReDim MhouseF(CInt(st * 3 - 1), 0)
        ReDim MhouseA(CInt(st * 3 - 1), 0)
        ReDim MavhouseA(CInt(st * 3 - 1), 0)
        ' Shapes only; AssembleM, AssembleK and AssembleC fill them later.
        ReDim M(CInt(st * 3 - 1), CInt(st * 3 - 1))
        ReDim K(CInt(st * 3 - 1), CInt(st * 3 - 1))
        ReDim C(CInt(st * 3 - 1), CInt(st * 3 - 1))
    End Sub
    ''' <summary>
    ''' Maps a 1-based story and wall number to the zero-based Element slot by counting all walls on
    ''' lower stories. With 3 walls on story 1, story 2 wall 2 gives 3 + 2 - 1 = 4, and story 1 wall
    ''' 1 gives 0.
    ''' </summary>
    Public Function IndexCompact(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim i, lenf As Integer
        lenf = 0
        For i = 1 To st - 1
            lenf = lenf + MyHouse.get_WallNo(i)
        Next
        IndexCompact = lenf + w - 1
    End Function
    ''' <summary>
    ''' Builds the lumped mass matrix: for each story it totals translational mass and the
    ''' rotational inertia about the story reference point (get_CordX, get_CordY) from wall masses,
    ''' the story's own mass and its concentrated masses. The x and y masses are the same sum; Jml
    ''' and Jmd couple translation with rotation when mass sits off the reference point.
    ''' </summary>
    Private Sub AssembleM()
        Dim ii, i As Integer
        Dim st As Integer
        Dim wcox As Single, wcoy As Single
        Dim dx As Single, dy As Single
        Dim wNo As Integer
        Dim wlocx(), wlocy(), wmass(), wRotMass() As Single
        Dim CMwml(), CMwmd(), Jm(), Jml(), Jmd() As Single
        Dim dwx As Single, dwy As Single
        st = MyHouse.story
        ReDim CMwml(CInt(st - 1))
        ReDim CMwmd(CInt(st - 1))
        ReDim Jm(CInt(st - 1))
        ReDim Jml(CInt(st - 1))
        ReDim Jmd(CInt(st - 1))
        For ii = 1 To st
            ' All lever arms in this story are measured from this reference point.
            wcox = MyHouse.get_CordX(ii)
            wcoy = MyHouse.get_CordY(ii)
            CMwml(ii - 1) = 0
            CMwmd(ii - 1) = 0
            Jm(ii - 1) = 0
            Jml(ii - 1) = 0
            Jmd(ii - 1) = 0
            wNo = MyHouse.get_WallNo(ii)
            ' Re-dimensioned per story because wall counts differ between stories.
            ReDim wlocx(CInt(wNo - 1)), wlocy(CInt(wNo - 1)), wmass(CInt(wNo - 1)), wRotMass(CInt(wNo - 1))
            For i = 1 To wNo
                wlocx(i - 1) = MyHouse.getwalllocx(ii, i)
                wlocy(i - 1) = MyHouse.getwalllocy(ii, i)
                wmass(i - 1) = MyHouse.getwallmass(ii, i)
                wRotMass(i - 1) = MyHouse.getwallrmass(ii, i)
            Next
            For i = 1 To wNo
                CMwml(ii - 1) = CMwml(ii - 1) + wmass(i - 1)
                CMwmd(ii - 1) = CMwmd(ii - 1) + wmass(i - 1)
                ' Parallel-axis sum: a wall of mass 2 at (1, 3) from the reference adds 2·(1+9) =
                ' 20 plus its own rotational mass.
                Jm(ii - 1) = Jm(ii - 1) + wmass(i - 1) * ((wlocx(i - 1) - wcox) ^ 2 + (wlocy(i - 1) - wcoy) ^ 2) + wRotMass(i - 1)
                ' Mass above the reference (positive dy) gets a negative x-rotation coupling,
                ' matching the minus sign on y in the x-wall kinematics of UpdateSpring; the same
                ' wall adds -2·3 = -6.
                Jml(ii - 1) = Jml(ii - 1) - wmass(i - 1) * (wlocy(i - 1) - wcoy)
                Jmd(ii - 1) = Jmd(ii - 1) + wmass(i - 1) * (wlocx(i - 1) - wcox)
            Next

            'add story mass to CMwml CMwmd Jm Jml and Jmd    
            CMwml(ii - 1) = CMwml(ii - 1) + MyHouse.GetStMass(ii)
            ' The story mass is placed at the area centroid, so its lever arms below use the
            ' centroid offset from the reference point.
            CMwmd(ii - 1) = CMwmd(ii - 1) + MyHouse.GetStMass(ii)
            dx = MyHouse.GetAreaCx(ii) - wcox
            dy = MyHouse.GetAreaCy(ii) - wcoy
            ' GetAreaJ times GetStDistMass supplies the distributed part of the inertia about the
            ' centroid, and the second term moves the total mass to the reference point.
            Jm(ii - 1) = Jm(ii - 1) + MyHouse.GetAreaJ(ii) * MyHouse.GetStDistMass(ii) + MyHouse.GetStMass(ii) * (dx ^ 2 + dy ^ 2)
            Jml(ii - 1) = Jml(ii - 1) + (-MyHouse.GetStMass(ii) * dy)
            Jmd(ii - 1) = Jmd(ii - 1) + MyHouse.GetStMass(ii) * dx

            ' Concentrated masses are read in pairs of steps: each GetStConcMass array supplies x,
            ' y, mass and rotational mass in its first four entries, then they are summed like the
            ' walls.
            wNo = MyHouse.GetStConcMassNo(ii)
            ReDim wlocx(CInt(wNo - 1)), wlocy(CInt(wNo - 1)), wmass(CInt(wNo - 1)), wRotMass(CInt(wNo - 1))
            Dim tmpsingleA() As Single
            For i = 1 To wNo
                tmpsingleA = MyHouse.GetStConcMass(ii, i)
                wlocx(i - 1) = tmpsingleA(0)
                wlocy(i - 1) = tmpsingleA(1)
                wmass(i - 1) = tmpsingleA(2)
                wRotMass(i - 1) = tmpsingleA(3)
            Next
            For i = 1 To wNo
                CMwml(ii - 1) = CMwml(ii - 1) + wmass(i - 1)
                CMwmd(ii - 1) = CMwmd(ii - 1) + wmass(i - 1)
                Jm(ii - 1) = Jm(ii - 1) + wmass(i - 1) * ((wlocx(i - 1) - wcox) ^ 2 + (wlocy(i - 1) - wcoy) ^ 2) + wRotMass(i - 1)
                Jml(ii - 1) = Jml(ii - 1) - wmass(i - 1) * (wlocy(i - 1) - wcoy)
                Jmd(ii - 1) = Jmd(ii - 1) + wmass(i - 1) * (wlocx(i - 1) - wcox)
            Next
        Next

        ' No entry couples two different stories, and x and y translations of one story are not
        ' coupled to each other, only to that story's rotation, symmetrically.
        ReDim M(CInt(3 * st - 1), CInt(3 * st - 1))
        For ii = 0 To CInt(st - 1)
            M(ii, ii) = CMwml(ii)
            M(st + ii, st + ii) = CMwmd(ii)
            M(2 * st + ii, 2 * st + ii) = Jm(ii)
            M(ii, 2 * st + ii) = Jml(ii)
            M(ii + st, 2 * st + ii) = Jmd(ii)
            M(2 * st + ii, ii) = Jml(ii)
            M(2 * st + ii, st + ii) = Jmd(ii)
        Next
    End Sub
    ''' <summary>
    ''' Builds the tangent stiffness matrix from each spring's CurrentK. For every story it collects
    ''' sums of wall stiffness and first and second moments of wall positions, then places them in
    ''' tridiagonal story blocks for x (JiL), y (EiL) and rotation (DiL) plus x-rotation (EiR) and
    ''' y-rotation (DiR) coupling blocks. The entries are the stiffness products of the wall
    ''' displacement formulas in UpdateSpring, so those formulas and this routine must change
    ''' together.
    ''' </summary>
    Private Sub AssembleK()
        Dim i, j, ii, jj As Integer
        Dim st As Integer
        Dim indx As Integer
        Dim nol() As Single, noml() As Single, Kwcl() As Single, Kwcrl() As Single, Kwsl() As Single
        Dim nod() As Single, Kwcd() As Single, Kwcrd() As Single, Kwsd() As Single
        Dim JiL(,) As Single, EiL(,) As Single, EiR(,) As Single, DiL(,) As Single, DiR(,) As Single
        st = MyHouse.story
        ReDim nol(CInt(st - 1)), noml(CInt(st - 1)), Kwcl(CInt(st - 1)), Kwcrl(CInt(st - 1)), Kwsl(CInt(st - 1))
        ReDim nod(CInt(st - 1)), Kwcd(CInt(st - 1)), Kwcrd(CInt(st - 1)), Kwsd(CInt(st - 1))
        ' Every story except the top is handled with the walls of the story above, because the
        ' rotation of this story also enters the deformation of the walls above it.
        For ii = 1 To st - 1
            Dim wNo0, wno1 As Integer
            Dim wlocx0() As Single, wlocy0() As Single, wlocx1() As Single, wlocy1() As Single
            Dim lndx() As Single, ndy() As Single
            wNo0 = MyHouse.get_WallNo(ii)
            wno1 = MyHouse.get_WallNo(ii + 1)
            ReDim wlocx0(CInt(wNo0 - 1)), wlocy0(CInt(wNo0 - 1))
            ReDim wlocx1(CInt(wno1 - 1)), wlocy1(CInt(wno1 - 1)), lndx(CInt(wno1 - 1)), ndy(CInt(wno1 - 1))
            For i = 1 To wNo0
                ' Walls of story ii measured from story ii's reference point.
                wlocx0(i - 1) = MyHouse.getwalllocx(ii, i) - MyHouse.get_CordX(ii)
                wlocy0(i - 1) = MyHouse.getwalllocy(ii, i) - MyHouse.get_CordY(ii)
            Next
            For i = 1 To wno1
                ' Walls of story ii+1 measured from story ii's reference (wlocx1, wlocy1) and from
                ' their own story's reference (lndx, ndy); the mixed product of both gives the
                ' rotation coupling between the two floors.
                wlocx1(i - 1) = MyHouse.getwalllocx(ii + 1, i) - MyHouse.get_CordX(ii)
                wlocy1(i - 1) = MyHouse.getwalllocy(ii + 1, i) - MyHouse.get_CordY(ii)
                lndx(i - 1) = MyHouse.getwalllocx(ii + 1, i) - MyHouse.get_CordX(ii + 1)
                ndy(i - 1) = MyHouse.getwalllocy(ii + 1, i) - MyHouse.get_CordY(ii + 1)
            Next
            Dim kiL() As Single, kiR() As Single
            ReDim kiL(CInt(wNo0 - 1)), kiR(CInt(wno1 - 1))
            For i = 1 To wNo0
                indx = IndexCompact(ii, i)
                ' CurrentK is each spring's present tangent stiffness, so K follows the springs'
                ' nonlinear state each time it is assembled.
                kiL(i - 1) = Element(indx).CurrentK()
            Next
            For i = 1 To wno1
                indx = IndexCompact(ii + 1, i)
                kiR(i - 1) = Element(indx).CurrentK()
            Next
            nol(ii - 1) = 0 : nod(ii - 1) = 0 : noml(ii - 1) = 0
            Kwcl(ii - 1) = 0 : Kwcrl(ii - 1) = 0 : Kwsl(ii - 1) = 0
            Kwcd(ii - 1) = 0 : Kwcrd(ii - 1) = 0 : Kwsd(ii - 1) = 0
            For i = 1 To wNo0
                ' Direction 1 marks walls that resist x motion (UpdateSpring treats them the same
                ' way); every other direction value is treated as a y wall.
                If (MyHouse.getwalldirection(ii, i) = 1) Then
                    nol(ii - 1) = nol(ii - 1) + kiL(i - 1)
                    ' Math.Abs(y)^2 equals y², the torsional contribution about the reference
                    ' point; for example k 100 at y 2 adds 400.
                    Kwcl(ii - 1) = Kwcl(ii - 1) + (kiL(i - 1)) * Math.Abs(wlocy0(i - 1)) ^ 2
                    ' With that wall, Kwsl gets -200, the coupling between x translation and
                    ' rotation.
                    Kwsl(ii - 1) = Kwsl(ii - 1) - kiL(i - 1) * wlocy0(i - 1)
                Else
                    nod(ii - 1) = nod(ii - 1) + kiL(i - 1)
                    Kwcl(ii - 1) = Kwcl(ii - 1) + (kiL(i - 1)) * Math.Abs(wlocx0(i - 1)) ^ 2
                    Kwcrd(ii - 1) = Kwcrd(ii - 1) + (kiL(i - 1)) * wlocx0(i - 1)
                End If
            Next
            For i = 1 To wno1
                If (MyHouse.getwalldirection(ii + 1, i) = 1) Then
                    ' Upper walls add their torsion about this story's reference to noml, which
                    ' goes on the rotation diagonal of story ii.
                    noml(ii - 1) = noml(ii - 1) + (kiR(i - 1)) * Math.Abs(wlocy1(i - 1)) ^ 2
                    Kwcrl(ii - 1) = Kwcrl(ii - 1) + kiR(i - 1) * wlocy1(i - 1) * ndy(i - 1)
                    Kwsd(ii - 1) = Kwsd(ii - 1) - kiR(i - 1) * wlocy1(i - 1)
                Else
                    noml(ii - 1) = noml(ii - 1) + kiR(i - 1) * Math.Abs(wlocx1(i - 1)) ^ 2
                    Kwcrl(ii - 1) = Kwcrl(ii - 1) + kiR(i - 1) * wlocx1(i - 1) * lndx(i - 1)
                    Kwcd(ii - 1) = Kwcd(ii - 1) + kiR(i - 1) * wlocx1(i - 1)
                End If
            Next
        Next
        ' The top story has no walls above, so only its own walls contribute and the upper-wall
        ' sums stay zero.
        ii = st
        Dim tms0 As Integer
        Dim wlocxs0() As Single, wlocys0() As Single, kisL() As Single
        tms0 = MyHouse.get_WallNo(ii)
        ReDim wlocxs0(CInt(tms0 - 1)), wlocys0(CInt(tms0 - 1)), kisL(CInt(tms0 - 1))
        For i = 1 To tms0
            wlocxs0(i - 1) = MyHouse.getwalllocx(ii, i) - MyHouse.get_CordX(ii)
            wlocys0(i - 1) = MyHouse.getwalllocy(ii, i) - MyHouse.get_CordY(ii)
        Next
        For i = 1 To tms0
            indx = IndexCompact(ii, i)
            kisL(i - 1) = Element(indx).CurrentK()
        Next
        nol(ii - 1) = 0
        nod(ii - 1) = 0
        Kwcl(ii - 1) = 0 : Kwsl(ii - 1) = 0 : Kwcrd(ii - 1) = 0
        For i = 1 To tms0
            If (MyHouse.getwalldirection(ii, i) = 1) Then
                nol(ii - 1) = nol(ii - 1) + kisL(i - 1)
                Kwcl(ii - 1) = Kwcl(ii - 1) + (kisL(i - 1)) * Math.Abs(wlocys0(i - 1)) ^ 2
                Kwsl(ii - 1) = Kwsl(ii - 1) - kisL(i - 1) * wlocys0(i - 1)
            Else
                nod(ii - 1) = nod(ii - 1) + kisL(i - 1)
                Kwcl(ii - 1) = Kwcl(ii - 1) + (kisL(i - 1)) * Math.Abs(wlocxs0(i - 1)) ^ 2
                Kwcrd(ii - 1) = Kwcrd(ii - 1) + (kisL(i - 1)) * wlocxs0(i - 1)
            End If
        Next

        ' Two or more stories use the full banded layout; a single story uses the 3 by 3 form
        ' below.
        If st >= 2 Then
            ReDim K(CInt(st * 3 - 1), CInt(st * 3 - 1))
            ReDim JiL(CInt(st - 1), CInt(st - 1))
            ReDim EiL(CInt(st - 1), CInt(st - 1)), EiR(CInt(st - 1), CInt(st - 1))
            ReDim DiL(CInt(st - 1), CInt(st - 1)), DiR(CInt(st - 1), CInt(st - 1))
            ' Story 1's x diagonal holds its own walls plus those of story 2, the walls connecting
            ' it to the ground and to the floor above.
            JiL(0, 0) = nol(0) + nol(1)
            EiL(0, 0) = nod(0) + nod(1)
            EiR(0, 0) = Kwsl(0) + Kwsd(0)
            EiR(1, 0) = -Kwsd(0)
            DiL(0, 0) = Kwcl(0) + noml(0)
            DiL(0, 1) = -Kwcrl(0)
            DiL(1, 0) = -Kwcrl(0)
            DiR(0, 0) = Kwcrd(0) + Kwcd(0)
            DiR(1, 0) = -Kwcd(0)
            ' Interior rows: the diagonal adds the walls below and above the floor, and the
            ' off-diagonals tie it to the next floor through the upper walls' stiffness.
            For ii = 1 To st - 2
                JiL(ii, ii) = nol(ii) + nol(ii + 1)
                JiL(ii - 1, ii) = -nol(ii)
                JiL(ii, ii - 1) = -nol(ii)
                EiL(ii, ii) = nod(ii) + nod(ii + 1)
                EiL(ii - 1, ii) = -nod(ii)
                EiL(ii, ii - 1) = -nod(ii)
                EiR(ii, ii) = Kwsl(ii) + Kwsd(ii)
                EiR(ii - 1, ii) = -Kwsl(ii)
                EiR(ii + 1, ii) = -Kwsd(ii)
                DiL(ii, ii) = Kwcl(ii) + noml(ii)
                DiL(ii + 1, ii) = -Kwcrl(ii)
                DiL(ii, ii + 1) = -Kwcrl(ii)
                DiR(ii, ii) = Kwcrd(ii) + Kwcd(ii)
                DiR(ii - 1, ii) = -Kwcrd(ii)
                DiR(ii + 1, ii) = -Kwcd(ii)
            Next
            ' The top floor only has the walls beneath it.
            JiL(st - 1, st - 1) = nol(st - 1)
            JiL(st - 2, st - 1) = -nol(st - 1)
            JiL(st - 1, st - 2) = -nol(st - 1)
            EiL(st - 1, st - 1) = nod(st - 1)
            EiL(st - 2, st - 1) = -nod(st - 1)
            EiL(st - 1, st - 2) = -nod(st - 1)
            EiR(st - 1, st - 1) = Kwsl(st - 1)
            EiR(st - 2, st - 1) = -Kwsl(st - 1)
            DiL(st - 1, st - 1) = Kwcl(st - 1)
            DiR(st - 1, st - 1) = Kwcrd(st - 1)
            DiR(st - 2, st - 1) = -Kwcrd(st - 1)
            ' The upper-right coupling blocks are copied transposed into the lower-left, so K is
            ' symmetric.
            For i = 0 To CInt(st - 1)
                For j = 0 To CInt(st - 1)
                    K(i, j) = JiL(i, j)
                    K(st + i, st + j) = EiL(i, j)
                    K(2 * st + i, 2 * st + j) = DiL(i, j)
                    K(i, 2 * st + j) = EiR(i, j)
                    K(st + i, 2 * st + j) = DiR(i, j)
                    K(2 * st + i, j) = EiR(j, i)
                    K(2 * st + i, st + j) = DiR(j, i)
                Next
            Next
        Else
            ' One story: one x wall of k 100 at y 2 gives K(0,0) 100, K(0,2) and K(2,0) -200 and
            ' K(2,2) 400.
            ReDim K(2, 2)
            K(0, 0) = nol(0)
            K(0, 1) = 0
            K(0, 2) = Kwsl(0)
            K(1, 0) = 0
            K(1, 1) = nod(0)
            K(1, 2) = Kwcrd(0)
            K(2, 0) = K(0, 2)
            K(2, 1) = K(1, 2)
            K(2, 2) = Kwcl(0)
        End If
    End Sub
    ''' <summary>
    ''' Returns the restoring force vector (x force, y force, moment per story) from each spring's
    ''' CurrentF. Each story receives the forces of its own walls and the reaction of the walls
    ''' above, with moments taken about its own reference point.
    ''' </summary>
    Private Function AssembleF() As Single(,)
        Dim i, j, ii, jj As Integer
        Dim st As Integer
        Dim TMP(,) As Single
        Dim nwall, nw0, nw1 As Integer
        Dim wNo0, wno1 As Integer
        Dim wlocx0(), wlocy0() As Single, wlocx1(), wlocy1() As Single
        Dim fx, fy, fr As Single
        st = MyHouse.story
        ReDim TMP(CInt(3 * st - 1), 0)
        nw0 = Element(1).GetNf
        ' Walls of story i push on floor i with a positive sign and walls of story i+1 pull back
        ' with a negative sign. With 30 in story 1 and 10 in story 2, floor 1 gets 20.
        For i = 1 To st - 1
            wNo0 = MyHouse.get_WallNo(i)
            wno1 = MyHouse.get_WallNo(i + 1)
            ReDim wlocx0(CInt(wNo0 - 1)), wlocy0(CInt(wNo0 - 1))
            ReDim wlocx1(CInt(wno1 - 1)), wlocy1(CInt(wno1 - 1))
            For ii = 1 To wNo0
                wlocx0(ii - 1) = MyHouse.getwalllocx(i, ii) - MyHouse.get_CordX(i)
                wlocy0(ii - 1) = MyHouse.getwalllocy(i, ii) - MyHouse.get_CordY(i)
            Next
            For ii = 1 To wno1
                ' Upper-wall lever arms are measured from the lower story's reference, the point
                ' about which their reaction acts on this floor.
                wlocx1(ii - 1) = MyHouse.getwalllocx(i + 1, ii) - MyHouse.get_CordX(i)
                wlocy1(ii - 1) = MyHouse.getwalllocy(i + 1, ii) - MyHouse.get_CordY(i)
            Next
            fx = 0.0
            fy = 0.0
            fr = 0.0
            For j = 1 To wNo0
                nwall = IndexCompact(i, j)
                ' An x force F at offset y gives a moment -F·y, and a y force at offset x gives
                ' +F·x, the same sign rule as the stiffness couplings.
                If MyHouse.getwalldirection(i, j) = 1 Then
                    fx = fx + Element(nwall).CurrentF
                    fr = fr - Element(nwall).CurrentF * wlocy0(j - 1)
                Else
                    fy = fy + Element(nwall).CurrentF
                    fr = fr + Element(nwall).CurrentF * wlocx0(j - 1)
                End If
            Next
            For j = 1 To wno1
                nwall = IndexCompact(i + 1, j)
                If MyHouse.getwalldirection(i + 1, j) = 1 Then
                    fx = fx - Element(nwall).CurrentF
                    fr = fr + Element(nwall).CurrentF * wlocy1(j - 1)
                Else
                    fy = fy - Element(nwall).CurrentF
                    fr = fr - Element(nwall).CurrentF * wlocx1(j - 1)
                End If
            Next
            ' Rows match the degree-of-freedom layout: x at i-1, y at st+i-1, moment at 2·st+i-1.
            TMP(i - 1, 0) = fx
            TMP(i + st - 1, 0) = fy
            TMP(i + 2 * st - 1, 0) = fr
        Next
        ' The top story has no walls above, so it gets only its own wall forces.
        i = st
        wNo0 = MyHouse.get_WallNo(i)
        ReDim wlocx0(CInt(wNo0 - 1)), wlocy0(CInt(wNo0 - 1))
        For ii = 1 To wNo0
            wlocx0(ii - 1) = MyHouse.getwalllocx(i, ii) - MyHouse.get_CordX(i)
            wlocy0(ii - 1) = MyHouse.getwalllocy(i, ii) - MyHouse.get_CordY(i)
        Next
        fx = 0.0
        fy = 0.0
        fr = 0.0
        For j = 1 To wNo0
            nwall = IndexCompact(i, j)
            If MyHouse.getwalldirection(i, j) = 1 Then
                fx = fx + Element(nwall).CurrentF
                fr = fr - Element(nwall).CurrentF * wlocy0(j - 1)
            Else
                fy = fy + Element(nwall).CurrentF
                fr = fr + Element(nwall).CurrentF * wlocx0(j - 1)
            End If
        Next
        TMP(i - 1, 0) = fx
        TMP(i + st - 1, 0) = fy
        TMP(i + 2 * st - 1, 0) = fr

        Return TMP

    End Function

    ''' <summary>
    ''' Integrates the motion under ground accelerations ax and ay sampled every Dta, splitting each
    ''' sample interval into substep equal steps. The coefficients match the incremental Newmark
    ''' method with gamma 0.5 and beta alpha. Each substep solves the effective stiffness for the
    ''' displacement increment, updates the springs, and recomputes acceleration from equilibrium
    ''' with the new wall forces. Results are appended after any earlier call's columns, so
    ''' consecutive records continue one history.
    ''' </summary>
    Public Sub AnalysisNB(ByRef ax() As Single, ByRef ay() As Single, ByVal Dta As Single, ByVal Dratio As Single, ByVal substep As Integer, ByRef ob As System.Windows.Forms.ProgressBar, ByVal WriteElement As Boolean)
        Dim i, j As Integer
        Dim localN As Integer
        EqDt = Dta
        DeltaT = Dta / substep
        Dim AveragingN As Integer
        Dim alpha As Single
        Dim Mh(,), Kh(,), rhsh(,), Kaph(,), Cah(,) As Single
        Dim deltaF As Single, Pt1(,), ddX(,), dth1(,), thx(,), rhsa(,) As Single
        Dim pt(,), Dtx(,), gr(,), tF(,) As Single
        Dim dpt1, dpt2 As Single
        Dim ks, nan, iL As Integer
        Dim st As Integer
        Dim Ptx(,), Dpx(,) As Single
        st = MyHouse.story   'number of story
        ' Samples run from ax(0) to ax(localN), giving localN intervals; ay must have at least as
        ' many entries.
        localN = CInt(UBound(ax))
        ob.Minimum = 0
        ob.Maximum = localN
        ob.Value = 0
        ' ReDim Preserve can grow the last dimension, so columns from earlier calls are kept and
        ' this record fills the new ones.
        totalN = totalN + localN
        ReDim Preserve HouseX(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseV(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseA(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseF(CInt(st * 3 - 1), totalN)
        ' With alpha 0.25 the C term of Cah below vanishes, because 1 - 0.25/0.25 is 0.
        alpha = 0.25
        st = MyHouse.story
        ' M and K must exist before AssembleC, which builds C from both; C is not rebuilt later in
        ' this call even though K is.
        AssembleM()
        AssembleK()  'matrix K
        AssembleC(Dratio)
        ReDim Kaph(CInt(3 * st - 1), CInt(3 * st - 1)), Mh(CInt(3 * st - 1), CInt(3 * st - 1)), Kh(CInt(3 * st - 1), CInt(3 * st - 1)), Cah(CInt(3 * st - 1), CInt(3 * st - 1))
        ReDim thx(CInt(3 * st - 1), 0), dth1(CInt(3 * st - 1), 0), pt(CInt(3 * st - 1), 0), Pt1(CInt(3 * st - 1), 0), Dtx(CInt(3 * st - 1), 0)
        ReDim tF(CInt(3 * st - 1), 0), rhsa(CInt(3 * st - 1), 0), ddX(CInt(3 * st - 1), 0), gr(CInt(3 * st - 1), 0), rhsh(CInt(3 * st - 1), 0)
        ' Mh scales the mass and damping into the effective stiffness, and Kh and Cah weight the
        ' previous velocity and acceleration in the increment's right-hand side.
        For i = 0 To CInt(3 * st - 1)
            For j = 0 To CInt(3 * st - 1)
                Mh(i, j) = M(i, j) / alpha / DeltaT / DeltaT + C(i, j) / 2.0! / alpha / DeltaT
                Kh(i, j) = M(i, j) / alpha / DeltaT + C(i, j) / 2.0! / alpha
                Cah(i, j) = M(i, j) / 2.0! / alpha - C(i, j) * DeltaT * (1 - 0.25 / alpha)
            Next
        Next

        ' Velocity increment factors: dpt1 = 1/(2·alpha·DeltaT), dpt2 = 1/(2·alpha) and deltaF =
        ' DeltaT·(1 - 1/(4·alpha)), which is 0 when alpha is 0.25.
        dpt1 = 0.5 / alpha / DeltaT
        dpt2 = 1 / alpha / 2.0!
        deltaF = DeltaT * (1 - 1 / alpha / 4.0!)
        Dim TempX(), TempY() As Single
        Dim DeltaTax, DeltaTay As Single
        ReDim TempX(substep), TempY(substep)
        GroundAxMax = 0.0! : GroundAyMax = 0.0!
        ' Window length in samples; AveragingT 0.2 with Dta 0.005 gives a quotient near 40 and
        ' about 41 samples, and since Fix truncates, a quotient just under 40 gives 40.
        AveragingN = 1 + Fix(AveragingT / EqDt)
        ' One pass per ground sample interval; the progress bar moves once per sample.
        For i = 1 To UBound(ax)
            GroundAxMax = Math.Max(GroundAxMax, Math.Abs(ax(i)))
            GroundAyMax = Math.Max(GroundAyMax, Math.Abs(ay(i)))
            ob.Value = i
            ob.Refresh()
            ' Linear interpolation between two samples: with substep 4, ks 2 lands halfway since
            ' DeltaT/Dta is 1/4.
            For ks = 0 To substep
                TempX(ks) = ax(i - 1) + (ax(i) - ax(i - 1)) * ks * DeltaT / Dta
                TempY(ks) = ay(i - 1) + (ay(i) - ay(i - 1)) * ks * DeltaT / Dta
            Next
            For ks = 0 To substep - 1
                DeltaTax = TempX(ks + 1) - TempX(ks)
                DeltaTay = TempY(ks + 1) - TempY(ks)
                Dim lkj As Integer
                ' Ground acceleration at the end of the substep fills every x row and every y row;
                ' rotation rows stay zero.
                ReDim Ptx(CInt(st * 3 - 1), 0), Dpx(CInt(st * 3 - 1), 0)
                For lkj = 1 To st
                    Ptx(lkj - 1, 0) = TempX(ks + 1)
                    Ptx(st + lkj - 1, 0) = TempY(ks + 1)
                    Dpx(lkj - 1, 0) = DeltaTax
                    Dpx(st + lkj - 1, 0) = DeltaTay
                Next
                ' The load M·ag is formed at each substep end and the increment Dtx is its change
                ' since the previous substep.
                pt = Module_matrix.FunMultiple(M, Ptx)
                For iL = 0 To CInt(3 * st - 1)
                    Dtx(iL, 0) = pt(iL, 0) - Pt1(iL, 0)
                Next
                ' Pt1 starts at zero from ReDim, so the first increment equals the whole load at
                ' the end of the first substep.
                For iL = 0 To CInt(3 * st - 1)
                    Pt1(iL, 0) = pt(iL, 0)
                Next
                ' Rebuilt every substep because AssembleK at the end of the previous substep
                ' changed K.
                For iL = 0 To CInt(3 * st - 1)
                    For nan = 0 To CInt(3 * st - 1)
                        Kaph(iL, nan) = K(iL, nan) + Mh(iL, nan)
                    Next
                Next
                ' Right-hand side = load increment + Kh·past velocity + Cah·past acceleration.
                gr = Module_matrix.FunMultiple(Kh, PastV)
                For iL = 0 To CInt(3 * st - 1)
                    rhsh(iL, 0) = Dtx(iL, 0) + gr(iL, 0)
                Next
                gr = Module_matrix.FunMultiple(Cah, PastA)
                For iL = 0 To CInt(3 * st - 1)
                    Dtx(iL, 0) = rhsh(iL, 0) + gr(iL, 0)
                Next
                ' If the solver returns Nothing the step is taken with a zero displacement
                ' increment instead of stopping the analysis.
                thx = Module_matrix.FunLinearSolver(CInt(3 * st), Kaph, Dtx)
                If thx Is Nothing Then
                    'Linear solver failure trap, set response = 0
                    ReDim thx(CInt(3 * st - 1), 0)
                End If
                For nan = 0 To CInt(3 * st - 1)
                    ' Newmark velocity increment from the displacement increment and the previous
                    ' velocity and acceleration.
                    dth1(nan, 0) = dpt1 * thx(nan, 0) - dpt2 * PastV(nan, 0) + deltaF * PastA(nan, 0)
                Next
                For nan = 0 To CInt(3 * st - 1)
                    CurrentX(nan, 0) = pastX(nan, 0) + thx(nan, 0)
                    CurrentV(nan, 0) = PastV(nan, 0) + dth1(nan, 0)
                Next
                ' Springs must see the new deformation before AssembleF reads their forces.
                UpdateSpring(CurrentX, CurrentV)

                ' Acceleration is solved from equilibrium, M·a = p - F - C·v, using the springs'
                ' actual forces, instead of being integrated from the increments.
                tF = AssembleF()
                For nan = 0 To CInt(3 * st - 1)
                    rhsh(nan, 0) = pt(nan, 0) - tF(nan, 0)
                Next
                gr = Module_matrix.FunMultiple(C, CurrentV)
                For nan = 0 To CInt(3 * st - 1)
                    rhsa(nan, 0) = rhsh(nan, 0) - gr(nan, 0)
                Next
                CurrentA = Module_matrix.FunLinearSolver(CInt(3 * st), M, rhsa)

                If CurrentA Is Nothing Then
                    'Linear solver failure trap, set response = 0
                    ReDim CurrentA(CInt(3 * st - 1), 0)
                End If

                ' Tangents after this substep become the stiffness for the next one, then the end
                ' state becomes the next start state.
                AssembleK()
                For nan = 0 To CInt(3 * st - 1)
                    pastX(nan, 0) = CurrentX(nan, 0)
                    PastV(nan, 0) = CurrentV(nan, 0)
                    PastA(nan, 0) = CurrentA(nan, 0)
                Next

            Next

            ' Summing from the top turns AssembleF's net floor forces into each story's total wall
            ' force; net floor forces 20 and 10 become 30 and 10. Only the last substep's forces
            ' are recorded.
            For j = st - 2 To 0 Step -1
                tF(j, 0) = tF(j, 0) + tF(j + 1, 0)
                tF(st + j, 0) = tF(st + j, 0) + tF(st + j + 1, 0)
                tF(2 * st + j, 0) = tF(2 * st + j, 0) + tF(2 * st + j + 1, 0)
            Next
            For nan = 0 To CInt(3 * st - 1)
                ' Column totalN - localN + i continues after earlier calls: a first call of 1000
                ' intervals fills 1 to 1000, and a second of 500 fills 1001 to 1500.
                HouseX(nan, totalN - localN + i) = CurrentX(nan, 0)
                HouseV(nan, totalN - localN + i) = CurrentV(nan, 0)
                ' The last substep's ground acceleration is subtracted from the x and y rows;
                ' rotation rows of Ptx are zero.
                HouseA(nan, totalN - localN + i) = CurrentA(nan, 0) - Ptx(nan, 0)
                HouseF(nan, totalN - localN + i) = tF(nan, 0)
                ' ddX is a running window sum that starts at zero in every call; once more than
                ' AveragingN samples are in, the sample AveragingN columns back is removed,
                ' leaving exactly AveragingN terms.
                ddX(nan, 0) = ddX(nan, 0) + (CurrentA(nan, 0) - Ptx(nan, 0))

                If i > AveragingN Then
                    ddX(nan, 0) = ddX(nan, 0) - HouseA(nan, totalN - localN + i - AveragingN)
                End If

                ' Running maxima of absolute values, kept since the last InitializeElement or
                ' Repair.
                MhouseX(nan, 0) = CSng(IIf((MhouseX(nan, 0) > Math.Abs(CurrentX(nan, 0))), MhouseX(nan, 0), Math.Abs(CurrentX(nan, 0))))
                ' Indices 0, st and 2·st are story 1 of each block, which has no story below, so
                ' its own value is its drift.
                If Not nan = 0 And Not nan = st And Not nan = 2 * st Then
                    MhouseDX(nan, 0) = Math.Max(MhouseDX(nan, 0), Math.Abs(CurrentX(nan, 0) - CurrentX(nan - 1, 0)))
                Else
                    MhouseDX(nan, 0) = Math.Max(MhouseDX(nan, 0), Math.Abs(CurrentX(nan, 0)))
                End If
                MhouseF(nan, 0) = CSng(IIf((MhouseF(nan, 0) > Math.Abs(tF(nan, 0))), MhouseF(nan, 0), Math.Abs(tF(nan, 0))))
                MhouseA(nan, 0) = Math.Max(Math.Abs(CurrentA(nan, 0)), MhouseA(nan, 0))
                ' The window sum is divided by AveragingN even before the window fills, so early
                ' means are scaled down.
                MavhouseA(nan, 0) = Math.Max(MavhouseA(nan, 0), Math.Abs(ddX(nan, 0)) / AveragingN)
            Next

            ' Element histories are written only on request and only once per ground sample, so
            ' SaveHys can later find them missing.
            If WriteElement Then
                UpdateVXF(CurrentX, CurrentV)
                UpdateAK(CurrentA)
            End If

        Next


        ' Time entries follow the history columns just added.
        ExtendTime(Dta)

    End Sub
    ''' <summary>
    ''' Adds one time entry per new HouseX column, each Dta after the previous; with TheTime up to
    ''' index 1000 and HouseX up to 1500, entries 1001 to 1500 are filled.
    ''' </summary>
    Private Sub ExtendTime(ByVal Dta As Single)
        Dim kend As Integer = UBound(TheTime)
        Dim lastN As Integer = UBound(HouseX, 2)
        ReDim Preserve TheTime(CInt(lastN))
        For ks As Integer = kend + 1 To lastN
            TheTime(ks) = TheTime(ks - 1) + Dta
        Next
    End Sub
    ''' <summary>
    ''' Writes the time histories of each story's raw x, y and rotation at the reference point, and
    ''' optionally story forces, overwriting Fname.
    ''' </summary>
    Public Sub OutputGlo_old(ByVal Fname As String, ByVal incForce As Boolean)
        Dim StormSaveGloStream As New System.IO.StreamWriter(Fname, False)
        Dim htm, ntn As Integer
        StormSaveGloStream.WriteLine(Fname)
        StormSaveGloStream.WriteLine("Global results of the analysis " & Date.Now & " :")
        ' The gravity value only selects which unit label is printed.
        If PubSpace.Gravity < 100.0! Then
            StormSaveGloStream.WriteLine("Unit system (SI): m,N,sec")
        Else
            StormSaveGloStream.WriteLine("Unit system (US): inch,lb,sec")
        End If

        StormSaveGloStream.WriteLine("Displacement output-------------------------------------------")
        Dim st As Integer = StoryNumber()
        Dim tn As Integer = RecordLength()
        StormSaveGloStream.Write(" Time (sec)  ")
        For htm = 1 To st
            StormSaveGloStream.Write("Story" & CStr(htm) & "   X       y       R     ")
        Next
        StormSaveGloStream.WriteLine()
        ' Starts at column 1 and skips the initial zero column.
        For htm = 1 To tn - 1
            StormSaveGloStream.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 1 To st
                StormSaveGloStream.Write(Format(GetRecordX(ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordX(st + ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordX(2 * st + ntn - 1, htm), "e6") & "  ")
            Next
            StormSaveGloStream.WriteLine()
        Next
        If incForce Then
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine("Force output------------------------------")
            StormSaveGloStream.Write(" Time (sec)  ")
            For htm = 1 To st
                StormSaveGloStream.Write("Story" & CStr(htm) & "   X       y       R     ")
            Next
            StormSaveGloStream.WriteLine()
            For htm = 1 To tn - 1
                StormSaveGloStream.Write(Format(TheTime(htm), "e4") & "   ")
                For ntn = 1 To st
                    StormSaveGloStream.Write(Format(GetRecordF(ntn - 1, htm), "e6") & "  " & _
                    Format(GetRecordF(st + ntn - 1, htm), "e6") & "  " & _
                    Format(GetRecordF(2 * st + ntn - 1, htm), "e6") & "  ")
                Next
                StormSaveGloStream.WriteLine()
            Next
        End If
        StormSaveGloStream.Close()
        StormSaveGloStream = Nothing
    End Sub

    ''' <summary>
    ''' Same as OutputGlo_old except that x and y are moved from the reference point to the centroid
    ''' of each story.
    ''' </summary>
    Public Sub OutputGlo(ByVal Fname As String, ByVal incForce As Boolean)
        Dim StormSaveGloStream As New System.IO.StreamWriter(Fname, False)
        Dim htm, ntn As Integer
        StormSaveGloStream.WriteLine(Fname)
        StormSaveGloStream.WriteLine("Global results of the analysis " & Date.Now & " :")
        If PubSpace.Gravity < 100.0! Then
            StormSaveGloStream.WriteLine("Unit system (SI): m,N,sec")
        Else
            StormSaveGloStream.WriteLine("Unit system (US): inch,lb,sec")
        End If

        StormSaveGloStream.WriteLine("Displacement output-------------------------------------------")
        Dim st As Integer = StoryNumber()
        Dim tn As Integer = RecordLength()
        StormSaveGloStream.Write(" Time (sec)  ")
        For htm = 1 To st
            StormSaveGloStream.Write("Story" & CStr(htm) & "   X       y       R     ")
        Next
        StormSaveGloStream.WriteLine()
        Dim centerX As Single, centerY As Single, trueX As Single, trueY As Single, trueR As Single
        For htm = 1 To tn - 1
            StormSaveGloStream.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 1 To st
                centerX = GetCentroidDx(ntn)
                centerY = GetCentroidDy(ntn)
                'Correct the Rigid body movement caused rotation. 
                trueX = GetRecordX(ntn - 1, htm)
                trueY = GetRecordX(st + ntn - 1, htm)
                trueR = GetRecordX(2 * st + ntn - 1, htm)
                ' Small-rotation shift: a centroid 2 to the right of the reference (centerX 2) and
                ' rotation 0.01 adds 0.02 to y; centerY with the opposite sign changes x.
                StormSaveGloStream.Write(Format(trueX - centerY * trueR, "e6") & "  " & _
                                         Format(trueY + centerX * trueR, "e6") & "  " & _
                                         Format(trueR, "e6") & "  ")
            Next
            StormSaveGloStream.WriteLine()
        Next
        If incForce Then
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine("Force output------------------------------")
            StormSaveGloStream.Write(" Time (sec)  ")
            For htm = 1 To st
                StormSaveGloStream.Write("Story" & CStr(htm) & "   X       y       R     ")
            Next
            StormSaveGloStream.WriteLine()
            For htm = 1 To tn - 1
                StormSaveGloStream.Write(Format(TheTime(htm), "e4") & "   ")
                For ntn = 1 To st
                    StormSaveGloStream.Write(Format(GetRecordF(ntn - 1, htm), "e6") & "  " & _
                    Format(GetRecordF(st + ntn - 1, htm), "e6") & "  " & _
                    Format(GetRecordF(2 * st + ntn - 1, htm), "e6") & "  ")
                Next
                StormSaveGloStream.WriteLine()
            Next
        End If
        StormSaveGloStream.Close()
        StormSaveGloStream = Nothing
    End Sub

    ''' <summary>
    ''' Writes the drift and force history of every wall, story by story, from the springs' stored
    ''' histories; these exist only if the analysis ran with WriteElement.
    ''' </summary>
    Public Sub OutputHys(ByVal Fname As String)
        Dim i, j, im As Integer
        Dim StormSaveGloStream As New System.IO.StreamWriter(Fname, False)

        StormSaveGloStream.WriteLine("Wall hysteresis results of the analysis " & Date.Now & " :")
        If PubSpace.Gravity < 100.0! Then
            StormSaveGloStream.WriteLine("Unit system (SI): m,N,sec")
        Else
            StormSaveGloStream.WriteLine("Unit system (US): inch,lb,sec")
        End If
        StormSaveGloStream.WriteLine("The wall hysteresis------------------------------")
        Dim st As Integer = StoryNumber()
        Dim tn As Integer = RecordLength()
        Dim wn As Integer
        For i = 1 To st
            StormSaveGloStream.WriteLine("the walls in story-" & CStr(i))
            wn = MyHouse.get_WallNo(i)
            StormSaveGloStream.Write(" Time (sec)  ")
            For j = 1 To wn
                StormSaveGloStream.Write("Drift-Wall" & CStr(j) & "    " & "Force-wall" & CStr(j) & "    ")
            Next
            StormSaveGloStream.WriteLine()
            For im = 1 To tn - 1
                StormSaveGloStream.Write(Format(TheTime(im), "e4") & "   ")
                For j = 1 To wn
                    StormSaveGloStream.Write(Format(GetHysX(i, j, im), "e6") & "   " & Format(GetHysF(i, j, im), "e6") & "   ")
                Next
                StormSaveGloStream.WriteLine()
            Next
            StormSaveGloStream.WriteLine()
            StormSaveGloStream.WriteLine()
        Next
        StormSaveGloStream.Close()
        StormSaveGloStream = Nothing

    End Sub
    ''' <summary>
    ''' Turns the global displacements and velocities into each wall's deformation and rate and
    ''' hands them to Update with DeltaT. Story 1 uses its absolute motion and upper stories use the
    ''' difference to the story below. An x wall at offset y from its story reference moves by Δx -
    ''' θ·y + θbelow·ybelow; a y wall moves by Δy + θ·x - θbelow·xbelow.
    ''' </summary>
    Private Sub UpdateSpring(ByRef GlobalX(,) As Single, ByRef GlobalV(,) As Single)
        Dim ii, jj, Alst, Blst As Integer
        Dim st As Integer
        Dim nwall As Integer
        Dim TmpWcox() As Single, tmpWcoy() As Single
        Dim TmpdWcx() As Single, TmpdWcy() As Single
        Dim AlphaX() As Single
        Dim vAlphaX() As Single, Nf As Integer
        Dim nx As Integer
        st = MyHouse.story
        ReDim AlphaX(CInt(3 * st - 1))
        ReDim vAlphaX(CInt(3 * st - 1))
        For ii = 0 To CInt(3 * st - 1)
            AlphaX(ii) = GlobalX(ii, 0)
            vAlphaX(ii) = GlobalV(ii, 0)
        Next
        nx = Element(1).GetNx

        For Alst = 1 To st
            Dim wNo As Integer
            wNo = MyHouse.get_WallNo(Alst)
            ReDim TmpWcox(CInt(wNo - 1)), tmpWcoy(CInt(wNo - 1)), TmpdWcx(CInt(wNo - 1)), TmpdWcy(CInt(wNo - 1))
            For Blst = 1 To wNo
                TmpWcox(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst)
                tmpWcoy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst)
                If Alst > 1 Then TmpdWcx(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst - 1)
                If Alst > 1 Then TmpdWcy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst - 1)
            Next
            Dim ALX(), ALY(), vALX(), vALY() As Single
            ReDim ALX(2), vALX(2), ALY(2), vALY(2)
            ' Story 1 sits on the ground, so the rotation below (ALY) is zero; the lower-offset
            ' arrays are not filled for it.
            If Alst = 1 Then
                ALX(0) = AlphaX(Alst - 1)
                ALX(1) = AlphaX(st + Alst - 1)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = 0.0!
                vALX(0) = vAlphaX(Alst - 1)
                vALX(1) = vAlphaX(st + Alst - 1)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = 0.0!

            Else
                ' Translations are differences between this story and the one below; ALY holds the
                ' rotation of the story below.
                ALX(0) = AlphaX(Alst - 1) - AlphaX(Alst - 2)
                ALX(1) = AlphaX(st + Alst - 1) - AlphaX(st + Alst - 2)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = AlphaX(2 * st + Alst - 2)
                vALX(0) = vAlphaX(Alst - 1) - vAlphaX(Alst - 2)
                vALX(1) = vAlphaX(st + Alst - 1) - vAlphaX(st + Alst - 2)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = vAlphaX(2 * st + Alst - 2)

            End If
            ' Example for story 1: an x wall at y 3 with x 0.01 and θ 0.002 deforms 0.01 - 0.006 =
            ' 0.004.
            For Blst = 1 To wNo
                nwall = IndexCompact(Alst, Blst)
                If MyHouse.getwalldirection(Alst, Blst) = 1 Then
                    'in x direction
                    Element(nwall).Update(ALX(0) - (ALX(2) * tmpWcoy(Blst - 1) - ALY(2) * TmpdWcy(Blst - 1)), vALX(0) - (vALX(2) * tmpWcoy(Blst - 1) - vALY(2) * TmpdWcy(Blst - 1)), DeltaT)
                Else
                    'in Y direction
                    Element(nwall).Update(ALX(1) + (ALX(2) * TmpWcox(Blst - 1) - ALY(2) * TmpdWcx(Blst - 1)), vALX(1) + (vALX(2) * TmpWcox(Blst - 1) - vALY(2) * TmpdWcx(Blst - 1)), DeltaT)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Uses the same kinematics as UpdateSpring but passes the wall deformation and velocity to
    ''' UpdateX and UpdateV and the current force to UpdateF instead of calling Update; AnalysisNB
    ''' calls it once per ground sample when WriteElement is set, and Pushover calls it once per
    ''' target point.
    ''' </summary>
    Private Sub UpdateVXF(ByRef GlobalX(,) As Single, ByRef GlobalV(,) As Single)
        Dim ii, jj, Alst, Blst As Integer
        Dim st As Integer
        Dim nwall As Integer
        Dim TmpWcox() As Single, tmpWcoy() As Single
        Dim TmpdWcx() As Single, TmpdWcy() As Single
        Dim AlphaX() As Single
        Dim vAlphaX() As Single, Nf As Integer
        Dim nx As Integer
        st = MyHouse.story
        ReDim AlphaX(CInt(3 * st - 1))
        ReDim vAlphaX(CInt(3 * st - 1))
        For ii = 0 To CInt(3 * st - 1)
            AlphaX(ii) = GlobalX(ii, 0)
            vAlphaX(ii) = GlobalV(ii, 0)
        Next
        nx = Element(1).GetNx

        For Alst = 1 To st
            Dim wNo As Integer
            wNo = MyHouse.get_WallNo(Alst)
            ReDim TmpWcox(CInt(wNo - 1)), tmpWcoy(CInt(wNo - 1)), TmpdWcx(CInt(wNo - 1)), TmpdWcy(CInt(wNo - 1))
            For Blst = 1 To wNo
                TmpWcox(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst)
                tmpWcoy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst)
                If Alst > 1 Then TmpdWcx(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst - 1)
                If Alst > 1 Then TmpdWcy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst - 1)
            Next
            Dim ALX(), ALY(), vALX(), vALY() As Single
            ReDim ALX(2), vALX(2), ALY(2), vALY(2)
            If Alst = 1 Then
                ALX(0) = AlphaX(Alst - 1)
                ALX(1) = AlphaX(st + Alst - 1)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = 0.0!
                vALX(0) = vAlphaX(Alst - 1)
                vALX(1) = vAlphaX(st + Alst - 1)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = 0.0!

            Else
                ALX(0) = AlphaX(Alst - 1) - AlphaX(Alst - 2)
                ALX(1) = AlphaX(st + Alst - 1) - AlphaX(st + Alst - 2)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = AlphaX(2 * st + Alst - 2)
                vALX(0) = vAlphaX(Alst - 1) - vAlphaX(Alst - 2)
                vALX(1) = vAlphaX(st + Alst - 1) - vAlphaX(st + Alst - 2)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = vAlphaX(2 * st + Alst - 2)

            End If
            For Blst = 1 To wNo
                nwall = IndexCompact(Alst, Blst)
                If MyHouse.getwalldirection(Alst, Blst) = 1 Then
                    'in x direction
                    Element(nwall).UpdateX(ALX(0) - (ALX(2) * tmpWcoy(Blst - 1) - ALY(2) * TmpdWcy(Blst - 1)))
                    Element(nwall).UpdateV(vALX(0) - (vALX(2) * tmpWcoy(Blst - 1) - vALY(2) * TmpdWcy(Blst - 1)))
                Else
                    'in Y direction
                    Element(nwall).UpdateX(ALX(1) + (ALX(2) * TmpWcox(Blst - 1) - ALY(2) * TmpdWcx(Blst - 1)))
                    Element(nwall).UpdateV(vALX(1) + (vALX(2) * TmpWcox(Blst - 1) - vALY(2) * TmpdWcx(Blst - 1)))
                End If
                ' Records the force already computed by the last Update call.
                Element(nwall).UpdateF(Element(nwall).CurrentF)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Applies the UpdateSpring kinematics to the acceleration vector for each wall through
    ''' UpdateA, then passes each spring's CurrentK to UpdateK.
    ''' </summary>
    Private Sub UpdateAK(ByRef GlobalA(,) As Single)
        Dim ii, jj, Alst, Blst As Integer
        Dim st As Integer
        Dim nwall As Integer
        Dim TmpWcox() As Single, tmpWcoy() As Single
        Dim TmpdWcx() As Single, TmpdWcy() As Single
        Dim AlphaA() As Single
        Dim st0 As Integer
        Dim kout As Single
        st = MyHouse.story
        ReDim AlphaA(CInt(3 * st - 1))
        For ii = 0 To CInt(3 * st - 1)
            AlphaA(ii) = GlobalA(ii, 0)
        Next
        st0 = Element(1).GetNa
        For Alst = 1 To st
            Dim wNo As Integer
            wNo = MyHouse.get_WallNo(Alst)
            ReDim TmpWcox(CInt(wNo - 1)), tmpWcoy(CInt(wNo - 1)), TmpdWcx(CInt(wNo - 1)), TmpdWcy(CInt(wNo - 1))
            For Blst = 1 To wNo
                TmpWcox(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst)
                tmpWcoy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst)
                If Alst > 1 Then TmpdWcx(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_CordX(Alst - 1)
                If Alst > 1 Then TmpdWcy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_CordY(Alst - 1)
            Next
            Dim ALX(), ALY() As Single
            ReDim ALX(2), ALY(2)

            If Alst = 1 Then
                ALX(0) = AlphaA(Alst - 1)
                ALX(1) = AlphaA(st + Alst - 1)
                ALX(2) = AlphaA(2 * st + Alst - 1)
                ALY(2) = 0.0!
            Else
                ALX(0) = AlphaA(Alst - 1) - AlphaA(Alst - 2)
                ALX(1) = AlphaA(st + Alst - 1) - AlphaA(st + Alst - 2)
                ALX(2) = AlphaA(2 * st + Alst - 1)
                ALY(2) = AlphaA(2 * st + Alst - 2)

            End If
            For Blst = 1 To wNo
                nwall = IndexCompact(Alst, Blst)
                If MyHouse.getwalldirection(Alst, Blst) = 1 Then
                    'in x direction
                    Element(nwall).UpdateA(ALX(0) - (ALX(2) * tmpWcoy(Blst - 1) - ALY(2) * TmpdWcy(Blst - 1)))
                Else
                    'in Y direction
                    Element(nwall).UpdateA(ALX(1) + (ALX(2) * TmpWcox(Blst - 1) - ALY(2) * TmpdWcx(Blst - 1)))
                End If
                kout = Element(nwall).CurrentK
                Element(nwall).UpdateK(kout)

            Next
        Next


    End Sub
    ''' <summary>
    ''' Fills C entry by entry as 2·ratio·sqrt(|M·K|) of the matching M and K entries, not as a
    ''' matrix square root. Entries are zero where M or K is zero, and the Abs makes every entry
    ''' non-negative. With M 100, K 400 and ratio 0.05, the entry is 0.1·200 = 20.
    ''' </summary>
    Private Sub AssembleC(ByVal Dratio As Single)
        Dim i, j As Integer
        Dim st As Integer
        Dim ratio As Single
        st = MyHouse.story
        ReDim C(CInt(3 * st - 1), CInt(3 * st - 1))
        ratio = Dratio
        For i = 0 To CInt(3 * st - 1)
            For j = 0 To CInt(3 * st - 1)
                C(i, j) = ratio * 2.0! * Math.Sqrt(Math.Abs(M(i, j) * K(i, j)))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Plots one history against time with fixed limits of ±1.05 times the recorded maximum; id 0
    ''' to 2 choose x, y or rotation displacement and 3 to 5 the same for force.
    ''' </summary>
    Public Sub ResPlot_old(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
        Dim i, j As Integer
        Dim force As Boolean = False
        ' Ids above 5 show a message and draw nothing.
        If id > 5 Then
            System.Windows.Forms.MessageBox.Show("Error trapped in Full3dof.resplot, unrecognized ID!", "Contact developer")
            Exit Sub
        End If
        If id > 2 Then
            id = id - 3
            force = True
        End If
        ' Row of that component for 1-based story st; with 3 stories, id 1 and story 2 give row 4.
        j = id * MyHouse.story + st - 1
        Dim n As Integer = UBound(HouseX, 2)
        Dim Xmax As Single
        Dim vxv(), vyv() As Single
        ReDim vxv(n), vyv(n)
        If force Then
            Xmax = MhouseF(j, 0)
            For i = 0 To n
                vxv(i) = TheTime(i)
                vyv(i) = HouseF(j, i)
            Next
        Else
            Xmax = MhouseX(j, 0)
            For i = 0 To n
                vxv(i) = TheTime(i)
                vyv(i) = HouseX(j, i)
            Next
        End If
        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.White)
        LpPlot(ob, myPen, vxv, vyv, 0, TheTime(n), CSng(-1.05 * Xmax), CSng(1.05 * Xmax))
    End Sub


    ''' <summary>
    ''' Like ResPlot_old, but x and y displacements are shifted from the reference point to the
    ''' story centroid before plotting, and the axis limits are left to LpSimplePlot.
    ''' </summary>
    Public Sub ResPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
        Dim i, j As Integer
        Dim force As Boolean = False
        Dim csngCentrox, csngCentroiy As Single
        csngCentrox = GetCentroidDx(st)
        csngCentroiy = GetCentroidDy(st)
        If id > 5 Then
            System.Windows.Forms.MessageBox.Show("Error trapped in Full3dof.resplot, unrecognized ID!", "Contact developer")
            Exit Sub
        End If
        If id > 2 Then
            id = id - 3
            force = True
        End If
        j = id * MyHouse.story + st - 1
        Dim n As Integer = UBound(HouseX, 2)
        Dim Xmax As Single
        Dim vxv(), vyv() As Single
        ReDim vxv(n), vyv(n)
        If force Then
            Xmax = MhouseF(j, 0)
            For i = 0 To n
                vxv(i) = TheTime(i)
                vyv(i) = HouseF(j, i)
            Next
        Else
            Xmax = MhouseX(j, 0)
            If id = 2 Then
                For i = 0 To n
                    vxv(i) = TheTime(i)
                    vyv(i) = HouseX(j, i)
                Next
            End If
            If id = 1 Then
                'y response showing is requested
                'correct the true y response caused by rigid body movement
                For i = 0 To n
                    vxv(i) = TheTime(i)
                    ' j + story is the rotation row when j is a y row; this is the same y
                    ' correction as OutputGlo.
                    vyv(i) = HouseX(j, i) + HouseX(j + MyHouse.story, i) * csngCentrox
                Next
            End If
            If id = 0 Then
                'x response showing is requested
                'correct the true x response caused by rigid body movement
                For i = 0 To n
                    vxv(i) = TheTime(i)
                    ' j + 2·story is the rotation row when j is an x row.
                    vyv(i) = HouseX(j, i) - HouseX(j + 2 * MyHouse.story, i) * csngCentroiy
                Next
            End If
        End If
        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.White)
        LpSimplePlot(ob, myPen, vxv, vyv)
    End Sub

    ''' <summary>
    ''' Reads GetK(1) of the spring at a compact index and converts it to Integer with CInt.
    ''' </summary>
    Public Function getwallk(ByVal indx As Integer) As Integer
        Dim ktmp As Integer
        ktmp = CInt(Element(indx).GetK(1))
        getwallk = ktmp
    End Function
    ''' <summary>
    ''' Plots the recorded force against deformation history of one wall, taking the point count
    ''' from GetNx.
    ''' </summary>
    Public Sub HysPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
        Dim npt As Integer
        Dim nwall As Integer
        Dim Fmax, Xmax As Single
        Dim vxv(), vyv() As Single
        Dim kp As Integer
        Dim MyPen As System.Drawing.Pen
        nwall = IndexCompact(st, w)
        npt = Element(nwall).GetNx
        ReDim vxv(CInt(npt - 1)), vyv(CInt(npt - 1))
        Xmax = CSng(IIf((Math.Abs(Element(nwall).GetMinX) > Element(nwall).GetMaxX), Math.Abs(Element(nwall).GetMinX), Element(nwall).GetMaxX))
        Fmax = CSng(IIf((Math.Abs(Element(nwall).GetMinF) > Element(nwall).GetMaxF), Math.Abs(Element(nwall).GetMinF), Element(nwall).GetMaxF))
        For kp = 0 To CInt(npt - 1)
            vxv(kp) = Element(nwall).GetX(kp + 1)
            vyv(kp) = Element(nwall).GetF(kp + 1)
        Next

        MyPen = New System.Drawing.Pen(System.Drawing.Color.White)
        LpSimplePlot(ob, MyPen, vxv, vyv)

    End Sub
    ''' <summary>
    ''' Appends the wall's recorded deformation and force pairs under a header line, so repeated
    ''' calls stack in one file.
    ''' </summary>
    Public Sub HysOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
        Dim StormSaveGloStream As System.IO.StreamWriter
        Dim nwall As Integer
        nwall = IndexCompact(st, w)
        Dim Xmax, Fmax, vxv(), vyv() As Single
        Dim i, npt As Integer
        npt = Element(nwall).GetNx
        ReDim vxv(CInt(npt - 1)), vyv(CInt(npt - 1))
        For i = 0 To CInt(npt - 1)
            vxv(i) = Element(nwall).GetX(i + 1)
            vyv(i) = Element(nwall).GetF(i + 1)
        Next
        StormSaveGloStream = New System.IO.StreamWriter(outname, True)
        StormSaveGloStream.WriteLine("Wall hysteresis: story(" & CStr(st) & ") Wall(" & CStr(w) & "):")
        For i = 0 To CInt(npt - 1)
            StormSaveGloStream.WriteLine(Format(vxv(i), "e4") & vbTab & Format(vyv(i), "e4"))
        Next
        StormSaveGloStream.Close()
        StormSaveGloStream = Nothing
    End Sub
    ''' <summary>
    ''' rawii is a row of the degree-of-freedom layout, not a story number.
    ''' </summary>
    Public Function GetGlobalMaxX(ByVal rawii As Integer) As Single
        GetGlobalMaxX = MhouseX(rawii, 0)
    End Function
    Public Function GetGlobalMaxDX(ByVal rawii As Integer) As Single
        GetGlobalMaxDX = MhouseDX(rawii, 0)
    End Function
    ''' <summary>
    ''' Larger of the story's maximum x and y displacement; rotation is not included.
    ''' </summary>
    Public Function GetStoryMaxX(ByVal st As Integer) As Single
        Dim fx, fy As Single
        fx = MhouseX(st - 1, 0)
        fy = MhouseX(MyHouse.story + st - 1, 0)
        GetStoryMaxX = Math.Max(fx, fy)
    End Function
    ''' <summary>
    ''' Larger of the story's maximum x and y drift.
    ''' </summary>
    Public Function GetStoryMaxDX(ByVal st As Integer) As Single
        Dim fx, fy As Single
        fx = MhouseDX(st - 1, 0)
        fy = MhouseDX(MyHouse.story + st - 1, 0)
        GetStoryMaxDX = Math.Max(fx, fy)
    End Function
    ''' <summary>
    ''' ii is a row of the degree-of-freedom layout.
    ''' </summary>
    Public Function GetGlobalMaxF(ByVal ii As Integer) As Single
        GetGlobalMaxF = MhouseF(ii, 0)
    End Function
    Public Function GetGlobalMaxA(ByVal rawii As Integer) As Single
        GetGlobalMaxA = MhouseA(rawii, 0)
    End Function
    Public Function GetGlobalAverageMaxA(ByVal rawii As Integer) As Single
        GetGlobalAverageMaxA = MavhouseA(rawii, 0)
    End Function
    ''' <summary>
    ''' Larger of the story's maximum x and y acceleration.
    ''' </summary>
    Public Function GetStoryMaxA(ByVal st As Integer) As Single
        Dim fx, fy As Single
        fx = MhouseA(st - 1, 0)
        fy = MhouseA(MyHouse.story + st - 1, 0)
        GetStoryMaxA = Math.Max(fx, fy)
    End Function
    ''' <summary>
    ''' Larger of the story's x and y window-mean maxima.
    ''' </summary>
    Public Function GetStoryAverageMaxA(ByVal st As Integer) As Single
        Dim fx, fy As Single
        fx = MavhouseA(st - 1, 0)
        fy = MavhouseA(MyHouse.story + st - 1, 0)
        GetStoryAverageMaxA = Math.Max(fx, fy)
    End Function
    ''' <summary>
    ''' ii is a compact wall index; the result is the larger magnitude of the spring's maximum and
    ''' minimum deformation.
    ''' </summary>
    Public Function GetLocalMaxX(ByVal ii As Integer) As Single
        Dim fx As Single
        fx = Element(ii).GetMaxX
        fx = CSng(IIf((fx > Math.Abs(Element(ii).GetMinX)), fx, Math.Abs(Element(ii).GetMinX)))
        GetLocalMaxX = fx
    End Function
    ''' <summary>
    ''' Same as GetLocalMaxX, but the wall is chosen by story and wall number.
    ''' </summary>
    Public Function GetWallMaxX(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim i As Integer = IndexCompact(st, wn)
        Dim fx As Single
        fx = Element(i).GetMaxX
        fx = CSng(IIf((fx > Math.Abs(Element(i).GetMinX)), fx, Math.Abs(Element(i).GetMinX)))
        GetWallMaxX = fx
    End Function
    ''' <summary>
    ''' Larger magnitude of the spring's maximum and minimum force.
    ''' </summary>
    Public Function GetLocalMaxF(ByVal ii As Integer) As Single
        Dim fx As Single
        fx = Element(ii).GetMaxF
        fx = CSng(IIf((fx > Math.Abs(Element(ii).GetMinF)), fx, Math.Abs(Element(ii).GetMinF)))
        GetLocalMaxF = fx
    End Function
    Public Function GetWallMaxF(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim i As Integer = IndexCompact(st, wn)
        Dim fx As Single
        fx = Element(i).GetMaxF
        fx = CSng(IIf((fx > Math.Abs(Element(i).GetMinF)), fx, Math.Abs(Element(i).GetMinF)))
        GetWallMaxF = fx
    End Function
    ''' <summary>
    ''' Damage index of one wall from the spring's DamageIndex, given a drift limit of CollapseDrift
    ''' times wall height and a reference d0 built from nail spacing and wall aspect. The result is
    ''' capped at 1 and forced to 0 when the spacing is not positive.
    ''' </summary>
    Public Function GetWallDI(ByVal st As Integer, ByVal w As Integer, ByVal CollapseDrift As Single) As Single
        Dim dincrease, wallht, d0, sloth, nspacing, rclose As Single
        Dim indx As Integer
        wallht = MyHouse.getwallHeight(st, w)
        sloth = MyHouse.getwallLength(st, w) / wallht
        nspacing = MyHouse.getWallNailSpaceE(st, w)
        ' Below this gravity value the spacing is multiplied by 1000/25.4 before use, so a spacing
        ' of 0.15 becomes about 5.91.
        If PubSpace.Gravity < 300.0! Then
            'unit is Folce in N and dimesion in mm
            nspacing = CSng(nspacing / 25.4R * 1000.0R)
        End If
        ' d0 grows with the square of the spacing and falls as the length-to-height ratio sloth
        ' grows.
        d0 = CSng(1.1207 + 0.0139 * nspacing * nspacing - 0.0263 * nspacing * nspacing * sloth)
        indx = IndexCompact(st, w)
        ' With wall height 2.4 and CollapseDrift 0.07 the spring receives a drift limit of 0.168.
        rclose = Element(indx).DamageIndex(CollapseDrift * wallht, d0)
        If rclose > 1.0! Then
            rclose = 1.0!
        End If
        ' This test runs after the cap, so a non-positive spacing always yields 0.
        If nspacing <= 0.0! Then
            'if nspacing =0 then there is no ductility and collapse
            rclose = 0.0!
        End If
        GetWallDI = rclose
    End Function
    ''' <summary>
    ''' Returns a measure of damage between 0 (no damage) and 1 (collapse).
    ''' </summary>
    ''' <param name="CollapseDrift">
    ''' The ratio of "drift at collapse" to wall height above which 
    ''' the building is deemed collapse.
    ''' </param>
    ''' <remarks>Building collapse is determined if any story drift ratio 
    ''' reaches the collapse drift ratio.</remarks>
    Public Function GetHouseDI(ByVal CollapseDrift As Single) As Single
        Dim ii As Integer
        Dim minD0 As Single

        Dim totalResult As Single = 0
        Dim headResult, deltaHead As Single
        Dim st, wNo As Integer
        Dim Dincrease, hft, drift, wallht As Single
        Dim indx As Integer
        headResult = 0.0!
        ' Only walls with positive nail spacing take part in the wall maximum.
        For st = 1 To MyHouse.story

            For wNo = 1 To MyHouse.get_WallNo(st)   'this loop accounts for the flexible wall, but not for heavy wall
                If (MyHouse.getWallNailSpaceE(st, wNo) > 0.0!) Then
                    indx = IndexCompact(st, wNo)
                    totalResult = Math.Max(totalResult, GetWallDI(st, wNo, CollapseDrift))
                End If
            Next
        Next
        ' Any story whose largest x or y drift exceeds CollapseDrift times the height of its first
        ' wall sets the index to 1; with height 2.4 and ratio 0.07 that limit is 0.168.
        For st = 1 To MyHouse.story
            'Net drift for heavy walls.
            wallht = MyHouse.getwallHeight(st, 1)
            drift = Math.Max(GetGlobalMaxDX(st - 1), GetGlobalMaxDX(MyHouse.story - 1 + st))
            If drift > wallht * CollapseDrift Then
                totalResult = 1
            End If
        Next

        If totalResult > 1.0! Then
            totalResult = 1.0!
        End If

        GetHouseDI = totalResult
    End Function
    ''' <summary>
    ''' Returns the spring's Henergy for the wall at this story and wall number.
    ''' </summary>
    Public Function GetWallHystericE(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim fx As Single
        Dim i As Integer = IndexCompact(st, wn)
        fx = Element(i).Henergy
        GetWallHystericE = fx
    End Function

    ''' <summary>
    ''' Displacement-controlled pushover: the single degree of freedom chosen by story and direction
    ''' (1 x, 2 y, 3 rotation) follows VectX, and all others are solved from the stiffness with that
    ''' row and column removed. Each interval of VectX is split into substep equal increments, and
    ''' stiffness is rebuilt after every one, with uplift springs in series when uplift is set.
    ''' Forces and displacements are stored once per VectX point.
    ''' </summary>
    Public Sub Pushover(ByRef VectX() As Single, ByVal st As Integer, ByVal direction As Integer, ByVal substep As Integer, ByRef ob As System.Windows.Forms.ProgressBar, ByVal uplift As Boolean)
        DeltaT = 1.0!
        Dim n, kc, mr, ksub As Integer
        Dim Kaph(,) As Single, rhsh(,) As Single
        Dim Xout, dX, V As Single
        Dim ii, nst As Integer
        nst = MyHouse.story
        ReDim PushF(CInt(nst * 3 - 1), UBound(VectX))
        ReDim PushX(CInt(nst * 3 - 1), UBound(VectX))
        ' The reduced system has one row fewer than the full 3·nst.
        ReDim Kaph(CInt(3 * nst - 2), CInt(3 * nst - 2)), rhsh(CInt(3 * nst - 2), 0)
        ob.Minimum = LBound(VectX)
        ob.Maximum = UBound(VectX)
        ob.Value = 0
        ob.Refresh()
        Xout = 0.0!
        ' Row of the controlled degree of freedom; with 2 stories, direction 2 and story 1 give 2.
        ii = (direction - 1) * nst + st - 1
        If (Not uplift) Then
            AssembleK()
        Else
            AssembleKup()
        End If
        ' Point n+1 is reached from point n; column 0 of the results is never written.
        For n = LBound(VectX) To UBound(VectX) - 1
            dX = (VectX(n + 1) - VectX(n)) / substep
            For ksub = 1 To substep
                Xout = Xout + dX
                ' Copies K without row and column ii; rows and columns past ii shift up by one.
                For mr = 0 To ii - 1
                    For kc = 0 To ii - 1
                        Kaph(mr, kc) = K(mr, kc)
                    Next
                    For kc = ii + 1 To CInt(3 * nst - 1)
                        Kaph(mr, kc - 1) = K(mr, kc)
                    Next
                    ' Moving the prescribed increment to the right-hand side gives -K(row, ii)·dX.
                    rhsh(mr, 0) = -(K(mr, ii) * dX)
                Next
                For mr = ii + 1 To CInt(3 * nst - 1)
                    For kc = 0 To ii - 1
                        Kaph(mr - 1, kc) = K(mr, kc)
                    Next
                    For kc = ii + 1 To CInt(3 * nst - 1)
                        Kaph(mr - 1, kc - 1) = K(mr, kc)
                    Next
                    rhsh(mr - 1, 0) = -(K(mr, ii) * dX)
                Next
                Dim thx(,) As Single
                ' If the solver returns Nothing, the free degrees of freedom get a zero increment.
                thx = Module_matrix.FunLinearSolver(CInt(3 * nst - 1), Kaph, rhsh)
                'Linear solver failure trap, Set response = 0
                If thx Is Nothing Then ReDim thx(CInt(3 * nst - 2), 0)
                ' With DeltaT 1 the increment also serves as the velocity passed to UpdateSpring.
                For mr = 0 To ii - 1
                    pastX(mr, 0) = CurrentX(mr, 0)
                    CurrentX(mr, 0) = pastX(mr, 0) + thx(mr, 0)
                    CurrentV(mr, 0) = thx(mr, 0)
                Next
                ' The controlled degree of freedom is set directly to the accumulated target.
                pastX(ii, 0) = CurrentX(ii, 0)
                CurrentX(ii, 0) = Xout
                CurrentV(ii, 0) = dX
                For mr = ii + 1 To CInt(3 * nst - 1)
                    pastX(mr, 0) = CurrentX(mr, 0)
                    CurrentX(mr, 0) = pastX(mr, 0) + thx(mr - 1, 0)
                    CurrentV(mr, 0) = thx(mr - 1, 0)
                Next

                UpdateSpring(CurrentX, CurrentV)

                If (Not uplift) Then
                    AssembleK()
                Else
                    AssembleKup()
                End If

            Next
            ' Forces and element histories are taken once per target point, after all substeps;
            ' UpdateAK is given the velocity vector here.
            Dim tmpF(,) As Single
            tmpF = AssembleF()
            UpdateVXF(CurrentX, CurrentV)
            UpdateAK(CurrentV)
            For mr = 0 To CInt(3 * nst - 1)
                PushX(mr, n + 1) = CurrentX(mr, 0)
                PushF(mr, n + 1) = tmpF(mr, 0)
            Next
            ob.Value = n
            ob.Refresh()
        Next
    End Sub
    ''' <summary>
    ''' Plots one pushover displacement row against one force row, each chosen by story and
    ''' direction like Pushover.
    ''' </summary>
    Public Sub PushHysPlot(ByVal stx As Integer, ByVal directionx As Integer, ByVal stf As Integer, ByVal directionf As Integer, ByRef ob As System.Windows.Forms.PictureBox)
        Dim st, im, ii, nst, ix, id As Integer
        Dim xmax, fmax As Single
        Dim MyPen As System.Drawing.Pen
        nst = MyHouse.story
        fmax = 0.0!
        xmax = 0.0!
        ii = UBound(PushX, 2)
        Dim xtmp(), ftmp() As Single
        ReDim xtmp(ii), ftmp(ii)
        ix = (directionx - 1) * nst + stx - 1
        id = (directionf - 1) * nst + stf - 1
        For im = 0 To ii
            xmax = CSng(IIf(xmax > System.Math.Abs(PushX(ix, im)), xmax, System.Math.Abs(PushX(ix, im))))

            fmax = CSng(IIf(fmax > System.Math.Abs(PushF(id, im)), fmax, System.Math.Abs(PushF(id, im))))
        Next
        Dim x0, x1, y0, y1 As Single
        ' With both maxima nonzero the limits are ±1.05 times each maximum; otherwise every limit
        ' is at least ±10, so a flat curve still has a usable frame.
        If fmax <> 0.0! And xmax <> 0.0! Then
            x0 = -CSng(1.05 * xmax)
            x1 = CSng(1.05 * xmax)
            y0 = -CSng(1.05 * fmax)
            y1 = CSng(1.05 * fmax)
        Else
            x0 = CSng(Math.Min(-1.05 * xmax, -10.0R))
            x1 = CSng(Math.Max(1.05 * xmax, 10.0R))
            y0 = CSng(Math.Min(-1.05 * fmax, -10.0R))
            y1 = CSng(Math.Max(1.05 * fmax, 10.0R))
        End If

        For im = 0 To ii
            xtmp(im) = PushX(ix, im)
            ftmp(im) = PushF(id, im)
        Next
        MyPen = New System.Drawing.Pen(System.Drawing.Color.White)
        LpPlot(ob, MyPen, xtmp, ftmp, x0, x1, y0, y1)
    End Sub
    ''' <summary>
    ''' Writes the chosen pushover displacement and force pairs, including the zero column 0,
    ''' overwriting Fname.
    ''' </summary>
    Public Sub PushHysToFile(ByVal stx As Integer, ByVal directionx As Integer, ByVal stf As Integer, ByVal directionf As Integer, ByVal Fname As String)
        Dim st, im, ii, nst, ix, id, nx As Integer
        Dim ftmpstream As System.IO.StreamWriter
        nst = MyHouse.story
        nx = UBound(PushX, 2)
        ix = (directionx - 1) * nst + stx - 1
        id = (directionf - 1) * nst + stf - 1
        Dim ff(), xx() As Single
        ReDim xx(nx), ff(nx)
        For im = 0 To nx
            xx(im) = PushX(ix, im)
            ff(im) = PushF(id, im)
        Next
        ftmpstream = New System.IO.StreamWriter(Fname, False)
        For im = 0 To nx
            ftmpstream.WriteLine(Format(xx(im), "e4") + "   " + Format(ff(im), "e4"))
        Next
        ftmpstream.Close()
        ftmpstream = Nothing
    End Sub
    ''' <summary>
    ''' Number of history columns including the initial zero column, which is why the writers loop
    ''' to RecordLength - 1.
    ''' </summary>
    ReadOnly Property RecordLength() As Integer
        Get
            Return UBound(HouseX, 2) + 1
        End Get
    End Property
    Public Function GetRecordX(ByVal indx As Integer, ByVal ii As Integer) As Single
        Return HouseX(indx, ii)
    End Function
    Public Function GetRecordF(ByVal indx As Integer, ByVal ii As Integer) As Single
        Return HouseF(indx, ii)
    End Function
    ''' <summary>
    ''' Deformation recorded for a wall at history point ii, read from its spring.
    ''' </summary>
    Public Function GetHysX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim nwall As Integer = IndexCompact(st, w)
        Return Element(nwall).GetX(ii)
    End Function
    Public Function GetHysF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim nwall As Integer = IndexCompact(st, w)
        Return Element(nwall).GetF(ii)
    End Function
    ''' <summary>
    ''' Same assembly as AssembleK with two changes: each wall's tangent is put in series with its
    ''' uplift stiffness WallUpliftK, and lever arms are measured from get_Cx and get_Cy instead of
    ''' get_CordX and get_CordY.
    ''' </summary>
    Private Sub AssembleKup()
        Dim i, j, ii, jj As Integer
        Dim st As Integer
        Dim indx As Integer
        Dim nol() As Single, noml() As Single, Kwcl() As Single, Kwcrl() As Single, Kwsl() As Single
        Dim nod() As Single, Kwcd() As Single, Kwcrd() As Single, Kwsd() As Single
        Dim JiL(,) As Single, EiL(,) As Single, EiR(,) As Single, DiL(,) As Single, DiR(,) As Single
        st = MyHouse.story
        ReDim nol(CInt(st - 1)), noml(CInt(st - 1)), Kwcl(CInt(st - 1)), Kwcrl(CInt(st - 1)), Kwsl(CInt(st - 1))
        ReDim nod(CInt(st - 1)), Kwcd(CInt(st - 1)), Kwcrd(CInt(st - 1)), Kwsd(CInt(st - 1))
        Dim kray As Single
        Dim NindxX As Single, NindxY As Integer
        For ii = 1 To st - 1
            Dim wNo0, wno1 As Integer
            Dim wlocx0() As Single, wlocy0() As Single, wlocx1() As Single, wlocy1() As Single
            Dim lndx() As Single, ndy() As Single
            wNo0 = MyHouse.get_WallNo(ii)
            wno1 = MyHouse.get_WallNo(ii + 1)
            ReDim wlocx0(CInt(wNo0 - 1)), wlocy0(CInt(wNo0 - 1))
            ReDim wlocx1(CInt(wno1 - 1)), wlocy1(CInt(wno1 - 1)), lndx(CInt(wno1 - 1)), ndy(CInt(wno1 - 1))
            For i = 1 To wNo0
                wlocx0(i - 1) = MyHouse.getwalllocx(ii, i) - MyHouse.get_Cx(ii)
                wlocy0(i - 1) = MyHouse.getwalllocy(ii, i) - MyHouse.get_Cy(ii)
            Next
            For i = 1 To wno1
                wlocx1(i - 1) = MyHouse.getwalllocx(ii + 1, i) - MyHouse.get_Cx(ii)
                wlocy1(i - 1) = MyHouse.getwalllocy(ii + 1, i) - MyHouse.get_Cy(ii)
                lndx(i - 1) = MyHouse.getwalllocx(ii + 1, i) - MyHouse.get_Cx(ii + 1)
                ndy(i - 1) = MyHouse.getwalllocy(ii + 1, i) - MyHouse.get_Cy(ii + 1)
            Next
            Dim kiL() As Single, kiR() As Single
            ReDim kiL(CInt(wNo0 - 1)), kiR(CInt(wno1 - 1))
            For i = 1 To wNo0
                indx = IndexCompact(ii, i)
                NindxY = Element(indx).GetNx()
                kray = Element(indx).CurrentK()
                NindxX = CSng(MyHouse.WallUpliftK(ii, i))
                ' Series combination: tangent 100 with uplift stiffness 300 gives 100·300/400 =
                ' 75.
                kiL(i - 1) = kray * NindxX / (kray + NindxX)
            Next
            For i = 1 To wno1
                indx = IndexCompact(ii + 1, i)
                NindxY = Element(indx).GetNx()
                kray = Element(indx).CurrentK()
                NindxX = CSng(MyHouse.WallUpliftK(ii + 1, i))
                kiR(i - 1) = kray * NindxX / (kray + NindxX)
            Next
            nol(ii - 1) = 0 : nod(ii - 1) = 0 : noml(ii - 1) = 0
            Kwcl(ii - 1) = 0 : Kwcrl(ii - 1) = 0 : Kwsl(ii - 1) = 0
            Kwcd(ii - 1) = 0 : Kwcrd(ii - 1) = 0 : Kwsd(ii - 1) = 0
            For i = 1 To wNo0
                If (MyHouse.getwalldirection(ii, i) = 1) Then
                    nol(ii - 1) = nol(ii - 1) + kiL(i - 1)
                    Kwcl(ii - 1) = Kwcl(ii - 1) + (kiL(i - 1)) * Math.Abs(wlocy0(i - 1)) ^ 2
                    Kwsl(ii - 1) = Kwsl(ii - 1) - kiL(i - 1) * wlocy0(i - 1)
                Else
                    nod(ii - 1) = nod(ii - 1) + kiL(i - 1)
                    Kwcl(ii - 1) = Kwcl(ii - 1) + (kiL(i - 1)) * Math.Abs(wlocx0(i - 1)) ^ 2
                    Kwcrd(ii - 1) = Kwcrd(ii - 1) + (kiL(i - 1)) * wlocx0(i - 1)
                End If
            Next
            For i = 1 To wno1
                If (MyHouse.getwalldirection(ii + 1, i) = 1) Then
                    noml(ii - 1) = noml(ii - 1) + (kiR(i - 1)) * Math.Abs(wlocy1(i - 1)) ^ 2
                    Kwcrl(ii - 1) = Kwcrl(ii - 1) + kiR(i - 1) * wlocy1(i - 1) * ndy(i - 1)
                    Kwsd(ii - 1) = Kwsd(ii - 1) - kiR(i - 1) * wlocy1(i - 1)
                Else
                    noml(ii - 1) = noml(ii - 1) + kiR(i - 1) * Math.Abs(wlocx1(i - 1)) ^ 2
                    Kwcrl(ii - 1) = Kwcrl(ii - 1) + kiR(i - 1) * wlocx1(i - 1) * lndx(i - 1)
                    Kwcd(ii - 1) = Kwcd(ii - 1) + kiR(i - 1) * wlocx1(i - 1)
                End If
            Next
        Next
        ii = st
        Dim tms0 As Integer
        Dim wlocxs0() As Single, wlocys0() As Single, kisL() As Single
        tms0 = MyHouse.get_WallNo(ii)
        ReDim wlocxs0(CInt(tms0 - 1)), wlocys0(CInt(tms0 - 1)), kisL(CInt(tms0 - 1))
        For i = 1 To tms0
            wlocxs0(i - 1) = MyHouse.getwalllocx(ii, i) - MyHouse.get_Cx(ii)
            wlocys0(i - 1) = MyHouse.getwalllocy(ii, i) - MyHouse.get_Cy(ii)
        Next
        For i = 1 To tms0
            indx = IndexCompact(ii, i)
            NindxY = Element(indx).GetNx()
            kray = Element(indx).CurrentK()
            NindxX = CSng(MyHouse.WallUpliftK(ii, i))
            kisL(i - 1) = kray * NindxX / (kray + NindxX)
        Next
        nol(ii - 1) = 0
        nod(ii - 1) = 0
        Kwcl(ii - 1) = 0 : Kwsl(ii - 1) = 0 : Kwcrd(ii - 1) = 0
        For i = 1 To tms0
            If (MyHouse.getwalldirection(ii, i) = 1) Then
                nol(ii - 1) = nol(ii - 1) + kisL(i - 1)
                Kwcl(ii - 1) = Kwcl(ii - 1) + (kisL(i - 1)) * Math.Abs(wlocys0(i - 1)) ^ 2
                Kwsl(ii - 1) = Kwsl(ii - 1) - kisL(i - 1) * wlocys0(i - 1)
            Else
                nod(ii - 1) = nod(ii - 1) + kisL(i - 1)
                Kwcl(ii - 1) = Kwcl(ii - 1) + (kisL(i - 1)) * Math.Abs(wlocxs0(i - 1)) ^ 2
                Kwcrd(ii - 1) = Kwcrd(ii - 1) + (kisL(i - 1)) * wlocxs0(i - 1)
            End If
        Next

        If st >= 2 Then
            ReDim K(CInt(st * 3 - 1), CInt(st * 3 - 1))
            ReDim JiL(CInt(st - 1), CInt(st - 1))
            ReDim EiL(CInt(st - 1), CInt(st - 1)), EiR(CInt(st - 1), CInt(st - 1))
            ReDim DiL(CInt(st - 1), CInt(st - 1)), DiR(CInt(st - 1), CInt(st - 1))
            JiL(0, 0) = nol(0) + nol(1)
            EiL(0, 0) = nod(0) + nod(1)
            EiR(0, 0) = Kwsl(0) + Kwsd(0)
            EiR(1, 0) = -Kwsd(0)
            DiL(0, 0) = Kwcl(0) + noml(0)
            DiL(0, 1) = -Kwcrl(0)
            DiL(1, 0) = -Kwcrl(0)
            DiR(0, 0) = Kwcrd(0) + Kwcd(0)
            DiR(1, 0) = -Kwcd(0)
            For ii = 1 To st - 2
                JiL(ii, ii) = nol(ii) + nol(ii + 1)
                JiL(ii - 1, ii) = -nol(ii)
                JiL(ii, ii - 1) = -nol(ii)
                EiL(ii, ii) = nod(ii) + nod(ii + 1)
                EiL(ii - 1, ii) = -nod(ii)
                EiL(ii, ii - 1) = -nod(ii)
                EiR(ii, ii) = Kwsl(ii) + Kwsd(ii)
                EiR(ii - 1, ii) = -Kwsl(ii)
                EiR(ii + 1, ii) = -Kwsd(ii)
                DiL(ii, ii) = Kwcl(ii) + noml(ii)
                DiL(ii + 1, ii) = -Kwcrl(ii)
                DiL(ii, ii + 1) = -Kwcrl(ii)
                DiR(ii, ii) = Kwcrd(ii) + Kwcd(ii)
                DiR(ii - 1, ii) = -Kwcrd(ii)
                DiR(ii + 1, ii) = -Kwcd(ii)
            Next
            JiL(st - 1, st - 1) = nol(st - 1)
            JiL(st - 2, st - 1) = -nol(st - 1)
            JiL(st - 1, st - 2) = -nol(st - 1)
            EiL(st - 1, st - 1) = nod(st - 1)
            EiL(st - 2, st - 1) = -nod(st - 1)
            EiL(st - 1, st - 2) = -nod(st - 1)
            EiR(st - 1, st - 1) = Kwsl(st - 1)
            EiR(st - 2, st - 1) = -Kwsl(st - 1)
            DiL(st - 1, st - 1) = Kwcl(st - 1)
            DiR(st - 1, st - 1) = Kwcrd(st - 1)
            DiR(st - 2, st - 1) = -Kwcrd(st - 1)
            For i = 0 To CInt(st - 1)
                For j = 0 To CInt(st - 1)
                    K(i, j) = JiL(i, j)
                    K(st + i, st + j) = EiL(i, j)
                    K(2 * st + i, 2 * st + j) = DiL(i, j)
                    K(i, 2 * st + j) = EiR(i, j)
                    K(st + i, 2 * st + j) = DiR(i, j)
                    K(2 * st + i, j) = EiR(j, i)
                    K(2 * st + i, st + j) = DiR(j, i)
                Next
            Next
        Else
            ReDim K(2, 2)
            K(0, 0) = nol(0)
            K(0, 1) = 0
            K(0, 2) = Kwsl(0)
            K(1, 0) = 0
            K(1, 1) = nod(0)
            K(1, 2) = Kwcrd(0)
            K(2, 0) = K(0, 2)
            K(2, 1) = K(1, 2)
            K(2, 2) = Kwcl(0)
        End If
    End Sub

    ''' <summary>
    ''' Splits each wall's displacement between an uplift spring and the shear spring. The share of
    ''' the uplift spring is CurrentF divided by WallUpliftK, and only the remainder is passed to
    ''' Update. With id 1 the result is also recorded through UpdateX, UpdateV and UpdateF.
    ''' </summary>
    Private Sub UpdateVXFup(ByRef GlobalX(,) As Single, ByRef GlobalV(,) As Single, ByVal id As Integer)
        Dim ii, Alst, Blst As Integer
        Dim st As Integer
        Dim nwall As Integer
        Dim TmpWcox() As Single, tmpWcoy() As Single
        Dim TmpdWcx() As Single, TmpdWcy() As Single
        Dim AlphaX() As Single
        Dim vAlphaX() As Single
        Dim nx As Integer
        Dim fout, kup, xwall, xshear As Single
        st = MyHouse.story
        ReDim AlphaX(CInt(3 * st - 1))
        ReDim vAlphaX(CInt(3 * st - 1))
        For ii = 0 To CInt(3 * st - 1)
            AlphaX(ii) = GlobalX(ii, 0)
            vAlphaX(ii) = GlobalV(ii, 0)
        Next
        nx = Element(1).GetNx

        For Alst = 1 To st
            Dim wNo As Integer
            wNo = MyHouse.get_WallNo(Alst)
            ReDim TmpWcox(CInt(wNo - 1)), tmpWcoy(CInt(wNo - 1)), TmpdWcx(CInt(wNo - 1)), TmpdWcy(CInt(wNo - 1))
            For Blst = 1 To wNo
                TmpWcox(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_Cx(Alst)
                tmpWcoy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_Cy(Alst)
                If Alst > 1 Then TmpdWcx(Blst - 1) = MyHouse.getwalllocx(Alst, Blst) - MyHouse.get_Cx(Alst - 1)
                If Alst > 1 Then TmpdWcy(Blst - 1) = MyHouse.getwalllocy(Alst, Blst) - MyHouse.get_Cy(Alst - 1)
            Next
            Dim ALX(), ALY(), vALX(), vALY() As Single
            ReDim ALX(2), vALX(2), ALY(2), vALY(2)
            If Alst = 1 Then
                ALX(0) = AlphaX(Alst - 1)
                ALX(1) = AlphaX(st + Alst - 1)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = 0.0!
                vALX(0) = vAlphaX(Alst - 1)
                vALX(1) = vAlphaX(st + Alst - 1)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = 0.0!
            Else
                ALX(0) = AlphaX(Alst - 1) - AlphaX(Alst - 2)
                ALX(1) = AlphaX(st + Alst - 1) - AlphaX(st + Alst - 2)
                ALX(2) = AlphaX(2 * st + Alst - 1)
                ALY(2) = AlphaX(2 * st + Alst - 2)
                vALX(0) = vAlphaX(Alst - 1) - vAlphaX(Alst - 2)
                vALX(1) = vAlphaX(st + Alst - 1) - vAlphaX(st + Alst - 2)
                vALX(2) = vAlphaX(2 * st + Alst - 1)
                vALY(2) = vAlphaX(2 * st + Alst - 2)
            End If
            For Blst = 1 To wNo
                kup = CSng(MyHouse.WallUpliftK(Alst, Blst))
                nwall = IndexCompact(Alst, Blst)
                fout = Element(nwall).CurrentF
                If MyHouse.getwalldirection(Alst, Blst) = 1 Then
                    'in x direction
                    xwall = ALX(0) - (ALX(2) * tmpWcoy(Blst - 1) - ALY(2) * TmpdWcy(Blst - 1))
                    ' A wall moving 0.01 that carries 300 on an uplift stiffness of 60000 gives
                    ' 0.005 to uplift and 0.005 to shear.
                    xshear = xwall - fout / kup
                    Element(nwall).Update(xshear, vALX(0) - (vALX(2) * tmpWcoy(Blst - 1) - vALY(2) * TmpdWcy(Blst - 1)), DeltaT)
                    If id = 1 Then
                        Element(nwall).UpdateX(xshear)
                        Element(nwall).UpdateV(vALX(0) - (vALX(2) * tmpWcoy(Blst - 1) - vALY(2) * TmpdWcy(Blst - 1)))
                    End If
                Else
                    'in Y direction
                    xwall = ALX(1) + (ALX(2) * TmpWcox(Blst - 1) - ALY(2) * TmpdWcx(Blst - 1))
                    xshear = xwall - fout / kup
                    Element(nwall).Update(xshear, vALX(1) + (vALX(2) * TmpWcox(Blst - 1) - vALY(2) * TmpdWcx(Blst - 1)), DeltaT)
                    If id = 1 Then
                        Element(nwall).UpdateX(xshear)
                        Element(nwall).UpdateV(vALX(1) + (vALX(2) * TmpWcox(Blst - 1) - vALY(2) * TmpdWcx(Blst - 1)))
                    End If
                End If
                If id = 1 Then
                    Element(nwall).UpdateF(Element(nwall).CurrentF)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reassembles K from the springs' present tangents before showing it.
    ''' </summary>
    Public Sub ShowCurrentK(ByRef myrtbox As System.Windows.Forms.RichTextBox)
        AssembleK()
        FunShowMatrix(K, myrtbox)
    End Sub
    ''' <summary>
    ''' Each call reassembles K and returns the class's own matrix.
    ''' </summary>
    Public Function CurrentK() As Single(,)
        AssembleK()
        Return K
    End Function

    ''' <summary>
    ''' Reassembles M before showing it.
    ''' </summary>
    Public Sub ShowCurrentM(ByRef myrtbox As System.Windows.Forms.RichTextBox)
        AssembleM()
        FunShowMatrix(M, myrtbox)
    End Sub

    Public Function CurrentM() As Single(,)
        AssembleM()
        Return M
    End Function

    ''' <summary>
    ''' Forms inverse(K)·M and passes it to EigPower, then maps each value λ to 2π·sqrt(λ). If those
    ''' are eigenvalues of K⁻¹M, each λ is 1/ω², so the results are natural periods.
    ''' </summary>
    Public Function CurrentMode() As Single()
        Dim tmp(,), tM(,) As Single
        Dim omga() As Single
        Dim kk As Integer
        AssembleK()
        AssembleM()
        tmp = Module_matrix.Inverse(K)
        tM = Module_matrix.FunMultiple(tmp, M)
        omga = Module_matrix.EigPower(tM)
        For kk = 0 To UBound(omga)
            omga(kk) = CSng(Math.Sqrt(omga(kk)) * 2.0! * Math.PI)
        Next
        Return omga
    End Function
    Public Function StoryNumber() As Integer
        Return MyHouse.story
    End Function
    Public Function WallNumber(ByVal st As Integer) As Integer
        Return MyHouse.get_WallNo(st)
    End Function
    Public Function WallHeight(ByVal st As Integer, ByVal wn As Integer) As Single
        Return MyHouse.getwallHeight(st, wn)
    End Function
    ''' <summary>
    ''' Largest absolute ground acceleration of the last analysis record in either direction.
    ''' </summary>
    Public Function GetGroundAmax() As Single
        Return Math.Max(GroundAxMax, GroundAyMax)
    End Function
    ''' <summary>
    ''' Variant of AnalysisNB with alpha 0.3, load increments taken directly as M times the change
    ''' in ground acceleration, absolute stored acceleration, and no element history writing.
    ''' </summary>
    Public Sub AnalysisNBSimple(ByRef ax() As Single, ByRef ay() As Single, ByVal Dta As Single, ByVal Dratio As Single, ByVal substep As Integer, ByRef ob As System.Windows.Forms.ProgressBar)
        Dim i, j As Integer
        Dim localN As Integer
        EqDt = Dta
        DeltaT = Dta / substep
        Dim AveragingN As Integer
        Dim alpha As Single
        Dim Mh(,), Kh(,), rhsh(,), Kaph(,), Cah(,) As Single
        Dim deltaF As Single, ddX(,), dth1(,), rhsa(,) As Single
        Dim pt(,), gr(,), tF(,) As Single
        Dim dpt1, dpt2 As Single
        Dim ks, nan, iL As Integer
        Dim st As Integer
        st = MyHouse.story   'number of story
        localN = CInt(UBound(ax))
        ob.Minimum = 0
        ob.Maximum = localN
        ob.Value = 0
        totalN = totalN + localN
        ReDim Preserve HouseX(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseV(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseA(CInt(st * 3 - 1), totalN)
        ReDim Preserve HouseF(CInt(st * 3 - 1), totalN)
        ' With alpha 0.3 the Cah damping term is -C·DeltaT/6, because 1 - 0.25/0.3 is 1/6.
        alpha = 0.3
        st = MyHouse.story
        AssembleM()
        AssembleK()  'matrix K
        AssembleC(Dratio)
        ReDim Kaph(CInt(3 * st - 1), CInt(3 * st - 1)), Mh(CInt(3 * st - 1), CInt(3 * st - 1)), Kh(CInt(3 * st - 1), CInt(3 * st - 1)), Cah(CInt(3 * st - 1), CInt(3 * st - 1))
        ReDim dth1(CInt(3 * st - 1), 0), pt(CInt(3 * st - 1), 0), tF(CInt(3 * st - 1), 0)
        ReDim rhsa(CInt(3 * st - 1), 0), ddX(CInt(3 * st - 1), 0), gr(CInt(3 * st - 1), 0), rhsh(CInt(3 * st - 1), 0)
        For i = 0 To CInt(3 * st - 1)
            For j = 0 To CInt(3 * st - 1)
                Mh(i, j) = M(i, j) / alpha / DeltaT / DeltaT + C(i, j) / 2.0! / alpha / DeltaT
                Kh(i, j) = M(i, j) / alpha / DeltaT + C(i, j) / 2.0! / alpha
                Cah(i, j) = M(i, j) / 2.0! / alpha - C(i, j) * DeltaT * (1 - 0.25 / alpha)
            Next
        Next

        dpt1 = 0.5 / alpha / DeltaT
        dpt2 = 1 / alpha / 2.0!
        deltaF = DeltaT * (1 - 1 / alpha / 4.0!)
        Dim TempX(), TempY() As Single
        Dim DeltaTax, DeltaTay As Single
        ReDim TempX(substep), TempY(substep)
        GroundAxMax = 0.0! : GroundAyMax = 0.0!
        AveragingN = 1 + Fix(AveragingT / EqDt)
        For i = 1 To UBound(ax)
            GroundAxMax = Math.Max(GroundAxMax, Math.Abs(ax(i)))
            GroundAyMax = Math.Max(GroundAyMax, Math.Abs(ay(i)))
            ob.Value = i
            ob.Refresh()
            For ks = 0 To substep
                TempX(ks) = ax(i - 1) + (ax(i) - ax(i - 1)) * ks * DeltaT / Dta
                TempY(ks) = ay(i - 1) + (ay(i) - ay(i - 1)) * ks * DeltaT / Dta
            Next
            For ks = 0 To substep - 1
                DeltaTax = TempX(ks + 1) - TempX(ks)
                DeltaTay = TempY(ks + 1) - TempY(ks)
                Dim Ptx(,), Dpx(,) As Single, Dtx(,) As Single
                Dim lkj As Integer
                ReDim Ptx(CInt(st * 3 - 1), 0), Dpx(CInt(st * 3 - 1), 0)
                For lkj = 1 To st
                    Ptx(lkj - 1, 0) = TempX(ks + 1)
                    Ptx(st + lkj - 1, 0) = TempY(ks + 1)
                    Dpx(lkj - 1, 0) = DeltaTax
                    Dpx(st + lkj - 1, 0) = DeltaTay
                Next
                pt = Module_matrix.FunMultiple(M, Ptx)
                ' The increment comes from the ground acceleration difference across the substep,
                ' not from the difference of two load vectors.
                Dtx = Module_matrix.FunMultiple(M, Dpx)
                For iL = 0 To CInt(3 * st - 1)
                    For nan = 0 To CInt(3 * st - 1)
                        Kaph(iL, nan) = K(iL, nan) + Mh(iL, nan)
                    Next
                Next
                gr = Module_matrix.FunMultiple(Kh, PastV)
                For iL = 0 To CInt(3 * st - 1)
                    rhsh(iL, 0) = Dtx(iL, 0) + gr(iL, 0)
                Next
                gr = Module_matrix.FunMultiple(Cah, PastA)
                For iL = 0 To CInt(3 * st - 1)
                    Dtx(iL, 0) = rhsh(iL, 0) + gr(iL, 0)
                Next
                Dim thx(,) As Single
                thx = Module_matrix.FunLinearSolver(CInt(3 * st), Kaph, Dtx)
                If thx Is Nothing Then
                    'Linear solver failure trap, set response = 0
                    ReDim thx(CInt(3 * st - 1), 0)
                End If
                For nan = 0 To CInt(3 * st - 1)
                    dth1(nan, 0) = dpt1 * thx(nan, 0) - dpt2 * PastV(nan, 0) + deltaF * PastA(nan, 0)
                Next
                For nan = 0 To CInt(3 * st - 1)
                    CurrentX(nan, 0) = pastX(nan, 0) + thx(nan, 0)
                    CurrentV(nan, 0) = PastV(nan, 0) + dth1(nan, 0)
                Next
                UpdateSpring(CurrentX, CurrentV)


                tF = AssembleF()
                For nan = 0 To CInt(3 * st - 1)
                    rhsh(nan, 0) = pt(nan, 0) - tF(nan, 0)
                Next
                gr = Module_matrix.FunMultiple(C, CurrentV)
                For nan = 0 To CInt(3 * st - 1)
                    rhsa(nan, 0) = rhsh(nan, 0) - gr(nan, 0)
                Next
                CurrentA = Module_matrix.FunLinearSolver(CInt(3 * st), M, rhsa)

                If CurrentA Is Nothing Then
                    'Linear solver failure trap, set response = 0
                    ReDim CurrentA(CInt(3 * st - 1), 0)
                End If

                AssembleK()
                For nan = 0 To CInt(3 * st - 1)
                    pastX(nan, 0) = CurrentX(nan, 0)
                    PastV(nan, 0) = CurrentV(nan, 0)
                    PastA(nan, 0) = CurrentA(nan, 0)
                Next

            Next

            For j = st - 2 To 0 Step -1
                tF(j, 0) = tF(j, 0) + tF(j + 1, 0)
                tF(st + j, 0) = tF(st + j, 0) + tF(st + j + 1, 0)
                tF(2 * st + j, 0) = tF(2 * st + j, 0) + tF(2 * st + j + 1, 0)
            Next
            For nan = 0 To CInt(3 * st - 1)
                HouseX(nan, totalN - localN + i) = CurrentX(nan, 0)
                HouseV(nan, totalN - localN + i) = CurrentV(nan, 0)
                ' Stores the solved acceleration as is, with no ground acceleration subtracted,
                ' and the averaging window sums it the same way.
                HouseA(nan, totalN - localN + i) = CurrentA(nan, 0)
                HouseF(nan, totalN - localN + i) = tF(nan, 0)
                ddX(nan, 0) = ddX(nan, 0) + CurrentA(nan, 0)

                If i > AveragingN Then
                    ddX(nan, 0) = ddX(nan, 0) - HouseA(nan, totalN - localN + i - AveragingN)
                End If

                MhouseX(nan, 0) = CSng(IIf((MhouseX(nan, 0) > Math.Abs(CurrentX(nan, 0))), MhouseX(nan, 0), Math.Abs(CurrentX(nan, 0))))
                If Not nan = 0 And Not nan = st And Not nan = 2 * st Then
                    MhouseDX(nan, 0) = Math.Max(MhouseDX(nan, 0), Math.Abs(CurrentX(nan, 0) - CurrentX(nan - 1, 0)))
                Else
                    MhouseDX(nan, 0) = Math.Max(MhouseDX(nan, 0), Math.Abs(CurrentX(nan, 0)))
                End If
                MhouseF(nan, 0) = CSng(IIf((MhouseF(nan, 0) > Math.Abs(tF(nan, 0))), MhouseF(nan, 0), Math.Abs(tF(nan, 0))))
                MhouseA(nan, 0) = Math.Max(Math.Abs(CurrentA(nan, 0)), MhouseA(nan, 0))
                MavhouseA(nan, 0) = Math.Max(MavhouseA(nan, 0), Math.Abs(ddX(nan, 0)) / AveragingN)
            Next

        Next

        ExtendTime(Dta)
    End Sub

    ''' <summary>
    ''' Restores the parameters of walls whose mass in Rinfo is above -0.5; walls with negative
    ''' masses are left as they are. It then zeroes the state and the maxima, and shrinks the time,
    ''' displacement, velocity and acceleration histories to one column, as InitializeElement does.
    ''' Rinfo must have the same story and wall layout, because its story and wall numbers index
    ''' this model through IndexCompact.
    ''' </summary>
    Public Sub Repair(ByVal Rinfo As house)
        ' Walls are picked by mass above -0.5 and their story and wall numbers collected; Si and
        ' Sj hold them as Single and are turned back into Integer for IndexCompact.
        Dim ReConstruct As Boolean = False
        Dim st, wn, kp, numCount, indx As Integer
        Dim ii, jj As Integer
        Dim Si(), Sj() As Single
        Dim infoCol As Single()()
        'First find the wall to recover
        st = Rinfo.story
        numCount = 0
        Dim tmpp() As Single
        For wn = 1 To st
            For ii = 1 To Rinfo.get_WallNo(wn)
                If Rinfo.getwallmass(wn, ii) > -0.5 Then
                    ' ReDim Preserve grows all three arrays by one entry per selected wall.
                    ReDim Preserve Si(numCount), Sj(numCount), infoCol(numCount)
                    Si(numCount) = wn
                    Sj(numCount) = ii
                    ReDim tmpp(39)
                    infoCol(numCount) = tmpp
                    For kp = 0 To 39
                        infoCol(numCount)(kp) = Rinfo.getwallparameter(wn, ii, kp + 1)
                    Next
                    numCount = numCount + 1
                    ReConstruct = True
                End If
            Next
        Next
        ' st is reused as the last selected index, or -1 so the restore loop does not run when no
        ' wall qualifies.
        If ReConstruct Then
            st = UBound(Si)
        Else
            st = -1
        End If
        For ii = 0 To st
            wn = CInt(IndexCompact(CInt(Si(ii)), CInt(Sj(ii))))
            Element(wn).Restore(infoCol(ii))
        Next
        ' The state and result sizes come from Rinfo's story count.
        st = Rinfo.story
        For ii = 0 To CInt(3 * st - 1)
            pastX(ii, 0) = 0
            PastV(ii, 0) = 0
            PastA(ii, 0) = 0
            CurrentX(ii, 0) = 0
            CurrentV(ii, 0) = 0
            CurrentA(ii, 0) = 0
        Next
        totalN = 0
        ReDim TheTime(CInt(totalN))
        ReDim HouseX(CInt(st * 3 - 1), totalN)
        ReDim HouseV(CInt(st * 3 - 1), totalN)
        ReDim HouseA(CInt(st * 3 - 1), totalN)
        ReDim MhouseX(CInt(st * 3 - 1), 0)
        ReDim MhouseDX(CInt(st * 3 - 1), 0)
        ReDim MhouseF(CInt(st * 3 - 1), 0)
        ReDim MhouseA(CInt(st * 3 - 1), 0)
        ReDim MavhouseA(CInt(st * 3 - 1), 0)
        ReDim M(CInt(st * 3 - 1), CInt(st * 3 - 1))
        ReDim K(CInt(st * 3 - 1), CInt(st * 3 - 1))
        ReDim C(CInt(st * 3 - 1), CInt(st * 3 - 1))


    End Sub
    ''' <summary>
    ''' Window length in seconds for the acceleration mean; a new value takes effect at the next
    ''' analysis call.
    ''' </summary>
    Public Property AveDt() As Single
        Get
            Return AveragingT
        End Get
        Set(ByVal Value As Single)
            AveragingT = Value
        End Set
    End Property

    ''' <summary>
    ''' Offset of the story centroid from the story reference point in x, used to shift reported x
    ''' and y motion.
    ''' </summary>
    Private Function GetCentroidDx(ByVal st As Integer)
        Dim value As Single
        value = MyHouse.get_Cx(st) - MyHouse.get_CordX(st)
        Return value
    End Function
    Private Function GetCentroidDy(ByVal st As Integer)
        Dim value As Single
        value = MyHouse.get_Cy(st) - MyHouse.get_CordY(st)
        Return value
    End Function
    ''' <summary>
    ''' Writes a summary of the maximum global responses, the house damage index with a collapse
    ''' drift ratio of 0.07, and per-wall maxima, energy and damage index to an open stream.
    ''' </summary>
    Public Sub SaveGen(ByRef mystr As System.IO.StreamWriter)
        Dim ii, i As Integer
        Dim wtype As Integer
        Dim st As Integer = MyHouse.story
        mystr.WriteLine("Structure: Biaxial House model with " & st & " story.")
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum responses---------------------------")
        mystr.WriteLine("Displacements:   X             Y           R")
        For ii = 1 To st
            mystr.WriteLine("Story--" & CStr(ii) & ": " & _
            Format(GetGlobalMaxX(ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxX(st + ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxX(2 * st + ii - 1), "e6"))
        Next
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum Inter-story responses---------------------------")
        mystr.WriteLine("Inter-story Drifts:   dX             dY           dR")
        For ii = 1 To st
            ' The drift rows read MhouseDX by layout row, so the rotation column gives the largest
            ' rotation difference between stories.
            mystr.WriteLine("Story--" & CStr(ii) & ": " & _
            Format(GetGlobalMaxDX(ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxDX(st + ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxDX(2 * st + ii - 1), "e6"))
        Next

        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story forces---------------------------")
        mystr.WriteLine("Total force at story:   Fx             Fy           Mr")
        For ii = 1 To st
            mystr.WriteLine("Story--" & CStr(ii) & ": " & _
            Format(GetGlobalMaxF(ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxF(st + ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxF(2 * st + ii - 1), "e6"))
        Next
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story Accelerations---------------------------")
        mystr.WriteLine("Global Accel at story Centroid:   Ax             Ay           Ar")
        For ii = 1 To st
            mystr.WriteLine("Story--" & CStr(ii) & ": " & _
            Format(GetGlobalMaxA(ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxA(st + ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxA(2 * st + ii - 1), "e6"))
        Next

        mystr.WriteLine(" ")
        mystr.WriteLine("The average acceleration is calculated using a " & CStr(AveDt) & "sec time interval")
        mystr.WriteLine("Note: If the specified time interval is smaller than the time interval of input excitation, the excitation time interval is used to calculate the average Accel.")
        mystr.WriteLine("Maximum story Average Accelerations---------------------------")
        mystr.WriteLine("Global Accel at story Centroids:(average)   Ax             Ay           Ar")
        For ii = 1 To st
            mystr.WriteLine("Story--" & CStr(ii) & ": " & _
            Format(GetGlobalAverageMaxA(ii - 1), "e6") & "  " & _
            Format(GetGlobalAverageMaxA(st + ii - 1), "e6") & "  " & _
            Format(GetGlobalAverageMaxA(2 * st + ii - 1), "e6"))
        Next


        mystr.WriteLine()
        mystr.WriteLine()
        mystr.WriteLine("Building Damage index calculated based on Hysteretic elements:")
        ' Uses the fixed collapse drift ratio 0.07, the same value used for each wall below.
        mystr.WriteLine(Format(GetHouseDI(0.07!), "e6"))

        mystr.WriteLine("Local Maximum Results----------------")
        mystr.WriteLine("Shear elements results:")
        For st = 1 To MyHouse.story
            mystr.WriteLine()
            mystr.WriteLine("For story " & CStr(st))
            mystr.WriteLine("Wall " & vbTab & "Max Drift" & vbTab & "Max Force" & vbTab & "Energy Dissipation" & vbTab & "Damage index")
            For i = 1 To MyHouse.get_WallNo(st)
                mystr.WriteLine("St" & CStr(st) & "W" & CStr(i) & ": " & Format(GetWallMaxX(st, i), "e6") & vbTab & Format(GetWallMaxF(st, i), "e6") & vbTab & Format(GetWallHystericE(st, i), "e6") & vbTab & Format(GetWallDI(st, i, 0.07!), "e6"))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes the uncorrected displacement histories and the force histories to an open stream,
    ''' skipping column 0.
    ''' </summary>
    Public Sub SaveGlo(ByRef mystr1 As System.IO.StreamWriter)
        Dim htm, ntn As Integer

        Dim st As Integer = MyHouse.story
        Dim tn As Integer = RecordLength()
        mystr1.Write(" Time (sec)  ")
        For htm = 1 To st
            mystr1.Write("Story" & CStr(htm) & "   X       y       R     ")
        Next
        mystr1.WriteLine()
        For htm = 1 To tn - 1
            mystr1.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 1 To st
                mystr1.Write(Format(GetRecordX(ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordX(st + ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordX(2 * st + ntn - 1, htm), "e6") & "  ")
            Next
            mystr1.WriteLine()
        Next
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine("Force output------------------------------")
        mystr1.Write(" Time (sec)  ")
        For htm = 1 To st
            mystr1.Write("Story" & CStr(htm) & "   X       y       R     ")
        Next
        mystr1.WriteLine()
        For htm = 1 To tn - 1
            mystr1.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 1 To st
                mystr1.Write(Format(GetRecordF(ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordF(st + ntn - 1, htm), "e6") & "  " & _
                Format(GetRecordF(2 * st + ntn - 1, htm), "e6") & "  ")
            Next
            mystr1.WriteLine()
        Next

    End Sub

    ''' <summary>
    ''' Writes each wall's recorded drift and force history to an open stream.
    ''' </summary>
    Public Sub SaveHys(ByRef mystr2 As System.IO.StreamWriter)
        Dim i, j, im As Integer
        Dim st As Integer = MyHouse.story
        Dim tn As Integer = RecordLength()
        Dim wn As Integer
        ' Histories shorter than the record mean the analysis ran without WriteElement, so a note
        ' is written and nothing else.
        If Element(0).GetNx < tn - 1 Then
            mystr2.WriteLine("the Wall elements history was not recorded during analysis")
            Exit Sub
        End If
        For i = 1 To st
            mystr2.WriteLine("the walls in story-" & CStr(i))
            wn = MyHouse.get_WallNo(i)
            mystr2.Write(" Time (sec)  ")
            For j = 1 To wn
                mystr2.Write("Drift-Wall" & CStr(j) & "    " & "Force-wall" & CStr(j) & "    ")
            Next
            mystr2.WriteLine()
            For im = 1 To tn - 1
                mystr2.Write(Format(TheTime(im), "e4") & "   ")
                For j = 1 To wn
                    mystr2.Write(Format(GetHysX(i, j, im), "e6") & "   " & Format(GetHysF(i, j, im), "e6") & "   ")
                Next
                mystr2.WriteLine()
            Next
            mystr2.WriteLine()
            mystr2.WriteLine()
        Next
    End Sub
    ''' <summary>
    ''' Sum of wall counts over all stories; it equals the Element array's length after Construct.
    ''' </summary>
    Public Function TotalWno() As Integer
        Dim totalW As Integer = 0
        Dim ii As Integer
        For ii = 1 To MyHouse.story
            totalW = totalW + MyHouse.get_WallNo(ii)
        Next
        TotalWno = totalW
    End Function

End Class
