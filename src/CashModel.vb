''' <summary>
''' Holds the nails of one wall and the assembled model state. Every component carries three
''' DOFs, so K is Ndof by Ndof and Force, RForce and Dof are Ndof by 1, with Ndof = 3 * Ncomp.
''' </summary>
Public Class CashModel

    '#################################
    '########## Model Data ###########
    '#################################
    Private Nails() As Nail
    Private K(,) As Single            'Initial stiffness or tangent stiffness (Ncomp*3, Ncomp*3)
    Private Force(,) As Single        'Total force (Ncomp*3, 1)
    Private RForce(,) As Single       'Reduced force  (nfreeDof,1)
    Private Dof(,) As Single          'Model total Dof (Ncomp*3,1)
    Private dDof(,) As Single
    Private Ncomp As Integer
    Private Nnail As Integer
    Private Ndof As Integer

    '############################################
    '################# Sub-Function #############
    '###########################################
    Sub New()

    End Sub
    ' Assign initial values of Dof and build the model based on the base wall
    ' class
    Sub initialize(ByRef mywall As CashWall)
        ' Initialize global model info. based on the Wall
        Ncomp = mywall.CompNumber
        Nnail = mywall.NailNumber
        Ndof = 3 * Ncomp
        ReDim Nails(Nnail - 1)
        ReDim Force(3 * Ncomp - 1, 0)
        ReDim RForce(3 * Ncomp - 1, 0)
        ReDim Dof(3 * Ncomp - 1, 0)
        ReDim K(3 * Ncomp - 1, 3 * Ncomp - 1)

        ' Assign AND initialize nail info. based on the Wall
        Dim i As Integer
        For i = 1 To Nnail
            Nails(i - 1) = New Nail()
            Nails(i - 1).AssignInfo(mywall.GetNailType(i - 1), mywall.GetNailLoc(i - 1), mywall.GetNailP(i - 1))
            Nails(i - 1).Initialize(mywall.GetIdof())
        Next i
        ' Assign initial values to Dof
        For i = 0 To 3 * Ncomp - 1
            ' Copied element by element, so later updates to Dof in Push do not write into the
            ' wall's initial array returned by GetIdof.
            Dof(i, 0) = mywall.GetIdof()(i, 0)
        Next i
    End Sub

    ' private function build the new K array and reduced force array based 
    ' only on model Dof array
    Private Sub BuildKF(ByVal savenail As Boolean)
        ' ReDim without Preserve zeroes K and RForce, so each call sums the nail contributions
        ' afresh instead of adding onto the previous step.
        ReDim K(Ndof - 1, Ndof - 1)
        ReDim RForce(Ndof - 1, 0)
        For i As Integer = 1 To Nnail
            Dim ntmp(,) As Single
            ' Each nail's matrix is read here as Ndof stiffness columns followed by one force
            ' column at index Ndof.
            ntmp = Nails(i - 1).BuildKF(Dof, savenail)
            For RawIndx As Integer = 0 To Ndof - 1
                RForce(RawIndx, 0) += ntmp(RawIndx, Ndof)
                For ColIndx As Integer = 0 To Ndof - 1
                    K(RawIndx, ColIndx) += ntmp(RawIndx, ColIndx)
                Next ColIndx
            Next RawIndx
        Next i
    End Sub

    ' Push a component by a displacement command in one direction
    ' by default we assume the state is current after the last converged 
    ' load state
    Public Function Push(ByVal dx As Single, _
                         ByVal pushID As Integer, _
                         ByVal fixID() As Integer, _
                         ByVal savenail As Boolean) As Boolean
        ' The incremental force vector
        Dim dF(Ndof - 1, 0) As Single
        ' The incremental displacement vector
        ReDim dDof(Ndof - 1, 0)

        ' Reduced incremental force vectors, for the structure with BC applied
        Dim rdF(Ndof - 1, 0) As Single

        ' Reduced incremental stiffness matrix
        Dim rK(,) As Single

        ' Reduced stiffness matrix with the reduced force column
        Dim rKF(,) As Single

        ' Reduced incremental displacement vector
        Dim rDof(,) As Single

        ' Build the K array
        BuildKF(savenail)
        ' First need to build restrained node index array
        Dim ResNum As Integer = 0
        ' ResDof lists, in ascending order, every DOF with fixID 0 plus the pushed DOF. pushID
        ' must be an index of fixID; that guarantees ResDof is never empty.
        Dim ResDof() As Integer
        For i As Integer = 0 To UBound(fixID)
            If fixID(i) = 0 Or i = pushID Then ' 0 = free DOF
                ReDim Preserve ResDof(ResNum)
                ResDof(ResNum) = i
                ResNum += 1
            End If
        Next

        ' Assign dDof 
        Dim pushDof(UBound(ResDof)) As Single
        ' pushDof is ordered like ResDof: dx in the pushed DOF's slot, zero in all others.
        For i As Integer = 0 To UBound(pushDof)
            If ResDof(i) = pushID Then
                pushDof(i) = dx
            End If
        Next
        ' Build reduced incremental force vector
        For RawIndx As Integer = 0 To Ndof - 1
            ' The prescribed dx on the pushed DOF is moved to the right-hand side as minus
            ' that column of K times dx.
            dF(RawIndx, 0) = -K(RawIndx, pushID) * dx
        Next RawIndx
        ' Build reduced stiffness matrix
        rKF = FunReduce(K, dF, ResDof)

        ' Build the pure reduced K and F array
        ReDim rK(Ndof - UBound(ResDof) - 2, Ndof - UBound(ResDof) - 2)
        ' The reduced system has Ndof - ResNum rows, because UBound(ResDof) = ResNum - 1. For
        ' example Ndof 6 and ResNum 2 give rK indices 0 to 3, with the force in column 4 of
        ' rKF.
        ReDim rdF(Ndof - UBound(ResDof) - 2, 0)
        For RawIndx As Integer = 0 To Ndof - UBound(ResDof) - 2
            rdF(RawIndx, 0) = rKF(RawIndx, Ndof - UBound(ResDof) - 1)
            For ColIndx As Integer = 0 To Ndof - UBound(ResDof) - 2
                rK(RawIndx, ColIndx) = rKF(RawIndx, ColIndx)
            Next ColIndx
        Next RawIndx
        ' calculate the reduced Dof array
        rDof = FunLinearSolver(Ndof - UBound(ResDof) - 1, rK, rdF)
        ' If the stiffness array could not be solved return FALSE and don't
        ' progress.  The calling subroutine will determine what to do with 
        ' the information.
        If rDof Is Nothing Then Return (False)
        ' Map the Dof array back to global and insert diaplacement
        Dim DDofArr(UBound(rDof)) As Single
        ' Reached only when the solve succeeded. On failure Dof and Force keep their previous
        ' values, while K has already been rebuilt and dDof reset to zeros.
        For i As Integer = 0 To UBound(DDofArr)
            DDofArr(i) = rDof(i, 0)
        Next
        Dim allArr() As Single = InsertVector(pushDof, DDofArr, ResDof)
        ' Assign the dDof value
        For RawIndx As Integer = 0 To UBound(allArr)
            dDof(RawIndx, 0) = allArr(RawIndx)
        Next RawIndx
        ' Update the new Dof state
        For RawIndx As Integer = 0 To Ndof - 1
            Dof(RawIndx, 0) += dDof(RawIndx, 0)
        Next RawIndx

        ' Calculate the residual force
        Dim nF(,) As Single
        ' Force grows by K times dDof, using the K assembled at the start of this push, before
        ' Dof moved.
        nF = FunMultiple(K, dDof)
        For RawIndx As Integer = 0 To Ndof - 1
            Force(RawIndx, 0) += nF(RawIndx, 0)
        Next RawIndx

        ' Otherwise we successfully found a new state
        Return True
    End Function

    ' The output function, for the push the nail information
    Public Function GetForce(ByVal RawIndx As Integer) As Single
        ' Force is the sum of all pushes since initialize, starting from zero.
        GetForce = Force(RawIndx, 0)
    End Function
    Public Function GetDof(ByVal RawIndx As Integer) As Single
        GetDof = Dof(RawIndx, 0)
    End Function
    ' This subroutine should provide the actual display layout to 
    ' the output window.  We need this independent of plotting because 
    ' we want to adjust the scale to fit the window and highlight the point
    ' that is associated to the listview.
    ' Note that the focus control needs to be a picturebox created by the calling
    ' program.
    Public Sub plotWall(ByRef picbox As PictureBox, _
                           ByRef MyDof As Single(,), _
                            ByVal highlightID As Integer)
        ' Variables needed to complete a transform from logical to device
        Dim ratioX, ratioY, MinX, MinY As Single

        ' Deefine DC and shape of the display
        ' Local variables needed for drawing
        Dim myDeviceContext As Graphics
        Dim myBlackPen, myRedPen As Pen
        Dim high_x1, high_y1, high_x2, high_y2 As Single
        ' Local varaibles needed to save the wall info.
        Dim nailXmin(Nnail - 1), nailXmax(Nnail - 1), nailYmin(Nnail - 1), nailYmax(Nnail - 1) As Single
        Dim TmpR() As Single
        Dim overallXmin, overallXmax, overallYmin, overallYmax, deltaX, deltaY As Single
        Dim Xpix As Integer
        Dim Ypix As Integer
        ' Variables needed to create a new bitmap and fill it later
        Dim OffscreenBitmap As Object

        ' Initialize the local wall dimension 
        overallXmin = 10000000000.0
        ' Sentinels so that the first nail sets the bounds.
        overallXmax = -10000000000.0
        overallYmax = -10000000000.0
        overallYmin = 10000000000.0
        ' Assign wall info to the local TmpR based on current Dof
        ' Also calculate the wall facet (i.e. location and dimension of the wall) based on the local TmpR
        For i As Integer = 0 To Nnail - 1
            ' TmpR holds the nail's two end points as x, y, x, y. The pairs are not sorted, so
            ' both end points feed each bound.
            TmpR = Nails(i).GlobalXY(MyDof)
            nailXmin(i) = TmpR(0)
            nailYmin(i) = TmpR(1)
            nailXmax(i) = TmpR(2)
            nailYmax(i) = TmpR(3)
            overallXmin = Math.Min(overallXmin, nailXmin(i))
            overallXmin = Math.Min(overallXmin, nailXmax(i))
            overallXmax = Math.Max(overallXmax, nailXmin(i))
            overallXmax = Math.Max(overallXmax, nailXmax(i))
            overallYmin = Math.Min(overallYmin, nailYmin(i))
            overallYmin = Math.Min(overallYmin, nailYmax(i))
            overallYmax = Math.Max(overallYmax, nailYmin(i))
            overallYmax = Math.Max(overallYmax, nailYmax(i))
        Next i

        ' Extend the wall extents by a margin
        deltaX = overallXmax - overallXmin
        deltaY = overallYmax - overallYmin
        ' A 10% margin on each side: x extents 0 to 100 become -10 to 110.
        overallXmin -= 0.1 * deltaX
        overallXmax += 0.1 * deltaX
        overallYmin -= 0.1 * deltaY
        overallYmax += 0.1 * deltaY

        ' Now we need to draw the base picturegraph
        ' Reset the width/height variables to the appropriate values from the
        ' device.
        Xpix = picbox.Width
        Ypix = picbox.Height
        ' Generate a scaling ratio and min value to generate the logical to device mapping
        ratioX = Xpix / (overallXmax - overallXmin)
        ' Negative because screen y grows downward.
        ratioY = -Ypix / (overallYmax - overallYmin)
        ' The smaller magnitude is used on both axes to keep the aspect ratio. For a 400 by
        ' 300 box and extents 200 by 100, the ratios 2 and 3 both become 2. A zero extent
        ' gives an infinite ratio on that axis, which the other axis's ratio then replaces.
        If ratioX < -ratioY Then
            ' Search for the smallest scaling ratio between x and y dimension
            ratioY = -ratioX
        Else
            ratioX = -ratioY
        End If
        ' These offsets map overallXmin to pixel column 0 and overallYmax to pixel row 0.
        MinX = -overallXmin * ratioX
        MinY = -overallYmax * ratioY
        ' Now create an offscreen DC and draw the image to our bitmap
        OffscreenBitmap = New Bitmap(Xpix, Ypix)
        myDeviceContext = Graphics.FromImage(OffscreenBitmap)
        ' Create myBlack/RedPen for drawing
        myBlackPen = New Pen(Color.SkyBlue)
        myRedPen = New Pen(Color.Red)

        ' Loop through the entire nail list, don't worry about dof so extract from globaldof
        For i As Integer = 0 To Nnail - 1
            nailXmin(i) = nailXmin(i) * ratioX + MinX
            nailYmin(i) = nailYmin(i) * ratioY + MinY
            nailXmax(i) = nailXmax(i) * ratioX + MinX
            nailYmax(i) = nailYmax(i) * ratioY + MinY

            ' highlightID is 1-based. Its nail is drawn last in red so it sits on top. Zero or
            ' less highlights none.
            If i = highlightID - 1 Then
                ' Collect this data for final processing
                high_x1 = nailXmin(i)
                high_y1 = nailYmin(i)
                high_x2 = nailXmax(i)
                high_y2 = nailYmax(i)
            Else
                ' draw a line
                myDeviceContext.DrawLine(myBlackPen, _
                    nailXmin(i), nailYmin(i), nailXmax(i), nailYmax(i))
                ' draw a panel
                myDeviceContext.DrawEllipse(myBlackPen, nailXmin(i), nailYmin(i), 3, 3)
            End If
        Next i
        ' If the highlightID is greater than zero draw the highlighted line
        If (highlightID > 0) Then
            ' draw the new line
            myDeviceContext.DrawLine(myRedPen, _
                high_x1, high_y1, high_x2, high_y2)
            myDeviceContext.DrawEllipse(myRedPen, high_x1, high_y1, 5, 5)
        End If
        ' The bitmap stays referenced by the PictureBox; the previous image, the Graphics and the pens are released here.
        ReplaceImage(picbox, OffscreenBitmap)
        myDeviceContext.Dispose()
        myBlackPen.Dispose()
        myRedPen.Dispose()

    End Sub
    Public Sub PlotNailX(ByVal id As Integer, ByRef pbox As PictureBox)
        ' id is 1-based and must be at least 1. Ids above Nnail are ignored.
        If id <= Nnail Then
            Nails(id - 1).PlotNailHysX(pbox)
        End If
    End Sub

    Public Sub PlotNailY(ByVal id As Integer, ByRef pbox As PictureBox)
        If id <= Nnail Then
            Nails(id - 1).PlotNailHysY(pbox)
        End If
    End Sub


    ''' <summary>
    ''' Returns the internal array itself, not a copy. The next BuildKF replaces it with a new
    ''' array.
    ''' </summary>
    Public Function GetK() As Single(,)
        GetK = K
    End Function

    ''' <summary>
    ''' Also the internal array; each Push replaces it.
    ''' </summary>
    Public Function GetDdof() As Single(,)
        GetDdof = dDof
    End Function


End Class
