' Runs a nonlinear time-history analysis of a multi-story building whose walls, hold-downs and
' optional isolator units (BI_FPS) are spring elements tied to story levels. Each level has six
' rigid DOF plus 4×SineN sine-series diaphragm terms. Construct allocates the element objects from
' the house description, and Initialize sizes every matrix and response array and hands each
' element its parameters. AnalysisNB then assembles mass, stiffness and damping and steps through
' ground acceleration records in substeps, appending histories and running peaks that the plot,
' save and damage-index members read back. One per-element coefficient vector links level DOFs to
' spring deformation (UpdateSpring, UpdateVSpring, UpdateFPS), to global stiffness (AssembleK) and
' to global force (AssembleF), so a change to one must be repeated in the others.
Imports Sapwoodnet.PubFunction
Imports System.math
''' <summary>
''' Holds one building model and all of its analysis state. The DOF layout is fixed when Initialize
''' sizes the arrays, so Initialize must run again after SineN or the isolator state changes and
''' before AnalysisNB is called.
''' </summary>
Public Class Model21
#Region " Class data "

    ''' <summary>
    ''' House description that supplies story counts, element locations, parameters and masses;
    ''' replaced by the argument of Construct.
    ''' </summary>
    Dim Myhouse As New house

    ''' <summary>
    ''' One slot per wall, zero-based, in the order given by IndexCompact (story by story, walls in
    ''' order within a story); each slot refers to an object from one of the typed pools below and
    ''' is bound in Initialize.
    ''' </summary>
    Dim Element() As Spring
    ''' <summary>
    ''' Pools of wall springs by wall type 1 to 4, sized in Construct by counting walls of each
    ''' type; Initialize hands out their entries in the order walls are visited.
    ''' </summary>
    Dim SprTyp1() As Type1linear
    Dim SprTyp2() As Type2Bilinear
    Dim SprTyp3() As Type3Curee
    Dim SprTyp4() As Type4EphmMelvorix
    ''' <summary>
    ''' One slot per hold-down, in the order given by IndexCompactV; slot i always refers to
    ''' Sprtyp6(i).
    ''' </summary>
    Dim VElement() As Spring
    ''' <summary>
    ''' Pool of hold-down springs, one per hold-down, sharing the VElement index.
    ''' </summary>
    Dim Sprtyp6() As Type6DoubleLinear

    ''' <summary>
    ''' Isolator units, zero-based, so isolator number FP (one-based) is BI_FPS(FP - 1).
    ''' </summary>
    Dim BI_FPS() As FPS
    ''' <summary>
    ''' Number of isolators; zero selects the fixed-base layout, while a positive value adds an
    ''' isolator-layer block of DOF ahead of the story blocks in every matrix and vector.
    ''' </summary>
    Dim Nfps As Integer
    'A sign for the existence of FPS units: and boundary of the FPS Location 
    Dim FPSok As Boolean = False

    'N in the approximation of the diaphragm deformation
    Dim SineN As Integer

    ''' <summary>
    ''' Set in Construct to True only when SineN is positive at that moment.
    ''' </summary>
    Dim FlexOK As Boolean = False

    ''' <summary>
    ''' Number of stories copied from the house in Construct.
    ''' </summary>
    Dim Nstory As Integer
    ''' <summary>
    ''' Index of the last written record column in the history arrays; column 0 holds the initial
    ''' state and each AnalysisNB call adds UBound(ax) columns.
    ''' </summary>
    Dim RecLength As Integer
    ''' <summary>
    ''' Global mass matrix; UBound(M) is the source of the DOF count for AssembleK, AssembleM,
    ''' AssembleC and AssembleF, so Initialize must size it first.
    ''' </summary>
    Dim M(,) As Single
    ''' <summary>
    ''' Damping matrix, filled only by AssembleC during AnalysisNB.
    ''' </summary>
    Dim C(,) As Single
    ''' <summary>
    ''' Global tangent stiffness matrix, rebuilt by AssembleK after every substep.
    ''' </summary>
    Dim K(,) As Single
    ''' <summary>
    ''' Time of each record column; TheTime(0) is zero and each later column adds the record step
    ''' Dta.
    ''' </summary>
    Dim TheTime() As Single
    ''' <summary>
    ''' Displacement history: row is global DOF, column is record number.
    ''' </summary>
    Dim DofX(,) As Single
    ''' <summary>
    ''' Velocity history, same layout as DofX.
    ''' </summary>
    Dim DofV(,) As Single
    ''' <summary>
    ''' Acceleration history relative to the ground acceleration, same layout as DofX.
    ''' </summary>
    Dim DofA(,) As Single
    ''' <summary>
    ''' Accumulated story force history (see CurrentStF), same layout as DofX.
    ''' </summary>
    Dim DofF(,) As Single

    ''' <summary>
    ''' Running maxima per DOF in a single column; they start at zero after Initialize, so MaxX is
    ''' never negative and MinX never positive.
    ''' </summary>
    Dim MaxX(,) As Single
    Dim MaxV(,) As Single
    Dim MaxA(,) As Single
    Dim MaxF(,) As Single
    ''' <summary>
    ''' Peak drift per DOF: for the first block this equals MaxX, for later blocks it is
    ''' displacement relative to the same DOF of the block below.
    ''' </summary>
    Dim MaxDx(,) As Single

    ''' <summary>
    ''' Peak magnitude of the moving-average relative acceleration over AveragingT.
    ''' </summary>
    Dim MavA(,) As Single

    ''' <summary>
    ''' Running minima per DOF, the counterpart of the Max arrays.
    ''' </summary>
    Dim MinX(,) As Single
    Dim MinV(,) As Single
    Dim MinA(,) As Single
    Dim MinF(,) As Single
    Dim MinDx(,) As Single

    ''' <summary>
    ''' Response at the end of the current substep, each a single-column matrix sized to the global
    ''' DOF count.
    ''' </summary>
    Dim CurrentX(,) As Single
    Dim CurrentV(,) As Single
    Dim CurrentA(,) As Single
    Dim CurrentRF(,) As Single
    Dim CurrentStF(,) As Single
    ''' <summary>
    ''' Response at the end of the previous substep; AnalysisNB advances from these, and they
    ''' persist between AnalysisNB calls until Initialize zeroes them.
    ''' </summary>
    Dim PastX(,) As Single
    Dim PastV(,) As Single
    Dim PastA(,) As Single
    Dim PastRF(,) As Single
    Dim PastStF(,) As Single

    ''' <summary>
    ''' Peak absolute ground accelerations seen during the last AnalysisNB call; reset to zero at
    ''' the start of each call.
    ''' </summary>
    Dim GroundAxMax As Single
    Dim GroundAyMax As Single
    Dim GroundAzMax As Single
    ''' <summary>
    ''' Averaging window in seconds used for MavA; set to 0.2 by Construct and exposed through
    ''' AveDt.
    ''' </summary>
    Dim AveragingT As Single
    ''' <summary>
    ''' Record time step passed to AnalysisNB.
    ''' </summary>
    Dim EQdt As Single
    ''' <summary>
    ''' Substep size, the record step divided by the substep count.
    ''' </summary>
    Dim DeltaT As Single
