''' <summary>
''' Models a hysteretic spring whose force follows an exponential backbone curve up to xu and a
''' straight line beyond it, with unloading, pinching and degraded reloading branches. SetParameter
''' or Restore loads the ten parameters and clears all state; each Update call then advances one
''' step from a displacement and velocity. Update computes the force from the previous tangent
''' stiffness and then picks the next tangent stiffness from the branch the point lies on. Each step
''' is recorded in the hys history object, which the getters read and which DamageIndex combines
''' with the accumulated hysteretic energy. Once the displacement passes limitx the spring is marked
''' failed, and later steps carry zero force and stiffness.
''' </summary>
Friend Class Type3Curee
    Implements Spring

    ''' <summary>
    ''' History of displacement, velocity, force and stiffness, plus running extremes; filled by
    ''' updateMax at the end of each Update.
    ''' </summary>
    Private hys As New hysteresis
    'Sapwood element variables
    Private xu As Single 'Model parameters
    Private r3 As Single
    Private r1 As Single
    Private F0 As Single
    Private k0 As Single
    Private F1 As Single
    Private r2 As Single
    Private r4 As Single
    Private a As Single
    Private b As Single
    ''' <summary>
    ''' Cu* hold the state after the latest Update and Pa* the state before it; CuK is the tangent
    ''' used to step the force on the next call.
    ''' </summary>
    Private CuV As Single
    Private CuX As Single
    Private CuA As Single
    Private CuF As Single
    Private CuK As Single
    Private PaV As Single
    Private PaX As Single
    Private PaA As Single
    Private PaF As Single
    Private PaK As Single
    ''' <summary>
    ''' Displacement where the pinching line through (0, F1) meets the post-xu backbone line;
    ''' passing it sets Fail.
    ''' </summary>
    Private limitx As Single
    ''' <summary>
    ''' Branch switch points, recomputed only at a velocity reversal: IntX1 is where the unloading
    ''' line meets the reload line, IntX2 where it meets the pinching line, and IntX4 where the
    ''' pinching line meets the reload line; the n-suffixed ones are the negative-side mirrors.
    ''' </summary>
    Private IntX4 As Single
    Private IntX2 As Single
    Private UnloadX As Single
    Private maxUX As Single
    Private minUX As Single
    Private IntX1 As Single
    Private IntX2n As Single
    Private IntX1n As Single
    Private IntX4n As Single
    ''' <summary>
    ''' Reload target displacements, b times the farthest reversal points seen on each side.
    ''' </summary>
    Private Txn As Single
    Private Txp As Single
    ''' <summary>
    ''' Reload stiffnesses that head toward Txp and Txn; they decrease as the target grows.
    ''' </summary>
    Private kpp As Single
    Private kpn As Single
    Private Fail As Boolean

    ''' <summary>
    ''' Trapezoid-rule integral of force over displacement, summed over all steps since the last
    ''' reset.
    ''' </summary>
    Private hysen As Single

    ''' <summary>
    ''' Force on the backbone at xu multiplied by xu.
    ''' </summary>
    Private Function HysFactor() As Single Implements Spring.HysFactor
        Dim temp As Single
        Dim comp As Single
        temp = Path1C(xu, k0, F0, r1, xu, r2)
        comp = temp * xu
        Return comp
    End Function
    ''' <summary>
    ''' Peak absolute displacement over Du, plus ksi times the energy normalised by Fu*Du, where Fu
    ''' is the backbone force at xu. Example: max_x 2, min_x -3, Du 5 gives 0.6 before the energy
    ''' term is added.
    ''' </summary>
    Private Function DamageIndex(ByVal Du As Single, ByVal ksi As Single) As Single Implements Spring.DamageIndex
        Dim di As Single
        Dim temp As Single
        temp = Path1C(xu, k0, F0, r1, xu, r2)
        di = Math.Max(hys.max_x, -hys.min_x) / Du + ksi * hysen / temp / Du
        Return di
    End Function
    Private Function Henergy() As Single Implements Spring.Henergy
        Return hysen
    End Function
    Private Function pastF() As Single Implements Spring.pastF
        Return PaF
    End Function
    ''' <summary>
    ''' Expects p to hold at least ten values in the order k0, F0, F1, r1, r2, r3, r4, xu, a, b;
    ''' state reset matches Restore.
    ''' </summary>
    Private Sub SetParameter(ByRef p() As Single) Implements Spring.SetParameter
        Fail = False
        'Set the parameters of the springs
        k0 = p(0)
        F0 = p(1)
        F1 = p(2)
        r1 = p(3)
        r2 = p(4)
        r3 = p(5)
        r4 = p(6)
        xu = p(7)
        a = p(8)
        b = p(9)

        hys.initialize(k0)
        'Hystrsis variables
        PaV = 0
        PaX = 0
        PaA = 0
        PaF = 0
        PaK = k0
        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = k0
        Dim tmp As Single
        tmp = Path1C(xu, k0, F0, r1, xu, r2)
        ' limitx needs r4 and r2 to differ, because IntersectX divides by the slope difference.
        limitx = IntersectX(r4 * k0, 0, F1, r2 * k0, xu, tmp)

        maxUX = 0
        UnloadX = 0
        minUX = 0
        Txp = 0
        Txn = 0
        IntX1 = 0
        IntX2 = 0
        IntX2n = 0
        IntX4 = 0
        IntX1n = 0
        IntX4n = 0
        kpp = k0
        kpn = k0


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
    ''' Rebuilds the tangent stiffness from the stored history alone instead of the fields kept by
    ''' Update. It works through the same unload, pinch and reload lines, using the extremes of the
    ''' displacements up to the previous velocity reversal.
    ''' </summary>
    Private Function CurrentK1(ByVal x As Single, ByVal v As Single) As Single
        Dim cr As Single
        Dim xtemp1p As Object
        Dim xtemp1n As Object
        Dim flag3 As Integer
        Dim flag4 As Integer
        Dim xreverse() As Object
        Dim xcros() As Object
        Dim ireverse As Object
        Dim Treverse As Object
        Dim cuvtemp2 As Object
        Dim flag1 As Object
        Dim i As Object
        Dim nrev As Integer
        Dim flag2 As Object
        Dim ccross1 As Object
        Dim ccross2 As Object
        Dim ccross3() As Object
        Dim ccross4() As Object
        Dim ccross5() As Object
        Dim ccross6() As Object
        Dim ccross7() As Object
        Dim ccross8() As Object
        Dim ccross9() As Object
        Dim ccross10() As Object
        Dim ccross11() As Object
        Dim ccross12() As Single
        Dim cr1k As Single
        Dim cr1f As Object
        Dim sgnlev1 As Object
        Dim sgnlev2 As Single
        Dim cr1 As Object
        Dim tx As Object
        Dim ftx As Object
        Dim ttx As Object
        Dim k1x As Object
        Dim kp1 As Object
        Dim kn1 As Single
        ' This local shadows the field of the same name; here it is the largest absolute
        ' displacement in the history.
        Dim maxUX As Single
        Dim ncur As Object
        ReDim xcros(2)

        maxUX = IIf(Math.Abs(hys.max_x) > Math.Abs(hys.min_x), Math.Abs(hys.max_x), Math.Abs(hys.min_x))
        ncur = hys.length_x
        ReDim ccross3(1)
        ReDim ccross4(1)
        ReDim ccross7(1)
        ReDim ccross5(1)
        ReDim ccross6(1)
        ReDim ccross8(1)
        ReDim ccross9(1)
        ReDim ccross10(1)
        ReDim ccross11(1)
        ReDim ccross12(1)

        ' Below three recorded points, or with excursions under 0.1% of xu, the initial stiffness
        ' is returned.
        If ncur <= 2 Or maxUX < 0.001 * xu Then
            cr = k0

        Else
            k1x = Path1C(xu, k0, F0, r1, xu, r2)
            xcros(0) = IntersectX(k0 * r4, 0, F1, k0 * r2, xu, k1x)
            xcros(1) = IntersectY(k0 * r4, 0, F1, xcros(0))
            ncur = hys.length_x

            Dim flag1n As Object
            flag1n = -1
            ireverse = ncur
            ' Skips trailing zero velocities so that the last real direction of motion is used.
            Do While hys.velc(ireverse) = 0 And ireverse >= 1
                ireverse = ireverse - 1
            Loop
            If ireverse >= 1 Then
                cuvtemp2 = hys.velc(ireverse)
            Else
                cuvtemp2 = 0
            End If
            Treverse = ireverse
            ' Walks back to the latest step whose velocity has the opposite sign, which is the
            ' previous reversal.
            Do While flag1n < 0 And Treverse >= 2
                Treverse = Treverse - 1
                If cuvtemp2 * hys.velc(Treverse) < 0 Then
                    flag1n = 1
                End If
            Loop
            ' xreverse gets the displacements up to that reversal; when no reversal is found, a
            ' single zero is used, so the extremes become zero.
            If Treverse >= 2 Then
                ReDim xreverse(Treverse - 1)
                For i = 0 To Treverse - 1
                    xreverse(i) = hys.disp(i + 1)
                Next
                nrev = Treverse
                flag1 = Treverse
            Else
                ReDim xreverse(0)
                xreverse(0) = 0

                flag1 = 0
                nrev = 1

            End If


            xtemp1p = MaxSingle(xreverse)
            xtemp1n = MinSingle(xreverse)

            flag2 = 0
            flag3 = 0
            Treverse = nrev
            If nrev = 1 Then
                cr1 = 0
                cr1f = 0
            Else
                ' Finds the latest step at the positive and at the negative extreme and takes the
                ' forces there as the anchors of the unloading lines.
                Do While (flag2 <> 1 Or flag3 <> 1) And Treverse >= 1
                    If Math.Abs(xreverse(Treverse - 1) - xtemp1p) <= 0.0000001 Then
                        flag2 = 1
                        cr1 = hys.forc(Treverse)
                    End If
                    If Math.Abs(xreverse(Treverse - 1) - xtemp1n) <= 0.0000001 Then
                        flag3 = 1
                        cr1f = hys.forc(Treverse)
                    End If
                    Treverse = Treverse - 1
                Loop
            End If
            If flag1 > 0 Then
                ccross1 = hys.disp(flag1)
                ccross2 = hys.forc(flag1)
            Else
                ccross1 = 0
                ccross2 = 0
            End If



            tx = xtemp1p * b
            ttx = xtemp1n * b
            ' With no excursion on a side, the target falls back to F1/(k0*r3).
            If tx = 0 Then tx = F1 / k0 / r3
            If ttx = 0 Then ttx = -F1 / k0 / r3

            ftx = Path1C(tx, k0, F0, r1, xu, r2)
            cr1k = -Path1C(Math.Abs(ttx), k0, F0, r1, xu, r2)
            ' Example: F0/k0 = 1, tx = 4, a = 0.75 gives kp1 = k0*0.25^0.75, about 0.354*k0.
            kp1 = k0 * ((F0 / k0) / tx) ^ a

            kn1 = k0 * ((F0 / k0) / Math.Abs(ttx)) ^ a

            ccross3(0) = IntersectX(kp1, tx, ftx, k0 * r3, ccross1, ccross2)
            ccross3(1) = IntersectY(kp1, tx, ftx, ccross3(0))


            ccross4(0) = IntersectX(k0 * r4, 0, F1, k0 * r3, ccross1, ccross2)
            ccross4(1) = IntersectY(k0 * r4, 0, F1, ccross4(0))

            ccross7(0) = IntersectX(kn1, ttx, cr1k, k0 * r3, ccross1, ccross2)
            ccross7(1) = IntersectY(kn1, ttx, cr1k, ccross7(0))

            ccross5(0) = IntersectX(k0 * r4, 0, -F1, k0 * r3, ccross1, ccross2)
            ccross5(1) = IntersectY(k0 * r4, 0, -F1, ccross5(0))

            ' Between sgnlev1 and sgnlev2 the point is taken to lie on the unloading line from the
            ' last reversal; a reload stiffness not below the unloading slope drops the reload
            ' crossing from this range.
            sgnlev1 = IIf(ccross7(0) < ccross5(0), ccross7(0), ccross5(0))
            sgnlev2 = IIf(ccross3(0) > ccross4(0), ccross3(0), ccross4(0))



            If kp1 >= k0 * r3 Then
                sgnlev2 = ccross4(0)
            End If

            If kn1 >= k0 * r3 Then
                sgnlev1 = ccross5(0)
            End If

            ccross6(0) = IntersectX(k0 * r4, 0, F1, kp1, tx, ftx)
            ccross6(1) = IntersectY(k0 * r4, 0, F1, ccross6(0))

            ccross8(0) = IntersectX(k0 * r4, 0, -F1, kn1, ttx, cr1k)
            ccross8(1) = IntersectY(k0 * r4, 0, -F1, ccross8(0))

            ccross9(0) = IntersectX(k0 * r3, xtemp1p, cr1, kp1, tx, ftx)
            ccross9(1) = IntersectY(k0 * r3, xtemp1p, cr1, ccross9(0))

            ccross10(0) = IntersectX(k0 * r3, xtemp1n, cr1f, kn1, ttx, cr1k)
            ccross10(1) = IntersectY(k0 * r3, xtemp1n, cr1f, ccross10(0))
            ccross11(0) = IntersectX(k0 * r3, xtemp1p, cr1, k0 * r4, 0, -F1)
            ccross11(1) = IntersectY(k0 * r3, xtemp1p, cr1, ccross11(0))
            ccross12(0) = IntersectX(k0 * r3, xtemp1n, cr1f, k0 * r4, 0, F1)
            ccross12(1) = IntersectY(k0 * r3, xtemp1n, cr1f, ccross12(0))

            ' flag4 is 1 when the motion moves away from zero displacement (loading) and 0 when it
            ' moves toward zero (unloading).
            If hys.disp(ncur) * hys.velc(ncur) >= 0 Then
                flag4 = 1
            Else
                flag4 = 0
            End If


            ' While unloading, the pinching slope applies between the points where the unloading
            ' lines from the two extremes meet the pinching lines on the opposite side.
            If (flag4 = 0) And hys.disp(ncur) <= ccross11(0) And hys.disp(ncur) >= ccross12(0) Then
                cr = k0 * r4
            Else
                cr = k0 * r3
            End If
            If (flag4 = 1) And hys.disp(ncur) < ccross6(0) And hys.disp(ncur) > ccross8(0) Then cr = k0 * r4
            If flag4 = 1 And (hys.disp(ncur) >= ccross6(0) And hys.disp(ncur) < tx) Then cr = kp1
            If flag4 = 1 And (hys.disp(ncur) <= ccross8(0) And hys.disp(ncur) > ttx) Then cr = kn1
            ' Past either target the backbone tangent is used, evaluated at the absolute
            ' displacement.
            If flag4 = 1 And (hys.disp(ncur) >= tx Or hys.disp(ncur) <= ttx) Then cr = Path1Cv(Math.Abs(hys.disp(ncur)), k0, F0, r1, xu, r2)

            If hys.disp(ncur) >= sgnlev1 And hys.disp(ncur) <= sgnlev2 Then
                cr = k0 * r3
            End If

            ' A sign change between the last two velocities forces the unloading slope.
            If hys.velc(ncur) * hys.velc(ncur - 1) < 0 Then
                cr = k0 * r3
            End If
            ' Past the failure displacement, the stiffness is set so that the remaining force is
            ' removed; it is near zero once the force is below 1% of F1.
            If maxUX > xcros(0) And Math.Abs(hys.forc(ncur)) >= F1 / 100 Then cr = -Math.Sign(hys.disp(ncur) * hys.velc(ncur)) * Math.Abs(hys.forc(ncur)) / 0.1
            If maxUX > xcros(0) And Math.Abs(hys.forc(ncur)) < F1 / 100 Then cr = 0.00001

        End If

        CurrentK1 = cr
        Return CurrentK1
    End Function
    ''' <summary>
    ''' X where line k1 through (x1, y1) meets line k2 through (x2, y2), from k1(x-x1)+y1 =
    ''' k2(x-x2)+y2; the slopes must differ.
    ''' </summary>
    Private Function IntersectX(ByVal k1 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal k2 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        IntersectX = (k1 * x1 - k2 * x2 - (y1 - y2)) / (k1 - k2)
    End Function
    ''' <summary>
    ''' Evaluates the line of slope k1 through (x1, y1) at x.
    ''' </summary>
    Private Function IntersectY(ByVal k1 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x As Single) As Single
        IntersectY = k1 * (x - x1) + y1
    End Function

    ''' <summary>
    ''' Backbone force for a non-negative displacement: an exponential rise toward a line of slope
    ''' k0*r1 up to xu, then a straight line of slope k0*r2 starting from the force at xu.
    ''' </summary>
    Private Function Path1C(ByVal xx As Single, ByVal k0 As Single, ByVal F0 As Single, ByVal r1 As Single, ByVal xu As Single, ByVal r2 As Single) As Single
        Dim xcor As Single
        If xx <= xu Then
            xcor = (F0 + k0 * r1 * xx) * (1 - Math.Exp(-k0 * xx / F0))
        End If
        Dim fu As Single
        fu = (F0 + k0 * r1 * xu) * (1 - Math.Exp(-k0 * xu / F0))
        If xx > xu Then
            xcor = fu + (xx - xu) * k0 * r2
        End If
        Path1C = xcor
    End Function
    ''' <summary>
    ''' Derivative of Path1C with respect to displacement; at zero it equals k0, and past xu it is
    ''' the constant k0*r2.
    ''' </summary>
    Private Function Path1Cv(ByVal xx As Single, ByVal k0 As Single, ByVal F0 As Single, ByVal r1 As Single, ByVal xu As Single, ByVal r2 As Single) As Single


        If xx <= xu Then
            Path1Cv = r1 * k0 * (1 - Math.Exp(-k0 * xx / F0)) + (F0 + k0 * r1 * xx) * k0 / F0 * Math.Exp(-k0 * xx / F0)
        End If

        If xx > xu Then
            Path1Cv = k0 * r2

        End If
    End Function
    ''' <summary>
    ''' Largest element, compared as Object values; expects at least one element.
    ''' </summary>
    Private Function MaxSingle(ByRef x() As Object) As Single

        Dim i As Object
        Dim maxx As Object

        maxx = x(LBound(x))
        For i = LBound(x) + 1 To UBound(x)

            maxx = IIf(maxx > x(i), maxx, x(i))

        Next i

        MaxSingle = maxx

    End Function
    ''' <summary>
    ''' Smallest element, with the same expectations as MaxSingle.
    ''' </summary>
    Private Function MinSingle(ByRef x() As Object) As Single


        Dim i As Object
        Dim minx As Object

        minx = x(LBound(x))
        For i = LBound(x) + 1 To UBound(x)

            minx = IIf(minx < x(i), minx, x(i))

        Next i

        MinSingle = minx


    End Function
    ''' <summary>
    ''' Each call is one time step. The force is first stepped with the stiffness chosen on the
    ''' previous call, and then the stiffness for the next step is chosen.
    ''' </summary>
    Private Sub Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        PaK = CuK
        PaX = CuX
        PaF = CuF
        PaV = CuV

        CuX = x
        ' A zero velocity keeps the last direction, so a pause is not read as a reversal.
        If v <> 0 Then
            CuV = v

        End If
        ' Explicit force step, taken before the branch search so that the unloading lines below
        ' pass through the new point.
        CuF = PaF + PaK * (CuX - PaX)

        Dim fyt As Single
        fyt = Path1C(Math.Abs(CuX), k0, F0, r1, xu, r2)

        ' Once failed, force and stiffness stay zero, but history and energy are still recorded.
        If Fail Then
            CuK = 0
            CuF = 0
            GoTo reversal
        End If

        ' Fail is set here but takes effect on the next call; this step still uses the normal
        ' branches.
        If Math.Abs(CuX) > limitx Then Fail = True


        ' A sign change in velocity is a reversal: the extremes and reload targets are updated,
        ' and the branch switch points are recomputed from the current point.
        If CuV * PaV < 0 Then
            UnloadX = CuX
            maxUX = IIf(UnloadX > maxUX, UnloadX, maxUX)
            minUX = IIf(UnloadX < minUX, UnloadX, minUX)
            Txp = b * maxUX
            Txn = b * minUX
            ' With no excursion yet on a side, the reload target becomes the displacement F1/k0.
            If Txp = 0 Then Txp = F1 / k0
            If Txn = 0 Then Txn = -F1 / k0
            Dim fup, fun As Object
            fup = Path1C(Txp, k0, F0, r1, xu, r2)
            fun = -Path1C(Math.Abs(Txn), k0, F0, r1, xu, r2)
            kpp = k0 * ((F0 / k0) / Txp) ^ a

            kpn = k0 * ((F0 / k0) / (Math.Abs(Txn))) ^ a

            IntX1 = IntersectX(kpp, Txp, fup, r3 * k0, CuX, CuF)

            IntX2 = IntersectX(r4 * k0, 0, F1, r3 * k0, CuX, CuF)
            IntX2n = IntersectX(r4 * k0, 0, -F1, r3 * k0, CuX, CuF)


            IntX4 = IntersectX(r4 * k0, 0, F1, kpp, Txp, fup)
            IntX1n = IntersectX(kpn, Txn, fun, r3 * k0, CuX, CuF)
            IntX4n = IntersectX(r4 * k0, 0, -F1, kpn, Txn, fun)


        End If

        ' Loading in the positive direction. When the pinching line meets the reload line before
        ' the unloading line reaches it (IntX2 >= IntX4), the pinch is skipped, giving unload then
        ' reload; otherwise it is unload, pinch, then reload.
        If CuV > 0 Then

            If CuX >= Txp Then
                CuK = Path1Cv(CuX, k0, F0, r1, xu, r2)
            Else
                If IntX2 >= IntX4 Then
                    If CuX >= IntX1 Then
                        CuK = kpp
                    Else
                        CuK = r3 * k0
                    End If
                End If

                If IntX2 < IntX4 Then
                    If CuX >= IntX4 Then
                        CuK = kpp
                    ElseIf CuX >= IntX2 Then
                        CuK = r4 * k0
                    Else
                        CuK = r3 * k0
                    End If


                End If


            End If

        End If

        ' Mirror of the positive case, with the comparisons reversed.
        If CuV < 0 Then

            If CuX <= Txn Then
                CuK = Path1Cv(Math.Abs(CuX), k0, F0, r1, xu, r2)
            Else

                If IntX2n <= IntX4n Then

                    If CuX <= IntX1n Then
                        CuK = kpn
                    Else
                        CuK = r3 * k0
                    End If


                End If

                If IntX2n > IntX4n Then

                    If CuX <= IntX4n Then
                        CuK = kpn
                    ElseIf CuX <= IntX2n Then
                        CuK = r4 * k0
                    Else
                        CuK = r3 * k0
                    End If

                End If

            End If

        End If

        ' Beyond F1/k0, a force that is more than 1.5 times the backbone is pulled back onto the
        ' backbone, along with its tangent.
        If CuX > F1 / k0 And CuF > 1.5 * fyt Then
            CuF = fyt
            CuK = Path1Cv(CuX, k0, F0, r1, xu, r2)
        End If
        If CuX < -F1 / k0 And CuF < -1.5 * fyt Then
            CuF = -fyt
            CuK = Path1Cv(Math.Abs(CuX), k0, F0, r1, xu, r2)
        End If

        ' Keeps the stiffness no greater than the larger of k0 and the unloading slope.
        If CuK > Math.Max(k0, r3 * k0) Then CuK = Math.Max(k0, r3 * k0)

