''' <summary>
''' Time-history analysis of a ShearBld: one translational degree of freedom per storey, storey i
''' at row i-1, and one spring per storey driven by the storey drift x(i) - x(i-1). The scheme and
''' the result conventions follow Full3Dof. Construct and then initialize must run before an
''' analysis.
''' </summary>
Public Class ModelShearbld
    ''' <summary>
    ''' Set by Construct. Every later method reads the storey count, masses and parameters from it,
    ''' so Construct must run before initialize or any analysis.
    ''' </summary>
    Private MyBld As ShearBld
    ''' <summary>
    ''' Holds one spring per storey, with storey i at index i-1. Each spring keeps its own state and
    ''' history; UpdateSpring advances the state and AnalysisNB records the history.
    ''' </summary>
    Private Element() As Spring
    ''' <summary>
    ''' Damping ratio given to initialize; only AssembleC reads it.
    ''' </summary>
    Private Dratio As Single
    Private M(,) As Single '[M] diagonal mass matrix
    Private K(,) As Single '[K] tridiagonal storey stiffness matrix
    Private C(,) As Single '[C] damping matrix
    ''' <summary>
    ''' TheTime(0) is the start, and entry k lies k record intervals later, so it lines up with
    ''' column k of BldX, BldF and BldA.
    ''' </summary>
    Private TheTime() As Single
    Private BldX(,) As Single 'floor displacement relative to the ground
    Private BldF(,) As Single 'storey shear
    Private BldA(,) As Single 'floor acceleration with the ground acceleration removed
    ''' <summary>
    ''' Running absolute peaks per storey. initialize resets them to zero, and they carry over
    ''' across successive AnalysisNB calls.
    ''' </summary>
    Private MbldX(), MbldF(), MbldA(), MavbldA() As Single
    ''' <summary>
    ''' Single-column state vectors (storeys x 1) from the last integration step. Each substep reads
    ''' them and then overwrites them with its own result.
    ''' </summary>
    Private pastX(,), PastV(,), PastA(,) As Single
    ''' <summary>
    ''' Number of record steps stored so far, which is also the last column index of the result
    ''' arrays.
    ''' </summary>
    Private totalN As Integer
    ''' <summary>
    ''' Integration step Dta/substep. AnalysisNB sets it, and UpdateSpring passes it to every
    ''' spring's Update.
    ''' </summary>
    Private DeltaT As Single
    ''' <summary>
    ''' Length in seconds of the moving-average window for floor acceleration.
    ''' </summary>
    Private AveragingT As Single = 0.2

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Keeps the building and gives each storey a spring of its type, as Full3Dof maps wall types.
    ''' </summary>
    Public Sub Construct(ByRef sb As ShearBld)
        Dim i As Integer
        MyBld = sb
        ReDim Element(sb.story - 1)
        For i = 1 To sb.story
            ' ShearBld getters take 1-based storey numbers, while Element is 0-based.
            Select Case sb.GetSpType(i)
                Case 1
                    Element(i - 1) = New Type1linear
                Case 2
                    Element(i - 1) = New Type2Bilinear
                Case 3
                    Element(i - 1) = New Type3Curee
                Case 4
                    Element(i - 1) = New Type4EphmMelvorix
                Case Else
                    ' Construction stops here; springs already built for lower storeys stay in
                    ' Element.
                    Throw New ArgumentException("Storey " & CStr(i) & " has spring type " & CStr(sb.GetSpType(i)) & ", which the shear building model does not know (1 to 4).")
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Loads every storey's 40 parameters into its spring and starts state, history, time and
    ''' maxima again. AveDt is left as it is.
    ''' </summary>
    Public Sub initialize(ByVal Dr As Single)
        Dim i, j As Integer
        Dim st As Integer = MyBld.story
        Dim a(39) As Single
        Dratio = Dr
        For i = 1 To st
            ' A new array on each pass, so a spring that keeps the array it was given is not
            ' overwritten by the next storey's values.
            ReDim a(39)
            For j = 0 To 39
                ' ShearBld numbers the parameters 1 to 40; the array holds them at 0 to 39.
                a(j) = MyBld.Getparameter(i, j + 1)
            Next
            Element(i - 1).SetParameter(a)
        Next
        ' Zero displacement, velocity and acceleration, so the first analysis after initialize
        ' starts from rest.
        ReDim pastX(st - 1, 0), PastV(st - 1, 0), PastA(st - 1, 0)
        totalN = 0
        ReDim TheTime(0)
        ' Column 0 and TheTime(0) stand for the starting state; record steps fill column 1 upward.
        ReDim BldX(st - 1, 0), BldF(st - 1, 0), BldA(st - 1, 0)
        ReDim MbldX(st - 1), MbldF(st - 1), MbldA(st - 1), MavbldA(st - 1)
    End Sub
    Public Property AveDt() As Single
        Get
            Return AveragingT
        End Get
        Set(ByVal Value As Single)
            AveragingT = Value
        End Set
    End Property
    Public Function StoryNumber() As Integer
        Return MyBld.story
    End Function
    Private Sub AssembleM()
        Dim i As Integer
        ReDim M(MyBld.story - 1, MyBld.story - 1)
        For i = 0 To MyBld.story - 1
            M(i, i) = MyBld.GetMass(i + 1)
        Next
    End Sub
    ''' <summary>
    ''' Storey i's spring joins floor i-1 (the ground for the first) and floor i.
    ''' </summary>
    Private Sub AssembleK()
        Dim i As Integer
        Dim ks As Single
        Dim st As Integer = MyBld.story
        ReDim K(st - 1, st - 1)
        For i = 0 To st - 1
            ' The spring's present stiffness, so K follows yielding and has to be rebuilt after
            ' springs update. For two storeys the loop gives K = [[k1+k2, -k2], [-k2, k2]].
            ks = Element(i).CurrentK
            K(i, i) = K(i, i) + ks
            If i > 0 Then
                K(i - 1, i - 1) = K(i - 1, i - 1) + ks
                K(i - 1, i) = K(i - 1, i) - ks
                K(i, i - 1) = K(i, i - 1) - ks
            End If
        Next
    End Sub
    ''' <summary>
    ''' 2·Dratio·sqrt(|M_ij·K_ij|) entry by entry, as Full3Dof.AssembleC; with a diagonal M only the
    ''' diagonal is nonzero, and one storey gives 2ζ√(mk).
    ''' </summary>
    Private Sub AssembleC()
        Dim i, j As Integer
        Dim st As Integer = MyBld.story
        ReDim C(st - 1, st - 1)
        For i = 0 To st - 1
            For j = 0 To st - 1
                ' Reads M and K, so AssembleM and AssembleK must run first. Example: m = 2, k =
                ' 200 and Dratio = 0.05 give 0.05·2·sqrt(400) = 2.
                C(i, j) = Dratio * 2.0! * Math.Sqrt(Math.Abs(M(i, j) * K(i, j)))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Moves each spring to its storey drift and returns the floors' net spring forces.
    ''' </summary>
    Private Function UpdateSpring(ByRef X(,) As Single, ByRef V(,) As Single) As Single(,)
        Dim i As Integer
        Dim st As Integer = MyBld.story
        Dim R(st - 1, 0) As Single
        For i = 0 To st - 1
            If i = 0 Then
                ' The ground does not move in this relative frame, so storey 1's drift is the
                ' floor displacement itself.
                Element(i).Update(X(i, 0), V(i, 0), DeltaT)
            Else
                Element(i).Update(X(i, 0) - X(i - 1, 0), V(i, 0) - V(i - 1, 0), DeltaT)
            End If
            ' Spring i pushes floor i with +F and floor i-1 with -F, which matches AssembleK. For
            ' two storeys, R = [F1 - F2, F2].
            R(i, 0) = R(i, 0) + Element(i).CurrentF
            If i > 0 Then R(i - 1, 0) = R(i - 1, 0) - Element(i).CurrentF
        Next
        Return R
    End Function
    ''' <summary>
    ''' Incremental Newmark constant average acceleration, as Full3Dof.AnalysisNB, with substep
    ''' integration steps per record interval Dta and the ground acceleration interpolated between
    ''' record points. Results are appended after any earlier run.
    ''' </summary>
    Public Sub AnalysisNB(ByRef ax() As Single, ByVal Dta As Single, ByVal substep As Integer, ByRef pbar As System.Windows.Forms.ProgressBar)
        Dim i, j, ks, n As Integer
        Dim st As Integer = MyBld.story
        ' ax holds record points 0 to localN, so localN intervals are integrated.
        Dim localN As Integer = UBound(ax)
        Dim alpha As Single = 0.25
        Dim AveragingN As Integer
        Dim dpt1, dpt2 As Single
        Dim Mh(st - 1, st - 1), Kh(st - 1, st - 1), Kaph(st - 1, st - 1) As Single
        Dim pt(,), Pt1(st - 1, 0), Dtx(st - 1, 0), Ptx(st - 1, 0), gr(,), thx(,), R(,), rhsa(st - 1, 0) As Single
        Dim CurrentX(st - 1, 0), CurrentV(st - 1, 0), CurrentA(,), ddX(st - 1) As Single
        Dim TempX() As Single
        ' A substep count below one is raised to one, so DeltaT is never Dta divided by zero.
        If substep < 1 Then substep = 1
        ReDim TempX(substep)
        DeltaT = Dta / substep
        pbar.Minimum = 0
        pbar.Maximum = localN
        pbar.Value = 0
        ' Preserve grows only the last dimension, which keeps earlier runs' columns. This run
        ' fills columns totalN-localN+1 to totalN.
        totalN = totalN + localN
        ReDim Preserve BldX(st - 1, totalN)
        ReDim Preserve BldF(st - 1, totalN)
        ReDim Preserve BldA(st - 1, totalN)
        ' C is built once per call from the starting stiffness. K, by contrast, is rebuilt after
        ' every substep.
        AssembleM()
        AssembleK()
        AssembleC()
        For i = 0 To st - 1
            For j = 0 To st - 1
                ' With alpha = 0.25, Mh = M/(αΔt²) + C/(2αΔt) is added to K to form the effective
                ' stiffness. Kh = M/(αΔt) + C/(2α) carries the past velocity into the effective
                ' load.
                Mh(i, j) = M(i, j) / alpha / DeltaT / DeltaT + C(i, j) / 2.0! / alpha / DeltaT
                Kh(i, j) = M(i, j) / alpha / DeltaT + C(i, j) / 2.0! / alpha
            Next
        Next
        ' The velocity increment is dpt1·dx - dpt2·v, with dpt1 = 0.5/(αΔt) = 2/Δt and dpt2 =
        ' 1/(2α) = 2.
        dpt1 = 0.5 / alpha / DeltaT
        dpt2 = 1 / alpha / 2.0!
        ' Window length in record steps; Fix truncates. AveDt 0.5 with Dta 0.125 gives 1 + 4 = 5.
        AveragingN = 1 + Fix(AveragingT / Dta)
        For i = 1 To localN
            pbar.Value = i
            For ks = 0 To substep
                ' Linear interpolation between record points. With substep 4, TempX(0) is ax(i-1),
                ' TempX(2) is the midpoint and TempX(4) is ax(i).
                TempX(ks) = ax(i - 1) + (ax(i) - ax(i - 1)) * ks / substep
            Next
            For ks = 1 To substep
                For n = 0 To st - 1
                    ' Every floor sees the same ground value, so pt = M·Ptx scales it by each
                    ' floor's mass.
                    Ptx(n, 0) = TempX(ks)
                Next
                pt = Module_matrix.FunMultiple(M, Ptx)
                For n = 0 To st - 1
                    ' Only the change in load since the last substep goes into the solve. Pt1 is
                    ' local and starts at zero, so the first substep of each call applies the
                    ' whole current load.
                    Dtx(n, 0) = pt(n, 0) - Pt1(n, 0)
                    Pt1(n, 0) = pt(n, 0)
                    For j = 0 To st - 1
                        ' Uses K as rebuilt at the end of the previous substep.
                        Kaph(n, j) = K(n, j) + Mh(n, j)
                    Next
                Next
                gr = Module_matrix.FunMultiple(Kh, PastV)
                For n = 0 To st - 1
                    ' With alpha = 0.25 the past acceleration enters through M/(2·alpha).
                    Dtx(n, 0) = Dtx(n, 0) + gr(n, 0) + M(n, n) / 2.0! / alpha * PastA(n, 0)
                Next
                ' Solves for the displacement increment. A Nothing result becomes zeros, which
                ' leaves the floors in place for this substep.
                thx = Module_matrix.FunLinearSolver(st, Kaph, Dtx)
                If thx Is Nothing Then ReDim thx(st - 1, 0)
                For n = 0 To st - 1
                    CurrentX(n, 0) = pastX(n, 0) + thx(n, 0)
                    CurrentV(n, 0) = PastV(n, 0) + dpt1 * thx(n, 0) - dpt2 * PastV(n, 0)
                    ' The peak displacement is taken at every step, as the springs take theirs.
                    MbldX(n) = Math.Max(MbldX(n), Math.Abs(CurrentX(n, 0)))
                Next
                ' The springs move to the new drifts and return their restoring forces.
                ' Acceleration then comes from equilibrium, M·a = pt - R - C·v.
                R = UpdateSpring(CurrentX, CurrentV)
                gr = Module_matrix.FunMultiple(C, CurrentV)
                For n = 0 To st - 1
                    rhsa(n, 0) = pt(n, 0) - R(n, 0) - gr(n, 0)
                Next
                CurrentA = Module_matrix.FunLinearSolver(st, M, rhsa)
                If CurrentA Is Nothing Then ReDim CurrentA(st - 1, 0)
                ' Rebuilds K from the springs' new stiffness for the next substep.
                AssembleK()
                For n = 0 To st - 1
                    pastX(n, 0) = CurrentX(n, 0)
                    PastV(n, 0) = CurrentV(n, 0)
                    PastA(n, 0) = CurrentA(n, 0)
                Next
            Next
            ' Column for this record step, placed after the columns of earlier runs.
            j = totalN - localN + i
            For n = 0 To st - 1
                BldX(n, j) = CurrentX(n, 0)
                BldF(n, j) = Element(n).CurrentF
                ' Ptx still holds the last substep's interpolated ground value, which is ax(i).
                BldA(n, j) = CurrentA(n, 0) - Ptx(n, 0)
                ' Moving sum of the last AveragingN values. Once the window is full, the entry
                ' AveragingN steps back drops out. ddX is local, so the window restarts with each
                ' call.
                ddX(n) = ddX(n) + BldA(n, j)
                If i > AveragingN Then ddX(n) = ddX(n) - BldA(n, j - AveragingN)
                MbldF(n) = Math.Max(MbldF(n), Math.Abs(BldF(n, j)))
                ' Takes CurrentA itself, while the averaged peak uses BldA.
                MbldA(n) = Math.Max(MbldA(n), Math.Abs(CurrentA(n, 0)))
                MavbldA(n) = Math.Max(MavbldA(n), Math.Abs(ddX(n)) / AveragingN)
                ' Each spring's history gets one entry per record step.
                Element(n).UpdateX(Element(n).CurrentX)
                Element(n).UpdateV(Element(n).CurrentV)
                Element(n).UpdateF(Element(n).CurrentF)
                ' Storey acceleration difference. For the first storey the lower side is the
                ' ground, counted as zero.
                Element(n).UpdateA(CurrentA(n, 0) - If(n > 0, CurrentA(n - 1, 0), 0.0!))
                Element(n).UpdateK(Element(n).CurrentK)
            Next
        Next
        ' New times continue from the last stored time in steps of Dta. A first run with localN =
        ' 3 gives 0, Dta, 2Dta, 3Dta.
        Dim kend As Integer = UBound(TheTime)
        ReDim Preserve TheTime(totalN)
        For ks = kend + 1 To totalN
            TheTime(ks) = TheTime(ks - 1) + Dta
        Next
    End Sub
    ''' <summary>
    ''' i is 0-based here, unlike the storey number taken by ResPlot and HysPlot.
    ''' </summary>
    Public Function GetGlobalMaxX(ByVal i As Integer) As Single
        Return MbldX(i)
    End Function
    Public Function GetGlobalMaxF(ByVal i As Integer) As Single
        Return MbldF(i)
    End Function
    Public Function GetGlobalMaxA(ByVal i As Integer) As Single
        Return MbldA(i)
    End Function
    Public Function GetGlobalAverageMaxA(ByVal i As Integer) As Single
        Return MavbldA(i)
    End Function
    Public Function GetLocalMaxX(ByVal i As Integer) As Single
        ' Largest magnitude among the spring's recorded extremes in either direction.
        Return Math.Max(Element(i).GetMaxX, Math.Abs(Element(i).GetMinX))
    End Function
    Public Function GetLocalMaxF(ByVal i As Integer) As Single
        Return Math.Max(Element(i).GetMaxF, Math.Abs(Element(i).GetMinF))
    End Function
    Public Function GetHystericE(ByVal i As Integer) As Single
        Return Element(i).Henergy
    End Function
    Public Function CurrentK() As Single(,)
        ' Rebuilds K from the present spring stiffness, so after an analysis it reflects the final
        ' state. Callers receive the field itself.
        AssembleK()
        Return K
    End Function
    Public Function CurrentM() As Single(,)
        AssembleM()
        Return M
    End Function
    ''' <summary>
    ''' st is 1-based; id 0 plots the floor displacement, 1 the storey force against time.
    ''' </summary>
    Public Sub ResPlot(ByRef pb As System.Windows.Forms.PictureBox, ByVal st As Integer, ByVal id As Integer)
        Dim i As Integer
        ' Runs from column 0, so the starting state is included in the plot.
        Dim n As Integer = UBound(BldX, 2)
        Dim vxv(n), vyv(n) As Single
        For i = 0 To n
            vxv(i) = TheTime(i)
            vyv(i) = IIf(id = 1, BldF(st - 1, i), BldX(st - 1, i))
        Next
        LpSimplePlot(pb, New System.Drawing.Pen(System.Drawing.Color.White), vxv, vyv)
    End Sub
    Private Sub HysLoop(ByVal st As Integer, ByRef vxv() As Single, ByRef vyv() As Single)
        Dim kp As Integer
        ' The spring's history length. GetX and GetF are read at positions 1 to GetNx.
        Dim npt As Integer = Element(st - 1).GetNx
        ReDim vxv(npt - 1), vyv(npt - 1)
        For kp = 0 To npt - 1
            vxv(kp) = Element(st - 1).GetX(kp + 1)
            vyv(kp) = Element(st - 1).GetF(kp + 1)
        Next
    End Sub
    ''' <summary>
    ''' Plots the drift-force loop of storey st (1-based).
    ''' </summary>
    Public Sub HysPlot(ByRef pb As System.Windows.Forms.PictureBox, ByVal st As Integer)
        Dim vxv(), vyv() As Single
        HysLoop(st, vxv, vyv)
        LpSimplePlot(pb, New System.Drawing.Pen(System.Drawing.Color.White), vxv, vyv)
    End Sub
    ''' <summary>
    ''' Appends the drift-force loop of storey st to fname.
    ''' </summary>
    Public Sub HysOut(ByVal fname As String, ByVal st As Integer)
        Dim i As Integer
        Dim vxv(), vyv() As Single
        HysLoop(st, vxv, vyv)
        ' True opens the file for append, so repeated calls stack their loops in one file.
        Dim w As New System.IO.StreamWriter(fname, True)
        w.WriteLine("Storey hysteresis: story(" & CStr(st) & "):")
        For i = 0 To UBound(vxv)
            w.WriteLine(Format(vxv(i), "e4") & vbTab & Format(vyv(i), "e4"))
        Next
        w.Close()
    End Sub
    Public Sub SaveGen(ByRef w As System.IO.StreamWriter)
        Dim ii As Integer
        Dim st As Integer = MyBld.story
        w.WriteLine("Structure: Shear building model with " & st & " story.")
        w.WriteLine(" ")
        w.WriteLine("Maximum responses---------------------------")
        w.WriteLine("Displacement  Story force  Acceleration  Average Acceleration")
        ' Storey labels are 1-based; each getter receives ii - 1.
        For ii = 1 To st
            w.WriteLine("Story--" & CStr(ii) & ": " & Format(GetGlobalMaxX(ii - 1), "e6") & "  " & _
            Format(GetGlobalMaxF(ii - 1), "e6") & "  " & Format(GetGlobalMaxA(ii - 1), "e6") & "  " & _
            Format(GetGlobalAverageMaxA(ii - 1), "e6"))
        Next
        w.WriteLine(" ")
        w.WriteLine("The average acceleration is calculated using a " & CStr(AveDt) & "sec time interval")
        w.WriteLine()
        w.WriteLine("Local Maximum Results----------------")
        w.WriteLine("Story " & vbTab & "Max Drift" & vbTab & "Max Force" & vbTab & "Energy Dissipation")
        For ii = 1 To st
            w.WriteLine("St" & CStr(ii) & ": " & Format(GetLocalMaxX(ii - 1), "e6") & vbTab & _
            Format(GetLocalMaxF(ii - 1), "e6") & vbTab & Format(GetHystericE(ii - 1), "e6"))
        Next
    End Sub
    Public Sub SaveGlo(ByRef w As System.IO.StreamWriter)
        Dim htm, ntn As Integer
        Dim st As Integer = MyBld.story
        w.Write(" Time (sec)  ")
        For htm = 1 To st
            w.Write("Story" & CStr(htm) & "   X     ")
        Next
        w.WriteLine()
        ' Starts at column 1, so the starting state in column 0 is not written.
        For htm = 1 To totalN
            w.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 0 To st - 1
                w.Write(Format(BldX(ntn, htm), "e6") & "  ")
            Next
            w.WriteLine()
        Next
        w.WriteLine()
        w.WriteLine()
        w.WriteLine()
        w.WriteLine("Force output------------------------------")
        w.Write(" Time (sec)  ")
        For htm = 1 To st
            w.Write("Story" & CStr(htm) & "   F     ")
        Next
        w.WriteLine()
        For htm = 1 To totalN
            w.Write(Format(TheTime(htm), "e4") & "   ")
            For ntn = 0 To st - 1
                w.Write(Format(BldF(ntn, htm), "e6") & "  ")
            Next
            w.WriteLine()
        Next
    End Sub
    Public Sub SaveHys(ByRef w As System.IO.StreamWriter)
        Dim i, im As Integer
        Dim st As Integer = MyBld.story
        w.Write(" Time (sec)  ")
        For i = 1 To st
            w.Write("Drift-Story" & CStr(i) & "    " & "Force-Story" & CStr(i) & "    ")
        Next
        w.WriteLine()
        ' History entry 1 is the starting state, so record step im is entry im + 1.
        For im = 1 To totalN
            w.Write(Format(TheTime(im), "e4") & "   ")
            For i = 0 To st - 1
                w.Write(Format(Element(i).GetX(im + 1), "e6") & "   " & Format(Element(i).GetF(im + 1), "e6") & "   ")
            Next
            w.WriteLine()
        Next
    End Sub
End Class