#End Region

    'Construct the model 
    Public Sub Construct(ByVal inputmodel As house)
        ' Counts walls by type and hold-downs across all stories, then allocates one fresh element
        ' object per wall and hold-down and one per isolator. No element parameters are set here;
        ' Initialize does that. The house object is kept by reference, so later changes to it are
        ' seen by this model.
        Dim I, J, K As Integer
        Dim Tots As Integer = 0
        Dim Tot1 As Integer = 0
        Dim Tot2 As Integer = 0
        Dim Tot3 As Integer = 0
        Dim Tot4 As Integer = 0
        Dim ttots As Integer = 0

        'The spring element parameters are stored in the unit model
        Myhouse = inputmodel

        Nstory = Myhouse.story
        ' Resetting the window here means an AveDt value set before Construct is overwritten.
        AveragingT = 0.2
        Nfps = Myhouse.FPSnumber
        ' FPSok mirrors whether the house declares any isolators.
        If Nfps > 0 Then
            FPSok = True
        Else
            FPSok = False
        End If

        ' SineN is forced to zero, so a term count set through Nterm before Construct is lost;
        ' Nterm must be set after Construct and before Initialize, which sizes everything from
        ' SineN.
        SineN = 0

        If SineN > 0 Then
            FlexOK = True
        Else
            FlexOK = False
        End If

        'Counting total elements
        ttots = 0

        ' Stories and walls are one-based. A wall whose type is outside 1 to 4 is counted in Tots
        ' but in no pool, so its Element slot is left as Nothing after Initialize.
        For K = 1 To Nstory
            Tots += Myhouse.get_WallNo(K)
            ttots += Myhouse.get_HoldNo(K)

            For J = 1 To Myhouse.get_WallNo(K)
                Select Case Myhouse.getwalltype(K, J)
                    Case 1
                        Tot1 += 1
                    Case 2
                        Tot2 += 1
                    Case 3
                        Tot3 += 1
                    Case 4
                        Tot4 += 1
                End Select
            Next
        Next
        ' With no walls the bound is -1, which gives an empty array rather than an error.
        ReDim Element(Tots - 1)
        ReDim VElement(ttots - 1)

        ' Hold-down objects are created unconditionally; with no hold-downs the array is empty.
        ReDim Sprtyp6(ttots - 1)
        For I = 0 To ttots - 1
            Sprtyp6(I) = New Type6DoubleLinear()
        Next


        ' A pool is only allocated when its type occurs; Initialize only reaches a pool through a
        ' wall of that type, so an unallocated pool is never indexed.
        If Tot1 > 0 Then
            ReDim SprTyp1(Tot1 - 1)
            For I = 0 To Tot1 - 1
                SprTyp1(I) = New Type1linear()
            Next
        End If

        If Tot2 > 0 Then
            ReDim SprTyp2(Tot2 - 1)
            For I = 0 To Tot2 - 1
                SprTyp2(I) = New Type2Bilinear()
            Next
        End If

        If Tot3 > 0 Then
            ReDim SprTyp3(Tot3 - 1)
            For I = 0 To Tot3 - 1
                SprTyp3(I) = New Type3Curee()
            Next
        End If

        If Tot4 > 0 Then
            ReDim SprTyp4(Tot4 - 1)
            For I = 0 To Tot4 - 1
                SprTyp4(I) = New Type4EphmMelvorix
            Next
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Nfps > 0 Then
            ' Isolator objects are only created here; their properties are set in Initialize.
            ReDim BI_FPS(Nfps - 1)
            For I = 0 To Nfps - 1
                BI_FPS(I) = New FPS
            Next
        End If

    End Sub
    Public Sub Initialize()
        ' Sizes the global matrices and every response, peak and state array for the current SineN
        ' and isolator count, zeroing them, then binds each wall and hold-down slot to its element
        ' and passes its parameters. Rerunning it discards all histories and peaks. It must follow
        ' Construct and precede AnalysisNB.
        Dim I, J As Integer
        Dim NofDOF As Integer
        Dim tmpelementposition As Integer
        Dim tmpFPS() As Single
        Dim FPSMass As Single

        ' NofDOF is the upper bound, one less than the DOF count. Example: 3 stories with SineN =
        ' 2 give 14 DOF per level, so 42 DOF and bound 41; with isolators a fourth block gives
        ' bound 55.
        If Nfps = 0 Then
            NofDOF = Nstory * (6 + SineN * 4) - 1
        Else
            NofDOF = (Nstory + 1) * (6 + SineN * 4) - 1
        End If

        'The spring element parameters are stored in the unit model
        RecLength = 0
        ' ReDim without Preserve zeroes the arrays, which is what clears earlier results.
        ReDim M(NofDOF, NofDOF)
        ReDim C(NofDOF, NofDOF)
        ReDim K(NofDOF, NofDOF)
        ' One column each, so only column 0 (the initial state) exists until AnalysisNB grows
        ' them.
        ReDim TheTime(0)
        ReDim DofX(NofDOF, 0)
        ReDim DofV(NofDOF, 0)
        ReDim DofA(NofDOF, 0)
        ReDim DofF(NofDOF, 0)

        ReDim MaxX(NofDOF, 0)
        ReDim MaxDx(NofDOF, 0)
        ReDim MaxV(NofDOF, 0)
        ReDim MaxA(NofDOF, 0)
        ReDim MavA(NofDOF, 0)
        ReDim MaxF(NofDOF, 0)

        ReDim MinX(NofDOF, 0)
        ReDim MinDx(NofDOF, 0)
        ReDim MinV(NofDOF, 0)
        ReDim MinA(NofDOF, 0)
        ReDim MinF(NofDOF, 0)

        ReDim CurrentX(NofDOF, 0)
        ReDim CurrentV(NofDOF, 0)
        ReDim CurrentA(NofDOF, 0)
        ReDim CurrentRF(NofDOF, 0)
        ReDim CurrentStF(NofDOF, 0)
        ReDim PastX(NofDOF, 0)
        ReDim PastV(NofDOF, 0)
        ReDim PastA(NofDOF, 0)
        ReDim PastRF(NofDOF, 0)
        ReDim PastStF(NofDOF, 0)


        ' NofDOF is reused from here on as the story count for the binding loop.
        NofDOF = Myhouse.story
        I = 0
        J = 0
        Dim S1 As Integer = 0
        Dim S2 As Integer = 0
        Dim S3 As Integer = 0
        Dim S4 As Integer = 0
        Dim tmpwallnumber As Integer
        Dim TempWalltype As Integer
        Dim tempwallpara() As Single

        Dim TempHoldK() As Single

        For I = 1 To NofDOF
            tmpwallnumber = Myhouse.get_WallNo(I)

            ' Forty parameters per wall: house parameter indices 1 to 40 land in positions 0 to
            ' 39.
            ReDim tempwallpara(39)

            For J = 1 To tmpwallnumber
                TempWalltype = Myhouse.getwalltype(I, J)
                ' The slot depends only on story and wall number, not on type. S1 to S4 advance in
                ' the same story-then-wall order that Construct used for counting, so each pool
                ' entry is bound to exactly one wall.
                tmpelementposition = IndexCompact(I, J)
                For tht = 0 To 39
                    tempwallpara(tht) = Myhouse.getwallparameter(I, J, tht + 1)
                Next

                ' A type outside 1 to 4 matches no case, so that slot stays unset.
                Select Case TempWalltype
                    Case 1
                        Element(tmpelementposition) = SprTyp1(S1)
                        Element(tmpelementposition).SetParameter(tempwallpara)
                        S1 += 1
                    Case 2
                        Element(tmpelementposition) = SprTyp2(S2)
                        Element(tmpelementposition).SetParameter(tempwallpara)
                        S2 += 1
                    Case 3
                        Element(tmpelementposition) = SprTyp3(S3)
                        Element(tmpelementposition).SetParameter(tempwallpara)
                        S3 += 1
                    Case 4
                        Element(tmpelementposition) = SprTyp4(S4)
                        Element(tmpelementposition).SetParameter(tempwallpara)
                        S4 += 1
                End Select
            Next

            tmpwallnumber = Myhouse.get_HoldNo(I)

            For J = 1 To tmpwallnumber
                ' Hold-downs share their index between VElement and Sprtyp6, so no separate
                ' counter is needed.
                tmpelementposition = IndexCompactV(I, J)

                TempHoldK = Myhouse.get_HoldK(I, J)
                VElement(tmpelementposition) = Sprtyp6(tmpelementposition)
                VElement(tmpelementposition).SetParameter(TempHoldK)
            Next

        Next


        If Nfps > 0 Then
            ' Each isolator carries an equal share of total weight. Example: total mass 10,
            ' gravity 9.81 and 4 isolators give 24.525 per unit.
            FPSMass = Myhouse.TotalMass * PubSpace.Gravity / Nfps
            For J = 1 To Nfps
                ' The first six values returned for isolator J are passed through unchanged,
                ' together with the weight share.
                tmpFPS = Myhouse.GetFPSp(J)
                BI_FPS(J - 1).Initialize(tmpFPS(0), tmpFPS(1), _
                    tmpFPS(2), tmpFPS(3), _
                    tmpFPS(4), tmpFPS(5), FPSMass)
            Next
        End If
    End Sub
    'A vector mapps the unit data to the matrix
    Public Function IndexCompact(ByVal st As Integer, ByVal w As Integer) As Integer
        ' Returns the zero-based Element slot for one-based story st and wall w: walls of all
        ' lower stories plus w - 1. Example with 3 walls in story 1 and 2 in story 2: story 2,
        ' wall 1 gives 3 + 1 - 1 = 3. There is no bounds check, so a w larger than the story's
        ' wall count lands on a wall of the next story.
        Dim id As Integer
        Dim I1 As Integer
        Dim tmptotalwall As Integer
        tmptotalwall = 0

        For id = 1 To st - 1
            tmptotalwall += Myhouse.get_WallNo(id)
        Next

        I1 = tmptotalwall + w - 1

        Return I1
    End Function

    'A vector mapps the unit data to the matrix
    Public Function IndexCompactV(ByVal st As Integer, ByVal w As Integer) As Integer
        ' Same mapping for hold-downs into VElement. Example with 4 hold-downs in story 1: story
        ' 2, hold-down 2 gives 4 + 2 - 1 = 5.
        Dim id As Integer
        Dim tmptotalwall As Integer
        tmptotalwall = 0

        For id = 1 To st - 1
            tmptotalwall += Myhouse.get_HoldNo(id)
        Next

        Return tmptotalwall + w - 1

    End Function
    'Assemble the stiffness
    Private Sub AssembleK()
        ' Rebuilds K from scratch using each spring's current tangent stiffness plus diaphragm
        ' bending terms. It works on TotalK, which has one extra leading block for the fixed
        ' ground. Each level pair contributes a 2-block tempK placed over the block below and the
        ' block of that level, and the ground block is dropped at the end. AnalysisNB calls it
        ' after every substep so the next k_eff uses updated stiffness.
        Dim TotalDof As Integer
        Dim I As Integer
        Dim tempK(,) As Single
        Dim TotalK(,) As Single
        Dim Xmax, Xmin, Ymax, Ymin As Single
        Dim EIYx, EIXy, EIZx, EIZy As Single
        Dim Wlength As Single
        Dim Xdistance, Ydistance As Single
        Dim WallLocx, WallLocy, WallK As Single
        Dim Walln As Integer
        Dim wallid As Integer
        Dim NormX, NormY As Single
        Dim DiafLx, DiafLy As Single
        Dim tempWall() As Single
        Dim wallx, wally As Single
        Dim CuWall() As Single
        Dim HoldK As Single
        Dim holdid As Integer
        Dim HNormX, HNormY As Single
        Dim K_X, K_Y, K_Z As Single
        Dim FPSlocx, FPSlocy As Single

        Dim C1 As Integer
        ' TotalK is one block larger than M. Example: 2 stories, SineN = 0 and no isolators give
        ' TotalDof 11, so TotalK runs 0 to 17 with block 0 as ground.
        TotalDof = UBound(M)
        ReDim TotalK(TotalDof + 6 + 4 * SineN, TotalDof + 6 + 4 * SineN)

        Dim D2, D4, H, i2 As Integer
        Dim h1 As Integer


        '--No Foundation isolation model
        If Nfps = 0 Then

            ' Without isolators story Count1 couples TotalK block Count1 - 1 (the ground for story
            ' 1) with block Count1.
            For Count1 = 1 To Myhouse.story
                'location of the center of gravity
                Xdistance = Myhouse.get_CordX(Count1)
                Ydistance = Myhouse.get_CordY(Count1)
                ' The height of the first wall in the story is used as the lever arm for every
                ' wall and hold-down on that story.
                Wlength = Myhouse.getwallHeight(Count1, 1)
                'Location of the diaphragm
                Xmax = Myhouse.Get_DiaphragmXmax(Count1)
                Xmin = Myhouse.Get_DiaphragmXmin(Count1)
                Ymax = Myhouse.Get_DiaphragmYmax(Count1)
                Ymin = Myhouse.Get_DiaphragmYmin(Count1)

                'Stiffness of the diaphragm
                EIYx = Myhouse.Get_DiaphragmEIYx(Count1)
                EIXy = Myhouse.Get_DiaphragmEIXy(Count1)
                EIZx = Myhouse.Get_DiaphragmEIZx(Count1)
                EIZy = Myhouse.Get_DiaphragmEIZy(Count1)

                'Location normalization
                DiafLx = Xmax - Xmin
                DiafLy = Ymax - Ymin

                ' Current stiffness of each wall, gathered once per story before the coefficient
                ' vectors are built.
                ReDim tempWall(Myhouse.get_WallNo(Count1) - 1)
                For wallid = 1 To Myhouse.get_WallNo(Count1)
                    C1 = IndexCompact(Count1, wallid)
                    tempWall(wallid - 1) = Element(C1).CurrentK()
                Next
                'Assemble & Store the global stiffness in the location

                ReDim tempK(2 * (6 + SineN * 4) - 1, 2 * (6 + SineN * 4) - 1)

                For Walln = 1 To Myhouse.get_WallNo(Count1)

                    WallLocx = Myhouse.getwalllocx(Count1, Walln)
                    WallLocy = Myhouse.getwalllocy(Count1, Walln)
                    wallx = WallLocx - Xdistance
                    wally = WallLocy - Ydistance
                    WallK = tempWall(Walln - 1)
                    ' Position normalised across the diaphragm span, used inside the sine shapes.
                    ' Example: Xmin 0, Xmax 10 and a wall at 2.5 give 0.25 and a first-term weight
                    ' sin(0.25·π) ≈ 0.707.
                    NormX = (WallLocx - Xmin) / (Xmax - Xmin)
                    NormY = (WallLocy - Ymin) / (Ymax - Ymin)
                    ' Coefficient vector over both levels: entries 0 to unit-1 belong to the lower
                    ' level, unit to 2·unit-1 to the upper. Within a block, 0 to 2 are X, Y, Z
                    ' translations, 3 to 5 are rotations, and the four sine groups follow from 6.
                    ReDim CuWall(SineN * 8 + 11)

                    ' Direction 1 walls resist X motion: the relative X translation, rotation 4
                    ' times half the height, rotation 5 times the Y arm, and the second sine
                    ' group. UpdateSpring and AssembleF use exactly these coefficients.
                    If Myhouse.getwalldirection(Count1, Walln) = 1 Then
                        CuWall(0) = -1
                        CuWall(4) = -Wlength / 2
                        CuWall(5) = wally

                        For Part = 1 To SineN
                            CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                        Next
                        CuWall(6 + 4 * SineN) = 1
                        CuWall(10 + 4 * SineN) = -Wlength / 2
                        CuWall(11 + 4 * SineN) = -wally
                        For Part = 1 To SineN
                            CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                        Next
                        ' Adding k·c·cᵀ keeps tempK symmetric. Example with SineN = 0, k = 1000, H
                        ' = 2.4, wally = 2: entry (0,0) gains 1000, (0,6) gains -1000 and (5,5)
                        ' gains 4000.
                        For I2 = 0 To 11 + 8 * SineN
                            For J = 0 To 11 + 8 * SineN
                                tempK(I2, J) = tempK(I2, J) + WallK * CuWall(I2) * CuWall(J)
                            Next
                        Next

                    Else
                        ' Other walls resist Y motion through the relative Y translation, rotation
                        ' 3 times half the height, rotation 5 times the X arm, and the first sine
                        ' group.
                        CuWall(1) = -1
                        CuWall(3) = Wlength / 2
                        CuWall(5) = -wallx
                        For Part = 1 To SineN
                            CuWall(5 + Part) = -Sin(Part * PI * NormX)
                        Next
                        CuWall(7 + 4 * SineN) = 1
                        CuWall(9 + 4 * SineN) = Wlength / 2
                        CuWall(11 + 4 * SineN) = wallx

                        For Part = 1 To SineN
                            CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                        Next
                        For I2 = 0 To 11 + 8 * SineN
                            For J = 0 To 11 + 8 * SineN
                                tempK(I2, J) = tempK(I2, J) + WallK * CuWall(I2) * CuWall(J)
                            Next
                        Next
                    End If
                Next

                ' Hold-downs act vertically: relative Z translation, rotations 3 and 4 times the
                ' plan arms, and the third and fourth sine groups weighted by the X and Y
                ' positions.
                For holdid = 1 To Myhouse.get_HoldNo(Count1)
                    WallLocx = Myhouse.get_HoldLocX(Count1, holdid)
                    WallLocy = Myhouse.get_HoldLocY(Count1, holdid)
                    wallx = WallLocx - Xdistance
                    wally = WallLocy - Ydistance
                    C1 = IndexCompactV(Count1, holdid)
                    HoldK = VElement(C1).CurrentK()
                    HNormX = (WallLocx - Xmin) / (Xmax - Xmin)
                    HNormY = (WallLocy - Ymin) / (Ymax - Ymin)
                    ReDim CuWall(11 + 8 * SineN)
                    CuWall(2) = -1
                    CuWall(3) = -wally
                    CuWall(4) = wallx
                    For Part = 1 To SineN
                        CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * HNormX)
                        CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * HNormY)
                    Next
                    CuWall(8 + 4 * SineN) = 1
                    CuWall(9 + 4 * SineN) = wally
                    CuWall(10 + 4 * SineN) = -wallx

                    For Part = 1 To SineN
                        CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * HNormX)
                        CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * HNormY)
                    Next
                    For i2 = 0 To 11 + 8 * SineN
                        For J = 0 To 11 + 8 * SineN
                            tempK(i2, J) = tempK(i2, J) + HoldK * CuWall(i2) * CuWall(J)
                        Next
                    Next
                Next

                'add diaphragm K 
                For Part = 1 To SineN
                    ' Diaphragm stiffness goes only on the upper level's sine DOF (offset unit +
                    ' 6). Diagonal terms are EI·n⁴·π⁴/(2L³); example EI 1e6, n 1, L 10 gives about
                    ' 48,705. For integer indices the sin(k·π) factors are zero apart from
                    ' rounding, so off-diagonal terms stay near zero.
                    For Np = 1 To SineN
                        If Part = Np Then
                            tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                                tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                                EIYx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                                tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                                EIXy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                                tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                                EIZx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                                tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                                EIZy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                        Else
                            tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                             tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                             EIYx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                            (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                                 tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                                 EIXy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                                 tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                                 EIZx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                                 tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                                 EIZy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))

                        End If
                    Next

                Next

                'Assemble the global stiffness matrix-K
                D2 = (Count1 - 1) * (6 + SineN * 4)
                D4 = Count1 * (6 + SineN * 4) ' Split the TempK based on story

                For i2 = D2 To D4 + 6 + SineN * 4 - 1
                    For J = D2 To D4 + 6 + SineN * 4 - 1
                        TotalK(i2, J) = TotalK(i2, J) + tempK(i2 - D2, J - D2)
                    Next
                Next

            Next
        Else
            'with Foundation isolation
            ReDim tempK(2 * (6 + SineN * 4) - 1, 2 * (6 + SineN * 4) - 1)

            Xdistance = Myhouse.get_CordX(1)
            Ydistance = Myhouse.get_CordY(1)
            'Location of the diaphragm
            Xmax = Myhouse.Get_DiaphragmXmax(1)
            Xmin = Myhouse.Get_DiaphragmXmin(1)
            Ymax = Myhouse.Get_DiaphragmYmax(1)
            Ymin = Myhouse.Get_DiaphragmYmin(1)

            'Stiffness of the diaphragm
            EIYx = Myhouse.Get_DiaphragmEIYx(1)
            EIXy = Myhouse.Get_DiaphragmEIXy(1)
            EIZx = Myhouse.Get_DiaphragmEIZx(1)
            EIZy = Myhouse.Get_DiaphragmEIZy(1)
            'Location normalization
            DiafLx = Xmax - Xmin
            DiafLy = Ymax - Ymin


            For FP = 1 To Nfps
                'FPS stiffness
                K_X = BI_FPS(FP - 1).K_X
                K_Y = BI_FPS(FP - 1).K_Y
                K_Z = BI_FPS(FP - 1).K_Z

                'FPS location relative to the isolated layer center of stiffness 
                FPSlocx = Myhouse.getFPSlocx(FP)
                FPSlocy = Myhouse.getFPSlocy(FP)
                wallx = FPSlocx - Xdistance
                wally = FPSlocy - Ydistance

                'Reversed normalization of the location of the FPS within the Isolator system
                NormX = (FPSlocx - Xmin) / (Xmax - Xmin)
                NormY = (FPSlocy - Ymin) / (Ymax - Ymin)

                ' Fixed lever arm of 5.0 for the isolator layer; AssembleF and UpdateFPS use the
                ' same value, so all three must agree.
                Wlength = 5.0#

                '--Unknown Local deformation in X direction of the Isolated layer---------------
                '--UN-knwon local deformation in the local wall-----------------------------------

                ReDim CuWall(11 + 8 * SineN)

                ' X-direction vector, laid out like a direction 1 wall, between the ground block
                ' and the isolator block.
                CuWall(0) = -1
                CuWall(4) = -Wlength / 2
                CuWall(5) = wally

                For Part = 1 To SineN
                    CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                Next
                CuWall(6 + 4 * SineN) = 1
                CuWall(10 + 4 * SineN) = -Wlength / 2
                CuWall(11 + 4 * SineN) = -wally

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                Next

                For i2 = 0 To 11 + 8 * SineN
                    For J = 0 To 11 + 8 * SineN
                        tempK(i2, J) = tempK(i2, J) + K_X * CuWall(i2) * CuWall(J)
                    Next
                Next

                '------------Unknown in Y direction of the isolated layer

                ReDim CuWall(11 + 8 * SineN)

                ' Y-direction vector, laid out like a wall of the other direction.
                CuWall(1) = -1
                CuWall(3) = Wlength / 2
                CuWall(5) = -wallx
                For Part = 1 To SineN
                    CuWall(5 + Part) = -Sin(Part * PI * NormX)
                Next
                CuWall(7 + 4 * SineN) = 1
                CuWall(9 + 4 * SineN) = Wlength / 2
                CuWall(11 + 4 * SineN) = wallx

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                Next

                For i2 = 0 To 11 + 8 * SineN
                    For J = 0 To 11 + 8 * SineN
                        tempK(i2, J) = tempK(i2, J) + K_Y * CuWall(i2) * CuWall(J)
                    Next
                Next

                '------------UNknown rotational in the isolated layer
                ReDim CuWall(11 + 8 * SineN)
                ' Vertical vector, laid out like a hold-down.
                CuWall(2) = -1
                CuWall(3) = -wally
                CuWall(4) = wallx
                'Grid_point_Relative_Shifting_term needs to be estimated******************
                For Part = 1 To SineN
                    CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * NormX)
                    CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * NormY)
                Next

                CuWall(8 + 4 * SineN) = 1
                CuWall(9 + 4 * SineN) = wally
                CuWall(10 + 4 * SineN) = -wallx

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * NormX)
                    CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * NormY)
                Next
                For i2 = 0 To 11 + 8 * SineN
                    For J = 0 To 11 + 8 * SineN
                        tempK(i2, J) = tempK(i2, J) + K_Z * CuWall(i2) * CuWall(J)
                    Next
                Next
            Next

            'add diaphragm K 
            For Part = 1 To SineN
                For Np = 1 To SineN
                    If Part = Np Then
                        tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                            tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                            EIYx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                        tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                            tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                            EIXy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                        tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                            tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                            EIZx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                        tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                            tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                            EIZy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                    Else
                        tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                         tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                         EIYx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                    (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                        tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                             tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                             EIXy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                    (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                        tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                             tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                             EIZx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                    (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                        tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                             tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                             EIZy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                    (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))

                    End If
                Next

            Next
            'Put the isolator stiffness into K matrix
            For i2 = 0 To 2 * (6 + SineN * 4) - 1
                For J = 0 To 2 * (6 + SineN * 4) - 1
                    TotalK(i2, J) = TotalK(i2, J) + tempK(i2, J)
                Next
            Next

            ' With isolators every story shifts up one block, so story Count1 couples blocks
            ' Count1 and Count1 + 1.
            For Count1 = 1 To Myhouse.story
                'location of the center of gravity
                Xdistance = Myhouse.get_CordX(Count1)
                Ydistance = Myhouse.get_CordY(Count1)
                Wlength = Myhouse.getwallHeight(Count1, 1)
                'Location of the diaphragm
                Xmax = Myhouse.Get_DiaphragmXmax(Count1)
                Xmin = Myhouse.Get_DiaphragmXmin(Count1)
                Ymax = Myhouse.Get_DiaphragmYmax(Count1)
                Ymin = Myhouse.Get_DiaphragmYmin(Count1)

                'Stiffness of the diaphragm
                EIYx = Myhouse.Get_DiaphragmEIYx(Count1)
                EIXy = Myhouse.Get_DiaphragmEIXy(Count1)
                EIZx = Myhouse.Get_DiaphragmEIZx(Count1)
                EIZy = Myhouse.Get_DiaphragmEIZy(Count1)

                'Location normalization
                DiafLx = Xmax - Xmin
                DiafLy = Ymax - Ymin

                ReDim tempWall(Myhouse.get_WallNo(Count1) - 1)
                For wallid = 1 To Myhouse.get_WallNo(Count1)
                    C1 = IndexCompact(Count1, wallid)
                    tempWall(wallid - 1) = Element(C1).CurrentK()
                Next
                'Assemble & Store the global stiffness in the location

                ReDim tempK(2 * (6 + SineN * 4) - 1, 2 * (6 + SineN * 4) - 1)

                For Walln = 1 To Myhouse.get_WallNo(Count1)

                    WallLocx = Myhouse.getwalllocx(Count1, Walln)
                    WallLocy = Myhouse.getwalllocy(Count1, Walln)
                    wallx = WallLocx - Xdistance
                    wally = WallLocy - Ydistance
                    WallK = tempWall(Walln - 1)
                    NormX = (WallLocx - Xmin) / (Xmax - Xmin)
                    NormY = (WallLocy - Ymin) / (Ymax - Ymin)
                    ReDim CuWall(SineN * 8 + 11)

                    If Myhouse.getwalldirection(Count1, Walln) = 1 Then
                        CuWall(0) = -1
                        CuWall(4) = -Wlength / 2
                        CuWall(5) = wally

                        For Part = 1 To SineN
                            CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                        Next
                        CuWall(6 + 4 * SineN) = 1
                        CuWall(10 + 4 * SineN) = -Wlength / 2
                        CuWall(11 + 4 * SineN) = -wally
                        For Part = 1 To SineN
                            CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                        Next
                        For i2 = 0 To 11 + 8 * SineN
                            For J = 0 To 11 + 8 * SineN
                                tempK(i2, J) = tempK(i2, J) + WallK * CuWall(i2) * CuWall(J)
                            Next
                        Next

                    Else
                        CuWall(1) = -1
                        CuWall(3) = Wlength / 2
                        CuWall(5) = -wallx
                        For Part = 1 To SineN
                            CuWall(5 + Part) = -Sin(Part * PI * NormX)
                        Next
                        CuWall(7 + 4 * SineN) = 1
                        CuWall(9 + 4 * SineN) = Wlength / 2
                        CuWall(11 + 4 * SineN) = wallx

                        For Part = 1 To SineN
                            CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                        Next
                        For i2 = 0 To 11 + 8 * SineN
                            For J = 0 To 11 + 8 * SineN
                                tempK(i2, J) = tempK(i2, J) + WallK * CuWall(i2) * CuWall(J)
                            Next
                        Next
                    End If
                Next

                For holdid = 1 To Myhouse.get_HoldNo(Count1)
                    WallLocx = Myhouse.get_HoldLocX(Count1, holdid)
                    WallLocy = Myhouse.get_HoldLocY(Count1, holdid)
                    wallx = WallLocx - Xdistance
                    wally = WallLocy - Ydistance
                    C1 = IndexCompactV(Count1, holdid)
                    HoldK = VElement(C1).CurrentK()
                    HNormX = (WallLocx - Xmin) / (Xmax - Xmin)
                    HNormY = (WallLocy - Ymin) / (Ymax - Ymin)
                    ReDim CuWall(11 + 8 * SineN)
                    CuWall(2) = -1
                    CuWall(3) = -wally
                    CuWall(4) = wallx
                    For Part = 1 To SineN
                        CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * HNormX)
                        CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * HNormY)
                    Next
                    CuWall(8 + 4 * SineN) = 1
                    CuWall(9 + 4 * SineN) = wally
                    CuWall(10 + 4 * SineN) = -wallx

                    For Part = 1 To SineN
                        CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * HNormX)
                        CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * HNormY)
                    Next
                    For i2 = 0 To 11 + 8 * SineN
                        For J = 0 To 11 + 8 * SineN
                            tempK(i2, J) = tempK(i2, J) + HoldK * CuWall(i2) * CuWall(J)
                        Next
                    Next
                Next

                'add diaphragm K 
                For Part = 1 To SineN
                    For Np = 1 To SineN
                        If Part = Np Then
                            tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                                tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                                EIYx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                                tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                                EIXy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                                tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                                EIZx * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                            tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                                tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                                EIZy * Part ^ 4 * (PI ^ 4) / 2 / (DiafLx ^ 3)
                        Else
                            tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) = _
                             tempK(11 + 4 * SineN + Part, 11 + 4 * SineN + Np) + _
                             EIYx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                        (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) = _
                                 tempK(11 + 5 * SineN + Part, 11 + 5 * SineN + Np) + _
                                 EIXy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                        (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) = _
                                 tempK(11 + 6 * SineN + Part, 11 + 6 * SineN + Np) + _
                                 EIZx * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                        (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                            tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) = _
                                 tempK(11 + 7 * SineN + Part, 11 + 7 * SineN + Np) + _
                                 EIZy * (Part * Np) ^ 2 * (PI ^ 3) / 2 / (DiafLx ^ 3) * _
                                        (Sin((Part - Np) * PI) / (Part - Np) - Sin((Part + Np) * PI) / (Part + Np))
                        End If
                    Next
                Next

                'Assemble the global stiffness matrix-K
                D2 = (Count1) * (6 + SineN * 4)
                D4 = (Count1 + 1) * (6 + SineN * 4) ' Split the TempK based on story
                For i2 = D2 To D4 + 6 + SineN * 4 - 1
                    For J = D2 To D4 + 6 + SineN * 4 - 1
                        TotalK(i2, J) = TotalK(i2, J) + tempK(i2 - D2, J - D2)
                    Next
                Next
            Next
        End If

        'K

        ReDim K(TotalDof, TotalDof)
        For h = 0 To TotalDof
            For h1 = 0 To TotalDof
                K(h, h1) = TotalK(h + 6 + 4 * SineN, h1 + 6 + 4 * SineN)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds M from zero with a 6×6 rigid-body block per level plus four sine-term blocks. Each
    ''' block comes from wall, diaphragm and concentrated masses measured about the story reference
    ''' point from get_CordX/Y, the same origin AssembleK uses for lever arms. With isolators the
    ''' stories shift up one block, and block 0 is a scaled copy of story 1.
    ''' </summary>
    Private Sub AssembleM()
        '          USE SUBROUTINE 'FunMultipleCalculate to create the active stiffness, in step 2.
        'Add isolator stiffness in the massmatrix
        '        Step 2. Write the diaphragm deformation matrix[Tx]/[Ty] which match the definition of 
        '        the perparent stage matrix ahead.
        '        Step 3. Choose the right equation to calculate the global stiffness matrix based on the
        '        relative location between global center of stiffness and the spring location
        '        Step 4. Check the holddown placement: compel the user to define a "Fault" boundary
        '        for one story, which is defined manually by user before the analysis starts.
        '        This boundary is use throughout the program.
        '        Step 5. Use the fault boundary to deal with the holddown element which is
        '        embedded in the fault
        '        Step 6. Change the local spring stiffness into the global spring stiffness based on the
        '        spring direction relatively.
        '        Step 7. Assembled the global stiffness matrix based on the assembled engineering
        '        matrix operation.
        '        Step 8. Use SUBROUTINE 'LinearSolverCalculate to calculate the story drift based on
        '        the global assembled stiffness matrix and the desired input external load vector.
        '        Input:     UNIT Myhome
        '                   INTEGER  w,h, NofTotWall,FPSFollower, I, J,SineN,NofTotHold
        '                   SINGLE  Tx,Ty
        Dim D2 As Integer

        Dim NofTotHold As Integer

        Dim Xdistance As Single
        Dim Ydistance As Single
        Dim GrountMinf As Single
        Dim GrountMinH As Single
        Dim TempMass() As Single

        Dim Temp1 As Single
        Dim Temp2 As Single
        Dim Temp3 As Single
        Dim Temp4 As Single
        Dim Tx As Single
        Dim Ty As Single

        Dim Wallmassx() As Single
        Dim Wallmassy() As Single
        Dim Wallmass() As Single
        Dim Wallrmass() As Single

        Dim NofWall As Integer
        Dim TotalDof As Integer

        Dim FPSMass As Single

        'Assume three transitional direction are located in common centroid

        'add additional holddown mass here IF ANY, ASSUME No mass for the holdown

        Dim SineDofN As Integer

        ' SineDofN is the DOF count per level, used to reach the story 1 block when filling the
        ' isolator block.
        SineDofN = 6 + 4 * SineN

        '-----------No Isolation layer----------------
        TotalDof = UBound(M)
        ' Size is taken from the array Initialize created, and ReDim clears previous contents.
        ReDim M(TotalDof, TotalDof)


        If Nfps = 0 Then

            For NofStory = 1 To Nstory
                'Assemble the 4X4 mass matrix

                'Mass matrix in each X direction and rotation is identical
                'Put
                Xdistance = Myhouse.GetAreaCx(NofStory)
                ' Xdistance/Ydistance is the diaphragm area centroid, while GrountMinf/GrountMinH
                ' is the reference point all arms are measured from.
                Ydistance = Myhouse.GetAreaCy(NofStory)

                'location of the centroid
                GrountMinf = Myhouse.get_CordX(NofStory)
                GrountMinH = Myhouse.get_CordY(NofStory)


                'This is in the local coordinate due to the unit definition.
                Temp3 = 0      'The jump mass might offer contribution in 
                Temp1 = 0      'different direction normal to the direction, so
                Temp2 = 0      'mass x directional; mass matrix y directional and its
                'rotational radius may offer translational effect also
                Temp4 = 0
                Tx = 0
                Ty = 0

                NofWall = Myhouse.get_WallNo(NofStory)
                ReDim Wallmassx(NofWall - 1)
                ReDim Wallmassy(NofWall - 1)
                ReDim Wallmass(NofWall - 1)
                ReDim Wallrmass(NofWall - 1)

                For NofWall = 1 To Myhouse.get_WallNo(NofStory)        'Adding distributed mass in the local coordinate
                    Wallmassx(NofWall - 1) = Myhouse.getwalllocx(NofStory, NofWall)
                    Wallmassy(NofWall - 1) = Myhouse.getwalllocy(NofStory, NofWall)
                    Wallmass(NofWall - 1) = Myhouse.getwallmass(NofStory, NofWall)
                    Wallrmass(NofWall - 1) = Myhouse.getwallrmass(NofStory, NofWall)
                Next

                ' Temp3 is total mass, Temp1 and Temp2 are second moments about the X and Y
                ' reference lines, Temp4 is polar inertia plus rotational mass, and Tx and Ty are
                ' first moments. Example: masses 2 at offsets (1,0) and (-1,2) give Temp3 4, Tx 4,
                ' Ty 0, Temp1 8, Temp2 4, Temp4 12 plus rotational masses.
                For NofWall = 1 To Myhouse.get_WallNo(NofStory)
                    Temp3 = Temp3 + Wallmass(NofWall - 1)

                    Temp4 = Temp4 + Wallmass(NofWall - 1) * ((Wallmassx(NofWall - 1) - GrountMinf) ^ 2 + _
                    (Wallmassy(NofWall - 1) - GrountMinH) ^ 2) + _
                    Wallrmass(NofWall - 1)

                    Temp1 = Temp1 + Wallmass(NofWall - 1) * (Wallmassy(NofWall - 1) - GrountMinH) ^ 2
                    Temp2 = Temp2 + Wallmass(NofWall - 1) * (Wallmassx(NofWall - 1) - GrountMinf) ^ 2
                    Tx = Tx + (Wallmass(NofWall - 1)) * (Wallmassy(NofWall - 1) - GrountMinH)
                    Ty = Ty + (Wallmass(NofWall - 1)) * (Wallmassx(NofWall - 1) - GrountMinf)
                Next
                'Add Diaphragm contributions
                Temp3 = (Temp3 + Myhouse.GetStMass(NofStory))
                Temp4 = Temp4 + (Myhouse.GetAreaJ(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                   Myhouse.GetStMass(NofStory) * ((Xdistance - GrountMinf) ^ 2 + (Ydistance - GrountMinH) ^ 2))
                Temp1 = Temp1 + (Myhouse.GetAreaIxx(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                    Myhouse.GetStMass(NofStory) * (Ydistance - GrountMinH) ^ 2)
                Temp2 = Temp2 + (Myhouse.GetAreaIyy(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                             Myhouse.GetStMass(NofStory) * (Xdistance - GrountMinf) ^ 2)
                Tx = Tx + Myhouse.GetStMass(NofStory) * (Ydistance - GrountMinH)
                Ty = Ty + Myhouse.GetStMass(NofStory) * (Xdistance - GrountMinf)


                ' Each concentrated mass record gives X, Y, mass and rotational mass in positions
                ' 0 to 3.
                NofTotHold = Myhouse.GetStConcMassNo(NofStory)

                ReDim Wallmassx(NofTotHold - 1)
                ReDim Wallmassy(NofTotHold - 1)
                ReDim Wallmass(NofTotHold - 1)
                ReDim Wallrmass(NofTotHold - 1)

                'Sperate concentrated mass into  mass X,Y,R
                For NofWall = 1 To NofTotHold
                    TempMass = Myhouse.GetStConcMass(NofStory, NofWall)
                    Wallmassx(NofWall - 1) = TempMass(0)
                    Wallmassy(NofWall - 1) = TempMass(1)
                    Wallmass(NofWall - 1) = TempMass(2)
                    Wallrmass(NofWall - 1) = TempMass(3)
                Next

                'Assembly Concentrated mass
                For NofWall = 1 To NofTotHold
                    Temp3 = Temp3 + Wallmass(NofWall - 1)

                    Temp4 = Temp4 + Wallmass(NofWall - 1) * ((Wallmassx(NofWall - 1) - GrountMinf) ^ 2 + _
                    (Wallmassy(NofWall - 1) - GrountMinH) ^ 2) + _
                    Wallrmass(NofWall - 1)

                    Temp1 = Temp1 + Wallmass(NofWall - 1) * (Wallmassy(NofWall - 1) - GrountMinH) ^ 2
                    Temp2 = Temp2 + Wallmass(NofWall - 1) * (Wallmassx(NofWall - 1) - GrountMinf) ^ 2

                    Tx = Tx + (Wallmass(NofWall - 1)) * (Wallmassy(NofWall - 1) - GrountMinH)
                    Ty = Ty + (Wallmass(NofWall - 1)) * (Wallmassx(NofWall - 1) - GrountMinf)
                Next


                'Compose the 4 by 4 mass matrix
                D2 = (NofStory - 1) * (6 + SineN * 4)

                ' Translations take the total mass and rotations the inertias. The first moments
                ' couple X and Y with rotation 5, and Z with rotations 3 and 4, with signs
                ' matching the lever-arm signs used in AssembleK.
                M(D2, D2) = Temp3
                M(D2 + 1, D2 + 1) = Temp3
                M(D2 + 2, D2 + 2) = Temp3
                M(D2 + 3, D2 + 3) = Temp1
                M(D2 + 4, D2 + 4) = Temp2
                M(D2 + 5, D2 + 5) = Temp4
                M(D2, D2 + 5) = -Tx
                M(D2 + 1, D2 + 5) = Ty
                M(D2 + 5, D2) = -Tx
                M(D2 + 5, D2 + 1) = Ty

                M(D2 + 2, D2 + 3) = Tx
                M(D2 + 2, D2 + 4) = -Ty
                M(D2 + 3, D2 + 2) = Tx
                M(D2 + 4, D2 + 2) = -Ty

                ' Sine blocks get half the story mass on the diagonal; the off-diagonal sine
                ' factor is zero for integer indices apart from rounding.
                For I = 1 To SineN
                    For J = 1 To SineN
                        If I = J Then
                            M(D2 + 5 + I, D2 + 5 + J) = Temp3 / 2.0
                            M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = Temp3 / 2.0
                            M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = Temp3 / 2.0
                            M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = Temp3 / 2.0
                        Else
                            M(D2 + 5 + I, D2 + 5 + J) = (Temp3 / 2.0) / PI * _
                                                         (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = (Temp3 / 2.0) / PI * _
                                        (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = (Temp3 / 2.0) / PI * _
                                        (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = (Temp3 / 2.0) / PI * _
                              (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))

                        End If
                    Next
                Next
            Next
        Else
            ' Scale factor from the house applied to the isolator block copied below.
            FPSMass = Myhouse.FPSmassFactor

            For NofStory = 1 To Nstory
                'Assemble the 4X4 mass matrix

                'Mass matrix in each X direction and rotation is identical
                'Put
                Xdistance = Myhouse.GetAreaCx(NofStory)
                Ydistance = Myhouse.GetAreaCy(NofStory)

                'location of the centroid
                GrountMinf = Myhouse.get_CordX(NofStory)
                GrountMinH = Myhouse.get_CordY(NofStory)


                'This is in the local coordinate due to the unit definition.
                Temp3 = 0      'The jump mass might offer contribution in 
                Temp1 = 0      'different direction normal to the direction, so
                Temp2 = 0      'mass x directional; mass matrix y directional and its
                'rotational radius may offer translational effect also
                Temp4 = 0
                Tx = 0
                Ty = 0

                NofWall = Myhouse.get_WallNo(NofStory)
                ReDim Wallmassx(NofWall - 1)
                ReDim Wallmassy(NofWall - 1)
                ReDim Wallmass(NofWall - 1)
                ReDim Wallrmass(NofWall - 1)

                For NofWall = 1 To Myhouse.get_WallNo(NofStory)        'Adding distributed mass in the local coordinate
                    Wallmassx(NofWall - 1) = Myhouse.getwalllocx(NofStory, NofWall)
                    Wallmassy(NofWall - 1) = Myhouse.getwalllocy(NofStory, NofWall)
                    Wallmass(NofWall - 1) = Myhouse.getwallmass(NofStory, NofWall)
                    Wallrmass(NofWall - 1) = Myhouse.getwallrmass(NofStory, NofWall)
                Next

                For NofWall = 1 To Myhouse.get_WallNo(NofStory)
                    Temp3 = Temp3 + Wallmass(NofWall - 1)

                    Temp4 = Temp4 + Wallmass(NofWall - 1) * ((Wallmassx(NofWall - 1) - GrountMinf) ^ 2 + _
                    (Wallmassy(NofWall - 1) - GrountMinH) ^ 2) + _
                    Wallrmass(NofWall - 1)

                    Temp1 = Temp1 + Wallmass(NofWall - 1) * (Wallmassy(NofWall - 1) - GrountMinH) ^ 2
                    Temp2 = Temp2 + Wallmass(NofWall - 1) * (Wallmassx(NofWall - 1) - GrountMinf) ^ 2
                    Tx = Tx + (Wallmass(NofWall - 1)) * (Wallmassy(NofWall - 1) - GrountMinH)
                    Ty = Ty + (Wallmass(NofWall - 1)) * (Wallmassx(NofWall - 1) - GrountMinf)
                Next
                'Add Diaphragm contributions
                Temp3 = (Temp3 + Myhouse.GetStMass(NofStory))
                Temp4 = Temp4 + (Myhouse.GetAreaJ(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                   Myhouse.GetStMass(NofStory) * ((Xdistance - GrountMinf) ^ 2 + (Ydistance - GrountMinH) ^ 2))
                Temp1 = Temp1 + (Myhouse.GetAreaIxx(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                    Myhouse.GetStMass(NofStory) * (Ydistance - GrountMinH) ^ 2)
                Temp2 = Temp2 + (Myhouse.GetAreaIyy(NofStory) * Myhouse.GetStDistMass(NofStory) + _
                             Myhouse.GetStMass(NofStory) * (Xdistance - GrountMinf) ^ 2)
                Tx = Tx + Myhouse.GetStMass(NofStory) * (Ydistance - GrountMinH)
                Ty = Ty + Myhouse.GetStMass(NofStory) * (Xdistance - GrountMinf)


                NofTotHold = Myhouse.GetStConcMassNo(NofStory)

                ReDim Wallmassx(NofTotHold - 1)
                ReDim Wallmassy(NofTotHold - 1)
                ReDim Wallmass(NofTotHold - 1)
                ReDim Wallrmass(NofTotHold - 1)

                'Sperate concentrated mass into  mass X,Y,R
                For NofWall = 1 To NofTotHold
                    TempMass = Myhouse.GetStConcMass(NofStory, NofWall)
                    Wallmassx(NofWall - 1) = TempMass(0)
                    Wallmassy(NofWall - 1) = TempMass(1)
                    Wallmass(NofWall - 1) = TempMass(2)
                    Wallrmass(NofWall - 1) = TempMass(3)
                Next

                'Assembly Concentrated mass
                For NofWall = 1 To NofTotHold
                    Temp3 = Temp3 + Wallmass(NofWall - 1)

                    Temp4 = Temp4 + Wallmass(NofWall - 1) * ((Wallmassx(NofWall - 1) - GrountMinf) ^ 2 + _
                    (Wallmassy(NofWall - 1) - GrountMinH) ^ 2) + _
                    Wallrmass(NofWall - 1)

                    Temp1 = Temp1 + Wallmass(NofWall - 1) * (Wallmassy(NofWall - 1) - GrountMinH) ^ 2
                    Temp2 = Temp2 + Wallmass(NofWall - 1) * (Wallmassx(NofWall - 1) - GrountMinf) ^ 2

                    Tx = Tx + (Wallmass(NofWall - 1)) * (Wallmassy(NofWall - 1) - GrountMinH)
                    Ty = Ty + (Wallmass(NofWall - 1)) * (Wallmassx(NofWall - 1) - GrountMinf)
                Next


                'Compose the 4 by 4 mass matrix
                D2 = (NofStory) * (6 + SineN * 4)

                M(D2, D2) = Temp3
                M(D2 + 1, D2 + 1) = Temp3
                M(D2 + 2, D2 + 2) = Temp3
                M(D2 + 3, D2 + 3) = Temp1
                M(D2 + 4, D2 + 4) = Temp2
                M(D2 + 5, D2 + 5) = Temp4
                M(D2, D2 + 5) = -Tx
                M(D2 + 1, D2 + 5) = Ty
                M(D2 + 5, D2) = -Tx
                M(D2 + 5, D2 + 1) = Ty

                M(D2 + 2, D2 + 3) = Tx
                M(D2 + 2, D2 + 4) = -Ty
                M(D2 + 3, D2 + 2) = Tx
                M(D2 + 4, D2 + 2) = -Ty

                For I = 1 To SineN
                    For J = 1 To SineN
                        If I = J Then
                            M(D2 + 5 + I, D2 + 5 + J) = Temp3 / 2.0
                            M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = Temp3 / 2.0
                            M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = Temp3 / 2.0
                            M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = Temp3 / 2.0
                        Else
                            M(D2 + 5 + I, D2 + 5 + J) = (Temp3 / 2.0) / PI * _
                                                         (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = (Temp3 / 2.0) / PI * _
                                        (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = (Temp3 / 2.0) / PI * _
                                        (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))
                            M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = (Temp3 / 2.0) / PI * _
                              (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J))

                        End If
                    Next
                Next
            Next

            ' Block 0 copies story 1's rigid block (which starts at SineDofN) scaled by the
            ' factor. Example: factor 0.5 on a story 1 mass of 1000 gives 500.
            D2 = 0 * (6 + SineN * 4)
            M(D2, D2) = FPSMass * M(D2 + SineDofN, D2 + SineDofN)
            M(D2 + 1, D2 + 1) = FPSMass * M(D2 + SineDofN + 1, D2 + SineDofN + 1)
            M(D2 + 2, D2 + 2) = FPSMass * M(D2 + SineDofN + 2, D2 + SineDofN + 2)
            M(D2 + 3, D2 + 3) = FPSMass * M(D2 + SineDofN + 3, D2 + SineDofN + 3)
            M(D2 + 4, D2 + 4) = FPSMass * M(D2 + SineDofN + 4, D2 + SineDofN + 4)
            M(D2 + 5, D2 + 5) = FPSMass * M(D2 + SineDofN + 5, D2 + SineDofN + 5)
            M(D2, D2 + 5) = FPSMass * M(D2 + SineDofN, D2 + SineDofN + 5)
            M(D2 + 1, D2 + 5) = FPSMass * M(D2 + SineDofN + 1, D2 + SineDofN + 5)
            M(D2 + 5, D2) = FPSMass * M(D2 + SineDofN + 5, D2 + SineDofN)
            M(D2 + 5, D2 + 1) = FPSMass * M(D2 + SineDofN + 5, D2 + SineDofN + 1)

            M(D2 + 2, D2 + 3) = FPSMass * M(D2 + SineDofN + 2, D2 + SineDofN + 3)
            M(D2 + 2, D2 + 4) = FPSMass * M(D2 + SineDofN + 2, D2 + SineDofN + 4)
            M(D2 + 3, D2 + 2) = FPSMass * M(D2 + SineDofN + 3, D2 + SineDofN + 2)
            M(D2 + 4, D2 + 2) = FPSMass * M(D2 + SineDofN + 4, D2 + SineDofN + 2)

            'Add the massmatrix for the Isolated layer diaphragm and wall
            For I = 1 To SineN
                For J = 1 To SineN
                    If I = J Then
                        M(D2 + 5 + I, D2 + 5 + J) = FPSMass * Temp3 / 2.0
                        M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = FPSMass * Temp3 / 2.0
                        M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = FPSMass * Temp3 / 2.0
                        M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = FPSMass * Temp3 / 2.0
                    Else
                        M(D2 + 5 + I, D2 + 5 + J) = (FPSMass * Temp3 / 2.0 / PI * _
                                                     (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J)))
                        M(D2 + 5 + SineN + I, D2 + 5 + SineN + J) = (FPSMass * Temp3 / 2.0 / PI * _
                                    (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J)))
                        M(D2 + 5 + 2 * SineN + I, D2 + 5 + 2 * SineN + J) = (FPSMass * Temp3 / 2.0 / PI * _
                                    (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J)))
                        M(D2 + 5 + 3 * SineN + I, D2 + 5 + 3 * SineN + J) = (FPSMass * Temp3 / 2.0 / PI * _
                          (Sin((I - J) * PI) / (I - J) - Sin((I + J) * PI) / (I + J)))
                    End If
                Next
            Next

        End If
    End Sub

    ''' <summary>
    ''' Fills C entry by entry as 2·Dratio·√|M(i,j)·K(i,j)|. Example: M 4, K 100, ratio 0.05 give 2.
    ''' An entry is zero wherever either matrix is zero. AnalysisNB calls this once after AssembleM
    ''' and AssembleK, and C is not rebuilt in the substeps.
    ''' </summary>
    Private Sub AssembleC(ByVal Dratio As Single)
        Dim TotalDof As Integer
        Dim I, J As Integer

        TotalDof = UBound(M)

        For I = 0 To TotalDof Step 1
            For J = 0 To TotalDof Step 1
                C(I, J) = 2 * Dratio * Sqrt(Abs(M(I, J) * K(I, J)))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the global restoring force from each element's current force spread by the same
    ''' coefficient vectors AssembleK uses, plus diaphragm forces from the story stiffness matrix
    ''' times the sine coordinates in Cux. Spring forces come from element state, so the element
    ''' updates must run before this; AnalysisNB does that. The result uses K's numbering.
    ''' </summary>
    Private Function AssembleF(ByVal Cux(,) As Single) As Single(,)
        'deformation matrix-Cux
        'use the global assembled model spring deformation to calculate the resttoring force
        'from each spring. to be assembled in the future reletative to the global center of mass

        'Gnear Method of hysteric model
        ' (1)Convert the global DOF to local elements;
        ' (2)Calculate the general force for each element;
        ' (3)Put the general force to the appropriate place on the right hand side.
        '
        'Notice the right hand side: all the restoring forces should be positive with corrected
        'location arms. Out put should be discussed.

        Dim Wlength As Single
        Dim DiafXmax, DiafXmin, DiafYmax, DiafYmin As Single
        Dim diafLx, diafLy As Single
        Dim NofWall As Integer
        Dim I As Integer
        Dim GrountMinf, GrountMinH As Single
        Dim distancex As Single
        Dim distancey As Single
        Dim NormX, NormY As Single
        Dim WallID As Integer
        Dim WallRF As Single
        Dim K_X, K_Y, K_Z As Single
        Dim FPSlocx, FPSlocy As Single
        Dim wallx, wally As Single
        Dim CuWall() As Single

        Dim RestoringForce(,) As Single
        Dim TotalDof As Integer
        TotalDof = UBound(M)
        Dim StoryDof As Integer
        Dim Walllength As Single
        Dim TempStiff(,) As Single
        Dim SDisp(,) As Single
        Dim STO(,) As Single


        ' RestoringForce has one extra leading ground block, like TotalK in AssembleK, and that
        ' block is dropped at the end.
        StoryDof = 6 + SineN * 4
        ReDim RestoringForce(TotalDof + StoryDof, 0)


        If Nfps = 0 Then
            For StoryID = 1 To Myhouse.story
                'Location of the diaphragm
                DiafXmax = Myhouse.Get_DiaphragmXmax(StoryID)
                DiafXmin = Myhouse.Get_DiaphragmXmin(StoryID)
                DiafYmax = Myhouse.Get_DiaphragmYmax(StoryID)
                DiafYmin = Myhouse.Get_DiaphragmYmin(StoryID)

                'Location normalization
                diafLx = DiafXmax - DiafXmin
                diafLy = DiafYmax - DiafYmin


                'Walls deformation and restoring force
                'Combining deformation
                '-----------------------Not sure the sign of all the deformation and force
                '  and need to be calibration

                For NofWall = 1 To Myhouse.get_WallNo(StoryID)
                    ReDim CuWall(2 * StoryDof - 1)
                    ' The first wall's height supplies the arm for every element on the story, as
                    ' in AssembleK.
                    Walllength = Myhouse.getwallHeight(StoryID, 1)
                    WallID = IndexCompact(StoryID, NofWall)

                    'Put local deformation as input and call back the restoring force
                    'Then assemble them together
                    WallRF = Element(WallID).CurrentF()

                    'Location of each individual wall, location measured from the centroid
                    GrountMinH = Myhouse.getwalllocy(StoryID, NofWall)
                    GrountMinf = Myhouse.getwalllocx(StoryID, NofWall)
                    distancey = GrountMinH - Myhouse.get_CordY(StoryID)
                    distancex = GrountMinf - Myhouse.get_CordX(StoryID)

                    'Normalized  location
                    NormX = (GrountMinf - DiafXmin) / diafLx
                    NormY = (GrountMinH - DiafYmin) / diafLy

                    'Local coordination matrix
                    'The deformation of each local coordination system is small
                    '  therefore Cordinate matrix can be combined into the global
                    '  coordinate before the rotational DOF
                    If Myhouse.getwalldirection(StoryID, NofWall) = 1 Then
                        'vertical wall in the local direction denote by number 1

                        CuWall(0) = -1
                        CuWall(4) = -Walllength / 2
                        CuWall(5) = distancey

                        For Part = 1 To SineN
                            CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                        Next
                        CuWall(6 + 4 * SineN) = 1
                        CuWall(10 + 4 * SineN) = -Walllength / 2
                        CuWall(11 + 4 * SineN) = -distancey
                        For Part = 1 To SineN
                            CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                        Next

                    Else
                        'Wall is in Y direction in the local coordinate system
                        CuWall(1) = -1
                        CuWall(3) = Walllength / 2
                        CuWall(5) = -distancex
                        For Part = 1 To SineN
                            CuWall(5 + Part) = -Sin(Part * PI * NormX)
                        Next
                        CuWall(7 + 4 * SineN) = 1
                        CuWall(9 + 4 * SineN) = Walllength / 2
                        CuWall(11 + 4 * SineN) = distancex

                        For Part = 1 To SineN
                            CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                        Next

                    End If
                    ' The force is scattered over both levels. Example: story 2 with unit 6 adds
                    ' into rows 6 to 17 of the extended vector.
                    For Y = 0 To 2 * (6 + SineN * 4) - 1
                        RestoringForce((StoryID - 1) * (6 + SineN * 4) + Y, 0) = _
                            RestoringForce((StoryID - 1) * (6 + SineN * 4) + Y, 0) + CuWall(Y) * WallRF

                    Next
                Next

                ' Hold-down forces use the vertical coefficient layout from AssembleK.
                For HoldID = 1 To Myhouse.get_HoldNo(StoryID)
                    ReDim CuWall(2 * StoryDof - 1)
                    Walllength = Myhouse.getwallHeight(StoryID, 1)
                    WallID = IndexCompactV(StoryID, HoldID)

                    'Put local deformation as input and call back the restoring force
                    'Then assemble them together
                    WallRF = VElement(WallID).CurrentF()

                    'Location of each individual wall, location measured from the centroid
                    GrountMinf = Myhouse.get_HoldLocX(StoryID, HoldID)
                    GrountMinH = Myhouse.get_HoldLocY(StoryID, HoldID)
                    distancey = GrountMinH - Myhouse.get_CordY(StoryID)
                    distancex = GrountMinf - Myhouse.get_CordX(StoryID)

                    'Normalized  location
                    NormX = (GrountMinf - DiafXmin) / diafLx
                    NormY = (GrountMinH - DiafYmin) / diafLy

                    'Local coordination matrix
                    'The deformation of each local coordination system is small
                    '  therefore Cordinate matrix can be combined into the global
                    '  coordinate before the rotational DOF
                    CuWall(2) = -1
                    CuWall(3) = -distancey
                    CuWall(4) = distancex

                    For Part = 1 To SineN
                        CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * NormX)
                        CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * NormY)
                    Next
                    CuWall(8 + 4 * SineN) = 1
                    CuWall(9 + 4 * SineN) = distancey
                    CuWall(10 + 4 * SineN) = -distancex

                    For Part = 1 To SineN
                        CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * NormX)
                        CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * NormY)
                    Next


                    For Y = 0 To 2 * (6 + SineN * 4) - 1
                        RestoringForce((StoryID - 1) * (6 + SineN * 4) + Y, 0) = _
                            RestoringForce((StoryID - 1) * (6 + SineN * 4) + Y, 0) + CuWall(Y) * WallRF
                    Next
                Next


                'Flexible diaphragm deformation and restoring Force
                'Due to the one RF is include in the previous part one
                '  therefore the RF here is the diaphragm element forces
                'Flexible diaphragm restoring force is the stiffness times the
                '  deformation cooeffcient
                If SineN > 0 Then
                    ' Diaphragm force is the story matrix (4·SineN square) times the sine
                    ' coordinates. Example with SineN 1 (unit 10), story 2: Cux 16 to 19 go in,
                    ' and the result is added at 26 to 29, which become 16 to 19 after the ground
                    ' block is dropped.
                    TempStiff = Myhouse.GetStStiffnessMatrix(StoryID, SineN)
                    ReDim SDisp(4 * SineN - 1, 0)
                    For I = 0 To 4 * SineN - 1
                        SDisp(I, 0) = Cux(I + (StoryID - 1) * (6 + SineN * 4) + 6, 0)
                    Next
                    STO = FunMultiple(TempStiff, SDisp)
                    For I = 0 To 4 * SineN - 1
                        RestoringForce((StoryID - 1) * (6 + SineN * 4) + I + 12 + 4 * SineN, 0) = _
                            RestoringForce((StoryID - 1) * (6 + SineN * 4) + I + 12 + 4 * SineN, 0) + _
                            STO(I, 0)
                    Next
                End If
            Next

        Else
            'Foundation isolated model

            'Location of the diaphragm
            DiafXmax = Myhouse.Get_DiaphragmXmax(1)
            ' The isolator layer uses story 1's diaphragm bounds, as in AssembleK.
            DiafXmin = Myhouse.Get_DiaphragmXmin(1)
            DiafYmax = Myhouse.Get_DiaphragmYmax(1)
            DiafYmin = Myhouse.Get_DiaphragmYmin(1)

            'Location normalization
            diafLx = DiafXmax - DiafXmin
            diafLy = DiafYmax - DiafYmin


            For FP = 1 To Nfps
                'FPS force
                K_X = BI_FPS(FP - 1).F_X
                K_Y = BI_FPS(FP - 1).F_Y
                K_Z = BI_FPS(FP - 1).F_Z

                'FPS location relative to the isolated layer center of stiffness 
                FPSlocx = Myhouse.getFPSlocx(FP)
                FPSlocy = Myhouse.getFPSlocy(FP)
                wallx = FPSlocx - Myhouse.get_CordX(1)
                wally = FPSlocy - Myhouse.get_CordY(1)

                'Reversed normalization of the location of the FPS within the Isolator system
                NormX = (FPSlocx - DiafXmin) / diafLx
                NormY = (FPSlocy - DiafYmin) / diafLy

                ' Same 5.0 arm as in AssembleK and UpdateFPS.
                Wlength = 5.0#

                '--Unknown Local deformation in X direction of the Isolated layer---------------
                '--UN-knwon local deformation in the local wall-----------------------------------
                ReDim CuWall(2 * StoryDof - 1)
                CuWall(0) = -1
                CuWall(4) = -Wlength / 2
                CuWall(5) = wally

                For Part = 1 To SineN
                    CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                Next
                CuWall(6 + 4 * SineN) = 1
                CuWall(10 + 4 * SineN) = -Wlength / 2
                CuWall(11 + 4 * SineN) = -wally

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                Next
                For Y = 0 To 2 * (6 + SineN * 4) - 1
                    RestoringForce(Y, 0) = RestoringForce(Y, 0) + CuWall(Y) * K_X
                Next

                '------------Unknown in Y direction of the isolated layer
                ReDim CuWall(2 * StoryDof - 1)

                CuWall(1) = -1
                CuWall(3) = Wlength / 2
                CuWall(5) = -wallx
                For Part = 1 To SineN
                    CuWall(5 + Part) = -Sin(Part * PI * NormX)
                Next
                CuWall(7 + 4 * SineN) = 1
                CuWall(9 + 4 * SineN) = Wlength / 2
                CuWall(11 + 4 * SineN) = wallx

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                Next

                For Y = 0 To 2 * (6 + SineN * 4) - 1
                    RestoringForce(Y, 0) = RestoringForce(Y, 0) + CuWall(Y) * K_Y
                Next

                '------------UNknown rotational in the isolated layer
                ReDim CuWall(2 * StoryDof - 1)
                CuWall(2) = -1
                CuWall(3) = -wally
                CuWall(4) = wallx
                'Grid_point_Relative_Shifting_term needs to be estimated******************
                For Part = 1 To SineN
                    CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * NormX)
                    CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * NormY)
                Next

                CuWall(8 + 4 * SineN) = 1
                CuWall(9 + 4 * SineN) = wally
                CuWall(10 + 4 * SineN) = -wallx

                'Assemble the unknow local assembly
                For Part = 1 To SineN
                    CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * NormX)
                    CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * NormY)
                Next
                For Y = 0 To 2 * (6 + SineN * 4) - 1
                    RestoringForce(Y, 0) = RestoringForce(Y, 0) + CuWall(Y) * K_Z
                Next
            Next

            If SineN > 0 Then
                ' Isolator diaphragm forces use story 1's matrix. Cux 6 onward maps to extended
                ' rows 12 + 4·SineN onward, which return to 6 onward after the drop.
                TempStiff = Myhouse.GetStStiffnessMatrix(1, SineN)
                ReDim SDisp(4 * SineN - 1, 0)
                For I = 0 To 4 * SineN - 1
                    SDisp(I, 0) = Cux(I + 6, 0)
                Next
                STO = FunMultiple(TempStiff, SDisp)
                For I = 0 To 4 * SineN - 1
                    RestoringForce(I + 12 + 4 * SineN, 0) = _
                        RestoringForce(I + 12 + 4 * SineN, 0) + STO(I, 0)
                Next
            End If
            ' With isolators, story StoryID occupies extended blocks StoryID and StoryID + 1.
            For StoryID = 1 To Myhouse.story
                'Location of the diaphragm
                DiafXmax = Myhouse.Get_DiaphragmXmax(StoryID)
                DiafXmin = Myhouse.Get_DiaphragmXmin(StoryID)
                DiafYmax = Myhouse.Get_DiaphragmYmax(StoryID)
                DiafYmin = Myhouse.Get_DiaphragmYmin(StoryID)

                'Location normalization
                diafLx = DiafXmax - DiafXmin
                diafLy = DiafYmax - DiafYmin


                'Walls deformation and restoring force
                'Combining deformation
                '-----------------------Not sure the sign of all the deformation and force
                '  and need to be calibration

                For NofWall = 1 To Myhouse.get_WallNo(StoryID)
                    ReDim CuWall(2 * StoryDof - 1)
                    Walllength = Myhouse.getwallHeight(StoryID, 1)
                    WallID = IndexCompact(StoryID, NofWall)

                    'Put local deformation as input and call back the restoring force
                    'Then assemble them together
                    WallRF = Element(WallID).CurrentF()

                    'Location of each individual wall, location measured from the centroid
                    GrountMinH = Myhouse.getwalllocy(StoryID, NofWall)
                    GrountMinf = Myhouse.getwalllocx(StoryID, NofWall)
                    distancey = GrountMinH - Myhouse.get_CordY(StoryID)
                    distancex = GrountMinf - Myhouse.get_CordX(StoryID)

                    'Normalized  location
                    NormX = (GrountMinf - DiafXmin) / diafLx
                    NormY = (GrountMinH - DiafYmin) / diafLy

                    'Local coordination matrix
                    'The deformation of each local coordination system is small
                    '  therefore Cordinate matrix can be combined into the global
                    '  coordinate before the rotational DOF
                    If Myhouse.getwalldirection(StoryID, NofWall) = 1 Then
                        'vertical wall in the local direction denote by number 1

                        CuWall(0) = -1
                        CuWall(4) = -Walllength / 2
                        CuWall(5) = distancey

                        For Part = 1 To SineN
                            CuWall(5 + SineN + Part) = -Sin(Part * PI * NormY)
                        Next
                        CuWall(6 + 4 * SineN) = 1
                        CuWall(10 + 4 * SineN) = -Walllength / 2
                        CuWall(11 + 4 * SineN) = -distancey
                        For Part = 1 To SineN
                            CuWall(11 + 5 * SineN + Part) = Sin(Part * PI * NormY)
                        Next

                    Else
                        'Wall is in Y direction in the local coordinate system
                        CuWall(1) = -1
                        CuWall(3) = Walllength / 2
                        CuWall(5) = -distancex
                        For Part = 1 To SineN
                            CuWall(5 + Part) = -Sin(Part * PI * NormX)
                        Next
                        CuWall(7 + 4 * SineN) = 1
                        CuWall(9 + 4 * SineN) = Walllength / 2
                        CuWall(11 + 4 * SineN) = distancex

                        For Part = 1 To SineN
                            CuWall(11 + 4 * SineN + Part) = Sin(Part * PI * NormX)
                        Next
                    End If
                    For Y = 0 To 2 * (6 + SineN * 4) - 1
                        RestoringForce(StoryID * (6 + SineN * 4) + Y, 0) = _
                        RestoringForce(StoryID * (6 + SineN * 4) + Y, 0) + CuWall(Y) * WallRF
                    Next
                Next

                For HoldID = 1 To Myhouse.get_HoldNo(StoryID)
                    ReDim CuWall(2 * StoryDof - 1)
                    Walllength = Myhouse.getwallHeight(StoryID, 1)
                    WallID = IndexCompactV(StoryID, HoldID)

                    'Put local deformation as input and call back the restoring force
                    'Then assemble them together
                    WallRF = VElement(WallID).CurrentF()

                    'Location of each individual wall, location measured from the centroid
                    GrountMinf = Myhouse.get_HoldLocX(StoryID, HoldID)
                    GrountMinH = Myhouse.get_HoldLocY(StoryID, HoldID)
                    distancey = GrountMinH - Myhouse.get_CordY(StoryID)
                    distancex = GrountMinf - Myhouse.get_CordX(StoryID)

                    'Normalized  location
                    NormX = (GrountMinf - DiafXmin) / diafLx
                    NormY = (GrountMinH - DiafYmin) / diafLy

                    'Local coordination matrix
                    'The deformation of each local coordination system is small
                    '  therefore Cordinate matrix can be combined into the global
                    '  coordinate before the rotational DOF
                    CuWall(2) = -1
                    CuWall(3) = -distancey
                    CuWall(4) = distancex

                    For Part = 1 To SineN
                        CuWall(5 + 2 * SineN + Part) = -Sin(Part * PI * NormX)
                        CuWall(5 + 3 * SineN + Part) = -Sin(Part * PI * NormY)
                    Next
                    CuWall(8 + 4 * SineN) = 1
                    CuWall(9 + 4 * SineN) = distancey
                    CuWall(10 + 4 * SineN) = -distancex

                    For Part = 1 To SineN
                        CuWall(11 + 6 * SineN + Part) = Sin(Part * PI * NormX)
                        CuWall(11 + 7 * SineN + Part) = Sin(Part * PI * NormY)
                    Next


                    For Y = 0 To 2 * (6 + SineN * 4) - 1
                        RestoringForce(StoryID * (6 + SineN * 4) + Y, 0) = _
                            RestoringForce(StoryID * (6 + SineN * 4) + Y, 0) + CuWall(Y) * WallRF
                    Next
                Next


                'Flexible diaphragm deformation and restoring Force
                'Due to the one RF is include in the previous part one
                '  therefore the RF here is the diaphragm element forces
                'Flexible diaphragm restoring force is the stiffness times the
                '  deformation cooeffcient
                If SineN > 0 Then
                    TempStiff = Myhouse.GetStStiffnessMatrix(StoryID, SineN)
                    ReDim SDisp(4 * SineN - 1, 0)
                    For I = 0 To 4 * SineN - 1
                        SDisp(I, 0) = Cux(I + StoryID * (6 + SineN * 4) + 6, 0)
                    Next
                    STO = FunMultiple(TempStiff, SDisp)
                    For I = 0 To 4 * SineN - 1
                        RestoringForce(StoryID * (6 + SineN * 4) + I + 12 + 4 * SineN, 0) = _
                            RestoringForce(StoryID * (6 + SineN * 4) + I + 12 + 4 * SineN, 0) + _
                            STO(I, 0)
                    Next
                End If
            Next
        End If


        'RestoringForce
        Dim ResultF(,) As Single
        ' Dropping the first StoryDof entries removes the ground block, so ResultF lines up with K
        ' and M.
        ReDim ResultF(TotalDof, 0)
        For I = 0 To TotalDof
            'Bias input need to be user's defined
            ResultF(I, 0) = RestoringForce(StoryDof + I, 0)
        Next
        AssembleF = ResultF

    End Function
    ''' <summary>
    ''' Integrates the model through ground accelerations ax, ay and az, each sampled at Dta from
    ''' index 0, using substep linear-interpolated substeps per record interval. Results are
    ''' appended after any earlier call, starting from the stored Past state and element states.
    ''' Dratio sets C, Pbar shows progress per interval, and WriteElement controls whether element
    ''' histories are recorded.
    ''' </summary>
    Public Sub AnalysisNB(ByVal ax() As Single, ByVal ay() As Single, ByVal az() As Single, _
        ByVal Dta As Single, ByVal Dratio As Single, _
        ByVal substep As Integer, ByRef Pbar As Windows.Forms.ProgressBar, ByVal WriteElement As Boolean)
        'Step 1. Use subroutine 'LinearSolverCalculate to get the story drift and velocity at
        '        each time step based on the assembly stiffness matrix, mass matrix and the right
        '        hand toward external force vector.
        '        Step 2. Use subroutine 'FunMultipleCalculate to create the active stiffness, in step 2.
        '        Write the diaphragm deformation matrix[Tx]/[Ty] which match the definition of
        '        the perparent stage matrix ahead.
        '        Step 3. Choose the right equation to calculate the global stiffness matrix based on the
        '        relative location between global center of stiffness.
        '        Step 6. Left deformation is the spring local deformation.
        '        Change the local spring stiffness into the global spring stiffness based on the
        '        spring direction relatively.
        '        Step 7. Assembled the global stiffness matrix based on the assembled engineering
        '        matrix operation.
        '        Step 8. Use SUBROUTINE 'LinearSolverCalculate to calculate the story drift based on
        '        the global assembled stiffness matrix and the desired input external load vector.

        '        At the substep time stamp:
        '        Step 1. Calculate the spring local deformation based on the method show in step 2.
        '        The spring effective stiffness is calculated by the method according to hysteric model
        '        Step 2. Convert the local element deformation into global spring deformation and sends
        '        the effective stiffness to the convert matrix to deal with element direction change.
        '        Step 3. DO the same of step 3 in assembly stiffness matrix step.
        '        Step 4. DO the same of step 6 in assembly stiffness matrix step.
        '        Step 4. Assembly the global effective stiffness matrix based on the Alpha method equation
        '        Step 8. Compute the global displacement using the SUBROUTINE 'LinearSolverCalculate

        '    Final, at the right hand side, define the global displacement; Within this
        '    subroutine define the global velocity, acceleration and right hand side toward
        '    line searching method.
        '    Input:     SUBROUTINE LinearSolverCalculate
        '               SUBROUTINE FunMultipleCalculate
        Dim TotalDof As Integer

        Dim i As Integer
        Dim j As Integer

        Dim a0 As Single
        Dim a1 As Single
        Dim a2 As Single

        ' Example: Dta 0.02 with 4 substeps gives DeltaT 0.005.
        EQdt = Dta
        DeltaT = Dta / substep

        Dim current_deltap(,) As Single
        Dim current_leftdeltap(,) As Single
        Dim Alpha As Single

        Dim velocity(,) As Single
        Dim acceleration(,) As Single
        Dim k_eff(,) As Single
        Dim leftcurrentDp(,) As Single
        Dim current_deltapre(,) As Single
        Dim current_up_acce(,) As Single
        Dim delta_p(,) As Single

        Dim a, b, cc As Integer

        Dim TempRF(,) As Single
        Dim tmptotalwallno As Integer
        Dim temp1(,) As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim z2 As Single
        Dim totalwallDof As Integer
        Dim Totala1 As Single

        Dim time_repeat As Integer

        Dim temp2(,) As Single
        Dim tmpAa(,) As Single
        Dim tmpAv(,) As Single
        Dim tmpAc(,) As Single
        Dim tmpAr(,) As Single
        Dim TmpAcc() As Single
        Dim TmpAvel() As Single
        Dim Tmpadd() As Single

        Dim Tmpx As Integer
        Dim THOLD As Integer

        ' THOLD is the number of DOF blocks: one per story, plus the isolator layer.
        If Nfps = 0 Then
            THOLD = Nstory
        Else
            THOLD = Nstory + 1
        End If

        ' One record column per interval from index 1; ay and az must be at least as long as ax.
        time_repeat = UBound(ax)
        Pbar.Minimum = 0
        Pbar.Maximum = time_repeat
        Pbar.Value = 0

        ' ReDim Preserve in VB can only change the last bound, so THOLD·Tmpx must still equal the
        ' size set by Initialize; changing SineN or the isolator state since then raises an error
        ' here.
        RecLength = RecLength + time_repeat
        Tmpx = 6 + 4 * SineN
        ReDim Preserve DofX(THOLD * Tmpx - 1, RecLength)
        ReDim Preserve DofV(THOLD * Tmpx - 1, RecLength)
        ReDim Preserve DofA(THOLD * Tmpx - 1, RecLength)
        ReDim Preserve DofF(THOLD * Tmpx - 1, RecLength)
        ' With Alpha = 1/4 the factor (1 - 1/(4·Alpha)) is zero, so temp2 reduces to 2M, a1 to 2
        ' and a2 to 0.
        Alpha = 1.0 / 4.0

        ' M and K must exist before AssembleC, which reads both.
        Call AssembleM()
        Call AssembleK()
        Call AssembleC(Dratio)
        ReDim k_eff(Tmpx * THOLD - 1, Tmpx * THOLD - 1)
        ReDim temp2(Tmpx * THOLD - 1, Tmpx * THOLD - 1)
        ReDim tmpAa(Tmpx * THOLD - 1, Tmpx * THOLD - 1)
        ReDim tmpAv(Tmpx * THOLD - 1, Tmpx * THOLD - 1)

        ReDim leftcurrentDp(Tmpx * THOLD - 1, 0)
        ReDim current_deltapre(Tmpx * THOLD - 1, 0)
        ReDim current_up_acce(Tmpx * THOLD - 1, 0)
        ReDim TempRF(Tmpx * THOLD - 1, 0)
        ReDim current_deltap(Tmpx * THOLD - 1, 0)
        ReDim current_leftdeltap(Tmpx * THOLD - 1, 0)
        ReDim velocity(Tmpx * THOLD - 1, 0)
        ReDim acceleration(Tmpx * THOLD - 1, 0)
        ReDim delta_p(Tmpx * THOLD - 1, 0)

        For I = 0 To Tmpx * THOLD - 1
            For J = 0 To Tmpx * THOLD - 1
                ' tmpAa is the effective mass-damping stiffness added to K, while tmpAv and temp2
                ' carry previous velocity and acceleration into the right-hand side.
                tmpAa(I, J) = M(I, J) / Alpha / DeltaT / DeltaT + C(I, J) / 2 / Alpha / DeltaT
                tmpAv(I, J) = M(I, J) / Alpha / DeltaT + C(I, J) / 2 / Alpha
                temp2(I, J) = M(I, J) / 2 / Alpha - C(I, J) * DeltaT * (1 - 1 / Alpha / 4)
            Next
        Next

        ' Example: DeltaT 0.005 gives a0 = 1/(2·0.25·0.005) = 400.
        a0 = 1 / 2 / Alpha / DeltaT
        a1 = 1 / Alpha / 2
        a2 = DeltaT * (1 - 1 / Alpha / 4)

        ReDim TmpAcc(substep)
        ReDim TmpAvel(substep)
        ReDim Tmpadd(substep)

        GroundAxMax = 0
        GroundAyMax = 0
        GroundAzMax = 0

        TotalDof = UBound(M)
        ReDim temp1(TotalDof, 0)


        Dim num As Integer

        ' Window length in records. Example: AveragingT 0.2 with Dta 0.02 gives 1 + 10 = 11.
        num = CInt(1 + Fix(AveragingT / EQdt))

        For i1 = 1 To UBound(ax)

            GroundAxMax = Math.Max(GroundAxMax, Math.Abs(ax(i1)))
            GroundAyMax = Math.Max(GroundAyMax, Math.Abs(ay(i1)))
            GroundAzMax = Math.Max(GroundAzMax, Math.Abs(az(i1)))

            Pbar.Value = i1
            Pbar.Refresh()

            ' Linear interpolation between records. Example: 4 substeps from 0 to 0.2 give 0,
            ' 0.05, 0.1, 0.15, 0.2.
            For j = 0 To substep
                TmpAcc(j) = ax(i1 - 1) + ((ax(i1) - ax(i1 - 1)) * j * DeltaT / Dta)
                TmpAvel(j) = ay(i1 - 1) + ((ay(i1) - ay(i1 - 1)) * j * DeltaT / Dta)
                Tmpadd(j) = az(i1 - 1) + ((az(i1) - az(i1 - 1)) * j * DeltaT / Dta)
            Next

            For i = 0 To substep - 1
                x2 = TmpAcc(i + 1) - TmpAcc(i)
                y2 = TmpAvel(i + 1) - TmpAvel(i)
                z2 = Tmpadd(i + 1) - Tmpadd(i)
                ReDim tmpAc(Tmpx * THOLD - 1, 0)
                ReDim tmpAr(Tmpx * THOLD - 1, 0)
                ' Ground acceleration is applied to the three translations of every block, the
                ' isolator block included, with zeros elsewhere.
                For j = 1 To THOLD ' Number of stories
                    tmpAc(Tmpx * (j - 1), 0) = TmpAcc(i + 1)
                    tmpAc(Tmpx * (j - 1) + 1, 0) = TmpAvel(i + 1)
                    tmpAc(Tmpx * (j - 1) + 2, 0) = Tmpadd(i + 1)
                    tmpAr(Tmpx * (j - 1), 0) = x2
                    tmpAr(Tmpx * (j - 1) + 1, 0) = y2
                    tmpAr(Tmpx * (j - 1) + 2, 0) = z2
                Next
                ' Load is M times ground acceleration; only its change since the previous substep
                ' drives the incremental solve.
                current_deltapre = FunMultiple(M, tmpAc)
                For a = 0 To Tmpx * THOLD - 1
                    current_deltap(a, 0) = current_deltapre(a, 0) - leftcurrentDp(a, 0)
                Next
                ' Increments are discarded for every substep of the first interval, while
                ' leftcurrentDp is still updated so the next interval starts from the latest load.
                If i1 = 1 Then
                    current_deltap = New Single(Tmpx * THOLD - 1, 0) {}
                End If
                For a = 0 To Tmpx * THOLD - 1
                    leftcurrentDp(a, 0) = current_deltapre(a, 0)
                Next
                ' k_eff is rebuilt each substep because AssembleK updates K at the end of every
                ' substep.
                For b = 0 To Tmpx * THOLD - 1
                    For cc = 0 To Tmpx * THOLD - 1
                        k_eff(b, cc) = K(b, cc) + tmpAa(b, cc)
                    Next
                Next
                ' Effective load increment: the load change plus tmpAv·v plus temp2·a from the
                ' previous substep.
                current_leftdeltap = FunMultiple(tmpAv, PastV)
                For a = 0 To Tmpx * THOLD - 1
                    current_up_acce(a, 0) = current_deltap(a, 0) + current_leftdeltap(a, 0)
                Next
                current_leftdeltap = FunMultiple(temp2, PastA)
                For a = 0 To Tmpx * THOLD - 1
                    current_deltap(a, 0) = current_up_acce(a, 0) + current_leftdeltap(a, 0)
                Next

                '-------------delta_p(22*x2 matrix)-----------
                velocity = FunLinearSolver(THOLD * Tmpx, k_eff, current_deltap)
                If velocity Is Nothing Then
                    velocity = New Single(Tmpx * THOLD - 1, 0) {}
                End If
                For a = 0 To Tmpx * THOLD - 1
                    ' "acceleration" holds the velocity increment, a0·Δu - a1·v + a2·a. Example:
                    ' Δu 0.001, a0 400, v 0.1 gives 0.4 - 0.2 = 0.2.
                    acceleration(a, 0) = a0 * velocity(a, 0) - a1 * PastV(a, 0) + a2 * PastA(a, 0)
                Next
                For a = 0 To Tmpx * THOLD - 1
                    CurrentX(a, 0) = PastX(a, 0) + velocity(a, 0)
                    CurrentV(a, 0) = PastV(a, 0) + acceleration(a, 0)
                Next


                ' Elements must take the new deformation before AssembleF reads their forces.
                Call UpdateSpring(CurrentX, CurrentV)
                Call UpdateVSpring(CurrentX, CurrentV)
                If Nfps > 0 Then
                    Call UpdateFPS(CurrentX, CurrentV)
                End If

                CurrentRF = AssembleF(CurrentX)

                ' Acceleration comes from equilibrium, M·a = M·ag - F - C·v, rather than from the
                ' increment formula.
                For a = 0 To Tmpx * THOLD - 1
                    current_up_acce(a, 0) = current_deltapre(a, 0) - CurrentRF(a, 0)
                Next

                current_leftdeltap = FunMultiple(C, CurrentV)
                For a = 0 To Tmpx * THOLD - 1
                    delta_p(a, 0) = current_up_acce(a, 0) - current_leftdeltap(a, 0)
                Next
                CurrentA = FunLinearSolver(Tmpx * THOLD, M, delta_p)
                If CurrentA Is Nothing Then
                    CurrentA = New Single(Tmpx * THOLD - 1, 0) {}
                End If
                ' K now reflects the springs' new tangent stiffness for the next substep.
                AssembleK()
                ' The end state becomes the start of the next substep and of the next AnalysisNB
                ' call.
                For a = 0 To Tmpx * THOLD - 1
                    PastX(a, 0) = CurrentX(a, 0)
                    PastV(a, 0) = CurrentV(a, 0)
                    PastA(a, 0) = CurrentA(a, 0)
                    PastRF(a, 0) = CurrentRF(a, 0)
                    PastStF(a, 0) = CurrentStF(a, 0)
                Next
            Next

            ' Story forces are built after the substeps: each block's six rigid forces gain the
            ' sum of all blocks above. Example: Fx of 5, 3 and 2 in blocks 0 to 2 become 10, 5 and
            ' 2.
            For a = 0 To THOLD * Tmpx - 1
                CurrentStF(a, 0) = CurrentRF(a, 0)
            Next

            For a = THOLD - 2 To 0 Step -1
                CurrentStF(a * Tmpx, 0) = CurrentStF(a * Tmpx, 0) + CurrentStF((a + 1) * Tmpx, 0)
                CurrentStF(a * Tmpx + 1, 0) = CurrentStF(a * Tmpx + 1, 0) + CurrentStF((a + 1) * Tmpx + 1, 0)
                CurrentStF(a * Tmpx + 2, 0) = CurrentStF(a * Tmpx + 2, 0) + CurrentStF((a + 1) * Tmpx + 2, 0)
                CurrentStF(a * Tmpx + 3, 0) = CurrentStF(a * Tmpx + 3, 0) + CurrentStF((a + 1) * Tmpx + 3, 0)
                CurrentStF(a * Tmpx + 4, 0) = CurrentStF(a * Tmpx + 4, 0) + CurrentStF((a + 1) * Tmpx + 4, 0)
                CurrentStF(a * Tmpx + 5, 0) = CurrentStF(a * Tmpx + 5, 0) + CurrentStF((a + 1) * Tmpx + 5, 0)
            Next

            ' Column RecLength - time_repeat + i1 continues after earlier calls. Example: a second
            ' call of 1000 intervals writes columns 1001 to 2000.
            For a = 0 To THOLD * Tmpx - 1

                DofX(a, RecLength - time_repeat + (i1)) = CurrentX(a, 0)
                DofV(a, RecLength - time_repeat + (i1)) = CurrentV(a, 0)
                ' tmpAc still holds the last substep's ground acceleration, which equals ax(i1),
                ' so the recorded value is relative to the ground at the record time.
                DofA(a, RecLength - time_repeat + (i1)) = (CurrentA(a, 0) - tmpAc(a, 0))
                DofF(a, RecLength - time_repeat + (i1)) = CurrentStF(a, 0)

                ' temp1 is a moving sum: once more than num records exist, the value num records
                ' back is subtracted, leaving the last num values. It is divided by num even while
                ' fewer are summed.
                temp1(a, 0) = temp1(a, 0) + (CurrentA(a, 0) - tmpAc(a, 0))

                'This "currentA" is a global DOF based on the number order assembly
                If i1 > num Then
                    'If the number order assignment is changed this should be revised.
                    '-temp1 is an array holds the total sum of the acceleration within the time interval'
                    Totala1 = -DofA(a, RecLength - time_repeat + (i1 - num))
                    temp1(a, 0) = temp1(a, 0) + Totala1

                End If
                MaxX(a, 0) = Math.Max(MaxX(a, 0), CurrentX(a, 0))
                MinX(a, 0) = Math.Min(MinX(a, 0), CurrentX(a, 0))

                ' The first block's drift is its displacement; later blocks use the difference
                ' from the block below.
                If a <= Tmpx - 1 Then
                    MaxDx(a, 0) = MaxX(a, 0)
                    MinDx(a, 0) = MinX(a, 0)
                Else
                    MaxDx(a, 0) = Math.Max(MaxDx(a, 0), CurrentX(a, 0) - CurrentX(a - Tmpx, 0))
                    MinDx(a, 0) = Math.Min(MinDx(a, 0), CurrentX(a, 0) - CurrentX(a - Tmpx, 0))
                End If

                MaxF(a, 0) = Math.Max(MaxF(a, 0), CurrentStF(a, 0))
                MinF(a, 0) = Math.Min(MinF(a, 0), CurrentStF(a, 0))

                MaxV(a, 0) = Math.Max(MaxV(a, 0), CurrentV(a, 0))
                MinV(a, 0) = Math.Min(MinV(a, 0), CurrentV(a, 0))

                MaxA(a, 0) = Math.Max(CurrentA(a, 0), MaxA(a, 0))
                MinA(a, 0) = Math.Min(MinA(a, 0), CurrentA(a, 0))

                MavA(a, 0) = Math.Max(MavA(a, 0), Math.Abs(temp1(a, 0)) / num)

            Next

            'Current response at the end of the time interval
            If WriteElement Then
                Call UpdateVXF()
                Call UpdateAK(CurrentA)
                Call WriteVSpring()
                If Nfps > 0 Then Call WriteFPS()
            End If
        Next

        ' New columns get times one Dta apart after the last existing time. Example: from 0 with
        ' Dta 0.02, columns 1 to 3 get 0.02, 0.04 and 0.06.
        tmptotalwallno = UBound(TheTime)
        totalwallDof = UBound(DofX, 2)
        ReDim Preserve TheTime(totalwallDof)

        For i = tmptotalwallno + 1 To totalwallDof
            TheTime(i) = TheTime(i - 1) + Dta
        Next

    End Sub
    ''' <summary>
    ''' Appends each hold-down's current deformation and force to its own history; AnalysisNB calls
    ''' it once per record interval when WriteElement is set.
    ''' </summary>
    Private Sub WriteVSpring()
        Dim Nwall, N1 As Integer

        For Count1 = 1 To Myhouse.story
            For Nwall = 1 To Myhouse.get_HoldNo(Count1)
                N1 = IndexCompactV(Count1, Nwall)
                VElement(N1).UpdateX(VElement(N1).CurrentX)
                VElement(N1).UpdateF(VElement(N1).CurrentF)
            Next
        Next
    End Sub
    ''' <summary>
    ''' For each story, gathers the DOF of the level below and of this level into one 2-block
    ''' vector, then gives each hold-down its vertical deformation and rate as the dot product with
    ''' the same coefficients AssembleK uses. The results go to the element's Update with the
    ''' substep size.
    ''' </summary>
    Private Sub UpdateVSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        'A new subroutine is added 10/20/2004 to solve the two stage oprational
        'problems

        Dim GrountMinf, GrountMinH, WallHeight As Single
        Dim DiafXmax, DiafXmin, DiafYmax, DiafYmin As Single
        Dim diafLx, diafLy As Single

        'Change in P(Local displacement and local velocity)
        Dim tempwalldisp1(,) As Single
        Dim tempwalldisp2 As Single
        Dim tempwallvel1(,) As Single
        Dim tempwallvel2 As Single
        Dim HoldId As Integer
        Dim WallIDv As Integer

        Dim distancex, distancey As Single
        Dim NormX, NormY As Single
        Dim coorX, coorY As Single

        'Change in P(Local displacement and local velocity)
        Dim TotalDofN As Integer
        Dim UnitDof As Integer


        UnitDof = 6 + SineN * 4

        'One is the loacl spring deformation
        'Last one is the deformation when the first one is the "after" side
        '---Based on the assumed spring primary deformation is 0---

        '---B matrix * GU + CU,V zero point change just stroke one step
        For Counter = 1 To Myhouse.story
            ReDim tempwalldisp1(2 * UnitDof - 1, 0)
            ReDim tempwallvel1(2 * UnitDof - 1, 0)
            ' Without isolators story Counter uses CuX blocks Counter - 2 and Counter - 1.
            ' Example: story 3 with unit 6 takes 6 to 17. For story 1 the lower half stays zero
            ' because the ground has no DOF; with isolators every story shifts one block up.
            If Counter > 1 Then
                If Nfps = 0 Then
                    For TotalDofN = (Counter - 2) * UnitDof To Counter * UnitDof - 1
                        tempwalldisp1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuV(TotalDofN, 0)
                    Next
                Else
                    For TotalDofN = (Counter - 2) * UnitDof To Counter * UnitDof - 1
                        tempwalldisp1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuX(TotalDofN + UnitDof, 0)
                        tempwallvel1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuV(TotalDofN + UnitDof, 0)
                    Next
                End If

            Else
                If Nfps = 0 Then
                    For TotalDofN = 0 To UnitDof - 1
                        tempwalldisp1(TotalDofN + UnitDof, 0) = CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN + UnitDof, 0) = CuV(TotalDofN, 0)
                    Next
                Else
                    For TotalDofN = 0 To 2 * UnitDof - 1
                        tempwalldisp1(TotalDofN, 0) = CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN, 0) = CuV(TotalDofN, 0)
                    Next
                End If
            End If

            '(1)Check the fault location for the first story.
            '(2)Collect local spring deformation.
            '(3)Calculate deformation function.
            '(4)Compress twice the original length.
            '(5)Using transformative matrix to calculate Global stiffness.
            '(6)Assemble the global stiffness using standard "add to" method.

            WallHeight = Myhouse.getwallHeight(Counter, 1)
            coorX = Myhouse.get_CordX(Counter)
            coorY = Myhouse.get_CordY(Counter)
            DiafXmax = Myhouse.Get_DiaphragmXmax(Counter)
            DiafXmin = Myhouse.Get_DiaphragmXmin(Counter)
            DiafYmax = Myhouse.Get_DiaphragmYmax(Counter)
            DiafYmin = Myhouse.Get_DiaphragmYmin(Counter)

            diafLx = DiafXmax - DiafXmin
            diafLy = DiafYmax - DiafYmin
            For HoldId = 1 To Myhouse.get_HoldNo(Counter)
                WallIDv = IndexCompactV(Counter, HoldId)
                GrountMinf = Myhouse.get_HoldLocX(Counter, HoldId)
                GrountMinH = Myhouse.get_HoldLocY(Counter, HoldId)
                distancex = GrountMinf - coorX
                distancey = GrountMinH - coorY

                NormX = (GrountMinf - DiafXmin) / diafLx
                NormY = (GrountMinH - DiafYmin) / diafLy
                ' Vertical deformation: relative Z translation plus rotations 3 and 4 times the
                ' plan arms, with signs matching the hold-down coefficients in AssembleK.
                tempwalldisp2 = -tempwalldisp1(2, 0) - _
                tempwalldisp1(3, 0) * distancey + _
                tempwalldisp1(4, 0) * distancex + _
                tempwalldisp1(UnitDof + 2, 0) + _
                tempwalldisp1(UnitDof + 3, 0) * distancey - _
                tempwalldisp1(UnitDof + 4, 0) * distancex

                ' Sine groups three and four add the difference between upper and lower diaphragm
                ' terms at the hold-down's position.
                For Part = 1 To SineN
                    tempwalldisp2 = tempwalldisp2 + _
                    ((tempwalldisp1(11 + 6 * SineN + Part, 0) - _
                    tempwalldisp1(5 + 2 * SineN + Part, 0)) * _
                    Sin(Part * PI * NormX) + _
                    (tempwalldisp1(11 + 7 * SineN + Part, 0) - _
                    tempwalldisp1(5 + 3 * SineN + Part, 0)) * _
                    Sin(Part * PI * NormY))
                Next

                tempwallvel2 = -tempwallvel1(2, 0) - _
                tempwallvel1(3, 0) * distancey + _
                tempwallvel1(4, 0) * distancex + _
                tempwallvel1(UnitDof + 2, 0) + _
                tempwallvel1(UnitDof + 3, 0) * distancey - _
                tempwallvel1(UnitDof + 4, 0) * distancex

                For Part = 1 To SineN
                    tempwallvel2 = tempwallvel2 + _
                        ((tempwallvel1(11 + 6 * SineN + Part, 0) - _
                        tempwallvel1(5 + 2 * SineN + Part, 0)) * Sin(Part * PI * NormX) + _
                        (tempwallvel1(11 + 7 * SineN + Part, 0) - _
                        tempwallvel1(5 + 3 * SineN + Part, 0)) * _
                        Sin(Part * PI * NormY))
                Next
                ' The element receives deformation, rate and DeltaT, and its state is read back
                ' later through CurrentF and CurrentK.
                VElement(WallIDv).Update(tempwalldisp2, tempwallvel2, DeltaT)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same gathering as UpdateVSpring, but for walls: each wall's deformation along its own
    ''' direction is the dot product of the two-level vector with the wall coefficients from
    ''' AssembleK, and it is passed with its rate to the element's Update.
    ''' </summary>
    Private Sub UpdateSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        'A new subroutine is added 10/20/2004 to solve the two stage oprational
        'problems

        Dim GrountMinf, GrountMinH, WallHeight As Single
        Dim DiafXmax, DiafXmin, DiafYmax, DiafYmin As Single
        Dim diafLx, diafLy As Single

        'Change in P(Local displacement and local velocity)
        Dim tempwalldisp1(,) As Single
        Dim tempwalldisp2 As Single
        Dim tempwallvel1(,) As Single
        Dim tempwallvel2 As Single
        Dim WallId As Integer
        Dim WallIDv As Integer

        Dim distancex, distancey As Single
        Dim NormX, NormY As Single
        Dim coorX, coorY As Single

        'Change in P(Local displacement and local velocity)
        Dim TotalDofN As Integer
        Dim UnitDof As Integer


        UnitDof = 6 + SineN * 4

        'One is the loacl spring deformation
        'Last one is the deformation when the first one is the "after" side
        '---Based on the assumed spring primary deformation is 0---

        '---B matrix * GU + CU,V zero point change just stroke one step
        For Counter = 1 To Myhouse.story
            ReDim tempwalldisp1(2 * UnitDof - 1, 0)
            ReDim tempwallvel1(2 * UnitDof - 1, 0)
            If Counter > 1 Then
                If Nfps = 0 Then
                    For TotalDofN = (Counter - 2) * UnitDof To Counter * UnitDof - 1
                        tempwalldisp1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuV(TotalDofN, 0)
                    Next
                Else
                    For TotalDofN = (Counter - 2) * UnitDof To Counter * UnitDof - 1
                        tempwalldisp1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuX(TotalDofN + UnitDof, 0)
                        tempwallvel1(TotalDofN - (Counter - 2) * UnitDof, 0) = _
                            CuV(TotalDofN + UnitDof, 0)
                    Next
                End If
            Else
                If Nfps = 0 Then
                    For TotalDofN = 0 To UnitDof - 1
                        tempwalldisp1(TotalDofN + UnitDof, 0) = CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN + UnitDof, 0) = CuV(TotalDofN, 0)
                    Next
                Else
                    For TotalDofN = 0 To 2 * UnitDof - 1
                        tempwalldisp1(TotalDofN, 0) = CuX(TotalDofN, 0)
                        tempwallvel1(TotalDofN, 0) = CuV(TotalDofN, 0)
                    Next
                End If
            End If
            WallHeight = Myhouse.getwallHeight(Counter, 1)
            coorX = Myhouse.get_CordX(Counter)
            coorY = Myhouse.get_CordY(Counter)
            DiafXmax = Myhouse.Get_DiaphragmXmax(Counter)
            DiafXmin = Myhouse.Get_DiaphragmXmin(Counter)
            DiafYmax = Myhouse.Get_DiaphragmYmax(Counter)
            DiafYmin = Myhouse.Get_DiaphragmYmin(Counter)

            diafLx = DiafXmax - DiafXmin
            diafLy = DiafYmax - DiafYmin

            'Use Dintinguish deformation to match the z/trans
            'Morever substracting the baseline.

            For WallId = 1 To Myhouse.get_WallNo(Counter)
                WallIDv = IndexCompact(Counter, WallId)
                GrountMinH = Myhouse.getwalllocy(Counter, WallId)
                GrountMinf = Myhouse.getwalllocx(Counter, WallId)
                distancey = GrountMinH - coorY
                distancex = GrountMinf - coorX

                NormX = (GrountMinf - DiafXmin) / diafLx
                NormY = (GrountMinH - DiafYmin) / diafLy
                If Myhouse.getwalldirection(Counter, WallId) = 1 Then

                    ' Direction 1 walls: relative X translation, rotation 4 times half the height,
                    ' rotation 5 times the Y arm, and the second sine group.
                    tempwalldisp2 = -tempwalldisp1(0, 0) - _
                    tempwalldisp1(4, 0) * WallHeight / 2 + _
                    tempwalldisp1(5, 0) * distancey + _
                    tempwalldisp1(UnitDof, 0) - _
                    tempwalldisp1(UnitDof + 4, 0) * WallHeight / 2 - _
                    tempwalldisp1(UnitDof + 5, 0) * distancey

                    For Part = 1 To SineN
                        tempwalldisp2 = tempwalldisp2 + _
                        ((tempwalldisp1(11 + 5 * SineN + Part, 0) - _
                        tempwalldisp1(5 + SineN + Part, 0)) * _
                        Sin(Part * PI * NormY))
                    Next

                    tempwallvel2 = -tempwallvel1(0, 0) - _
                    tempwallvel1(4, 0) * WallHeight / 2 + _
                    tempwallvel1(5, 0) * distancey + _
                    tempwallvel1(UnitDof, 0) - _
                    tempwallvel1(UnitDof + 4, 0) * WallHeight / 2 - _
                    tempwallvel1(UnitDof + 5, 0) * distancey

                    For Part = 1 To SineN
                        tempwallvel2 = tempwallvel2 + _
                        ((tempwallvel1(11 + 5 * SineN + Part, 0) - _
                        tempwallvel1(5 + SineN + Part, 0)) * _
                        Sin(Part * PI * NormY))
                    Next
                    Element(WallIDv).Update(tempwalldisp2, tempwallvel2, DeltaT)

                Else
                    ' Other walls: relative Y translation, rotation 3 times half the height,
                    ' rotation 5 times the X arm, and the first sine group.
                    tempwalldisp2 = -tempwalldisp1(1, 0) + _
                    tempwalldisp1(3, 0) * WallHeight / 2 - _
                    tempwalldisp1(5, 0) * distancex + _
                        tempwalldisp1(UnitDof + 1, 0) + _
                    tempwalldisp1(UnitDof + 3, 0) * WallHeight / 2 + _
                    tempwalldisp1(UnitDof + 5, 0) * distancex

                    For Part = 1 To SineN
                        tempwalldisp2 = tempwalldisp2 + _
                        ((tempwalldisp1(11 + 4 * SineN + Part, 0) - _
                        tempwalldisp1(5 + Part, 0)) * _
                        Sin(Part * PI * NormX))
                    Next

                    tempwallvel2 = -tempwallvel1(1, 0) + _
                    tempwallvel1(3, 0) * WallHeight / 2 - _
                    tempwallvel1(5, 0) * distancex + _
                            tempwallvel1(UnitDof + 1, 0) + _
                    tempwallvel1(UnitDof + 3, 0) * WallHeight / 2 + _
                    tempwallvel1(UnitDof + 5, 0) * distancex

                    For Part = 1 To SineN
                        tempwallvel2 = tempwallvel2 + _
                        ((tempwallvel1(11 + 4 * SineN + Part, 0) - _
                        tempwallvel1(5 + Part, 0)) * _
                        Sin(Part * PI * NormX))
                    Next
                    Element(WallIDv).Update(tempwalldisp2, tempwallvel2, DeltaT)

                End If
            Next

        Next

    End Sub
    ''' <summary>
    ''' Appends each wall's current deformation, rate and force to its history, once per record
    ''' interval when WriteElement is set.
    ''' </summary>
    Private Sub UpdateVXF()
        Dim I, J, K As Integer
        For I = 1 To Myhouse.story
            For J = 1 To Myhouse.get_WallNo(I)
                K = IndexCompact(I, J)
                Element(K).UpdateX(Element(K).CurrentX())
                Element(K).UpdateV(Element(K).CurrentV())
                Element(K).UpdateF(Element(K).CurrentF())
            Next
        Next
    End Sub
    ''' <summary>
    ''' Passes each wall its acceleration relative to the level below and refreshes its recorded
    ''' stiffness. STA, STV and STA2 are the relative X, Y and rotation-5 accelerations. With
    ''' isolators story Cum1 is block Cum1 and story 1 is taken relative to the isolator block.
    ''' </summary>
    Private Sub UpdateAK(ByVal CuA(,) As Single)
        '    //Updating the acceleration and comput for current stiffness.
        Dim STA, STV, STA2 As Single
        Dim Xdistance, Ydistance As Single
        Dim CordX As Single
        Dim CordY As Single
        Dim I1, Cum1, NofWall As Integer
        Dim UnitDof As Integer = 6 + 4 * SineN
        For Cum1 = 1 To Myhouse.story
            If Nfps = 0 Then
                If Cum1 > 1 Then
                    STA = CuA((Cum1 - 1) * UnitDof, 0) - CuA((Cum1 - 2) * UnitDof, 0)
                    STV = CuA((Cum1 - 1) * UnitDof + 1, 0) - CuA((Cum1 - 2) * UnitDof + 1, 0)
                    STA2 = CuA((Cum1 - 1) * UnitDof + 5, 0) - CuA((Cum1 - 2) * UnitDof + 5, 0)
                Else
                    STA = CuA(0, 0)
                    STV = CuA(1, 0)
                    STA2 = CuA(5, 0)
                End If
            Else
                If Cum1 > 1 Then
                    STA = CuA(Cum1 * UnitDof, 0) - CuA((Cum1 - 1) * UnitDof, 0)
                    STV = CuA(Cum1 * UnitDof + 1, 0) - CuA((Cum1 - 1) * UnitDof + 1, 0)
                    STA2 = CuA(Cum1 * UnitDof + 5, 0) - CuA((Cum1 - 1) * UnitDof + 5, 0)
                Else
                    STA = CuA(UnitDof, 0) - CuA(0, 0)
                    STV = CuA(UnitDof + 1, 0) - CuA(1, 0)
                    STA2 = CuA(UnitDof + 5, 0) - CuA(5, 0)
                End If
            End If

            CordX = Myhouse.get_CordX(Cum1)
            CordY = Myhouse.get_CordY(Cum1)

            For NofWall = 1 To Myhouse.get_WallNo(Cum1)

                I1 = IndexCompact(Cum1, NofWall)
                Xdistance = Myhouse.getwalllocx(Cum1, NofWall)
                Ydistance = Myhouse.getwalllocy(Cum1, NofWall)

                If Myhouse.getwalldirection(Cum1, NofWall) = 1 Then
                    ' Wall acceleration adds the rotational part times the arm from the reference
                    ' point. Example: STA 1, STA2 0.5 and an arm of 2 give 1 - 1 = 0 for a
                    ' direction 1 wall.
                    Element(I1).UpdateA(STA - STA2 * (Ydistance - CordY))
                Else
                    Element(I1).UpdateA(STV + STA2 * (Xdistance - CordX))

                End If
                Element(I1).UpdateK(Element(I1).CurrentK())

            Next

        Next
    End Sub
    ''' <summary>
    ''' Computes each isolator's X, Y and vertical displacement and its X and Y rates from the
    ''' isolator block (the first unit entries of CuX), using arms from story 1's reference point
    ''' and the fixed 5.0 arm, then passes them to the unit's Update.
    ''' </summary>
    Private Sub UpdateFPS(ByVal CuX(,) As Single, ByVal CuV(,) As Single)

        Dim WallHeight As Single
        Dim DiafXmax, DiafXmin, DiafYmax, DiafYmin As Single
        Dim diafLx, diafLy As Single

        'Change in P(Local displacement and local velocity)
        Dim tempwalldisp1(,) As Single
        Dim tempwallvel1(,) As Single
        Dim FPSdispX, FPSdispY, FPSdispZ As Single
        Dim FPSvelX, FPSvelY As Single

        Dim distancex, distancey As Single

        Dim coorX, coorY As Single

        'Change in P(Local displacement and local velocity)
        Dim TotalDofN As Integer

        'One is the loacl spring deformation
        'Last one is the deformation when the first one is the "after" side
        '---Based on the assumed spring primary deformation is 0---

        WallHeight = 5.0

        '---B matrix * GU + CU,V zero point change just stroke one step
        ReDim tempwalldisp1(6 + SineN * 4 - 1, 0)
        ReDim tempwallvel1(6 + SineN * 4 - 1, 0)

        For TotalDofN = 0 To (6 + SineN * 4 - 1)
            tempwalldisp1(TotalDofN, 0) = CuX(TotalDofN, 0)
            tempwallvel1(TotalDofN, 0) = CuV(TotalDofN, 0)
        Next

        coorX = Myhouse.get_CordX(1)
        coorY = Myhouse.get_CordY(1)
        DiafXmax = Myhouse.Get_DiaphragmXmax(1)
        DiafXmin = Myhouse.Get_DiaphragmXmin(1)
        DiafYmax = Myhouse.Get_DiaphragmYmax(1)
        DiafYmin = Myhouse.Get_DiaphragmYmin(1)

        diafLx = DiafXmax - DiafXmin
        diafLy = DiafYmax - DiafYmin

        'Increase the DOF of the FPS to 18(22)
        Dim k1, kk As Single
        Dim y As Single
        Dim x As Single

        For FP = 1 To Nfps
            kk = Myhouse.getFPSlocx(FP)
            k1 = Myhouse.getFPSlocy(FP)
            distancex = kk - coorX
            distancey = k1 - coorY

            ' y holds the normalised X position and x the normalised Y position; the sine terms
            ' below use them as named.
            y = (kk - DiafXmin) / diafLx
            x = (k1 - DiafYmin) / diafLy

            ' X motion: translation, rotation 5 times the Y arm, rotation 4 times half the arm,
            ' and the second sine group.
            FPSdispX = tempwalldisp1(0, 0) - tempwalldisp1(5, 0) * distancey - tempwalldisp1(4, 0) * WallHeight / 2

            'Put the SINE series into the computation
            For Part = 1 To SineN
                FPSdispX = FPSdispX + tempwalldisp1(5 + SineN + Part, 0) * Sin(Part * PI * x)
            Next

            FPSvelX = tempwallvel1(0, 0) - tempwallvel1(5, 0) * distancey - tempwallvel1(4, 0) * WallHeight / 2

            For Part = 1 To SineN
                FPSvelX = FPSvelX + tempwallvel1(5 + SineN + Part, 0) * Sin(Part * PI * x)
            Next

            ' Y motion: translation, rotation 5 times the X arm, rotation 3 times half the arm,
            ' and the first sine group.
            FPSdispY = tempwalldisp1(1, 0) + tempwalldisp1(5, 0) * distancex + _
            tempwalldisp1(3, 0) * WallHeight / 2

            ' SineN IS NO. OF FLEXIBLE DIAPHRAM DOF
            For Part = 1 To SineN
                FPSdispY = FPSdispY + tempwalldisp1(5 + Part, 0) * Sin(Part * PI * y)
            Next
            FPSvelY = tempwallvel1(1, 0) + tempwallvel1(5, 0) * distancex + _
            tempwallvel1(3, 0) * WallHeight / 2

            For Part = 1 To SineN
                FPSvelY = FPSvelY + tempwallvel1(5 + Part, 0) * Sin(Part * PI * y)
            Next

            'Center of the layer rotational motion
            FPSdispZ = tempwalldisp1(2, 0) + tempwalldisp1(3, 0) * distancey - tempwalldisp1(4, 0) * distancex

            For Part = 1 To SineN
                FPSdispZ = FPSdispZ + (tempwalldisp1(5 + 2 * SineN + Part, 0) * Sin(Part * PI * y) + _
                    tempwalldisp1(5 + 3 * SineN + Part, 0) * Sin(Part * PI * x))
            Next


            ' Only X and Y rates are passed; the vertical displacement has no rate.
            BI_FPS(FP - 1).Update(FPSdispX, FPSdispY, FPSdispZ, FPSvelX, FPSvelY)
        Next
    End Sub
    ''' <summary>
    ''' Asks every isolator to record its current state; called once per record interval when
    ''' WriteElement is set.
    ''' </summary>
    Private Sub WriteFPS()
        Dim J As Integer
        For J = 1 To Nfps
            BI_FPS(J - 1).UpdateRecord()
        Next
    End Sub
    ''' <summary>
    ''' id is one-based; the unit writes its own data to the named file.
    ''' </summary>
    Public Sub OutputFPS(ByVal id As Integer, ByVal fname As String)
        BI_FPS(id - 1).OutputData(fname)
    End Sub
    ''' <summary>
    ''' Switches the model to the fixed-base layout. Arrays keep their sizes, so Initialize must run
    ''' again before AnalysisNB.
    ''' </summary>
    Public Sub DisableFPS()
        Nfps = 0
        FPSok = False
    End Sub
    ''' <summary>
    ''' Restores the count from the house. The units only exist if Construct saw isolators, and
    ''' Initialize must run again before AnalysisNB.
    ''' </summary>
    Public Sub EnableFPS()
        Nfps = Myhouse.FPSnumber
        FPSok = True
    End Sub

    ''' <summary>
    ''' Plots time against the history of one DOF of level st. id 1 to 6 picks a displacement and 7
    ''' to 12 the story force of the same DOF. Example with SineN 0: st 2, id 8 gives force row 6 +
    ''' 1 = 7. Level numbering follows the DOF blocks, so with isolators st 1 is the isolator layer.
    ''' </summary>
    Public Sub ResPlot(ByRef ob As Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
        'This subroutine is to plot the desired record and chanl in the
        'unit-Dim I, N as integer, R, mmax,mmin, y1, y2 as single
        Dim I, N As Integer
        Dim plotF As Boolean = False
        Dim pen1 As Drawing.Pen
        ' NofDOF for each Wall:
        Dim NofDOF As Integer
        Dim total As Integer
        Dim r As Single
        Dim y1() As Single
        Dim y2() As Single

        NofDOF = 6 + 4 * SineN
        '"id" can be the follower
        If id > 12 Then
            MessageBox.Show("Error trapped in Full6dof.resplot, unrecognized ID!", "Contact developer")
            Return
        End If
        If id > 6 Then
            id = id - 6
            plotF = True
        End If
        total = (st - 1) * NofDOF + (id - 1)
        ' All columns are plotted, including the initial column 0.
        N = UBound(DofX, 2)

        ReDim y1(N)
        ReDim y2(N)

        If plotF Then
            r = Math.Max(MaxF(total, 0), -MinF(total, 0))
            For I = 0 To N
                y1(I) = TheTime(I)
                y2(I) = DofF(total, I)
            Next
        Else
            r = Math.Max(MaxX(total, 0), -MinX(total, 0))
            For I = 0 To N
                y1(I) = TheTime(I)
                y2(I) = DofX(total, I)
            Next
        End If

        pen1 = New Drawing.Pen(Drawing.Color.White)
        LpSimplePlot(ob, pen1, y1, y2)
    End Sub
    ''' <summary>
    ''' Reports FPSok, which follows Construct, DisableFPS and EnableFPS.
    ''' </summary>
    Public ReadOnly Property haveFPS() As Boolean
        Get
            Return FPSok
        End Get
    End Property
    ''' <summary>
    ''' ptype 1 and 2 plot the unit's two hysteresis views, 3 the orbit and 4 the locus; any other
    ''' value draws nothing.
    ''' </summary>
    Public Sub FPSplot(ByRef Picbox As Windows.Forms.PictureBox, ByVal id As Integer, ByVal ptype As Integer)
        'This is a wrapping module handling plot and interplay with user.
        Select Case ptype
            Case 1
                BI_FPS(id - 1).PlotHx(Picbox)
            Case 2
                BI_FPS(id - 1).PlotHy(Picbox)
            Case 3
                BI_FPS(id - 1).PlotOrbit(Picbox)
            Case 4
                BI_FPS(id - 1).PlotLocus(Picbox)
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' id is one-based; output goes to the named file through the unit.
    ''' </summary>
    Public Sub FPSOut(ByVal outname As String, ByVal id As Integer)
        'Notice: the sub-module will check whether there is any FPS existed in the unit module
        'Therefore, no need to check again. Just call pass the params into the Fps id based module
        BI_FPS(id - 1).OutputData(outname)
    End Sub

    ''' <summary>
    ''' Rebuilds K from the elements' current stiffness before returning it.
    ''' </summary>
    Public Function CurrentK() As Single(,)
        'Provide current assemble global stiffness matrix
        'for external use

        AssembleK()
        CurrentK = K
    End Function

    ''' <summary>
    ''' Rebuilds M before returning it; Initialize must have sized M.
    ''' </summary>
    Public Function CurrentM() As Single(,)
        'Provide current mass matrix to the external
        'unit: visual basic
        AssembleM()
        CurrentM = M
    End Function

    ''' <summary>
    ''' Returns C as last built by AnalysisNB; before any analysis it is the zero matrix from
    ''' Initialize.
    ''' </summary>
    Public Function CurrentC() As Single(,)
        'Provide current damping matrix to the external
        'unit: visual basic
        CurrentC = C
    End Function



    'end of full 6DA

    Public Sub SaveGlo(ByRef mystr1 As System.IO.StreamWriter)
        ' Writes displacement histories, then story force histories, then diaphragm sine terms
        ' when SineN is positive. Each row holds the time of columns 1 to RecLength followed by
        ' the six rigid DOF of every level block.
        Dim a, b, rstory As Integer
        Dim dof, i2, storynumber As Integer

        dof = 6 + 4 * SineN
        rstory = Myhouse.story
        ' With isolators the isolator layer is written as the first level.
        If Nfps > 0 Then
            rstory = 1 + Myhouse.story
        End If

        mystr1.Write(" Time (sec)  ")

        For a = 1 To rstory
            mystr1.Write("Story" & a & "   X             Y          Z           Alpha           Beta            Theta   ")
        Next a

        mystr1.WriteLine()
        ' Column 0, the initial state, is not written.
        For a = 1 To RecLength
            mystr1.Write(Format(TheTime(a), "e4") + "   ")
            For b = 1 To rstory
                mystr1.Write(Format(GetRecordX(dof * (b - 1), a), "e6") + "  " + _
                    Format(GetRecordX(dof * (b - 1) + 1, a), "e6") + "  " + _
                    Format(GetRecordX(dof * (b - 1) + 2, a), "e6") + "  " + _
                    Format(GetRecordX(dof * (b - 1) + 3, a), "e6") + "  " + _
                    Format(GetRecordX(dof * (b - 1) + 4, a), "e6") + "  " + _
                    Format(GetRecordX(dof * (b - 1) + 5, a), "e6") + "  ")
            Next b
            mystr1.WriteLine()

        Next a

        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine("Force output------------------------------")
        mystr1.Write(" Time (sec)  ")
        For a = 1 To rstory
            mystr1.Write("Story" & a & "  Fx             Fy           Fz          Mx          My           Mz   ")
        Next a
        mystr1.WriteLine()
        For a = 1 To RecLength
            mystr1.Write(Format(TheTime(a), "e4") + "   ")
            For b = 1 To rstory
                mystr1.Write(Format(GetRecordF(dof * (b - 1), a), "e6") + "  " + _
                    Format(GetRecordF(dof * (b - 1) + 1, a), "e6") + "  " + _
                    Format(GetRecordF(dof * (b - 1) + 2, a), "e6") + "  " + _
                    Format(GetRecordF(dof * (b - 1) + 3, a), "e6") + "  " + _
                    Format(GetRecordF(dof * (b - 1) + 4, a), "e6") + "  " + _
                    Format(GetRecordF(dof * (b - 1) + 5, a), "e6") + "  ")
            Next b
            mystr1.WriteLine()
        Next a

        '+++++++Added this section to output the x-action of the diaphrams
        If SineN > 0 Then
            mystr1.WriteLine()
            mystr1.WriteLine()
            mystr1.WriteLine()
            mystr1.WriteLine("Deformation of diaphragm with " & SineN & " terms.")
            mystr1.Write(" Time (sec)")
            For storynumber = 1 To rstory
                For i2 = 1 To SineN
                    mystr1.Write(vbTab & storynumber & "Yx" & i2 & "          ")
                Next
                For i2 = 1 To SineN
                    mystr1.Write(vbTab & storynumber & "Xy" & i2 & "          ")
                Next
                For i2 = 1 To SineN
                    mystr1.Write(vbTab & storynumber & "Zx" & i2 & "          ")
                Next
                For i2 = 1 To SineN
                    mystr1.Write(vbTab & storynumber & "Zy" & i2 & "          ")
                Next
            Next
            mystr1.WriteLine()
            For a = 1 To RecLength
                mystr1.Write(Format(TheTime(a), "e4"))
                For b = 1 To rstory
                    ' Sine terms of a block are at offsets 6 to 5 + 4·SineN, written group by
                    ' group in the header's order.
                    For i2 = 1 To 4 * SineN
                        mystr1.Write(vbTab + Format(GetRecordX(dof * (b - 1) + 5 + i2, a), "e6"))
                    Next
                Next
                mystr1.WriteLine()
            Next a
        End If
        '++++++++++++++++++++++++++++++++++++++++++++
    End Sub
    ''' <summary>
    ''' Raw access to a stored story force; rawID is a global DOF and ii a record column.
    ''' </summary>
    Public Function GetRecordF(ByVal rawID As Integer, ByVal ii As Integer) As Single
        GetRecordF = DofF(rawID, ii)
    End Function
    ''' <summary>
    ''' Raw access to a stored displacement, same indexing as GetRecordF.
    ''' </summary>
    Public Function GetRecordX(ByVal rawID As Integer, ByVal ii As Integer) As Single
        GetRecordX = DofX(rawID, ii)
    End Function

    ''' <summary>
    ''' Plots the recorded force against deformation of one wall from its element history, which is
    ''' 1-based in GetX and GetF.
    ''' </summary>
    Public Sub HysPlot(ByRef ob As Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
        'This subroutine is to plot the desired hysteresiss
        'Unit-Dim I, N as integer, Y, H as single
        Dim I As Integer
        Dim n As Integer
        Dim n2 As Integer
        Dim Y As Single
        Dim H As Single
        Dim pen1 As Drawing.Pen
        Dim y1() As Single
        Dim y2() As Single
        n2 = IndexCompact(st, w)
        n = Element(n2).GetNx
        ReDim y1(n - 1)
        ReDim y2(n - 1)
        H = Element(n2).GetMaxX
        Y = Element(n2).GetMaxF
        For I = 0 To n - 1
            y1(I) = Element(n2).GetX(I + 1)
            y2(I) = Element(n2).GetF(I + 1)
        Next
        pen1 = New Drawing.Pen(Drawing.Color.White)
        LpSimplePlot(ob, pen1, y1, y2)
    End Sub
    ''' <summary>
    ''' Appends one wall's recorded deformation–force pairs to the named file, tab-separated in
    ''' exponent format.
    ''' </summary>
    Public Sub HysOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
        'This subroutine write the effective stiffness history to
        'the named file, appending at the end of it. The format
        'is X, stiffness
        Dim I As Integer
        Dim n2 As Integer
        Dim tstream As System.IO.StreamWriter
        Dim n1 As Integer
        Dim tempx() As Single
        Dim tempy() As Single

        n2 = IndexCompact(st, w)
        n1 = Element(n2).GetNx
        ReDim tempx(n1 - 1)
        ReDim tempy(n1 - 1)
        For I = 0 To n1 - 1
            tempx(I) = Element(n2).GetX(I + 1)
            tempy(I) = Element(n2).GetF(I + 1)
        Next
        ' The second argument opens the file for appending, so repeated calls add sections rather
        ' than replacing the file.
        tstream = New System.IO.StreamWriter(outname, True)
        tstream.WriteLine("Wall hysteresis: story(" & st & ") Wall(" & w & "):")
        For I = 0 To n1 - 1
            tstream.WriteLine(Format(tempx(I), "e4") & vbTab & Format(tempy(I), "e4"))
        Next
        tstream.Close()
        tstream = Nothing
    End Sub

    ''' <summary>
    ''' Plots the recorded force against deformation of one hold-down, indexed through
    ''' IndexCompactV.
    ''' </summary>
    Public Sub HoldPlot(ByRef ob As Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
        'This subroutine plots the Holddown hysteresis in the PictureBox.
        Dim I As Integer
        Dim n As Integer
        Dim n2 As Integer
        Dim Y As Single
        Dim H As Single
        Dim pen1 As Drawing.Pen
        Dim y1() As Single
        Dim y2() As Single
        n2 = IndexCompactV(st, w)
        n = VElement(n2).GetNx
        ReDim y1(n - 1)
        ReDim y2(n - 1)
        H = VElement(n2).GetMaxX
        Y = VElement(n2).GetMaxF

        For I = 0 To n - 1
            y1(I) = VElement(n2).GetX(I + 1)
            y2(I) = VElement(n2).GetF(I + 1)
        Next
        pen1 = New Drawing.Pen(Drawing.Color.White)
        LpSimplePlot(ob, pen1, y1, y2)
    End Sub
    ''' <summary>
    ''' Appends one hold-down's recorded deformation–force pairs to the named file, in the same
    ''' format as HysOut.
    ''' </summary>
    Public Sub HoldOut(ByVal outname As String, ByVal st As Integer, ByVal w As Integer)
        'This subroutine write the effective stiffness history to
        'the named file, appending at the end of it. The format
        'is X, stiffness
        Dim I As Integer
        Dim n2 As Integer
        Dim tstream As System.IO.StreamWriter
        Dim n1 As Integer
        Dim tempx() As Single
        Dim tempy() As Single

        n2 = IndexCompactV(st, w)
        n1 = VElement(n2).GetNx
        ReDim tempx(n1 - 1)
        ReDim tempy(n1 - 1)
        For I = 0 To n1 - 1
            tempx(I) = VElement(n2).GetX(I + 1)
            tempy(I) = VElement(n2).GetF(I + 1)
        Next
        tstream = New System.IO.StreamWriter(outname, True)
        tstream.WriteLine("Holdown hysteresis: story(" & st & ") Holdown(" & w & "):")
        For I = 0 To n1 - 1
            tstream.WriteLine(Format(tempx(I), "e4") & vbTab & Format(tempy(I), "e4"))
        Next
        tstream.Close()
        tstream = Nothing
    End Sub

    ''' <summary>
    ''' Writes the summary report: peak displacements, drifts, story forces, accelerations and
    ''' averaged accelerations per level block, sine-term peaks, the house damage index, then
    ''' per-wall and per-hold-down peaks.
    ''' </summary>
    Public Sub SaveGen(ByRef mystr As System.IO.StreamWriter)
        Dim I, j As Integer
        Dim Nstory As Integer
        Dim tempStrut As Integer
        Dim dof As Integer
        Dim jj As Integer

        ' The local Nstory shadows the field and is read from the house.
        dof = 6 + SineN * 4
        Nstory = Myhouse.story
        tempStrut = 0
        mystr.WriteLine("Structure: Tri-axial House model with " & Nstory & " story.")
        mystr.WriteLine("With flexible diaphragm approximated with" & _
        SineN & " Sine series.")
        If Nfps > 0 Then
            mystr.WriteLine("Isolated with " & Nfps & " FPS.")
            mystr.WriteLine("The Story number below include story 1 as the base isolation layer.")
            ' tempStrut adds the isolator block to the level loops.
            tempStrut = 1
        End If
        mystr.WriteLine(" ")
        'Output the max displacement, force acceleration
        mystr.WriteLine("Maximum responses---------------------------")
        mystr.WriteLine("Displacements:   X             Y          Z           Alpha           Beta            Theta")
        For jj = 1 To Nstory + tempStrut
            mystr.WriteLine("Story--" & jj & ": " + _
                Format(GetGlobalMaxX((jj - 1) * dof), "e6") + "  " + _
                Format(GetGlobalMaxX((jj - 1) * dof + 1), "e6") + "  " + _
                Format(GetGlobalMaxX((jj - 1) * dof + 2), "e6") + "  " + _
                Format(GetGlobalMaxX((jj - 1) * dof + 3), "e6") + "  " + _
                Format(GetGlobalMaxX((jj - 1) * dof + 4), "e6") + "  " + _
                Format(GetGlobalMaxX((jj - 1) * dof + 5), "e6"))
        Next jj
        mystr.WriteLine(" ")

        mystr.WriteLine("Maximum responses---------------------------")
        mystr.WriteLine("Inter-story Drifts:   dX             dY           dZ           dAlpha           dBeta         dTheta")

        For jj = 1 To Nstory + tempStrut
            mystr.WriteLine("Story--" & jj & ": " + Format(GetGlobalMaxDX((jj - 1) * dof), "e6") + "  " + _
                Format(GetGlobalMaxDX((jj - 1) * dof + 1), "e6") + "  " + _
                Format(GetGlobalMaxDX((jj - 1) * dof + 2), "e6") + "  " + _
                Format(GetGlobalMaxDX((jj - 1) * dof + 3), "e6") + "  " + _
                Format(GetGlobalMaxDX((jj - 1) * dof + 4), "e6") + "  " + _
                Format(GetGlobalMaxDX((jj - 1) * dof + 5), "e6"))
        Next jj
        mystr.WriteLine(" ")
        'Force
        mystr.WriteLine("Maximum story forces---------------------------")

        mystr.WriteLine("Total force at story:   Fx             Fy           Fz          Mx          My           Mz")

        For jj = 1 To Nstory + tempStrut
            mystr.WriteLine("Story--" & jj & ": " + _
                Format(GetGlobalMaxF((jj - 1) * dof), "e6") + "  " + _
                Format(GetGlobalMaxF((jj - 1) * dof + 1), "e6") + "  " + _
                Format(GetGlobalMaxF((jj - 1) * dof + 2), "e6") + "  " + _
                Format(GetGlobalMaxF((jj - 1) * dof + 3), "e6") + "  " + _
                Format(GetGlobalMaxF((jj - 1) * dof + 4), "e6") + "  " + _
                Format(GetGlobalMaxF((jj - 1) * dof + 5), "e6"))
        Next jj
        mystr.WriteLine(" ")
        'acceleration
        mystr.WriteLine("Maximum story Accelerations---------------------------")

        mystr.WriteLine("Global Accel at story Centroid:   Ax             Ay           Az           Aalpha           Abeta            Atheta")
        For jj = 1 To Nstory + tempStrut
            mystr.WriteLine("Story--" & jj & ": " + _
                Format(GetGlobalMaxA((jj - 1) * dof), "e6") + "  " + _
                Format(GetGlobalMaxA((jj - 1) * dof + 1), "e6") + "  " + _
                Format(GetGlobalMaxA((jj - 1) * dof + 2), "e6") + "  " + _
                Format(GetGlobalMaxA((jj - 1) * dof + 3), "e6") + "  " + _
                Format(GetGlobalMaxA((jj - 1) * dof + 4), "e6") + "  " + _
                Format(GetGlobalMaxA((jj - 1) * dof + 5), "e6"))
        Next jj
        mystr.WriteLine(" ")


        'average acceleration
        mystr.WriteLine("The average acceleration is calculated using a " & AveDt & _
            "sec time interval")
        ' The averaged-acceleration table loops Nstory blocks from block 0.
        mystr.WriteLine("Note: If the specified time interval is smaller " + _
            "than the time interval of input excitation, the excitation time interval is used to calculate the average Accel.")
        mystr.WriteLine("Maximum story Average Accelerations---------------------------")

        mystr.WriteLine("Global Accel at story Centroids:(average)   Ax             Ay           Ar")
        For jj = 1 To Nstory
            mystr.WriteLine("Story--" & jj & ": " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof), "e6") + "  " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof + 1), "e6") + "  " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof + 2), "e6") + "  " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof + 3), "e6") + "  " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof + 4), "e6") + "  " + _
                Format(GetGlobalAverageMaxA((jj - 1) * dof + 5), "e6"))
        Next jj
        '++++++++++Add the x-deformation field++++++++++++
        If SineN > 0 Then
            mystr.WriteLine(" ")
            mystr.WriteLine(" ")
            mystr.WriteLine("Maximum story deformation cooefficients:")
            mystr.WriteLine("  (Notice the combination of maximum " + _
            "cooefficients may not necessarily provide the maximum deformation)")
            mystr.WriteLine("This analysis uses " & SineN & _
            "-term Sine function approximation for diaphragm deformation.")

            mystr.Write("Story")
            For jj = 1 To Nstory + tempStrut
                mystr.Write(vbTab & jj & "Yx          " & vbTab & jj & "Xy           " & _
                vbTab & jj & "Zx           " & vbTab & jj & "Zy           ")
            Next jj
            mystr.Write(vbCrLf)
            For jj = 1 To SineN
                mystr.Write("Term-" & jj)
                For I = 1 To (Nstory + tempStrut)
                    mystr.Write(vbTab + Format(GetGlobalMaxX((I - 1) * dof + 5 + jj), "e6") + _
                    vbTab + Format(GetGlobalMaxX((I - 1) * dof + 5 + SineN + jj), "e6") + _
                    vbTab + Format(GetGlobalMaxX((I - 1) * dof + 5 + 2 * SineN + jj), "e6") + _
                    vbTab + Format(GetGlobalMaxX((I - 1) * dof + 5 + 3 * SineN + jj), "e6"))
                Next
                mystr.Write(vbCrLf)
            Next
        End If
        '+++++++++End of y-dir deformation field++++++++++++
        '+++++++++++++++++++Adding damage index+++++++++++++++++++++
        mystr.WriteLine()
        mystr.WriteLine("Building damage index calculated based on Hysteretic elements:")
        ' Uses a collapse drift ratio of 0.07 of wall height.
        mystr.WriteLine(Format(GetHouseDI(0.07!), "e6"))
        mystr.WriteLine()
        '++++++++++++++++++++++++++++++++++++++++++++++++
        mystr.WriteLine("Local Maximum Results----------------")
        'Wall elements
        mystr.WriteLine("Shear elements results:")
        For I = 1 To Nstory
            mystr.WriteLine()
            mystr.WriteLine("For story " & I)
            mystr.WriteLine("Wall " & vbTab & "Max Drift" & vbTab & "Max Force" & vbTab + "Energy dissipation" & vbTab & "Damage Index")
            For j = 1 To Myhouse.get_WallNo(I)
                mystr.WriteLine("St" & I & "W" & j & ": " + _
                    Format(GetWallMaxX(I, j), "e6") & vbTab & _
                    Format(GetWallMaxF(I, j), "e6") & vbTab & _
                    Format(GetWallHystericE(I, j), "e6") & vbTab & _
                    Format(GetWallDI(I, j, 0.07!), "e6"))
            Next
        Next
        mystr.WriteLine()
        mystr.WriteLine()
        mystr.WriteLine("Vertical elements results:")
        For I = 1 To Nstory
            mystr.WriteLine()
            mystr.WriteLine("For story " & I)
            mystr.WriteLine("Holdown " & vbTab & "Max uplift" & vbTab & "Max tension force" & vbTab + "Max compression" & vbTab & "Max compression force")
            For j = 1 To Myhouse.get_HoldNo(I)
                mystr.WriteLine("St" & I & "H" & j & ": " & vbTab + Format(GetHoldMaxX(I, j), "e6") & vbTab & _
                    Format(GetHoldMaxF(I, j), "e6") & vbTab & _
                    Format(GetHoldMinX(I, j), "e6") & vbTab & _
                    Format(GetHoldMinF(I, j), "e6"))
            Next
        Next
    End Sub

