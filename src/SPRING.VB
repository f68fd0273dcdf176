Option Strict Off
Imports System.Math
Class Type1linear
    Implements Spring
    Dim hys As New hysteresis

    Dim K As Single
    Dim CuV, CuX, CuA, CuF, CuK As Single
    Dim PaV, PaX, PaA, PaF, hysen, PaK As Single

    Private Function Spring_HysFactor() As Single Implements Spring.HysFactor
        Return 1
    End Function
    Private Function Spring_Damageindex(ByVal Du As Single, ByVal ksi As Single) As Single Implements Spring.DamageIndex
        Return 0
    End Function
    Private Function Spring_pastF() As Single Implements Spring.pastF
        Return PaF
    End Function
    Private Sub Spring_SetParameter(ByRef p() As Single) Implements Spring.SetParameter
        K = p(0)       'egquivalent stifness.
        hys.initialize(K)

        PaV = 0
        PaX = 0
        PaA = 0

        PaF = 0
        PaK = K

        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = K
        hysen = 0

    End Sub

    Private Function Spring_GetNx() As Integer Implements Spring.GetNx
        Return (hys.length_x)
    End Function

    Private Function Spring_GetMaxX() As Single Implements Spring.GetMaxX
        Return (hys.max_x)
    End Function

    Private Function Spring_GetMinX() As Single Implements Spring.GetMinX
        Return (hys.min_x)
    End Function

    Private Function Spring_GetMaxF() As Single Implements Spring.GetMaxF
        Return (hys.max_f)
    End Function

    Private Function Spring_GetMinF() As Single Implements Spring.GetMinF
        Return (hys.min_f)
    End Function
    Private Function Spring_GetNa() As Integer Implements Spring.GetNa
        Return (hys.length_a)
    End Function

    Private Function Spring_GetNf() As Integer Implements Spring.GetNf
        Return (hys.length_f)
    End Function

    Private Sub Spring_UpdateA(ByVal a As Single) Implements Spring.UpdateA
        hys.update_a(a)
    End Sub

    Private Sub Spring_UpdateV(ByVal v As Single) Implements Spring.UpdateV
        hys.update_v(v)
    End Sub

    Private Sub Spring_UpdateX(ByVal x As Single) Implements Spring.UpdateX
        hys.update_x(x)
    End Sub

    Private Sub Spring_UpdateF(ByVal f As Single) Implements Spring.UpdateF
        hys.update_f(f)
    End Sub

    Private Sub Spring_UpdateK(ByVal K As Single) Implements Spring.UpdateK
        hys.update_k(K)
    End Sub

    Private Function Spring_GetA(ByVal Na As Integer) As Single Implements Spring.GetA
        Return (hys.acel(Na))
    End Function

    Private Function Spring_GetV(ByVal Nv As Integer) As Single Implements Spring.GetV
        Return (hys.velc(Nv))
    End Function

    Private Function Spring_GetX(ByVal Nx As Integer) As Single Implements Spring.GetX
        Return (hys.disp(Nx))
    End Function

    Private Function Spring_GetF(ByVal Nf As Integer) As Single Implements Spring.GetF
        Return (hys.forc(Nf))
    End Function

    Private Function Spring_GetK(ByVal Nk As Integer) As Single Implements Spring.GetK
        Return (hys.stif(Nk))
    End Function

    Private Function Spring_Henergy() As Single Implements Spring.Henergy
        Return (hysen)
    End Function

    Private Sub Spring_Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        PaX = CuX
        PaV = CuV
        PaF = CuF
        PaK = CuK

        CuX = x
        CuV = v
        CuK = K
        CuF = x * K

        hysen = hysen + ((CuX - PaX) * (CuF + PaF) / 2)
        hys.updateMax(CuX, CuF, CuV, CuK)
    End Sub

    Private Function Spring_CurrentK() As Single Implements Spring.CurrentK
        Spring_CurrentK = CuK
    End Function

    Private Function Spring_CurrentX() As Single Implements Spring.CurrentX
        Return CuX
    End Function

    Private Function Spring_CurrentV() As Single Implements Spring.CurrentV
        Return CuV
    End Function

    Private Function Spring_pastX() As Single Implements Spring.pastX
        Return PaX
    End Function

    Private Function Spring_PastV() As Single Implements Spring.PastV
        Return PaV
    End Function

    Private Function Spring_Track() As Single Implements Spring.Track
        Return 0.0!
    End Function

    Private Function Spring_CurrentF() As Single Implements Spring.CurrentF
        Return (CuF)
    End Function
    Private Function Spring_HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        Dim i, maxindex As Integer
        Dim temp(39) As Single
        Dim fmax As Single = 0

        For i = 0 To UBound(f)
            If fmax < Abs(f(i)) Then
                maxindex = i
                fmax = Abs(f(i))
            End If
        Next
        temp(0) = Abs(f(maxindex) / x(maxindex))
        Return temp
    End Function

    Private Sub Spring_Restore(ByVal p() As Single) Implements Spring.Restore
        K = p(0)       'egquivalent stifness.
        hys.initialize(K)

        PaV = 0
        PaX = 0
        PaA = 0

        PaF = 0
        PaK = K

        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = K
        hysen = 0
    End Sub

    Private Function Spring_GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
        Return (x * K)

    End Function

    Private Sub Spring_ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub
