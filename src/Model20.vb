''' <summary>
''' Time-history model of a multi-story house. Shear walls, hold-downs and optional
''' friction-pendulum bearings are assembled into global M, C and K matrices and stepped through a
''' ground-motion record by Newmark integration. Call Construct, then Initialize, then AnalysisNB.
''' </summary>
Public Class Model20
    Dim Myhouse As house = New house
    Dim Element() As Spring     'Hysteric elements
    Dim SprTyp1() As Type1linear
    Dim SprTyp2() As Type2Bilinear
    Dim SprTyp3() As Type3Curee
    Dim SprTyp4() As Type4EphmMelvorix
    Dim VElement() As Spring    'Vertical elements
    Dim Sprtyp6() As Type6DoubleLinear
    Dim BI_FPS() As FPS
    Dim Nfps As Integer
    Dim FPSok As Boolean        'FPS is enabled/disabled

    ''' <summary>
    ''' Each level carries six DOFs in the order X, Y, Z, Alpha, Beta, Theta, with forces Fx, Fy,
    ''' Fz, Mx, My, Mz. Level k occupies rows 6k to 6k+5. With FPS the isolation layer is level 0
    ''' and story s moves to level s. The fixed ground never gets rows in M, C or K.
    ''' </summary>
    Dim Nstory As Integer
    Dim RecLength As Integer
    '
    Dim M(,) As Single
    Dim C(,) As Single
    Dim K(,) As Single

    Dim TheTime() As Single                 'record time,size=# of rec
    'Let X,V,A,fs be N*6 by M matrix Nd is total # of DOF excluding the base DOF
    'M is the time dimension
    Dim DofX(,) As Single   'Global displacement     size Nd by # of rec
    Dim DofV(,) As Single   'Structural velocity
    Dim DofA(,) As Single   'Structural acceleration
    Dim DofF(,) As Single   'Structural Forces

    Dim MaxX(,) As Single   'Global Max globle displacement
    Dim MaxV(,) As Single
    Dim MaxA(,) As Single       'Global max global Accel
    Dim MaxF(,) As Single
    'Current DOF at record i
    Dim MaxDx(,) As Single   'Differencials for X, V and F for every story
    Dim MavA(,) As Single    'average acceleration
    Dim MinX(,) As Single
    Dim MinV(,) As Single
    Dim MinA(,) As Single
    Dim MinF(,) As Single
    Dim MinDx(,) As Single

    ''' <summary>
    ''' These are n-by-1 two-dimensional arrays, so they pass straight into FunMultiple and
    ''' FunLinearSolver like the matrices.
    ''' </summary>
    Dim CurrentX(,) As Single
    Dim CurrentV(,) As Single
    Dim CurrentA(,) As Single
    Dim CurrentRF(,) As Single '6Nx1 vector of global restoring forces
    Dim CurrentStF(,) As Single '6Nx1 vector of story forces
    'Last step DOF response
    Dim PastX(,) As Single
    Dim PastV(,) As Single
    Dim PastA(,) As Single
    Dim PastRF(,) As Single
    Dim PastStF(,) As Single    'past step story forces

    '
    Dim GroundAxMax As Single
    Dim GroundAyMax As Single
    Dim GroundAzMax As Single
    Dim AveragingT As Single            'Average time, used to obtain the average accel
    '
    Dim EQdt As Single '
    ''' <summary>
    ''' DeltaT = EQdt / substep, e.g. 0.01 s over 5 substeps gives 0.002 s. The spring updates use
    ''' this, not the record step.
    ''' </summary>
    Dim DeltaT As Single                'Solving time interval
    '
    '
    Public Sub New()
        FPSok = False                   'Default state of FPS
    End Sub
    'define
    'Assume all model have the same amount of walls for each story
    Public Sub Construct(ByVal inputmodel As house)
        Myhouse = inputmodel
        Nstory = Myhouse.story
        AveragingT = 0.2                'default averaging time
        'the total wall array is from 1 to the product of t and w
        Dim n1, n2, n3 As Integer       'counters
        Dim Kwalls As Integer = 0       'number of walls in the rigid zone

        Dim Nspr As Integer = 0         'Number of Type1linear elements
        Dim NfSpr As Integer = 0        'Number of Type2Bilinear elements
        Dim NLSpr As Integer = 0        'Number of Type3curee element
        Dim recSpr As Integer = 0       'Number of Type4Ephemeral Csuite element
        Dim hldSpr As Integer           'Number of Vertical elements
        '
        'locate spr1D
        Nfps = Myhouse.FPSnumber
        ' FPSok follows the house's bearing count here. EnableFPS and DisableFPS can change it
        ' later without reallocating BI_FPS.
        If Nfps > 0 Then
            FPSok = True
        Else
            FPSok = False
        End If

        hldSpr = 0
        For n1 = 1 To Nstory
            Kwalls = Kwalls + Myhouse.get_WallNo(n1)
            hldSpr = hldSpr + Myhouse.get_HoldNo(n1)
            ' Initialize walks stories and walls in this same order. That is what lets it hand out
            ' the k-th pooled element of a type to the k-th wall of that type found here.
            For n3 = 1 To Myhouse.get_WallNo(n1)
                Select Case Myhouse.getwalltype(n1, n3)
                    Case 1                                          'The walltype 1 is no hysteric character,used 1 and 2 to do linear analysis
                        Nspr = Nspr + 1
                    Case 2
                        NfSpr = NfSpr + 1
                    Case 3
                        NLSpr = NLSpr + 1
                    Case 4
                        recSpr = recSpr + 1
                End Select
            Next
        Next
        '
        'Initialize shear springs()
        ReDim Element(Kwalls - 1)
        ' With no hold-downs hldSpr is 0, and these become empty arrays with upper bound -1. Loops
        ' to UBound then do nothing.
        ReDim VElement(hldSpr - 1)
        ReDim Sprtyp6(hldSpr - 1)
        For n1 = 0 To hldSpr - 1
            Sprtyp6(n1) = New Type6DoubleLinear
        Next
        '
        If Nspr > 0 Then
            ReDim SprTyp1(Nspr - 1)
            For n1 = 0 To Nspr - 1
                SprTyp1(n1) = New Type1linear
            Next
        End If
        If NfSpr > 0 Then
            ReDim SprTyp2(NfSpr - 1)
            For n1 = 0 To NfSpr - 1
                SprTyp2(n1) = New Type2Bilinear
            Next
        End If
        If NLSpr > 0 Then
            ReDim SprTyp3(NLSpr - 1)
            For n1 = 0 To NLSpr - 1
                SprTyp3(n1) = New Type3Curee
            Next
        End If
        If recSpr > 0 Then
            ReDim SprTyp4(recSpr - 1)
            For n1 = 0 To recSpr - 1
                SprTyp4(n1) = New Type4EphmMelvorix
            Next
        End If
        'construct spr3D
        If Nfps > 0 Then
            ' Bearings are 0-based here, while the house and the public FPS methods number them
            ' from 1.
            ReDim BI_FPS(Nfps - 1)
            For n1 = 0 To Nfps - 1
                BI_FPS(n1) = New FPS
            Next
        End If

    End Sub
        '
        '
        Public Sub Initialize()
            ' Sizes every matrix and history array for the current Nfps, resets the record count
            ' and loads element parameters from the house. Nfps must not change between this call
            ' and AnalysisNB, because the first array dimension is fixed here.
            Dim n1, n2, n3, n4, n5 As Integer       'counters
            Dim mm As Integer
            Dim spara() As Single
            Dim wtype As Integer        'wall type

            ' n1 is the upper DOF index. For example 3 stories give 17 (18 DOFs), and with FPS
            ' they give (3+1)*6-1 = 23.
            If Nfps = 0 Then
                n1 = Nstory * 6 - 1
            Else
                n1 = (Nstory + 1) * 6 - 1
            End If

            ' Record history restarts here, and later AnalysisNB calls grow it from this zero.
            RecLength = 0

            'allocation space for
            ReDim M(n1, n1)
            ReDim C(n1, n1)
            ReDim K(n1, n1)

            '
            'initialize variables
            ReDim TheTime(0)

            ' Only column 0 exists after this. It is the at-rest state that AnalysisNB extends
            ' with ReDim Preserve.
            ReDim DofX(n1, 0)
            ReDim DofV(n1, 0)
            ReDim DofA(n1, 0)
            ReDim DofF(n1, 0)

            ReDim MaxX(n1, 0)
            ReDim MaxDx(n1, 0)
            ReDim MaxV(n1, 0)
            ReDim MaxA(n1, 0)
            ReDim MavA(n1, 0)
            ReDim MaxF(n1, 0)

            ReDim MinX(n1, 0)
            ReDim MinDx(n1, 0)
            ReDim MinV(n1, 0)
            ReDim MinA(n1, 0)
            ReDim MinF(n1, 0)

            ReDim CurrentX(n1, 0)
            ReDim CurrentV(n1, 0)
            ReDim CurrentA(n1, 0)
            ReDim CurrentRF(n1, 0)
            ReDim CurrentStF(n1, 0)

            ReDim PastX(n1, 0)
            ReDim PastV(n1, 0)
            ReDim PastA(n1, 0)
            ReDim PastRF(n1, 0)
            ReDim PastStF(n1, 0)
            'intialize spring elements
            'locate spring elements
            n1 = Myhouse.story
            Dim myspertya() As Single      'wall spring parameter ,40 for now!
            Dim Wn As Integer          'Compact numbers for walls
            Dim n6, n7, n8, n9 As Integer  'to restore spring type counters
            '
            n6 = 0
            n7 = 0
            n8 = 0
            n9 = 0
            '
            For n2 = 1 To n1 'Loop the stories
                'Find the wall number of k
                n3 = Myhouse.get_WallNo(n2)
                'Redim the parameters vector at zero every itration
                ReDim myspertya(39)
                'Loop every wall parameter
                For n4 = 1 To n3
                    wtype = Myhouse.getwalltype(n2, n4)
                    'Trun the wall number to compact number
                    Wn = IndexCompact(n2, n4)
                    'Get this wall's parameters
                    For mm = 0 To 39
                        ' House wall parameters are 1-based, and the element receives them 0-based
                        ' in a 40-slot vector.
                        myspertya(mm) = Myhouse.getwallparameter(n2, n4, mm + 1)
                    Next
                    'Class spring elements into 1D
                    Select Case wtype
                        Case 1
                            ' The n6 to n9 counters advance per type in the same order Construct
                            ' counted, so each pool index stays within the size Construct
                            ' allocated.
                            Element(Wn) = SprTyp1(n6)
                            Element(Wn).SetParameter(myspertya)
                            n6 = n6 + 1
                        Case 2
                            Element(Wn) = SprTyp2(n7)
                            Element(Wn).SetParameter(myspertya)
                            n7 = n7 + 1
                        Case 3
                            Element(Wn) = SprTyp3(n8)
                            Element(Wn).SetParameter(myspertya)
                            n8 = n8 + 1
                        Case 4
                            Element(Wn) = SprTyp4(n9)
                            Element(Wn).SetParameter(myspertya)
                            n9 = n9 + 1
                    End Select
                Next
                '
                'Initialize the vertical elements
                n3 = Myhouse.get_HoldNo(n2)
                For n4 = 1 To n3        'change in to fps story at end to fit other code
                    Wn = IndexCompactV(n2, n4)
                    ' This replaces the array with the one HoldK returns. The ReDim at the top of
                    ' the next story gives the walls a fresh vector again.
                    myspertya = Myhouse.get_HoldK(n2, n4)
                    ' Hold-downs are not grouped by type, so the pool index is simply the compact
                    ' index.
                    VElement(Wn) = Sprtyp6(Wn)
                    VElement(Wn).SetParameter(myspertya)
                Next
            Next
            '
            ' intialize fps
            'locate elements
            'for now:assume the number of elements are same in every story
            'If not same,class then independent for inputrecord
            '
            If Nfps > 0 Then
                Dim area As Single
                ' Each bearing gets an equal share of the total weight. For example, TotalMass 100
                ' with Gravity 386.1 over 4 bearings gives 9652.5.
                area = Myhouse.TotalMass * Gravity / Nfps
                For n2 = 1 To Nfps
                    spara = Myhouse.GetFPSp(n2)
                    BI_FPS(n2 - 1).Initialize(spara(0), spara(1), spara(2), spara(3), spara(4), spara(5), area)
                Next
            End If
            'end of spring elements initialization
        End Sub
        '
        Public Function IndexCompact(ByVal st As Integer, ByVal w As Integer) As Integer
            ' Maps a 1-based story and wall to a 0-based flat index. For example, with 4 walls in
            ' story 1, story 2 wall 1 maps to 4. The flat order is what Element, Construct and
            ' Initialize share.
            Dim n1, n2 As Integer
            n1 = 0
            For n2 = 1 To st - 1
                n1 = n1 + Myhouse.get_WallNo(n2)
            Next
            'Return the w'th wall of the compact story storing sequence
            IndexCompact = n1 + w - 1
        End Function
        '
        Public Function IndexCompactV(ByVal st As Integer, ByVal w As Integer) As Integer
            ' Same flattening for hold-downs, using HoldNo instead of WallNo.
            Dim n1, n2 As Integer
            n1 = 0
            For n2 = 1 To st - 1
                n1 = n1 + Myhouse.get_HoldNo(n2)
            Next
            IndexCompactV = n1 + w - 1
        End Function
        '
        Private Sub AssembleK()
            ' Rebuilds K from each element's current tangent stiffness. It is called once per
            ' substep, so K follows yielding. Each story gives a 12x12 block coupling the level
            ' below (0-5) to the level above (6-11).
            Dim n0 As Integer       'Number of Rows and CoLs of K
            Dim K0(,) As Single
            Dim ax, ay, dx, dy As Single
            Dim nst, n1, n2, n3, n4 As Integer
            Dim height As Single
            Dim WallK() As Single
            Dim ELK As Single
            'do per wall for every type of force
            'Fxx,Fyx,and Mzx force generated by Vx
            Dim Kell(,) As Single
            Dim fps_kx, fps_ky, fps_kz, fps_h As Single
            Dim n5, n6, n7, n8, n9, n10 As Integer
            Dim xloc, yloc As Single
            '
            n0 = UBound(M)
            ' K0 has six extra leading rows and columns for the fixed ground. Story 1, or the
            ' bearing layer, can then be assembled with the same 12x12 pattern as every other
            ' story.
            ReDim K0(n0 + 6, n0 + 6)
            '
            If Nfps = 0 Then  'handle the base story DOF
                For nst = 1 To Myhouse.story
                    ax = Myhouse.get_CordX(nst)
                    ay = Myhouse.get_CordY(nst)
                    ' Every wall in the story uses the height of wall 1 as its lever arm.
                    height = Myhouse.getwallHeight(nst, 1)  'assume uniform cross section
                    ReDim WallK(0 To Myhouse.get_WallNo(nst) - 1)
                    For n1 = 1 To Myhouse.get_WallNo(nst)
                        n2 = IndexCompact(nst, n1)
                        WallK(n1 - 1) = Element(n2).CurrentK
                    Next
                    '
                    Kell = New Single(11, 11) {}
                    For n1 = 1 To Myhouse.get_WallNo(nst)
                        xloc = Myhouse.getwalllocx(nst, n1)
                        yloc = Myhouse.getwalllocy(nst, n1)
                        dx = xloc - ax
                        dy = yloc - ay
                        ELK = WallK(n1 - 1)
                        ' Only entries with row <= column are written here. The loop after the
                        ' hold-downs mirrors them, so any new term must also go in the upper
                        ' triangle.
                        If Myhouse.getwalldirection(nst, n1) = 1 Then  'Wall along the Xdirection
                            ' Terms follow from wall deformation u = -X_b - Beta_b*h/2 +
                            ' Theta_b*dy + X_t - Beta_t*h/2 - Theta_t*dy, with b the level below
                            ' and t the level above. They must stay in step with UpdateSpring and
                            ' AssembleF.
                            Kell(0, 0) = Kell(0, 0) + ELK                   'Fxx
                            Kell(0, 4) = Kell(0, 4) + ELK * height / 2      'Fxmx
                            Kell(0, 5) = Kell(0, 5) + ELK * (-dy)           'Fxmy
                            Kell(0, 6) = Kell(0, 6) + (-ELK)                'Fxmz
                            Kell(0, 10) = Kell(0, 10) + ELK * height / 2    'Fxmb
                            Kell(0, 11) = Kell(0, 11) + ELK * (dy)          'Fxma
                            'Force along Mxx, force will generate induced Force Myx and Mmzx
                            Kell(4, 4) = Kell(4, 4) + ELK * height ^ 2 / 4
                            Kell(4, 5) = Kell(4, 5) + (-ELK) * height * dy / 2
                            Kell(4, 6) = Kell(4, 6) + (-ELK) * height / 2
                            Kell(4, 10) = Kell(4, 10) + (ELK) * height ^ 2 / 4
                            Kell(4, 11) = Kell(4, 11) + ELK * height * dy / 2
                            'Force along Myx, force will generate induced Force myy and Moyx
                            Kell(5, 5) = Kell(5, 5) + ELK * dy ^ 2
                            Kell(5, 6) = Kell(5, 6) + ELK * dy
                            Kell(5, 10) = Kell(5, 10) + (-ELK) * height * dy / 2
                            Kell(5, 11) = Kell(5, 11) + (-ELK) * dy ^ 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(6, 6) = Kell(6, 6) + ELK
                            Kell(6, 10) = Kell(6, 10) + (-ELK) * height / 2
                            Kell(6, 11) = Kell(6, 11) + (-ELK) * dy
                            'Forces along mbx
                            Kell(10, 10) = Kell(10, 10) + ELK * height ^ 2 / 4
                            Kell(10, 11) = Kell(10, 11) + ELK * height * dy / 2
                            'Forces along max
                            Kell(11, 11) = Kell(11, 11) + ELK * dy ^ 2
                        Else    'Walls along the Y direction
                            ' For Y walls u = -Y_b + Alpha_b*h/2 - Theta_b*dx + Y_t + Alpha_t*h/2
                            ' + Theta_t*dx, the same map as UpdateSpring.
                            Kell(1, 1) = Kell(1, 1) + ELK                   'Fxx
                            Kell(1, 3) = Kell(1, 3) + (-ELK) * height / 2    'Fxmx
                            Kell(1, 5) = Kell(1, 5) + ELK * (dx)            'Fxmy
                            Kell(1, 7) = Kell(1, 7) + (-ELK)                'Fxmz
                            Kell(1, 9) = Kell(1, 9) + (-ELK) * height / 2    'Fxmb
                            Kell(1, 11) = Kell(1, 11) + (-ELK) * (dx)        'Fxma
                            'Force along Mxx, force will generate induced Force Myx and Mmzx
                            Kell(3, 3) = Kell(3, 3) + ELK * height ^ 2 / 4
                            Kell(3, 5) = Kell(3, 5) + (-ELK) * height * dx / 2
                            Kell(3, 7) = Kell(3, 7) + ELK * height / 2
                            Kell(3, 9) = Kell(3, 9) + ELK * height ^ 2 / 4
                            Kell(3, 11) = Kell(3, 11) + ELK * height * dx / 2
                            'Force along Myx, force will generate induced Force myy and Moyx
                            Kell(5, 5) = Kell(5, 5) + ELK * dx ^ 2
                            Kell(5, 7) = Kell(5, 7) + (-ELK) * dx
                            Kell(5, 9) = Kell(5, 9) + (-ELK) * height * dx / 2
                            Kell(5, 11) = Kell(5, 11) + (-ELK) * dx ^ 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(7, 7) = Kell(7, 7) + ELK
                            Kell(7, 9) = Kell(7, 9) + ELK * height / 2
                            Kell(7, 11) = Kell(7, 11) + ELK * dx
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(9, 9) = Kell(9, 9) + ELK * height ^ 2 / 4
                            Kell(9, 11) = Kell(9, 11) + ELK * height * dx / 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(11, 11) = Kell(11, 11) + ELK * dx ^ 2
                        End If
                    Next
                    'Vertical elements
                    For n1 = 1 To Myhouse.get_HoldNo(nst)       'change in to fps story at end to fit other code
                        ' Hold-downs act along Z with levers dy for Alpha and dx for Beta,
                        ' matching the map in UpdateVSpring.
                        xloc = Myhouse.get_HoldLocX(nst, n1)
                        yloc = Myhouse.get_HoldLocY(nst, n1)
                        dx = xloc - ax
                        dy = yloc - ay
                        n2 = IndexCompactV(nst, n1)
                        ELK = VElement(n2).CurrentK
                        'Force induced by force in mzx  k1,p
                        Kell(2, 2) = Kell(2, 2) + ELK
                        Kell(2, 3) = Kell(2, 3) + ELK * dy
                        Kell(2, 4) = Kell(2, 4) + (-ELK) * dx
                        Kell(2, 8) = Kell(2, 8) + (-ELK)
                        Kell(2, 9) = Kell(2, 9) + (-ELK) * dy
                        Kell(2, 10) = Kell(2, 10) + ELK * dx
                        'mxx and myx will generate force and moments
                        Kell(3, 3) = Kell(3, 3) + ELK * dy ^ 2
                        Kell(3, 4) = Kell(3, 4) + (-ELK) * dx * dy
                        Kell(3, 8) = Kell(3, 8) + (-ELK) * dy
                        Kell(3, 9) = Kell(3, 9) + (-ELK) * dy ^ 2
                        Kell(3, 10) = Kell(3, 10) + ELK * dx * dy
                        'Force and moments indued by Mxx and Myx
                        Kell(4, 4) = Kell(4, 4) + ELK * dx ^ 2
                        Kell(4, 8) = Kell(4, 8) + ELK * dx
                        Kell(4, 9) = Kell(4, 9) + ELK * dx * dy
                        Kell(4, 10) = Kell(4, 10) + (-ELK) * dx ^ 2
                        '
                        Kell(8, 8) = Kell(8, 8) + ELK
                        Kell(8, 9) = Kell(8, 9) + ELK * dy
                        Kell(8, 10) = Kell(8, 10) + (-ELK) * dx
                        'mxx induced forces and moments
                        Kell(9, 9) = Kell(9, 9) + ELK * dy ^ 2
                        Kell(9, 10) = Kell(9, 10) + (-ELK) * dx * dy
                        'Force and moments inducd by Myxx
                        Kell(10, 10) = Kell(10, 10) + ELK * dx ^ 2
                    Next n1
                    '
                    'copy the matrix
                    For n1 = 0 To 11
                        ' Copies the upper triangle into the lower one, so the block stays
                        ' symmetric.
                        For n2 = n1 + 1 To 11
                            Kell(n2, n1) = Kell(n1, n2)
                        Next n2
                    Next n1
                    'construct the stiffness matrix from each element k
                    n5 = (nst - 1) * 6  'for first story,n5=0
                    ' Story nst lands on K0 rows (nst-1)*6 to nst*6+5. For example, story 2 covers
                    ' rows 6-17, which after dropping the ground are levels 0 and 1.
                    n6 = nst * 6        'row+6
                    'do assemble
                    For n7 = n5 To n6 + 5
                        For n8 = n5 To n6 + 5
                            K0(n7, n8) = K0(n7, n8) + Kell(n7 - n5, n8 - n5)
                        Next n8
                    Next n7
                Next
            Else
                'do the stiffness matrix assemble for fps story
                ReDim Kell(11, 11)
                ' The bearing layer is referenced to story 1's point. UpdateFPS and AssembleF use
                ' the same point for their bearing offsets.
                ax = Myhouse.get_CordX(1)
                ay = Myhouse.get_CordY(1)
                For n4 = 1 To Nfps
                    fps_kx = BI_FPS(n4 - 1).K_X
                    fps_ky = BI_FPS(n4 - 1).K_Y
                    fps_kz = BI_FPS(n4 - 1).K_Z
                    xloc = Myhouse.getFPSlocx(n4)
                    yloc = Myhouse.getFPSlocy(n4)
                    dx = xloc - ax
                    dy = yloc - ay
                    fps_h = 10
                    'Force along X direction by k1
                    Kell(0, 0) = Kell(0, 0) + fps_kx
                    Kell(0, 4) = Kell(0, 4) + fps_kx * fps_h / 2
                    Kell(0, 5) = Kell(0, 5) + fps_kx * (-dy)
                    Kell(0, 6) = Kell(0, 6) + (-fps_kx)
                    Kell(0, 10) = Kell(0, 10) + fps_kx * fps_h / 2
                    Kell(0, 11) = Kell(0, 11) + fps_kx * (dy)
                    'Force along Mxx, force will generate induced Force Myx and Mmzx
                    Kell(4, 4) = Kell(4, 4) + fps_kx * fps_h ^ 2 / 4
                    Kell(4, 5) = Kell(4, 5) + (-fps_kx) * fps_h * dy / 2
                    Kell(4, 6) = Kell(4, 6) + (-fps_kx) * fps_h / 2
                    Kell(4, 10) = Kell(4, 10) + (fps_kx) * fps_h ^ 2 / 4
                    Kell(4, 11) = Kell(4, 11) + fps_kx * fps_h * dy / 2
                    'Force along Myx, force will generate induced Force myy and Moyx
                    Kell(5, 5) = Kell(5, 5) + fps_kx * dy ^ 2
                    Kell(5, 6) = Kell(5, 6) + fps_kx * dy
                    Kell(5, 10) = Kell(5, 10) + (-fps_kx) * fps_h * dy / 2
                    Kell(5, 11) = Kell(5, 11) + (-fps_kx) * dy ^ 2
                    'Forces along mzx, will generate force induced on Mzx
                    Kell(6, 6) = Kell(6, 6) + fps_kx
                    Kell(6, 10) = Kell(6, 10) + (-fps_kx) * fps_h / 2
                    Kell(6, 11) = Kell(6, 11) + (-fps_kx) * dy
                    'Forces along mbx
                    Kell(10, 10) = Kell(10, 10) + fps_kx * fps_h ^ 2 / 4
                    Kell(10, 11) = Kell(10, 11) + fps_kx * fps_h * dy / 2
                    'Forces along max
                    Kell(11, 11) = Kell(11, 11) + fps_kx * dy ^ 2
                    '
                    'Force along Y direction by k1
                    Kell(1, 1) = Kell(1, 1) + fps_ky
                    Kell(1, 3) = Kell(1, 3) + (-fps_ky) * fps_h / 2
                    Kell(1, 5) = Kell(1, 5) + fps_ky * (dx)
                    Kell(1, 7) = Kell(1, 7) + (-fps_ky)
                    Kell(1, 9) = Kell(1, 9) + (-fps_ky) * fps_h / 2
                    Kell(1, 11) = Kell(1, 11) + (-fps_ky) * (dx)
                    'Force along Mxx, force will generate induced Force Myx and Mmzx
                    Kell(3, 3) = Kell(3, 3) + fps_ky * fps_h ^ 2 / 4
                    Kell(3, 5) = Kell(3, 5) + (-fps_ky) * fps_h * dx / 2
                    Kell(3, 7) = Kell(3, 7) + fps_ky * fps_h / 2
                    Kell(3, 9) = Kell(3, 9) + fps_ky * fps_h ^ 2 / 4
                    Kell(3, 11) = Kell(3, 11) + fps_ky * fps_h * dx / 2
                    'Force along Myx, force will generate induced Force myy and Moyx
                    Kell(5, 5) = Kell(5, 5) + fps_ky * dx ^ 2
                    Kell(5, 7) = Kell(5, 7) + (-fps_ky) * dx
                    Kell(5, 9) = Kell(5, 9) + (-fps_ky) * fps_h * dx / 2
                    Kell(5, 11) = Kell(5, 11) + (-fps_ky) * dx ^ 2
                    'Forces along mzx, will generate force induced on Mzx
                    Kell(7, 7) = Kell(7, 7) + fps_ky
                    Kell(7, 9) = Kell(7, 9) + fps_ky * fps_h / 2
                    Kell(7, 11) = Kell(7, 11) + fps_ky * dx
                    'Forces along mzx, will generate force induced on Mzx
                    Kell(9, 9) = Kell(9, 9) + fps_ky * fps_h ^ 2 / 4
                    Kell(9, 11) = Kell(9, 11) + fps_ky * fps_h * dx / 2
                    'Forces along mzx, will generate force induced on Mzx
                    Kell(11, 11) = Kell(11, 11) + fps_ky * dx ^ 2
                    '
                    'the vertical flexible element
                    'Force induced by force in mzx  k1,p
                    Kell(2, 2) = Kell(2, 2) + fps_kz
                    Kell(2, 3) = Kell(2, 3) + fps_kz * dy
                    Kell(2, 4) = Kell(2, 4) + (-fps_kz) * dx
                    Kell(2, 8) = Kell(2, 8) + (-fps_kz)
                    Kell(2, 9) = Kell(2, 9) + (-fps_kz) * dy
                    Kell(2, 10) = Kell(2, 10) + fps_kz * dx
                    'mxx and myx will generate force and moments
                    Kell(3, 3) = Kell(3, 3) + fps_kz * dy ^ 2
                    Kell(3, 4) = Kell(3, 4) + (-fps_kz) * dx * dy
                    Kell(3, 8) = Kell(3, 8) + (-fps_kz) * dy
                    Kell(3, 9) = Kell(3, 9) + (-fps_kz) * dy ^ 2
                    Kell(3, 10) = Kell(3, 10) + fps_kz * dx * dy
                    'Force and moments indued by Mxx and Myx
                    Kell(4, 4) = Kell(4, 4) + fps_kz * dx ^ 2
                    Kell(4, 8) = Kell(4, 8) + (fps_kz) * dx
                    Kell(4, 9) = Kell(4, 9) + fps_kz * dx * dy
                    Kell(4, 10) = Kell(4, 10) + (-fps_kz) * dx ^ 2
                    '
                    Kell(8, 8) = Kell(8, 8) + fps_kz
                    Kell(8, 9) = Kell(8, 9) + fps_kz * dy
                    Kell(8, 10) = Kell(8, 10) + (-fps_kz) * dx
                    'mxx induced forces and moments
                    Kell(9, 9) = Kell(9, 9) + fps_kz * dy ^ 2
                    Kell(9, 10) = Kell(9, 10) + (-fps_kz) * dx * dy
                    'Force and moments inducd by Myxx
                    Kell(10, 10) = Kell(10, 10) + fps_kz * dx ^ 2
                Next n4
                'copy the matrix
                For n1 = 0 To 11
                    For n2 = n1 + 1 To 11
                        Kell(n2, n1) = Kell(n1, n2)
                    Next n2
                Next n1
                'do assemble
                For n1 = 0 To 11
                    ' The bearing block spans K0 rows 0-11, which are the ground and the isolation
                    ' layer.
                    For n2 = 0 To 11
                        K0(n1, n2) = K0(n1, n2) + Kell(n1, n2)
                    Next n2
                Next n1

                '
                For nst = 1 To Myhouse.story
                    ax = Myhouse.get_CordX(nst)
                    ay = Myhouse.get_CordY(nst)
                    height = Myhouse.getwallHeight(nst, 1)  'assume uniform cross section
                    ReDim WallK(0 To Myhouse.get_WallNo(nst) - 1)
                    For n1 = 1 To Myhouse.get_WallNo(nst)
                        n2 = IndexCompact(nst, n1)
                        WallK(n1 - 1) = Element(n2).CurrentK
                    Next
                    '
                    Kell = New Single(11, 11) {}
                    For n1 = 1 To Myhouse.get_WallNo(nst)
                        xloc = Myhouse.getwalllocx(nst, n1)
                        yloc = Myhouse.getwalllocy(nst, n1)
                        dx = xloc - ax
                        dy = yloc - ay
                        ELK = WallK(n1 - 1)
                        If Myhouse.getwalldirection(nst, n1) = 1 Then  'Wall along the Xdirection
                            Kell(0, 0) = Kell(0, 0) + ELK                   'Fxx
                            Kell(0, 4) = Kell(0, 4) + ELK * height / 2      'Fxmx
                            Kell(0, 5) = Kell(0, 5) + ELK * (-dy)           'Fxmy
                            Kell(0, 6) = Kell(0, 6) + (-ELK)                'Fxmz
                            Kell(0, 10) = Kell(0, 10) + ELK * height / 2    'Fxmb
                            Kell(0, 11) = Kell(0, 11) + ELK * (dy)          'Fxma
                            'Force along Mxx, force will generate induced Force Myx and Mmzx
                            Kell(4, 4) = Kell(4, 4) + ELK * height ^ 2 / 4
                            Kell(4, 5) = Kell(4, 5) + (-ELK) * height * dy / 2
                            Kell(4, 6) = Kell(4, 6) + (-ELK) * height / 2
                            Kell(4, 10) = Kell(4, 10) + (ELK) * height ^ 2 / 4
                            Kell(4, 11) = Kell(4, 11) + ELK * height * dy / 2
                            'Force along Myx, force will generate induced Force myy and Moyx
                            Kell(5, 5) = Kell(5, 5) + ELK * dy ^ 2
                            Kell(5, 6) = Kell(5, 6) + ELK * dy
                            Kell(5, 10) = Kell(5, 10) + (-ELK) * height * dy / 2
                            Kell(5, 11) = Kell(5, 11) + (-ELK) * dy ^ 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(6, 6) = Kell(6, 6) + ELK
                            Kell(6, 10) = Kell(6, 10) + (-ELK) * height / 2
                            Kell(6, 11) = Kell(6, 11) + (-ELK) * dy
                            'Forces along mbx
                            Kell(10, 10) = Kell(10, 10) + ELK * height ^ 2 / 4
                            Kell(10, 11) = Kell(10, 11) + ELK * height * dy / 2
                            'Forces along max
                            Kell(11, 11) = Kell(11, 11) + ELK * dy ^ 2
                        Else    'Walls along the Y direction
                            Kell(1, 1) = Kell(1, 1) + ELK                   'Fxx
                            Kell(1, 3) = Kell(1, 3) + (-ELK) * height / 2    'Fxmx
                            Kell(1, 5) = Kell(1, 5) + ELK * (dx)            'Fxmy
                            Kell(1, 7) = Kell(1, 7) + (-ELK)                'Fxmz
                            Kell(1, 9) = Kell(1, 9) + (-ELK) * height / 2    'Fxmb
                            Kell(1, 11) = Kell(1, 11) + (-ELK) * (dx)        'Fxma
                            'Force along Mxx, force will generate induced Force Myx and Mmzx
                            Kell(3, 3) = Kell(3, 3) + ELK * height ^ 2 / 4
                            Kell(3, 5) = Kell(3, 5) + (-ELK) * height * dx / 2
                            Kell(3, 7) = Kell(3, 7) + ELK * height / 2
                            Kell(3, 9) = Kell(3, 9) + ELK * height ^ 2 / 4
                            Kell(3, 11) = Kell(3, 11) + ELK * height * dx / 2
                            'Force along Myx, force will generate induced Force myy and Moyx
                            Kell(5, 5) = Kell(5, 5) + ELK * dx ^ 2
                            Kell(5, 7) = Kell(5, 7) + (-ELK) * dx
                            Kell(5, 9) = Kell(5, 9) + (-ELK) * height * dx / 2
                            Kell(5, 11) = Kell(5, 11) + (-ELK) * dx ^ 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(7, 7) = Kell(7, 7) + ELK
                            Kell(7, 9) = Kell(7, 9) + ELK * height / 2
                            Kell(7, 11) = Kell(7, 11) + ELK * dx
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(9, 9) = Kell(9, 9) + ELK * height ^ 2 / 4
                            Kell(9, 11) = Kell(9, 11) + ELK * height * dx / 2
                            'Forces along mzx, will generate force induced on Mzx
                            Kell(11, 11) = Kell(11, 11) + ELK * dx ^ 2
                        End If
                    Next
                    'Vertical elements
                    For n1 = 1 To Myhouse.get_HoldNo(nst)       'change in to fps story at end to fit other code
                        xloc = Myhouse.get_HoldLocX(nst, n1)
                        yloc = Myhouse.get_HoldLocY(nst, n1)
                        dx = xloc - ax
                        dy = yloc - ay
                        n2 = IndexCompactV(nst, n1)
                        ELK = VElement(n2).CurrentK
                        'Force induced by force in mzx  k1,p
                        Kell(2, 2) = Kell(2, 2) + ELK
                        Kell(2, 3) = Kell(2, 3) + ELK * dy
                        Kell(2, 4) = Kell(2, 4) + (-ELK) * dx
                        Kell(2, 8) = Kell(2, 8) + (-ELK)
                        Kell(2, 9) = Kell(2, 9) + (-ELK) * dy
                        Kell(2, 10) = Kell(2, 10) + ELK * dx
                        'mxx and myx will generate force and moments
                        Kell(3, 3) = Kell(3, 3) + ELK * dy ^ 2
                        Kell(3, 4) = Kell(3, 4) + (-ELK) * dx * dy
                        Kell(3, 8) = Kell(3, 8) + (-ELK) * dy
                        Kell(3, 9) = Kell(3, 9) + (-ELK) * dy ^ 2
                        Kell(3, 10) = Kell(3, 10) + ELK * dx * dy
                        'Force and moments indued by Mxx and Myx
                        Kell(4, 4) = Kell(4, 4) + ELK * dx ^ 2
                        Kell(4, 8) = Kell(4, 8) + ELK * dx
                        Kell(4, 9) = Kell(4, 9) + ELK * dx * dy
                        Kell(4, 10) = Kell(4, 10) + (-ELK) * dx ^ 2
                        '
                        Kell(8, 8) = Kell(8, 8) + ELK
                        Kell(8, 9) = Kell(8, 9) + ELK * dy
                        Kell(8, 10) = Kell(8, 10) + (-ELK) * dx
                        'mxx induced forces and moments
                        Kell(9, 9) = Kell(9, 9) + ELK * dy ^ 2
                        Kell(9, 10) = Kell(9, 10) + (-ELK) * dx * dy
                        'Force and moments inducd by Myxx
                        Kell(10, 10) = Kell(10, 10) + ELK * dx ^ 2
                    Next n1
                    '
                    'copy the matrix
                    For n1 = 0 To 11
                        For n2 = n1 + 1 To 11
                            Kell(n2, n1) = Kell(n1, n2)
                        Next n2
                    Next n1
                    'construct the stiffness matrix from each element k
                    n5 = nst * 6        'the fps story occupies the first 6 rows
                    ' With FPS every story is shifted one level up, so story 1 couples K0 levels 1
                    ' and 2.
                    n6 = (nst + 1) * 6        'row+6
                    'do assemble
                    For n7 = n5 To n6 + 5
                        For n8 = n5 To n6 + 5
                            K0(n7, n8) = K0(n7, n8) + Kell(n7 - n5, n8 - n5)
                        Next n8
                    Next n7
                Next
            End If
            '
            'Static condensation
            ReDim K(n0, n0)
            ' Copying from offset 6 drops the ground rows and columns. The ground is treated as
            ' fixed, and its motion enters only through the M times ground-acceleration load in
            ' AnalysisNB.
            For n1 = 0 To n0
                For n2 = 0 To n0
                    K(n1, n2) = K0(n1 + 6, n2 + 6)
                Next
            Next

            '
        End Sub
        '
        Private Sub AssembleM()
            ' Builds the per-level mass blocks about each story's reference point (CordX, CordY).
            ' Off-diagonal terms couple translation and rotation whenever the mass centre is
            ' offset from that point.
            Dim n0 As Integer       'rows of M,n0+1=# of rows
            Dim xc, yc, xx, yy, m_theta As Single
            Dim nst, n1, n2 As Integer
            Dim mass0(), x1(), y1() As Single
            Dim positionvector(), masstheta() As Single
            Dim cmx, Ixx, Izz, Iyy, Ixa, Iya As Single
            Dim wnum As Integer
            'total wall concentrated mass
            Dim m_base As Single
            '
            n0 = UBound(M)
            ' Clears M, so repeated calls do not accumulate.
            ReDim M(n0, n0)
            '

            'do per story
            If Nfps = 0 Then
                For nst = 1 To Nstory
                    xx = Myhouse.GetAreaCx(nst)
                    yy = Myhouse.GetAreaCy(nst)
                    xc = Myhouse.get_CordX(nst)
                    yc = Myhouse.get_CordY(nst)
                    cmx = 0 : Izz = 0 : Iyy = 0 : Ixx = 0 : Ixa = 0 : Iya = 0
                    wnum = Myhouse.get_WallNo(nst)
                    ReDim x1(wnum - 1) : ReDim y1(wnum - 1) : ReDim mass0(wnum - 1)
                    ReDim masstheta(wnum - 1)
                    For n1 = 1 To wnum
                        x1(n1 - 1) = Myhouse.getwalllocx(nst, n1)
                        y1(n1 - 1) = Myhouse.getwalllocy(nst, n1)
                        mass0(n1 - 1) = Myhouse.getwallmass(nst, n1)
                        masstheta(n1 - 1) = Myhouse.getwallrmass(nst, n1)
                    Next
                    For n1 = 1 To wnum
                        cmx = cmx + mass0(n1 - 1)
                        ' Ixx is the polar term placed on Theta (index 5). Izz goes on Alpha
                        ' (index 3) and Iyy on Beta (index 4), as the placement below shows.
                        Ixx = Ixx + mass0(n1 - 1) * ((x1(n1 - 1) - xc) ^ 2 + (y1(n1 - 1) - yc) ^ 2) + masstheta(n1 - 1)
                        Izz = Izz + mass0(n1 - 1) * (y1(n1 - 1) - yc) ^ 2
                        Iyy = Iyy + mass0(n1 - 1) * (x1(n1 - 1) - xc) ^ 2
                        ' First moments of mass about the reference point. They become the
                        ' translation-rotation coupling terms.
                        Ixa = Ixa + mass0(n1 - 1) * (y1(n1 - 1) - yc)
                        Iya = Iya + mass0(n1 - 1) * (x1(n1 - 1) - xc)
                    Next n1
                    '
                    'add the story mass
                    cmx = cmx + Myhouse.GetStMass(nst)
                    ' Distributed story mass uses the area's own moments plus the parallel-axis
                    ' shift from its centroid to the reference point.
                    Ixx = Ixx + Myhouse.GetAreaJ(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * ((xx - xc) ^ 2 + (yy - yc) ^ 2)
                    Izz = Izz + Myhouse.GetAreaIxx(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * (yy - yc) ^ 2
                    Iyy = Iyy + Myhouse.GetAreaIyy(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * (xx - xc) ^ 2
                    Ixa = Ixa + Myhouse.GetStMass(nst) * (yy - yc)
                    Iya = Iya + Myhouse.GetStMass(nst) * (xx - xc)
                    'add the concentrated masses
                    wnum = Myhouse.GetStConcMassNo(nst)
                    ReDim x1(wnum - 1) : ReDim y1(wnum - 1) : ReDim mass0(wnum - 1)
                    ReDim masstheta(wnum - 1)
                    For n1 = 1 To wnum
                        ' Each concentrated mass comes as x, y, mass, rotational mass.
                        positionvector = Myhouse.GetStConcMass(nst, n1)
                        x1(n1 - 1) = positionvector(0)
                        y1(n1 - 1) = positionvector(1)
                        mass0(n1 - 1) = positionvector(2)
                        masstheta(n1 - 1) = positionvector(3)
                    Next
                    For n1 = 1 To wnum
                        cmx = cmx + mass0(n1 - 1)
                        Ixx = Ixx + mass0(n1 - 1) * ((x1(n1 - 1) - xc) ^ 2 + (y1(n1 - 1) - yc) ^ 2) + masstheta(n1 - 1)
                        Izz = Izz + mass0(n1 - 1) * (y1(n1 - 1) - yc) ^ 2
                        Iyy = Iyy + mass0(n1 - 1) * (x1(n1 - 1) - xc) ^ 2
                        Ixa = Ixa + mass0(n1 - 1) * (y1(n1 - 1) - yc)
                        Iya = Iya + mass0(n1 - 1) * (x1(n1 - 1) - xc)
                    Next n1
                    '
                    n1 = (nst - 1) * 6
                    M(n1, n1) = cmx : M(n1 + 1, n1 + 1) = cmx : M(n1 + 2, n1 + 2) = cmx
                    M(n1 + 3, n1 + 3) = Izz : M(n1 + 4, n1 + 4) = Iyy : M(n1 + 5, n1 + 5) = Ixx
                    ' If every mass sits at the reference point, Ixa and Iya are zero and the
                    ' block is diagonal.
                    M(n1, n1 + 5) = -Ixa : M(n1 + 1, n1 + 5) = Iya
                    M(n1 + 5, n1) = -Ixa : M(n1 + 5, n1 + 1) = Iya
                    M(n1 + 2, n1 + 3) = Ixa : M(n1 + 2, n1 + 4) = -Iya
                    M(n1 + 3, n1 + 2) = Ixa : M(n1 + 4, n1 + 2) = -Iya
                Next
            Else        '
                'the base mass
                m_base = Myhouse.FPSmassFactor
                ''
                For nst = 1 To Nstory
                    xx = Myhouse.GetAreaCx(nst)
                    yy = Myhouse.GetAreaCy(nst)
                    xc = Myhouse.get_CordX(nst)
                    yc = Myhouse.get_CordY(nst)
                    cmx = 0 : Izz = 0 : Iyy = 0 : Ixx = 0 : Ixa = 0 : Iya = 0
                    wnum = Myhouse.get_WallNo(nst)
                    ReDim x1(wnum - 1) : ReDim y1(wnum - 1) : ReDim mass0(wnum - 1)
                    ReDim masstheta(wnum - 1)
                    For n1 = 1 To wnum
                        x1(n1 - 1) = Myhouse.getwalllocx(nst, n1)
                        y1(n1 - 1) = Myhouse.getwalllocy(nst, n1)
                        mass0(n1 - 1) = Myhouse.getwallmass(nst, n1)
                        masstheta(n1 - 1) = Myhouse.getwallrmass(nst, n1)
                    Next
                    For n1 = 1 To wnum
                        cmx = cmx + mass0(n1 - 1)
                        Ixx = Ixx + mass0(n1 - 1) * ((x1(n1 - 1) - xc) ^ 2 + (y1(n1 - 1) - yc) ^ 2) + masstheta(n1 - 1)
                        Izz = Izz + mass0(n1 - 1) * (y1(n1 - 1) - yc) ^ 2
                        Iyy = Iyy + mass0(n1 - 1) * (x1(n1 - 1) - xc) ^ 2
                        Ixa = Ixa + mass0(n1 - 1) * (y1(n1 - 1) - yc)
                        Iya = Iya + mass0(n1 - 1) * (x1(n1 - 1) - xc)
                    Next n1
                    '
                    'add the story mass
                    cmx = cmx + Myhouse.GetStMass(nst)
                    Ixx = Ixx + Myhouse.GetAreaJ(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * ((xx - xc) ^ 2 + (yy - yc) ^ 2)
                    Izz = Izz + Myhouse.GetAreaIxx(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * (yy - yc) ^ 2
                    Iyy = Iyy + Myhouse.GetAreaIyy(nst) * Myhouse.GetStDistMass(nst) + Myhouse.GetStMass(nst) * (xx - xc) ^ 2
                    Ixa = Ixa + Myhouse.GetStMass(nst) * (yy - yc)
                    Iya = Iya + Myhouse.GetStMass(nst) * (xx - xc)
                    'add the concentrated masses
                    wnum = Myhouse.GetStConcMassNo(nst)
                    ReDim x1(wnum - 1) : ReDim y1(wnum - 1) : ReDim mass0(wnum - 1)
                    ReDim masstheta(wnum - 1)
                    For n1 = 1 To wnum
                        positionvector = Myhouse.GetStConcMass(nst, n1)
                        x1(n1 - 1) = positionvector(0)
                        y1(n1 - 1) = positionvector(1)
                        mass0(n1 - 1) = positionvector(2)
                        masstheta(n1 - 1) = positionvector(3)
                    Next
                    For n1 = 1 To wnum
                        cmx = cmx + mass0(n1 - 1)
                        Ixx = Ixx + mass0(n1 - 1) * ((x1(n1 - 1) - xc) ^ 2 + (y1(n1 - 1) - yc) ^ 2) + masstheta(n1 - 1)
                        Izz = Izz + mass0(n1 - 1) * (y1(n1 - 1) - yc) ^ 2
                        Iyy = Iyy + mass0(n1 - 1) * (x1(n1 - 1) - xc) ^ 2
                        Ixa = Ixa + mass0(n1 - 1) * (y1(n1 - 1) - yc)
                        Iya = Iya + mass0(n1 - 1) * (x1(n1 - 1) - xc)
                    Next n1
                    '
                    n1 = nst * 6
                    M(n1, n1) = cmx : M(n1 + 1, n1 + 1) = cmx : M(n1 + 2, n1 + 2) = cmx
                    M(n1 + 3, n1 + 3) = Izz : M(n1 + 4, n1 + 4) = Iyy : M(n1 + 5, n1 + 5) = Ixx
                    M(n1, n1 + 5) = -Ixa : M(n1 + 1, n1 + 5) = Iya
                    M(n1 + 5, n1) = -Ixa : M(n1 + 5, n1 + 1) = Iya
                    M(n1 + 2, n1 + 3) = Ixa : M(n1 + 2, n1 + 4) = -Iya
                    M(n1 + 3, n1 + 2) = Ixa : M(n1 + 4, n1 + 2) = -Iya
                Next
                'add the mass matrix to the M matrix
                n1 = 0
                ' The bearing-layer block is story 1's block scaled by FPSmassFactor, so it must
                ' come after the story loop. For example, factor 0.5 with story-1 mass 10 gives
                ' base mass 5.
                M(n1, n1) = m_base * M(n1 + 6, n1 + 6)
                M(n1 + 1, n1 + 1) = m_base * M(n1 + 7, n1 + 7)
                M(n1 + 2, n1 + 2) = m_base * M(n1 + 8, n1 + 8)
                M(n1 + 3, n1 + 3) = m_base * M(n1 + 9, n1 + 9)
                M(n1 + 4, n1 + 4) = m_base * M(n1 + 10, n1 + 10)
                M(n1 + 5, n1 + 5) = m_base * M(n1 + 11, n1 + 11)
                M(n1, n1 + 5) = m_base * M(n1 + 6, n1 + 11)
                M(n1 + 1, n1 + 5) = m_base * M(n1 + 7, n1 + 11)
                M(n1 + 5, n1) = m_base * M(n1 + 11, n1 + 6)
                M(n1 + 5, n1 + 1) = m_base * M(n1 + 11, n1 + 7)
                M(n1 + 2, n1 + 3) = m_base * M(n1 + 8, n1 + 9)
                M(n1 + 2, n1 + 4) = m_base * M(n1 + 8, n1 + 10)
                M(n1 + 3, n1 + 2) = m_base * M(n1 + 9, n1 + 8)
                M(n1 + 4, n1 + 2) = m_base * M(n1 + 10, n1 + 8)
            End If

        End Sub
        '
        'assemble the damping matrix
        Private Sub AssembleC(ByVal Dratio As Single)   'Dratio is the damping ratio
            ' Damping is built term by term as C(i,j) = 2*Dratio*sqrt(|M(i,j)*K(i,j)|). Zero mass
            ' or stiffness entries therefore give zero damping.
            Dim n0 As Integer       'rows of M,n0+1=# of rows
            Dim n1, n2 As Integer
            n0 = UBound(M)
            For n1 = 0 To n0
                For n2 = 0 To n0
                    ' For example, M = 4, K = 100 and Dratio = 0.05 give 2*0.05*20 = 2. This uses
                    ' whatever K holds at the call, and AnalysisNB calls it only once, after the
                    ' first AssembleK.
                    C(n1, n2) = 2 * Dratio * Math.Sqrt(Math.Abs(M(n1, n2) * K(n1, n2)))
                Next
            Next
        End Sub
        'assemble the global force vector
        Private Function AssembleF(ByVal Cux(,) As Single) As Single(,)
            ' Sums element forces into global restoring forces. Each force is spread by the
            ' transpose of the deformation map used to update that element, so the force vector
            ' and K stay consistent.
            Dim x1, y1 As Single
            Dim h As Single     'the wall height
            Dim i, Wn, j, k As Integer         'counters
            Dim r() As Single       'allocation the Force Vector
            Dim f1 As Single
            Dim n0 As Integer
            Dim cux0(,) As Single
            Dim Fglo(,) As Single       'global restoring forces,disp included

            n0 = UBound(M)
            ' Fglo keeps the six ground rows at the front, like K0, so the same 12-entry pattern
            ' can be added at offset (story-1)*6.
            ReDim Fglo(0 To n0 + 6, 0)
            ReDim cux0(0 To n0, 0)
            If Nfps = 0 Then
                'define the dimension of base story, change to fps story
                For i = 1 To Myhouse.story
                    For j = 1 To Myhouse.get_WallNo(i)
                        ReDim r(11)
                        'get the wall height
                        h = Myhouse.getwallHeight(i, 1) 'assume uniform cross section
                        Wn = IndexCompact(i, j)
                        f1 = Element(Wn).CurrentF
                        'get the wall location
                        y1 = Myhouse.getwalllocy(i, j) - Myhouse.get_CordY(i)
                        x1 = Myhouse.getwalllocx(i, j) - Myhouse.get_CordX(i)
                        'calculate the disp contribution from relative rotation of X and Y for this wall
                        If Myhouse.getwalldirection(i, j) = 1 Then
                            ' Each r entry equals the coefficient of that DOF in the wall
                            ' deformation formula in UpdateSpring.
                            r(0) = -1
                            r(4) = -h / 2
                            r(5) = y1
                            '
                            r(6) = 1
                            r(10) = -h / 2
                            r(11) = -y1
                        Else
                            'wall along the y direction
                            r(1) = -1
                            r(3) = h / 2
                            r(5) = -x1
                            '
                            r(7) = 1
                            r(9) = h / 2
                            r(11) = x1

                        End If
                        For k = 0 To 11
                            Fglo((i - 1) * 6 + k, 0) = Fglo((i - 1) * 6 + k, 0) + r(k) * f1
                        Next
                    Next
                    'calculate the disp contribution from relative rotation of XY with Z
                    For j = 1 To Myhouse.get_HoldNo(i)
                        ReDim r(11)
                        'get the wall height
                        h = Myhouse.getwallHeight(i, 1)  'assume uniform cross section
                        Wn = IndexCompactV(i, j)
                        f1 = VElement(Wn).CurrentF
                        'get the wall location
                        y1 = Myhouse.get_HoldLocY(i, j) - Myhouse.get_CordY(i)
                        x1 = Myhouse.get_HoldLocX(i, j) - Myhouse.get_CordX(i)
                        ReDim r(11)
                        ' These are the hold-down coefficients from UpdateVSpring.
                        r(2) = -1
                        r(3) = -y1
                        r(4) = x1
                        r(8) = 1
                        r(9) = y1
                        r(10) = -x1

                        For k = 0 To 11
                            Fglo((i - 1) * 6 + k, 0) = Fglo((i - 1) * 6 + k, 0) + r(k) * f1
                        Next
                    Next
                Next
            Else
                For j = 1 To Nfps
                    Dim fpx, fpy, fpz As Single
                    fpx = BI_FPS(j - 1).F_X
                    fpy = BI_FPS(j - 1).F_Y
                    fpz = BI_FPS(j - 1).F_Z
                    x1 = Myhouse.getFPSlocx(j) - Myhouse.get_CordX(1)
                    y1 = Myhouse.getFPSlocy(j) - Myhouse.get_CordY(1)
                    'calculate the disp. contribution from relative rot of X and Y for every FPS
                    h = 10
                    'wall along the X direction
                    ReDim r(11)
                    ' The rocking lever h = 10 here is the same fps_h that UpdateFPS uses to form
                    ' the bearing displacements.
                    r(0) = -1
                    r(4) = -h / 2
                    r(5) = y1
                    '
                    r(6) = 1
                    r(10) = -h / 2
                    r(11) = -y1
                    For k = 0 To 11
                        Fglo(k, 0) = Fglo(k, 0) + r(k) * fpx
                    Next
                    'wall along the y direction
                    ReDim r(11)
                    r(1) = -1
                    r(3) = h / 2
                    r(5) = -x1

                    r(7) = 1
                    r(9) = h / 2
                    r(11) = x1
                    For k = 0 To 11
                        Fglo(k, 0) = Fglo(k, 0) + r(k) * fpy
                    Next
                    'fps vertical element
                    ReDim r(11)
                    r(2) = -1
                    r(3) = -y1
                    r(4) = x1
                    r(8) = 1
                    r(9) = y1
                    r(10) = -x1
                    For k = 0 To 11
                        Fglo(k, 0) = Fglo(k, 0) + r(k) * fpz
                    Next
                Next
                'calculate the base story force vector
                For i = 1 To Myhouse.story
                    For j = 1 To Myhouse.get_WallNo(i)
                        ReDim r(11)
                        'get the wall height
                        h = Myhouse.getwallHeight(i, 1) 'assume uniform cross section
                        Wn = IndexCompact(i, j)
                        f1 = Element(Wn).CurrentF
                        'get the wall location
                        y1 = Myhouse.getwalllocy(i, j) - Myhouse.get_CordY(i)
                        x1 = Myhouse.getwalllocx(i, j) - Myhouse.get_CordX(i)
                        'calculate the disp contribution from relative rotation of X and Y for this wall
                        If Myhouse.getwalldirection(i, j) = 1 Then
                            r(0) = -1
                            r(4) = -h / 2
                            r(5) = y1
                            '
                            r(6) = 1
                            r(10) = -h / 2
                            r(11) = -y1
                        Else
                            'wall along the y direction
                            r(1) = -1
                            r(3) = h / 2
                            r(5) = -x1
                            '
                            r(7) = 1
                            r(9) = h / 2
                            r(11) = x1

                        End If
                        For k = 0 To 11
                            ' With FPS every story sits one level higher, matching the offset in
                            ' AssembleK.
                            Fglo((i) * 6 + k, 0) = Fglo((i) * 6 + k, 0) + r(k) * f1
                        Next
                    Next
                    'calculate the disp contribution from relative rotation of XY with Z
                    For j = 1 To Myhouse.get_HoldNo(i)
                        ReDim r(11)
                        'get the wall height
                        h = Myhouse.getwallHeight(i, 1)  'assume uniform cross section
                        Wn = IndexCompactV(i, j)
                        f1 = VElement(Wn).CurrentF
                        'get the wall location
                        y1 = Myhouse.get_HoldLocY(i, j) - Myhouse.get_CordY(i)
                        x1 = Myhouse.get_HoldLocX(i, j) - Myhouse.get_CordX(i)
                        ReDim r(11)
                        r(2) = -1
                        r(3) = -y1
                        r(4) = x1
                        r(8) = 1
                        r(9) = y1
                        r(10) = -x1

                        For k = 0 To 11
                            Fglo((i) * 6 + k, 0) = Fglo((i) * 6 + k, 0) + r(k) * f1
                        Next
                    Next
                Next
            End If
            'Static condensation
            For i = 0 To n0
                ' Ground reactions in rows 0-5 are discarded, and the rest lines up with the rows
                ' of K and M.
                cux0(i, 0) = Fglo(6 + i, 0)
            Next
            Return cux0
        End Function
        '
        'Time domain analysis function spring method
        Public Sub AnalysisNB(ByVal ax() As Single, ByVal ay() As Single, ByVal az() As Single, ByVal Dta As Single, ByVal Dratio As Single, ByVal substep As Integer, ByRef Pbar As ProgressBar, ByVal WriteElement As Boolean)

            ' Runs one ground-motion record with Newmark average acceleration in incremental form.
            ' Each record interval is split into substeps, with spring states and K updated after
            ' every substep. Results are appended to the history arrays, so repeated calls
            ' continue one timeline.
            EQdt = Dta
            DeltaT = Dta / substep                     'Record the original time step
            Dim AveCounter As Integer       'Counter for averaging, how many step included in the averaging
            Dim a0(,) As Single             'accumulated acceleration for averaging
            Dim gamma As Single             'Beta newmark parameter
            Dim S0(,), Kss(,), Vr(,), s1(,) As Single
            ' MultiStep is the substep length used in every Newmark coefficient below.
            Dim MultiStep As Single = DeltaT         'Multiple step factor
            Dim K1X(,), K1V(,), K1A(,) As Single     'system stiffness, velocity and acceleration matrices
            Dim a6, a7, a8 As Single        'corrections constant
            Dim K2V(,), K2A(,), akz(,) As Single
            Dim r As Integer                            'index for records
            Dim ThekStep As Integer                     'index for substep
            Dim n As Integer
            Dim Kcaped(,) As Single         'M and C terms of the system stiffness matrix
            Dim wn As Integer
            Dim nHst As Integer
            '
            If Nfps = 0 Then
                ' nHst counts levels that carry DOFs, one more than the stories when bearings are
                ' present.
                nHst = Nstory
            Else
                nHst = Nstory + 1
            End If
            'allocation the range of variables
            Dim nx As Integer = UBound(ax)          'Records length
            '
            'Initialize the prograss bar
            Pbar.Minimum = 0
            ' ax runs from index 0 to nx. Index 0 is only the start of the first interval, so nx
            ' intervals are stepped.
            Pbar.Maximum = nx
            Pbar.Value = 0
            '
            'Correct the matrix
            RecLength = RecLength + nx                 'redim Matricides
            '
            ReDim Preserve DofX(nHst * 6 - 1, RecLength)
            ReDim Preserve DofV(nHst * 6 - 1, RecLength)
            ReDim Preserve DofA(nHst * 6 - 1, RecLength)
            ReDim Preserve DofF(nHst * 6 - 1, RecLength)
            'Beta is set to 1/4

            gamma = 1 / 4        'Beta newmark parameter

            AssembleM()                             'Assemble the structural mass matrix
            AssembleK()                             'Assemble the tangent stiffness matrix
            ' C is built from the K just assembled, and only here. Later AssembleK calls change K
            ' but not C.
            AssembleC(Dratio)                       'Assemble structural damping matrix
            '
            '           Time history Analysis for nth records using back ward stepping matrix
            '
            ReDim K1X(nHst * 6 - 1, nHst * 6 - 1)
            ReDim Kcaped(nHst * 6 - 1, nHst * 6 - 1)
            ReDim K1V(nHst * 6 - 1, nHst * 6 - 1)
            ReDim K1A(nHst * 6 - 1, nHst * 6 - 1)
            ReDim K2V(nHst * 6 - 1, 0)
            ReDim K2A(nHst * 6 - 1, 0)
            ReDim akz(nHst * 6 - 1, 0)
            ReDim s1(nHst * 6 - 1, 0)
            ReDim Vr(nHst * 6 - 1, 0)
            ReDim S0(nHst * 6 - 1, 0)
            ' CP holds the previous substep's M times ground acceleration. It is local, so it
            ' starts at zero on every call.
            Dim CP(nHst * 6 - 1, 0) As Single
            ReDim Kss(nHst * 6 - 1, 0)
            Dim ThekX(), ThekV(), ThekA() As Single
            Dim Vxx, Vyy, Vzz As Single            'differencials of the ground accel in a substep
            Dim Fs0(nHst * 6 - 1, 0) As Single
            ReDim a0(nHst * 6 - 1, 0)
            Dim K2(nHst * 6 - 1, 0) As Single
            Dim s11(nHst * 6 - 1, 0) As Single
            Dim akx(,), aky(,) As Single
            Dim nst As Integer                          'nst: operation variable for story
            'Do the time stepping
            For n = 0 To 6 * nHst - 1
                For wn = 0 To 6 * nHst - 1
                    ' Variable gamma holds Newmark beta = 1/4. The effective stiffness adds
                    ' M/(beta*dt^2) + C/(2*beta*dt); for example, dt = 0.002 gives 1,000,000*M +
                    ' 1000*C. K1V and K1A multiply the past velocity and acceleration in the
                    ' effective load.
                    Kcaped(n, wn) = M(n, wn) / gamma / MultiStep / MultiStep + C(n, wn) / 2 / gamma / MultiStep
                    K1V(n, wn) = M(n, wn) / gamma / MultiStep + C(n, wn) / 2 / gamma
                    K1A(n, wn) = M(n, wn) / 2 / gamma - C(n, wn) * MultiStep * (1 - 0.25 / gamma)
                Next
            Next
            '
            'Correct the time step
            'Equation a6 =0.5/b/dt
            a6 = 0.5 / gamma / MultiStep
            'Equation a7 = 1/b/2
            a7 = 1 / gamma / 2
            'Equation a8=dt*(1-1/b/4)
            a8 = MultiStep * (1 - 1 / gamma / 4)
            '
            ReDim ThekX(0 To substep)                       'index for substep
            ReDim ThekV(0 To substep)                       'index for substep
            ReDim ThekA(0 To substep)                       'index for substep

            GroundAxMax = 0
            GroundAyMax = 0
            GroundAzMax = 0
            ' This is the number of records in the averaging window. Fix truncates, e.g. 0.5 s
            ' over 0.25 s steps gives 2 + 1 = 3. A window shorter than EQdt still counts one
            ' record.
            AveCounter = Fix(AveragingT / EQdt) + 1
            'Do the averaging, include the past steps
            '
            For r = 1 To UBound(ax)
                'Find the max ax,ay,az at every step
                GroundAxMax = Math.Max(GroundAxMax, Math.Abs(ax(r)))
                GroundAyMax = Math.Max(GroundAyMax, Math.Abs(ay(r)))
                GroundAzMax = Math.Max(GroundAzMax, Math.Abs(az(r)))
                'assemble the abs x,y,z ground accel for the step(r-1) to r
                Pbar.Value = r                                  'update the progress bar
                Pbar.Refresh()
                '
                For ThekStep = 0 To substep
                    ' This linear interpolation goes from ax(r-1) to ax(r). ThekStep*MultiStep/Dta
                    ' equals ThekStep/substep, e.g. 0, 0.25, 0.5, 0.75, 1 for 4 substeps. ThekV
                    ' carries ay and ThekA carries az.
                    ThekX(ThekStep) = ax(r - 1) + (ax(r) - ax(r - 1)) * ThekStep * MultiStep / Dta
                    ThekV(ThekStep) = ay(r - 1) + (ay(r) - ay(r - 1)) * ThekStep * MultiStep / Dta
                    ThekA(ThekStep) = az(r - 1) + (az(r) - az(r - 1)) * ThekStep * MultiStep / Dta
                Next
                '
                For ThekStep = 0 To substep - 1                 'ThekStep is the number of step between ax(r-1) and ax(r)
                    'do multi-step
                    'define the differencials of ax,ay,az between new-step
                    Vxx = ThekX(ThekStep + 1) - ThekX(ThekStep)
                    Vyy = ThekV(ThekStep + 1) - ThekV(ThekStep)
                    Vzz = ThekA(ThekStep + 1) - ThekA(ThekStep)
                    'Define the vector of the ground accel and its differencials
                    ReDim akx(0 To nHst * 6 - 1, 0)
                    ReDim aky(0 To nHst * 6 - 1, 0)
                    ' Ground acceleration at the substep end is applied to X, Y and Z of every
                    ' level, and the rotational DOFs get none.
                    For nst = 1 To nHst           'apply to all levels
                        akx((nst - 1) * 6, 0) = ThekX(ThekStep + 1)
                        akx((nst - 1) * 6 + 1, 0) = ThekV(ThekStep + 1)
                        akx((nst - 1) * 6 + 2, 0) = ThekA(ThekStep + 1)
                        aky((nst - 1) * 6, 0) = Vxx
                        aky((nst - 1) * 6 + 1, 0) = Vyy
                        aky((nst - 1) * 6 + 2, 0) = Vzz
                    Next
                    'calculating the equivalent load vector
                    S0 = FunMultiple(M, akx)
                    ' Kss is the load increment, this substep's M times ground acceleration minus
                    ' the previous one.
                    For n = 0 To 6 * nHst - 1
                        Kss(n, 0) = S0(n, 0) - CP(n, 0)
                    Next
                    '
                    If r = 1 Then
                        ' During the first record interval the increment is zeroed on every
                        ' substep, while CP still advances below.
                        ReDim Kss(nHst * 6 - 1, 0)
                    End If
                    'update the capped accels
                    For n = 0 To 6 * nHst - 1
                        CP(n, 0) = S0(n, 0)
                    Next
                    'calculate the system stiffness matrix
                    For n = 0 To 6 * nHst - 1
                        For wn = 0 To 6 * nHst - 1
                            ' The effective stiffness is rebuilt every substep because AssembleK
                            ' at the end of each substep changes K.
                            K1X(n, wn) = K(n, wn) + Kcaped(n, wn)
                        Next
                    Next
                    'velocity term
                    K2 = FunMultiple(K1V, PastV)
                    For n = 0 To 6 * nHst - 1
                        s11(n, 0) = Kss(n, 0) + K2(n, 0)
                    Next
                    'acceleration term
                    K2 = FunMultiple(K1A, PastA)
                    For n = 0 To 6 * nHst - 1
                        Kss(n, 0) = s11(n, 0) + K2(n, 0)
                    Next

                    ' s1 is the displacement increment over this substep.
                    s1 = FunLinearSolver(nHst * 6, K1X, Kss)         'Solve the displacement

                    If s1 Is Nothing Then               'if equation cant solve get zero intial condition
                        ReDim s1(nHst * 6 - 1, 0)
                    End If
                    'Calcuate the velocity increment at step r
                    For n = 0 To 6 * nHst - 1
                        ' Velocity increment = a6*du - a7*v + a8*a. With beta = 1/4 these are a6 =
                        ' 2/dt, a7 = 2 and a8 = 0, so the past acceleration does not enter.
                        Vr(n, 0) = a6 * s1(n, 0) - a7 * PastV(n, 0) + a8 * PastA(n, 0)
                    Next

                    '
                    For n = 0 To 6 * nHst - 1
                        'calculate the current disp and velo
                        CurrentX(n, 0) = PastX(n, 0) + s1(n, 0)
                        CurrentV(n, 0) = PastV(n, 0) + Vr(n, 0)
                    Next

                    'update the current material response
                    UpdateSpring(CurrentX, CurrentV)    'Update the 1D element
                    UpdateVSpring(CurrentX, CurrentV)
                    If Nfps > 0 Then
                        UpdateFPS(CurrentX, CurrentV)           'if fps available
                    End If
                    'obtain the restoring force
                    CurrentRF = AssembleF(CurrentX)     'actually it is assemble Force
                    For n = 0 To 6 * nHst - 1           'calculate effective base force by (Fs0 - R)
                        ' This is the out-of-balance load, the total applied load M times ground
                        ' acceleration minus the restoring force.
                        s11(n, 0) = S0(n, 0) - CurrentRF(n, 0)
                    Next
                    'solve the acceleration form M.Ar = Fs0 - R - Fd
                    K2 = FunMultiple(C, CurrentV)
                    For n = 0 To 6 * nHst - 1
                        Fs0(n, 0) = s11(n, 0) - K2(n, 0)
                    Next

                    ' Acceleration comes from equilibrium with the updated nonlinear restoring
                    ' force and damping, not from the Newmark update. The next substep then starts
                    ' from a state that satisfies M*a = load - R - C*v.
                    CurrentA = FunLinearSolver(nHst * 6, M, Fs0)

                    If CurrentA Is Nothing Then               'if equation cant solve get zero intial condition
                        ReDim CurrentA(nHst * 6 - 1, 0)
                    End If
                    '
                    'Finish this step, assign current material status to past
                    AssembleK()  'Reassemble the K

                    For n = 0 To 6 * nHst - 1
                        'update the past step
                        PastX(n, 0) = CurrentX(n, 0)
                        PastV(n, 0) = CurrentV(n, 0)
                        PastA(n, 0) = CurrentA(n, 0)
                        PastRF(n, 0) = CurrentRF(n, 0)
                        PastStF(n, 0) = CurrentStF(n, 0)
                    Next
                Next 'Next ThekStep
                'do forces balance of every floor,from top to bottom
                'add the force in bottom to above
                '
                For nst = 0 To nHst * 6 - 1
                    ' Story forces use only the restoring force of the record's last substep.
                    CurrentStF(nst, 0) = CurrentRF(nst, 0)
                Next
                '
                For nst = nHst - 2 To 0 Step -1
                    ' This sums from the top down, so each level ends up carrying its own force
                    ' plus everything above it. For example, with 3 levels, level 1 adds level 2,
                    ' then level 0 adds the updated level 1.
                    CurrentStF(nst * 6, 0) = CurrentStF(nst * 6, 0) + CurrentStF((nst + 1) * 6, 0)
                    CurrentStF(nst * 6 + 1, 0) = CurrentStF(nst * 6 + 1, 0) + CurrentStF((nst + 1) * 6 + 1, 0)
                    CurrentStF(nst * 6 + 2, 0) = CurrentStF(nst * 6 + 2, 0) + CurrentStF((nst + 1) * 6 + 2, 0)
                    CurrentStF(nst * 6 + 3, 0) = CurrentStF(nst * 6 + 3, 0) + CurrentStF((nst + 1) * 6 + 3, 0)
                    CurrentStF(nst * 6 + 4, 0) = CurrentStF(nst * 6 + 4, 0) + CurrentStF((nst + 1) * 6 + 4, 0)
                    CurrentStF(nst * 6 + 5, 0) = CurrentStF(nst * 6 + 5, 0) + CurrentStF((nst + 1) * 6 + 5, 0)
                Next
                '
                'record current response
                '
                For nst = 0 To (6 * nHst - 1) 'Updata the global variables
                    ' For example, a first run of 1000 intervals fills columns 1-1000, and a
                    ' second run of 500 fills 1001-1500.
                    DofX(nst, RecLength - nx + r) = CurrentX(nst, 0)
                    DofV(nst, RecLength - nx + r) = CurrentV(nst, 0)

                    ' The stored acceleration is the solved acceleration minus the applied ground
                    ' term.
                    DofA(nst, RecLength - nx + r) = CurrentA(nst, 0) - akx(nst, 0)

                    DofF(nst, RecLength - nx + r) = CurrentStF(nst, 0)
                    'Calculate the average acce if exist
                    a0(nst, 0) = a0(nst, 0) + (CurrentA(nst, 0) - akx(nst, 0))
                    If r > AveCounter Then
                        a0(nst, 0) = a0(nst, 0) - DofA(nst, RecLength - nx + r - AveCounter)
                    End If

                    'Comparing
                    MaxX(nst, 0) = Math.Max(MaxX(nst, 0), CurrentX(nst, 0))
                    MinX(nst, 0) = Math.Min(MinX(nst, 0), CurrentX(nst, 0))
                    ' For level 0 the drift is against the fixed ground, so it equals the
                    ' displacement itself.
                    If nst <= 5 Then        'no energy associated with base DOF's
                        MaxDx(nst, 0) = MaxX(nst, 0)    'assign the base story dif
                        MinDx(nst, 0) = MinX(nst, 0)    'assign the base story dif
                    Else
                        MaxDx(nst, 0) = Math.Max(MaxDx(nst, 0), CurrentX(nst, 0) - CurrentX(nst - 6, 0))
                        MinDx(nst, 0) = Math.Min(MinDx(nst, 0), CurrentX(nst, 0) - CurrentX(nst - 6, 0))
                    End If

                    MaxF(nst, 0) = Math.Max(MaxF(nst, 0), CurrentStF(nst, 0))
                    MinF(nst, 0) = Math.Min(MinF(nst, 0), CurrentStF(nst, 0))

                    MaxV(nst, 0) = Math.Max(MaxV(nst, 0), CurrentV(nst, 0))
                    MinV(nst, 0) = Math.Min(MinV(nst, 0), CurrentV(nst, 0))

                    MaxA(nst, 0) = Math.Max(CurrentA(nst, 0), MaxA(nst, 0))
                    MinA(nst, 0) = Math.Min(MinA(nst, 0), CurrentA(nst, 0))

                    'Calculate the Average acce
                    MavA(nst, 0) = Math.Max(MavA(nst, 0), Math.Abs(a0(nst, 0)) / AveCounter)
                Next

                ' Element histories are appended only when WriteElement is set. SaveHys and
                ' SaveHold check the count to tell whether a history exists.
                If WriteElement Then 'update the x,v,a,k elments,and save the current response output
                    UpdateVXF()
                    UpdateAK(CurrentA)
                    WriteVSpring()
                    If Nfps > 0 Then
                        WriteFPS()
                    End If
                End If

                'reset the rintermediate times max in spring
                If EQdt * r <= 2.1 Then
                    ' EQdt*r is time within this run, so element peaks from its first 2.1 s are
                    ' discarded on every call.
                    resetspringMax()    'Reset the spring max
                End If
                'end of analysis
            Next
            'extend the record time
            nst = UBound(TheTime)
            ' Times continue from the last stored time, one Dta per new column, so appended runs
            ' share one time axis.
            n = UBound(DofX, 2)
            ReDim Preserve TheTime(n)
            For r = nst + 1 To n
                TheTime(r) = TheTime(r - 1) + Dta
            Next
        End Sub
        'write the data in the vhspring to xyangle
        Private Sub WriteVSpring()
            ' Appends each hold-down's current displacement and force to its history.
            Dim n1, n2, n3 As Integer
            '
            For n1 = 1 To Myhouse.story
                For n2 = 1 To Myhouse.get_HoldNo(n1)
                    n3 = IndexCompactV(n1, n2)
                    VElement(n3).UpdateX(VElement(n3).CurrentX)
                    VElement(n3).UpdateF(VElement(n3).CurrentF)
                Next n2
            Next n1
        End Sub
        'update the springs
        Private Sub UpdateVSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
            ' Builds a 12-entry vector per story, holding the level below (0-5) and the level
            ' above (6-11). Each hold-down's Z deformation is then formed from it.
            Dim n1, n2, n4 As Integer
            Dim b1, b2 As Single
            Dim R(,) As Single       'The extraced displacement
            Dim Rv(,) As Single
            Dim wh, x1, y1, u1, u1v As Single
            Dim Wn As Integer
            '
            For n1 = 1 To Myhouse.story
                'extract the necessary displacement
                ReDim R(11, 0)
                ReDim Rv(11, 0)
                'build the disp. for every story separately
                If n1 > 1 Then  'disps for every wall top and base
                    If Nfps = 0 Then
                        ' For example, with no FPS, story 3 reads CuX rows 6-17, which are levels
                        ' 1 and 2.
                        For n2 = (n1 - 2) * 6 To (n1 * 6 - 1)
                            R(n2 - (n1 - 2) * 6, 0) = CuX(n2, 0)
                            Rv(n2 - (n1 - 2) * 6, 0) = CuV(n2, 0)
                        Next
                    Else
                        For n2 = (n1 - 2) * 6 To (n1 * 6 - 1)
                            R(n2 - (n1 - 2) * 6, 0) = CuX(n2 + 6, 0)
                            Rv(n2 - (n1 - 2) * 6, 0) = CuV(n2 + 6, 0)
                        Next
                    End If
                Else
                    If Nfps = 0 Then
                        ' Story 1 without FPS sits on the fixed ground, so entries 0-5 stay zero.
                        For n2 = 0 To 5
                            R(n2 + 6, 0) = CuX(n2, 0)
                            Rv(n2 + 6, 0) = CuV(n2, 0)
                        Next
                    Else
                        ' With FPS, story 1 sits on the bearing layer, which is level 0.
                        For n2 = 0 To 11
                            R(n2, 0) = CuX(n2, 0)
                            Rv(n2, 0) = CuV(n2, 0)
                        Next
                    End If
                End If
                '
                wh = Myhouse.getwallHeight(n1, 1)
                x1 = Myhouse.get_CordX(n1)
                y1 = Myhouse.get_CordY(n1)
                For n4 = 1 To Myhouse.get_HoldNo(n1)
                    Wn = IndexCompactV(n1, n4)
                    b1 = Myhouse.get_HoldLocX(n1, n4) - x1 'thee wall is located at + distance
                    b2 = Myhouse.get_HoldLocY(n1, n4) - y1
                    '
                    u1 = -R(2, 0) - R(3, 0) * b2 + R(4, 0) * b1 + R(8, 0) + R(9, 0) * b2 - R(10, 0) * b1
                    u1v = -Rv(2, 0) - Rv(3, 0) * b2 + Rv(4, 0) * b1 + Rv(8, 0) + Rv(9, 0) * b2 - Rv(10, 0) * b1
                    VElement(Wn).Update(u1, u1v, DeltaT)
                Next
            Next
        End Sub
        '
        Private Sub UpdateSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
            ' Same level extraction as UpdateVSpring. Each wall deforms along its own direction,
            ' including rocking over half the wall height and torsion through its offset.
            Dim n1, n2, n4 As Integer
            Dim b1, b2 As Single
            Dim R(,) As Single       'The extraced displacement
            Dim Rv(,) As Single
            Dim wh, x1, y1, u1, u1v As Single
            Dim Wn As Integer
            '
            For n1 = 1 To Myhouse.story
                'extract the necessary displacement
                ReDim R(11, 0)
                ReDim Rv(11, 0)
                'build the disp. for every story separately
                If n1 > 1 Then  'disps for every wall top and base
                    If Nfps = 0 Then
                        For n2 = (n1 - 2) * 6 To (n1 * 6 - 1)
                            R(n2 - (n1 - 2) * 6, 0) = CuX(n2, 0)
                            Rv(n2 - (n1 - 2) * 6, 0) = CuV(n2, 0)
                        Next
                    Else
                        For n2 = (n1 - 2) * 6 To (n1 * 6 - 1)
                            R(n2 - (n1 - 2) * 6, 0) = CuX(n2 + 6, 0)
                            Rv(n2 - (n1 - 2) * 6, 0) = CuV(n2 + 6, 0)
                        Next
                    End If
                Else
                    If Nfps = 0 Then
                        For n2 = 0 To 5
                            R(n2 + 6, 0) = CuX(n2, 0)
                            Rv(n2 + 6, 0) = CuV(n2, 0)
                        Next
                    Else
                        For n2 = 0 To 11
                            R(n2, 0) = CuX(n2, 0)
                            Rv(n2, 0) = CuV(n2, 0)
                        Next
                    End If
                End If
                '
                wh = Myhouse.getwallHeight(n1, 1)
                x1 = Myhouse.get_CordX(n1)
                y1 = Myhouse.get_CordY(n1)
                For n4 = 1 To Myhouse.get_WallNo(n1)
                    Wn = IndexCompact(n1, n4)

                    b1 = Myhouse.getwalllocx(n1, n4) - x1
                    b2 = Myhouse.getwalllocy(n1, n4) - y1
                    '
                    If Myhouse.getwalldirection(n1, n4) = 1 Then
                        ' This map must stay the transpose of the wall r vectors in AssembleF and
                        ' of the wall terms in AssembleK.
                        u1 = -R(0, 0) - R(4, 0) * wh / 2 + R(5, 0) * b2 + R(6, 0) - R(10, 0) * wh / 2 - R(11, 0) * b2
                        u1v = -Rv(0, 0) - Rv(4, 0) * wh / 2 + Rv(5, 0) * b2 + Rv(6, 0) - Rv(10, 0) * wh / 2 - Rv(11, 0) * b2
                        Element(Wn).Update(u1, u1v, DeltaT)
                    Else
                        u1 = -R(1, 0) + R(3, 0) * wh / 2 - R(5, 0) * b1 + R(7, 0) + R(9, 0) * wh / 2 + R(11, 0) * b1
                        u1v = -Rv(1, 0) + Rv(3, 0) * wh / 2 - Rv(5, 0) * b1 + Rv(7, 0) + Rv(9, 0) * wh / 2 + Rv(11, 0) * b1
                        Element(Wn).Update(u1, u1v, DeltaT)
                    End If
                Next
            Next
        End Sub
        'write the data in the hspring to xyangle
        Private Sub UpdateVXF()
            ' Appends each wall's current displacement, velocity and force to its history.
            Dim n1, n2, n3 As Integer
            '
            For n1 = 1 To Myhouse.story
                For n2 = 1 To Myhouse.get_WallNo(n1)
                    n3 = IndexCompact(n1, n2)
                    Element(n3).UpdateX(Element(n3).CurrentX)
                    Element(n3).UpdateV(Element(n3).CurrentV)
                    Element(n3).UpdateF(Element(n3).CurrentF)
                Next n2
            Next n1
        End Sub
        '
        Private Sub UpdateAK(ByVal CuA(,) As Single)
            ' Records each wall's acceleration from the relative X, Y and Theta acceleration
            ' between a story's top and bottom levels. Theta is projected through the wall's
            ' offset with the same sign as UpdateSpring uses.
            Dim n1, n3, n4 As Integer
            Dim AdevX, AdevY, adeta, x0, y0, axx, ayy As Single
            '
            For n1 = 1 To Myhouse.story
                'calculate the relative accel
                If Nfps = 0 Then
                    If n1 > 1 Then
                        AdevX = CuA((n1 * 6) - 6, 0) - CuA((n1 * 6) - 12, 0)
                        AdevY = CuA((n1 * 6) - 5, 0) - CuA((n1 * 6) - 11, 0)
                        adeta = CuA((n1 * 6) - 1, 0) - CuA((n1 * 6) - 7, 0)
                    Else
                        ' Without FPS, story 1's bottom is the fixed ground, so its top level's
                        ' acceleration is used as is.
                        AdevX = CuA(0, 0)
                        AdevY = CuA(1, 0)
                        adeta = CuA(5, 0)
                    End If
                Else
                    If n1 > 1 Then
                        AdevX = CuA((n1 * 6), 0) - CuA((n1 * 6) - 6, 0)
                        AdevY = CuA((n1 * 6) + 1, 0) - CuA((n1 * 6) - 5, 0)
                        adeta = CuA((n1 * 6) + 5, 0) - CuA((n1 * 6) - 1, 0)
                    Else
                        ' With FPS, story 1 spans level 0 (bearing layer) to level 1.
                        AdevX = CuA(6, 0) - CuA(0, 0)
                        AdevY = CuA(7, 0) - CuA(1, 0)
                        adeta = CuA(11, 0) - CuA(5, 0)
                    End If
                End If

                x0 = Myhouse.get_CordX(n1)
                y0 = Myhouse.get_CordY(n1)
                For n3 = 1 To Myhouse.get_WallNo(n1)
                    n4 = IndexCompact(n1, n3)
                    axx = Myhouse.getwalllocx(n1, n3)
                    ayy = Myhouse.getwalllocy(n1, n3)
                    If Myhouse.getwalldirection(n1, n3) = 1 Then
                        Element(n4).UpdateA(AdevX - adeta * (ayy - y0))
                    Else
                        'Wall along the y direction
                        Element(n4).UpdateA(AdevY + adeta * (axx - x0))
                    End If
                    'update the K to prevent some 0s
                    Element(n4).UpdateK(Element(n4).CurrentK)
                Next

            Next
        End Sub
        'do update every FPS story
        Private Sub UpdateFPS(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
            ' Bearings are driven by the isolation layer's DOFs 0-5 only, taken relative to the
            ' fixed ground. Offsets are measured from story 1's reference point, as in AssembleK
            ' and AssembleF.
            Dim i As Integer
            Dim xloc0, yloc0, xloc, yloc, fps_h As Single
            Dim R(,) As Single       'The extraced displacement
            Dim Rv(,) As Single

            fps_h = 10
            ReDim R(5, 0)
            ReDim Rv(5, 0)
            'build the disp. for every story separately
            For i = 0 To 5          'disps for FPS story
                R(i, 0) = CuX(i, 0) 'the displ has already relative to story center
                Rv(i, 0) = CuV(i, 0)
            Next
            xloc0 = Myhouse.get_CordX(1)
            yloc0 = Myhouse.get_CordY(1)

            For i = 1 To Nfps
                xloc = Myhouse.getFPSlocx(i) - xloc0
                yloc = Myhouse.getFPSlocy(i) - yloc0
                Dim UX, UY, UTheta As Single
                Dim UVX, UVY As Single
                '
                UX = R(0, 0) - R(5, 0) * yloc - R(4, 0) * fps_h / 2
                UVX = Rv(0, 0) - Rv(5, 0) * yloc - Rv(4, 0) * fps_h / 2
                UY = R(1, 0) + R(5, 0) * xloc + R(3, 0) * fps_h / 2
                UVY = Rv(1, 0) + Rv(5, 0) * xloc + Rv(3, 0) * fps_h / 2
                UTheta = R(2, 0) + R(3, 0) * yloc - R(4, 0) * xloc
                BI_FPS(i - 1).Update(UX, UY, UTheta, UVX, UVY) 'UX, UY, UTheta, UVX, UVY
            Next
        End Sub
        'Write the past running response to the output matrixes
        Private Sub WriteFPS()
            Dim n1 As Integer
            For n1 = 1 To Nfps
                BI_FPS(n1 - 1).UpdateRecord()
            Next
        End Sub
        'output the fps#,rt velocity and accel to file
        'for debug
        Public Sub OutputFPS(ByVal id As Integer, ByVal fname As String)
            ' id is 1-based.
            BI_FPS(id - 1).OutputData(fname)
        End Sub

        Public Sub DisableFPS()
            ' This changes the DOF count Initialize uses. Initialize must run again before
            ' AnalysisNB, or the ReDim Preserve there gets a different first dimension.
            Nfps = 0 'Set the number of fps to zero,diable the fps function
            FPSok = False
        End Sub

        Public Sub EnableFPS()
            ' The bearing objects exist only if Construct saw bearings in the house.
            Nfps = Myhouse.FPSnumber
            FPSok = True
        End Sub
        '
        'Plot function
        Public Sub ResPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
            'If id>6, plot the force, <=6 plot the disp
            Dim n0, n1, n2 As Integer, b0 As Boolean = False
            '
            Dim Scale As Single
            ' id 1-6 plots displacement of that DOF and 7-12 the story force of the same DOF. With
            ' FPS, st = 1 is the bearing layer.
            If id > 12 Then
                MessageBox.Show("Error trapped in Full6dof.resplot, unrecognized ID!", "Contact developer")
                Exit Sub
            ElseIf id > 6 Then
                id = id - 6
                b0 = True
            End If

            'define data and plot
            n0 = (st - 1) * 6 + id - 1 'the ID only allowed to be 0,1,2,3,4,5
            '
            Dim datax(), datay() As Single
            '
            n1 = UBound(DofX, 2)            ' b0 to denote whether plot disp or force
            ReDim datax(n1) : ReDim datay(n1)
            If b0 = True Then
                Scale = Math.Max(MaxF(n0, 0), -MinF(n0, 0))
                For n2 = 0 To n1
                    datax(n2) = TheTime(n2)
                    datay(n2) = DofF(n0, n2)
                Next
            Else
                Scale = Math.Max(MaxX(n0, 0), -MinX(n0, 0))
                For n2 = 0 To n1
                    datax(n2) = TheTime(n2)
                    datay(n2) = DofX(n0, n2)
                Next
            End If

            Dim WhitePen As New Pen(Color.White)
            LpSimplePlot(ob, WhitePen, datax, datay)
        End Sub
        '
        'report whether fps is enabled
        Public ReadOnly Property haveFPS() As Boolean
            Get
                Return FPSok
            End Get
        End Property

        Public Sub FPSplot(ByRef Picbox As PictureBox, ByVal id As Integer, ByVal ptype As Integer)
            Select Case ptype
                Case 1  'plot the Hridir
                    BI_FPS(id - 1).PlotHx(Picbox)
                Case 2  'plot the HyIdir
                    BI_FPS(id - 1).PlotHy(Picbox)
                Case 3  'plot the orbbit
                    BI_FPS(id - 1).PlotOrbit(Picbox)
                Case 4  'plot the locus
                    BI_FPS(id - 1).PlotLocus(Picbox)
                Case Else

            End Select
        End Sub

        Public Sub FPSOut(ByVal outname As String, ByVal id As Integer)
            BI_FPS(id - 1).OutputData(outname)
        End Sub
        ' 
        'output the global matrice
        Public Function CurrentK() As Single(,)
            ' This reassembles K from the elements' current tangent, so after a run it gives the
            ' final state, not the initial one.
            AssembleK()  'Assemble the tangent stiffness matrix
            Return K
        End Function

        Public Function CurrentM() As Single(,)
            AssembleM()  'Assemble the structural mass matrix
            Return M
        End Function
        '
        Public Function CurrentC() As Single(,)
            ' C is not reassembled, so it is still the matrix built at the start of the last
            ' AnalysisNB call.
            Return C
        End Function
        '
        'Write the story disp and force histories to passed streamwriter
        Public Sub SaveGlo(ByRef mystr1 As IO.StreamWriter) 'mystr:file stream writer
            ' Writes one row per record, with columns for every level including the bearing layer
            ' when present.
            Dim NHst1 As Integer
            Dim n1, n3 As Integer
            'Assume identical stories,rotation of story center is included
            NHst1 = Myhouse.story 'for other story
            If Nfps > 0 Then
                NHst1 = 1 + Myhouse.story
            End If
            mystr1.Write(" Time (sec)  ")
            For n1 = 1 To NHst1
                mystr1.Write("Story" & n1 & "   X             Y          Z           Alpha           Beta            Theta   ")
            Next
            mystr1.WriteLine()
            ' The loop bound is RecLength, the last column index that AnalysisNB fills.
            For n3 = 1 To RecLength
                mystr1.Write(Format(TheTime(n3), "e4") & "   ")
                For n1 = 1 To NHst1 'assume floor accel identical
                    mystr1.Write(Format(GetRecordX(6 * (n1 - 1), n3), "e6") + "  " + Format(GetRecordX(6 * (n1 - 1) + 1, n3), "e6") + "  " + Format(GetRecordX(6 * (n1 - 1) + 2, n3), "e6") + "  " + Format(GetRecordX(6 * (n1 - 1) + 3, n3), "e6") + "  " + Format(GetRecordX(6 * (n1 - 1) + 4, n3), "e6") + "  " + Format(GetRecordX(6 * (n1 - 1) + 5, n3), "e6") + "  ")
                Next
                mystr1.WriteLine()
            Next
            'write the dif out
            mystr1.WriteLine()
            mystr1.WriteLine()
            mystr1.WriteLine()
            mystr1.WriteLine("Force output------------------------------")
            mystr1.Write(" Time (sec)  ")
            For n1 = 1 To NHst1
                mystr1.Write("Story" & n1 & "  Fx             Fy           Fz          Mx          My           Mz   ")
            Next
            mystr1.WriteLine()
            For n3 = 1 To RecLength 'change to fit the array length
                mystr1.Write(Format(TheTime(n3), "e4") & "   ")
                For n1 = 1 To NHst1 'assume floor accel identical
                    mystr1.Write(Format(GetRecordF(6 * (n1 - 1), n3), "e6") + "  " + Format(GetRecordF(6 * (n1 - 1) + 1, n3), "e6") + "  " + Format(GetRecordF(6 * (n1 - 1) + 2, n3), "e6") + "  " + Format(GetRecordF(6 * (n1 - 1) + 3, n3), "e6") + "  " + Format(GetRecordF(6 * (n1 - 1) + 4, n3), "e6") + "  " + Format(GetRecordF(6 * (n1 - 1) + 5, n3), "e6") + "  ")
                Next
                mystr1.WriteLine()
            Next


        End Sub
        'Returning the recorded Force and disp for stID and time iitime
        Public Function GetRecordF(ByVal rawID As Integer, ByVal ii As Integer) As Single
            GetRecordF = DofF(rawID, ii)
        End Function
        '
        Public Function GetRecordX(ByVal rawID As Integer, ByVal ii As Integer) As Single
            GetRecordX = DofX(rawID, ii)
        End Function
        '
        'output the wall result for debug
        Public Sub HysPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
            ' Element histories are read 1-based from GetX and GetF.
            Dim n0, n1, n2 As Integer
            '
            n0 = IndexCompact(st, w)
            Dim Scale As Single
            Dim ampx As Single
            '
            Dim datax(), datay() As Single
            '
            n2 = Element(n0).GetNx
            ReDim datax(n2 - 1)
            ReDim datay(n2 - 1)
            Scale = Element(n0).GetMaxX
            ampx = Element(n0).GetMaxF
            For n1 = 0 To n2 - 1
                datax(n1) = Element(n0).GetX(n1 + 1)
                datay(n1) = Element(n0).GetF(n1 + 1)
            Next
            Dim WhitePen As New Pen(Color.White)
            LpSimplePlot(ob, WhitePen, datax, datay)
        End Sub
        '
        'output the history to file
        Public Sub HysOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
            Dim n0, n1, n2 As Integer
            Dim mystr As IO.StreamWriter
            '
            n0 = IndexCompact(st, w)
            Dim datax(), datay() As Single
            '
            n2 = Element(n0).GetNx
            ReDim datax(n2 - 1)
            ReDim datay(n2 - 1)
            For n1 = 0 To n2 - 1
                datax(n1) = Element(n0).GetX(n1 + 1)
                datay(n1) = Element(n0).GetF(n1 + 1)
            Next
            ' This opens in append mode, so repeated calls add blocks to the same file.
            mystr = New IO.StreamWriter(outname, True)
            mystr.WriteLine("Wall hysteresis: story(" & st & ") Wall(" & w & "):")
            For n1 = 0 To n2 - 1   'first data is zero
                mystr.WriteLine(Format(datax(n1), "e4") & vbTab & Format(datay(n1), "e4"))
            Next
            mystr.Close()
            mystr = Nothing
        End Sub
        'output for debug
        Public Sub HoldPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
            Dim n0, n1, n2 As Integer
            '
            n0 = IndexCompactV(st, w)
            Dim Scale As Single
            Dim ampx As Single
            '
            Dim datax(), datay() As Single
            '
            n2 = VElement(n0).GetNx
            ReDim datax(n2 - 1)
            ReDim datay(n2 - 1)
            Scale = VElement(n0).GetMaxX
            ampx = VElement(n0).GetMaxF
            For n1 = 0 To n2 - 1
                datax(n1) = VElement(n0).GetX(n1 + 1)
                datay(n1) = VElement(n0).GetF(n1 + 1)
            Next
            Dim WhitePen As New Pen(Color.White)
            LpSimplePlot(ob, WhitePen, datax, datay)
        End Sub
        '
        'output the history to file
        Public Sub HoldOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
            Dim n0, n1, n2 As Integer
            Dim mystr As IO.StreamWriter
            '
            n0 = IndexCompactV(st, w)
            Dim datax(), datay() As Single
            '
            n2 = VElement(n0).GetNx
            ReDim datax(n2 - 1)
            ReDim datay(n2 - 1)
            For n1 = 0 To n2 - 1
                datax(n1) = VElement(n0).GetX(n1 + 1)
                datay(n1) = VElement(n0).GetF(n1 + 1)
            Next
            mystr = New IO.StreamWriter(outname, True)
            mystr.WriteLine("Holdown hysteresis: story(" & st & ") Holdown(" & w & "):")
            For n1 = 0 To n2 - 1   'first data is zero
                mystr.WriteLine(Format(datax(n1), "e4") & vbTab & Format(datay(n1), "e4"))
            Next
            mystr.Close()
            mystr = Nothing
        End Sub
        'Write the model summary and maximum responses
        Public Sub SaveGen(ByRef mystr As IO.StreamWriter)
            Dim nst As Integer
            Dim n1, n2, n3 As Integer
            nst = Myhouse.story
            n2 = 0
            'output a model summary
            mystr.WriteLine("Structure: Tri-axial House model with " & nst & " story.")
            If Nfps > 0 Then
                mystr.WriteLine("Isolated with " & Nfps & " FPS.")
                mystr.WriteLine("The Story number below include story 1 as the base isolation layer.")
                n2 = 1
            End If
            mystr.WriteLine(" ")
            mystr.WriteLine("Maximum responses---------------------------")
            mystr.WriteLine("Displacements:   X             Y          Z           Alpha           Beta            Theta")
            For n1 = 1 To nst + n2
                mystr.WriteLine("Story--" & n1 & ": " & Format(GetGlobalMaxX(6 * (n1 - 1)), "e6") + "  " + Format(GetGlobalMaxX(6 * (n1 - 1) + 1), "e6") + "  " + Format(GetGlobalMaxX(6 * (n1 - 1) + 2), "e6") + "  " + Format(GetGlobalMaxX(6 * (n1 - 1) + 3), "e6") + "  " + Format(GetGlobalMaxX(6 * (n1 - 1) + 4), "e6") + "  " + Format(GetGlobalMaxX(6 * (n1 - 1) + 5), "e6"))
            Next
            mystr.WriteLine(" ")
            mystr.WriteLine("Maximum responses---------------------------")
            mystr.WriteLine("Inter-story Drifts:   dX             dY           dZ           dAlpha           dBeta         dTheta")
            For n1 = 1 To nst + n2
                mystr.WriteLine("Story--" & n1 & ": " & Format(GetGlobalMaxDX(6 * (n1 - 1)), "e6") + "  " + Format(GetGlobalMaxDX(6 * (n1 - 1) + 1), "e6") + "  " + Format(GetGlobalMaxDX(6 * (n1 - 1) + 2), "e6") + "  " + Format(GetGlobalMaxDX(6 * (n1 - 1) + 3), "e6") + "  " + Format(GetGlobalMaxDX(6 * (n1 - 1) + 4), "e6") + "  " + Format(GetGlobalMaxDX(6 * (n1 - 1) + 5), "e6"))
            Next
            mystr.WriteLine(" ")
            mystr.WriteLine("Maximum story forces---------------------------")
            mystr.WriteLine("Total force at story:   Fx             Fy           Fz          Mx          My           Mz")
            For n1 = 1 To nst + n2
                mystr.WriteLine("Story--" & n1 & ": " & Format(GetGlobalMaxF(6 * (n1 - 1)), "e6") + "  " + Format(GetGlobalMaxF(6 * (n1 - 1) + 1), "e6") + "  " + Format(GetGlobalMaxF(6 * (n1 - 1) + 2), "e6") + "  " + Format(GetGlobalMaxF(6 * (n1 - 1) + 3), "e6") + "  " + Format(GetGlobalMaxF(6 * (n1 - 1) + 4), "e6") + "  " + Format(GetGlobalMaxF(6 * (n1 - 1) + 5), "e6"))
            Next
            mystr.WriteLine(" ")
            mystr.WriteLine("Maximum story Accelerations---------------------------")
            mystr.WriteLine("Global Accel at story Centroid:   Ax             Ay           Az           Aalpha           Abeta            Atheta")
            For n1 = 1 To nst + n2
                mystr.WriteLine("Story--" & n1 & ": " & Format(GetGlobalMaxA(6 * (n1 - 1)), "e6") + "  " + Format(GetGlobalMaxA(6 * (n1 - 1) + 1), "e6") + "  " + Format(GetGlobalMaxA(6 * (n1 - 1) + 2), "e6") + "  " + Format(GetGlobalMaxA(6 * (n1 - 1) + 3), "e6") + "  " + Format(GetGlobalMaxA(6 * (n1 - 1) + 4), "e6") + "  " + Format(GetGlobalMaxA(6 * (n1 - 1) + 5), "e6"))
            Next
            mystr.WriteLine(" ")
            mystr.WriteLine("The average acceleration is calculated using a " & AveDt & "sec time interval")
            mystr.WriteLine("Note: If the specified time interval is smaller than the time interval of input excitation, the excitation time interval is used to calculate the average Accel.")
            mystr.WriteLine("Maximum story Average Accelerations---------------------------")
            mystr.WriteLine("Global Accel at story Centroids:(average)   Ax             Ay           Ar")
            For n1 = 1 To nst + n2
                mystr.WriteLine("Story--" & n1 & ": " & Format(GetGlobalAverageMaxA(6 * (n1 - 1)), "e6") + "  " + Format(GetGlobalAverageMaxA(6 * (n1 - 1) + 1), "e6") + "  " + Format(GetGlobalAverageMaxA(6 * (n1 - 1) + 2), "e6") + "  " + Format(GetGlobalAverageMaxA(6 * (n1 - 1) + 3), "e6") + "  " + Format(GetGlobalAverageMaxA(6 * (n1 - 1) + 4), "e6") + "  " + Format(GetGlobalAverageMaxA(6 * (n1 - 1) + 5), "e6"))
            Next
            'Calculate the damage index
            mystr.WriteLine()
            mystr.WriteLine("Building damage index calculated based on Hysteretic elements:")
            ' 0.07 is the collapse drift ratio, applied to wall height in GetWallDI and
            ' GetHouseDI.
            mystr.WriteLine(Format(GetHouseDI(0.07), "e6"))
            mystr.WriteLine()

            mystr.WriteLine("Local Maximum Results----------------")
            mystr.WriteLine("Shear elements results:")
            For n1 = 1 To nst
                mystr.WriteLine()
                mystr.WriteLine("For story " & n1)
                mystr.WriteLine("Wall " & vbTab & "Max Drift" & vbTab & "Max Force" & vbTab & "Energy dissipation" & vbTab & "Damage Index")
                For n3 = 1 To Myhouse.get_WallNo(n1)
                    mystr.WriteLine("St" & n1 & "W" & n3 & ": " & Format(GetWallMaxX(n1, n3), "e6") & vbTab & Format(GetWallMaxF(n1, n3), "e6") & vbTab & Format(GetWallHystericE(n1, n3), "e6") & vbTab & Format(GetWallDI(n1, n3, 0.07), "e6"))
                Next
            Next
            mystr.WriteLine()
            mystr.WriteLine()

            mystr.WriteLine("Vertical elements results:")
            For n1 = 1 To nst
                mystr.WriteLine()
                mystr.WriteLine("For story " & n1)
                mystr.WriteLine("Holdown " & vbTab & "Max uplift" & vbTab & "Max tension force" & vbTab & "Max compression" & vbTab & "Max compression force")
                For n3 = 1 To Myhouse.get_HoldNo(n1)
                    mystr.WriteLine("St" & n1 & "H" & n3 & ": " & Format(GetHoldMaxX(n1, n3), "e6") & vbTab & Format(GetHoldMaxF(n1, n3), "e6") & vbTab & Format(GetHoldMinX(n1, n3), "e6") & vbTab & Format(GetHoldMinF(n1, n3), "e6"))
                Next
            Next

        End Sub
        'Return the after convergence global acc for stID,ID=0,1,2,3,4,5
        Public Function GetGlobalMaxA(ByVal rawID As Integer) As Single
            ' This returns the larger magnitude of the positive and negative peaks.
            GetGlobalMaxA = Math.Max(MaxA(rawID, 0), -MinA(rawID, 0))
        End Function
        '
        Public Function GetGlobalMaxX(ByVal rawID As Integer) As Single
            GetGlobalMaxX = Math.Max(MaxX(rawID, 0), -MinX(rawID, 0))
        End Function
        '
        Public Function GetGlobalMaxDX(ByVal rawID As Integer) As Single
            GetGlobalMaxDX = Math.Max(MaxDx(rawID, 0), -MinDx(rawID, 0))
            '
        End Function
        '
        Public Function GetGlobalMaxF(ByVal rawID As Integer) As Single
            GetGlobalMaxF = Math.Max(MaxF(rawID, 0), -MinF(rawID, 0))
        End Function
        '
        'Write the wall response histories to the passed streamwriter
        Public Sub SaveHys(ByRef mystr2 As IO.StreamWriter)
            Dim ist, i, im, in1 As Integer
            Dim nst As Integer
            nst = StoryNumber()
            ' This local count shadows the field AnalysisNB extends. It is one more than the last
            ' column index.
            Dim RecLength As Integer = RecordLength  'is an integer of total number of records+1
            'Test whether the history of Element(0) is available
            If Element(0).GetNx < RecLength - 1 Then
                mystr2.WriteLine("the Wall elements history was not recorded during analysis")
                Exit Sub
            Else
                'It is possible and Output the response history
                For ist = 1 To nst
                    mystr2.WriteLine("the walls in story-" & ist)
                    im = Myhouse.get_WallNo(ist)
                    mystr2.Write(" Time (sec)  ")
                    For i = 1 To im
                        mystr2.Write("Drift-Wall" & i & "    Force-wall" & i & "    ")
                    Next
                    mystr2.WriteLine()
                    For in1 = 1 To RecLength - 1
                        mystr2.Write(Format(TheTime(in1), "e4") & "   ")
                        For i = 1 To im
                            mystr2.Write(Format(GetHysX(ist, i, in1), "e6") + "   " + Format(GetHysF(ist, i, in1), "e6") + "   ")
                        Next
                        mystr2.WriteLine()
                    Next
                    mystr2.WriteLine()
                    mystr2.WriteLine()
                Next
            End If
            mystr2.WriteLine()
        End Sub
        'end of the past running response
        Public Function StoryNumber() As Integer
            StoryNumber = Myhouse.story
        End Function
        '
        Public ReadOnly Property RecordLength() As Integer
            Get
                Dim nx As Integer
                ' This counts columns including column 0, the initial state.
                nx = UBound(DofX, 2) + 1
                RecordLength = nx
            End Get
        End Property
        'Return the history of a element,st,w,in1 is the index of story, wall and record. from program realm
        Public Function GetHysX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
            Dim w1 As Integer
            w1 = IndexCompact(st, w)
            GetHysX = Element(w1).GetX(ii)
        End Function
        'Return the history of a element,st,w,in1 is the index of story, wall and record from program realm
        Public Function GetHysF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
            Dim w1 As Integer
            w1 = IndexCompact(st, w)
            GetHysF = Element(w1).GetF(ii)
        End Function
        '
        'Return the history of a element,st,w,in1 is the index of story, wall and record. from program realm
        Public Function GetHysHX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
            Dim w1 As Integer
            w1 = IndexCompactV(st, w)
            GetHysHX = VElement(w1).GetX(ii)
        End Function
        'Return the history of a element,st,w,in1 is the index of story, wall and record from program realm
        Public Function GetHysHF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
            Dim w1 As Integer
            w1 = IndexCompactV(st, w)
            GetHysHF = VElement(w1).GetF(ii)
        End Function
        'Set or Get the averaging time, used for averaging the acceleration
        Public Property AveDt() As Single
            Get
                Return AveragingT
            End Get
            Set(ByVal value As Single)
                AveragingT = value
            End Set
        End Property
        '
        'Get the Ith  average acceleration at the end of analysis
        Public Function GetGlobalAverageMaxA(ByVal rawii As Integer) As Single
            GetGlobalAverageMaxA = MavA(rawii, 0)
        End Function
        '
        Public ReadOnly Property FPSnumber() As Integer
            Get
                Return Nfps
            End Get
        End Property
        'Output the force and disp time history of vnth
        Public Sub SaveHold(ByRef mystr2 As IO.StreamWriter)
            Dim ist, i, im, in1 As Integer
            Dim nst As Integer
            nst = StoryNumber()
            Dim RecLength As Integer = RecordLength  'is an integer of total number of records+1
            'Test whether the history of VElement(0) is available
            If VElement.Length > 0 AndAlso VElement(0).GetNx < RecLength - 1 Then
                mystr2.WriteLine("the Holdown elements history was not recorded during analysis")
                Exit Sub
            Else
                'It is possible and Output the response history
                For ist = 1 To nst
                    mystr2.WriteLine("the Holdown elements in story-" & ist)
                    im = Myhouse.get_HoldNo(ist)
                    mystr2.Write(" Time (sec)  ")
                    For i = 1 To im
                        mystr2.Write("Uplift-Holdown" & i & "    Force-Holdown" & i & "    ")
                    Next
                    mystr2.WriteLine()
                    For in1 = 1 To RecLength - 1
                        mystr2.Write(Format(TheTime(in1), "e4") & "   ")
                        For i = 1 To im
                            mystr2.Write(Format(GetHysHX(ist, i, in1), "e6") + "   " + Format(GetHysHF(ist, i, in1), "e6") + "   ")
                        Next
                        mystr2.WriteLine()
                    Next
                    mystr2.WriteLine()
                    mystr2.WriteLine()
                Next
            End If
            mystr2.WriteLine()
        End Sub
        'Get the maximum deformation for a wall of the specified story
        Public Function GetWallMaxX(ByVal st As Integer, ByVal wn As Integer) As Single
            Dim indexcom As Integer
            Dim temp As Single
            indexcom = Me.IndexCompact(st, wn)
            temp = Element(indexcom).GetMaxX()
            ' Returns the larger of the positive peak and the magnitude of the negative peak.
            temp = IIf(temp > Math.Abs(Element(indexcom).GetMinX), temp, Math.Abs(Element(indexcom).GetMinX))
            Return temp
        End Function
        'Get the maximum resistance for a wall of the specified story
        Public Function GetWallMaxF(ByVal st As Integer, ByVal wn As Integer) As Single
            Dim indexcom As Integer
            Dim temp As Single
            indexcom = Me.IndexCompact(st, wn)
            temp = Element(indexcom).GetMaxF()
            temp = IIf(temp > Math.Abs(Element(indexcom).GetMinF), temp, Math.Abs(Element(indexcom).GetMinF))
            Return temp
        End Function
        'Calculate the damage index for shear walls
        Public Function GetWallDI(ByVal st As Integer, ByVal w As Integer, ByVal CollapseDrift As Single) As Single
            Dim B, Cd, WH, Bfac, DI As Single
            Dim coindex As Integer
            WH = Myhouse.getwallHeight(st, w)
            'Define the wall capacity factor Cd and B
            Cd = Myhouse.getwallLength(st, w) / WH
            B = Myhouse.getWallNailSpaceE(st, w)
            ' Gravity below 300 is taken as SI (9.81 against 386.1 in/s²). Spacing is then
            ' converted from metres to inches by dividing by 0.0254, e.g. 0.1524 m becomes 6.
            If Gravity < 300 Then  'SI units
                B = B / 25.4 * 1000
            End If
            '
            Bfac = 1.1207 + 0.0139 * B * B - 0.0263 * B * B * Cd  'The fitted correlation function

            ' Bfac above: for example, B = 6 and Cd = 1 give 1.1207 + 0.5004 - 0.9468 = 0.6743.
            coindex = IndexCompact(st, w)

            ' The collapse displacement is the drift ratio times wall height, e.g. 0.07 * 96 =
            ' 6.72.
            DI = Element(coindex).DamageIndex(CollapseDrift * WH, Bfac)

            If DI > 1 Then
                DI = 1
            End If

            ' A non-positive spacing always reports 0, whatever the element returned.
            If B <= 0 Then
                DI = 0  'Return a non collapse DI
            End If

            Return DI
        End Function
        'Get the Damage index of the total model
        Public Function GetHouseDI(ByVal CollapseDrift As Single) As Single
            Dim st As Single
            Dim disp As Single
            Dim DIbt As Single
            Dim DI As Single                'Damage index including the story collapse modes
            Dim a, b, n As Integer

            DIbt = 0
            DI = 0

            'Calculate the damage index of the walls

            For a = 1 To Myhouse.story
                For b = 1 To Myhouse.get_WallNo(a)
                    ' Only walls with positive spacing enter the maximum, matching the zero
                    ' returned by GetWallDI otherwise.
                    If Myhouse.getWallNailSpaceE(a, b) > 0 Then 'The clear space >0 is a wall limit
                        n = IndexCompact(a, b)
                        DI = Math.Max(DI, GetWallDI(a, b, CollapseDrift))
                    End If
                Next
            Next
            'Calculate the damage index of the stories by drift criteria
            For a = 1 To Myhouse.story
                ' Each story's drift limit uses the height of wall 1. Any story whose peak X or Y
                ' drift exceeds it sets the house index to 1.
                st = Myhouse.getwallHeight(a, 1)
                disp = Math.Max(GetGlobalMaxDX((a - 1) * 6 + If(Nfps > 0, 6, 0)), GetGlobalMaxDX(((a - 1) * 6 + 1 + If(Nfps > 0, 6, 0))))
                If disp > st * CollapseDrift Then
                    DI = 1
                End If
            Next
            If DI > 1 Then
                DI = 1
            End If
            Return DI
        End Function
        'Get the maximum hysterstic energy for a wall
        Public Function GetWallHystericE(ByVal st As Integer, ByVal wn As Integer) As Single
            Dim indexcom As Integer
            Dim temp As Single
            indexcom = IndexCompact(st, wn)
            temp = Element(indexcom).Henergy()
            Return temp
        End Function
        'Get the maximum disp,force,minimum disp, force for the holddown, vnth indexs the nth holddown
        Public Function GetHoldMaxX(ByVal st As Integer, ByVal hn As Integer) As Single
            Dim id As Integer
            id = IndexCompactV(st, hn)
            Dim temp As Single
            temp = VElement(id).GetMaxX()
            Return temp
        End Function
        Public Function GetHoldMaxF(ByVal st As Integer, ByVal hn As Integer) As Single
            Dim id As Integer
            id = IndexCompactV(st, hn)
            Dim temp As Single
            temp = VElement(id).GetMaxF()
            Return temp
        End Function
        Public Function GetHoldMinX(ByVal st As Integer, ByVal hn As Integer) As Single
            Dim id As Integer
            id = IndexCompactV(st, hn)
            Dim temp As Single
            temp = VElement(id).GetMinX()
            Return temp
        End Function
        Public Function GetHoldMinF(ByVal st As Integer, ByVal hn As Integer) As Single
            Dim id As Integer
            id = IndexCompactV(st, hn)
            Dim temp As Single
            temp = VElement(id).GetMinF()
            Return temp
        End Function
        '
        Public Function GetFPS_MaxX(ByVal id As Integer)
            Return BI_FPS(id - 1).MaxX
        End Function
        Public Function GetFPS_MaxY(ByVal id As Integer)
            Return BI_FPS(id - 1).MaxY
        End Function
        Public Function GetFPS_MaxFX(ByVal id As Integer)
            Return BI_FPS(id - 1).MaxFx
        End Function
        Public Function GetFPS_MaxFY(ByVal id As Integer)
            Return BI_FPS(id - 1).MaxFy
        End Function
        'Using the original input Str no to get the wall number
        Public Function Wallno(ByVal st As Integer) As Integer
            Wallno = Myhouse.get_WallNo(st)
        End Function
        'Using the original input, get the Holdno for the particular story
        Public Function Holdno(ByVal st As Integer) As Integer
            Holdno = Myhouse.get_HoldNo(st)
        End Function
        'add all the wall no for current story assly(not include fps story!)
        Public Function TotalWno() As Integer
            Dim i, n As Integer

            n = 0
            For i = 1 To Myhouse.story
                n = n + Myhouse.get_WallNo(i)
            Next
            Return n
        End Function
        'as above but the hold down no
        Public Function TotalHno() As Integer
            Dim i, n As Integer

            n = 0
            For i = 1 To Myhouse.story
                n = n + Myhouse.get_HoldNo(i)
            Next
            Return n
        End Function
        'reset the rintermediate times max in spring
        Private Sub resetspringMax()
            Dim n, id, iid As Integer

            ' With no hold-downs iid is -1 and the second loop does nothing.
            id = UBound(Element)
            iid = UBound(VElement)
            'Reset max to present values
            For n = 0 To id
                Element(n).ReSetMax()
            Next
            For n = 0 To iid
                VElement(n).ReSetMax()
            Next
        End Sub
    End Class