#Region " Get X/V/F/A"

    ''' <summary>
    ''' Peak absolute acceleration of a DOF from the running max and min. Example: max 0.3 and min
    ''' -0.5 give 0.5.
    ''' </summary>
    Public Function GetGlobalMaxA(ByVal rawID As Integer) As Single
        GetGlobalMaxA = Math.Max(MaxA(rawID, 0), -MinA(rawID, 0))
    End Function
    ''' <summary>
    ''' Peak absolute displacement of a DOF, same rule.
    ''' </summary>
    Public Function GetGlobalMaxX(ByVal rawID As Integer) As Single
        GetGlobalMaxX = Math.Max(MaxX(rawID, 0), -MinX(rawID, 0))
    End Function
    ''' <summary>
    ''' Peak absolute drift of a DOF, same rule.
    ''' </summary>
    Public Function GetGlobalMaxDX(ByVal rawID As Integer) As Single
        GetGlobalMaxDX = Math.Max(MaxDx(rawID, 0), -MinDx(rawID, 0))
    End Function
    ''' <summary>
    ''' Peak absolute story force of a DOF, same rule.
    ''' </summary>
    Public Function GetGlobalMaxF(ByVal rawID As Integer) As Single
        GetGlobalMaxF = Math.Max(MaxF(rawID, 0), -MinF(rawID, 0))
    End Function
#End Region
#Region " Output/Save Hyst "

    ''' <summary>
    ''' Writes each story's wall deformation and force histories row by row, or a note if histories
    ''' were not recorded. The check reads Element(0), so at least one wall must exist.
    ''' </summary>
    Public Sub SaveHys(ByRef mystr2 As System.IO.StreamWriter)
        Dim I, J As Integer
        Dim nstory As Integer
        Dim ii As Integer
        Dim RecLength As Integer

        nstory = StoryNumber()
        RecLength = RecordLength()
        ' The first wall's history length shows whether WriteElement was set; fewer entries than
        ' record columns means it was not.
        If Element(0).GetNx < RecLength - 1 Then
            mystr2.WriteLine("the Wall elements history was not recorded during analysis")
            Exit Sub
        End If

        'Hysteresis history
        'From the wall element
        For I = 1 To nstory
            mystr2.WriteLine("the walls in story-" & I)
            Dim ij As Integer
            ij = Myhouse.get_WallNo(I)
            mystr2.Write(" Time (sec)  ")

            For J = 1 To ij
                mystr2.Write("Drift-Wall" & J & "    Force-wall" & J & "    ")
            Next J
            mystr2.WriteLine()

            ' RecordLength is RecLength + 1, so rows run 1 to RecLength, matching the columns
            ' written during analysis.
            For ii = 1 To RecLength - 1
                mystr2.Write(Format(TheTime(ii), "e4") & "   ")

                For J = 1 To ij

                    mystr2.Write(Format(GetHysX(I, J, ii), "e6") + "   " + _
                    Format(GetHysF(I, J, ii), "e6") + "   ")
                Next J
                mystr2.WriteLine()
            Next ii
            mystr2.WriteLine()
            mystr2.WriteLine()
        Next I
        mystr2.WriteLine()
    End Sub
    ''' <summary>
    ''' Story count from the house.
    ''' </summary>
    Public Function StoryNumber() As Integer
        StoryNumber = Myhouse.story
    End Function

    ''' <summary>
    ''' Number of record columns including the initial column 0.
    ''' </summary>
    Public ReadOnly Property RecordLength() As Integer
        Get
            Dim kkl As Integer
            kkl = UBound(DofX, 2) + 1
            Return kkl
        End Get
    End Property

    ''' <summary>
    ''' Deformation of wall w of story st at history entry ii; there is no bounds check here.
    ''' </summary>
    Public Function GetHysX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        'RecordLength, or make the I available without bound checks
        'to speed up.
        Dim IEL As Integer
        IEL = IndexCompact(st, w)
        GetHysX = Element(IEL).GetX(ii)
    End Function
    ''' <summary>
    ''' Force of wall w of story st at history entry ii.
    ''' </summary>
    Public Function GetHysF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        'RecordLength, or make the I available without bound checks
        'to speed up.
        Dim IEL As Integer
        IEL = IndexCompact(st, w)
        GetHysF = Element(IEL).GetF(ii)
    End Function

    ''' <summary>
    ''' Deformation of hold-down w of story st at history entry ii.
    ''' </summary>
    Public Function GetHysHX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        'RecordLength, or make the I available without bound checks
        'to speed up.
        Dim IEL As Integer
        IEL = IndexCompactV(st, w)
        GetHysHX = VElement(IEL).GetX(ii)
    End Function

    ''' <summary>
    ''' Force of hold-down w of story st at history entry ii.
    ''' </summary>
    Public Function GetHysHF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        'RecordLength, or make the I available without bound checks
        'to speed up.
        Dim IEL As Integer
        IEL = IndexCompactV(st, w)
        GetHysHF = VElement(IEL).GetF(ii)
    End Function

    ''' <summary>
    ''' Averaging window in seconds; AnalysisNB reads it when it starts, and Construct resets it to
    ''' 0.2.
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
    ''' Peak moving-average relative acceleration of a DOF.
    ''' </summary>
    Public Function GetGlobalAverageMaxA(ByVal rawii As Integer) As Single
        GetGlobalAverageMaxA = MavA(rawii, 0)
    End Function
    ''' <summary>
    ''' Current isolator count, which DisableFPS sets to zero.
    ''' </summary>
    Public ReadOnly Property FPSnumber() As Integer
        Get
            Return (Nfps)
        End Get
    End Property

    ''' <summary>
    ''' Writes each story's hold-down histories, or a note if they were not recorded. The length
    ''' check is skipped when there are no hold-downs.
    ''' </summary>
    Public Sub SaveHold(ByRef mystr2 As System.IO.StreamWriter)
        'Hysteresis history
        'From the holddown element
        Dim I, J As Integer
        Dim nstory As Integer
        Dim ii As Integer
        Dim ij As Integer
        Dim RecLength As Integer
        nstory = StoryNumber()
        RecLength = RecordLength()
        If VElement.Length > 0 AndAlso VElement(0).GetNx < RecLength - 1 Then
            mystr2.WriteLine("the holdown elements history was not recorded during analysis")
            Exit Sub
        End If


        For I = 1 To nstory
            mystr2.WriteLine("the Holdown elements in story-" & I)

            ij = Myhouse.get_HoldNo(I)
            mystr2.Write(" Time (sec)  ")

            For J = 1 To ij
                mystr2.Write("Uplift-Holdown" & J & "    Force-Holdown" & J & "    ")
            Next J
            mystr2.WriteLine()

            For ii = 1 To RecLength - 1
                mystr2.Write(Format(TheTime(ii), "e4") & "   ")

                For J = 1 To ij

                    mystr2.Write(Format(GetHysHX(I, J, ii), "e6") + "   " + _
                    Format(GetHysHF(I, J, ii), "e6") + "   ")
                Next J
                mystr2.WriteLine()
            Next ii
            mystr2.WriteLine()
            mystr2.WriteLine()
        Next I
        mystr2.WriteLine()
    End Sub
    'End Listing

#End Region
#Region " Get wall Property "
    'We will take the absolute sum of the distance +/-
    Public Function GetWallMaxX(ByVal st As Integer, ByVal wn As Integer) As Single
        ' Larger of a wall's recorded maximum and the magnitude of its minimum deformation.
        Dim I As Integer
        Dim tempx As Single
        I = IndexCompact(st, wn)
        tempx = Element(I).GetMaxX
        tempx = IIf(tempx > Math.Abs(Element(I).GetMinX), tempx, Math.Abs(Element(I).GetMinX))
        Return tempx
    End Function
    ''' <summary>
    ''' Larger of a wall's recorded maximum and the magnitude of its minimum force.
    ''' </summary>
    Public Function GetWallMaxF(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim I As Integer
        Dim tempf As Single
        I = IndexCompact(st, wn)
        tempf = Element(I).GetMaxF
        tempf = IIf(tempf > Math.Abs(Element(I).GetMinF), tempf, Math.Abs(Element(I).GetMinF))
        Return tempf
    End Function
    ''' <summary>
    ''' Damage index of one wall from its element, capped at 1 and zero when the edge nail spacing
    ''' is not positive. The collapse displacement is CollapseDrift times wall height.
    ''' </summary>
    Public Function GetWallDI(ByVal st As Integer, ByVal w As Integer, ByVal CollapseDrift As Single) As Single
        Dim I As Integer
        Dim wheight As Single
        Dim lwratio As Single
        Dim ahswl As Single
        Dim E As Single
        Dim G As Single
        wheight = Myhouse.getwallHeight(st, w)
        lwratio = Myhouse.getwallLength(st, w) / wheight
        ahswl = Myhouse.getWallNailSpaceE(st, w)
        ' With a gravity constant below 300 (as with 9.81 in SI units) the spacing is scaled by
        ' 1000/25.4, which turns metres into inches. Example: 0.1524 becomes 6.
        If PubSpace.Gravity < 300 Then
            ahswl = (ahswl / 25.4) * 1000
        End If
        ' Example: spacing 6 and length/height 1 give 1.1207 + 0.5004 - 0.9468 ≈ 0.674.
        E = 1.1207 + 0.0139 * ahswl * ahswl - 0.0263 * ahswl * ahswl * lwratio
        I = IndexCompact(st, w)
        ' Example: drift 0.07 and height 2.44 give a collapse displacement of 0.1708.
        G = Element(I).DamageIndex(CollapseDrift * wheight, E)
        If G > 1 Then
            G = 1
        End If
        'No edge nail
        If ahswl <= 0 Then
            G = 0
        End If
        Return G
    End Function
    'House Capacity Assessment: For nonlinear-static pushover result assesment
    Public Function GetHouseDI(ByVal CollapseDrift As Single) As Single
        ' House damage index: the largest wall index among walls with positive edge nail spacing,
        ' raised to 1 if any story's peak X or Y drift exceeds its first-wall height times
        ' CollapseDrift.
        Dim Cstory As Single
        Dim absDx As Single
        Dim JJJ As Integer
        Dim SumDi As Single   'sum all 
        GetHouseDI = 0

        SumDi = 0.0
        For I = 1 To Myhouse.story
            For J = 1 To Myhouse.get_WallNo(I)
                'Not count the friction wall
                If Myhouse.getWallNailSpaceE(I, J) > 0 Then
                    JJJ = IndexCompact(I, J)
                    GetHouseDI = Math.Max(GetHouseDI, GetWallDI(I, J, CollapseDrift))
                End If
            Next
        Next

        For I = 1 To Myhouse.story     ' Based on the story drift, maybe an awkward way
            Cstory = Myhouse.getwallHeight(I, 1)
            'Hystereses result 
            absDx = Math.Max(GetGlobalMaxDX(((I - 1) * (6 + 4 * SineN)) + If(Nfps > 0, 6 + 4 * SineN, 0)), GetGlobalMaxDX(((I - 1) * (6 + 4 * SineN)) + 1 + If(Nfps > 0, 6 + 4 * SineN, 0)))
            If absDx > Cstory * CollapseDrift Then
                GetHouseDI = 1.0
            End If
        Next
        If GetHouseDI > 1 Then GetHouseDI = 1
    End Function

    ''' <summary>
    ''' Hysteretic energy reported by the wall's element.
    ''' </summary>
    Public Function GetWallHystericE(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim I As Integer
        Dim tempe As Single
        I = IndexCompact(st, wn)
        tempe = Element(I).Henergy()
        Return tempe
    End Function

    ''' <summary>
    ''' Largest recorded hold-down deformation, taken directly from the element.
    ''' </summary>
    Public Function GetHoldMaxX(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim I As Integer
        Dim tempx As Single
        I = IndexCompactV(st, hn)
        tempx = VElement(I).GetMaxX
        Return tempx
    End Function

    ''' <summary>
    ''' Smallest recorded hold-down deformation.
    ''' </summary>
    Public Function GetHoldMinX(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim I As Integer
        Dim tempx As Single
        I = IndexCompactV(st, hn)
        tempx = VElement(I).GetMinX
        Return tempx
    End Function

    ''' <summary>
    ''' Largest recorded hold-down force.
    ''' </summary>
    Public Function GetHoldMaxF(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim I As Integer
        Dim tempf As Single
        I = IndexCompactV(st, hn)
        tempf = VElement(I).GetMaxF
        Return tempf
    End Function
    ''' <summary>
    ''' Smallest recorded hold-down force.
    ''' </summary>
    Public Function GetHoldMinF(ByVal st As Integer, ByVal hn As Integer) As Single
        Dim I As Integer
        Dim tempf As Single
        I = IndexCompactV(st, hn)
        tempf = VElement(I).GetMinF
        Return tempf
    End Function
#End Region
#Region " Get FPS properties "

    ''' <summary>
    ''' Peak X displacement of isolator id (one-based), returned as reported by the unit.
    ''' </summary>
    Public Function GetFPS_MaxX(ByVal id As Integer)
        GetFPS_MaxX = BI_FPS(id - 1).MaxX
    End Function

    ''' <summary>
    ''' Peak Y displacement of isolator id.
    ''' </summary>
    Public Function GetFPS_MaxY(ByVal id As Integer)
        GetFPS_MaxY = BI_FPS(id - 1).MaxY
    End Function

    ''' <summary>
    ''' Peak X force of isolator id.
    ''' </summary>
    Public Function GetFPS_MaxFX(ByVal id As Integer)
        GetFPS_MaxFX = BI_FPS(id - 1).MaxFx
    End Function

    ''' <summary>
    ''' Peak Y force of isolator id.
    ''' </summary>
    Public Function GetFPS_MaxFY(ByVal id As Integer)
        GetFPS_MaxFY = BI_FPS(id - 1).MaxFy
    End Function

#End Region
#Region " Output-helper "
    ''' <summary>
    ''' Wall count of one-based story st.
    ''' </summary>
    Public Function Wallno(ByVal st As Integer) As Integer
        Wallno = Myhouse.get_WallNo(st)
    End Function
    ''' <summary>
    ''' Hold-down count of one-based story st.
    ''' </summary>
    Public Function Holdno(ByVal st As Integer) As Integer
        Holdno = Myhouse.get_HoldNo(st)
    End Function

    ''' <summary>
    ''' Total wall count across all stories, equal to the size of Element.
    ''' </summary>
    Public Function TotalWno() As Integer
        Dim I As Integer
        Dim a As Integer
        a = 0
        For I = 1 To Myhouse.story
            a = a + Myhouse.get_WallNo(I)
        Next
        Return a
    End Function

    ''' <summary>
    ''' Total hold-down count, equal to the size of VElement.
    ''' </summary>
    Public Function TotalHno() As Integer
        Dim I As Integer
        Dim a As Integer
        a = 0
        For I = 1 To Myhouse.story
            a = a + Myhouse.get_HoldNo(I)
        Next
        Return a
    End Function
    ''' <summary>
    ''' Number of sine terms per diaphragm direction. Construct resets it to 0, and Initialize sizes
    ''' everything from it, so it must be set between the two.
    ''' </summary>
    Public Property Nterm() As Integer
        Get
            Return SineN
        End Get
        Set(ByVal Value As Integer)
            SineN = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Resets the recorded peaks of every wall and hold-down element. With no hold-downs UBound
    ''' gives -1 and the second loop does nothing.
    ''' </summary>
    Private Sub resetspringMax()
        Dim I As Integer
        Dim S As Integer
        S = UBound(Element)
        Dim V As Integer
        V = UBound(VElement)
        For I = 0 To S
            Element(I).ReSetMax()
        Next
        For I = 0 To V
            VElement(I).ReSetMax()
        Next
    End Sub

End Class
