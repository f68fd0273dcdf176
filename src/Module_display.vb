''' <summary>
''' Each plotting routine maps data to pixels the same way: column = x * colscale + colstart and row
''' = y * rowscale + rowstart. The row scale is negative so that larger y values appear higher. Each
''' routine draws into a new bitmap and passes it to ReplaceImage.
''' </summary>
Public Module Module_Display
    ''' <summary>
    ''' Draws x against y as connected segments within caller-given limits, XL..XR across and YB..YT
    ''' down. The bitmap is 4 pixels narrower and shorter than the box. Sky-blue axes pass through
    ''' the origin, and red labels show the four limits.
    ''' </summary>
    Public Sub LpPlot(ByRef picbox As PictureBox, ByRef mypen As Pen, ByRef x() As Single, ByRef y() As Single, ByVal XL As Single, ByVal XR As Single, ByVal YB As Single, ByVal YT As Single)
        Dim mypen1 As Pen = New Pen(Color.SkyBlue), wid, hgt As Integer, colscale, rowscale, colstart, rowstart As Single, a As Integer, maxy As Single, img As Object, mybrush As New SolidBrush(Color.Red), mygraphics As Graphics, myFont As New Font("arial", 7)
        Dim n As Integer, pntx(), pnty() As Single
        wid = picbox.Width - 4
        hgt = picbox.Height - 4
        ' A zero-width x range would divide by zero, so nothing is drawn and the box keeps its
        ' current image.
        If XR - XL = 0 Then Exit Sub
        colscale = wid / (XR - XL)
        ' With equal y limits the span -|YT|..|YT| fills the height, so hgt 100 and YT = YB = 3
        ' give rowscale about -16.7 and y = 0 at row 50. When both are zero the range becomes
        ' 0..-2 from top to bottom.
        If YT - YB = 0 Then
            If YT = 0 Then
                rowscale = -hgt / 2
            Else
                rowscale = -hgt / Math.Abs(YT) / 2
            End If
        Else
            rowscale = -hgt / (YT - YB)
        End If
        colstart = -XL * colscale
        ' rowstart is the pixel row of y = 0, and YT maps to row 0. YB does not enter it.
        ' Example: hgt 100, YT 5, YB -5 gives rowscale -10 and rowstart 50.
        rowstart = -YT * rowscale
        ' Using the smaller upper bound keeps both arrays in range, so any extra values in the
        ' longer array are ignored.
        n = Math.Min(UBound(x), UBound(y))
        ReDim pntx(n), pnty(n)
        For a = 0 To n
            pntx(a) = x(a) * colscale + colstart
            pnty(a) = y(a) * rowscale + rowstart
            maxy = Math.Max(Math.Abs(y(a)), maxy)
        Next
        img = New Bitmap(wid, hgt)
        mygraphics = Graphics.FromImage(img)
        ' Each segment joins point a to point a + 1, so a single point draws no line.
        For a = 0 To n - 1
            mygraphics.DrawLine(mypen, pntx(a), pnty(a), pntx(a + 1), pnty(a + 1))
        Next
        ' The axes sit at the pixel row and column of zero. If zero lies outside the limits they
        ' fall off the bitmap and are not visible.
        mygraphics.DrawLine(mypen1, 0, rowstart, wid, rowstart)
        mygraphics.DrawLine(mypen1, colstart, 0, colstart, hgt)
        ' This changes only the labels drawn below, so both y labels read 1 when both limits were
        ' zero.
        If YT = 0 And YB = 0 Then YT = 1 : YB = 1
        ' The "e2" format gives scientific notation with two decimals. The right label sits 55
        ' pixels in from the edge to leave room for its text.
        mygraphics.DrawString(Format(XL, "e2"), myFont, mybrush, 0, rowstart - 12)
        mygraphics.DrawString(Format(XR, "e2"), myFont, mybrush, wid - 55, rowstart - 12)
        mygraphics.DrawString(Format(YT, "e2"), myFont, mybrush, colstart + 1, 0)
        mygraphics.DrawString(Format(YB, "e2"), myFont, mybrush, colstart + 1, hgt - 12)
        ReplaceImage(picbox, img)
        mygraphics.Dispose()
        mypen1.Dispose()
        mybrush.Dispose()
        myFont.Dispose()
    End Sub
    ''' <summary>
    ''' Overlays several series on common limits, drawing series a from x(a) and y(a) with pen
    ''' mypen(a). Each y(a) must be at least as long as x(a), and mypen needs one pen per series.
    ''' </summary>
    Public Sub ComparePlot(ByRef picbox As PictureBox, ByRef mypen() As Pen, ByRef x()() As Single, ByRef y()() As Single)
        Dim mypen1 As Pen = New Pen(Color.SkyBlue), wid, hgt As Integer, colscale, rowscale, colstart, rowstart As Single, a, b As Integer, img As Object, mybrush As New SolidBrush(Color.Red), mygraphics As Graphics, myFont As New Font("arial", 7)
        Dim n As Integer, pntx(), pnty() As Single
        Dim ub1 As Integer, xmax, xmin, ymax, ymin As Single
        ' Starting the limits at zero keeps the origin, and so both axes, inside the drawn range.
        xmax = 0
        xmin = 0
        ymax = 0
        ymin = 0
        n = UBound(x)
        For a = 0 To n
            ub1 = UBound(x(a))
            For b = 0 To ub1
                xmax = Math.Max(xmax, x(a)(b))
                xmin = Math.Min(xmin, x(a)(b))
                ymax = Math.Max(ymax, y(a)(b))
                ymin = Math.Min(ymin, y(a)(b))
            Next
        Next
        ' Scaling by 1.05 pushes each limit away from zero, because min <= 0 <= max. Example: x
        ' from 0 to 10 gives xmin 0 and xmax 10.5.
        xmax = xmax * 1.05
        xmin = xmin * 1.05
        ymax = ymax * 1.05
        ymin = ymin * 1.05
        ' Limits can only be equal here when every value is zero. Widening them to -1..1 avoids
        ' dividing by zero.
        If xmax = xmin Then xmax = xmax + 1 : xmin = xmin - 1
        If ymax = ymin Then ymax = ymax + 1 : ymin = ymin - 1
        wid = picbox.Width
        hgt = picbox.Height
        colscale = wid / (xmax - xmin)
        rowscale = -hgt / (ymax - ymin)
        colstart = -xmin * colscale
        ' ymax maps to row 0 and ymin to the bottom row, because rowscale spans the full box
        ' height.
        rowstart = -ymax * rowscale
        img = New Bitmap(wid, hgt)
        mygraphics = Graphics.FromImage(img)
        For a = 0 To n
            ub1 = UBound(x(a))
            ReDim pntx(ub1), pnty(ub1)
            For b = 0 To ub1
                pntx(b) = x(a)(b) * colscale + colstart
                pnty(b) = y(a)(b) * rowscale + rowstart
            Next
            For b = 0 To ub1 - 1
                mygraphics.DrawLine(mypen(a), pntx(b), pnty(b), pntx(b + 1), pnty(b + 1))
            Next b
        Next a
        mygraphics.DrawLine(mypen1, 0, rowstart, wid, rowstart)
        mygraphics.DrawLine(mypen1, colstart, 0, colstart, hgt)
        mygraphics.DrawString(Format(xmin, "e2"), myFont, mybrush, 0, rowstart - 12)
        mygraphics.DrawString(Format(xmax, "e2"), myFont, mybrush, wid - 55, rowstart - 12)
        mygraphics.DrawString(Format(ymax, "e2"), myFont, mybrush, colstart + 1, 0)
        mygraphics.DrawString(Format(ymin, "e2"), myFont, mybrush, colstart + 1, hgt - 12)
        ReplaceImage(picbox, img)
        mygraphics.Dispose()
        mypen1.Dispose()
        mybrush.Dispose()
        myFont.Dispose()
    End Sub
    ''' <summary>
    ''' Puts a blank bitmap the size of the box in place of the current image.
    ''' </summary>
    Public Sub lpClear(ByRef picbox As PictureBox)
        Dim wid, hgt As Integer
        wid = picbox.Width
        hgt = picbox.Height
        Dim img As Object = New Bitmap(wid, hgt)
        picbox.Image = img
    End Sub
    ''' <summary>
    ''' Draws a circle of DotSize at each point. The ranges are taken from ArrayMin and ArrayMax,
    ''' each multiplied by 1.1.
    ''' </summary>
    Public Sub LpPlotDot_old(ByRef picbox As PictureBox, ByRef mypen As Pen, ByRef x() As Single, ByRef y() As Single, ByVal DotSize As Single)
        Dim mypen1 As Pen = New Pen(Color.SkyBlue), wid, hgt As Integer, colscale, rowscale, colstart, rowstart As Single, a As Integer, img As Object, mybrush As New SolidBrush(Color.Red), mygraphics As Graphics, myFont As New Font("arial", 7)
        Dim n As Integer, pntx(), pnty() As Single
        Dim minx, maxx, miny, maxy As Single
        minx = ArrayMin(x) * 1.1
        maxx = ArrayMax(x) * 1.1
        maxy = ArrayMax(y) * 1.1
        miny = ArrayMin(y) * 1.1
        If minx = maxx Then minx = minx - 1 : maxx = maxx + 1
        If maxy = miny Then maxy = maxy + 1 : miny = miny - 1
        wid = picbox.Width
        hgt = picbox.Height
        colscale = wid / (maxx - minx)
        rowscale = -hgt / (maxy - miny)
        ' Using the smaller scale magnitude for both axes makes one unit the same number of pixels
        ' across and down, so circles stay round. Example: a 200 by 100 box with both ranges 10
        ' gives colscale 20 and rowscale -10, so colscale becomes 10. The data then fills 100
        ' pixels across and leaves the right half empty.
        If colscale >= -rowscale Then colscale = -rowscale Else rowscale = -colscale
        colstart = -minx * colscale
        rowstart = -maxy * rowscale
        n = Math.Min(UBound(x), UBound(y))
        ReDim pntx(n), pnty(n)
        For a = 0 To n
            pntx(a) = x(a) * colscale + colstart
            pnty(a) = y(a) * rowscale + rowstart
        Next
        img = New Bitmap(wid, hgt)
        mygraphics = Graphics.FromImage(img)
        ' DrawEllipse takes the top-left corner of the bounding box, so each dot extends DotSize
        ' pixels right and down from its point.
        For a = 0 To n
            mygraphics.DrawEllipse(mypen, pntx(a), pnty(a), DotSize, DotSize)
        Next
        picbox.Image = img
        mygraphics.Dispose()
    End Sub
    ''' <summary>
    ''' Same dot plot with equal axis scales, but each side is padded by 10% of the data span.
    ''' Example: x from 2 to 10 gives limits 1.2 and 10.8.
    ''' </summary>
    Public Sub LpPlotDot(ByRef picbox As PictureBox, ByRef mypen As Pen, ByRef x() As Single, ByRef y() As Single, ByVal DotSize As Single)
        Dim mypen1 As Pen = New Pen(Color.SkyBlue), wid, hgt As Integer, colscale, rowscale, colstart, rowstart As Single, a As Integer, img As Object, mybrush As New SolidBrush(Color.Red), mygraphics As Graphics, myFont As New Font("arial", 7)
        Dim n As Integer, pntx(), pnty() As Single, minx, maxx, miny, maxy, xmin, xmax, ymin, ymax As Single
        maxx = ArrayMax(x)
        maxy = ArrayMax(y)
        minx = ArrayMin(x)
        miny = ArrayMin(y)

        xmin = minx - (maxx - minx) * 0.1
        xmax = maxx + (maxx - minx) * 0.1
        ymax = maxy + (maxy - miny) * 0.1
        ymin = miny - (maxy - miny) * 0.1
        ' A zero span is widened by twice DotSize, applied here as data units rather than pixels.
        If xmin = xmax Then xmin = xmin - DotSize * 2 : xmax = xmax + DotSize * 2
        If ymax = ymin Then ymax = ymax + DotSize * 2 : ymin = ymin - DotSize * 2
        wid = picbox.Width
        hgt = picbox.Height
        colscale = wid / (xmax - xmin)
        rowscale = -hgt / (ymax - ymin)
        If colscale >= -rowscale Then colscale = -rowscale Else rowscale = -colscale
        colstart = -xmin * colscale
        rowstart = -ymax * rowscale
        n = Math.Min(UBound(x), UBound(y))
        ReDim pntx(n), pnty(n)
        For a = 0 To n
            pntx(a) = x(a) * colscale + colstart
            pnty(a) = y(a) * rowscale + rowstart
        Next
        img = New Bitmap(wid, hgt)
        mygraphics = Graphics.FromImage(img)
        For a = 0 To n
            mygraphics.DrawEllipse(mypen, pntx(a), pnty(a), DotSize, DotSize)
        Next
        ReplaceImage(picbox, img)
        mygraphics.Dispose()
        mypen1.Dispose()
        mybrush.Dispose()
        myFont.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the bounding box of the points as {xmin, xmax, ymin, ymax}, each side padded by 5%
    ''' of its span. Example: px from 0 to 10 gives -0.5 and 10.5. px must have at least one
    ''' element, and py must be at least as long. A zero span gets no padding.
    ''' </summary>
    Public Function plotRegion(ByVal px() As Single, ByVal py() As Single) As Single()
        Dim ub1 As Integer = UBound(px), xmin As Single = px(0), xmax As Single = px(0), ymin As Single = py(0), ymax As Single = py(0), xlen, ylen As Single, a As Integer, region(3) As Single
        For a = 0 To ub1
            xmin = Math.Min(xmin, px(a))
            xmax = Math.Max(xmax, px(a))
            ymin = Math.Min(ymin, py(a))
            ymax = Math.Max(ymax, py(a))
        Next
        xlen = xmax - xmin
        ylen = ymax - ymin
        xmin = xmin - xlen * 0.05
        xmax = xmax + xlen * 0.05
        ymin = ymin - ylen * 0.05
        ymax = ymax + ylen * 0.05
        region(0) = xmin
        region(1) = xmax
        region(2) = ymin
        region(3) = ymax
        Return region
    End Function

    ''' <summary>
    ''' Puts a blank bitmap the size of the box in place of the current image.
    ''' </summary>
    Public Sub ClearPlot(ByRef picBox As PictureBox)
        Dim wid, hgt As Integer
        wid = picBox.Width
        hgt = picBox.Height
        Dim img As Object = New Bitmap(wid, hgt)
        picBox.Image = img
    End Sub

    ''' <summary>
    ''' Line plot like LpPlot, but the limits come from the data itself. The origin is always
    ''' included, and each range is padded by 5% of its span.
    ''' </summary>
    Public Sub LpSimplePlot(ByRef picbox As PictureBox, ByRef mypen As Pen, ByRef x() As Single, ByRef y() As Single)
        Dim mypen1 As Pen = New Pen(Color.SkyBlue), wid, hgt As Integer, colscale, rowscale, colstart, rowstart As Single, a As Integer, maxy As Single, img As Object, mybrush As New SolidBrush(Color.Red), mygraphics As Graphics, myFont As New Font("arial", 7)
        Dim n As Integer, pntx(), pnty() As Single, xmin, xmax, ymin, ymax, xlen, ylen As Single
        wid = picbox.Width - 4
        hgt = picbox.Height - 4
        ' Starting from zero includes the origin. Example: y values all equal to 3 give ymin 0,
        ' ymax 3, and after padding -0.15 to 3.15.
        xmax = 0
        xmin = 0
        ymax = 0
        ymin = 0
        For a = 0 To UBound(x)
            xmax = Math.Max(xmax, x(a))
            xmin = Math.Min(xmin, x(a))
            ymax = Math.Max(ymax, y(a))
            ymin = Math.Min(ymin, y(a))
        Next
        xlen = xmax - xmin
        ylen = ymax - ymin
        ' The span is zero only when every value is zero, and then the range becomes -1..1.
        If xlen = 0 Then
            xmax = xmax + 1 : xmin = xmin - 1
        Else
            xmax = xmax + 0.05 * xlen
            xmin = xmin - 0.05 * xlen
        End If
        If ylen = 0 Then
            ymax = ymax + 1 : ymin = ymin - 1
        Else
            ymax = ymax + 0.05 * ylen
            ymin = ymin - 0.05 * ylen
        End If
        colscale = wid / (xmax - xmin)
        rowscale = -hgt / (ymax - ymin)
        colstart = -xmin * colscale
        rowstart = -ymax * rowscale
        n = Math.Min(UBound(x), UBound(y))
        ReDim pntx(n), pnty(n)
        For a = 0 To n
            pntx(a) = x(a) * colscale + colstart
            pnty(a) = y(a) * rowscale + rowstart
            maxy = Math.Max(Math.Abs(y(a)), maxy)
        Next
        img = New Bitmap(wid, hgt)
        mygraphics = Graphics.FromImage(img)
        For a = 0 To n - 1
            mygraphics.DrawLine(mypen, pntx(a), pnty(a), pntx(a + 1), pnty(a + 1))
        Next
        ' Both axes always land on the bitmap, because the padded range contains zero.
        mygraphics.DrawLine(mypen1, 0, rowstart, wid, rowstart)
        mygraphics.DrawLine(mypen1, colstart, 0, colstart, hgt)
        mygraphics.DrawString(Format(xmin, "e2"), myFont, mybrush, 0, rowstart - 12)
        mygraphics.DrawString(Format(xmax, "e2"), myFont, mybrush, wid - 55, rowstart - 12)
        mygraphics.DrawString(Format(ymax, "e2"), myFont, mybrush, colstart + 1, 0)
        mygraphics.DrawString(Format(ymin, "e2"), myFont, mybrush, colstart + 1, hgt - 12)
        ReplaceImage(picbox, img)
        mygraphics.Dispose()
        mypen1.Dispose()
        mybrush.Dispose()
        myFont.Dispose()
    End Sub
    ''' <summary>
    ''' Shows img in the box and releases the image it replaces.
    ''' </summary>
    Public Sub ReplaceImage(ByVal picbox As PictureBox, ByVal img As Image)
        ' The old image is captured before the new one is assigned. It is disposed only after the
        ' box holds the new image, so the box never shows a released image. Any other holder of
        ' the old image sees it released.
        Dim oldImg As Image = picbox.Image
        picbox.Image = img
        If oldImg IsNot Nothing Then oldImg.Dispose()
    End Sub
End Module