reversal:
        hys.updateMax(CuX, CuF, CuV, CuK)

        ' Trapezoidal area between the previous and current points; after failure the force term
        ' uses zero for the current force.
        hysen = hysen + (CuX - PaX) * (CuF + PaF) / 2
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
    ''' <summary>
    ''' Exposes the positive reload stiffness from the last reversal.
    ''' </summary>
    Private Function Track() As Single Implements Spring.Track
        Return kpp
    End Function
    Private Function CurrentF() As Single Implements Spring.CurrentF
        Return CuF
    End Function

    ''' <summary>
    ''' Gives starting parameter guesses from measured data, taken from the sample with the largest
    ''' absolute force. Example: a peak of 10 at x = 2 gives k0 = 25, F0 = 9, F1 = 1.5 and xu = 2.
    ''' Only the first ten of the forty slots are set, in the order SetParameter reads them, and the
    ''' rest stay zero.
    ''' </summary>
    Private Function HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        Dim res As Single() = New Single(39) {}

        Dim i As Integer
        Dim fmax As Single = 0
        Dim imax As Integer
        For i = 0 To UBound(f)
            If fmax < Math.Abs(f(i)) Then
                imax = i
                fmax = Math.Abs(f(i))
            End If
        Next

        res(0) = 5 * Math.Abs(f(imax) / x(imax))
        res(1) = 0.9 * fmax
        res(2) = 0.15 * fmax
        res(3) = 0.01
        res(4) = -0.08
        res(5) = 1
        res(6) = 0.02
        res(7) = Math.Abs(x(imax))
        res(8) = 0.75
        res(9) = 1.1
        HysFit = res


    End Function
    ''' <summary>
    ''' Loads parameters and clears state exactly as SetParameter does.
    ''' </summary>
    Private Sub Restore(ByVal p() As Single) Implements Spring.Restore
        Fail = False
        'Set the parameters of the springs
        k0 = p(0)
        F0 = p(1)
        F1 = p(2)
        r1 = p(3)
        r2 = p(4)
        r3 = p(5)
        r4 = p(6)
        xu = p(7)
        a = p(8)
        b = p(9)

        hys.initialize(k0)
        'Hystrsis variables
        PaV = 0
        PaX = 0
        PaA = 0
        PaF = 0
        PaK = k0
        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = k0
        Dim tmp As Single
        tmp = Path1C(xu, k0, F0, r1, xu, r2)
        limitx = IntersectX(r4 * k0, 0, F1, r2 * k0, xu, tmp)

        hysen = 0
        maxUX = 0
        UnloadX = 0
        minUX = 0
        Txp = 0
        Txn = 0
        IntX1 = 0
        IntX2 = 0
        IntX2n = 0
        IntX4 = 0
        IntX1n = 0
        IntX4n = 0
        kpp = k0
        kpn = k0

    End Sub

    Private Function GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation

    End Function
    ''' <summary>
    ''' Clears the running extremes held by the history object.
    ''' </summary>
    Private Sub ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub

End Class
