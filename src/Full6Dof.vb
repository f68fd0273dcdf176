Public Class Full6Dof
    ''' <summary>
    ''' The structural model that every assembly and update method reads geometry, masses and wall
    ''' data from; Construct replaces this default instance with the caller's model.
    ''' </summary>
    Private Myhouse As New house
    ''' <summary>
    ''' Wall springs of all stories in one flat array, with the slot given by IndexCompact(story,
    ''' wall); each slot points at an object from one of the four typed pools below, bound in
    ''' Initialize.
    ''' </summary>
    Private Element As Spring()
    ''' <summary>
    ''' Typed pools created in Construct, one object per wall of that type, counted in
    ''' story-then-wall order; Initialize hands them out in the same order, so the k-th type-1 wall
    ''' in the building gets SprTyp1(k-1).
    ''' </summary>
    Private SprTyp1 As Type1linear()
    Private SprTyp2 As Type2Bilinear()
    Private SprTyp3 As Type3Curee()
    Private SprTyp4 As Type4EphmMelvorix()
    ''' <summary>
    ''' Hold-down springs, flat-indexed by IndexCompactV; after Initialize, VElement(i) is the same
    ''' object as Sprtyp6(i).
    ''' </summary>
    Private VElement As Spring()
    Private Sprtyp6 As Type6DoubleLinear()
    ''' <summary>
    ''' Story count copied from the model in Construct; each global matrix and state vector has 6 *
    ''' Nstory rows, with story s owning rows (s-1)*6 to (s-1)*6+5.
    ''' </summary>
    Private Nstory As Integer
    ''' <summary>
    ''' Total record intervals analysed since Initialize; AnalysisNB adds each call's count, so a
    ''' later call appends its columns after the earlier ones.
    ''' </summary>
    Private RecLength As Integer
    ''' <summary>
    ''' Global mass, damping and stiffness, each 6*Nstory square; K is rebuilt from the springs'
    ''' current tangents by AssembleK, while C changes only when AssembleC runs.
    ''' </summary>
    Private M(,) As Single
    Private C(,) As Single
    Private K(,) As Single
    ''' <summary>
    ''' Time of each recorded column of the Dof* histories, starting at 0 for the initial column and
    ''' growing by the record step of each AnalysisNB call.
    ''' </summary>
    Private TheTime() As Single
    ''' <summary>
    ''' Histories with one row per DOF and one column per record; time is the second dimension
    ''' because ReDim Preserve can only grow the last dimension. DofF stores the accumulated story
    ''' forces, not the raw spring forces.
    ''' </summary>
    Private DofX(,) As Single
    Private DofV(,) As Single
    Private DofA(,) As Single
    Private DofF(,) As Single
    ''' <summary>
    ''' Running extremes per DOF, reset to zero by Initialize, so a Max never drops below 0 and a
    ''' Min never rises above 0; MaxDx/MinDx track the difference from the same DOF one story lower.
    ''' </summary>
    Private MaxX(,) As Single
    Private MaxV(,) As Single
    Private MaxA(,) As Single
    Private MaxF(,) As Single
    Private MaxDx(,) As Single
    Private MinX(,) As Single
    Private MinV(,) As Single
    Private MinA(,) As Single
    Private MinF(,) As Single
    Private MinDx(,) As Single
    ' Currents
    Private CurrentX(,) As Single
    Private CurrentV(,) As Single
    Private CurrentA(,) As Single
    ' Currentf from spring
    Private CurrentRF(,) As Single
    ' currentStF force from structure
    Private CurrentStF(,) As Single
    ''' <summary>
    ''' State carried into the next sub-step; the displacement increment is built from PastV and
    ''' PastA, and PastX plus that increment gives CurrentX.
    ''' </summary>
    Private PastX(,) As Single
    Private PastV(,) As Single
    Private PastA(,) As Single
    Private PastRF(,) As Single
    Private PastStF(,) As Single
    ''' <summary>
    ''' Peak absolute ground accelerations from the latest AnalysisNB call, taken over record
    ''' indices 1 and up.
    ''' </summary>
    Private GroundAxMax As Single, GroundAyMax As Single, GroundAzMax As Single
    ''' <summary>
    ''' EQdt is the record spacing passed to AnalysisNB and DeltaT is the sub-step EQdt / substep;
    ''' DeltaT is the time step handed to every spring update.
    ''' </summary>
    Private EQdt As Single, DeltaT As Single
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sizes the spring storage from the model: walls are counted per story and per type 1 to 4,
    ''' and hold-downs per story. Element gets a slot for every wall, but typed objects exist only
    ''' for types 1 to 4, so a wall of any other type leaves its slot as Nothing after Initialize. A
    ''' type with no walls leaves its pool array Nothing; with no walls at all, ReDim to -1 gives an
    ''' empty array. Must run before Initialize, which indexes these pools.
    ''' </summary>
    Public Sub Construct(ByVal inputmodel As house)
        Myhouse = inputmodel
        Nstory = Myhouse.story
        Dim iw As Integer, ist As Integer
        ' Elmt counts every wall, Elmt1 to Elmt4 only walls of types 1 to 4, and Vhelt the
        ' hold-downs.
        Dim Elmt As Integer = 0, Elmt1 As Integer = 0, Elmt2 As Integer = 0, Elmt3 As Integer = 0, Elmt4 As Integer = 0
        Dim Vhelt As Integer = 0
        For ist = 1 To Nstory
            Elmt = Elmt + Myhouse.get_WallNo(ist)
            Vhelt = Vhelt + Myhouse.get_HoldNo(ist)
            For iw = 1 To Myhouse.get_WallNo(ist)
                Select Case Myhouse.getwalltype(ist, iw)
                    Case 1
                        Elmt1 = Elmt1 + 1
                    Case 2
                        Elmt2 = Elmt2 + 1
                    Case 3
                        Elmt3 = Elmt3 + 1
                    Case 4
                        Elmt4 = Elmt4 + 1
                    Case Else
                End Select
            Next
        Next
        ReDim Element(Elmt - 1)
        ReDim VElement(Vhelt - 1)
        ' One hold-down spring per hold-down, at the same flat index VElement will use.
        ReDim Sprtyp6(Vhelt - 1)
        For ist = 0 To Vhelt - 1
            Sprtyp6(ist) = New Type6DoubleLinear
        Next
        If (Elmt1 > 0) Then
            ReDim SprTyp1(Elmt1 - 1)
            For ist = 0 To Elmt1 - 1
                SprTyp1(ist) = New Type1linear
            Next
        End If
        If (Elmt2 > 0) Then
            ReDim SprTyp2(Elmt2 - 1)
            For ist = 0 To Elmt2 - 1
                SprTyp2(ist) = New Type2Bilinear
            Next
        End If
        If (Elmt3 > 0) Then
            ReDim SprTyp3(Elmt3 - 1)
            For ist = 0 To Elmt3 - 1
                SprTyp3(ist) = New Type3Curee
            Next
        End If
        If (Elmt4 > 0) Then
            ReDim SprTyp4(Elmt4 - 1)
            For ist = 0 To Elmt4 - 1
                SprTyp4(ist) = New Type4EphmMelvorix
            Next
        End If

    End Sub
    ''' <summary>
    ''' Resets the analysis. It allocates M, C, K and all state vectors at 6*Nstory rows, gives each
    ''' history a single zero column 0 as the starting state, and binds every wall and hold-down to
    ''' its spring with parameters read from the model. Run after Construct and before AnalysisNB. A
    ''' second call restarts the histories and extremes but reuses the spring objects made by
    ''' Construct.
    ''' </summary>
    Public Sub Initialize()
        Dim ist, ix, Nw, ie, Nvh, iVE, VE1, iVH As Integer
        ' An upper bound rather than a count: 2 stories give NDof = 11, that is rows 0 to 11.
        Dim NDof As Integer = Nstory * 6 - 1
        RecLength = 0
        ReDim M(NDof, NDof)
        ReDim C(NDof, NDof)
        ReDim K(NDof, NDof)
        ReDim TheTime(0)
        ReDim DofX(NDof, 0)
        ReDim DofV(NDof, 0)
        ReDim DofA(NDof, 0)
        ReDim DofF(NDof, 0)
        ReDim MaxX(NDof, 0)
        ReDim MaxDx(NDof, 0)
        ReDim MaxV(NDof, 0)
        ReDim MaxA(NDof, 0)
        ReDim MaxF(NDof, 0)
        ReDim MinX(NDof, 0)
        ReDim MinDx(NDof, 0)
        ReDim MinV(NDof, 0)
        ReDim MinA(NDof, 0)
        ReDim MinF(NDof, 0)
        ReDim CurrentX(NDof, 0)
        ReDim CurrentV(NDof, 0)
        ReDim CurrentA(NDof, 0)
        ReDim CurrentRF(NDof, 0)
        ReDim CurrentStF(NDof, 0)
        ReDim PastX(NDof, 0)
        ReDim PastV(NDof, 0)
        ReDim PastA(NDof, 0)
        ReDim PastRF(NDof, 0)
        ReDim PastStF(NDof, 0)
        ie = Myhouse.story
        Dim para() As Single
        ' Running counters per wall type across all stories, so pool objects are used in the same
        ' story-then-wall order in which Construct counted them.
        Dim EE1 As Integer = 0, EE2 As Integer = 0, EE3 As Integer = 0, EE4 As Integer = 0
        For iVH = 1 To ie
            Nvh = Myhouse.get_WallNo(iVH)
            ReDim para(39)
            For iVE = 1 To Nvh
                VE1 = Myhouse.getwalltype(iVH, iVE)
                ' Flat slot of this wall in Element. For example, with 4 walls in story 1, wall 1
                ' of story 2 lands in slot 4.
                ist = Me.IndexCompact(iVH, iVE)
                For ix = 0 To 39
                    ' Parameter index ix + 1 because the model numbers its 40 wall parameters from
                    ' 1.
                    para(ix) = Myhouse.getwallparameter(iVH, iVE, ix + 1)
                Next
                Select Case VE1
                    Case 1
                        Element(ist) = SprTyp1(EE1)
                        Element(ist).SetParameter(para)
                        EE1 = EE1 + 1
                    Case 2
                        Element(ist) = SprTyp2(EE2)
                        Element(ist).SetParameter(para)
                        EE2 = EE2 + 1
                    Case 3
                        Element(ist) = SprTyp3(EE3)
                        Element(ist).SetParameter(para)
                        EE3 = EE3 + 1
                    Case 4
                        Element(ist) = SprTyp4(EE4)
                        Element(ist).SetParameter(para)
                        EE4 = EE4 + 1
                    Case Else
                End Select
            Next
            Nw = Myhouse.get_HoldNo(iVH)
            For iVE = 1 To Nw
                ist = IndexCompactV(iVH, iVE)
                ' Hold-down parameters arrive from the model as a whole array, replacing para for
                ' the rest of this story; the next story starts again with a fresh 40-entry array.
                para = Myhouse.get_HoldK(iVH, iVE)
                ' All hold-downs use one spring type, so the pool index equals the flat index.
                VElement(ist) = Sprtyp6(ist)
                VElement(ist).SetParameter(para)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Builds K from per-story sums over wall stiffnesses and positions, adding beam-like rocking
    ''' terms 12·R/h³, 6·R/h², 4·R/h and 2·R/h, where R is the summed vertical-spring second moment
    ''' (KxRot or KyRot) and h the story height. Suffix S holds a story's terms from its own walls,
    ''' L its coupling to the story below, U the terms it receives from the walls of the story
    ''' above, and C its coupling to the story above. Vertical wall stiffness is a fixed 100000 for
    ''' the S, L and U terms and wallEqKv for the C terms.
    ''' </summary>
    Private Sub AssembleKEB()
        Dim xw, xl, xu, yw, yl, yu As Single
        Dim iav, iRow, jcol, ist, iave, iw As Integer
        ' terms of a story from its own walls
        Dim KxxS(Myhouse.story - 1) As Single
        Dim KyyS(Myhouse.story - 1) As Single
        Dim KttS(Myhouse.story - 1) As Single
        Dim KxtS(Myhouse.story - 1) As Single
        Dim KytS(Myhouse.story - 1) As Single
        Dim KtxS(Myhouse.story - 1) As Single
        Dim KtyS(Myhouse.story - 1) As Single
        Dim KzzS(Myhouse.story - 1) As Single
        Dim KzaS(Myhouse.story - 1) As Single
        Dim KzbS(Myhouse.story - 1) As Single
        Dim KabS(Myhouse.story - 1) As Single
        Dim KaaS(Myhouse.story - 1) As Single
        Dim KbbS(Myhouse.story - 1) As Single
        Dim KbaS(Myhouse.story - 1) As Single
        Dim KazS(Myhouse.story - 1) As Single
        Dim KbzS(Myhouse.story - 1) As Single
        Dim KyRot(Myhouse.story - 1) As Single
        Dim KxRot(Myhouse.story - 1) As Single
        Dim KabN(Myhouse.story - 1) As Single
        ' coupling of a story with the story below
        Dim KxxL(Myhouse.story - 1) As Single
        Dim KyyL(Myhouse.story - 1) As Single
        Dim KttL(Myhouse.story - 1) As Single
        Dim KxtL(Myhouse.story - 1) As Single
        Dim KytL(Myhouse.story - 1) As Single
        Dim KtxL(Myhouse.story - 1) As Single
        Dim KtyL(Myhouse.story - 1) As Single
        Dim KzzL(Myhouse.story - 1) As Single
        Dim KzaL(Myhouse.story - 1) As Single
        Dim KzbL(Myhouse.story - 1) As Single
        Dim KabL(Myhouse.story - 1) As Single
        Dim KazL(Myhouse.story - 1) As Single
        Dim KaaL(Myhouse.story - 1) As Single
        Dim KbbL(Myhouse.story - 1) As Single
        Dim KbaL(Myhouse.story - 1) As Single
        Dim KbzL(Myhouse.story - 1) As Single
        ' terms of a story from the walls of the story above
        Dim KxxU(Myhouse.story - 1) As Single
        Dim KyyU(Myhouse.story - 1) As Single
        Dim KttU(Myhouse.story - 1) As Single
        Dim KxtU(Myhouse.story - 1) As Single
        Dim KytU(Myhouse.story - 1) As Single
        Dim KtxU(Myhouse.story - 1) As Single
        Dim KtyU(Myhouse.story - 1) As Single
        Dim KzzU(Myhouse.story - 1) As Single
        Dim KzaU(Myhouse.story - 1) As Single
        Dim KzbU(Myhouse.story - 1) As Single
        Dim KabU(Myhouse.story - 1) As Single
        Dim KaaU(Myhouse.story - 1) As Single
        Dim KbbU(Myhouse.story - 1) As Single
        Dim KbaU(Myhouse.story - 1) As Single
        Dim KazU(Myhouse.story - 1) As Single
        Dim KbzU(Myhouse.story - 1) As Single
        ' coupling of a story with the story above
        Dim KxxC(Myhouse.story - 1) As Single
        Dim KyyC(Myhouse.story - 1) As Single
        Dim KttC(Myhouse.story - 1) As Single
        Dim KxtC(Myhouse.story - 1) As Single
        Dim KytC(Myhouse.story - 1) As Single
        Dim KtxC(Myhouse.story - 1) As Single
        Dim KtyC(Myhouse.story - 1) As Single
        Dim KzzC(Myhouse.story - 1) As Single
        Dim KzaC(Myhouse.story - 1) As Single
        Dim KzbC(Myhouse.story - 1) As Single
        Dim KabC(Myhouse.story - 1) As Single
        Dim KazC(Myhouse.story - 1) As Single
        Dim KaaC(Myhouse.story - 1) As Single
        Dim KbbC(Myhouse.story - 1) As Single
        Dim KbaC(Myhouse.story - 1) As Single
        Dim KbzC(Myhouse.story - 1) As Single

        Dim WallKv As Single
        Dim TheDof As Integer
        Dim WallK() As Single, WallK10() As Single
        ' Story height is taken from the story's first wall; every rocking term divides by it.
        Dim HT(Myhouse.story - 1) As Single
        For ist = 1 To Myhouse.story
            HT(ist - 1) = Myhouse.getwallHeight(ist, 1)
            ReDim WallK(Myhouse.get_WallNo(ist) - 1) 'wallkvalue
            For iw = 1 To Myhouse.get_WallNo(ist)
                iave = IndexCompact(ist, iw)
                WallK(iw - 1) = Element(iave).CurrentK
            Next
            ' The U and C terms need the walls of the story above; the top story has none, so
            ' WallK10 is only filled below the top.
            If (ist < Myhouse.story) Then
                ReDim WallK10(Myhouse.get_WallNo(ist + 1) - 1) 'wallkvalue
                For iw = 1 To Myhouse.get_WallNo(ist + 1)
                    iave = IndexCompact(ist + 1, iw)
                    WallK10(iw - 1) = Element(iave).CurrentK
                Next
            End If
            ' Reference points of neighbouring stories: xl/yl are set and used only when a story
            ' below exists, and xu/yu only when one above exists.
            If (ist > 1) Then
                xl = Myhouse.get_CordX(ist - 1)
                yl = Myhouse.get_CordY(ist - 1)
            End If
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            If (ist < Myhouse.story) Then
                xu = Myhouse.get_CordX(ist + 1)
                yu = Myhouse.get_CordY(ist + 1)
            End If
            For iw = 1 To Myhouse.get_WallNo(ist)
                ' Direction-1 walls resist X and add torsion from their y offset; all other walls
                ' resist Y with their x offset. Example: k = 2000 at y offset 1.5 adds 2000 to
                ' Kxx, 4500 to Ktt and -3000 to Kxt.
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    KxxS(ist - 1) = KxxS(ist - 1) + WallK(iw - 1)
                    KttS(ist - 1) = KttS(ist - 1) + WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yw) ^ 2
                    KxtS(ist - 1) = KxtS(ist - 1) + -WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yw)
                Else
                    KyyS(ist - 1) = KyyS(ist - 1) + WallK(iw - 1)
                    KttS(ist - 1) = KttS(ist - 1) + WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xw) ^ 2
                    KytS(ist - 1) = KytS(ist - 1) + WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xw)
                End If
                ' Reassigned on every pass, so after the loop the transposed coupling terms equal
                ' the finished sums.
                KtxS(ist - 1) = KxtS(ist - 1)
                KtyS(ist - 1) = KytS(ist - 1)
                ' Every wall, whatever its direction, also adds a vertical spring here: Z
                ' stiffness from the count of walls, Z-rocking couplings from first moments and
                ' rocking stiffness from second moments about the story's reference point.
                WallKv = 100000
                KzzS(ist - 1) = KzzS(ist - 1) + WallKv
                KzaS(ist - 1) = KzaS(ist - 1) + WallKv * (Myhouse.getwalllocy(ist, iw) - yw)
                KzbS(ist - 1) = KzbS(ist - 1) + -WallKv * (Myhouse.getwalllocx(ist, iw) - xw)
                KabS(ist - 1) = KabS(ist - 1) + -WallKv * (Myhouse.getwalllocy(ist, iw) - yw) * (Myhouse.getwalllocx(ist, iw) - xw)
                KaaS(ist - 1) = KaaS(ist - 1) + WallKv * (Myhouse.getwalllocy(ist, iw) - yw) ^ 2
                KbbS(ist - 1) = KbbS(ist - 1) + WallKv * (Myhouse.getwalllocx(ist, iw) - xw) ^ 2
                KbaS(ist - 1) = KabS(ist - 1)
                KazS(ist - 1) = KzaS(ist - 1)
                KbzS(ist - 1) = KzbS(ist - 1)
                ' KyRot and KxRot, the second moments in y and x, become the R of the beam-like
                ' rocking terms added to K below.
                KyRot(ist - 1) = KaaS(ist - 1)
                KxRot(ist - 1) = KbbS(ist - 1)
                KabN(ist - 1) = -KabS(ist - 1)
            Next
            ' Coupling of this story's DOFs to the story below, with offsets taken partly from the
            ' lower reference point (xl, yl) and partly from this story's (xw, yw); entries are
            ' subtracted so they enter as negative off-diagonal terms.
            If (ist > 1) Then
                For iw = 1 To Myhouse.get_WallNo(ist)
                    If (Myhouse.getwalldirection(ist, iw) = 1) Then
                        KxxL(ist - 1) = KxxL(ist - 1) - WallK(iw - 1)
                        KttL(ist - 1) = KttL(ist - 1) - WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yl) * (Myhouse.getwalllocy(ist, iw) - yw)
                        KxtL(ist - 1) = KxtL(ist - 1) - -WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yl)
                    Else
                        KyyL(ist - 1) = KyyL(ist - 1) - WallK(iw - 1)
                        KttL(ist - 1) = KttL(ist - 1) - WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xl) * (Myhouse.getwalllocx(ist, iw) - xw)
                        KytL(ist - 1) = KytL(ist - 1) - WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xl)
                    End If
                    KtxL(ist - 1) = -KtxS(ist - 1)
                    KtyL(ist - 1) = -KtyS(ist - 1)
                    WallKv = 100000
                    KzzL(ist - 1) = KzzL(ist - 1) - WallKv
                    KzaL(ist - 1) = KzaL(ist - 1) - WallKv * (Myhouse.getwalllocy(ist, iw) - yl)
                    KzbL(ist - 1) = KzbL(ist - 1) - -WallKv * (Myhouse.getwalllocx(ist, iw) - xl)
                    KabL(ist - 1) = KabL(ist - 1) - -WallKv * (Myhouse.getwalllocy(ist, iw) - yw) * (Myhouse.getwalllocx(ist, iw) - xl)
                    KazL(ist - 1) = KazL(ist - 1) - WallKv * (Myhouse.getwalllocy(ist, iw) - yl)
                    KaaL(ist - 1) = KaaL(ist - 1) - WallKv * (Myhouse.getwalllocy(ist, iw) - yl) * (Myhouse.getwalllocy(ist, iw) - yw)
                    KbbL(ist - 1) = KbbL(ist - 1) - WallKv * (Myhouse.getwalllocx(ist, iw) - xw) * (Myhouse.getwalllocx(ist, iw) - xl)
                    KbaL(ist - 1) = KbaL(ist - 1) - -WallKv * (Myhouse.getwalllocy(ist, iw) - yl) * (Myhouse.getwalllocx(ist, iw) - xw)
                    KbzL(ist - 1) = KbzL(ist - 1) - -WallKv * (Myhouse.getwalllocx(ist, iw) - xw)
                Next
            End If
            ' Stiffness this story collects from the walls standing on it, with offsets about this
            ' story's own reference point.
            If (ist < Myhouse.story) Then
                For iw = 1 To Myhouse.get_WallNo(ist + 1)
                    If (Myhouse.getwalldirection(ist + 1, iw) = 1) Then
                        KxxU(ist - 1) = KxxU(ist - 1) + WallK10(iw - 1)
                        KttU(ist - 1) = KttU(ist - 1) + WallK10(iw - 1) * (Myhouse.getwalllocy(ist + 1, iw) - yw) ^ 2
                        KxtU(ist - 1) = KxtU(ist - 1) + -WallK10(iw - 1) * (Myhouse.getwalllocy(ist + 1, iw) - yw)
                    Else
                        KyyU(ist - 1) = KyyU(ist - 1) + WallK10(iw - 1)
                        KttU(ist - 1) = KttU(ist - 1) + WallK10(iw - 1) * (Myhouse.getwalllocx(ist + 1, iw) - xw) ^ 2
                        KytU(ist - 1) = KytU(ist - 1) + WallK10(iw - 1) * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                    End If
                    KtxU(ist - 1) = KxtU(ist - 1)
                    KtyU(ist - 1) = KytU(ist - 1)
                    WallKv = 100000
                    KzzU(ist - 1) = KzzU(ist - 1) + WallKv
                    KzaU(ist - 1) = KzaU(ist - 1) + WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yw)
                    KzbU(ist - 1) = KzbU(ist - 1) + -WallKv * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                    KabU(ist - 1) = KabU(ist - 1) + -WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yw) * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                    KaaU(ist - 1) = KaaU(ist - 1) + WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yw) ^ 2
                    KbbU(ist - 1) = KbbU(ist - 1) + WallKv * (Myhouse.getwalllocx(ist + 1, iw) - xw) ^ 2
                    KbaU(ist - 1) = KabU(ist - 1)
                    KazU(ist - 1) = KzaU(ist - 1)
                    KbzU(ist - 1) = KzbU(ist - 1)
                Next
            End If
            ' Coupling to the story above, following the pattern of the L block but using the
            ' upper reference point (xu, yu) and wallEqKv as the vertical stiffness.
            If (ist < Myhouse.story) Then
                For iw = 1 To Myhouse.get_WallNo(ist + 1)
                    If (Myhouse.getwalldirection(ist + 1, iw) = 1) Then
                        KxxC(ist - 1) = KxxC(ist - 1) - WallK10(iw - 1)
                        KttC(ist - 1) = KttC(ist - 1) - WallK10(iw - 1) * (Myhouse.getwalllocy(ist + 1, iw) - yu) * (Myhouse.getwalllocy(ist + 1, iw) - yw)
                        KxtC(ist - 1) = KxtC(ist - 1) - -WallK10(iw - 1) * (Myhouse.getwalllocy(ist + 1, iw) - yu)
                    Else
                        KyyC(ist - 1) = KyyC(ist - 1) - WallK10(iw - 1)
                        KttC(ist - 1) = KttC(ist - 1) - WallK10(iw - 1) * (Myhouse.getwalllocx(ist + 1, iw) - xu) * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                        KytC(ist - 1) = KytC(ist - 1) - WallK10(iw - 1) * (Myhouse.getwalllocx(ist + 1, iw) - xu)
                    End If
                    KtxC(ist - 1) = -KtxU(ist - 1)
                    KtyC(ist - 1) = -KtyU(ist - 1)
                    WallKv = Myhouse.wallEqKv
                    KzzC(ist - 1) = KzzC(ist - 1) - WallKv
                    KzaC(ist - 1) = KzaC(ist - 1) - WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yu)
                    KzbC(ist - 1) = KzbC(ist - 1) - -WallKv * (Myhouse.getwalllocx(ist + 1, iw) - xu)
                    KabC(ist - 1) = KabC(ist - 1) - -WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yw) * (Myhouse.getwalllocx(ist + 1, iw) - xu)
                    KazC(ist - 1) = KazC(ist - 1) - WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yu)
                    KaaC(ist - 1) = KaaC(ist - 1) - WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yu) * (Myhouse.getwalllocy(ist + 1, iw) - yw)
                    KbbC(ist - 1) = KbbC(ist - 1) - WallKv * (Myhouse.getwalllocx(ist + 1, iw) - xw) * (Myhouse.getwalllocx(ist + 1, iw) - xu)
                    KbaC(ist - 1) = KbaC(ist - 1) - -WallKv * (Myhouse.getwalllocy(ist + 1, iw) - yu) * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                    KbzC(ist - 1) = KbzC(ist - 1) - -WallKv * (Myhouse.getwalllocx(ist + 1, iw) - xw)
                Next
            End If
        Next

        ' K is re-dimensioned, so assembly starts from zeros. Each story's row block iav receives
        ' its below (iRow), own (iav) and above (jcol) column blocks; for story 2, iRow = 0, iav =
        ' 6 and jcol = 12.
        TheDof = Nstory * 6 - 1
        ReDim K(TheDof, TheDof)
        For ist = 1 To Nstory
            iRow = (ist - 2) * 6
            iav = (ist - 1) * 6
            jcol = ist * 6
            ' The first story has no story below, so its L block is skipped; the ground carries no
            ' DOF.
            If (ist > 1) Then
                K(iav, iRow) = K(iav, iRow) + (KxxL(ist - 1) - 12 * KxRot(ist - 1) / HT(ist - 1) ^ 3)
                K(iav, iRow + 4) = K(iav, iRow + 4) + (-6 * KxRot(ist - 1) / HT(ist - 1) ^ 2)
                K(iav, iRow + 5) = K(iav, iRow + 5) + KxtL(ist - 1)
                K(iav + 1, iRow + 1) = K(iav + 1, iRow + 1) + (KyyL(ist - 1) - 12 * KyRot(ist - 1) / HT(ist - 1) ^ 3)
                K(iav + 1, iRow + 3) = K(iav + 1, iRow + 3) + (-6 * KyRot(ist - 1) / HT(ist - 1) ^ 2)
                K(iav + 1, iRow + 5) = K(iav + 1, iRow + 5) + KytL(ist - 1)
                K(iav + 2, iRow + 2) = K(iav + 2, iRow + 2) + KzzL(ist - 1)
                K(iav + 2, iRow + 3) = K(iav + 2, iRow + 3) + KzaL(ist - 1)
                K(iav + 2, iRow + 4) = K(iav + 2, iRow + 4) + KzbL(ist - 1)
                K(iav + 3, iRow + 2) = K(iav + 3, iRow + 2) + KazL(ist - 1)
                K(iav + 3, iRow + 3) = K(iav + 3, iRow + 3) + (KaaL(ist - 1) + 2 * KyRot(ist - 1) / HT(ist - 1))
                K(iav + 3, iRow + 1) = K(iav + 3, iRow + 1) + (6 * KyRot(ist - 1) / HT(ist - 1) ^ 2)
                K(iav + 3, iRow + 4) = K(iav + 3, iRow + 4) + KabL(ist - 1)
                K(iav + 4, iRow + 2) = K(iav + 4, iRow + 2) + KbzL(ist - 1)
                K(iav + 4, iRow + 3) = K(iav + 4, iRow + 3) + KbaL(ist - 1)
                K(iav + 4, iRow + 4) = K(iav + 4, iRow + 4) + (KbbL(ist - 1) + 2 * KxRot(ist - 1) / HT(ist - 1))
                K(iav + 4, iRow) = K(iav + 4, iRow) + (6 * KxRot(ist - 1) / HT(ist - 1) ^ 2)
                K(iav + 5, iRow) = K(iav + 5, iRow) + KtxL(ist - 1)
                K(iav + 5, iRow + 1) = K(iav + 5, iRow + 1) + KtyL(ist - 1)
                K(iav + 5, iRow + 5) = K(iav + 5, iRow + 5) + KttL(ist - 1)
            End If
            K(iav, iav) = K(iav, iav) + (KxxS(ist - 1) + 12 * KxRot(ist - 1) / HT(ist - 1) ^ 3)
            K(iav, iav + 4) = K(iav, iav + 4) + (-6 * KxRot(ist - 1) / HT(ist - 1) ^ 2)
            K(iav, iav + 5) = K(iav, iav + 5) + KxtS(ist - 1)
            K(iav + 1, iav + 1) = K(iav + 1, iav + 1) + (KyyS(ist - 1) + 12 * KyRot(ist - 1) / HT(ist - 1) ^ 3)
            K(iav + 1, iav + 3) = K(iav + 1, iav + 3) + (-6 * KyRot(ist - 1) / HT(ist - 1) ^ 2)
            K(iav + 1, iav + 5) = K(iav + 1, iav + 5) + KytS(ist - 1)
            K(iav + 2, iav + 2) = K(iav + 2, iav + 2) + KzzS(ist - 1)
            K(iav + 2, iav + 3) = K(iav + 2, iav + 3) + KzaS(ist - 1)
            K(iav + 2, iav + 4) = K(iav + 2, iav + 4) + KzbS(ist - 1)
            K(iav + 3, iav + 2) = K(iav + 3, iav + 2) + KazS(ist - 1)
            K(iav + 3, iav + 3) = K(iav + 3, iav + 3) + (KaaS(ist - 1) + 4 * KyRot(ist - 1) / HT(ist - 1))
            K(iav + 3, iav + 1) = K(iav + 3, iav + 1) + (-6 * KyRot(ist - 1) / HT(ist - 1) ^ 2)
            K(iav + 3, iav + 4) = K(iav + 3, iav + 4) + KabS(ist - 1)
            K(iav + 4, iav + 2) = K(iav + 4, iav + 2) + KbzS(ist - 1)
            K(iav + 4, iav + 3) = K(iav + 4, iav + 3) + KbaS(ist - 1)
            K(iav + 4, iav + 4) = K(iav + 4, iav + 4) + (KbbS(ist - 1) + 4 * KxRot(ist - 1) / HT(ist - 1))
            K(iav + 4, iav) = K(iav + 4, iav) + (-6 * KxRot(ist - 1) / HT(ist - 1) ^ 2)
            K(iav + 5, iav) = K(iav + 5, iav) + KtxS(ist - 1)
            K(iav + 5, iav + 1) = K(iav + 5, iav + 1) + KtyS(ist - 1)
            K(iav + 5, iav + 5) = K(iav + 5, iav + 5) + KttS(ist - 1)
            ' Only stories under the top receive U terms and the C coupling, whose rocking terms
            ' use the upper story's height HT(ist) and its KxRot/KyRot.
            If (ist < Myhouse.story) Then
                K(iav, iav) = K(iav, iav) + (KxxU(ist - 1) + 12 * KxRot(ist) / HT(ist) ^ 3)
                K(iav, iav + 4) = K(iav, iav + 4) + (6 * KxRot(ist) / HT(ist) ^ 2)
                K(iav, iav + 5) = K(iav, iav + 5) + (KxtU(ist - 1))
                K(iav + 1, iav + 1) = K(iav + 1, iav + 1) + (KyyU(ist - 1) + 12 * KyRot(ist) / HT(ist) ^ 3)
                K(iav + 1, iav + 3) = K(iav + 1, iav + 3) + (6 * KyRot(ist) / HT(ist) ^ 2)
                K(iav + 1, iav + 5) = K(iav + 1, iav + 5) + (KytU(ist - 1))
                K(iav + 2, iav + 2) = K(iav + 2, iav + 2) + (KzzU(ist - 1))
                K(iav + 2, iav + 3) = K(iav + 2, iav + 3) + (KzaU(ist - 1))
                K(iav + 2, iav + 4) = K(iav + 2, iav + 4) + (KzbU(ist - 1))
                K(iav + 3, iav + 2) = K(iav + 3, iav + 2) + (KazU(ist - 1))
                K(iav + 3, iav + 3) = K(iav + 3, iav + 3) + (KaaU(ist - 1) + 4 * KyRot(ist) / HT(ist))
                K(iav + 3, iav + 1) = K(iav + 3, iav + 1) + (6 * KyRot(ist) / HT(ist) ^ 2)
                K(iav + 3, iav + 4) = K(iav + 3, iav + 4) + (KabU(ist - 1))
                K(iav + 4, iav + 2) = K(iav + 4, iav + 2) + (KbzU(ist - 1))
                K(iav + 4, iav + 3) = K(iav + 4, iav + 3) + (KbaU(ist - 1))
                K(iav + 4, iav + 4) = K(iav + 4, iav + 4) + (KbbU(ist - 1) + 4 * KxRot(ist) / HT(ist))
                K(iav + 4, iav) = K(iav + 4, iav) + (6 * KxRot(ist) / HT(ist) ^ 2)
                K(iav + 5, iav) = K(iav + 5, iav) + (KtxU(ist - 1))
                K(iav + 5, iav + 1) = K(iav + 5, iav + 1) + (KtyU(ist - 1))
                K(iav + 5, iav + 5) = K(iav + 5, iav + 5) + (KttU(ist - 1))
                K(iav, jcol) = K(iav, jcol) + (KxxC(ist - 1) - 12 * KxRot(ist) / HT(ist) ^ 3)
                K(iav, jcol + 4) = K(iav, jcol + 4) + (6 * KxRot(ist) / HT(ist) ^ 2)
                K(iav, jcol + 5) = K(iav, jcol + 5) + (KxtC(ist - 1))
                K(iav + 1, jcol + 1) = K(iav + 1, jcol + 1) + (KyyC(ist - 1) - 12 * KyRot(ist) / HT(ist) ^ 3)
                K(iav + 1, jcol + 3) = K(iav + 1, jcol + 3) + (6 * KyRot(ist) / HT(ist) ^ 2)
                K(iav + 1, jcol + 5) = K(iav + 1, jcol + 5) + (KytC(ist - 1))
                K(iav + 2, jcol + 2) = K(iav + 2, jcol + 2) + (KzzC(ist - 1))
                K(iav + 2, jcol + 3) = K(iav + 2, jcol + 3) + (KzaC(ist - 1))
                K(iav + 2, jcol + 4) = K(iav + 2, jcol + 4) + (KzbC(ist - 1))
                K(iav + 3, jcol + 2) = K(iav + 3, jcol + 2) + (KazC(ist - 1))
                K(iav + 3, jcol + 3) = K(iav + 3, jcol + 3) + (KaaC(ist - 1) + 2 * KyRot(ist) / HT(ist))
                K(iav + 3, jcol + 1) = K(iav + 3, jcol + 1) + (-6 * KyRot(ist) / HT(ist) ^ 2)
                K(iav + 3, jcol + 4) = K(iav + 3, jcol + 4) + (KabC(ist - 1))
                K(iav + 4, jcol + 2) = K(iav + 4, jcol + 2) + (KbzC(ist - 1))
                K(iav + 4, jcol + 3) = K(iav + 4, jcol + 3) + (KbaC(ist - 1))
                K(iav + 4, jcol + 4) = K(iav + 4, jcol + 4) + (KbbC(ist - 1) + 2 * KxRot(ist) / HT(ist))
                K(iav + 4, jcol) = K(iav + 4, jcol) + (-6 * KxRot(ist) / HT(ist) ^ 2)
                K(iav + 5, jcol) = K(iav + 5, jcol) + (KtxC(ist - 1))
                K(iav + 5, jcol + 1) = K(iav + 5, jcol + 1) + (KtyC(ist - 1))
                K(iav + 5, jcol + 5) = K(iav + 5, jcol + 5) + (KttC(ist - 1))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Alternative stiffness assembly with an extra 6-DOF ground block at rows 0 to 5. Each story's
    ''' walls tie the level below (block ir) to the story's own floor (block ip), with shear offset
    ''' by half the story height into the rocking DOFs and a vertical stiffness of wallEqKv per
    ''' wall. After all stories are added, copying Ktemp shifted by 6 into K drops the ground rows
    ''' and columns, which fixes the base.
    ''' </summary>
    Private Sub AssembleKTim()
        Dim Ktemp(,) As Single
        ReDim Ktemp(6 * (Myhouse.story + 1) - 1, 6 * (Myhouse.story + 1) - 1)
        Dim ist, iw, iave, ir, ip As Integer
        Dim xw, yw, Khurt, HurtX, HurtY, HurtC As Single
        Dim Lxchang, Lychang, Alfachang, Beta, Tbl As Single, Hw As Single
        Dim WallK() As Single
        For ist = 1 To Myhouse.story
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            Hw = Myhouse.getwallHeight(ist, 1)
            ReDim WallK(Myhouse.get_WallNo(ist) - 1) 'wallkvalue
            For iw = 1 To Myhouse.get_WallNo(ist)
                iave = IndexCompact(ist, iw)
                WallK(iw - 1) = Element(iave).CurrentK
            Next
            ' Zeroed for each story because each story writes its own totals into Ktemp below.
            HurtX = 0
            Lxchang = 0
            HurtC = 0
            HurtY = 0
            Beta = 0
            Tbl = 0
            Alfachang = 0
            Lychang = 0
            For iw = 1 To Myhouse.get_WallNo(ist)
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    HurtX = HurtX + WallK(iw - 1)
                    Tbl = Tbl + WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yw) ^ 2
                    Alfachang = Alfachang + WallK(iw - 1) * (Myhouse.getwalllocy(ist, iw) - yw)
                Else
                    HurtY = HurtY + WallK(iw - 1)
                    Tbl = Tbl + WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xw) ^ 2
                    Lychang = Lychang + WallK(iw - 1) * (Myhouse.getwalllocx(ist, iw) - xw)
                End If
                ' Each wall, in either direction, adds wallEqKv as vertical stiffness; Beta
                ' collects its second moment of y offset and Lxchang its second moment of x
                ' offset.
                Khurt = Myhouse.wallEqKv
                HurtC = HurtC + Khurt
                Beta = Beta + Khurt * (Myhouse.getwalllocy(ist, iw) - yw) ^ 2
                Lxchang = Lxchang + Khurt * (Myhouse.getwalllocx(ist, iw) - xw) ^ 2
            Next
            ' Story 1 uses ir = 0 (the ground block) and ip = 6 (its own floor); story 2 uses ir =
            ' 6 and ip = 12, so the shared floor block sums contributions from both stories.
            ir = (ist - 1) * 6
            ip = ist * 6
            Ktemp(ir, ir) = Ktemp(ir, ir) + HurtX
            ' Shear times half the story height couples X to rocking DOF 4 (and Y to DOF 3), and
            ' the rocking diagonals gain shear·h²/4.
            Ktemp(ir, ir + 4) = Ktemp(ir, ir + 4) + HurtX * Hw / 2
            Ktemp(ir, ir + 5) = Ktemp(ir, ir + 5) + (-Alfachang)
            Ktemp(ir, ip) = Ktemp(ir, ip) + (-HurtX)
            Ktemp(ir, ip + 4) = Ktemp(ir, ip + 4) + HurtX * Hw / 2
            Ktemp(ir, ip + 5) = Ktemp(ir, ip + 5) + (Alfachang)
            Ktemp(ir + 1, ir + 1) = Ktemp(ir + 1, ir + 1) + HurtY
            Ktemp(ir + 1, ir + 3) = Ktemp(ir + 1, ir + 3) + (HurtY * Hw / 2)
            Ktemp(ir + 1, ir + 5) = Ktemp(ir + 1, ir + 5) + Lychang
            Ktemp(ir + 1, ip + 1) = Ktemp(ir + 1, ip + 1) + -HurtY
            Ktemp(ir + 1, ip + 3) = Ktemp(ir + 1, ip + 3) + (HurtY * Hw / 2)
            Ktemp(ir + 1, ip + 5) = Ktemp(ir + 1, ip + 5) + -Lychang
            Ktemp(ir + 2, ir + 2) = Ktemp(ir + 2, ir + 2) + HurtC
            Ktemp(ir + 2, ip + 2) = Ktemp(ir + 2, ip + 2) + (-HurtC)
            Ktemp(ir + 3, ir + 1) = Ktemp(ir + 3, ir + 1) + (HurtY * Hw / 2)
            Ktemp(ir + 3, ir + 3) = Ktemp(ir + 3, ir + 3) + (Beta + HurtY * Hw * Hw / 4)
            Ktemp(ir + 3, ip + 1) = Ktemp(ir + 3, ip + 1) + (-HurtY * Hw / 2)
            Ktemp(ir + 3, ip + 3) = Ktemp(ir + 3, ip + 3) + (-Beta + HurtY * Hw * Hw / 4)
            Ktemp(ir + 4, ir) = Ktemp(ir + 4, ir) + HurtX * Hw / 2
            Ktemp(ir + 4, ir + 4) = Ktemp(ir + 4, ir + 4) + (Lxchang + HurtX * Hw * Hw / 4)
            Ktemp(ir + 4, ip) = Ktemp(ir + 4, ip) + (-HurtX * Hw / 2)
            Ktemp(ir + 4, ip + 4) = Ktemp(ir + 4, ip + 4) + (-Lxchang + HurtX * Hw * Hw / 4)
            Ktemp(ir + 5, ir) = Ktemp(ir + 5, ir) + -Alfachang
            Ktemp(ir + 5, ir + 1) = Ktemp(ir + 5, ir + 1) + Lychang
            Ktemp(ir + 5, ir + 5) = Ktemp(ir + 5, ir + 5) + Tbl
            Ktemp(ir + 5, ip) = Ktemp(ir + 5, ip) + Alfachang
            Ktemp(ir + 5, ip + 1) = Ktemp(ir + 5, ip + 1) + -Lychang
            Ktemp(ir + 5, ip + 5) = Ktemp(ir + 5, ip + 5) + -Tbl
            Ktemp(ip, ir) = Ktemp(ip, ir) + (-HurtX)
            Ktemp(ip, ir + 4) = Ktemp(ip, ir + 4) + (-HurtX * Hw / 2)
            Ktemp(ip, ir + 5) = Ktemp(ip, ir + 5) + Alfachang
            Ktemp(ip, ip) = Ktemp(ip, ip) + (HurtX)
            Ktemp(ip, ip + 4) = Ktemp(ip, ip + 4) + (-HurtX * Hw / 2)
            Ktemp(ip, ip + 5) = Ktemp(ip, ip + 5) + -(Alfachang)
            Ktemp(ip + 1, ir + 1) = Ktemp(ip + 1, ir + 1) + (-HurtY)
            Ktemp(ip + 1, ir + 3) = Ktemp(ip + 1, ir + 3) + (-HurtY * Hw / 2)
            Ktemp(ip + 1, ir + 5) = Ktemp(ip + 1, ir + 5) + -Lychang
            Ktemp(ip + 1, ip + 1) = Ktemp(ip + 1, ip + 1) + HurtY
            Ktemp(ip + 1, ip + 3) = Ktemp(ip + 1, ip + 3) + (-HurtY * Hw / 2)
            Ktemp(ip + 1, ip + 5) = Ktemp(ip + 1, ip + 5) + (Lychang)
            Ktemp(ip + 2, ir + 2) = Ktemp(ip + 2, ir + 2) + (-HurtC)
            Ktemp(ip + 2, ip + 2) = Ktemp(ip + 2, ip + 2) + (HurtC)
            Ktemp(ip + 3, ir + 1) = Ktemp(ip + 3, ir + 1) + (HurtY * Hw / 2)
            Ktemp(ip + 3, ir + 3) = Ktemp(ip + 3, ir + 3) + (-Beta + HurtY * Hw * Hw / 4)
            Ktemp(ip + 3, ip + 1) = Ktemp(ip + 3, ip + 1) + (-HurtY * Hw / 2)
            Ktemp(ip + 3, ip + 3) = Ktemp(ip + 3, ip + 3) + (Beta + HurtY * Hw * Hw / 4)
            Ktemp(ip + 4, ir) = Ktemp(ip + 4, ir) + (HurtX * Hw / 2)
            Ktemp(ip + 4, ir + 4) = Ktemp(ip + 4, ir + 4) + (-Lxchang + HurtX * Hw * Hw / 4)
            Ktemp(ip + 4, ip) = Ktemp(ip + 4, ip) + (-HurtX * Hw / 2)
            Ktemp(ip + 4, ip + 4) = Ktemp(ip + 4, ip + 4) + (Lxchang + HurtX * Hw * Hw / 4)
            Ktemp(ip + 5, ir) = Ktemp(ip + 5, ir) + (Alfachang)
            Ktemp(ip + 5, ir + 1) = Ktemp(ip + 5, ir + 1) + (-Lychang)
            Ktemp(ip + 5, ir + 5) = Ktemp(ip + 5, ir + 5) + (-Tbl)
            Ktemp(ip + 5, ip) = Ktemp(ip + 5, ip) + (-Alfachang)
            Ktemp(ip + 5, ip + 1) = Ktemp(ip + 5, ip + 1) + (Lychang)
            Ktemp(ip + 5, ip + 5) = Ktemp(ip + 5, ip + 5) + (Tbl)
        Next
        ' The ground block is dropped: K(i, j) = Ktemp(i + 6, j + 6), so K(0,0) is story 1's X-X
        ' term.
        ReDim K(Myhouse.story * 6 - 1, Myhouse.story * 6 - 1)
        For ist = 0 To Myhouse.story * 6 - 1
            For iw = 0 To Myhouse.story * 6 - 1
                K(ist, iw) = Ktemp(ist + 6, iw + 6)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds the global tangent K used by AnalysisNB from the springs' CurrentK. For each story it
    ''' forms a 12×12 matrix over the six DOFs of the level below (0 to 5) and of the story's own
    ''' floor (6 to 11). It adds that matrix into a work matrix with an extra ground block in front,
    ''' and finally drops the ground block. Each wall or hold-down adds R·t·tᵀ, where t is the same
    ''' vector of weights that UpdateSpring/UpdateVSpring use to turn DOF values into the spring's
    ''' deformation and that AssembleF uses to spread its force. Changing one of the three without
    ''' the others breaks the match between K and the restoring force.
    ''' </summary>
    Private Sub AssembleK()
        Dim Ktemp(,) As Single
        ReDim Ktemp(6 * (Myhouse.story + 1) - 1, 6 * (Myhouse.story + 1) - 1)
        Dim ist, iw, iave, ic, ir, ip As Integer
        Dim xw, yw, Tx, Ty, tk As Single
        Dim Lxchang, Lychang, R, Hw As Single
        Dim WallK() As Single
        Dim Kpw(,) As Single
        For ist = 1 To Myhouse.story
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            ' Story height is taken from the story's first wall.
            Hw = Myhouse.getwallHeight(ist, 1)
            ReDim WallK(Myhouse.get_WallNo(ist) - 1)
            For iw = 1 To Myhouse.get_WallNo(ist)
                iave = IndexCompact(ist, iw)
                WallK(iw - 1) = Element(iave).CurrentK
            Next
            ' Cleared for each story, so one story's walls never carry into the next.
            ReDim Kpw(11, 11)
            For iw = 1 To Myhouse.get_WallNo(ist)
                Tx = Myhouse.getwalllocx(ist, iw)
                Ty = Myhouse.getwalllocy(ist, iw)
                Lxchang = Tx - xw
                Lychang = Ty - yw
                R = WallK(iw - 1)
                ' X wall: t has -1 at 0 and +1 at 6 (relative X), -Hw/2 at 4 and 10 (rocking lever
                ' over half the height), and +Ly at 5 and -Ly at 11 (torsion). Example: R = 1000,
                ' Hw = 2.4 and Ly = 1.5 give Kpw(0,4) = 1200, Kpw(0,5) = -1500 and Kpw(4,4) =
                ' 1440.
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Kpw(0, 0) = Kpw(0, 0) + R
                    Kpw(0, 4) = Kpw(0, 4) + R * Hw / 2
                    Kpw(0, 5) = Kpw(0, 5) + R * -Lychang
                    Kpw(0, 6) = Kpw(0, 6) + -R
                    Kpw(0, 10) = Kpw(0, 10) + R * Hw / 2
                    Kpw(0, 11) = Kpw(0, 11) + R * Lychang
                    Kpw(4, 4) = Kpw(4, 4) + R * Hw ^ 2 / 4
                    Kpw(4, 5) = Kpw(4, 5) + -R * Hw * Lychang / 2
                    Kpw(4, 6) = Kpw(4, 6) + -R * Hw / 2
                    Kpw(4, 10) = Kpw(4, 10) + R * Hw ^ 2 / 4
                    Kpw(4, 11) = Kpw(4, 11) + R * Hw * Lychang / 2
                    Kpw(5, 5) = Kpw(5, 5) + R * Lychang ^ 2
                    Kpw(5, 6) = Kpw(5, 6) + R * Lychang
                    Kpw(5, 10) = Kpw(5, 10) + -R * Hw * Lychang / 2
                    Kpw(5, 11) = Kpw(5, 11) + -R * Lychang ^ 2
                    Kpw(6, 6) = Kpw(6, 6) + R
                    Kpw(6, 10) = Kpw(6, 10) + -R * Hw / 2
                    Kpw(6, 11) = Kpw(6, 11) + -R * Lychang
                    Kpw(10, 10) = Kpw(10, 10) + R * Hw ^ 2 / 4
                    Kpw(10, 11) = Kpw(10, 11) + R * Hw * Lychang / 2
                    Kpw(11, 11) = Kpw(11, 11) + R * Lychang ^ 2
                Else
                    Kpw(1, 1) = Kpw(1, 1) + R
                    Kpw(1, 3) = Kpw(1, 3) + -R * Hw / 2
                    Kpw(1, 5) = Kpw(1, 5) + R * Lxchang
                    Kpw(1, 7) = Kpw(1, 7) + -R
                    Kpw(1, 9) = Kpw(1, 9) + -R * Hw / 2
                    Kpw(1, 11) = Kpw(1, 11) + -R * Lxchang
                    Kpw(3, 3) = Kpw(3, 3) + R * Hw ^ 2 / 4
                    Kpw(3, 5) = Kpw(3, 5) + -R * Hw * Lxchang / 2
                    Kpw(3, 7) = Kpw(3, 7) + R * Hw / 2
                    Kpw(3, 9) = Kpw(3, 9) + R * Hw ^ 2 / 4
                    Kpw(3, 11) = Kpw(3, 11) + R * Hw * Lxchang / 2
                    Kpw(5, 5) = Kpw(5, 5) + R * Lxchang ^ 2
                    Kpw(5, 7) = Kpw(5, 7) + -R * Lxchang
                    Kpw(5, 9) = Kpw(5, 9) + -R * Hw * Lxchang / 2
                    Kpw(5, 11) = Kpw(5, 11) + -R * Lxchang ^ 2
                    Kpw(7, 7) = Kpw(7, 7) + R
                    Kpw(7, 9) = Kpw(7, 9) + R * Hw / 2
                    Kpw(7, 11) = Kpw(7, 11) + R * Lxchang
                    Kpw(9, 9) = Kpw(9, 9) + R * Hw ^ 2 / 4
                    Kpw(9, 11) = Kpw(9, 11) + R * Hw * Lxchang / 2
                    Kpw(11, 11) = Kpw(11, 11) + R * Lxchang ^ 2
                End If
            Next
            ' Hold-downs act as vertical springs: t has -1 at 2 and +1 at 8, -Ly at 3, +Lx at 4,
            ' +Ly at 9 and -Lx at 10, so the deformation is the vertical motion of the upper point
            ' minus that of the lower point at the hold-down's location.
            For iw = 1 To Myhouse.get_HoldNo(ist)
                Tx = Myhouse.get_HoldLocX(ist, iw)
                Ty = Myhouse.get_HoldLocY(ist, iw)
                Lxchang = Tx - xw
                Lychang = Ty - yw
                ic = IndexCompactV(ist, iw)
                tk = VElement(ic).CurrentK
                Kpw(2, 2) = Kpw(2, 2) + tk
                Kpw(2, 3) = Kpw(2, 3) + (tk * Lychang)
                Kpw(2, 4) = Kpw(2, 4) + (-tk * Lxchang)
                Kpw(2, 8) = Kpw(2, 8) + (-tk)
                Kpw(2, 9) = Kpw(2, 9) + (-tk * Lychang)
                Kpw(2, 10) = Kpw(2, 10) + (tk * Lxchang)
                Kpw(3, 3) = Kpw(3, 3) + (tk * Lychang ^ 2)
                Kpw(3, 4) = Kpw(3, 4) + (-tk * Lxchang * Lychang)
                Kpw(3, 8) = Kpw(3, 8) + (-tk * Lychang)
                Kpw(3, 9) = Kpw(3, 9) + (-tk * Lychang ^ 2)
                Kpw(3, 10) = Kpw(3, 10) + (tk * Lxchang * Lychang)
                Kpw(4, 4) = Kpw(4, 4) + (tk * Lxchang ^ 2)
                Kpw(4, 8) = Kpw(4, 8) + (tk * Lxchang)
                Kpw(4, 9) = Kpw(4, 9) + (tk * Lxchang * Lychang)
                Kpw(4, 10) = Kpw(4, 10) + (-tk * Lxchang ^ 2)
                Kpw(8, 8) = Kpw(8, 8) + tk
                Kpw(8, 9) = Kpw(8, 9) + (tk * Lychang)
                Kpw(8, 10) = Kpw(8, 10) + (-tk * Lxchang)
                Kpw(9, 9) = Kpw(9, 9) + (tk * Lychang ^ 2)
                Kpw(9, 10) = Kpw(9, 10) + (-tk * Lxchang * Lychang)
                Kpw(10, 10) = Kpw(10, 10) + (tk * Lxchang ^ 2)
            Next
            ' Only entries with row ≤ column are written above; this loop mirrors them into the
            ' lower triangle, so anything written below the diagonal would be overwritten.
            For ip = 0 To 11
                For ir = ip + 1 To 11
                    Kpw(ir, ip) = Kpw(ip, ir)
                Next
            Next
            Dim iadd, jcol As Integer
            iadd = (ist - 1) * 6
            jcol = ist * 6
            ' Story ist spans Ktemp rows (ist-1)*6 to ist*6+5, so the upper half of story ist and
            ' the lower half of story ist+1 sum on the same floor block.
            For ir = iadd To jcol + 5
                For ip = iadd To jcol + 5
                    Ktemp(ir, ip) = Ktemp(ir, ip) + Kpw(ir - iadd, ip - iadd)
                Next
            Next
        Next
        ' K is re-dimensioned to a fresh array, and rows and columns are shifted by 6 to discard
        ' the ground block, which fixes the base.
        ReDim K(Myhouse.story * 6 - 1, Myhouse.story * 6 - 1)
        For ist = 0 To Myhouse.story * 6 - 1
            For iw = 0 To Myhouse.story * 6 - 1
                K(ist, iw) = Ktemp(ist + 6, iw + 6)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the block-diagonal mass matrix. Each story's mass, from its walls, its distributed
    ''' story mass and its concentrated masses, is lumped at the story reference point
    ''' (get_CordX/Y), with parallel-axis terms for rotation and first-moment terms coupling
    ''' translation to rotation. No entries link one story to another.
    ''' </summary>
    Private Sub AssembleM()
        ReDim M(Nstory * 6 - 1, Nstory * 6 - 1)
        Dim ist, iw As Integer
        For ist = 1 To Nstory
            Dim xcm, ycm, xcc, ycc As Single
            xcm = Myhouse.GetAreaCx(ist)
            ycm = Myhouse.GetAreaCy(ist)
            xcc = Myhouse.get_CordX(ist)
            ycc = Myhouse.get_CordY(ist)
            ' Mxx is the total mass (used for X, Y and Z); Myy and Mxy are Σm·dy² and Σm·dx² for
            ' rocking DOFs 3 and 4; Maa is Σm(dx²+dy²) plus rotational masses; Mas and Mra are the
            ' first moments Σm·dy and Σm·dx.
            Dim Mxx, Mxy, Myy, Maa, Mas, Mra As Single

            Mxx = 0
            Myy = 0
            Mxy = 0
            Maa = 0
            Mas = 0
            Mra = 0
            Dim nw As Integer
            Dim walllocx(), walllocy(), wallmass(), wallrmass() As Single

            nw = Myhouse.get_WallNo(ist)
            ReDim walllocx(nw - 1)
            ReDim walllocy(nw - 1)
            ReDim wallmass(nw - 1)
            ReDim wallrmass(nw - 1)

            For iw = 1 To nw
                walllocx(iw - 1) = Myhouse.getwalllocx(ist, iw)
                walllocy(iw - 1) = Myhouse.getwalllocy(ist, iw)
                wallmass(iw - 1) = Myhouse.getwallmass(ist, iw)
                wallrmass(iw - 1) = Myhouse.getwallrmass(ist, iw)
            Next

            For iw = 1 To nw
                Mxx = Mxx + wallmass(iw - 1)
                ' Parallel-axis rule: a 200-kg wall 3 m east and 4 m north of the reference point
                ' adds 200·25 = 5000, plus its own rotational mass, to Maa.
                Maa = Maa + (wallmass(iw - 1) * ((walllocx(iw - 1) - xcc) ^ 2 + (walllocy(iw - 1) - ycc) ^ 2) + wallrmass(iw - 1))
                Myy = Myy + wallmass(iw - 1) * (walllocy(iw - 1) - ycc) ^ 2
                Mxy = Mxy + wallmass(iw - 1) * (walllocx(iw - 1) - xcc) ^ 2
                Mas = Mas + wallmass(iw - 1) * (walllocy(iw - 1) - ycc)
                Mra = Mra + wallmass(iw - 1) * (walllocx(iw - 1) - xcc)
            Next

            Mxx = Mxx + Myhouse.GetStMass(ist)
            ' Distributed story mass: area section properties times GetStDistMass give inertia
            ' about (xcm, ycm), and the story mass times the squared offset shifts it to the
            ' reference point.
            Maa = Maa + (Myhouse.GetAreaJ(ist) * Myhouse.GetStDistMass(ist) + Myhouse.GetStMass(ist) * ((xcm - xcc) ^ 2 + (ycm - ycc) ^ 2))
            Myy = Myy + (Myhouse.GetAreaIxx(ist) * Myhouse.GetStDistMass(ist) + Myhouse.GetStMass(ist) * (ycm - ycc) ^ 2)
            Mxy = Mxy + (Myhouse.GetAreaIyy(ist) * Myhouse.GetStDistMass(ist) + Myhouse.GetStMass(ist) * (xcm - xcc) ^ 2)
            Mas = Mas + Myhouse.GetStMass(ist) * (ycm - ycc)
            Mra = Mra + Myhouse.GetStMass(ist) * (xcm - xcc)

            Dim StConc() As Single
            ' Concentrated masses arrive as arrays of x, y, mass and rotational mass, and the wall
            ' arrays are reused to hold them; a story with none gets empty arrays and adds
            ' nothing.
            nw = Myhouse.GetStConcMassNo(ist)
            ReDim walllocx(nw - 1)
            ReDim walllocy(nw - 1)
            ReDim wallmass(nw - 1)
            ReDim wallrmass(nw - 1)
            For iw = 1 To nw
                StConc = Myhouse.GetStConcMass(ist, iw)
                walllocx(iw - 1) = StConc(0)
                walllocy(iw - 1) = StConc(1)
                wallmass(iw - 1) = StConc(2)
                wallrmass(iw - 1) = StConc(3)
            Next

            For iw = 1 To nw
                Mxx = Mxx + wallmass(iw - 1)
                Maa = Maa + (wallmass(iw - 1) * ((walllocx(iw - 1) - xcc) ^ 2 + (walllocy(iw - 1) - ycc) ^ 2) + wallrmass(iw - 1))
                Myy = Myy + wallmass(iw - 1) * (walllocy(iw - 1) - ycc) ^ 2
                Mxy = Mxy + wallmass(iw - 1) * (walllocx(iw - 1) - xcc) ^ 2
                Mas = Mas + wallmass(iw - 1) * (walllocy(iw - 1) - ycc)
                Mra = Mra + wallmass(iw - 1) * (walllocx(iw - 1) - xcc)
            Next

            Dim imass As Integer = (ist - 1) * 6

            ' Z uses the same total mass Mxx as X and Y.
            M(imass, imass) = Mxx
            M(imass + 1, imass + 1) = Mxx
            M(imass + 2, imass + 2) = Mxx
            M(imass + 3, imass + 3) = Myy
            M(imass + 4, imass + 4) = Mxy
            M(imass + 5, imass + 5) = Maa

            ' Coupling signs follow the point-motion rule the spring updates use: a point at
            ' offset (dx, dy) moves X − Theta·dy, Y + Theta·dx and Z + Alpha·dy − Beta·dx. So
            ' X–Theta gets −Σm·dy, Y–Theta gets +Σm·dx, Z–Alpha gets +Σm·dy and Z–Beta gets
            ' −Σm·dx.
            M(imass, imass + 5) = -Mas
            M(imass + 1, imass + 5) = Mra
            M(imass + 5, imass) = -Mas
            M(imass + 5, imass + 1) = Mra

            M(imass + 2, imass + 3) = Mas
            M(imass + 2, imass + 4) = -Mra
            M(imass + 3, imass + 2) = Mas
            M(imass + 4, imass + 2) = -Mra
        Next
    End Sub

    ''' <summary>
    ''' Fills C entry by entry as 2·Dratio·√|M(i,j)·K(i,j)|, using whatever K holds at the call.
    ''' Entries where M or K is zero become zero, and for non-negative Dratio every entry is
    ''' non-negative. Example: M = 1000, K = 4e6 and Dratio = 0.05 give 0.1·√4e9 ≈ 6325. C is
    ''' written in place, so Initialize must already have sized it 6*Nstory square.
    ''' </summary>
    Private Sub AssembleC(ByVal Dratio As Single)
        Dim ipos, jpos As Integer
        For ipos = 0 To 6 * Nstory - 1
            For jpos = 0 To 6 * Nstory - 1
                C(ipos, jpos) = 2 * Dratio * Math.Sqrt(Math.Abs(M(ipos, jpos) * K(ipos, jpos)))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gathers story forces from the wall springs' CurrentF. Each wall adds its shear to its own
    ''' story's X or Y row and a torque about the reference point, and each story also receives the
    ''' negated shear of the walls standing on it. Vertical and rocking rows come from wallEqKv
    ''' times differences of Cux between neighbouring stories.
    ''' </summary>
    Private Function AssembleFold(ByVal Cux(,) As Single) As Single(,)
        'Returns CurrentF(,) from DofX(,)
        Dim Fxl, Fyl, Fz As Single
        Dim ist, iw, Dofpos As Integer
        Dim STF(,) As Single
        ReDim STF(Myhouse.story * 6 - 1, 0)
        For ist = 1 To Myhouse.story
            For iw = 1 To Myhouse.get_WallNo(ist)
                Dofpos = IndexCompact(ist, iw)
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    STF((ist - 1) * 6, 0) += Element(Dofpos).CurrentF
                    STF((ist - 1) * 6 + 5, 0) += -Element(Dofpos).CurrentF * (Myhouse.getwalllocy(ist, iw) - Myhouse.get_CordY(ist))
                Else
                    STF((ist - 1) * 6 + 1, 0) += Element(Dofpos).CurrentF
                    STF((ist - 1) * 6 + 5, 0) += Element(Dofpos).CurrentF * (Myhouse.getwalllocx(ist, iw) - Myhouse.get_CordX(ist))
                End If
                If (ist > 1) Then
                    ' Vertical and rocking differences are taken against the story below, or
                    ' against the fixed ground for story 1; they depend only on the story but are
                    ' recomputed for each wall.
                    Fz = Cux((ist - 1) * 6 + 2, 0) - Cux((ist - 2) * 6 + 2, 0)
                    Fyl = Cux((ist - 1) * 6 + 3, 0) - Cux((ist - 2) * 6 + 3, 0)
                    Fxl = Cux((ist - 1) * 6 + 4, 0) - Cux((ist - 2) * 6 + 4, 0)
                Else
                    Fz = Cux(2, 0)
                    Fyl = Cux(3, 0)
                    Fxl = Cux(4, 0)
                End If

                STF((ist - 1) * 6 + 2, 0) += Myhouse.wallEqKv * Fz
                STF((ist - 1) * 6 + 3, 0) += -Myhouse.wallEqKv * (Myhouse.getwalllocy(ist, iw) - Myhouse.get_CordY(ist)) ^ 2 * Fyl
                STF((ist - 1) * 6 + 4, 0) += -Myhouse.wallEqKv * (Myhouse.getwalllocx(ist, iw) - Myhouse.get_CordX(ist)) ^ 2 * Fxl
            Next

            If (ist < Myhouse.story) Then
                ' Walls standing on this story push back on it: their shear is subtracted here,
                ' with torque arms measured from this story's reference point.
                For iw = 1 To Myhouse.get_WallNo(ist + 1)
                    Dofpos = IndexCompact(ist + 1, iw)
                    If (Myhouse.getwalldirection(ist + 1, iw) = 1) Then
                        STF((ist - 1) * 6, 0) += -Element(Dofpos).CurrentF
                        STF((ist - 1) * 6 + 5, 0) += Element(Dofpos).CurrentF * (Myhouse.getwalllocy(ist + 1, iw) - Myhouse.get_CordY(ist))
                    Else
                        STF((ist - 1) * 6 + 1, 0) += -Element(Dofpos).CurrentF
                        STF((ist - 1) * 6 + 5, 0) += -Element(Dofpos).CurrentF * (Myhouse.getwalllocx(ist + 1, iw) - Myhouse.get_CordX(ist))
                    End If
                    Fz = Cux((ist - 1) * 6 + 2, 0) - Cux(ist * 6 + 2, 0)
                    Fyl = Cux((ist - 1) * 6 + 3, 0) - Cux(ist * 6 + 3, 0)
                    Fxl = Cux((ist - 1) * 6 + 4, 0) - Cux(ist * 6 + 4, 0)
                    STF((ist - 1) * 6 + 2, 0) += Myhouse.wallEqKv * Fz
                    STF((ist - 1) * 6 + 3, 0) += -Myhouse.wallEqKv * (Myhouse.getwalllocy(ist + 1, iw) - Myhouse.get_CordY(ist)) ^ 2 * Fyl
                    STF((ist - 1) * 6 + 4, 0) += -Myhouse.wallEqKv * (Myhouse.getwalllocx(ist + 1, iw) - Myhouse.get_CordX(ist)) ^ 2 * Fxl
                Next
            End If
            ' Shear times story height goes into the rocking rows after both wall loops, so it
            ' includes the negated shear from the walls above.
            STF((ist - 1) * 6 + 3, 0) += STF((ist - 1) * 6 + 1, 0) * Myhouse.getwallHeight(ist, 1)
            STF((ist - 1) * 6 + 4, 0) += -STF((ist - 1) * 6, 0) * Myhouse.getwallHeight(ist, 1)
        Next
        Return STF
    End Function
    ''' <summary>
    ''' Linear force estimate: K·dx plus the previous force vector pastf, row by row; K must already
    ''' be assembled at the size of dx.
    ''' </summary>
    Private Function AssembleF_KX(ByVal pastf(,) As Single, ByVal dx(,) As Single) As Single(,)
        Dim temp(,) As Single, i As Integer
        temp = FunMultiple(K, dx)
        For i = 0 To UBound(pastf, 1)
            temp(i, 0) = temp(i, 0) + pastf(i, 0)
        Next
        AssembleF_KX = temp
    End Function
    ''' <summary>
    ''' Turns the springs' current forces into the global restoring-force vector. Each wall or
    ''' hold-down force F is spread over the 12 DOFs of the level below and of its own floor as F·t,
    ''' using the same weights as AssembleK and the update routines. The sums go into a vector with
    ''' a leading ground block, which is then dropped. The springs must already hold this sub-step's
    ''' state; AnalysisNB updates them just before the call.
    ''' </summary>
    Private Function AssembleF(ByVal Cux(,) As Single) As Single(,)
        Dim Ftemp() As Single
        Dim xw, yw, Fcur, alfa, Vthick As Single
        Dim ist, iw, Dofpos, Factor, nw As Integer
        Dim CmpF(,) As Single
        ReDim CmpF(6 * (Myhouse.story + 1) - 1, 0)
        Dim DynF(,) As Single
        ReDim DynF(Myhouse.story * 6 - 1, 0)
        For ist = 1 To Myhouse.story
            For iw = 1 To Myhouse.get_WallNo(ist)
                ReDim Ftemp(11)
                Vthick = Myhouse.getwallHeight(ist, 1)
                Dofpos = IndexCompact(ist, iw)
                Fcur = Element(Dofpos).CurrentF
                yw = Myhouse.getwalllocy(ist, iw) - Myhouse.get_CordY(ist)
                xw = Myhouse.getwalllocx(ist, iw) - Myhouse.get_CordX(ist)
                ' Example: an X wall on story 1 with force 500, height 2.4 and y offset 1.5 puts
                ' 500 in row 6, −600 in row 10 and −750 in row 11 of CmpF; rows 0 to 5 belong to
                ' the ground and are discarded, so DynF gets 500, −600 and −750 in rows 0, 4 and
                ' 5.
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Ftemp(0) = -1
                    Ftemp(4) = -Vthick / 2
                    Ftemp(5) = yw
                    Ftemp(6) = 1
                    Ftemp(10) = -Vthick / 2
                    Ftemp(11) = -yw
                Else
                    Ftemp(1) = -1
                    Ftemp(3) = Vthick / 2
                    Ftemp(5) = -xw
                    Ftemp(7) = 1
                    Ftemp(9) = Vthick / 2
                    Ftemp(11) = xw
                End If
                For Factor = 0 To 11
                    CmpF((ist - 1) * 6 + Factor, 0) += Ftemp(Factor) * Fcur
                Next
            Next
            nw = Myhouse.get_HoldNo(ist)
            For iw = 1 To nw
                ReDim Ftemp(11)
                Vthick = Myhouse.getwallHeight(ist, 1)
                Dofpos = IndexCompactV(ist, iw)
                Fcur = VElement(Dofpos).CurrentF
                yw = Myhouse.get_HoldLocY(ist, iw) - Myhouse.get_CordY(ist)
                xw = Myhouse.get_HoldLocX(ist, iw) - Myhouse.get_CordX(ist)
                If (ist > 1) Then
                    alfa = Cux((ist - 1) * 6 + 2, 0) + Cux((ist - 1) * 6 + 3, 0) * yw - Cux((ist - 1) * 6 + 4, 0) * xw
                    alfa = alfa - (Cux((ist - 2) * 6 + 2, 0) + Cux((ist - 2) * 6 + 3, 0) * yw - Cux((ist - 2) * 6 + 4, 0) * xw)
                Else
                    alfa = Cux(2, 0) + Cux(3, 0) * yw - Cux(4, 0) * xw
                End If
                ReDim Ftemp(11)
                ' Hold-down weights: −1 and +1 on vertical DOFs 2 and 8, and ∓Ly and ±Lx lever
                ' arms on the rocking DOFs, matching UpdateVSpring.
                Ftemp(2) = -1
                Ftemp(3) = -yw
                Ftemp(4) = xw
                Ftemp(8) = 1
                Ftemp(9) = yw
                Ftemp(10) = -xw
                For Factor = 0 To 11
                    CmpF((ist - 1) * 6 + Factor, 0) += Ftemp(Factor) * Fcur
                Next
            Next
        Next
        ' Row ist of the result is row ist + 6 of CmpF.
        For ist = 0 To Myhouse.story * 6 - 1
            DynF(ist, 0) = CmpF(6 + ist, 0)
        Next
        Return DynF
    End Function

    ''' <summary>
    ''' Steps the structure through one ground-motion record and appends the results. Each record
    ''' interval Dta is split into substep sub-steps with linearly interpolated ground acceleration.
    ''' Every sub-step solves for the displacement increment in the incremental Newmark form with γ
    ''' = 1/2 and β = AlFan, updates the springs, recomputes acceleration from equilibrium and
    ''' re-assembles K. Once per interval, story forces are summed, histories and extremes are
    ''' written and the springs receive their state. Initialize must have run; a repeated call
    ''' continues from the stored Past* state and appends columns.
    ''' </summary>
    Public Sub AnalysisNB(ByVal Ax() As Single, ByVal Ay() As Single, ByVal Az() As Single, ByVal Dta As Single, ByVal Dratio As Single, ByVal substep As Integer, ByRef Pbar As System.Windows.Forms.ProgressBar)
        EQdt = Dta
        ' Example: Dta = 0.01 and substep = 4 give DeltaT = 0.0025.
        DeltaT = Dta / substep
        Dim AlFan As Single
        Dim DTT2 As Single = DeltaT
        Dim Ktemp(,) As Single
        Dim Ptemp(,) As Single
        Dim tempA(,) As Single
        Dim tempV(,) As Single
        Dim PT1(,) As Single
        Dim PT2(,) As Single
        Dim ist, dt1, dt2, ig, ip, ir, ic As Integer
        Dim StoryNo As Integer = Nstory
        ' Records run from index 0 to UBound(Ax), so UBound(Ax) intervals are integrated; Ay and
        ' Az must be at least as long.
        Dim NContiRecord As Integer = UBound(Ax)
        Pbar.Minimum = 0
        Pbar.Maximum = NContiRecord
        Pbar.Value = 0
        ' Histories grow by this call's interval count; ReDim Preserve keeps the earlier columns.
        RecLength = RecLength + NContiRecord
        ReDim Preserve DofX(StoryNo * 6 - 1, RecLength)
        ReDim Preserve DofV(StoryNo * 6 - 1, RecLength)
        ReDim Preserve DofA(StoryNo * 6 - 1, RecLength)
        ReDim Preserve DofF(StoryNo * 6 - 1, RecLength)
        ' Newmark β; with γ fixed at 1/2 the coefficients below are 1/(β·dt²), 1/(2β·dt), 1/(2β)
        ' and dt·(1 − 1/(4β)).
        AlFan = 0.3
        ' M, the starting tangent K and C are built once here; C keeps this starting K for the
        ' whole call, while K is rebuilt after every sub-step.
        Call AssembleM()
        Call AssembleK()
        Call AssembleC(Dratio)

        ReDim Ktemp(6 * StoryNo - 1, 6 * StoryNo - 1)
        Dim Ktem(,) As Single
        ReDim Ktem(6 * StoryNo - 1, 6 * StoryNo - 1)
        Dim Cctemp(,) As Single
        ReDim Cctemp(6 * StoryNo - 1, 6 * StoryNo - 1)
        Dim AA(,) As Single
        ReDim AA(6 * StoryNo - 1, 6 * StoryNo - 1)
        Dim Pbasic(,) As Single
        ReDim Pbasic(6 * StoryNo - 1, 0)
        Dim Ddtemp(,) As Single
        ReDim Ddtemp(6 * StoryNo - 1, 0)
        ReDim tempA(6 * StoryNo - 1, 0)
        Dim PastGround(,) As Single
        ReDim PastGround(6 * StoryNo - 1, 0)
        ReDim Ptemp(6 * StoryNo - 1, 0)
        Dim DdT2, DdT, DdTaa As Single
        Dim TApdt, TAPT, TAST As Single
        ReDim PT2(6 * StoryNo - 1, 0)
        ReDim tempV(6 * StoryNo - 1, 0)
        ReDim PT1(6 * StoryNo - 1, 0)
        Dim Dattemp(,) As Single
        Dim Dvtemp(,) As Single

        For ir = 0 To 6 * StoryNo - 1
            For ic = 0 To 6 * StoryNo - 1
                ' Constant parts of the Newmark update: Ktem is added to the tangent K to form the
                ' effective stiffness, and Cctemp and AA multiply the previous velocity and
                ' acceleration in the effective load increment. Example: M = 1000, C = 0, dt =
                ' 0.0025 and β = 0.3 give Ktem = 1000/(0.3·6.25e-6) ≈ 5.33e8.
                Ktem(ir, ic) = M(ir, ic) / AlFan / DTT2 / DTT2 + C(ir, ic) / 2 / AlFan / DTT2
                Cctemp(ir, ic) = M(ir, ic) / AlFan / DTT2 + C(ir, ic) / 2 / AlFan
                AA(ir, ic) = M(ir, ic) / 2 / AlFan - C(ir, ic) * DTT2 * (1 - 1 / 4 / AlFan)
            Next
        Next
        ' Velocity increment Δv = Δx/(2β·dt) − v/(2β) + dt·(1 − 1/(4β))·a; with β = 0.3 and dt =
        ' 0.0025 the three coefficients are 666.7, 1.667 and about 4.17e-4.
        DdT2 = 1 / 2 / AlFan / DTT2
        DdT = 1 / AlFan / 2
        DdTaa = DTT2 * (1 - 1 / AlFan / 4)
        ' Interpolated ground accelerations at the substep + 1 points of one record interval, ends
        ' included.
        Dim Ptemp1(substep) As Single
        Dim PStemp1(substep) As Single
        Dim PNtemp1(substep) As Single
        GroundAxMax = 0
        GroundAyMax = 0
        GroundAzMax = 0
        ' Peaks use indices 1 and up, so a value at index 0 does not count.
        For ist = 1 To UBound(Ax)
            GroundAxMax = Math.Max(GroundAxMax, Math.Abs(Ax(ist)))
            GroundAyMax = Math.Max(GroundAyMax, Math.Abs(Ay(ist)))
            GroundAzMax = Math.Max(GroundAzMax, Math.Abs(Az(ist)))
            ' The bar's Maximum is NContiRecord, so Value = ist stays within range.
            Pbar.Value = ist
            Pbar.Refresh()
            For dt1 = 0 To substep
                ' dt1·DTT2/Dta runs from 0 to 1 across the interval. Example: Ax values 0.1 then
                ' 0.3 with substep 4 give 0.1, 0.15, 0.2, 0.25 and 0.3.
                Ptemp1(dt1) = Ax(ist - 1) + (Ax(ist) - Ax(ist - 1)) * dt1 * DTT2 / Dta
                PStemp1(dt1) = Ay(ist - 1) + (Ay(ist) - Ay(ist - 1)) * dt1 * DTT2 / Dta
                PNtemp1(dt1) = Az(ist - 1) + (Az(ist) - Az(ist - 1)) * dt1 * DTT2 / Dta
            Next
            For dt2 = 0 To substep - 1
                TApdt = Ptemp1(dt2 + 1) - Ptemp1(dt2)
                TAPT = PStemp1(dt2 + 1) - PStemp1(dt2)
                TAST = PNtemp1(dt2 + 1) - PNtemp1(dt2)
                ReDim Dattemp(6 * StoryNo - 1, 0)
                ReDim Dvtemp(6 * StoryNo - 1, 0)
                For ig = 1 To StoryNo
                    ' Every story's X, Y and Z rows get the ground acceleration at the end of this
                    ' sub-step; the rocking and torsion rows get none.
                    Dattemp((ig - 1) * 6, 0) = Ptemp1(dt2 + 1)
                    Dattemp((ig - 1) * 6 + 1, 0) = PStemp1(dt2 + 1)
                    Dattemp((ig - 1) * 6 + 2, 0) = PNtemp1(dt2 + 1)
                    Dvtemp((ig - 1) * 6, 0) = TApdt
                    Dvtemp((ig - 1) * 6 + 1, 0) = TAPT
                    Dvtemp((ig - 1) * 6 + 2, 0) = TAST
                Next
                ' tempA = M·ag is the ground-induced load. Its change since the previous sub-step
                ' is the load increment, and tempA itself is reused below as the total load in the
                ' equilibrium for acceleration.
                tempA = FunMultiple(M, Dattemp)
                For ip = 0 To 6 * StoryNo - 1
                    Ptemp(ip, 0) = tempA(ip, 0) - PastGround(ip, 0)
                Next
                ' During the first record interval the load increment is forced to zero, while
                ' PastGround still updates, so later increments are measured from the latest
                ' value.
                If (ist = 1) Then ReDim Ptemp(6 * StoryNo - 1, 0)
                For ip = 0 To 6 * StoryNo - 1
                    PastGround(ip, 0) = tempA(ip, 0)
                Next
                For ip = 0 To 6 * StoryNo - 1
                    For ir = 0 To 6 * StoryNo - 1
                        ' The effective stiffness uses K as re-assembled at the end of the
                        ' previous sub-step, so the tangent trails the springs by one sub-step.
                        Ktemp(ip, ir) = K(ip, ir) + Ktem(ip, ir)
                    Next
                Next
                ' Effective load increment ΔP̂ = ΔP + Cctemp·v + AA·a, using the previous
                ' sub-step's velocity and acceleration.
                tempV = FunMultiple(Cctemp, PastV)
                For ip = 0 To 6 * StoryNo - 1
                    PT1(ip, 0) = Ptemp(ip, 0) + tempV(ip, 0)
                Next
                tempV = FunMultiple(AA, PastA)
                For ip = 0 To 6 * StoryNo - 1
                    Ptemp(ip, 0) = PT1(ip, 0) + tempV(ip, 0)
                Next
                ' A Nothing result from the solver is treated as a zero displacement increment, so
                ' the step still proceeds.
                Pbasic = FunLinearSolver(6 * StoryNo, Ktemp, Ptemp)
                If (Pbasic Is Nothing) Then ReDim Pbasic(6 * StoryNo - 1, 0)
                For ic = 0 To 6 * StoryNo - 1
                    ' Δv from the Newmark relation, with the coefficients computed before the
                    ' loop.
                    Ddtemp(ic, 0) = DdT2 * Pbasic(ic, 0) - DdT * PastV(ic, 0) + DdTaa * PastA(ic, 0)
                Next
                For ic = 0 To 6 * StoryNo - 1
                    CurrentX(ic, 0) = PastX(ic, 0) + Pbasic(ic, 0)
                    CurrentV(ic, 0) = PastV(ic, 0) + Ddtemp(ic, 0)
                Next

                ' The springs receive the new total displacement and velocity and set their force
                ' and tangent; AssembleF then reads those forces, so this order matters.
                Call UpdateSpring(CurrentX, CurrentV)
                Call UpdateVSpring(CurrentX, CurrentV)
                CurrentRF = AssembleF(CurrentX)
                ' Acceleration comes from equilibrium M·a = M·ag − R − C·v using the spring forces
                ' R, not from the Newmark increment, which keeps a consistent with the nonlinear
                ' forces.
                For ic = 0 To 6 * StoryNo - 1
                    PT1(ic, 0) = tempA(ic, 0) - CurrentRF(ic, 0)
                Next
                tempV = FunMultiple(C, CurrentV)
                For ic = 0 To 6 * StoryNo - 1
                    PT2(ic, 0) = PT1(ic, 0) - tempV(ic, 0)
                Next
                ' If the solve with M returns Nothing, acceleration falls back to zero.
                CurrentA = FunLinearSolver(6 * StoryNo, M, PT2)
                If (CurrentA Is Nothing) Then ReDim CurrentA(6 * StoryNo - 1, 0)
                ' Re-assembles the tangent from the springs' new CurrentK for the next sub-step.
                Call AssembleK()
                For ic = 0 To 6 * StoryNo - 1
                    PastX(ic, 0) = CurrentX(ic, 0)
                    PastV(ic, 0) = CurrentV(ic, 0)
                    PastA(ic, 0) = CurrentA(ic, 0)
                    PastRF(ic, 0) = CurrentRF(ic, 0)
                    ' PastStF copies CurrentStF, which is refreshed only after the sub-step loop,
                    ' so it holds the previous record's value.
                    PastStF(ic, 0) = CurrentStF(ic, 0)
                Next
            Next
            ' Story forces start from the restoring forces of the last sub-step, then blocks are
            ' added from the top down so each story's block becomes the sum of itself and every
            ' story above. Example: three stories with X forces 10, 20 and 30 end up with 60, 50
            ' and 30. The downward order is required because each step reads the already-summed
            ' block above it.
            For ic = 0 To StoryNo * 6 - 1
                CurrentStF(ic, 0) = CurrentRF(ic, 0)
            Next
            For ic = StoryNo - 2 To 0 Step -1
                CurrentStF(ic * 6, 0) = CurrentStF(ic * 6, 0) + CurrentStF((ic + 1) * 6, 0)
                CurrentStF(ic * 6 + 1, 0) = CurrentStF(ic * 6 + 1, 0) + CurrentStF((ic + 1) * 6 + 1, 0)
                CurrentStF(ic * 6 + 2, 0) = CurrentStF(ic * 6 + 2, 0) + CurrentStF((ic + 1) * 6 + 2, 0)
                CurrentStF(ic * 6 + 3, 0) = CurrentStF(ic * 6 + 3, 0) + CurrentStF((ic + 1) * 6 + 3, 0)
                CurrentStF(ic * 6 + 4, 0) = CurrentStF(ic * 6 + 4, 0) + CurrentStF((ic + 1) * 6 + 4, 0)
                CurrentStF(ic * 6 + 5, 0) = CurrentStF(ic * 6 + 5, 0) + CurrentStF((ic + 1) * 6 + 5, 0)
            Next
            For ic = 0 To StoryNo * 6 - 1
                ' Column RecLength − NContiRecord + ist places this call's results after all
                ' earlier columns; column 0 stays the initial state.
                DofX(ic, RecLength - NContiRecord + ist) = CurrentX(ic, 0)
                DofV(ic, RecLength - NContiRecord + ist) = CurrentV(ic, 0)
                DofA(ic, RecLength - NContiRecord + ist) = CurrentA(ic, 0)
                DofF(ic, RecLength - NContiRecord + ist) = CurrentStF(ic, 0)
                MaxX(ic, 0) = Math.Max(MaxX(ic, 0), CurrentX(ic, 0))
                MinX(ic, 0) = Math.Min(MinX(ic, 0), CurrentX(ic, 0))
                ' For story 1 (rows 0 to 5), drift is the displacement itself, measured from the
                ' fixed ground; higher rows use the difference from the same DOF six rows down.
                ' Example: story 2 X at 0.012 and story 1 X at 0.010 give a drift of 0.002 in row
                ' 6.
                If (ic <= 5) Then
                    MaxDx(ic, 0) = MaxX(ic, 0)
                    MinDx(ic, 0) = MinX(ic, 0)
                Else
                    MaxDx(ic, 0) = Math.Max(MaxDx(ic, 0), CurrentX(ic, 0) - CurrentX(ic - 6, 0))
                    MinDx(ic, 0) = Math.Min(MinDx(ic, 0), CurrentX(ic, 0) - CurrentX(ic - 6, 0))
                End If
                ' These force extremes follow the accumulated story force CurrentStF, as DofF above.
                MaxF(ic, 0) = Math.Max(MaxF(ic, 0), CurrentStF(ic, 0))
                MinF(ic, 0) = Math.Min(MinF(ic, 0), CurrentStF(ic, 0))
                MaxV(ic, 0) = Math.Max(MaxV(ic, 0), CurrentV(ic, 0))
                MinV(ic, 0) = Math.Min(MinV(ic, 0), CurrentV(ic, 0))
                MaxA(ic, 0) = Math.Max(CurrentA(ic, 0), MaxA(ic, 0))
                MinA(ic, 0) = Math.Min(MinA(ic, 0), CurrentA(ic, 0))
            Next
            ' Once per record interval, the wall springs receive their current displacement,
            ' velocity, force, acceleration and stiffness through UpdateVXF and UpdateAK, and the
            ' hold-downs their displacement and force through WriteVSpring; the sub-steps above
            ' call only Update.
            Call UpdateVXF(CurrentX, CurrentV)
            Call UpdateAK(CurrentA)
            Call WriteVSpring()
        Next
        Dim Lth, Ldof, stoc As Integer
        ' TheTime is extended to match the new columns, each new entry the previous one plus Dta.
        ' Example: after Initialize, 1000 intervals at 0.01 give TheTime(1000) = 10.
        Lth = UBound(TheTime)
        Ldof = UBound(DofX, 2)
        ReDim Preserve TheTime(Ldof)
        For stoc = Lth + 1 To Ldof
            TheTime(stoc) = TheTime(stoc - 1) + Dta
        Next
    End Sub

    Private Sub UpdateSpringVirtual(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
    End Sub
    ''' <summary>
    ''' Gives each wall spring a deformation from story differences alone: the story's relative X or
    ''' Y against the story below, plus relative torsion times the wall's offset from the reference
    ''' point. The rocking DOFs do not enter, and story 1 uses its own values because the ground is
    ''' at rest.
    ''' </summary>
    Private Sub UpdateSpringold(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        'updates the hystetic sprint model for NB
        Dim xw, yw As Single
        Dim Lxchang, Lychang As Single
        Dim Sdtemp, Dxtemp, Dytemp, Vdtemp, Vyetmp, VXtemp As Single
        Dim ist, iw, ie As Integer

        For ist = 1 To Myhouse.story
            If (ist > 1) Then
                ' ist*6−6, −5 and −1 are X, Y and Theta of story ist, and subtracting 6 more gives
                ' the story below; story 2 uses rows 6, 7 and 11 minus rows 0, 1 and 5.
                Dxtemp = CuX(ist * 6 - 6, 0) - CuX(ist * 6 - 12, 0)
                Dytemp = CuX(ist * 6 - 5, 0) - CuX(ist * 6 - 11, 0)
                Sdtemp = CuX(ist * 6 - 1, 0) - CuX(ist * 6 - 7, 0)

                Vdtemp = CuV(ist * 6 - 6, 0) - CuV(ist * 6 - 12, 0)
                Vyetmp = CuV(ist * 6 - 5, 0) - CuV(ist * 6 - 11, 0)
                VXtemp = CuV(ist * 6 - 1, 0) - CuV(ist * 6 - 7, 0)
            Else
                Dxtemp = CuX(0, 0)
                Dytemp = CuX(1, 0)
                Sdtemp = CuX(5, 0)

                Vdtemp = CuV(0, 0)
                Vyetmp = CuV(1, 0)
                VXtemp = CuV(5, 0)
            End If
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            For iw = 1 To Myhouse.get_WallNo(ist)
                ie = IndexCompact(ist, iw)
                Lxchang = Myhouse.getwalllocx(ist, iw)
                Lychang = Myhouse.getwalllocy(ist, iw)
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Element(ie).Update((Dxtemp - Sdtemp * (Lychang - yw)), (Vdtemp - VXtemp * (Lychang - yw)), DeltaT)
                Else
                    Element(ie).Update((Dytemp + Sdtemp * (Lxchang - xw)), (Vyetmp + VXtemp * (Lxchang - xw)), DeltaT)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sends every wall spring its deformation and deformation rate for this sub-step. For each
    ''' story, the 12 values of the level below and of the story's own floor are gathered into
    ''' xa/va, with the ground's six left at zero for story 1. Each wall's deformation is then t·xa,
    ''' using the same weights as AssembleK and AssembleF, and is passed to Update together with
    ''' DeltaT.
    ''' </summary>
    Private Sub UpdateSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim xw, yw As Single
        Dim Lxchang, Lychang, Hw As Single
        Dim xa(,) As Single, va(,) As Single
        Dim xi, vi As Single
        Dim ist, i, iw, ie As Integer
        For ist = 1 To Myhouse.story
            ' Fresh zeroed buffers for each story; for story 1, rows 0 to 5 stay zero and stand
            ' for the fixed ground.
            ReDim xa(11, 0)
            ReDim va(11, 0)
            If (ist > 1) Then
                For i = (ist - 2) * 6 To ist * 6 - 1
                    xa(i - (ist - 2) * 6, 0) = CuX(i, 0)
                    va(i - (ist - 2) * 6, 0) = CuV(i, 0)
                Next
            Else
                For i = 0 To 5
                    xa(i + 6, 0) = CuX(i, 0)
                    va(i + 6, 0) = CuV(i, 0)
                Next
            End If
            Hw = Myhouse.getwallHeight(ist, 1)
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            For iw = 1 To Myhouse.get_WallNo(ist)
                ie = IndexCompact(ist, iw)
                Lxchang = Myhouse.getwalllocx(ist, iw) - xw
                Lychang = Myhouse.getwalllocy(ist, iw) - yw
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    ' Example: story 1, Hw = 2.4, Ly = 1.5, with only X = 0.01 and Theta = 0.002
                    ' nonzero, gives xi = 0.01 − 0.002·1.5 = 0.007.
                    xi = -xa(0, 0) - xa(4, 0) * Hw / 2 + xa(5, 0) * Lychang + xa(6, 0) - xa(10, 0) * Hw / 2 - xa(11, 0) * Lychang
                    vi = -va(0, 0) - va(4, 0) * Hw / 2 + va(5, 0) * Lychang + va(6, 0) - va(10, 0) * Hw / 2 - va(11, 0) * Lychang
                    Element(ie).Update(xi, vi, DeltaT)
                Else
                    ' Y walls: relative Y, plus half-height rocking through DOF 3 of both levels,
                    ' plus torsion times the x offset.
                    xi = -xa(1, 0) + xa(3, 0) * Hw / 2 - xa(5, 0) * Lxchang + xa(7, 0) + xa(9, 0) * Hw / 2 + xa(11, 0) * Lxchang
                    vi = -va(1, 0) + va(3, 0) * Hw / 2 - va(5, 0) * Lxchang + va(7, 0) + va(9, 0) * Hw / 2 + va(11, 0) * Lxchang
                    Element(ie).Update(xi, vi, DeltaT)
                End If
            Next

        Next
    End Sub
    ''' <summary>
    ''' Uses the same gathering as UpdateSpring but for hold-downs: each deformation is the floor's
    ''' vertical motion at the hold-down's location, Z + Alpha·Ly − Beta·Lx, minus the same quantity
    ''' for the level below.
    ''' </summary>
    Private Sub UpdateVSpring(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim xw, yw As Single
        Dim Lxchang, Lychang, Hw As Single
        Dim xa(,) As Single, va(,) As Single
        Dim xi, vi As Single
        Dim ist, i, iw, ie As Integer
        For ist = 1 To Myhouse.story
            ReDim xa(11, 0)
            ReDim va(11, 0)
            If (ist > 1) Then
                For i = (ist - 2) * 6 To ist * 6 - 1
                    xa(i - (ist - 2) * 6, 0) = CuX(i, 0)
                    va(i - (ist - 2) * 6, 0) = CuV(i, 0)
                Next
            Else
                For i = 0 To 5
                    xa(i + 6, 0) = CuX(i, 0)
                    va(i + 6, 0) = CuV(i, 0)
                Next
            End If
            Hw = Myhouse.getwallHeight(ist, 1)
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            For iw = 1 To Myhouse.get_HoldNo(ist)
                ie = IndexCompactV(ist, iw)
                Lxchang = Myhouse.get_HoldLocX(ist, iw) - xw
                Lychang = Myhouse.get_HoldLocY(ist, iw) - yw
                ' Example: story 1 hold-down at Lx = 2, Ly = 1, with Z = 0.001 and Beta = 0.0002,
                ' gives xi = 0.001 − 0.0002·2 = 0.0006.
                xi = -xa(2, 0) - xa(3, 0) * Lychang + xa(4, 0) * Lxchang + xa(8, 0) + xa(9, 0) * Lychang - xa(10, 0) * Lxchang
                vi = -va(2, 0) - va(3, 0) * Lychang + va(4, 0) * Lxchang + va(8, 0) + va(9, 0) * Lychang - va(10, 0) * Lxchang
                VElement(ie).Update(xi, vi, DeltaT)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Passes each hold-down spring's own current displacement and force back through UpdateX and
    ''' UpdateF; AnalysisNB calls this once per record interval.
    ''' </summary>
    Private Sub WriteVSpring()
        Dim ie, iw, ist As Integer
        For ist = 1 To Myhouse.story
            For iw = 1 To Myhouse.get_HoldNo(ist)
                ie = IndexCompactV(ist, iw)
                VElement(ie).UpdateX(VElement(ie).CurrentX)
                VElement(ie).UpdateF(VElement(ie).CurrentF)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Once-per-record variant using UpdateSpringold's kinematics: recomputes each wall's
    ''' deformation and rate from story differences and torsion, passes them through UpdateX and
    ''' UpdateV, and passes the spring's own force through UpdateF.
    ''' </summary>
    Private Sub UpdateVXFold(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim xw, yw As Single
        Dim Lxchang, Lychang As Single
        Dim Sdtemp, Dxtemp, Dytemp, Vdtemp, Vyetmp, VXtemp As Single
        Dim ist, iw, ie As Integer

        For ist = 1 To Myhouse.story
            If (ist > 1) Then
                Dxtemp = CuX(ist * 6 - 6, 0) - CuX(ist * 6 - 12, 0)
                Dytemp = CuX(ist * 6 - 5, 0) - CuX(ist * 6 - 11, 0)
                Sdtemp = CuX(ist * 6 - 1, 0) - CuX(ist * 6 - 7, 0)

                Vdtemp = CuV(ist * 6 - 6, 0) - CuV(ist * 6 - 12, 0)
                Vyetmp = CuV(ist * 6 - 5, 0) - CuV(ist * 6 - 11, 0)
                VXtemp = CuV(ist * 6 - 1, 0) - CuV(ist * 6 - 7, 0)
            Else
                Dxtemp = CuX(0, 0)
                Dytemp = CuX(1, 0)
                Sdtemp = CuX(5, 0)

                Vdtemp = CuV(0, 0)
                Vyetmp = CuV(1, 0)
                VXtemp = CuV(5, 0)
            End If
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            For iw = 1 To Myhouse.get_WallNo(ist)
                ie = IndexCompact(ist, iw)
                Lxchang = Myhouse.getwalllocx(ist, iw)
                Lychang = Myhouse.getwalllocy(ist, iw)
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Element(ie).UpdateX(Dxtemp - Sdtemp * (Lychang - yw))
                    Element(ie).UpdateV(Vdtemp - VXtemp * (Lychang - yw))
                    Element(ie).UpdateF(Element(ie).CurrentF)
                Else
                    Element(ie).UpdateX(Dytemp + Sdtemp * (Lxchang - xw))
                    Element(ie).UpdateV(Vyetmp + VXtemp * (Lxchang - xw))
                    Element(ie).UpdateF(Element(ie).CurrentF)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Passes each wall spring's own current displacement, velocity and force back through UpdateX,
    ''' UpdateV and UpdateF; AnalysisNB calls it once per record interval, after the sub-steps.
    ''' </summary>
    Private Sub UpdateVXF(ByVal CuX(,) As Single, ByVal CuV(,) As Single)
        Dim ie, iw, ist As Integer
        For ist = 1 To Myhouse.story
            For iw = 1 To Myhouse.get_WallNo(ist)
                ie = IndexCompact(ist, iw)
                Element(ie).UpdateX(Element(ie).CurrentX)
                Element(ie).UpdateV(Element(ie).CurrentV)
                Element(ie).UpdateF(Element(ie).CurrentF)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Gives each wall spring an acceleration equal to the story's relative X or Y acceleration
    ''' plus relative torsional acceleration times the wall's offset, the same rule UpdateSpringold
    ''' applies to displacement. It then passes the spring's current stiffness through UpdateK;
    ''' story 1 uses its own accelerations because the ground is at rest.
    ''' </summary>
    Private Sub UpdateAK(ByVal CuA(,) As Single)
        Dim xw, yw As Single
        Dim iw, ist, ie As Integer
        Dim Lxchang, Lychang As Single
        Dim Dxtmp, Dytmp, Dstmp As Single
        For ist = 1 To Myhouse.story
            If (ist > 1) Then
                Dxtmp = CuA(ist * 6 - 6, 0) - CuA(ist * 6 - 12, 0)
                Dytmp = CuA(ist * 6 - 5, 0) - CuA(ist * 6 - 11, 0)
                Dstmp = CuA(ist * 6 - 1, 0) - CuA(ist * 6 - 7, 0)
            Else
                Dxtmp = CuA(0, 0)
                Dytmp = CuA(1, 0)
                Dstmp = CuA(5, 0)
            End If
            xw = Myhouse.get_CordX(ist)
            yw = Myhouse.get_CordY(ist)
            For iw = 1 To Myhouse.get_WallNo(ist)
                ie = IndexCompact(ist, iw)
                ' Here Lxchang and Lychang are absolute wall positions; the offsets are formed
                ' inside the calls.
                Lxchang = Myhouse.getwalllocx(ist, iw)
                Lychang = Myhouse.getwalllocy(ist, iw)

                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Element(ie).UpdateA((Dxtmp - Dstmp * (Lychang - yw)))
                Else
                    Element(ie).UpdateA((Dytmp + Dstmp * (Lxchang - xw)))
                End If
                Element(ie).UpdateK(Element(ie).CurrentK)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds a 3·Nstory stiffness over X, Y and Theta only from the walls' CurrentK, ordered as
    ''' every story's X, then every Y, then every Theta. Wall offsets are measured from
    ''' Get_Cx/Get_Cy rather than the reference point used elsewhere. Per-story sums are placed on
    ''' the diagonal and neighbouring positions of five Nstory-square blocks, and the X–Theta and
    ''' Y–Theta blocks are mirrored into the Theta rows.
    ''' </summary>
    Private Function Assemble3dofK() As Single(,)
        Dim ist, iw, ip, Nw1, Nw2 As Integer
        Dim ewx1(), ewy1(), ewx2(), ewy2(), efe1(), efe2(), ek1(), ek2() As Single
        Dim Kwww(Nstory - 1) As Single
        Dim Kwwt(Nstory - 1) As Single
        Dim Kwtw(Nstory - 1) As Single
        Dim Kwtt(Nstory - 1) As Single
        Dim Ktww(Nstory - 1) As Single
        Dim Ktwt(Nstory - 1) As Single
        Dim Ktt1(Nstory - 1) As Single
        Dim Ktt2(Nstory - 1) As Single
        Dim Ktt3(Nstory - 1) As Single
        ' For stories below the top: sums over this story's walls (ek1) and over the walls of the
        ' story above (ek2), the latter with offsets from both this story's centre and the upper
        ' one's.
        For ist = 1 To Nstory - 1
            Nw1 = Myhouse.get_WallNo(ist)
            Nw2 = Myhouse.get_WallNo(ist + 1)
            ReDim ewx1(Nw1 - 1)
            ReDim ewy1(Nw1 - 1)
            ReDim ewx2(Nw2 - 1)
            ReDim ewy2(Nw2 - 1)
            ReDim efe1(Nw2 - 1)
            ReDim efe2(Nw2 - 1)
            ReDim ek1(Nw1 - 1)
            ReDim ek2(Nw2 - 1)

            For iw = 1 To Nw1
                ewx1(iw - 1) = Myhouse.getwalllocx(ist, iw) - Myhouse.Get_Cx(ist)
                ewy1(iw - 1) = Myhouse.getwalllocy(ist, iw) - Myhouse.Get_Cy(ist)
            Next
            For iw = 1 To Nw2
                ewx2(iw - 1) = Myhouse.getwalllocx(ist + 1, iw) - Myhouse.Get_Cx(ist)
                ewy2(iw - 1) = Myhouse.getwalllocy(ist + 1, iw) - Myhouse.Get_Cy(ist)
                efe1(iw - 1) = Myhouse.getwalllocx(ist + 1, iw) - Myhouse.Get_Cx(ist + 1)
                efe2(iw - 1) = Myhouse.getwalllocy(ist + 1, iw) - Myhouse.Get_Cy(ist + 1)
            Next
            For iw = 1 To Nw1
                ip = IndexCompact(ist, iw)
                ek1(iw - 1) = Element(ip).CurrentK
            Next
            For iw = 1 To Nw2
                ip = IndexCompact(ist + 1, iw)
                ek2(iw - 1) = Element(ip).CurrentK
            Next

            Kwww(ist - 1) = 0
            Kwwt(ist - 1) = 0
            Kwtw(ist - 1) = 0
            Kwtt(ist - 1) = 0
            Ktww(ist - 1) = 0
            Ktwt(ist - 1) = 0
            Ktt1(ist - 1) = 0
            Ktt2(ist - 1) = 0
            Ktt3(ist - 1) = 0
            For iw = 1 To Nw1
                If (Myhouse.getwalldirection(ist, iw) = 1) Then
                    Kwww(ist - 1) = Kwww(ist - 1) + ek1(iw - 1)
                    Kwtw(ist - 1) = Kwtw(ist - 1) + ek1(iw - 1) * Math.Abs(ewy1(iw - 1)) ^ 2
                    Ktwt(ist - 1) = Ktwt(ist - 1) - ek1(iw - 1) * ewy1(iw - 1)
                Else
                    Kwwt(ist - 1) = Kwwt(ist - 1) + ek1(iw - 1)
                    Kwtw(ist - 1) = Kwtw(ist - 1) + ek1(iw - 1) * Math.Abs(ewx1(iw - 1)) ^ 2
                    Ktt1(ist - 1) = Ktt1(ist - 1) + ek1(iw - 1) * ewx1(iw - 1)
                End If
            Next
            For iw = 1 To Nw2
                If (Myhouse.getwalldirection(ist + 1, iw) = 1) Then
                    Kwtt(ist - 1) = Kwtt(ist - 1) + ek2(iw - 1) * Math.Abs(ewy2(iw - 1)) ^ 2
                    Ktww(ist - 1) = Ktww(ist - 1) + ek2(iw - 1) * ewy2(iw - 1) * efe2(iw - 1)
                    Ktt2(ist - 1) = Ktt2(ist - 1) - ek2(iw - 1) * ewy2(iw - 1)
                Else
                    Kwtt(ist - 1) = Kwtt(ist - 1) + ek2(iw - 1) * Math.Abs(ewx2(iw - 1)) ^ 2
                    Ktww(ist - 1) = Ktww(ist - 1) + ek2(iw - 1) * ewx2(iw - 1) * efe1(iw - 1)
                    Ktt3(ist - 1) = Ktt3(ist - 1) + ek2(iw - 1) * ewx2(iw - 1)
                End If
            Next
        Next
        ' Top story: only its own walls contribute, and the terms taken from a story above stay at
        ' zero.
        ist = Nstory
        Nw1 = Myhouse.get_WallNo(ist)
        ReDim ewx1(Nw1 - 1)
        ReDim ewy1(Nw1 - 1)
        ReDim ek1(Nw1 - 1)
        For iw = 1 To Nw1
            ewx1(iw - 1) = Myhouse.getwalllocx(ist, iw) - Myhouse.Get_Cx(ist)
            ewy1(iw - 1) = Myhouse.getwalllocy(ist, iw) - Myhouse.Get_Cy(ist)
        Next
        For iw = 1 To Nw1
            ip = IndexCompact(ist, iw)
            ek1(iw - 1) = Element(ip).CurrentK
        Next
        Kwww(ist - 1) = 0
        Kwwt(ist - 1) = 0
        Kwtw(ist - 1) = 0
        Ktwt(ist - 1) = 0
        Ktt1(ist - 1) = 0
        For iw = 1 To Nw1
            If (Myhouse.getwalldirection(ist, iw) = 1) Then
                Kwww(ist - 1) = Kwww(ist - 1) + ek1(iw - 1)
                Kwtw(ist - 1) = Kwtw(ist - 1) + ek1(iw - 1) * Math.Abs(ewy1(iw - 1)) ^ 2
                Ktwt(ist - 1) = Ktwt(ist - 1) - ek1(iw - 1) * ewy1(iw - 1)
            Else
                Kwwt(ist - 1) = Kwwt(ist - 1) + ek1(iw - 1)
                Kwtw(ist - 1) = Kwtw(ist - 1) + ek1(iw - 1) * Math.Abs(ewx1(iw - 1)) ^ 2
                Ktt1(ist - 1) = Ktt1(ist - 1) + ek1(iw - 1) * ewx1(iw - 1)
            End If
        Next
        Dim trsK(,) As Single
        ' With several stories the X and Y blocks are tridiagonal; for example, with 3 stories
        ' KmatX(1,1) = Kwww(1) + Kwww(2) and KmatX(0,1) = KmatX(1,0) = −Kwww(1).
        If (Nstory >= 2) Then
            ReDim trsK(3 * Nstory - 1, 3 * Nstory - 1)
            Dim KmatX(,), KmatY(,), KmatT(,), KmatXT(,), KmatYT(,) As Single
            ReDim KmatX(Nstory - 1, Nstory - 1)
            ReDim KmatY(Nstory - 1, Nstory - 1)
            ReDim KmatT(Nstory - 1, Nstory - 1)
            ReDim KmatXT(Nstory - 1, Nstory - 1)
            ReDim KmatYT(Nstory - 1, Nstory - 1)
            KmatX(0, 0) = Kwww(0) + Kwww(1)
            KmatY(0, 0) = Kwwt(0) + Kwwt(1)
            KmatT(0, 0) = Kwtw(0) + Kwtt(0)
            KmatT(0, 1) = -Ktww(0)
            KmatT(1, 0) = -Ktww(0)
            KmatXT(0, 0) = Ktwt(0) + Ktt2(0)
            KmatXT(1, 0) = -Ktt2(0)
            KmatYT(0, 0) = Ktt1(0) + Ktt3(0)
            KmatYT(1, 0) = -Ktt3(0)

            For ist = 1 To Nstory - 2
                KmatX(ist, ist) = Kwww(ist) + Kwww(ist + 1)
                KmatX(ist - 1, ist) = -Kwww(ist)
                KmatX(ist, ist - 1) = -Kwww(ist)

                KmatY(ist, ist) = Kwwt(ist) + Kwwt(ist + 1)
                KmatY(ist - 1, ist) = -Kwwt(ist)
                KmatY(ist, ist - 1) = -Kwwt(ist)

                KmatT(ist, ist) = Kwtw(ist) + Kwtt(ist)
                KmatT(ist + 1, ist) = -Ktww(ist)
                KmatT(ist, ist + 1) = -Ktww(ist)

                KmatXT(ist, ist) = Ktwt(ist) + Ktt2(ist)
                KmatXT(ist - 1, ist) = -Ktwt(ist)
                KmatXT(ist + 1, ist) = -Ktt2(ist)

                KmatYT(ist, ist) = Ktt1(ist) + Ktt3(ist)
                KmatYT(ist - 1, ist) = -Ktt1(ist)
                KmatYT(ist + 1, ist) = -Ktt3(ist)
            Next
            KmatX(Nstory - 1, Nstory - 1) = Kwww(Nstory - 1)
            KmatX(Nstory - 2, Nstory - 1) = -Kwww(Nstory - 1)
            KmatX(Nstory - 1, Nstory - 2) = -Kwww(Nstory - 1)

            KmatY(Nstory - 1, Nstory - 1) = Kwwt(Nstory - 1)
            KmatY(Nstory - 2, Nstory - 1) = -Kwwt(Nstory - 1)
            KmatY(Nstory - 1, Nstory - 2) = -Kwwt(Nstory - 1)

            KmatT(Nstory - 1, Nstory - 1) = Kwtw(Nstory - 1)

            KmatXT(Nstory - 1, Nstory - 1) = Ktwt(Nstory - 1)
            KmatXT(Nstory - 2, Nstory - 1) = -Ktwt(Nstory - 1)

            KmatYT(Nstory - 1, Nstory - 1) = Ktt1(Nstory - 1)
            KmatYT(Nstory - 2, Nstory - 1) = -Ktt1(Nstory - 1)

            For ist = 0 To Nstory - 1
                For iw = 0 To Nstory - 1
                    trsK(ist, iw) = KmatX(ist, iw)
                    trsK(Nstory + ist, Nstory + iw) = KmatY(ist, iw)
                    trsK(2 * Nstory + ist, 2 * Nstory + iw) = KmatT(ist, iw)
                    trsK(ist, 2 * Nstory + iw) = KmatXT(ist, iw)
                    trsK(Nstory + ist, 2 * Nstory + iw) = KmatYT(ist, iw)
                    ' The Theta rows receive the transposes of the X–Theta and Y–Theta blocks.
                    trsK(2 * Nstory + ist, iw) = KmatXT(iw, ist)
                    trsK(2 * Nstory + ist, Nstory + iw) = KmatYT(iw, ist)
                Next
            Next
        Else
            ' One story gives a 3×3 matrix whose Theta-row X and Y entries are read from K(0,2)
            ' and K(1,2) of the 6-DOF K, so K must be assembled first.
            ReDim trsK(2, 2)
            trsK(0, 0) = Kwww(0)
            trsK(0, 1) = 0
            trsK(0, 2) = Ktwt(0)
            trsK(1, 0) = 0
            trsK(1, 1) = Kwwt(0)
            trsK(1, 2) = Ktt1(0)
            trsK(2, 0) = K(0, 2)
            trsK(2, 1) = K(1, 2)
            trsK(2, 2) = Kwtw(0)
        End If

        Return trsK
    End Function

    ''' <summary>
    ''' Flat index of wall w in story st: the wall counts of all lower stories plus w − 1. Example:
    ''' 4 walls in story 1 and 3 in story 2 put story 2 wall 2 at 4 + 2 − 1 = 5. Both arguments are
    ''' 1-based, and each call sums the lower counts again, so the cost grows with st.
    ''' </summary>
    Private Function IndexCompact(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim ix, iw, ie As Integer
        iw = 0
        For ix = 1 To st - 1
            iw = iw + Myhouse.get_WallNo(ix)
        Next
        ie = iw + w - 1
        Return ie
    End Function
    ''' <summary>
    ''' Same scheme over hold-down counts; for example, 2 hold-downs in story 1 put story 2's first
    ''' hold-down at 2.
    ''' </summary>
    Private Function IndexCompactV(ByVal st As Integer, ByVal w As Integer) As Integer
        Dim ix, iv, ih As Integer
        ih = 0
        For ix = 1 To st - 1
            ih = ih + Myhouse.get_HoldNo(ix)
        Next
        iv = ih + w - 1
        Return iv
    End Function

    ''' <summary>
    ''' Re-assembles K from the springs' current tangents and returns the field array itself, not a
    ''' copy, so the caller's edits reach K until the next assembly replaces the array.
    ''' </summary>
    Public Function CurrentK() As Single(,)
        Call AssembleK()
        Return K
    End Function
    ''' <summary>
    ''' Same pattern for M; AssembleM does not depend on spring state, so repeated calls give the
    ''' same values.
    ''' </summary>
    Public Function CurrentM() As Single(,)
        Call AssembleM()
        Return M
    End Function
    ''' <summary>
    ''' Returns C without rebuilding it: zeros after Initialize, and afterwards the matrix from the
    ''' latest AnalysisNB call.
    ''' </summary>
    Public Function CurrentC() As Single(,)
        Return C
    End Function
    Public Sub ResPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
        ' This subroutine plots the response of the 'st'th story 'id'th response time history, like
        ' displacement, rotation, force, etc.
        Dim DOF, is1 As Integer, ft As Boolean
        ft = False
        ' id 1 to 6 select a displacement history and 7 to 12 the matching accumulated force
        ' (DofF). Example: st = 2, id = 9 plots DofF row 6 + 3 − 1 = 8, the Z force of story 2.
        If (id > 12) Then
            MessageBox.Show("Error trapped in Full6dof.resplot, unrecognized ID!", "Contact developer")
            Exit Sub
        End If
        If (id > 6) Then
            id = id - 6
            ft = True
        End If
        DOF = (st - 1) * 6 + id - 1
        Dim len As Integer = UBound(DofX, 2)
        Dim mx As Single
        Dim xx() As Single
        Dim yy() As Single
        ReDim xx(len)
        ReDim yy(len)
        If (ft = True) Then
            mx = Math.Max(MaxF(DOF, 0), -MinF(DOF, 0))
            For is1 = 0 To len
                xx(is1) = TheTime(is1)
                yy(is1) = DofF(DOF, is1)
            Next
        Else
            mx = Math.Max(MaxX(DOF, 0), -MinX(DOF, 0))
            For is1 = 0 To len
                xx(is1) = TheTime(is1)
                yy(is1) = DofX(DOF, is1)
            Next
        End If
        Dim drawPen As New Pen(Color.White)
        ' The time axis runs from 0 to (len + 5)·EQdt, and the vertical range is ±1.05 times the
        ' larger stored extreme.
        Call LpPlot(ob, drawPen, xx, yy, 0, (len + 5) * EQdt, -1.05 * mx, 1.05 * mx)
    End Sub
    ''' <summary>
    ''' Computes K⁻¹·M from freshly assembled K and M and passes it to EigPower. For a mode with K·φ
    ''' = ω²·M·φ this matrix has the eigenvalue 1/ω², so √λ·2π gives the period 2π/ω; for example, λ
    ''' = 0.0025 gives 0.05·2π ≈ 0.314.
    ''' </summary>
    Public Function CurrentMode() As Single()
        Dim Dr(,) As Single, D0(,) As Single, Ev() As Single, ist As Integer
        AssembleK()
        AssembleM()
        Dr = Inverse(K)
        D0 = FunMultiple(Dr, M)
        Ev = EigPower(D0)
        For ist = 0 To UBound(Ev)
            Ev(ist) = Math.Sqrt(Ev(ist)) * 2 * Math.PI
        Next
        Return Ev
    End Function
    ''' <summary>
    ''' The larger of the X and Y peak ground accelerations from the latest AnalysisNB call; the Z
    ''' peak is not included.
    ''' </summary>
    Public Function GetGroundAmax() As Single
        Return Math.Max(GroundAxMax, GroundAyMax)
    End Function
    ''' <summary>
    ''' Peak absolute force of one wall, from its spring's stored maximum and minimum; st and wn are
    ''' 1-based.
    ''' </summary>
    Public Function GetWallMaxF(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim DofPos As Integer
        Dim MaxFk As Single
        DofPos = IndexCompact(st, wn)
        MaxFk = Math.Max(Element(DofPos).GetMaxF, -Element(DofPos).GetMinF)
        Return MaxFk
    End Function
    ''' <summary>
    ''' Peak absolute displacement of one wall, taken from its spring's stored extremes in the same
    ''' way.
    ''' </summary>
    Public Function GetWallMaxX(ByVal st As Integer, ByVal wn As Integer) As Single
        Dim DofPos As Integer
        Dim MaxXw As Single
        DofPos = IndexCompact(st, wn)
        MaxXw = Math.Max(Element(DofPos).GetMaxX, -Element(DofPos).GetMinX)
        Return MaxXw
    End Function
    Public Sub HysPlot(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
        ' This subroutine plots the hysteresis loop of displacement and force of
        ' st-th story w-th wall
        Dim iw, il, ie As Integer
        ie = IndexCompact(st, w)
        Dim MaxFerc As Single, MaxDis As Single
        ' The history length comes from the spring; GetX/GetF are read 1-based, so index iw + 1
        ' fills array slot iw.
        il = Element(ie).GetNx
        Dim xx(il - 1) As Single, yy(il - 1) As Single
        ' Axis limits come from the spring's stored extremes, not from the plotted arrays.
        MaxDis = GetWallMaxX(st, w)
        MaxFerc = GetWallMaxF(st, w)
        For iw = 0 To il - 1
            xx(iw) = Element(ie).GetX(iw + 1)
            yy(iw) = Element(ie).GetF(iw + 1)
        Next iw
        Dim drawPen As New Pen(Color.White)
        Call LpPlot(ob, drawPen, xx, yy, -1.05 * MaxDis, 1.05 * MaxDis, -1.05 * MaxFerc, 1.05 * MaxFerc)
    End Sub
    Public Sub HysPlotH(ByRef ob As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal w As Integer)
        ' This subroutine plots the hysteresis loop of displacement and force of
        ' st-th story w-th hold-down
        Dim iw, il, ie As Integer
        ie = IndexCompactV(st, w)
        Dim MaxFerc As Single, MaxDis As Single
        il = VElement(ie).GetNx
        Dim xx(il - 1) As Single, yy(il - 1) As Single

        For iw = 0 To il - 1
            xx(iw) = VElement(ie).GetX(iw + 1)
            yy(iw) = VElement(ie).GetF(iw + 1)
        Next iw
        ' Hold-down axis limits come from the largest absolute values in the plotted data itself.
        MaxDis = ArrayAbsMax(xx)
        MaxFerc = ArrayAbsMax(yy)
        Dim drawPen As New Pen(Color.White)
        Call LpPlot(ob, drawPen, xx, yy, -1.05 * MaxDis, 1.05 * MaxDis, -1.05 * MaxFerc, 1.05 * MaxFerc)
    End Sub

    ''' <summary>
    ''' Number of stored columns including the initial column 0: 1 after Initialize alone, and 1001
    ''' after one call with 1000 intervals.
    ''' </summary>
    Public ReadOnly Property RecordLength() As Integer
        Get
            Dim result As Integer
            result = UBound(DofX, 2) + 1
            Return result
        End Get
    End Property
    Public Function StoryNumber() As Integer
        Return Myhouse.story
    End Function
    Public Function WallNumber(ByVal st As Integer) As Integer
        Return Myhouse.get_WallNo(st)
    End Function
    Public Function WallHeight(ByVal st As Integer, ByVal wn As Integer) As Single
        Return Myhouse.getwallHeight(st, wn)
    End Function
    Public Function GetGlobalMaxA(ByVal rawID As Integer) As Single
        ' This function returns the maximum absolute acceleration at the rawID-th DOF,
        ' so that there are in total Nstory*6 DOF available.
        Dim Maxim As Single
        ' Extremes start at zero, so a DOF that never moved returns 0.
        Maxim = Math.Max(MaxA(rawID, 0), -MinA(rawID, 0))
        Return Maxim
    End Function
    Public Function GetGlobalMaxX(ByVal rawID As Integer) As Single
        ' This function returns the maximum absolute displacement at the rawID-th DOF,
        ' so that there are in total Nstory*6 DOF available.
        Dim Maxim As Single
        Maxim = Math.Max(MaxX(rawID, 0), -MinX(rawID, 0))
        Return Maxim
    End Function
    Public Function GetGlobalMaxDX(ByVal rawID As Integer) As Single
        ' This function returns the maximum absolute inter-story drift at the rawID-th DOF,
        ' so that there are in total Nstory*6 DOF available.
        Dim Maxim As Single
        ' For story 1 rows this equals the displacement extreme, since drift there is measured
        ' from the ground.
        Maxim = Math.Max(MaxDx(rawID, 0), -MinDx(rawID, 0))
        Return Maxim
    End Function
    Public Function GetGlobalMaxF(ByVal rawID As Integer) As Single
        ' This function returns the maximum absolute force at the rawID-th DOF,
        ' so that there are in total Nstory*6 DOF available.
        Dim Maxim As Single
        ' Based on the accumulated story force, so each story's value includes every story above
        ' it.
        Maxim = Math.Max(MaxF(rawID, 0), -MinF(rawID, 0))
        Return Maxim
    End Function
    ''' <summary>
    ''' rawID = (story − 1)·6 + component, and ii is the record column, with 0 the initial state.
    ''' </summary>
    Public Function GetRecordF(ByVal rawID As Integer, ByVal ii As Integer) As Single
        Return DofF(rawID, ii)
    End Function
    Public Function GetRecordX(ByVal rawID As Integer, ByVal ii As Integer) As Single
        Return DofX(rawID, ii)
    End Function
    ''' <summary>
    ''' ii indexes the spring's own stored history, which SaveHys reads in step with TheTime.
    ''' </summary>
    Public Function GetHysX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim idx As Integer
        idx = IndexCompact(st, w)
        Return Element(idx).GetX(ii)
    End Function
    Public Function GetHysF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim idx As Integer
        idx = IndexCompact(st, w)
        Return Element(idx).GetF(ii)
    End Function
    Public Function GetHysHX(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim idx As Integer
        idx = IndexCompactV(st, w)
        Return VElement(idx).GetX(ii)
    End Function
    Public Function GetHysHF(ByVal st As Integer, ByVal w As Integer, ByVal ii As Integer) As Single
        Dim idx As Integer
        idx = IndexCompactV(st, w)
        Return VElement(idx).GetF(ii)
    End Function
    Public Sub SaveGen(ByRef mystr As System.IO.StreamWriter)
        ' This subroutine save the maximum responses. Format is not fixed, very flexible.
        Dim ist, Nst As Integer
        Nst = StoryNumber()
        mystr.WriteLine("Structure: SAWS House with " & Nst & " story.")
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum responses---------------------------")

        mystr.WriteLine("Displacements:   X             Y          Z           Alpha           Beta            Theta")
        ' Each line gives one story's six peak absolute values in the order X, Y, Z, Alpha, Beta,
        ' Theta, in scientific notation with six decimals.
        For ist = 1 To Nst
            mystr.WriteLine("Story--" & ist & ": " & Format(GetGlobalMaxX((ist - 1) * 6), "e6") & "  " & Format(GetGlobalMaxX((ist - 1) * 6 + 1), "e6") & "  " & Format(GetGlobalMaxX((ist - 1) * 6 + 2), "e6") & "  " & Format(GetGlobalMaxX((ist - 1) * 6 + 3), "e6") & "  " & Format(GetGlobalMaxX((ist - 1) * 6 + 4), "e6") & "  " & Format(GetGlobalMaxX((ist - 1) * 6 + 5), "e6"))
        Next ist

        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum responses---------------------------")

        mystr.WriteLine("Inter-story Drifts:   dX             dY           dZ           dAlpha           dBeta         dTheta")
        For ist = 1 To Nst
            mystr.WriteLine("Story--" & ist & ": " & Format(GetGlobalMaxDX((ist - 1) * 6), "e6") & "  " & Format(GetGlobalMaxDX((ist - 1) * 6 + 1), "e6") & "  " & Format(GetGlobalMaxDX((ist - 1) * 6 + 2), "e6") & "  " & Format(GetGlobalMaxDX((ist - 1) * 6 + 3), "e6") & "  " & Format(GetGlobalMaxDX((ist - 1) * 6 + 4), "e6") & "  " & Format(GetGlobalMaxDX((ist - 1) * 6 + 5), "e6"))
        Next ist
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story forces---------------------------")

        ' These are accumulated story forces, each story including every story above it.
        mystr.WriteLine("Total force at story:   Fx             Fy           Fz          Mx          My           Mz")
        For ist = 1 To Nst
            mystr.WriteLine("Story--" & ist & ": " & Format(GetGlobalMaxF((ist - 1) * 6), "e6") & "  " & Format(GetGlobalMaxF((ist - 1) * 6 + 1), "e6") & "  " & Format(GetGlobalMaxF((ist - 1) * 6 + 2), "e6") & "  " & Format(GetGlobalMaxF((ist - 1) * 6 + 3), "e6") & "  " & Format(GetGlobalMaxF((ist - 1) * 6 + 4), "e6") & "  " & Format(GetGlobalMaxF((ist - 1) * 6 + 5), "e6"))
        Next ist
        mystr.WriteLine(" ")
        mystr.WriteLine("Maximum story Accelerations---------------------------")

        mystr.WriteLine("Global Accel at story Centroid:   Ax             Ay           Az           Aalpha           Abeta            Atheta")
        For ist = 1 To Nst
            mystr.WriteLine("Story--" & ist & ": " & Format(GetGlobalMaxA((ist - 1) * 6), "e6") & "  " & Format(GetGlobalMaxA((ist - 1) * 6 + 1), "e6") & "  " & Format(GetGlobalMaxA((ist - 1) * 6 + 2), "e6") & "  " & Format(GetGlobalMaxA((ist - 1) * 6 + 3), "e6") & "  " & Format(GetGlobalMaxA((ist - 1) * 6 + 4), "e6") & "  " & Format(GetGlobalMaxA((ist - 1) * 6 + 5), "e6"))
        Next ist
    End Sub
    Public Sub SaveGlo(ByRef mystr1 As System.IO.StreamWriter)
        ' This subroutine save the global time histories of all nodes. Format is not fixed,
        ' very flexible.
        Dim ist, Nst, it As Integer
        Nst = StoryNumber()
        ' This local copy of RecordLength, which hides the field of the same name, counts columns
        ' including column 0; the loops start at 1, so the initial state is not written.
        Dim RecLength As Integer = RecordLength
        mystr1.Write(" Time (sec)  ")
        For ist = 1 To Nst
            mystr1.Write("Story" & ist & "   X             Y          Z           Alpha           Beta            Theta   ")
        Next
        mystr1.WriteLine()
        For it = 1 To RecLength - 1
            mystr1.Write(Format(TheTime(it), "e4") & "   ")
            For ist = 1 To Nst
                mystr1.Write(Format(GetRecordX((ist - 1) * 6, it), "e6") & "  " & Format(GetRecordX((ist - 1) * 6 + 1, it), "e6") & "  " & Format(GetRecordX((ist - 1) * 6 + 2, it), "e6") & "  " & Format(GetRecordX((ist - 1) * 6 + 3, it), "e6") & "  " & Format(GetRecordX((ist - 1) * 6 + 4, it), "e6") & "  " & Format(GetRecordX((ist - 1) * 6 + 5, it), "e6") & "  ")
            Next
            mystr1.WriteLine()
        Next
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine()
        mystr1.WriteLine("Force output------------------------------")
        mystr1.Write(" Time (sec)  ")
        For ist = 1 To Nst
            mystr1.Write("Story" & ist & "  Fx             Fy           Fz          Mx          My           Mz   ")
        Next
        mystr1.WriteLine()
        ' The force block uses the same column range and writes DofF, the accumulated story
        ' forces.
        For it = 1 To RecLength - 1
            mystr1.Write(Format(TheTime(it), "e4") & "   ")
            For ist = 1 To Nst
                mystr1.Write(Format(GetRecordF((ist - 1) * 6, it), "e6") & "  " & Format(GetRecordF((ist - 1) * 6 + 1, it), "e6") & "  " & Format(GetRecordF((ist - 1) * 6 + 2, it), "e6") & "  " & Format(GetRecordF((ist - 1) * 6 + 3, it), "e6") & "  " & Format(GetRecordF((ist - 1) * 6 + 4, it), "e6") & "  " & Format(GetRecordF((ist - 1) * 6 + 5, it), "e6") & "  ")
            Next
            mystr1.WriteLine()
        Next

    End Sub
    Public Sub SaveHys(ByRef mystr2 As System.IO.StreamWriter)
        ' This subroutine save the global hysteresis information. Format is not fixed,
        ' very flexible.
        Dim ist, Nst, Nw, iw, it As Integer
        Nst = StoryNumber()
        ' Same column count as in SaveGlo, including the initial column, which the loops below
        ' skip.
        Dim RecLength As Integer = RecordLength
        For ist = 1 To Nst
            mystr2.WriteLine("the walls in story-" & ist)
            Nw = Myhouse.get_WallNo(ist)
            mystr2.Write(" Time (sec)  ")
            For iw = 1 To Nw
                mystr2.Write("Drift-Wall" & iw & "    Force-wall" & iw & "    ")
            Next
            mystr2.WriteLine()
            ' Each row pairs TheTime(it) with spring history entry it, so row k of a wall table
            ' sits at the k-th record time.
            For it = 1 To RecLength - 1
                mystr2.Write(Format(TheTime(it), "e4") & "   ")
                For iw = 1 To Nw
                    mystr2.Write(Format(GetHysX(ist, iw, it), "e6") & "   " & Format(GetHysF(ist, iw, it), "e6") & "   ")
                Next
                mystr2.WriteLine()
            Next
            mystr2.WriteLine()
            mystr2.WriteLine()
        Next
        mystr2.WriteLine()
        ' Hold-downs follow in the same layout, with one table per story.
        mystr2.WriteLine("The following is the hold-down element responses")
        For ist = 1 To Nst
            mystr2.WriteLine("the Hold-downs in story-" & ist)
            Nw = Myhouse.get_HoldNo(ist)
            mystr2.Write(" Time (sec)  ")
            For iw = 1 To Nw
                mystr2.Write("Disp-Holdown " & iw & "    Force-holdown " & iw & "    ")
            Next
            mystr2.WriteLine()
            For it = 1 To RecLength - 1
                mystr2.Write(Format(TheTime(it), "e4") & "   ")
                For iw = 1 To Nw
                    mystr2.Write(Format(GetHysHX(ist, iw, it), "e6") & "   " & Format(GetHysHF(ist, iw, it), "e6") & "   ")
                Next
                mystr2.WriteLine()
            Next
            mystr2.WriteLine()
            mystr2.WriteLine()
        Next
    End Sub

End Class
