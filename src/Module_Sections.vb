''' <summary>
''' Computes section properties of a polygon given as two parallel vertex arrays: its area, its
''' centroid coordinates, and its second moments of area about that centroid. Every function walks
''' the edges from vertex i to i + 1, then the closing edge from the last vertex back to vertex 0.
''' Each edge becomes a boundary-integral term by Green's theorem, with separate branches for edges
''' parallel to an axis. CalAreaCx and CalAreaCy divide their first moments by the signed area from
''' CalArea1. CalAreaJ and CalAreaI call both of those, shift a copy of the vertices to the
''' centroid, and then integrate. The ring is closed by the last-to-first edge, so callers pass each
''' vertex once.
''' </summary>
Module Module_Sections

    '计算多边形的面积
    Public Function CalArea(ByVal x() As Single, ByVal y() As Single) As Single
        ' Returns the unsigned area as the sum of the integral of x dy over every edge. Take the
        ' unit square (0,0),(1,0),(1,1),(0,1). The two horizontal edges add 0, edge (1,0)-(1,1)
        ' adds (1+1)/2*1 = 1, and the closing edge at x = 0 adds 0, giving 1.
        Dim nPoint As Integer ' 边的总数
        Dim i As Integer
        Dim sLength As Single ' 边长
        Dim Num_x As Single, Num_y As Single
        Dim Area_x1 As Single, Area_x2 As Single, Area_y1 As Single, Area_y2 As Single

        ' nPoint is UBound, not the length. With 4 vertices it is 3, so the loop covers edges 0-1,
        ' 1-2 and 2-3, and the closing edge 3-0 is added below.
        nPoint = UBound(x)
        ' Arrays with different upper bounds are reported in a message box and give 0 instead of
        ' an exception. An empty pair of arrays still fails, because the closing edge reads x(-1).
        If nPoint <> UBound(y) Then
            MessageBox.Show("Area nodes error!")
            Return 0
        End If

        CalArea = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            ' Two equal consecutive vertices, including a first vertex repeated at the end, make
            ' sLength zero. Single division then gives NaN instead of throwing, and that NaN
            ' spreads into the sum.
            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            ' (Num_x, Num_y) is the unit normal of the edge. Num_y is zero only for a vertical
            ' edge, where the general term would divide by it. Both branches here add x*dy.
            If Math.Abs(Num_y) <= 0.000000000000001 Then
                If Num_x > 0 Then
                    CalArea = CalArea + (Area_x1 + Area_x2) / 2 * Num_x * (Area_y2 - Area_y1)
                Else
                    CalArea = CalArea + (Area_x1 + Area_x2) / 2 * Num_x * -(Area_y2 - Area_y1)
                End If
            Else
                ' Num_x/Num_y = -dy/dx, so this term equals (x1+x2)/2*dy, the same trapezoid term
                ' as the vertical branch.
                CalArea = CalArea - (Num_x / Num_y) / 2 * (Area_x2 * Area_x2 - Area_x1 * Area_x1)
            End If
        Next

        ' Closing edge, from the last vertex back to the first.
        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        ' The closing edge uses the same term as the loop, so any change to the edge formula has
        ' to be made in both places.
        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_y) <= 0.000000000000001 Then
            If Num_x > 0 Then
                CalArea = CalArea + (Area_x1 + Area_x2) / 2 * Num_x * (Area_y2 - Area_y1)
            Else
                CalArea = CalArea + (Area_x1 + Area_x2) / 2 * Num_x * -(Area_y2 - Area_y1)
            End If
        Else
            CalArea = CalArea - (Num_x / Num_y) / 2 * (Area_x2 * Area_x2 - Area_x1 * Area_x1)
        End If

        ' The sum is positive for counter-clockwise vertices and negative for clockwise ones. Abs
        ' makes the result independent of vertex order.
        CalArea = Math.Abs(CalArea)

    End Function
    '计算多边形的面积
    Public Function CalArea1(ByVal x() As Single, ByVal y() As Single) As Single
        ' Same sum as CalArea but without Abs, so the sign carries the orientation. The
        ' counter-clockwise unit square gives +1, and the same square listed clockwise gives -1.
        ' CalAreaCx and CalAreaCy divide by this signed value, so the orientation sign cancels
        ' against their equally signed first moments.
        Dim nPoint As Integer, i As Integer ' 边的总数
        Dim sLength As Single, Num_x As Single, Num_y As Single
        Dim Area_x1 As Single, Area_x2 As Single, Area_y1 As Single, Area_y2 As Single

        nPoint = UBound(x)
        If nPoint <> UBound(y) Then
            MessageBox.Show("Area nodes error!")
            Return 0
        End If

        CalArea1 = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            If Math.Abs(Num_y) <= 0.000000000000001 Then
                If Num_x > 0 Then
                    CalArea1 = CalArea1 + (Area_x1 + Area_x2) / 2 * Num_x * (Area_y2 - Area_y1)
                Else
                    CalArea1 = CalArea1 + (Area_x1 + Area_x2) / 2 * Num_x * -(Area_y2 - Area_y1)
                End If
            Else
                CalArea1 = CalArea1 - (Num_x / Num_y) / 2 * (Area_x2 * Area_x2 - Area_x1 * Area_x1)
            End If
        Next

        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_y) <= 0.000000000000001 Then
            If Num_x > 0 Then
                CalArea1 = CalArea1 + (Area_x1 + Area_x2) / 2 * Num_x * (Area_y2 - Area_y1)
            Else
                CalArea1 = CalArea1 + (Area_x1 + Area_x2) / 2 * Num_x * -(Area_y2 - Area_y1)
            End If
        Else
            CalArea1 = CalArea1 - (Num_x / Num_y) / 2 * (Area_x2 * Area_x2 - Area_x1 * Area_x1)
        End If

    End Function
    '计算多边形的形心位置
    Public Function CalAreaCx(ByVal x() As Single, ByVal y() As Single) As Single
        ' Returns the centroid x. It takes the first moment, the integral of x dA written as the
        ' boundary integral of x²/2 dy, and divides it by the signed area. For the unit square
        ' only edge (1,0)-(1,1) contributes ((1+1)/2)²/2*1*1 = 0.5, so Cx = 0.5/1 = 0.5.
        Dim nPoint As Integer, i As Integer, sLength As Single, Num_x As Single, Num_y As Single
        Dim Area, AreaC As Single
        Dim Area_x1 As Single, Area_x2 As Single, Area_y1 As Single, Area_y2 As Single

        nPoint = UBound(x)
        If nPoint <> UBound(y) Then
            MessageBox.Show("Area nodes error!")
            Return 0
        End If

        AreaC = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            ' On a vertical edge x is constant, so x²/2 times dy is exact. Num_x has the sign of
            ' dy, so both branches add x²/2*dy.
            If Math.Abs(Num_y) <= 0.000000000000001 Then
                If Num_x > 0 Then
                    AreaC = AreaC + ((Area_x1 + Area_x2) / 2) ^ 2 / 2 * Num_x * (Area_y2 - Area_y1)
                Else
                    AreaC = AreaC + ((Area_x1 + Area_x2) / 2) ^ 2 / 2 * Num_x * -(Area_y2 - Area_y1)
                End If
            Else
                ' -Num_x/Num_y is the edge slope dy/dx, and integrating x²/2 along the edge gives
                ' slope/6*(x2³-x1³).
                AreaC = AreaC + (-Num_x / Num_y) / 6 * (Area_x2 * Area_x2 * Area_x2 - Area_x1 * Area_x1 * Area_x1)
            End If
        Next

        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_y) <= 0.000000000000001 Then
            If Num_x > 0 Then
                AreaC = AreaC + ((Area_x1 + Area_x2) / 2) ^ 2 / 2 * Num_x * (Area_y2 - Area_y1)
            Else
                AreaC = AreaC + ((Area_x1 + Area_x2) / 2) ^ 2 / 2 * Num_x * -(Area_y2 - Area_y1)
            End If
        Else
            AreaC = AreaC + (-Num_x / Num_y) / 6 * (Area_x2 * Area_x2 * Area_x2 - Area_x1 * Area_x1 * Area_x1)
        End If

        ' A polygon with zero area, such as one with collinear vertices, makes the next line a
        ' Single division by zero. That gives NaN or infinity, not an exception.
        Area = CalArea1(x, y)
        AreaC = AreaC / Area
        Return AreaC

    End Function
    '计算多边形的形心位置
    Public Function CalAreaCy(ByVal x() As Single, ByVal y() As Single) As Single
        ' Returns the centroid y, the integral of y dA written as the boundary integral of -y²/2
        ' dx, divided by the signed area. Here the special case is a horizontal edge, tested on
        ' Num_x because dy = 0 there. For the unit square only edge (1,1)-(0,1) contributes
        ' -(1²/2)*1*(-1) = 0.5, so Cy = 0.5.
        Dim nPoint As Integer, i As Integer, sLength As Single, Num_x As Single, Num_y As Single
        Dim Area, AreaC As Single
        Dim Area_x1 As Single, Area_x2 As Single, Area_y1 As Single, Area_y2 As Single

        nPoint = UBound(x)
        If nPoint <> UBound(y) Then
            MessageBox.Show("Area nodes error!")
            Return 0
        End If

        AreaC = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            ' Num_y is -1 when dx > 0 and +1 when dx < 0. The branch signs are set so that both
            ' add -y²/2*dx.
            If Math.Abs(Num_x) <= 0.000000000000001 Then
                If Num_y > 0 Then
                    AreaC = AreaC + (-(((Area_y1 + Area_y2) / 2) ^ 2 / 2) * Num_y * (Area_x2 - Area_x1))
                Else
                    AreaC = AreaC + (((Area_y1 + Area_y2) / 2) ^ 2 / 2) * Num_y * (Area_x2 - Area_x1)
                End If
            Else
                ' Num_y/Num_x = -dx/dy, so this is the integral of -y²/2 dx along the edge.
                AreaC = AreaC + (Num_y / Num_x) / 6 * (Area_y2 * Area_y2 * Area_y2 - Area_y1 * Area_y1 * Area_y1)
            End If
        Next

        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_x) <= 0.000000000000001 Then
            If Num_y > 0 Then
                AreaC = AreaC + (-(((Area_y1 + Area_y2) / 2) ^ 2 / 2) * Num_y * (Area_x2 - Area_x1))
            Else
                AreaC = AreaC + (((Area_y1 + Area_y2) / 2) ^ 2 / 2) * Num_y * (Area_x2 - Area_x1)
            End If
        Else
            AreaC = AreaC + (Num_y / Num_x) / 6 * (Area_y2 * Area_y2 * Area_y2 - Area_y1 * Area_y1 * Area_y1)
        End If

        Area = CalArea1(x, y)
        AreaC = AreaC / Area
        Return AreaC

    End Function
    '计算多边形的惯性矩
    Public Function CalAreaJ(ByVal ix() As Single, ByVal iy() As Single) As Single

        '计算多边形的面积
        '计算截面面积
        '计算面积形心
        '面积矩坐标转换
        '计算惯性矩

        Dim nPoint, i As Integer
        ' Returns the polar second moment about the centroid, the integral of (x² + y²) dA, as one
        ' unsigned number. For the unit square the shifted vertices are at ±0.5, each of the four
        ' edges adds 0.5³/3 = 1/24, and the result is 1/6, equal to 1/12 + 1/12.
        Dim Num_x, Num_y, sLength As Single
        Dim Cx, Cy, Area As Single
        Dim x(), y() As Single
        Dim Area_x1, Area_x2, Area_y1, Area_y2 As Single

        nPoint = UBound(ix)
        If nPoint <> UBound(iy) Then
            MessageBox.Show("Area nodes error!")
            Return 0 'ix与iy不等
        End If

        '读取Area
        ReDim x(nPoint), y(nPoint)
        ' Work on a copy. A ByVal array parameter still shares its elements with the caller, so
        ' shifting ix and iy in place would move the caller's vertices.
        For i = 0 To nPoint
            x(i) = ix(i)
            y(i) = iy(i)
        Next i

        '计算多边形的形心
        Cx = CalAreaCx(x, y)
        Cy = CalAreaCy(x, y)

        '面积矩坐标转换
        For i = 0 To nPoint
            ' Moving the origin to the centroid makes the moments below centroidal. Without it
            ' they would be about the input origin.
            x(i) -= Cx
            y(i) -= Cy
        Next i

        '计算多边形的惯性矩
        CalAreaJ = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            ' Each edge adds the integral of -y³/3 dx (giving the integral of y² dA) and the
            ' integral of x³/3 dy (giving the integral of x² dA). A horizontal edge has dy = 0, so
            ' only the first part is added. A vertical edge has dx = 0, so only the second is
            ' added.
            If Math.Abs(Num_x) < 0.000000000000001 Then
                If Num_y > 0 Then
                    CalAreaJ = CalAreaJ + -(((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
                Else
                    CalAreaJ = CalAreaJ + (((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
                End If
            End If
            ' For an edge of nonzero length the unit normal has length 1, so exactly one of these
            ' three blocks runs. A zero-length edge has NaN components, fails every comparison and
            ' adds nothing.
            If Math.Abs(Num_y) < 0.000000000000001 Then
                If Num_x > 0 Then
                    CalAreaJ = CalAreaJ + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * (Area_y2 - Area_y1)
                Else
                    CalAreaJ = CalAreaJ + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * -(Area_y2 - Area_y1)
                End If
            End If
            If Math.Abs(Num_y) >= 0.000000000000001 And Math.Abs(Num_x) >= 0.000000000000001 Then
                ' Sloped edge: both parts, with Num_y/Num_x = -dx/dy and Num_x/Num_y = -dy/dx,
                ' integrated to fourth powers.
                CalAreaJ = CalAreaJ + (Num_y / Num_x / 12 * (Area_y2 ^ 4 - Area_y1 ^ 4) - Num_x / Num_y / 12 * (Area_x2 ^ 4 - Area_x1 ^ 4))
            End If
        Next

        ' The closing edge uses the same three-way split as the loop, so edits to any edge term
        ' belong in both copies.
        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_x) < 0.000000000000001 Then
            If Num_y > 0 Then
                CalAreaJ = CalAreaJ + -(((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
            Else
                CalAreaJ = CalAreaJ + (((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
            End If
        End If
        If Math.Abs(Num_y) < 0.000000000000001 Then
            If Num_x > 0 Then
                CalAreaJ = CalAreaJ + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * (Area_y2 - Area_y1)
            Else
                CalAreaJ = CalAreaJ + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * -(Area_y2 - Area_y1)
            End If
        End If
        If Math.Abs(Num_y) >= 0.000000000000001 And Math.Abs(Num_x) >= 0.000000000000001 Then
            CalAreaJ = CalAreaJ + (Num_y / Num_x / 12 * (Area_y2 ^ 4 - Area_y1 ^ 4) - Num_x / Num_y / 12 * (Area_x2 ^ 4 - Area_x1 ^ 4))
        End If
        ' Abs removes the sign that comes from vertex order, as in CalArea.
        CalAreaJ = Math.Abs(CalAreaJ)

    End Function
    '计算多边形的惯性矩
    Public Function CalAreaI(ByVal ix() As Single, ByVal iy() As Single) As Single()

        '计算多边形的面积
        '计算截面面积
        '计算面积形心
        '面积矩坐标转换
        '计算惯性矩

        Dim nPoint, i As Integer, Num_x, Num_y, sLength As Single
        ' Returns a two-element array. Index 0 is the integral of y² dA, the second moment about
        ' the centroidal x axis, and index 1 is the integral of x² dA, about the centroidal y
        ' axis. Their sum equals CalAreaJ for the same vertices, and the unit square gives {1/12,
        ' 1/12}.
        Dim Cx, Cy, Area, Jx, Jy As Single
        Dim x(), y(), Section_I(1) As Single
        Dim Area_x1, Area_x2, Area_y1, Area_y2 As Single

        nPoint = UBound(ix)
        If nPoint <> UBound(iy) Then
            MessageBox.Show("Area nodes error!")
            ' Dim Section_I(1) already sized the array, so mismatched inputs still return two
            ' elements, both 0.
            Return Section_I 'ix与iy不等
        End If

        '读取区域
        ReDim x(nPoint), y(nPoint)
        ' Copy and then shift, as in CalAreaJ, so the caller's arrays keep their original
        ' coordinates.
        For i = 0 To nPoint
            x(i) = ix(i)
            y(i) = iy(i)
        Next i

        '计算多边形的形心
        Cx = CalAreaCx(x, y)
        Cy = CalAreaCy(x, y)

        '面积矩坐标转换
        For i = 0 To nPoint
            x(i) -= Cx
            y(i) -= Cy
        Next i

        '计算多边形的惯性矩
        Jx = 0
        Jy = 0

        For i = 0 To nPoint - 1
            Area_x1 = x(i) : Area_x2 = x(i + 1)
            Area_y1 = y(i) : Area_y2 = y(i + 1)

            sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
            Num_x = (Area_y2 - Area_y1) / sLength
            Num_y = -(Area_x2 - Area_x1) / sLength

            ' A horizontal edge adds only to Jx and a vertical edge only to Jy, because the other
            ' integral vanishes when its differential is zero.
            If Math.Abs(Num_x) < 0.000000000000001 Then
                If Num_y > 0 Then
                    Jx = Jx + -(((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
                Else
                    Jx = Jx + (((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
                End If
            End If
            If Math.Abs(Num_y) < 0.000000000000001 Then
                If Num_x > 0 Then
                    Jy = Jy + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * (Area_y2 - Area_y1)
                Else
                    Jy = Jy + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * -(Area_y2 - Area_y1)
                End If
            End If
            If Math.Abs(Num_y) >= 0.000000000000001 And Math.Abs(Num_x) >= 0.000000000000001 Then
                ' Jx takes only the -y³/3 dx part and Jy only the x³/3 dy part. CalAreaJ adds the
                ' same two parts into one sum.
                Jx = Jx + (Num_y / Num_x / 12 * (Area_y2 ^ 4 - Area_y1 ^ 4))
                Jy = Jy + (-Num_x / Num_y / 12 * (Area_x2 ^ 4 - Area_x1 ^ 4))
            End If
        Next

        Area_x1 = x(nPoint) : Area_x2 = x(0)
        Area_y1 = y(nPoint) : Area_y2 = y(0)

        sLength = Math.Sqrt((Area_x2 - Area_x1) ^ 2 + (Area_y2 - Area_y1) ^ 2)
        Num_x = (Area_y2 - Area_y1) / sLength
        Num_y = -(Area_x2 - Area_x1) / sLength

        If Math.Abs(Num_x) < 0.000000000000001 Then
            If Num_y > 0 Then
                Jx = Jx + -(((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
            Else
                Jx = Jx + (((Area_y1 + Area_y2) / 2) ^ 3 / 3) * Num_y * (Area_x2 - Area_x1)
            End If
        End If
        If Math.Abs(Num_y) < 0.000000000000001 Then
            If Num_x > 0 Then
                Jy = Jy + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * (Area_y2 - Area_y1)
            Else
                Jy = Jy + ((Area_x1 + Area_x2) / 2) ^ 3 / 3 * Num_x * -(Area_y2 - Area_y1)
            End If
        End If
        If Math.Abs(Num_y) >= 0.000000000000001 And Math.Abs(Num_x) >= 0.000000000000001 Then
            Jx = Jx + (Num_y / Num_x / 12 * (Area_y2 ^ 4 - Area_y1 ^ 4))
            Jy = Jy + (-Num_x / Num_y / 12 * (Area_x2 ^ 4 - Area_x1 ^ 4))
        End If

        ' Each sum is negative for clockwise vertices, so Abs is taken separately for each
        ' component.
        Section_I(0) = Math.Abs(Jx)
        Section_I(1) = Math.Abs(Jy)
        Return Section_I

    End Function

End Module