End Class
Class Type2Bilinear
    Implements Spring
    Dim hys As New hysteresis
    'kernel models for smooth degrading
    Dim ki, KY, dy, Y0, maxX, minX As Single
    Dim CuV, CuX, CuA, CuF, CuK As Single
    Dim PaV, PaX, PaA, PaF, PaK As Single
    Dim bug, tempY0 As Single
    Dim hysen As Single

    Private Function Spring_HysFactor() As Single Implements Spring.HysFactor
        Return (ki * dy)
    End Function
    Private Function Spring_Damageindex(ByVal Du As Single, ByVal ksi As Single) As Single Implements Spring.DamageIndex
        Return 0.0!
    End Function
    Private Function Spring_Henergy() As Single Implements Spring.Henergy
        Return hysen
    End Function
    Private Function Spring_pastF() As Single Implements Spring.pastF
        Return PaF
    End Function
    Private Sub Spring_SetParameter(ByRef p() As Single) Implements Spring.SetParameter
        ki = p(0)       'egquivalent stifness.
        KY = p(1)
        dy = p(2)
        Y0 = 0
        maxX = 0
        minX = 0
        PaV = 0
        PaX = 0
        PaA = 0
        PaF = 0
        PaK = ki

        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = ki

        Y0 = 0
        maxX = 0
        minX = 0
        hysen = 0
        hys.initialize(ki)
    End Sub

    Private Function Spring_GetNx() As Integer Implements Spring.GetNx
        Return (hys.length_x)
    End Function

    Private Function Spring_GetMaxX() As Single Implements Spring.GetMaxX
        Return (hys.max_x)
    End Function

    Private Function Spring_GetMinX() As Single Implements Spring.GetMinX
        Return (hys.min_x)
    End Function
    Private Function Spring_GetMaxF() As Single Implements Spring.GetMaxF
        Return (hys.max_f)
    End Function

    Private Function Spring_GetMinF() As Single Implements Spring.GetMinF

        Return (hys.min_f)
    End Function
    Private Function Spring_GetNa() As Integer Implements Spring.GetNa
        Return (hys.length_a)
    End Function

    Private Function Spring_GetNf() As Integer Implements Spring.GetNf
        Return (hys.length_f)
    End Function
    Private Sub Spring_UpdateA(ByVal a As Single) Implements Spring.UpdateA
        hys.update_a(a)
    End Sub

    Private Sub Spring_UpdateV(ByVal v As Single) Implements Spring.UpdateV
        hys.update_v(v)
    End Sub

    Private Sub Spring_UpdateX(ByVal x As Single) Implements Spring.UpdateX
        hys.update_x(x)
    End Sub

    Private Sub Spring_UpdateF(ByVal f As Single) Implements Spring.UpdateF
        hys.update_f(f)
    End Sub

    Private Sub Spring_UpdateK(ByVal K As Single) Implements Spring.UpdateK
        hys.update_k(K)
    End Sub

    Private Function Spring_GetA(ByVal Na As Integer) As Single Implements Spring.GetA
        Return (hys.acel(Na))
    End Function

    Private Function Spring_GetV(ByVal Nv As Integer) As Single Implements Spring.GetV
        Return (hys.velc(Nv))
    End Function

    Private Function Spring_GetX(ByVal Nx As Integer) As Single Implements Spring.GetX
        Return (hys.disp(Nx))
    End Function

    Private Function Spring_GetF(ByVal Nf As Integer) As Single Implements Spring.GetF
        Return (hys.forc(Nf))
    End Function

    Private Function Spring_GetK(ByVal Nk As Integer) As Single Implements Spring.GetK
        Return (hys.stif(Nk))
    End Function
    Private Sub Spring_Updateold(ByVal x As Single, ByVal v As Single)
        PaX = CuX
        PaV = CuV
        PaF = CuF
        PaK = CuK


        CuX = x
        If v = 0 Then
        Else
            CuV = v
        End If
        If (PaV * CuV < 0) And (Abs(CuX - Y0) > dy) Then Y0 = CuX + Sign(CuV) * dy        ' reset y0
        If Abs(CuX - Y0) < dy Then
            CuK = ki
        Else
            CuK = KY
        End If
        CuF = PaF + PaK * (CuX - PaX)

        hys.updateMax(CuX, CuF, CuV, CuK)

    End Sub
    Private Sub Spring_Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
        Dim fnext, xnext As Single
        CuF = Spring_gotolocation(x) 'updat cuf and Tempy0
        Y0 = tempY0
        CuX = x
        If v = 0 Then
        Else
            CuV = v
        End If
        xnext = CuX + (CuV * dt)
        fnext = Spring_gotolocation(xnext)
        If xnext <> CuX Then
            CuK = fnext - CuF
            CuK = CuK / (xnext - CuX)
        Else
            CuK = PaK
        End If
        hys.updateMax(CuX, CuF, CuV, CuK)

        hysen = hysen + ((CuX - PaX) * (CuF + PaF) / 2)
        PaX = CuX
        PaV = CuV
        PaK = CuK
        PaA = CuA
        PaF = CuF
    End Sub

    Private Function Spring_CurrentK() As Single Implements Spring.CurrentK
        Spring_CurrentK = CuK
    End Function

    Private Function Spring_CurrentX() As Single Implements Spring.CurrentX
        Return CuX
    End Function

    Private Function Spring_CurrentV() As Single Implements Spring.CurrentV
        Return CuV
    End Function

    Private Function Spring_pastX() As Single Implements Spring.pastX
        Return PaX
    End Function

    Private Function Spring_PastV() As Single Implements Spring.PastV
        Return PaV
    End Function

    Private Function Spring_Track() As Single Implements Spring.Track
        Return bug
    End Function

    Private Function Spring_CurrentF() As Single Implements Spring.CurrentF
        Return (CuF)
    End Function
    Private Function Spring_HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
        Dim i, maxindex As Integer
        Dim temp(39) As Single
        Dim fmax As Single = 0

        For i = 0 To UBound(f)
            If fmax < Abs(f(i)) Then
                maxindex = i
                fmax = Abs(f(i))
            End If
        Next
        temp(0) = Abs(f(maxindex) / x(maxindex))
        temp(1) = 0.01 * temp(0)
        temp(2) = Abs(x(maxindex))
        Return temp
    End Function

    Private Sub Spring_Restore(ByVal p() As Single) Implements Spring.Restore
        ki = p(0)       'egquivalent stifness.
        KY = p(1)
        dy = p(2)
        Y0 = 0
        maxX = 0
        minX = 0
        PaV = 0
        PaX = 0
        PaA = 0
        PaF = 0
        PaK = ki

        CuV = 0
        CuX = 0
        CuA = 0
        CuF = 0
        CuK = ki
        hysen = 0
        Y0 = 0
        maxX = 0
        minX = 0
        hys.initialize(ki)
    End Sub
    Private Function Spring_GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
        tempY0 = Y0
        If x = CuX Then
            Return CuF
        End If
        '==================Point on the line
        If Abs(CuX - Y0) >= dy Then 'on the bilinear line
            If CuX > Y0 Then 'on the upper line
                If x > CuX Then 'point on the uppper line with larger XY coordict
                    Spring_GotoLocation = CuF + KY * (x - CuX)
                Else 'point on the uppper line, with smaller xy coordinate
                    tempY0 = CuX - dy
                    If (CuX - x) <= dy * 2 Then 'on the lower horizontal line
                        Spring_GotoLocation = CuF - ki * (CuX - x)
                    Else 'on the lower boundary line
                        Spring_GotoLocation = CuF - ki * 2 * dy - (CuX - x - 2 * dy) * KY
                    End If
                End If
            Else 'on the lower line
                If x < CuX Then 'on the lower boundary  line
                    Spring_GotoLocation = CuF + KY * (x - CuX)
                Else
                    tempY0 = CuX + dy 'on the upper b line
                    If (x - CuX) <= dy * 2 Then 'on the upper  horizontal line
                        Spring_GotoLocation = CuF - ki * (CuX - x)
                    Else 'on the up boundary line
                        Spring_GotoLocation = CuF + ki * 2 * dy + (x - CuX - 2 * dy) * KY
                    End If
                End If
            End If
        Else
            If Abs(x - Y0) <= dy Then 'on the horizonal line
                Spring_GotoLocation = CuF + ki * (x - CuX)
            Else
                If x > CuX Then 'to the upper boundary line
                    Spring_GotoLocation = CuF + ki * (dy + Y0 - CuX) + (x - Y0 - dy) * KY
                Else
                    Spring_GotoLocation = CuF - ki * (CuX - Y0 + dy) - (Y0 - dy - x) * KY
                End If
            End If
        End If
        Return Spring_GotoLocation
    End Function

    Private Sub Spring_ReSetMax() Implements Spring.ReSetMax
        hys.resetMax()
    End Sub
End Class
