' Builds a multi-story three-dimensional structural model from a house definition, assembles its
' mass, stiffness and damping matrices, and integrates the equations of motion under
' three-component ground acceleration with an incremental Newmark scheme (beta 1/4, gamma 1/2).
' The calls must come in order: Construct allocates the spring, bearing and wall-stack objects by
' type, Initialize sizes every global array and gives each object its parameters, and AnalysisNB
' then runs the time history. Global DOFs are grouped in level blocks of six rigid DOFs (X, Y, Z,
' Alpha, Beta, Theta) plus one rotation per wall stack. In each substep the update routines turn
' global displacements into element deformations, AssembleF gathers the element forces back, and
' AssembleK rebuilds the tangent stiffness. The recorded histories, running extremes and
' per-element records then feed the plotting, text output and damage-index routines.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
Public Class Model30
	'implementation DOT vb file for 3-D system model, (2-dimension 3-D)
	'-------------------------------------------------
	'Fuction: Construct 3-D system model, assemble M C K together, and
	'        Solve problem in time domain
	'------------------------------------------------------------------
	'Input/Output:
	'      input: Model definition
	'      Output: system response in time, element response in time
	'--------------------------------------------------------------
	'Analysis: 
	'   Model was defined in 3 level
	'   one: the global level
	'          global model defined by global DOF
	'          for each level, the DOF goes  X Y Z Alpha Beta Theta
	'----------------------------------------------------------------------
	'   Two:  story level
	'          each story will have several walls connected to the centroid of the story
	'          The orientation of each wallline was defined by the normals
	'          For each walls, the beam was model as a "column" with mass and mass_rotation
	'        The effects of damper or wall element and other spring element can be considered
	'        the hinge action should be considered, when the wall rotation should be revised and wall stay
	'        specified level.  Normally, the wall element was position 1/10 height of the wall, so 0.05 not
	'        critical to the frame system.  For most vibration problem, the base level neglacted the wall element
	'        effect at the top of base.
	'-----------------------------------------------------------------------------------------------------
	'   Three:  element level
	'       under this condition, only one walls with hinge can be used to test the element performance
	'       A simple example was used to test the program elemetn performance
	'       wall element was select as a "flex" column attached to an effective joint which can transfer Force/Moment to global system
	'---------------------------------------------------------------------------------------------------
	'Variables definition:
	'   refer to intensive comment in the program please
	'=========================================================
	Dim Myhouse As New house
	''' <summary>
	''' One stack object per wall stack; a stack may span fewer stories than the house, which
	''' WallStackDof counts per story. Created in Construct, configured in Initialize, driven by
	''' UpdateWstack and read by AssembleK and AssembleF.
	''' </summary>
	Dim Wstack() As WallStack
	Dim Nwstack As Integer
	''' <summary>
	''' Per story, the number of wall stacks whose Story count reaches that story; filled at the end
	''' of Initialize and used by AssembleK to size the stack-rotation slots of each story block.
	''' </summary>
	Dim WallStackDof() As Integer
	'denote element level variables
	Dim Element() As Spring
	''' <summary>
	''' Typed pools sized in Construct from the wall-type counts; Initialize points each Element
	''' slot at the next free object of the matching pool, so the pool and Element arrays share the
	''' same spring objects.
	''' </summary>
	Dim SprTyp1() As Type1linear
	Dim SprTyp2() As Type2Bilinear 'normal wall
	Dim SprTyp3() As Type3Curee 'for FPS
	Dim SprTyp4() As Type4EphmMelvorix 'for holddown
    ''' <summary>
    ''' Vertical hold-down springs in the flat order given by IndexCompactV; VElement(i) is set to
    ''' the same object as Sprtyp6(i).
    ''' </summary>
    Dim VElement() As Spring
    Dim Sprtyp6() As Type6DoubleLinear
	' for fps bearing
	Dim BI_FPS() As FPS
	''' <summary>
	''' Bearing count; zero means there is no base-isolation level. Construct and EnableFPS load it
	''' from the house and DisableFPS zeroes it, while Initialize, AssembleM, AnalysisNB and the
	''' update routines branch on it, so changing it after Initialize leaves the arrays sized for
	''' the old value.
	''' </summary>
	Dim Nfps As Integer
	Dim FPSok As Boolean = False
	'denote story level variables
	Dim Nstory As Integer
	''' <summary>
	''' Count of recorded time points; Initialize resets it and each AnalysisNB call adds its number
	''' of record intervals, so consecutive calls append to one history.
	''' </summary>
	Dim RecLength As Integer
	'denote system flobal DOF variable
	Dim M(,) As Single
	''' <summary>
	''' Square global matrices indexed by DOF and sized in Initialize. K is rebuilt from element
	''' tangent stiffness after every substep, while C is built once per AnalysisNB call from M and
	''' the K of that moment.
	''' </summary>
	Dim C(,) As Single
	Dim K(,) As Single
	'axis point for time,
	Dim TheTime() As Single
	''' <summary>
	''' History arrays: the first index is the global DOF, the second the record point. Column 0
	''' holds the zero starting state, and AnalysisNB grows the second dimension with ReDim
	''' Preserve. DofF stores story sums of restoring force, and DofA stores acceleration minus the
	''' ground acceleration applied at that DOF.
	''' </summary>
	Dim DofX(,) As Single 'Displacement
	Dim DofV(,) As Single 'V
	Dim DofA(,) As Single 'a
	Dim DofF(,) As Single 'restoring force
	' the following variable used for Getting Max information
	Dim MaxX(,) As Single
	''' <summary>
	''' Running extremes are kept in column 0 per DOF. They start at zero, so a maximum never falls
	''' below zero and a minimum never rises above it.
	''' </summary>
	Dim MaxV(,) As Single
	Dim MaxA(,) As Single
	Dim MaxF(,) As Single
	Dim MaxDx(,) As Single
	''' <summary>
	''' Largest absolute moving average of relative acceleration over the AveragingT window.
	''' </summary>
	Dim MavA(,) As Single ' recording average
	' the following variable used for Getting Min information
	Dim MinX(,) As Single
	Dim MinV(,) As Single
	Dim MinA(,) As Single
	Dim MinF(,) As Single
	Dim MinDx(,) As Single
	'variable for analysis time step--------------------
	'For calculation
    Dim CurrentX(,) As Single    'displacement-----------
    Dim CurrentV(,) As Single    'velocity
    Dim CurrentA(,) As Single    'acceleration
    Dim CurrentRF(,) As Single     'restoring force
    ''' <summary>
    ''' Story sums: after each record interval, each level's first six entries hold the restoring
    ''' force of that level plus that of every level above it.
    ''' </summary>
    Dim CurrentStF(,) As Single
    ''' <summary>
    ''' State at the start of the current substep; the Newmark increments are added to these, and
    ''' they are overwritten with the Current values when the substep ends.
    ''' </summary>
    Dim PastX(,) As Single    'displacement------
    Dim PastV(,) As Single    'velocity
    Dim PastA(,) As Single    'acceleration
    Dim PastRF(,) As Single     'restoring force
    Dim PastStF(,) As Single
	''' <summary>
	''' Peak absolute ground acceleration per axis; reset at the start of each AnalysisNB call and
	''' raised by each input point.
	''' </summary>
	Dim GroundAxMax As Single
	Dim GroundAyMax As Single
	Dim GroundAzMax As Single
    '----------------------------------------------------------------
    Dim AveragingT As Single    'averaging time
    ''' <summary>
    ''' Time step of the input record; AnalysisNB stores it and uses it for the averaging window and
    ''' for the 2.1 s reset test.
    ''' </summary>
    Dim EQdt As Single
    ''' <summary>
    ''' Integration substep, EQdt divided by the substep count; every element Update call receives
    ''' it.
    ''' </summary>
    Dim DeltaT As Single
    '--------------------------------

    Sub Construct(ByVal inputmodel As house)
		' Counts walls per story to size Element, hold-downs to size VElement and Sprtyp6, and
		' walls of types 1 to 4 to size the typed pools. A wall whose type is outside 1 to 4 takes
		' a slot in Element but gets no pool object.
		Dim i, j, totalW, totalStrip, totalV As Integer
        Dim ss, totaltype1, totaltype2, totaltype3, totaltype4 As Integer
		totalStrip = 0
        totaltype1 = 0
        totaltype2 = 0
        totaltype3 = 0
        totaltype4 = 0
		totalV = 0
		' initialize
		Myhouse = inputmodel
		Nstory = Myhouse.story
		' The averaging window is reset on every Construct, so AveDt has to be set after this
		' call.
		AveragingT = 0.2
		Nfps = Myhouse.FPSnumber
		If Nfps > 0 Then
			FPSok = True
		Else
			FPSok = False
		End If
		Nwstack = Myhouse.WallStackNo
		'find out total number of elements

        totalW = 0
		For i = 1 To Nstory
			totalStrip = totalStrip + Myhouse.get_WallNo(i)
			totalW = totalW + Myhouse.get_HoldNo(i)
            For j = 1 To Myhouse.get_WallNo(i)
                Select Case Myhouse.getwalltype(i, j)
                    Case 1 : totaltype1 = totaltype1 + 1
                    Case 2 : totaltype2 = totaltype2 + 1
                    Case 3 : totaltype3 = totaltype3 + 1
                    Case 4 : totaltype4 = totaltype4 + 1
                End Select
            Next
        Next
        ' With a zero count, ReDim (0 To -1) gives an empty array, so the later loops over that
        ' array do not run.
        ReDim Wstack(0 To Nwstack - 1)
		ReDim Element(0 To totalStrip - 1)
		ReDim VElement(0 To totalW - 1)
		ReDim Sprtyp6(0 To totalW - 1)
		For ss = 0 To totalW - 1
			Sprtyp6(ss) = New Type6DoubleLinear
		Next
		For ss = 0 To Nwstack - 1
			Wstack(ss) = New WallStack
		Next
        ' A pool is created only when its type occurs; otherwise it stays Nothing, and Initialize
        ' never indexes it because its Select Case reaches a pool only for walls of that type.
        If totaltype1 > 0 Then
            ReDim SprTyp1(0 To totaltype1 - 1)
            For ss = 0 To totaltype1 - 1
                SprTyp1(ss) = New Type1linear
            Next
        End If
        If totaltype2 > 0 Then
            ReDim SprTyp2(0 To totaltype2 - 1)
            For ss = 0 To totaltype2 - 1
                SprTyp2(ss) = New Type2Bilinear
            Next
        End If
        If totaltype3 > 0 Then
            ReDim SprTyp3(0 To totaltype3 - 1)
            For ss = 0 To totaltype3 - 1
                SprTyp3(ss) = New Type3Curee
            Next
        End If
        If totaltype4 > 0 Then
            ReDim SprTyp4(0 To totaltype4 - 1)
            For ss = 0 To totaltype4 - 1
                SprTyp4(ss) = New Type4EphmMelvorix
            Next
        End If
		' Bearing objects exist only when the house defines bearings; BI_FPS is zero-based while
		' every public caller passes a 1-based id.
		If Nfps > 0 Then
			ReDim BI_FPS(0 To Nfps - 1)
			For ss = 0 To Nfps - 1
				BI_FPS(ss) = New FPS
			Next
		End If
	End Sub

	''' <summary>
	''' Must run after Construct. It sizes every global matrix and history array from the story,
	''' bearing and wall-stack counts, gives each spring, bearing and wall stack its parameters, and
	''' computes WallStackDof. It also resets RecLength and all extremes, so calling it again starts
	''' a fresh analysis.
	''' </summary>
	Sub Initialize()
		'initial all available arrays
        Dim i, j, ns, idx, DOFtotal, dofss, dofvv As Integer
        Dim ww, kk, totaltype3, totaltype4 As Integer
        Dim param() As Single

		'calculation
		If Nfps = 0 Then
			'no fps condition
            DOFtotal = 6 * Nstory - 1    'total DOF of global system
		Else
			'if fps is present
			DOFtotal = 6 * (Nstory + 1) - 1
		End If
		' DOFtotal is the highest zero-based DOF index. Without bearings there are six DOFs per
		' story plus one per wall stack per story: 2 stories and 1 stack give 6 * 2 - 1 + 1 * 2 =
		' 13, which is 14 DOFs in two blocks of 7. A bearing level adds six more.
		DOFtotal = DOFtotal + Nwstack * Nstory
		'also initialize the plot length and the object length
		RecLength = 0
		ReDim M(DOFtotal, DOFtotal)
		ReDim C(DOFtotal, DOFtotal)
		ReDim K(DOFtotal, DOFtotal)

		' Every history starts with a single column 0, the zero initial state at time zero;
		' AnalysisNB appends columns after it.
		ReDim TheTime(0)
		ReDim DofX(DOFtotal, 0)
		ReDim DofV(DOFtotal, 0)
		ReDim DofA(DOFtotal, 0)
		ReDim DofF(DOFtotal, 0)

		ReDim MaxX(DOFtotal, 0)
		ReDim MaxDx(DOFtotal, 0)
		ReDim MaxV(DOFtotal, 0)
		ReDim MaxA(DOFtotal, 0)
		ReDim MavA(DOFtotal, 0)
		ReDim MaxF(DOFtotal, 0)

		ReDim MinX(DOFtotal, 0)
		ReDim MinDx(DOFtotal, 0)
		ReDim MinV(DOFtotal, 0)
		ReDim MinA(DOFtotal, 0)
		ReDim MinF(DOFtotal, 0)

		ReDim CurrentX(DOFtotal, 0)
		ReDim CurrentV(DOFtotal, 0)
		ReDim CurrentA(DOFtotal, 0)
		ReDim CurrentRF(DOFtotal, 0)
        ReDim CurrentStF(DOFtotal, 0)

		ReDim PastX(DOFtotal, 0)
		ReDim PastV(DOFtotal, 0)
		ReDim PastA(DOFtotal, 0)
		ReDim PastRF(DOFtotal, 0)
        ReDim PastStF(DOFtotal, 0)

		'for global wall subsystem
		ns = Myhouse.story
		' dofss and dofvv are the next free slots in the type 1 and type 2 pools, and totaltype3
		' and totaltype4 are reused as counters for types 3 and 4. Walls are visited in the same
		' story and wall order as in Construct, so each counter ends at its pool size.
		dofss = 0
		dofvv = 0
		totaltype3 = 0
		totaltype4 = 0
		For i = 1 To ns
            ' Each wall receives 40 parameters; the house getter is 1-based, so parameter kk + 1
            ' lands in param(kk).
            ReDim param(39)
            For j = 1 To Myhouse.get_WallNo(i)
                ww = Myhouse.getwalltype(i, j)
				idx = IndexCompact(i, j)
                For kk = 0 To 39
                    param(kk) = Myhouse.getwallparameter(i, j, kk + 1)
                Next

                Select Case ww
                    Case 1 'general spring
                        ' Element holds a reference to the pool object, so state changed through
                        ' Element is the pool object's state.
                        Element(idx) = SprTyp1(dofss)
                        Element(idx).SetParameter(param)
                        dofss = dofss + 1
                    Case 2 'wallstrip
                        Element(idx) = SprTyp2(dofvv)
                        Element(idx).SetParameter(param)
                        dofvv = dofvv + 1
                    Case 3 'FPS
                        Element(idx) = SprTyp3(totaltype3)
						Element(idx).SetParameter(param)
						totaltype3 = totaltype3 + 1
					Case 4 'Hold down
						Element(idx) = SprTyp4(totaltype4)
                        Element(idx).SetParameter(param)
                        totaltype4 = totaltype4 + 1
                End Select
            Next

			For ww = 1 To Myhouse.get_HoldNo(i)
                ' Each hold-down uses the Type6DoubleLinear at its own flat index, and param is
                ' replaced by the array the house returns for this hold-down.
                idx = IndexCompactV(i, ww)
                param = Myhouse.get_HoldK(i, ww)
                VElement(idx) = Sprtyp6(idx)
                VElement(idx).SetParameter(param)
            Next
        Next

		'for fps subsystem
		If Nfps > 0 Then
			Dim massNs As Single
			' Every bearing gets an equal share of total mass times Gravity; with 4 bearings each
			' receives a quarter.
			massNs = Myhouse.TotalMass() * Gravity / Nfps
			For i = 1 To Nfps
				param = Myhouse.GetFPSp(i)
				BI_FPS(i - 1).Initialize(param(0), param(1), param(2), param(3), param(4), param(5), massNs)
			Next
		End If

		'wall stack
		If Nwstack > 0 Then
			For i = 1 To Nwstack
				' Each stack is set up in this order: Construct, then the geometry setters, then
				' the per-story setters, then Initialize. The per-story loop covers only the
				' stories the stack spans.
				Wstack(i - 1).Construct(Myhouse.story, Myhouse.Get_WallStackType(i))
				Wstack(i - 1).set_WallDirection(Myhouse.Get_WallStackDirection(i))
				Wstack(i - 1).LocX = Myhouse.Get_WallStackLocX(i)
				Wstack(i - 1).LocY = Myhouse.Get_WallStackLocY(i)
				Wstack(i - 1).set_WallLength(Myhouse.Get_WallStackLength(i))
				For j = 1 To Wstack(i - 1).Story
					Wstack(i - 1).set_WallParameter(j, Myhouse.Get_WallStackParameter(i, j))
					Wstack(i - 1).set_WallHeight(j, Myhouse.Get_WallStackHeight(i, j))
					Wstack(i - 1).set_WallRodParameter(j, Myhouse.Get_WallStackRodArea(i, j), Myhouse.Get_WallStackRodE(i, j))
					Wstack(i - 1).set_WallVerticalP(j, Myhouse.Get_WallStackVk(i, j))
				Next
				Wstack(i - 1).Initialize()
			Next
		End If
		'get the wallstack dof on each story
		ReDim WallStackDof(0 To Myhouse.story - 1)
		' Example: with 3 stories and two stacks spanning 3 and 1 stories, WallStackDof becomes 2,
		' 1, 1.
		For i = 1 To Myhouse.story
			WallStackDof(i - 1) = 0
			For ww = 1 To Nwstack
				If Wstack(ww - 1).Story >= i Then WallStackDof(i - 1) += 1
			Next
		Next
	End Sub

	''' <summary>
	''' Flat, zero-based index of wall w in story st, with the walls of all lower stories counted
	''' first. With 3 walls in story 1 and 2 in story 2, wall 1 of story 2 maps to 3. Both arguments
	''' are 1-based and are not range-checked.
	''' </summary>
	Function IndexCompact(ByVal st As Integer, ByVal w As Integer) As Integer
		' Index first strip of a wall element
		Dim ss, kk, rrr As Integer
		rrr = 0
		For ss = 1 To st - 1
			rrr = rrr + Myhouse.get_WallNo(ss)
		Next
		kk = rrr + w - 1
		IndexCompact = kk
	End Function

	''' <summary>
	''' Same flat, zero-based numbering as IndexCompact but over hold-down counts; used for VElement
	''' and Sprtyp6.
	''' </summary>
	Function IndexCompactV(ByVal st As Integer, ByVal w As Integer) As Integer
		' Index first strip of a wall element
		Dim ss, rrr As Integer
		rrr = 0
		For ss = 1 To st - 1
			rrr = rrr + Myhouse.get_HoldNo(ss)
		Next
		IndexCompactV = rrr + w - 1
	End Function

	''' <summary>
	''' Builds the tangent stiffness K from the present stiffness of every wall, hold-down and
	''' wall-stack spring. Each story is assembled as a local matrix linking the level below (local
	''' 0 to 5) with its own level (6 to 11). Each spring adds its stiffness times the outer product
	''' of the same deformation vector that the update routines use to compute its deformation. The
	''' story matrices are summed into AA, which has an extra leading block for the ground; that
	''' block is dropped when K is copied out.
	''' </summary>
	Private Sub AssembleK()
        'assemble matrix K as lateral only
        'Case 1--------------------------------------------
        Dim AA(,) As Single
        Dim w, mi, n, j, kk, jk, totalDOF As Integer
        Dim rwk(,) As Single
        Dim x, y, wx, wy As Single
        Dim rwx, rwy, he, rw As Single
        Dim MatS(,) As Single
        Dim MatB(,), TrMatA(,), MatA(,), MatT(,), RrMat(,) As Single
        Dim param(), kappa, RR As Single
        Dim pastpanelDOF, CurPanelDOF As Integer
        totalDOF = UBound(M, 1)
        ' AA is one level block larger than K so that the ground level, to which story 1 attaches,
        ' is assembled like any other level and then discarded.
        ReDim AA(0 To totalDOF + 6 + WallStackDof(0), 0 To totalDOF + 6 + WallStackDof(0))
        ' Only the no-bearing case fills AA here.
        If Nfps = 0 Then
            For w = 1 To Myhouse.story
                rwx = Myhouse.get_CordX(w)
                rwy = Myhouse.get_CordY(w)
                he = Myhouse.getwallHeight(w, 1)
                ' The tangent stiffness of each wall is read once per story, before the geometry
                ' loop.
                ReDim param(0 To Myhouse.get_WallNo(w) - 1)
                For mi = 1 To Myhouse.get_WallNo(w)
                    n = IndexCompact(w, mi)
                    param(mi - 1) = Element(n).CurrentK()
                Next
                ' rwk is rebuilt for each story; only its upper triangle is accumulated, and it is
                ' mirrored afterwards.
                ReDim rwk(0 To 11, 0 To 11)
                For mi = 1 To Myhouse.get_WallNo(w)
                    wx = Myhouse.getwalllocx(w, mi)
                    wy = Myhouse.getwalllocy(w, mi)
                    x = wx - rwx
                    y = wy - rwy
                    kappa = param(mi - 1)
                    ' Direction-1 walls act along X with deformation vector -1 at X of the level
                    ' below, -he/2 and y at its Beta and Theta, +1 at X of this level, and -he/2
                    ' and -y at its Beta and Theta. Example: kappa 100, y 2 and he 8 give rwk(0,0)
                    ' = 100, rwk(0,5) = -200, rwk(5,5) = 400 and rwk(4,4) = 1600.
                    If Myhouse.getwalldirection(w, mi) = 1 Then
                        rwk(0, 0) += kappa 'X
                        rwk(0, 4) += kappa * he / 2
                        rwk(0, 5) += kappa * (-y)
                        rwk(0, 6) += -kappa
                        rwk(0, 10) += kappa * he / 2
                        rwk(0, 11) += kappa * y
                        rwk(4, 4) += kappa * he ^ 2 / 4
                        rwk(4, 5) += -kappa * he * y / 2
                        rwk(4, 6) += -kappa * he / 2
                        rwk(4, 10) += kappa * he ^ 2 / 4
                        rwk(4, 11) += kappa * he * y / 2
                        rwk(5, 5) += kappa * y ^ 2
                        rwk(5, 6) += kappa * y
                        rwk(5, 10) += -kappa * he * y / 2
                        rwk(5, 11) += -kappa * y ^ 2
                        rwk(6, 6) += kappa
                        rwk(6, 10) += -kappa * he / 2
                        rwk(6, 11) += -kappa * y
                        rwk(10, 10) += kappa * he ^ 2 / 4
                        rwk(10, 11) += kappa * he * y / 2
                        rwk(11, 11) += kappa * y ^ 2
                    Else '
                        ' Other walls act along Y with vector -1 at Y below, he/2 and -x at Alpha
                        ' and Theta below, +1 at Y of this level, and he/2 and x at Alpha and
                        ' Theta of this level.
                        rwk(1, 1) += kappa 'Y
                        rwk(1, 3) += -kappa * he / 2
                        rwk(1, 5) += kappa * x
                        rwk(1, 7) += -kappa
                        rwk(1, 9) += -kappa * he / 2
                        rwk(1, 11) += -kappa * x
                        rwk(3, 3) += kappa * he ^ 2 / 4
                        rwk(3, 5) += -kappa * he * x / 2
                        rwk(3, 7) += kappa * he / 2
                        rwk(3, 9) += kappa * he ^ 2 / 4
                        rwk(3, 11) += kappa * he * x / 2
                        rwk(5, 5) += kappa * x ^ 2
                        rwk(5, 7) += -kappa * x
                        rwk(5, 9) += -kappa * he * x / 2
                        rwk(5, 11) += -kappa * x ^ 2
                        rwk(7, 7) += kappa
                        rwk(7, 9) += kappa * he / 2
                        rwk(7, 11) += kappa * x
                        rwk(9, 9) += kappa * he ^ 2 / 4
                        rwk(9, 11) += kappa * he * x / 2
                        rwk(11, 11) += kappa * x ^ 2
                    End If
                Next
                ' Hold-downs act along Z with vector -1, -y, x at Z, Alpha, Beta of the level
                ' below and +1, y, -x at the same DOFs of this level, so their stiffness couples
                ' vertical motion with both rocking rotations.
                For mi = 1 To Myhouse.get_HoldNo(w)
                    x = Myhouse.get_HoldLocX(w, mi) - rwx
                    y = Myhouse.get_HoldLocY(w, mi) - rwy
                    n = IndexCompactV(w, mi)
                    RR = VElement(n).CurrentK() 'with direction Z
                    rwk(2, 2) += RR 'Z
                    rwk(2, 3) += RR * y
                    rwk(2, 4) += -RR * x
                    rwk(2, 8) += -RR
                    rwk(2, 9) += -RR * y
                    rwk(2, 10) += RR * x
                    rwk(3, 3) += RR * y ^ 2
                    rwk(3, 4) += -RR * x * y
                    rwk(3, 8) += -RR * y
                    rwk(3, 9) += -RR * y ^ 2
                    rwk(3, 10) += RR * x * y
                    rwk(4, 4) += RR * x ^ 2
                    rwk(4, 8) += RR * x
                    rwk(4, 9) += RR * x * y
                    rwk(4, 10) += -RR * x ^ 2
                    rwk(8, 8) += RR
                    rwk(8, 9) += RR * y
                    rwk(8, 10) += -RR * x
                    rwk(9, 9) += RR * y ^ 2
                    rwk(9, 10) += -RR * x * y
                    rwk(10, 10) += RR * x ^ 2
                Next
                ' Mirror the upper triangle so rwk is symmetric before it is copied into MatS.
                For mi = 0 To 11
                    For n = mi + 1 To 11
                        rwk(n, mi) = rwk(mi, n)
                    Next
                Next

                ' pastpanelDOF is the stack count at this story and CurPanelDOF the count at the
                ' story below; for story 1 both take the first-story count. Together they set how
                ' many stack-rotation slots MatS reserves.
                If w = 1 Then 'for first story only
                    pastpanelDOF = WallStackDof(0)
                    CurPanelDOF = WallStackDof(0)
                Else
                    pastpanelDOF = WallStackDof(w - 1)
                    CurPanelDOF = WallStackDof(w - 2) 'privous storyDOF
                End If
                ' MatS layout: the lower level's six DOFs at 0 to 5, then pastpanelDOF stack
                ' slots, then this level's six DOFs starting at 6 + pastpanelDOF, then the
                ' remaining slots. With one stack, this level's X sits at index 7.
                ReDim MatS(0 To 11 + pastpanelDOF + CurPanelDOF, 0 To 11 + pastpanelDOF + CurPanelDOF)
                For mi = 0 To 5
                    For n = 0 To 5
                        MatS(mi, n) = rwk(mi, n)
                    Next
                Next
                For mi = 0 To 5
                    ' The rwk blocks that touch this level are shifted by pastpanelDOF so they
                    ' skip over the stack slots.
                    For n = 5 + pastpanelDOF + 1 To 5 + pastpanelDOF + 6
                        MatS(mi, n) = rwk(mi, n - pastpanelDOF)
                    Next
                Next
                For mi = 5 + pastpanelDOF + 1 To 5 + pastpanelDOF + 6
                    For n = 0 To 5
                        MatS(mi, n) = rwk(mi - pastpanelDOF, n)
                    Next
                Next
                For mi = 5 + pastpanelDOF + 1 To 5 + pastpanelDOF + 6
                    For n = 5 + pastpanelDOF + 1 To 5 + pastpanelDOF + 6
                        MatS(mi, n) = rwk(mi - pastpanelDOF, n - pastpanelDOF)
                    Next
                Next
                'the above section assemble the stiffness matrix
                'add the panel effects-----------------------------------------
                For jk = 1 To Nwstack
                    ' For each stack, MatB is diagonal with the stack's shear, vertical and two
                    ' hold-down spring stiffnesses at this story. The rows of TrMatA are the
                    ' deformation vectors of those four springs over the DOFs of MatS, and the
                    ' stack's contribution is TrMatA transposed times MatB times TrMatA.
                    ReDim MatB(0 To 3, 0 To 3), TrMatA(0 To 3, 0 To 11 + pastpanelDOF + CurPanelDOF), MatA(0 To 11 + pastpanelDOF + CurPanelDOF, 0 To 3)
                    ReDim RrMat(0 To 11 + pastpanelDOF + CurPanelDOF, 0 To 11 + pastpanelDOF + CurPanelDOF)
                    MatB(0, 0) = Wstack(jk - 1).CurrentWallK(w)
                    MatB(1, 1) = Wstack(jk - 1).CurrentVK(w)
                    MatB(2, 2) = Wstack(jk - 1).CurrentHold1K(w)
                    MatB(3, 3) = Wstack(jk - 1).CurrentHold2K(w)
                    X = Wstack(jk - 1).LocX - rwx
                    Y = Wstack(jk - 1).LocY - rwy
                    he = Wstack(jk - 1).get_WallHeight(w)
                    rw = Wstack(jk - 1).get_WallLength()
                    ' In the shear row, direction-1 stacks shear along X with lever he/2 on Beta
                    ' and on the stack rotation, and other stacks shear along Y with lever he/2 on
                    ' Alpha. Rows 1 to 3 are Z-type vectors; rows 2 and 3 also take the stack
                    ' rotation with lever plus or minus rw/2, with opposite signs for the two
                    ' hold-downs.
                    If Wstack(jk - 1).get_WallDirection() = 1.0 Then
                        TrMatA(0, 0) = -1.0
                        TrMatA(0, 4) = (-he / 2)
                        TrMatA(0, 5) = (Y)
                        TrMatA(0, 6 + pastpanelDOF) = (1.0)
                        TrMatA(0, 10 + pastpanelDOF) = (-he / 2)
                        TrMatA(0, 11 + pastpanelDOF) = (-Y)
                        TrMatA(1, 2) = (-1.0)
                        TrMatA(1, 3) = (-Y)
                        TrMatA(1, 4) = (X)
                        TrMatA(1, 8 + pastpanelDOF) = (1.0)
                        TrMatA(1, 9 + pastpanelDOF) = Y
                        TrMatA(1, 10 + pastpanelDOF) = (-X)
                        TrMatA(2, 2) = (-1.0)
                        TrMatA(2, 3) = (-Y)
                        TrMatA(2, 4) = (X)
                        TrMatA(2, 8 + pastpanelDOF) = (1.0)
                        TrMatA(2, 9 + pastpanelDOF) = Y
                        TrMatA(2, 10 + pastpanelDOF) = -X
                        TrMatA(3, 2) = (-1.0)
                        TrMatA(3, 3) = (-Y)
                        TrMatA(3, 4) = (X)
                        TrMatA(3, 8 + pastpanelDOF) = (1.0)
                        TrMatA(3, 9 + pastpanelDOF) = Y
                        TrMatA(3, 10 + pastpanelDOF) = (-X)
                        ' Stack jk's rotation slot is 5 + jk at the lower level and 11 +
                        ' pastpanelDOF + jk at this level.
                        TrMatA(0, 5 + jk) = (-he / 2)
                        TrMatA(2, 5 + jk) = (rw / 2)
                        TrMatA(3, 5 + jk) = (-rw / 2)
                        TrMatA(0, 11 + pastpanelDOF + jk) = (-he / 2)
                        TrMatA(2, 11 + pastpanelDOF + jk) = (-rw / 2)
                        TrMatA(3, 11 + pastpanelDOF + jk) = (rw / 2)
                    Else
                        TrMatA(0, 1) = -1.0
                        TrMatA(0, 3) = (he / 2)
                        TrMatA(0, 5) = -X
                        TrMatA(0, 7 + pastpanelDOF) = (1.0)
                        TrMatA(0, 9 + pastpanelDOF) = (he / 2)
                        TrMatA(0, 11 + pastpanelDOF) = (X)
                        TrMatA(1, 2) = (-1.0)
                        TrMatA(1, 3) = (-Y)
                        TrMatA(1, 4) = (X)
                        TrMatA(1, 8 + pastpanelDOF) = (1.0)
                        TrMatA(1, 9 + pastpanelDOF) = Y
                        TrMatA(1, 10 + pastpanelDOF) = (-X)
                        TrMatA(2, 2) = (-1.0)
                        TrMatA(2, 3) = (-Y)
                        TrMatA(2, 4) = (X)
                        TrMatA(2, 8 + pastpanelDOF) = (1.0)
                        TrMatA(2, 9 + pastpanelDOF) = Y
                        TrMatA(2, 10 + pastpanelDOF) = (-X)
                        TrMatA(3, 2) = (-1.0)
                        TrMatA(3, 3) = (-Y)
                        TrMatA(3, 4) = (X)
                        TrMatA(3, 8 + pastpanelDOF) = (1.0)
                        TrMatA(3, 9 + pastpanelDOF) = Y
                        TrMatA(3, 10 + pastpanelDOF) = (-X)
                        TrMatA(0, 5 + jk) = (he / 2)
                        TrMatA(2, 5 + jk) = (-rw / 2)
                        TrMatA(3, 5 + jk) = (rw / 2)
                        TrMatA(0, 11 + pastpanelDOF + jk) = (he / 2)
                        TrMatA(2, 11 + pastpanelDOF + jk) = (rw / 2)
                        TrMatA(3, 11 + pastpanelDOF + jk) = (-rw / 2)
                    End If
                    ' MatA is TrMatA transposed, built entry by entry for the two FunMultiple
                    ' products.
                    For mi = 0 To 3
                        For n = 0 To 11 + pastpanelDOF + CurPanelDOF
                            MatA(n, mi) = TrMatA(mi, n)
                        Next
                    Next
                    MatT = FunMultiple(MatA, MatB)
                    RrMat = FunMultiple(MatT, TrMatA)
                    'symmetric---
                    For mi = 0 To 11 + pastpanelDOF + CurPanelDOF
                        ' Copies the lower triangle over the upper one so the added block is
                        ' exactly symmetric.
                        For n = 0 To mi - 1
                            RrMat(n, mi) = RrMat(mi, n)
                        Next
                    Next
                    'combine
                    For mi = 0 To 11 + pastpanelDOF + CurPanelDOF
                        For n = 0 To 11 + pastpanelDOF + CurPanelDOF
                            MatS(mi, n) += RrMat(mi, n)
                        Next
                    Next
                Next
                'ending of adding wall group
                j = (w - 1) * (6 + pastpanelDOF)
                kk = w * (6 + pastpanelDOF)
                For mi = j To kk + 5 + pastpanelDOF
                    For n = j To kk + 5 + pastpanelDOF
                        AA(mi, n) += MatS(mi - j, n - j)
                    Next
                Next
            Next '-------end of story
        End If
        'removing FPS
        ReDim K(0 To totalDOF, 0 To totalDOF)
        ' K leaves out the first 6 + pastpanelDOF rows and columns of AA, the ground level;
        ' pastpanelDOF here is the value left by the last story processed.
        For w = 0 To totalDOF
            For n = 0 To totalDOF
                K(w, n) = AA(w + 6 + pastpanelDOF, n + 6 + pastpanelDOF)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the lumped mass matrix per level: total mass on X, Y and Z, rotary inertia about X
    ''' (from y offsets), about Y (from x offsets) and about Z (polar, plus rotary masses), and
    ''' first moments coupling translation with rotation. Offsets are measured from each story's
    ''' reference point get_CordX, get_CordY, and the walls, the distributed story mass and the
    ''' concentrated masses are all summed.
    ''' </summary>
    Private Sub AssembleM()
        'after assemble the mass matrix, the rotary mass problem to be solved
        Dim rwx, rwy, xc As Single
        Dim yc As Single
        Dim w, j As Integer
        Dim dof, DOFtotal As Integer
        Dim l As Single
        Dim X() As Single
        Dim Y() As Single
        Dim Mass() As Single
        Dim Rmass() As Single
        Dim SumM, SumIx, sumIy, SumXY, SumMX, SumMY As Single
        Dim Nments As Integer
        Dim fpsF As Single
        ' DOFtotal comes from the current size of M, so Initialize must already have sized M; M is
        ' then cleared and refilled.
        DOFtotal = UBound(M, 1)
        ReDim M(0 To DOFtotal, 0 To DOFtotal)
        ' Without bearings, level w starts at (w - 1) * (6 + Nwstack); with bearings the story
        ' blocks start at w * 6, after the base block.
        If Nfps = 0 Then
            For w = 1 To Nstory
                rwy = Myhouse.GetAreaCy(w)
                rwx = Myhouse.GetAreaCx(w)
                xc = Myhouse.get_CordX(w)
                yc = Myhouse.get_CordY(w)

                SumM = 0.0
                sumIy = 0.0
                SumIx = 0.0
                SumXY = 0.0
                SumMX = 0.0
                SumMY = 0.0

                Nments = Myhouse.get_WallNo(w)
                ReDim X(0 To Nments - 1)
                ReDim Y(0 To Nments - 1)
                ReDim Mass(0 To Nments - 1)
                ReDim Rmass(0 To Nments - 1)
                For j = 1 To Nments
                    X(j - 1) = Myhouse.getwalllocx(w, j)
                    Y(j - 1) = Myhouse.getwalllocy(w, j)
                    Mass(j - 1) = Myhouse.getwallmass(w, j)
                    Rmass(j - 1) = Myhouse.getwallrmass(w, j)
                Next

                ' Example: a lone wall of mass 2 at offset (3, 4) with no rotary mass gives SumM
                ' 2, SumIx 32, sumIy 18, SumXY 50, SumMX 8 and SumMY 6, so the coupling entries
                ' are M(X, Theta) = -8 and M(Y, Theta) = 6.
                For j = 1 To Nments
                    SumM += Mass(j - 1)
                    SumXY += Mass(j - 1) * ((X(j - 1) - xc) ^ 2 + (Y(j - 1) - yc) ^ 2) + Rmass(j - 1)
                    SumIx += Mass(j - 1) * (Y(j - 1) - yc) ^ 2
                    sumIy += Mass(j - 1) * (X(j - 1) - xc) ^ 2
                    SumMX += Mass(j - 1) * (Y(j - 1) - yc)
                    SumMY += Mass(j - 1) * (X(j - 1) - xc)
                Next

                ' The distributed story mass adds area moments times the distributed mass, plus
                ' the parallel-axis term of GetStMass placed at the area centroid given by
                ' GetAreaCx and GetAreaCy.
                SumM += Myhouse.GetStMass(w)
                SumXY += Myhouse.GetAreaJ(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * ((rwx - xc) ^ 2 + (rwy - yc) ^ 2)
                SumIx += Myhouse.GetAreaIxx(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * (rwy - yc) ^ 2
                sumIy += Myhouse.GetAreaIyy(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * (rwx - xc) ^ 2
                SumMX += Myhouse.GetStMass(w) * (rwy - yc)
                SumMY += Myhouse.GetStMass(w) * (rwx - xc)

                ' Concentrated masses arrive as four-value arrays: x, y, mass and rotary mass.
                Nments = Myhouse.GetStConcMassNo(w)
                ReDim X(0 To Nments - 1)
                ReDim Y(0 To Nments - 1)
                ReDim Mass(0 To Nments - 1)
                ReDim Rmass(0 To Nments - 1)
                For j = 1 To Nments
                    Dim TempDat() As Single
                    TempDat = Myhouse.GetStConcMass(w, j)
                    X(j - 1) = TempDat(0)
                    Y(j - 1) = TempDat(1)
                    Mass(j - 1) = TempDat(2)
                    Rmass(j - 1) = TempDat(3)
                Next

                For j = 1 To Nments
                    SumM += Mass(j - 1)
                    SumXY += Mass(j - 1) * ((X(j - 1) - xc) ^ 2 + (Y(j - 1) - yc) ^ 2) + Rmass(j - 1)
                    SumIx += Mass(j - 1) * (Y(j - 1) - yc) ^ 2
                    sumIy += Mass(j - 1) * (X(j - 1) - xc) ^ 2
                    SumMX += Mass(j - 1) * (Y(j - 1) - yc)
                    SumMY += Mass(j - 1) * (X(j - 1) - xc)
                Next
                dof = (w - 1) * (6 + Nwstack)
                M(dof, dof) = SumM
                M(dof + 1, dof + 1) = SumM
                M(dof + 2, dof + 2) = SumM
                M(dof + 3, dof + 3) = SumIx
                M(dof + 4, dof + 4) = sumIy
                M(dof + 5, dof + 5) = SumXY
                ' Theta couples to X through -SumMX and to Y through SumMY, and Z couples to Alpha
                ' and Beta through SumMX and -SumMY; every coupling is written on both sides of
                ' the diagonal.
                M(dof, dof + 5) = -SumMX
                M(dof + 1, dof + 5) = SumMY
                M(dof + 5, dof) = -SumMX
                M(dof + 5, dof + 1) = SumMY
                M(dof + 2, dof + 3) = SumMX 'MZ for X
                M(dof + 2, dof + 4) = -SumMY 'MZ for X
                M(dof + 3, dof + 2) = SumMX 'MZ for Y
                M(dof + 4, dof + 2) = -SumMY 'MZ for Y
                'add wall stack mass
                For j = 1 To Nwstack
                    ' Each wall-stack rotation DOF of this level gets a diagonal mass that depends
                    ' only on the stack length: l = length / 12 and mass = l^4 / 12 * 50 / 386.4.
                    ' A length of 120 gives l = 10 and a mass of about 107.8.
                    l = Wstack(j - 1).get_WallLength() / 12
                    M(dof + 5 + j, dof + 5 + j) = l ^ 4 / 12 * 50 / 386.4
                Next
            Next
        Else
            'when FPS is used as base isolation
            fpsF = Myhouse.FPSmassFactor
            ' With bearings, no stack rotation masses are added, and story w occupies the six DOFs
            ' starting at w * 6.
            For w = 1 To Nstory
                rwy = Myhouse.GetAreaCy(w)
                rwx = Myhouse.GetAreaCx(w)
                xc = Myhouse.get_CordX(w)
                yc = Myhouse.get_CordY(w)

                SumM = 0.0
                sumIy = 0.0
                SumIx = 0.0
                SumXY = 0.0
                SumMX = 0.0
                SumMY = 0.0

                Nments = Myhouse.get_WallNo(w)
                ReDim X(0 To Nments - 1)
                ReDim Y(0 To Nments - 1)
                ReDim Mass(0 To Nments - 1)
                ReDim Rmass(0 To Nments - 1)
                For j = 1 To Nments
                    X(j - 1) = Myhouse.getwalllocx(w, j)
                    Y(j - 1) = Myhouse.getwalllocy(w, j)
                    Mass(j - 1) = Myhouse.getwallmass(w, j)
                    Rmass(j - 1) = Myhouse.getwallrmass(w, j)
                Next

                For j = 1 To Nments
                    SumM += Mass(j - 1)
                    SumXY += Mass(j - 1) * ((X(j - 1) - xc) ^ 2 + (Y(j - 1) - yc) ^ 2) + Rmass(j - 1)
                    SumIx += Mass(j - 1) * (Y(j - 1) - yc) ^ 2
                    sumIy += Mass(j - 1) * (X(j - 1) - xc) ^ 2
                    SumMX += Mass(j - 1) * (Y(j - 1) - yc)
                    SumMY += Mass(j - 1) * (X(j - 1) - xc)
                Next

                SumM += Myhouse.GetStMass(w) 'strip mass
                SumXY += Myhouse.GetAreaJ(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * ((rwx - xc) ^ 2 + (rwy - yc) ^ 2)
                SumIx += Myhouse.GetAreaIxx(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * (rwy - yc) ^ 2
                sumIy += Myhouse.GetAreaIyy(w) * Myhouse.GetStDistMass(w) + Myhouse.GetStMass(w) * (rwx - xc) ^ 2
                SumMX += Myhouse.GetStMass(w) * (rwy - yc)
                SumMY += Myhouse.GetStMass(w) * (rwx - xc)

                Nments = Myhouse.GetStConcMassNo(w)
                ReDim X(0 To Nments - 1)
                ReDim Y(0 To Nments - 1)
                ReDim Mass(0 To Nments - 1)
                ReDim Rmass(0 To Nments - 1)
                For j = 1 To Nments
                    Dim TempDat() As Single
                    TempDat = Myhouse.GetStConcMass(w, j)
                    X(j - 1) = TempDat(0)
                    Y(j - 1) = TempDat(1)
                    Mass(j - 1) = TempDat(2)
                    Rmass(j - 1) = TempDat(3)
                Next

                For j = 1 To Nments
                    SumM += Mass(j - 1)
                    SumXY += Mass(j - 1) * ((X(j - 1) - xc) ^ 2 + (Y(j - 1) - yc) ^ 2) + Rmass(j - 1)
                    SumIx += Mass(j - 1) * (Y(j - 1) - yc) ^ 2
                    sumIy += Mass(j - 1) * (X(j - 1) - xc) ^ 2
                    SumMX += Mass(j - 1) * (Y(j - 1) - yc)
                    SumMY += Mass(j - 1) * (X(j - 1) - xc)
                Next
                dof = w * 6
                M(dof, dof) = SumM
                M(dof + 1, dof + 1) = SumM
                M(dof + 2, dof + 2) = SumM
                M(dof + 3, dof + 3) = SumIx
                M(dof + 4, dof + 4) = sumIy
                M(dof + 5, dof + 5) = SumXY
                M(dof, dof + 5) = -SumMX
                M(dof + 1, dof + 5) = SumMY
                M(dof + 5, dof) = -SumMX
                M(dof + 5, dof + 1) = SumMY
                M(dof + 2, dof + 3) = SumMX 'MZ for X
                M(dof + 2, dof + 4) = -SumMY 'MZ for X
                M(dof + 3, dof + 2) = SumMX 'MZ for Y
                M(dof + 4, dof + 2) = -SumMY 'MZ for Y
            Next
            ' The base block is a copy of the first story block scaled by FPSmassFactor; a factor
            ' of 0.5 and a first-story mass of 10 give M(0,0) = 5.
            dof = 0
            M(dof, dof) = fpsF * M(dof + 6, dof + 6)
            M(dof + 1, dof + 1) = fpsF * M(dof + 7, dof + 7)
            M(dof + 2, dof + 2) = fpsF * M(dof + 8, dof + 8)
            M(dof + 3, dof + 3) = fpsF * M(dof + 9, dof + 9)
            M(dof + 4, dof + 4) = fpsF * M(dof + 10, dof + 10)
            M(dof + 5, dof + 5) = fpsF * M(dof + 11, dof + 11)
            M(dof, dof + 5) = fpsF * M(dof + 6, dof + 11)
            M(dof + 1, dof + 5) = fpsF * M(dof + 7, dof + 11)
            M(dof + 5, dof) = fpsF * M(dof + 11, dof + 6)
            M(dof + 5, dof + 1) = fpsF * M(dof + 11, dof + 7)
            M(dof + 2, dof + 3) = fpsF * M(dof + 8, dof + 9) 'MZ for X
            M(dof + 2, dof + 4) = fpsF * M(dof + 8, dof + 10) 'MZ for X
            M(dof + 3, dof + 2) = fpsF * M(dof + 9, dof + 8) 'MZ for Y
            M(dof + 4, dof + 2) = fpsF * M(dof + 10, dof + 8) 'MZ for Y
        End If
    End Sub

    ''' <summary>
    ''' C is formed entry by entry as 2 * Dratio * sqrt(|M(i,j) * K(i,j)|), so an entry where M or K
    ''' is zero gets no damping, and no entry is negative. Example: M 4, K 100 and ratio 0.05 give 2
    ''' * 0.05 * 20 = 2. It uses K as it stands, and AnalysisNB calls it once, after AssembleM and
    ''' AssembleK.
    ''' </summary>
    Private Sub AssembleC(ByVal Dratio As Single)
        ' for simplicity, C was defined merely as the proportion to k
        'to construct c;
        Dim totalDOF, akk, jk As Integer
        totalDOF = UBound(M, 1)
        For akk = 0 To totalDOF
            For jk = 0 To totalDOF
                C(akk, jk) = (2 * Dratio * Sqrt(Abs(M(akk, jk) * K(akk, jk))))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the internal restoring-force vector from each element's current force. Each force is
    ''' multiplied by the deformation vector used for that element in AssembleK and in the update
    ''' routines, and the result is added at the element's DOFs. RI carries an extra leading ground
    ''' block, which is dropped on return.
    ''' </summary>
    Private Function AssembleF() As Single(,)
        Dim rkx, rky, rkz, rw, th As Single
        Dim x, y, f, rs As Single
        Dim dof, i, l, w, rr, jk, totalDOF As Integer
        Dim BB(,), RI(,) As Single
        Dim rwk() As Single
        totalDOF = UBound(M, 1)
        ' In RI, level w's block starts at w * (6 + Nwstack), with block 0 being the ground.
        ReDim RI(0 To totalDOF + 6 + Nwstack, 0 To 0)
        ReDim BB(0 To totalDOF, 0 To 0)
        If Nfps = 0 Then
            For w = 1 To Myhouse.story
                For rr = 1 To Myhouse.get_WallNo(w)
                    ReDim rwk(0 To 11)
                    th = Myhouse.getwallHeight(w, 1)
                    dof = IndexCompact(w, rr)
                    f = Element(dof).CurrentF()
                    Y = Myhouse.getwalllocy(w, rr) - Myhouse.get_CordY(w)
                    X = Myhouse.getwalllocx(w, rr) - Myhouse.get_CordX(w)
                    If Myhouse.getwalldirection(w, rr) = 1 Then
                        rwk(0) = -1.0
                        rwk(4) = (-th / 2)
                        rwk(5) = (Y)
                        rwk(6) = (1.0)
                        rwk(10) = (-th / 2)
                        rwk(11) = (-Y)
                    Else '
                        rwk(1) = (-1.0)
                        rwk(3) = (th / 2)
                        rwk(5) = (-X)
                        rwk(7) = (1.0)
                        rwk(9) = (th / 2)
                        rwk(11) = (X)
                    End If
                    ' The lower six entries go to the block below, and the upper six skip that
                    ' block's Nwstack stack slots. Example with Nwstack 1: an X wall in story 1
                    ' with force 50 and y = 2 adds -50 at RI(0), +100 at RI(5), +50 at RI(7) and
                    ' -100 at RI(12); after the shift these become story 1's X = 50 and Theta =
                    ' -100.
                    For l = 0 To 5
                        RI((w - 1) * (6 + Nwstack) + l, 0) += f * rwk(l)
                    Next
                    For l = 6 To 11
                        RI((w - 1) * (6 + Nwstack) + Nwstack + l, 0) += f * rwk(l)
                    Next
                Next
                ' for vertical element
                For rr = 1 To Myhouse.get_HoldNo(w)
                    ReDim rwk(0 To 11)
                    th = Myhouse.getwallHeight(w, 1)
                    dof = IndexCompactV(w, rr)
                    f = VElement(dof).CurrentF()
                    Y = Myhouse.get_HoldLocY(w, rr) - Myhouse.get_CordY(w)
                    X = Myhouse.get_HoldLocX(w, rr) - Myhouse.get_CordX(w)
                    'Z with direction Z
                    ReDim rwk(0 To 11)
                    ' Hold-down forces use the same Z-type vector as in AssembleK.
                    rwk(2) = (-1.0)
                    rwk(3) = (-Y)
                    rwk(4) = (X)
                    rwk(8) = (1.0)
                    rwk(9) = (Y)
                    rwk(10) = (-X)
                    For l = 0 To 5
                        RI((w - 1) * (6 + Nwstack) + l, 0) += f * rwk(l)
                    Next
                    For l = 6 To 11
                        RI((w - 1) * (6 + Nwstack) + Nwstack + l, 0) += f * rwk(l)
                    Next
                Next

                For jk = 1 To Nwstack
                    ' For stacks, rwk already spans two full level blocks including the stack
                    ' slots, so it is added without the split used above; entries 5 + jk and 11 +
                    ' Nwstack + jk are this stack's rotation at the lower and upper level.
                    ReDim rwk(0 To 2 * (6 + Nwstack) - 1)
                    X = Wstack(jk - 1).LocX - Myhouse.get_CordX(w)
                    Y = Wstack(jk - 1).LocY - Myhouse.get_CordY(w)
                    th = Wstack(jk - 1).get_WallHeight(w)
                    rw = Wstack(jk - 1).get_WallLength()
                    rs = Wstack(jk - 1).CurrentWallF(w)
                    rkx = Wstack(jk - 1).CurrentVF(w)
                    rky = Wstack(jk - 1).CurrentHold1F(w)
                    rkz = Wstack(jk - 1).CurrentHold2F(w)
                    ' Each entry is the sum, over the four stack springs, of the spring force
                    ' times its TrMatA coefficient: shear force rs, vertical rkx, and hold-down
                    ' forces rky and rkz.
                    If Wstack(jk - 1).get_WallDirection() = 1.0 Then
                        rwk(0) = (-1.0) * (rs)
                        rwk(1) = 0
                        rwk(2) = (-1.0) * rkx + (-1.0) * rky + (-1.0) * (rkz)
                        rwk(3) = (-Y) * (rkx + rky + rkz)
                        rwk(4) = (-th / 2) * rs + (X) * (rkx + rky + rkz)
                        rwk(5) = (Y) * (rs)
                        rwk(5 + jk) = (-th / 2) * (rs) + (rw / 2) * (rky) + (-rw / 2) * (rkz)
                        rwk(6 + Nwstack) = (1.0) * (rs)
                        rwk(7 + Nwstack) = 0
                        rwk(8 + Nwstack) = (rkx) + (rky) + (rkz)
                        rwk(9 + Nwstack) = (Y) * (rkx + rky + rkz)
                        rwk(10 + Nwstack) = (-th / 2) * (rs) + (-X) * (rkx + rky + rkz)
                        rwk(11 + Nwstack) = (-Y) * (rs)
                        rwk(11 + Nwstack + jk) = (-th / 2) * (rs) + (-rw / 2) * (rky) + (rw / 2) * (rkz)
                    Else
                        rwk(0) = 0
                        rwk(1) = (-1.0) * (rs)
                        rwk(2) = (-1.0) * rkx + (-1.0) * (rky) + (-1.0) * (rkz)
                        rwk(3) = (th / 2) * (rs) + (-Y) * (rkx + rky + rkz)
                        rwk(4) = (X) * (rkx + rky + rkz)
                        rwk(5) = (-X) * (rs)
                        rwk(5 + jk) = (th / 2) * (rs) + (-rw / 2) * (rky) + (rw / 2) * (rkz)
                        rwk(6 + Nwstack) = 0
                        rwk(7 + Nwstack) = (1.0) * (rs)
                        rwk(8 + Nwstack) = (rkx) + (rky) + (rkz)
                        rwk(9 + Nwstack) = (th / 2) * (rs) + (Y) * (rkx + rky + rkz)
                        rwk(10 + Nwstack) = (-X) * (rkx + rky + rkz)
                        rwk(11 + Nwstack) = (X) * (rs)
                        rwk(11 + Nwstack + jk) = (th / 2) * (rs) + (rw / 2) * (rky) + (-rw / 2) * (rkz)
                    End If

                    For l = 0 To 2 * (6 + Nwstack) - 1
                        RI((w - 1) * (6 + Nwstack) + l, 0) += rwk(l)
                    Next
                Next
            Next
        End If

        ' Drops the ground block: entry i of the result is RI(6 + Nwstack + i).
        For i = 0 To totalDOF
            BB(i, 0) = RI(6 + Nwstack + i, 0)
        Next
        AssembleF = BB
    End Function

    ''' <summary>
    ''' Runs one nonlinear time-history analysis over the ground records ax, ay and az. Index 0 of
    ''' each record is the starting value, and the upper bound sets the number of intervals. Each
    ''' interval of length Dta is split into substep steps, with ground acceleration interpolated
    ''' linearly. Results are appended after any earlier call's records, and Initialize must have
    ''' run first. WriteElement makes the elements keep the per-point records that SaveHys, SaveHold
    ''' and the plots read.
    ''' </summary>
    Public Sub AnalysisNB(ByVal ax() As Single, ByVal ay() As Single, ByVal az() As Single, _
                            ByVal Dta As Single, ByVal Dratio As Single, ByVal substep As Integer, _
                            ByRef Pbar As ProgressBar, ByVal WriteElement As Boolean)
        EQdt = Dta
        Dim i As Integer
        Dim a, als As Single
        Dim DeltaCx() As Single
        Dim DeltaCy() As Single
        Dim DeltaCz() As Single
        Dim nbeta, tt As Single
        Dim cx, cy, cz As Single
		Dim defBarrier As Integer
		Dim KE As Integer
		Dim BB(,) As Single
		Dim A1(,) As Single
		Dim A2(,) As Single
		Dim A3(,) As Single
        Dim x1(,) As Single 'x(k+1)
        Dim Dv(,) As Single 'delta v
        Dim Dx(,) As Single '
        Dim ML(,) As Single  '
        Dim x, jm, kk, j, SamplePnt, npts As Integer
        Dim Av(,) As Single
        Dim B(,) As Single  'summation of acceleration
        Dim Tmp(,) As Single
        Dim Rhs(,) As Single
        Dim Fa(,) As Single
        Dim Rx(,) As Single
        Dim Ag(,) As Single
        Dim FPStruct As Integer
        Dim td As Single
        ' defBarrier is the size of one level block: six rigid DOFs plus one rotation per wall
        ' stack. FPStruct is the number of level blocks, with the bearing level counted when
        ' present.
        defBarrier = 6 + Nwstack
        DeltaT = Dta / substep
        td = DeltaT
        'to construct reduced matrix
        If Nfps = 0 Then
            FPStruct = Nstory
        Else
            FPStruct = 1 + Nstory
        End If
        ' npts is the upper bound of ax, so ay and az need at least the same upper bound; a record
        ' of 1001 values gives 1000 intervals.
        npts = UBound(ax, 1)
        Pbar.Minimum = 0
        Pbar.Maximum = npts
        Pbar.Value = 0

        ' This call's records go into columns RecLength - npts + 1 to RecLength; a first call with
        ' npts 1000 fills columns 1 to 1000.
        RecLength = RecLength + npts
        ReDim Preserve DofX(0 To FPStruct * defBarrier - 1, 0 To RecLength) 'on each story, the DOF number of global system (3+WallNumber)+3(bearing dof)
        ReDim Preserve DofV(0 To FPStruct * defBarrier - 1, 0 To RecLength) 'on each story, the DOF number of global system (3+WallNumber)+3(bearing dof)
        ReDim Preserve DofA(0 To FPStruct * defBarrier - 1, 0 To RecLength) 'on each story, the DOF number of global system (3+WallNumber)+3(bearing dof)
        ReDim Preserve DofF(0 To FPStruct * defBarrier - 1, 0 To RecLength) 'on each story, the DOF number of global system (3+WallNumber)+3(bearing dof)

        ' Newmark constant average acceleration: beta 1/4, with gamma 1/2 built into the constants
        ' below.
        nbeta = 1 / 4

        'assemble matrix M, K, C and initial truss rotation
        AssembleM()
        ' AssembleM comes first because AssembleK and AssembleC take their sizes from M, and
        ' AssembleC needs K, so AssembleK must precede it.
        AssembleK()
        AssembleC(Dratio)

        'NonLinear analysis for the system, solve system at TIME k+1
        'TIME k = k+1

        ReDim A3(0 To defBarrier * FPStruct - 1, 0 To defBarrier * FPStruct - 1)
        ' All work arrays are sized to the FPStruct level blocks; ML starts at zero on every call.
        ReDim BB(0 To defBarrier * FPStruct - 1, 0 To defBarrier * FPStruct - 1)
        ReDim A1(0 To defBarrier * FPStruct - 1, 0 To defBarrier * FPStruct - 1)
        ReDim A2(0 To defBarrier * FPStruct - 1, 0 To defBarrier * FPStruct - 1)
        ReDim Dx(0 To defBarrier * FPStruct - 1, 0 To 0)    '
        ReDim Dv(0 To defBarrier * FPStruct - 1, 0 To 0)    'delta v
        ReDim Av(0 To defBarrier * FPStruct - 1, 0 To 0)    '
        ReDim ML(0 To defBarrier * FPStruct - 1, 0 To 0)
        ReDim x1(0 To defBarrier * FPStruct - 1, 0 To 0)    'x(k+1)
        ReDim Fa(0 To defBarrier * FPStruct - 1, 0 To 0)
        ReDim B(0 To defBarrier * FPStruct - 1, 0 To 0)
        ReDim Tmp(0 To defBarrier * FPStruct - 1, 0 To 0)
        ReDim Rhs(0 To defBarrier * FPStruct - 1, 0 To 0)
        For i = 0 To FPStruct * defBarrier - 1
            For jm = 0 To FPStruct * defBarrier - 1
                ' These terms stay fixed for the whole call because M, C and td do not change: BB
                ' = M/(beta td^2) + C/(2 beta td), A1 = M/(beta td) + C/(2 beta), and A2 = M/(2
                ' beta) + td (1/(4 beta) - 1) C. With td 0.01 this gives BB = 40000 M + 200 C, A1
                ' = 400 M + 2 C and A2 = 2 M, since the C term of A2 vanishes.
                BB(i, jm) = (M(i, jm) / nbeta / td / td + C(i, jm) / 2 / nbeta / td)
                A1(i, jm) = (M(i, jm) / nbeta / td + C(i, jm) / 2 / nbeta)
                A2(i, jm) = (M(i, jm) / 2 / nbeta - C(i, jm) * td * (1 - 0.25 / nbeta))
            Next
        Next
        ' define constants for iterations
        a = 0.5 / nbeta / td
        ' Velocity-update constants are a = gamma/(beta td), als = gamma/beta and tt = td (1 -
        ' gamma/(2 beta)). With td 0.01 these are 200, 2 and 0, so the velocity increment does not
        ' depend on the past acceleration.
        als = 1 / nbeta / 2
        tt = td * (1 - (1 / nbeta) / 4)
        'constant vectors for assemble ground motion
        ReDim DeltaCx(0 To substep)
        ReDim DeltaCy(0 To substep)
        ReDim DeltaCz(0 To substep)
        ' Peak ground values restart at zero on every call. The averaging window is then set to
        ' SamplePnt = 1 + Fix(AveragingT / EQdt) points, which is 21 for 0.2 s with a 0.01 s step.
        GroundAxMax = 0
        GroundAyMax = 0
        GroundAzMax = 0
        'average time ///////////////////////////////
        SamplePnt = 1 + Fix(AveragingT / EQdt)
        'average time
        For x = 1 To UBound(ax, 1) 'time index
            ' Index 0 of each record is the start of the first interval, so x counts intervals
            ' from 1 to npts.
            GroundAxMax = Max(GroundAxMax, Abs(ax(x)))
            GroundAyMax = Max(GroundAyMax, Abs(ay(x)))
            GroundAzMax = Max(GroundAzMax, Abs(az(x)))
            Pbar.Value = x
            Pbar.Refresh()
            ' Linear interpolation across the interval, since jm * td / Dta equals jm / substep.
            ' With substep 4 and ax going from 0.1 to 0.3, DeltaCx is 0.1, 0.15, 0.2, 0.25 and
            ' 0.3.
            For jm = 0 To substep
                DeltaCx(jm) = ax(x - 1) + (ax(x) - ax(x - 1)) * jm * td / Dta
                DeltaCy(jm) = ay(x - 1) + (ay(x) - ay(x - 1)) * jm * td / Dta
                DeltaCz(jm) = az(x - 1) + (az(x) - az(x - 1)) * jm * td / Dta
            Next
            For jm = 0 To substep - 1 'time to solve problem between (k) and (k+1)
                cx = DeltaCx(jm + 1) - DeltaCx(jm)    'delta Acceleration
                cy = DeltaCy(jm + 1) - DeltaCy(jm)    'delta Acceleration
                cz = DeltaCz(jm + 1) - DeltaCz(jm)    'delta Acceleration
                ' Ag holds the ground acceleration at the end of this substep on X, Y and Z of
                ' every level; rotations and stack slots get none.
                ReDim Ag(0 To FPStruct * defBarrier - 1, 0 To 0)
                ReDim Rx(0 To FPStruct * defBarrier - 1, 0 To 0)
                For i = 1 To FPStruct
                    Ag((i - 1) * defBarrier, 0) = DeltaCx(jm + 1)   'computed x end acceleration
                    Ag((i - 1) * defBarrier + 1, 0) = DeltaCy(jm + 1)   'computed y end acceleration
                    Ag((i - 1) * defBarrier + 2, 0) = DeltaCz(jm + 1)   'computed z end acceleration
                    Rx((i - 1) * defBarrier, 0) = cx    'delta Acceleration
                    Rx((i - 1) * defBarrier + 1, 0) = cy    'delta Acceleration
                    Rx((i - 1) * defBarrier + 2, 0) = cz    'delta Acceleration
                Next
                ' Av = M * Ag is the ground load at the end of the substep, and its change from
                ' the previous substep's load, kept in ML, is this step's load increment.
                Av = FunMultiple(M, Ag)

                For i = 0 To FPStruct * defBarrier - 1   'x(k+1)
                    x1(i, 0) = Av(i, 0) - ML(i, 0)
                Next
                ' Throughout the first record interval the load increment is set to zero, so only
                ' the velocity and acceleration terms contribute; ML is still updated below, so
                ' the next increment starts from the current load.
                If x = 1 Then ReDim x1(0 To FPStruct * defBarrier - 1, 0 To 0) 'zeros denoted 0
                For i = 0 To FPStruct * defBarrier - 1   'x(k+1)
                    ML(i, 0) = Av(i, 0)
                Next

                ' A3 = K + BB is the effective stiffness, built from the tangent K left by the
                ' previous substep.
                For i = 0 To FPStruct * defBarrier - 1
                    For kk = 0 To FPStruct * defBarrier - 1
                        A3(i, kk) = K(i, kk) + BB(i, kk)
                    Next
                Next
                ' Adds A1 times the past velocity and A2 times the past acceleration to complete
                ' the effective load.
                Tmp = FunMultiple(A1, PastV)
                For i = 0 To FPStruct * defBarrier - 1   'x(k+1)
                    x1(i, 0) = x1(i, 0) + Tmp(i, 0)
                Next

                Tmp = FunMultiple(A2, PastA)
                For i = 0 To FPStruct * defBarrier - 1
                    x1(i, 0) = x1(i, 0) + Tmp(i, 0)
                Next
                ' Solves A3 Dx = x1 for the displacement increment; if the solver returns Nothing,
                ' the increment is taken as zero and the step continues.
                Dx = FunLinearSolver(FPStruct * defBarrier, A3, x1)
                If Dx Is Nothing Then
                    ReDim Dx(0 To FPStruct * defBarrier - 1, 0 To 0)
                End If
                ' Velocity increment from the Newmark relation with the constants set above.
                For i = 0 To FPStruct * defBarrier - 1
                    Dv(i, 0) = (a) * Dx(i, 0) - (als) * PastV(i, 0) + (tt) * PastA(i, 0)
                Next
                'assemble displacement v0 and theta
                For i = 0 To FPStruct * defBarrier - 1
                    CurrentX(i, 0) = PastX(i, 0) + Dx(i, 0)
                    CurrentV(i, 0) = PastV(i, 0) + Dv(i, 0)
                Next

                ' Element states are updated from the new global displacements and velocities
                ' before forces are gathered, so AssembleF sees the forces at the end of the step.
                UpdateSpring(CurrentX, CurrentV)
                UpdateVSpring(CurrentX, CurrentV)
                UpdateWstack(CurrentX, CurrentV)
                If Nfps > 0 Then UpdateFPS(CurrentX, CurrentV)

                CurrentRF = AssembleF() '  store current restoring force at step k+1

                ' Acceleration comes from equilibrium, M a = M ag - R - C v at the end of the
                ' step, rather than from the Newmark formula, so it stays consistent with the
                ' nonlinear restoring force R.
                For i = 0 To FPStruct * defBarrier - 1
                    Rhs(i, 0) = Av(i, 0) - CurrentRF(i, 0)
                Next

                Tmp = FunMultiple(C, CurrentV)
                For i = 0 To FPStruct * defBarrier - 1
                    Fa(i, 0) = Rhs(i, 0) - Tmp(i, 0)
                Next

                ' If the mass solve returns Nothing, the acceleration is taken as zero.
                CurrentA = FunLinearSolver(FPStruct * defBarrier, M, Fa)
                If CurrentA Is Nothing Then
                    ReDim CurrentA(0 To FPStruct * defBarrier - 1, 0 To 0)
                End If
                'update stiffness matrix
                AssembleK()
                'replace past with current
                For i = 0 To FPStruct * defBarrier - 1
                    ' K has just been reassembled from the updated elements; copying Current into
                    ' Past makes this substep's end state the start of the next substep.
                    PastX(i, 0) = CurrentX(i, 0)
                    PastV(i, 0) = CurrentV(i, 0)
                    PastA(i, 0) = CurrentA(i, 0)
                    PastRF(i, 0) = CurrentRF(i, 0)
                    PastStF(i, 0) = CurrentStF(i, 0)
                Next
            Next

            ' The story sums start from the restoring force at the end of the interval.
            For kk = 0 To FPStruct * defBarrier - 1
                CurrentStF(kk, 0) = CurrentRF(kk, 0)
            Next

            ' Sums run from the top level down. With three levels carrying X forces 1, 2 and 3
            ' from bottom to top, the stored values become 6, 5 and 3.
            For j = FPStruct - 2 To 0 Step -1
                CurrentStF(j * defBarrier, 0) += CurrentStF((j + 1) * defBarrier, 0)
                CurrentStF(j * defBarrier + 1, 0) += CurrentStF((j + 1) * defBarrier + 1, 0)
                CurrentStF(j * defBarrier + 2, 0) += CurrentStF((j + 1) * defBarrier + 2, 0)
                CurrentStF(j * defBarrier + 3, 0) += CurrentStF((j + 1) * defBarrier + 3, 0)
                CurrentStF(j * defBarrier + 4, 0) += CurrentStF((j + 1) * defBarrier + 4, 0)
                CurrentStF(j * defBarrier + 5, 0) += CurrentStF((j + 1) * defBarrier + 5, 0)
            Next

            For kk = 0 To FPStruct * defBarrier - 1
                DofX(kk, RecLength - npts + x) = CurrentX(kk, 0)
                DofV(kk, RecLength - npts + x) = CurrentV(kk, 0)
                ' The stored acceleration is relative: the solved acceleration minus the applied
                ' ground acceleration at that DOF. Rotations and stack slots are unchanged because
                ' Ag is zero there.
                DofA(kk, RecLength - npts + x) = CurrentA(kk, 0) - Ag(kk, 0)
                DofF(kk, RecLength - npts + x) = CurrentStF(kk, 0)
                B(kk, 0) = B(kk, 0) + (CurrentA(kk, 0) - Ag(kk, 0))  'B is the summation of acceleration, used for the average acceleration
                ' Moving window: once this call has more than SamplePnt points, the value
                ' SamplePnt points back is subtracted, so B is the sum over the latest SamplePnt
                ' points. B starts at zero on every call.
                If x > SamplePnt Then
                    B(kk, 0) = B(kk, 0) - DofA(kk, RecLength - npts + x - SamplePnt)
                End If
                MaxX(kk, 0) = Max(MaxX(kk, 0), CurrentX(kk, 0))
                MinX(kk, 0) = Min(MinX(kk, 0), CurrentX(kk, 0))
                ' Drift extremes: the first level block is measured from the ground, so it matches
                ' the absolute extremes, and higher levels subtract the same DOF one block below.
                ' With one stack, index 7 is compared with index 0.
                If kk <= (5 + Nwstack) Then
                    MaxDx(kk, 0) = MaxX(kk, 0)
                    MinDx(kk, 0) = MinX(kk, 0)
                Else
                    MaxDx(kk, 0) = Max(MaxDx(kk, 0), CurrentX(kk, 0) - CurrentX(kk - (6 + Nwstack), 0))
                    MinDx(kk, 0) = Min(MinDx(kk, 0), CurrentX(kk, 0) - CurrentX(kk - (6 + Nwstack), 0))
                End If
                MaxF(kk, 0) = Max(MaxF(kk, 0), CurrentStF(kk, 0))
                MinF(kk, 0) = Min(MinF(kk, 0), CurrentStF(kk, 0))
                MaxV(kk, 0) = Max(MaxV(kk, 0), CurrentV(kk, 0))
                MinV(kk, 0) = Min(MinV(kk, 0), CurrentV(kk, 0))
                MaxA(kk, 0) = Max(CurrentA(kk, 0), MaxA(kk, 0))
                MinA(kk, 0) = Min(MinA(kk, 0), CurrentA(kk, 0))
                ' MavA keeps the largest absolute window mean; before the window fills, the
                ' partial sum is still divided by the full SamplePnt.
                MavA(kk, 0) = Max(MavA(kk, 0), Abs(B(kk, 0)) / SamplePnt)
            Next

            ' Element records are written once per record point, not once per substep.
            If WriteElement Then
                UpdateVXF()
                UpdateAK(CurrentA)
                WriteVSpring()
                If Nfps > 0 Then WriteFPS()
            End If
            ' While this call's record time is at most 2.1 s, element extremes are reset after
            ' every point, so they cover only the motion after that time. With a 0.02 s step this
            ' holds through point 105.
            If EQdt * x <= 2.1 Then resetspringMax()

        Next ' end of a time step

        ' TheTime is extended from its last existing entry in steps of Dta to match the column
        ' count of DofX.
        i = UBound(TheTime, 1)
        KE = UBound(DofX, 2)
        ReDim Preserve TheTime(0 To KE)
        For x = i + 1 To KE
            TheTime(x) = TheTime(x - 1) + Dta
        Next
    End Sub

    ''' <summary>
    ''' Feeds each hold-down its own current deformation and force through UpdateX and UpdateF. It
    ''' is called once per record point when WriteElement is set, and SaveHold later compares GetNx
    ''' with the record length to see whether these calls were made.
    ''' </summary>
    Private Sub WriteVSpring()
        Dim i, j, k As Integer
        For j = 1 To Myhouse.story
            For k = 1 To Myhouse.get_HoldNo(j)
                i = IndexCompactV(j, k)
                VElement(i).UpdateX(VElement(i).CurrentX)
                VElement(i).UpdateF(VElement(i).CurrentF)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Computes each hold-down's vertical deformation and velocity from the global state and passes
    ''' them to its Update along with DeltaT. Vx and Vs are local 12-vectors, with the level below
    ''' at 0 to 5 and this story's level at 6 to 11, in the order AssembleK uses.
    ''' </summary>
    Private Sub UpdateVSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim x1, y1 As Single
        Dim x, y As Single
        Dim he, rwx, rwy As Single
        Dim kp, ll, jk, mi, n As Integer
        Dim Vs(,) As Single
        Dim Vx(,) As Single

        kp = 6 + Nwstack
        For ll = 1 To Myhouse.story
            ReDim Vx(0 To 12 - 1, 0 To 0)
            ReDim Vs(0 To 12 - 1, 0 To 0)
            ' Without bearings the levels are kp apart, and only the first six DOFs of each block
            ' are taken, skipping the stack slots. For story 1 the level below is the ground, so
            ' entries 0 to 5 stay zero.
            If ll > 1 Then
                If Nfps = 0 Then
                    For jk = (ll - 2) * kp To (ll - 2) * kp + 5
                        Vx(jk - (ll - 2) * kp, 0) = CuX(jk, 0)
                        Vs(jk - (ll - 2) * kp, 0) = CuV(jk, 0)
                        Vx(jk - (ll - 2) * kp + 6, 0) = CuX(jk + kp, 0)
                        Vs(jk - (ll - 2) * kp + 6, 0) = CuV(jk + kp, 0)
                    Next
                Else
                    ' With bearings the levels are read six apart; story 2 takes global entries 6
                    ' to 17.
                    For jk = (ll - 2) * 6 To ll * 6 - 1
                        Vx(jk - (ll - 2) * 6, 0) = CuX(jk + 6, 0)
                        Vs(jk - (ll - 2) * 6, 0) = CuV(jk + 6, 0)
                    Next
                End If
            Else
                If Nfps = 0 Then
                    For jk = 0 To 5
                        Vx(jk + 6, 0) = CuX(jk, 0)
                        Vs(jk + 6, 0) = CuV(jk, 0)
                    Next
                Else
                    ' With bearings, story 1 sits on the bearing level at entries 0 to 5, and its
                    ' own level is at 6 to 11.
                    For jk = 0 To 11
                        Vx(jk, 0) = CuX(jk, 0)
                        Vs(jk, 0) = CuV(jk, 0)
                    Next
                End If

            End If
            he = Myhouse.getwallHeight(ll, 1)
            rwx = Myhouse.get_CordX(ll)
            rwy = Myhouse.get_CordY(ll)
            For mi = 1 To Myhouse.get_HoldNo(ll)
                n = IndexCompactV(ll, mi)
                ' Here y holds the X offset and x the Y offset; with that naming, the expression
                ' below is the same Z-type vector as in AssembleK. Example: X offset 3, Y offset 0
                ' and only this level's Beta at 0.01 give a deformation of -0.03.
                y = Myhouse.get_HoldLocX(ll, mi) - rwx
                x = Myhouse.get_HoldLocY(ll, mi) - rwy
                x1 = -Vx(2, 0) + (-Vx(3, 0) * x + Vx(4, 0) * y) + Vx(8, 0) + (Vx(9, 0) * x - Vx(10, 0) * y)
                y1 = -Vs(2, 0) + (-Vs(3, 0) * x + Vs(4, 0) * y) + Vs(8, 0) + (Vs(9, 0) * x - Vs(10, 0) * y)
                VElement(n).Update(x1, y1, DeltaT)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Computes the four spring deformations and velocities of every wall stack at every story and
    ''' passes them to the stack's update calls along with DeltaT. Vx and Vs hold two full level
    ''' blocks of kp entries, stack slots included, with the lower level first. They use the same
    ''' vectors as the TrMatA rows in AssembleK.
    ''' </summary>
    Private Sub UpdateWstack(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim x, y As Single
        Dim x1, y1, x2, y2, x3, y3, px1, py1 As Single
        Dim he, rw, rwx, rwy As Single
        Dim kp, ll, jk, mi As Integer
        Dim Vs(,) As Single
        Dim Vx(,) As Single
        kp = 6 + Nwstack
        For ll = 1 To Myhouse.story
            ReDim Vx(0 To 2 * kp - 1, 0 To 0)
            ReDim Vs(0 To 2 * kp - 1, 0 To 0)
            ' Story 1 leaves the lower block at zero for the ground; the level blocks are always
            ' taken kp apart here, with no separate bearing layout.
            If ll > 1 Then
                For jk = (ll - 2) * kp To ll * kp - 1
                    Vx(jk - (ll - 2) * kp, 0) = CuX(jk, 0)
                    Vs(jk - (ll - 2) * kp, 0) = CuV(jk, 0)
                Next
            Else
                For jk = 0 To kp - 1
                    Vx(jk + kp, 0) = CuX(jk, 0)
                    Vs(jk + kp, 0) = CuV(jk, 0)
                Next
            End If
            rwx = Myhouse.get_CordX(ll)
            rwy = Myhouse.get_CordY(ll)
            For mi = 1 To Nwstack
                he = Wstack(mi - 1).get_WallHeight(ll)
                X = Wstack(mi - 1).LocX - rwx
                Y = Wstack(mi - 1).LocY - rwy
                rw = Wstack(mi - 1).get_WallLength()

                'for the first wall in each section
                If Wstack(mi - 1).get_WallDirection() = 1.0 Then
                    ' Shear deformation; each stack reads its own rotation slot, 5 + mi at the
                    ' lower level and 5 + kp + mi at this level.
                    px1 = -Vx(0, 0) + (-Vx(4, 0) * (he / 2) + Vx(5, 0) * Y) + (-Vx(5 + mi, 0) * (he / 2)) + Vx(0 + kp, 0) + (-Vx(4 + kp, 0) * (he / 2) - Vx(5 + kp, 0) * Y - Vx(5 + kp + mi, 0) * (he / 2))
                    py1 = -Vs(0, 0) + (-Vs(4, 0) * (he / 2) + Vs(5, 0) * Y) + (-Vs(5 + mi, 0) * (he / 2)) + Vs(0 + kp, 0) + (-Vs(4 + kp, 0) * (he / 2) - Vs(5 + kp, 0) * Y - Vs(5 + kp + mi, 0) * (he / 2))
                Else
                    px1 = -Vx(1, 0) + (Vx(3, 0) * (he / 2) - Vx(5, 0) * X) + (Vx(5 + mi, 0) * (he / 2)) + Vx(1 + kp, 0) + (Vx(3 + kp, 0) * (he / 2) + Vx(5 + kp, 0) * X + Vx(5 + kp + mi, 0) * (he / 2))
                    py1 = -Vs(1, 0) + (Vs(3, 0) * (he / 2) - Vs(5, 0) * X) + (Vs(5 + mi, 0) * (he / 2)) + Vs(1 + kp, 0) + (Vs(3 + kp, 0) * (he / 2) + Vs(5 + kp, 0) * X + Vs(5 + kp + mi, 0) * (he / 2))
                End If
                ' Vertical deformation at the stack location, with no stack-rotation term.
                x1 = -Vx(2, 0) + (-Vx(3, 0) * Y + Vx(4, 0) * X) + Vx(2 + kp, 0) + (Vx(3 + kp, 0) * Y - Vx(4 + kp, 0) * X)
                y1 = -Vs(2, 0) + (-Vs(3, 0) * Y + Vs(4, 0) * X) + Vs(2 + kp, 0) + (Vs(3 + kp, 0) * Y - Vs(4 + kp, 0) * X)

                'for the second wall in each section
                If Wstack(mi - 1).get_WallDirection() = 1.0 Then
                    ' The hold-down deformations add plus or minus rw/2 times the stack rotations,
                    ' with opposite signs at the two ends and the signs swapped between the two
                    ' directions.
                    x2 = -Vx(2, 0) + (-Vx(3, 0) * Y + Vx(4, 0) * X) + Vx(5 + mi, 0) * rw / 2 + Vx(2 + kp, 0) + (Vx(3 + kp, 0) * Y - Vx(4 + kp, 0) * X - Vx(5 + kp + mi, 0) * rw / 2)
                    y2 = -Vs(2, 0) + (-Vs(3, 0) * Y + Vs(4, 0) * X) + Vs(5 + mi, 0) * rw / 2 + Vs(2 + kp, 0) + (Vs(3 + kp, 0) * Y - Vs(4 + kp, 0) * X - Vs(5 + kp + mi, 0) * rw / 2)

                    x3 = -Vx(2, 0) + (-Vx(3, 0) * Y + Vx(4, 0) * X) - Vx(5 + mi, 0) * rw / 2 + Vx(2 + kp, 0) + (Vx(3 + kp, 0) * Y - Vx(4 + kp, 0) * X + Vx(5 + kp + mi, 0) * rw / 2)
                    y3 = -Vs(2, 0) + (-Vs(3, 0) * Y + Vs(4, 0) * X) - Vs(5 + mi, 0) * rw / 2 + Vs(2 + kp, 0) + (Vs(3 + kp, 0) * Y - Vs(4 + kp, 0) * X + Vs(5 + kp + mi, 0) * rw / 2)
                Else
                    x2 = -Vx(2, 0) + (-Vx(3, 0) * Y + Vx(4, 0) * X) - Vx(5 + mi, 0) * rw / 2 + Vx(2 + kp, 0) + (Vx(3 + kp, 0) * Y - Vx(4 + kp, 0) * X + Vx(5 + kp + mi, 0) * rw / 2)
                    y2 = -Vs(2, 0) + (-Vs(3, 0) * Y + Vs(4, 0) * X) - Vs(5 + mi, 0) * rw / 2 + Vs(2 + kp, 0) + (Vs(3 + kp, 0) * Y - Vs(4 + kp, 0) * X + Vs(5 + kp + mi, 0) * rw / 2)

                    x3 = -Vx(2, 0) + (-Vx(3, 0) * Y + Vx(4, 0) * X) + Vx(5 + mi, 0) * rw / 2 + Vx(2 + kp, 0) + (Vx(3 + kp, 0) * Y - Vx(4 + kp, 0) * X - Vx(5 + kp + mi, 0) * rw / 2)
                    y3 = -Vs(2, 0) + (-Vs(3, 0) * Y + Vs(4, 0) * X) + Vs(5 + mi, 0) * rw / 2 + Vs(2 + kp, 0) + (Vs(3 + kp, 0) * Y - Vs(4 + kp, 0) * X - Vs(5 + kp + mi, 0) * rw / 2)
                End If

                ' Each story's four springs are updated through the stack's per-story methods.
                Wstack(mi - 1).updateWall(ll, px1, py1, DeltaT)
                Wstack(mi - 1).updateVertical(ll, x1, y1, DeltaT)
                Wstack(mi - 1).updateHold1(ll, x2, y2, DeltaT)
                Wstack(mi - 1).updateHold2(ll, x3, y3, DeltaT)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Computes each wall's deformation and velocity along its own direction from the global state
    ''' and passes them to Update along with DeltaT. The 12-vector layout and the bearing and
    ''' no-bearing cases match UpdateVSpring.
    ''' </summary>
    Private Sub UpdateSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim x1, y1 As Single
        Dim x, y As Single
        Dim he, rwx, rwy As Single
        Dim kp, ll, jk, mi, n As Integer
        Dim Vs(,) As Single
        Dim Vx(,) As Single

        kp = 6 + Nwstack
        For ll = 1 To Myhouse.story
            ReDim Vx(0 To 12 - 1, 0 To 0)
            ReDim Vs(0 To 12 - 1, 0 To 0)
            If ll > 1 Then
                If Nfps = 0 Then
                    For jk = (ll - 2) * kp To (ll - 2) * kp + 5
                        Vx(jk - (ll - 2) * kp, 0) = CuX(jk, 0)
                        Vs(jk - (ll - 2) * kp, 0) = CuV(jk, 0)
                        Vx(jk - (ll - 2) * kp + 6, 0) = CuX(jk + kp, 0)
                        Vs(jk - (ll - 2) * kp + 6, 0) = CuV(jk + kp, 0)
                    Next
                Else
                    For jk = (ll - 2) * 6 To ll * 6 - 1
                        Vx(jk - (ll - 2) * 6, 0) = CuX(jk + 6, 0)
                        Vs(jk - (ll - 2) * 6, 0) = CuV(jk + 6, 0)
                    Next
                End If
            Else
                If Nfps = 0 Then
                    For jk = 0 To 5
                        Vx(jk + 6, 0) = CuX(jk, 0)
                        Vs(jk + 6, 0) = CuV(jk, 0)
                    Next
                Else
                    For jk = 0 To 11
                        Vx(jk, 0) = CuX(jk, 0)
                        Vs(jk, 0) = CuV(jk, 0)
                    Next
                End If

            End If
            he = Myhouse.getwallHeight(ll, 1)
            rwx = Myhouse.get_CordX(ll)
            rwy = Myhouse.get_CordY(ll)
            For mi = 1 To Myhouse.get_WallNo(ll)
                n = IndexCompact(ll, mi)
                X = Myhouse.getwalllocx(ll, mi) - rwx
                Y = Myhouse.getwalllocy(ll, mi) - rwy
                If Myhouse.getwalldirection(ll, mi) = 1 Then
                    ' Example for an X wall at y = 2 in story 1: this level's X at 0.1 and Theta
                    ' at 0.01 give 0.1 - 0.01 * 2 = 0.08.
                    x1 = -Vx(0, 0) + (-Vx(4, 0) * he / 2 + Vx(5, 0) * Y) + Vx(6, 0) + (-Vx(10, 0) * he / 2 - Vx(11, 0) * Y)
                    y1 = -Vs(0, 0) + (-Vs(4, 0) * he / 2 + Vs(5, 0) * Y) + Vs(6, 0) + (-Vs(10, 0) * he / 2 - Vs(11, 0) * Y)
                    Element(n).Update(x1, y1, DeltaT)
                Else
                    x1 = -Vx(1, 0) + (Vx(3, 0) * he / 2 - Vx(5, 0) * X) + Vx(7, 0) + (Vx(9, 0) * he / 2 + Vx(11, 0) * X)
                    y1 = -Vs(1, 0) + (Vs(3, 0) * he / 2 - Vs(5, 0) * X) + Vs(7, 0) + (Vs(9, 0) * he / 2 + Vs(11, 0) * X)
                    Element(n).Update(x1, y1, DeltaT)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Feeds each wall its own current deformation, velocity and force through UpdateX, UpdateV and
    ''' UpdateF; GetHysX and GetHysF later read these per-point values.
    ''' </summary>
    Private Sub UpdateVXF()
        Dim i, j, k As Integer
        For j = 1 To Myhouse.story
            For k = 1 To Myhouse.get_WallNo(j)
                i = IndexCompact(j, k)
                Element(i).UpdateX(Element(i).CurrentX)
                Element(i).UpdateV(Element(i).CurrentV)
                Element(i).UpdateF(Element(i).CurrentF)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Passes each wall the acceleration difference between its level and the level below at the
    ''' wall location, then its current stiffness through UpdateK. Without bearings, story 1 is
    ''' measured from the ground, so its own values are used; with bearings, story 1 is measured
    ''' from the bearing level.
    ''' </summary>
    Private Sub UpdateAK(ByVal CuA(,) As Single)
        Dim kp, w, mi, n As Integer
        Dim va1, va2, va3 As Single  'accel
        Dim xc, yc, x, y As Single
        kp = 6 + Nwstack
        For w = 1 To Myhouse.story
            If Nfps = 0 Then
                If w > 1 Then
                    va1 = CuA((w) * kp - kp, 0) - CuA((w - 2) * kp, 0)  'x
                    va2 = CuA((w) * kp - kp + 1, 0) - CuA((w - 2) * kp + 1, 0)  'y
                    va3 = CuA((w) * kp - kp + 5, 0) - CuA((w - 2) * kp + 5, 0)  'alpha
                Else
                    va1 = CuA(0, 0)  'x
                    va2 = CuA(1, 0)  'y
                    va3 = CuA(5, 0)  'alpha
                End If
            Else
                If w > 1 Then
                    va1 = CuA((w) * 6, 0) - CuA((w) * 6 - 6, 0)  'x
                    va2 = CuA((w) * 6 + 1, 0) - CuA((w) * 6 - 5, 0)  'y
                    va3 = CuA((w) * 6 + 5, 0) - CuA((w) * 6 - 1, 0)  'alpha
                Else
                    va1 = CuA(6, 0) - CuA(0, 0)  'x
                    va2 = CuA(7, 0) - CuA(1, 0)  'y
                    va3 = CuA(11, 0) - CuA(5, 0)  'alpha
                End If
            End If


            xc = Myhouse.get_CordX(w)
            yc = Myhouse.get_CordY(w)
            For mi = 1 To Myhouse.get_WallNo(w)
                n = IndexCompact(w, mi)
                x = Myhouse.getwalllocx(w, mi)
                y = Myhouse.getwalllocy(w, mi)
                ' X walls take va1 - va3 * (y - yc) and Y walls take va2 + va3 * (x - xc), the
                ' rigid-floor relation with torsion va3. Example: va1 0.2, va3 0.01 and y - yc = 5
                ' give 0.15.
                If Myhouse.getwalldirection(w, mi) = 1 Then
                    Element(n).UpdateA(va1 - va3 * (y - yc))
                Else
                    Element(n).UpdateA(va2 + va3 * (x - xc))
                End If
                Element(n).UpdateK(Element(n).CurrentK)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Derives each bearing's inputs from the base block, DOFs 0 to 5, using the bearing's offset
    ''' from story 1's reference point.
    ''' </summary>
    Private Sub UpdateFPS(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        ' use the pendulum model to construct the mechanical model, an assumption of
        ' rotation is small theta is used here

        Dim x, y As Single
        ' alp is fixed at 10 and is used halved as the lever on the Alpha and Beta rotations.
        Dim alp As Single = 10
        Dim alpv, alp_v As Single
        Dim dispY, velY As Single
        Dim X0, Y0 As Single
        Dim dispZ As Single
        Dim newX(,), newV(,) As Single
        Dim ss, w As Integer
        ReDim newX(0 To 5, 0 To 0)
        ReDim newV(0 To 5, 0 To 0)

        'x, y, z, alpha, beta, theta
        For ss = 0 To 5
            newX(ss, 0) = CuX(ss, 0)
            newV(ss, 0) = CuV(ss, 0)
        Next

        X0 = Myhouse.get_CordX(1)
        Y0 = Myhouse.get_CordY(1)
        For w = 1 To Nfps
            x = Myhouse.getFPSlocx(w) - X0
            y = Myhouse.getFPSlocy(w) - Y0

            'for extra dof
            alp_v = newX(0, 0) - newX(5, 0) * y - newX(4, 0) * alp / 2
            ' Example: base X 0.1, Theta 0.01, Beta 0 and a bearing y offset of 5 give alp_v = 0.1
            ' - 0.05 = 0.05.
            alpv = newV(0, 0) - newV(5, 0) * y - newV(4, 0) * alp / 2
            dispY = newX(1, 0) + newX(5, 0) * x + newX(3, 0) * alp / 2
            velY = newV(1, 0) + newV(5, 0) * x + newV(3, 0) * alp / 2
            ' Vertical displacement at the bearing from Z and the two rocking rotations; only a
            ' displacement is passed for Z, with no velocity.
            dispZ = newX(2, 0) + newX(3, 0) * y - newX(4, 0) * x
            BI_FPS(w - 1).Update(alp_v, dispY, dispZ, alpv, velY)
        Next

    End Sub

    ''' <summary>
    ''' Asks every bearing to store its current state; called once per record point when
    ''' WriteElement is set.
    ''' </summary>
    Private Sub WriteFPS()
        Dim j As Integer
        For j = 1 To Nfps
            BI_FPS(j - 1).UpdateRecord()
        Next

    End Sub

    ''' <summary>
    ''' id is 1-based.
    ''' </summary>
    Public Sub OutputFPS(ByVal id As Integer, ByVal fname As String)
        BI_FPS(id - 1).OutputData(fname)
    End Sub

    ''' <summary>
    ''' Zeroes the bearing count without freeing BI_FPS. Initialize, the assembly routines and
    ''' AnalysisNB all read Nfps, so calling this after Construct and before Initialize sizes the
    ''' model without a bearing level, while calling it after Initialize leaves the arrays sized for
    ''' one.
    ''' </summary>
    Public Sub DisableFPS()
        Nfps = 0
        FPSok = False
    End Sub

    ''' <summary>
    ''' Reloads the count from the house and sets FPSok to True even when that count is zero; BI_FPS
    ''' exists only if Construct found bearings.
    ''' </summary>
    Public Sub EnableFPS()
        Nfps = Myhouse.FPSnumber
        FPSok = True
    End Sub

    ''' <summary>
    ''' Plots one record of a level: id 1 to 6 picks the displacement of a rigid DOF, and 7 to 12
    ''' the story force of the same DOF. Larger ids only show a message. Example with one wall
    ''' stack: st 2 and id 8 select force mode at DOF (2 - 1) * 7 + 1 = 8.
    ''' </summary>
    Sub ResPlot(ByRef ob As PictureBox, ByVal st As Integer, ByVal id As Integer)
        Dim n As Integer
        Dim mode As Boolean = False
        Dim kp As Integer
        Dim De As Pen
        Dim A As Integer
        Dim bp As Integer
        Dim DD As Single
        Dim parray(), varray() As Single
        kp = 6 + Nwstack
        'test id number.
        If id > 12 Then
            MessageBox.Show("Error trapped in Full6dof.resplot, unrecognized ID!", "Contact developer")
            Exit Sub
            'use force and displacement to check
        ElseIf id > 6 Then
            id = id - 6
            mode = True
        End If

        ' Levels are kp apart, so with bearings st 1 is the bearing level.
        bp = (st - 1) * kp + (id - 1)   '
        n = UBound(DofX, 2)
        ReDim parray(0 To n)
        ReDim varray(0 To n)
        If mode Then 'plot force
            DD = MaxF(bp, 0)
            DD = Max(DD, -MinF(bp, 0))
            For A = 0 To n
                parray(A) = TheTime(A)
                varray(A) = DofF(bp, A)
            Next
        Else
            DD = MaxX(bp, 0)  'max x
            DD = Max(DD, -MinX(bp, 0))
            'ready to plot displacement
            For A = 0 To n
                parray(A) = TheTime(A)
                varray(A) = DofX(bp, A)
            Next
        End If

        'haveing max and min displacement
        De = New Pen(Color.White)

        ' The plot uses every record column, including the zero state at time zero.
        LpSimplePlot(ob, De, parray, varray)

    End Sub

    ''' <summary>
    ''' Reflects FPSok, which DisableFPS and EnableFPS set regardless of whether bearing objects
    ''' exist.
    ''' </summary>
    Public ReadOnly Property haveFPS() As Boolean
        Get
            haveFPS = FPSok
        End Get
    End Property

    ''' <summary>
    ''' ptype 1 to 4 picks one of the bearing's plots; any other value draws nothing.
    ''' </summary>
    Sub FPSplot(ByRef Picbox As PictureBox, ByVal id As Integer, ByVal ptype As Integer)
        Select Case ptype
            Case 1
                BI_FPS(id - 1).PlotHx(Picbox)
            Case 2
                BI_FPS(id - 1).PlotHy(Picbox)
            Case 3
                BI_FPS(id - 1).PlotOrbit(Picbox)
            Case 4
                BI_FPS(id - 1).PlotLocus(Picbox)
        End Select
    End Sub

    Sub FPSOut(ByVal outname As String, ByVal id As Integer)
        BI_FPS(id - 1).OutputData(outname)
    End Sub

    ''' <summary>
    ''' Reassembles K from the elements' present state and returns the field array itself, so
    ''' changes made by the caller alter the model's K.
    ''' </summary>
    Function CurrentK() As Single(,)
        'press the K matrix based on current state
        AssembleK()
        CurrentK = K
    End Function

    ''' <summary>
    ''' Rebuilds M and returns the field array itself, not a copy.
    ''' </summary>
    Function CurrentM() As Single(,)
        AssembleM()
        CurrentM = M
    End Function

    ''' <summary>
    ''' Returns C as last built by AssembleC, without rebuilding it.
    ''' </summary>
    Function CurrentC() As Single(,)
        CurrentC = C
    End Function

    ''' <summary>
    ''' Writes three tables to the open writer, one row per record point: the six rigid
    ''' displacements of each level, the six story force sums of each level, and the stack rotations
    ''' of each level. Row 1 is the first computed point, so column 0, the zero start, is skipped.
    ''' </summary>
    Sub SaveGlo(ByRef mystr1 As System.IO.StreamWriter)
        Dim ww, ss, ll, kp, StoryNum As Integer
        StoryNum = Myhouse.story
        kp = 6 + Nwstack
        ' With bearings, the base level is printed as Story1 and the stories follow it.
        If Nfps > 0 Then StoryNum = (1 + Myhouse.story)

        'write time history
        mystr1.Write(" Time (sec)  ")
        For ss = 1 To StoryNum
            mystr1.Write("Story" + CStr(ss) + "   X             Y          Z           Alpha           Beta            Theta   ")
        Next
        mystr1.WriteLine()
        For ll = 1 To RecLength
            mystr1.Write(Format(TheTime(ll), "e4") + "   ")
            For ss = 1 To StoryNum
                mystr1.Write(Format(GetRecordX(kp * (ss - 1), ll), "e6") + "  " + Format(GetRecordX(kp * (ss - 1) + 1, ll), "e6") + _
                    "  " + Format(GetRecordX(kp * (ss - 1) + 2, ll), "e6") + _
                    "  " + Format(GetRecordX(kp * (ss - 1) + 3, ll), "e6") + _
                    "  " + Format(GetRecordX(kp * (ss - 1) + 4, ll), "e6") + _
                    "  " + Format(GetRecordX(kp * (ss - 1) + 5, ll), "e6") + "  ")
            Next
            mystr1.WriteLine()
        Next
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine()

        mystr1.WriteLine("Force output------------------------------")
        mystr1.Write(" Time (sec)  ")
        For ss = 1 To StoryNum
            mystr1.Write("Story" + CStr(ss) + "  Fx             Fy           Fz          Mx          My           Mz   ")
        Next
        mystr1.WriteLine()
        For ll = 1 To RecLength
            mystr1.Write(Format(TheTime(ll), "e4") + "   ")
            For ss = 1 To StoryNum
                mystr1.Write(Format(GetRecordF(kp * (ss - 1), ll), "e6") + "  " + Format(GetRecordF(kp * (ss - 1) + 1, ll), "e6") + _
                    "  " + Format(GetRecordF(kp * (ss - 1) + 2, ll), "e6") + _
                    "  " + Format(GetRecordF(kp * (ss - 1) + 3, ll), "e6") + _
                    "  " + Format(GetRecordF(kp * (ss - 1) + 4, ll), "e6") + _
                    "  " + Format(GetRecordF(kp * (ss - 1) + 5, ll), "e6") + "  ")
            Next
            mystr1.WriteLine()
        Next
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine()
        'for wall element
        mystr1.WriteLine("Wall Stack rotation output------------------------------")
        mystr1.Write(" Time (sec)  ")
        For ss = 1 To StoryNum
            mystr1.Write("Story" + CStr(ss) + " R:")
            For ww = 1 To Nwstack
                mystr1.Write(" R" + CStr(ww))
            Next
        Next
        mystr1.WriteLine()
        For ll = 1 To RecLength
            mystr1.Write(Format(TheTime(ll), "e4") + "   ")
            For ss = 1 To StoryNum
                For ww = 1 To Nwstack
                    ' Stack ww's rotation at level ss is DOF kp * (ss - 1) + 5 + ww.
                    mystr1.Write(Format(GetRecordX(kp * (ss - 1) + 5 + ww, ll), "e6") + "  ")
                Next
            Next
            mystr1.WriteLine()
        Next
    End Sub

    ''' <summary>
    ''' rawID is a global DOF index and ii a record column.
    ''' </summary>
    Function GetRecordF(ByVal rawID As Integer, ByVal ii As Integer) As Single
        Return DofF(rawID, ii)
    End Function

    Function GetRecordX(ByVal rawID As Integer, ByVal ii As Integer) As Single
        Return DofX(rawID, ii)
    End Function

    ''' <summary>
    ''' Plots the full stored history of one wall as force against deformation; the history is read
    ''' through the 1-based GetX and GetF.
    ''' </summary>
    Sub HysPlot(ByRef ob As PictureBox, ByVal st As Integer, ByVal w As Integer)
        'to locate the element
        Dim ii, id As Integer
        Dim BPt As Pen
        Dim tripnh As Integer
        Dim mx, mf As Single
        Dim x(), f() As Single
        id = IndexCompact(st, w)
        tripnh = Element(id).GetNx
        ReDim x(0 To tripnh - 1)
        ReDim f(0 To tripnh - 1)

        mx = Element(id).GetMaxX
        mf = Element(id).GetMaxF
        'get the parameter

        For ii = 0 To tripnh - 1
            x(ii) = Element(id).GetX(ii + 1)
            f(ii) = Element(id).GetF(ii + 1)
        Next

        BPt = New Pen(Color.White)
        LpSimplePlot(ob, BPt, x, f)
    End Sub

    Sub HysOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
        Dim ii, id As Integer
        Dim str1 As IO.StreamWriter
        Dim tripnh As Integer
        Dim x(), f() As Single
        'define local varaibles
        id = IndexCompact(st, w)
        tripnh = Element(id).GetNx
        ReDim x(0 To tripnh - 1)
        ReDim f(0 To tripnh - 1)

        'get the parameter
        For ii = 0 To tripnh - 1
            x(ii) = Element(id).GetX(ii + 1)
            f(ii) = Element(id).GetF(ii + 1)
        Next

        ' The file is opened in append mode, so each call adds a titled block after any earlier
        ' content.
        str1 = New StreamWriter(outname, True)
        str1.WriteLine("Wall hysteresis: story(" + CStr(st) + ") Wall(" + CStr(w) + "):")
        For ii = 0 To tripnh - 1
            str1.WriteLine(Format(x(ii), "e4") + vbTab + Format(f(ii), "e4"))
        Next
        str1.Close()
        str1 = Nothing
    End Sub

    ''' <summary>
    ''' Same plot for a hold-down, located with IndexCompactV.
    ''' </summary>
    Sub HoldPlot(ByRef ob As PictureBox, ByVal st As Integer, ByVal w As Integer)
        'to locate the element
        Dim ii, id As Integer
        Dim BPt As Pen
        Dim tripnh As Integer
        Dim mx, mf As Single
        Dim x(), f() As Single
        id = IndexCompactV(st, w)
        tripnh = VElement(id).GetNx
        ReDim x(0 To tripnh - 1)
        ReDim f(0 To tripnh - 1)

        mx = VElement(id).GetMaxX
        mf = VElement(id).GetMaxF
        'get the parameter

        For ii = 0 To tripnh - 1
            x(ii) = VElement(id).GetX(ii + 1)
            f(ii) = VElement(id).GetF(ii + 1)
        Next

        BPt = New Pen(Color.White)
        LpSimplePlot(ob, BPt, x, f)
    End Sub

    Sub HoldOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
        Dim ii, id As Integer
        Dim str1 As IO.StreamWriter
        Dim tripnh As Integer
        Dim x(), f() As Single
        'define local varaibles
        id = IndexCompactV(st, w)
        tripnh = VElement(id).GetNx
        ReDim x(0 To tripnh - 1)
        ReDim f(0 To tripnh - 1)

        'get the parameter
        For ii = 0 To tripnh - 1
            x(ii) = VElement(id).GetX(ii + 1)
            f(ii) = VElement(id).GetF(ii + 1)
        Next
        ' Opened in append mode like HysOut, so repeated calls add titled blocks to one file.
        str1 = New StreamWriter(outname, True)
        str1.WriteLine("Holdown hysteresis: story(" + CStr(st) + ") Holdown(" + CStr(w) + "):")
        For ii = 0 To tripnh - 1
            str1.WriteLine(Format(x(ii), "e4") + vbTab + Format(f(ii), "e4"))
        Next
        str1.Close()
        str1 = Nothing
    End Sub

    ''' <summary>
    ''' Writes a summary report: peak absolute displacement, drift, story force and acceleration for
    ''' every level, the window-averaged acceleration, the house damage index, and then per-element
    ''' peaks for walls, hold-downs and wall stacks.
    ''' </summary>
    Sub SaveGen(ByRef mystr As System.IO.StreamWriter)
        'output the max information at global level, locak level and element level

        Dim maxstorynum As Integer 'the total global level dof
        Dim ss, ww, kp As Integer
        Dim newfps As Integer
        kp = 6 + Nwstack
        'start data output
        maxstorynum = Myhouse.story

        newfps = 0
        mystr.WriteLine("Structure: Tri-axial House model with " & maxstorynum & " story.")
        ' newfps adds one level, so the level tables list the bearing level first.
        If Nfps > 0 Then
            mystr.WriteLine("Isolated with " & Nfps & " FPS.")
            mystr.WriteLine("The Story number below include story 1 as the base isolation layer.")
            newfps = 1
        End If

        'output the global level displacement/truss force/accel ------------------------------------------------
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum responses---------------------------")
        mystr.WriteLine("Displacements:   X             Y          Z           Alpha           Beta            Theta")
        For ss = 1 To maxstorynum + newfps
            mystr.WriteLine("Story--" + CStr(ss) + ": " + Format(GetGlobalMaxX(kp * (ss - 1)), "e6") + _
                "  " + Format(GetGlobalMaxX(kp * (ss - 1) + 1), "e6") + _
                "  " + Format(GetGlobalMaxX(kp * (ss - 1) + 2), "e6") + _
                "  " + Format(GetGlobalMaxX(kp * (ss - 1) + 3), "e6") + _
                "  " + Format(GetGlobalMaxX(kp * (ss - 1) + 4), "e6") + _
                "  " + Format(GetGlobalMaxX(kp * (ss - 1) + 5), "e6"))
        Next
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum responses---------------------------")
        mystr.WriteLine("Inter-story Drifts:   dX             dY           dZ           dAlpha           dBeta         dTheta")
        For ss = 1 To maxstorynum + newfps
            mystr.WriteLine("Story--" + CStr(ss) + ": " + Format(GetGlobalMaxDX(kp * (ss - 1)), "e6") + _
                "  " + Format(GetGlobalMaxDX(kp * (ss - 1) + 1), "e6") + _
                "  " + Format(GetGlobalMaxDX(kp * (ss - 1) + 2), "e6") + _
                "  " + Format(GetGlobalMaxDX(kp * (ss - 1) + 3), "e6") + _
                "  " + Format(GetGlobalMaxDX(kp * (ss - 1) + 4), "e6") + _
                "  " + Format(GetGlobalMaxDX(kp * (ss - 1) + 5), "e6"))
        Next

        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story forces---------------------------")
        mystr.WriteLine("Total force at story:   Fx             Fy           Fz          Mx          My           Mz")
        For ss = 1 To maxstorynum + newfps
            mystr.WriteLine("Story--" + CStr(ss) + ": " + Format(GetGlobalMaxF(kp * (ss - 1)), "e6") + _
                "  " + Format(GetGlobalMaxF(kp * (ss - 1) + 1), "e6") + _
                "  " + Format(GetGlobalMaxF(kp * (ss - 1) + 2), "e6") + _
                "  " + Format(GetGlobalMaxF(kp * (ss - 1) + 3), "e6") + _
                "  " + Format(GetGlobalMaxF(kp * (ss - 1) + 4), "e6") + _
                "  " + Format(GetGlobalMaxF(kp * (ss - 1) + 5), "e6"))
        Next

        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story Accelerations---------------------------")
        mystr.WriteLine("Global Accel at story Centroid:   Ax             Ay           Az           Aalpha           Abeta            Atheta")
        For ss = 1 To maxstorynum + newfps
            mystr.WriteLine("Story--" + CStr(ss) + ": " + Format(GetGlobalMaxA(kp * (ss - 1)), "e6") + _
                "  " + Format(GetGlobalMaxA(kp * (ss - 1) + 1), "e6") + _
                "  " + Format(GetGlobalMaxA(kp * (ss - 1) + 2), "e6") + _
                "  " + Format(GetGlobalMaxA(kp * (ss - 1) + 3), "e6") + _
                "  " + Format(GetGlobalMaxA(kp * (ss - 1) + 4), "e6") + _
                "  " + Format(GetGlobalMaxA(kp * (ss - 1) + 5), "e6"))
        Next

        mystr.WriteLine(" ")
        mystr.WriteLine("The average acceleration is calculated using a " + CStr(AveDt) + "sec time interval")
        mystr.WriteLine("Note: If the specified time interval is smaller than the time interval of input excitation, the excitation time interval is used to calculate the average Accel.")
        mystr.WriteLine("Maximum story Average Accelerations---------------------------")
        mystr.WriteLine("Global Accel at story Centroids:(average)   Ax             Ay           Ar")

        ' The averaged-acceleration table lists only maxstorynum levels, starting at block 0.
        For ss = 1 To maxstorynum
            mystr.WriteLine("Story--" + CStr(ss) + ": " + Format(GetGlobalAverageMaxA(kp * (ss - 1)), "e6") + _
                "  " + Format(GetGlobalAverageMaxA(kp * (ss - 1) + 1), "e6") + _
                "  " + Format(GetGlobalAverageMaxA(kp * (ss - 1) + 2), "e6") + _
                "  " + Format(GetGlobalAverageMaxA(kp * (ss - 1) + 3), "e6") + _
                "  " + Format(GetGlobalAverageMaxA(kp * (ss - 1) + 4), "e6") + _
                "  " + Format(GetGlobalAverageMaxA(kp * (ss - 1) + 5), "e6"))
        Next

        'output the local level element information

        mystr.WriteLine()
        mystr.WriteLine("Building damage index calculated based on Hysteretic elements:")
        ' 0.07 is the collapse drift ratio passed to the damage calculations, both here and in the
        ' wall table below.
        mystr.WriteLine(Format(GetHouseDI(0.07), "e6"))
        mystr.WriteLine()

        mystr.WriteLine("Local Maximum Results----------------")
        'for wall element
        mystr.WriteLine("Shear elements results:")
        For ss = 1 To maxstorynum
            mystr.WriteLine()
            mystr.WriteLine("For story " + CStr(ss))
            mystr.WriteLine("Wall " + vbTab + "Max Drift" + vbTab + "Max Force" + vbTab + "Energy dissipation" + vbTab + "Damage Index")
            For ww = 1 To Myhouse.get_WallNo(ss)
                mystr.WriteLine("St" + CStr(ss) + "W" + CStr(ww) + ": " + Format(GetWallMaxX(ss, ww), "e6") + vbTab + _
                Format(GetWallMaxF(ss, ww), "e6") + vbTab + _
                Format(GetWallHystericE(ss, ww), "e6") + vbTab + _
                Format(GetWallDI(ss, ww, 0.07), "e6"))
            Next ww
        Next

        ' for holddowns
        mystr.WriteLine()
        mystr.WriteLine()
        mystr.WriteLine("Vertical elements results:")
        For ss = 1 To maxstorynum
            mystr.WriteLine()
            mystr.WriteLine("For story " + CStr(ss))
            mystr.WriteLine("Holdown " + vbTab + "Max uplift" + vbTab + "Max tension force" + vbTab + "Max compression" + vbTab + "Max compression force")
            For ww = 1 To Myhouse.get_HoldNo(ss)
                mystr.WriteLine("St" + CStr(ss) + "H" + CStr(ww) + ": " + Format(GetHoldMaxX(ss, ww), "e6") + _
                vbTab + Format(GetHoldMaxF(ss, ww), "e6") + _
                vbTab + Format(GetHoldMinX(ss, ww), "e6") + _
                vbTab + Format(GetHoldMinF(ss, ww), "e6"))
            Next ww
        Next

        ' for wallstack element
        mystr.WriteLine()
        mystr.WriteLine()
        mystr.WriteLine("WallStack results:")
        ' Each stack reports one row per story, from 1 up to the house story count.
        For ss = 1 To Nwstack
            mystr.WriteLine()
            mystr.WriteLine("For wall stack " + CStr(ss))
            mystr.WriteLine("Max for: Shear-X " + vbTab + "Shear-F" + vbTab + "Hold-1" + vbTab + "Hold-2")
            For ww = 1 To maxstorynum
                mystr.WriteLine("Wall" + CStr(ss) + "St" + CStr(ww) + ": " + Format(Wstack(ss - 1).MaxWallDrift(ww), "e6") + vbTab + _
                    Format(Wstack(ss - 1).MaxWallForce(ww), "e6") + vbTab + _
                    Format(Wstack(ss - 1).MaxHold1Force(ww), "e6") + vbTab + _
                    Format(Wstack(ss - 1).MaxHold2Force(ww), "e6"))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Peak absolute value, the larger of the maximum and the negated minimum: a maximum of 0.3 and
    ''' a minimum of -0.5 give 0.5.
    ''' </summary>
    Function GetGlobalMaxA(ByVal rawID As Integer) As Single
        Return Max(MaxA(rawID, 0), -MinA(rawID, 0))
    End Function

    Function GetGlobalMaxX(ByVal rawID As Integer) As Single
        Return Max(MaxX(rawID, 0), -MinX(rawID, 0))
    End Function

    Function GetGlobalMaxDX(ByVal rawID As Integer) As Single
        Return Max(MaxDx(rawID, 0), -MinDx(rawID, 0))
    End Function

    Function GetGlobalMaxF(ByVal rawID As Integer) As Single
        Return Max(MaxF(rawID, 0), -MinF(rawID, 0))
    End Function

    ''' <summary>
    ''' Writes each story's wall histories as deformation and force columns per record point. It
    ''' first compares the first wall's record count with the record length and writes a notice
    ''' instead if records were not kept.
    ''' </summary>
    Sub SaveHys(ByRef mystr2 As System.IO.StreamWriter)
        Dim jj, d As Integer
        Dim kk, ll As Integer
        Dim Nele As Integer

        'save the element hysteresis in each time
        'total story

        d = StoryNumber()
        'total record length
        Dim RecLength As Integer = RecordLength

        ' RecLength here is a local copy of RecordLength, which counts column 0, so the elements
        ' need at least one record per computed point.
        If Element(0).GetNx < RecLength - 1 Then
            mystr2.WriteLine("the Wall elements history was not recorded during analysis")
            Exit Sub
        End If

        For kk = 1 To d
            mystr2.WriteLine("the walls in story-" + CStr(kk))
            Nele = Myhouse.get_WallNo(kk)
            'print out the header
            mystr2.Write(" Time (sec)  ")
            For jj = 1 To Nele
                mystr2.Write("Drift-Wall" & jj & "    Force-wall" & jj & "    ")
            Next
            mystr2.WriteLine()

            'print out the time history
            For ll = 1 To RecLength - 1
                ' Record point ll uses time TheTime(ll) and the ll-th stored element value.
                mystr2.Write(Format(TheTime(ll), "e4") + "   ")
                For jj = 1 To Nele
                    mystr2.Write(Format(GetHysX(kk, jj, ll), "e6") + "   " + _
                        Format(GetHysF(kk, jj, ll), "e6") + "   ")
                Next
                mystr2.WriteLine()
            Next

            mystr2.WriteLine()
            mystr2.WriteLine()
        Next
        mystr2.WriteLine()

    End Sub

    Function StoryNumber() As Integer
        Return Myhouse.story
    End Function

    ''' <summary>
    ''' Number of history columns, including the zero start; after an analysis this is one more than
    ''' the field RecLength.
    ''' </summary>
    ReadOnly Property RecordLength() As Integer
        Get
            RecordLength = UBound(DofX, 2) + 1
        End Get
    End Property

    Function GetHysX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim id As Integer
        id = IndexCompact(st, w)
        Return (Element(id).GetX(ii))
    End Function

    Function GetHysF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim id As Integer
        id = IndexCompact(st, w)
        Return (Element(id).GetF(ii))
    End Function

    Function GetHysHX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim id As Integer
        id = IndexCompactV(st, w)
        Return (VElement(id).GetX(ii))
    End Function

    Function GetHysHF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim id As Integer
        id = IndexCompactV(st, w)
        Return (VElement(id).GetF(ii))
    End Function

    ''' <summary>
    ''' A new value takes effect at the next AnalysisNB, which derives the window length from it,
    ''' but Construct resets it to 0.2.
    ''' </summary>
    Property AveDt() As Single
        Get
            Return AveragingT
        End Get
        Set(ByVal Value As Single)
            AveragingT = Value
        End Set
    End Property

    ''' <summary>
    ''' The largest absolute moving-window mean of relative acceleration; MavA never goes below
    ''' zero, so no magnitude step is needed.
    ''' </summary>
    Function GetGlobalAverageMaxA(ByVal rawii As Integer) As Single
        Return (MavA(rawii, 0))
    End Function

    ReadOnly Property FPSnumber() As Integer
        Get
            Return Nfps
        End Get
    End Property

    ''' <summary>
    ''' Same layout as SaveHys, for hold-downs; the length check is skipped when there are no
    ''' hold-downs, and the loop then writes only headers.
    ''' </summary>
    Sub SaveHold(ByRef mystr2 As System.IO.StreamWriter)
        Dim jj, d As Integer
        Dim kk, ll As Integer
        Dim Nele As Integer

        'save the element hysteresis in each time
        'total story

        d = StoryNumber()
        'total record length
        Dim RecLength As Integer = RecordLength

        If VElement.Length > 0 AndAlso VElement(0).GetNx < RecLength - 1 Then
            mystr2.WriteLine("the Holdown elements history was not recorded during analysis")
            Exit Sub
        End If

        For kk = 1 To d
            mystr2.WriteLine("the Holdown elements in story-" + CStr(kk))
            Nele = Myhouse.get_HoldNo(kk)
            'print out the header
            mystr2.Write(" Time (sec)  ")
            For jj = 1 To Nele
                mystr2.Write("Uplift-Holdown" & jj & "    Force-Holdown" & jj & "    ")
            Next
            mystr2.WriteLine()

            'print out the time history
            For ll = 1 To RecLength - 1
                mystr2.Write(Format(TheTime(ll), "e4") + "   ")
                For jj = 1 To Nele
                    mystr2.Write(Format(GetHysHX(kk, jj, ll), "e6") + "   " + _
                    Format(GetHysHF(kk, jj, ll), "e6") + "   ")
                Next
                mystr2.WriteLine()
            Next

            mystr2.WriteLine()
            mystr2.WriteLine()
        Next
        mystr2.WriteLine()

    End Sub

    ''' <summary>
    ''' The larger of the wall's maximum deformation and the absolute value of its minimum.
    ''' </summary>
    Function GetWallMaxX(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompact(st, wn)
        mx = Element(id).GetMaxX
        mx = IIf(mx > Abs(Element(id).GetMinX), mx, Abs(Element(id).GetMinX))
        Return (mx)
    End Function

    Function GetWallMaxF(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompact(st, wn)
        mx = Element(id).GetMaxF
        mx = IIf(mx > Abs(Element(id).GetMinF), mx, Abs(Element(id).GetMinF))
        Return (mx)
    End Function

    ''' <summary>
    ''' Damage index of one wall from its history. The factor α grows with the square of the
    ''' effective nail spacing and falls with aspect ratio L = length / height: spacing 6 and L 0.5
    ''' give 1.1207 + 0.5004 - 0.4734 = 1.1477. The wall's DamageIndex receives the collapse
    ''' displacement CollapseDrift * h together with α. The result is capped at 1 and set to 0 when
    ''' the spacing is not positive.
    ''' </summary>
    Function GetWallDI(ByVal st As Integer, ByVal w As Integer, ByVal CollapseDrift As Single) As Single
        Dim α, NailSpaceE, DI As Single
        Dim value2 As Integer
        Dim h, L As Single

        h = Myhouse.getwallHeight(st, w)
        L = Myhouse.getwallLength(st, w) / h
        NailSpaceE = Myhouse.getWallNailSpaceE(st, w)

        If PubSpace.Gravity < 300 Then
            NailSpaceE = NailSpaceE / 25.4 * 1000
        End If

        α = 1.1207 + 0.0139 * NailSpaceE * NailSpaceE - 0.0263 * NailSpaceE * NailSpaceE * L
        value2 = IndexCompact(st, w)
        DI = Element(value2).DamageIndex(CollapseDrift * h, α)

        If DI > 1 Then DI = 1
        If NailSpaceE <= 0 Then DI = 0
        Return (DI)
    End Function

    ''' <summary>
    ''' House index: the largest wall damage index over the walls with positive nail spacing, raised
    ''' to 1 if any story's peak X or Y drift exceeds CollapseDrift times the height of its first
    ''' wall. A height of 96 with 0.07 sets that limit at 6.72.
    ''' </summary>
    Function GetHouseDI(ByVal CollapseDrift As Single) As Single
        Dim ot As Single
        Dim ddx As Single, he As Single
        Dim value1, value2, value3 As Integer
        ot = 0
        For value1 = 1 To Myhouse.story
            For value2 = 1 To Myhouse.get_WallNo(value1)
                If Myhouse.getWallNailSpaceE(value1, value2) > 0 Then
                    value3 = IndexCompact(value1, value2)
                    ot = Max(ot, GetWallDI(value1, value2, CollapseDrift))
                End If
            Next
        Next

        For value1 = 1 To Myhouse.story
            he = Myhouse.getwallHeight(value1, 1)
            ' With bearings, the drift index is shifted by one level block, so story 1 reads the
            ' first story rather than the bearing level.
            ddx = Max(GetGlobalMaxDX((value1 - 1) * (6 + Nwstack) + If(Nfps > 0, 6 + Nwstack, 0)), GetGlobalMaxDX((value1 - 1) * (6 + Nwstack) + 1 + If(Nfps > 0, 6 + Nwstack, 0)))
            If ddx > he * CollapseDrift Then ot = 1
        Next
        If ot > 1 Then ot = 1
        Return (ot)
    End Function

    Function GetWallHystericE(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompact(st, wn)
        mx = Element(id).Henergy
        Return (mx)
    End Function

    ''' <summary>
    ''' Hold-down extremes are returned signed, as the element keeps them; the Min getters below
    ''' likewise return the element's minima without taking magnitudes.
    ''' </summary>
    Function GetHoldMaxX(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompactV(st, hn)
        mx = VElement(id).GetMaxX
        Return (mx)
    End Function

    Function GetHoldMaxF(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompactV(st, hn)
        mx = VElement(id).GetMaxF
        Return (mx)
    End Function

    Function GetHoldMinX(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompactV(st, hn)
        mx = VElement(id).GetMinX
        Return (mx)
    End Function

    Function GetHoldMinF(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim id As Integer
        Dim mx As Single
        id = IndexCompactV(st, hn)
        mx = VElement(id).GetMinF
        Return (mx)
    End Function

    ''' <summary>
    ''' Bearing peaks are returned as Object, and id is 1-based.
    ''' </summary>
    Function GetFPS_MaxX(ByVal id As Integer) As Object
        Return (BI_FPS(id - 1).MaxX)
    End Function

    Function GetFPS_MaxY(ByVal id As Integer) As Object
        Return (BI_FPS(id - 1).MaxY)
    End Function

    Function GetFPS_MaxFX(ByVal id As Integer) As Object
        Return (BI_FPS(id - 1).MaxFx)
    End Function

    Function GetFPS_MaxFY(ByVal id As Integer) As Object
        Return (BI_FPS(id - 1).MaxFy)
    End Function

    Function Wallno(ByVal st As Integer) As Integer
        Return (Myhouse.get_WallNo(st))
    End Function

    Function Holdno(ByVal st As Integer) As Integer
        Return (Myhouse.get_HoldNo(st))
    End Function

    ''' <summary>
    ''' Total walls over all stories, the same count Construct uses to size Element.
    ''' </summary>
    Function TotalWno() As Integer
        Dim jj As Integer, i As Integer
        jj = 0
        For i = 1 To Myhouse.story
            jj = jj + Myhouse.get_WallNo(i)
        Next
        Return jj
    End Function

    Function TotalHno() As Integer
        Dim jj As Integer, i As Integer
        jj = 0
        For i = 1 To Myhouse.story
            jj = jj + Myhouse.get_HoldNo(i)
        Next
        Return jj
    End Function

    ''' <summary>
    ''' Resets the tracked extremes of every wall and hold-down; for an empty array UBound is -1 and
    ''' its loop does not run.
    ''' </summary>
    Private Sub resetspringMax()
        Dim i As Integer
        Dim v, u As Integer
        u = UBound(Element)
        v = UBound(VElement)
        For i = 0 To u
            Element(i).ReSetMax()
        Next
        For i = 0 To v
            VElement(i).ReSetMax()
        Next
    End Sub

End Class
