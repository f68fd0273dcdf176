''' <summary>
''' CashWall stores a wall definition for CashModel to read: a component count with three degrees of
''' freedom per component, their initial values and fix flags, and for each nail a type, six
''' location values and forty parameters. Initialize must run before any AddNail, because it sets
''' Ncomp and restarts the nail count at zero. Each AddNail call grows the nail arrays by one slot.
''' The getters hand back either copies of one nail's data or the stored DOF arrays themselves.
''' CashModel.initialize reads the nail getters and GetIdof once per nail.
''' </summary>
Public Class CashWall

    '############################################
    '############ wall basic information ########
    '############################################
    Private Ncomp As Integer
    Private Nnail As Integer

    '############################################
    '################ Component Data ############
    '############################################
    Private NailType() As Integer
    Private fixDof() As Integer
    Private InitialDof(,) As Single

    '############################################
    '################# Nail Data ################
    '############################################
    Private NailLoc(,) As Single            'Location(6,1)  including x1,y1,z1,x2,y2,z2
    Private NailParameter(,) As Single      'nail parameter 40 stored in columns

    '############################################
    '############## Sub-Funcitons ################
    '############################################
    ' constructor for the wall class
    Sub New()

    End Sub
    ' Initialize the wall based on CompNumber
    ' This initialize should be call ONLY ONCE!!!
    Public Sub Initialize(ByVal CompNumber As Integer, _
                          ByVal iDof() As Single, ByVal fdof() As Integer)
        Ncomp = CompNumber
        ' Both arrays must hold exactly 3*CompNumber entries; for CompNumber 2 the upper bound
        ' must be 5. On a mismatch Ncomp is already changed but the DOF arrays keep their previous
        ' contents.
        If UBound(iDof) <> 3 * Ncomp - 1 Or UBound(fdof) <> 3 * Ncomp - 1 Then
            System.Windows.Forms.MessageBox.Show("The initial/fix Global DOF dimension error! Check!")
            Return
        End If
        ' With the count back at zero, the next AddNail writes slot 0 and ReDim Preserve shrinks
        ' the nail arrays to one column.
        Nnail = 0
        ReDim InitialDof(3 * Ncomp - 1, 0)
        ReDim fixDof(3 * Ncomp - 1)
        For RawIndx As Integer = 0 To 3 * Ncomp - 1
            InitialDof(RawIndx, 0) = iDof(RawIndx)
            fixDof(RawIndx) = fdof(RawIndx)
        Next RawIndx
    End Sub

    ' the nail type: 1, the friction device nail
    '                2, the central hole
    Public Sub AddNail(ByVal typ As Integer, ByVal Nloc() As Single, _
                       ByVal Np() As Single)
        ' The location needs exactly six values, the two end points as x, y, z each.
        If UBound(Nloc) <> 5 Then
            System.Windows.Forms.MessageBox.Show("Nail local information error! Check!")
            Return
        End If
        Nnail += 1
        ReDim Preserve NailType(Nnail - 1)
        ' ReDim Preserve may resize only the last dimension, so each nail is stored as a column
        ' and the arrays grow by columns.
        ReDim Preserve NailLoc(5, Nnail - 1)
        ReDim Preserve NailParameter(39, Nnail - 1)
        NailType(Nnail - 1) = typ
        For RawIndx As Integer = 0 To 5
            NailLoc(RawIndx, Nnail - 1) = Nloc(RawIndx)
        Next
        ' Np is copied up to its own upper bound; rows past a shorter Np stay zero in the new
        ' column.
        For RawIndx As Integer = 0 To UBound(Np)
            NailParameter(RawIndx, Nnail - 1) = Np(RawIndx)
        Next
    End Sub
    ' Pull out the information of Nnail;
    Public ReadOnly Property NailNumber() As Integer
        Get
            NailNumber = Nnail
        End Get
    End Property
    Public ReadOnly Property CompNumber() As Integer
        Get
            CompNumber = Ncomp
        End Get
    End Property

    ' The following subrs. should return the nail type
    Public Function GetNailType(ByVal RawIndx As Integer) As Integer
        GetNailType = NailType(RawIndx)
    End Function
    ''' <summary>
    ''' A new six-element array is returned, so changing it leaves the stored column untouched.
    ''' </summary>
    Public Function GetNailLoc(ByVal RawIndx As Integer) As Single()
        Dim ResultArray(5) As Single
        For i As Integer = 0 To 5
            ResultArray(i) = NailLoc(i, RawIndx)
        Next
        GetNailLoc = ResultArray
    End Function
    Public Function GetNailP(ByVal RawIndx As Integer) As Single()
        Dim ResultArray(39) As Single
        For i As Integer = 0 To 39
            ResultArray(i) = NailParameter(i, RawIndx)
        Next
        GetNailP = ResultArray
    End Function

    ''' <summary>
    ''' The stored array is returned by reference, so writes by the caller change the wall's initial
    ''' DOF.
    ''' </summary>
    Public Function GetIdof() As Single(,)
        Return InitialDof
    End Function

    ''' <summary>
    ''' Also returned by reference, like GetIdof.
    ''' </summary>
    Public Function GetFixDof() As Integer()
        GetFixDof = fixDof
    End Function

    Public Sub plotwall(ByRef pbox As PictureBox, ByVal highID As Integer)
        Dim ratioX, ratioY, MinX, MinY As Single
        Dim Xpix As Integer
        Dim Ypix As Integer

        ' Local variables needed to save the wall info.
        Dim transX, transY, overallXmin, overallXmax, overallYmin, overallYmax, deltaX, deltaY As Single

        ' Initialize the local wall dimension 
        overallXmin = 10000000000.0
        overallXmax = -10000000000.0
        deltaY = -10000000000.0
        overallYmin = 10000000000.0
    End Sub

End Class
