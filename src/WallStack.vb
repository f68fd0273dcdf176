' Models a stack of walls with one wall spring, two hold-down springs and one vertical spring per
' story. Construct sizes every per-story array and creates the concrete springs from each story's
' type code. The set_ methods then fill the parameter tables, and Initialize copies those tables
' into the springs. Only after that are the update and query methods meaningful. Every public
' method takes a 1-based story number st and indexes arrays with st - 1.
Imports System.Math
Public Class WallStack
    Private Nstory As Integer
    Private direction As Integer
    Private wallType As Integer()

    ''' <summary>
    ''' Per-story springs seen through the Spring interface. wall entries point into wall1 to wall4
    ''' below, while hold1, hold2 and vertical point into hold1a, hold2a and vert.
    ''' </summary>
    Private wall As Spring()
    Private hold1 As Spring()
    Private hold2 As Spring()
    Private vertical As Spring()

    'dim individual spring
    Private hold1a As Type6DoubleLinear()
    Private hold2a As Type6DoubleLinear()
    Private vert As Type6DoubleLinear()

    Private wall1 As Type1linear()
    Private wall2 As Type2Bilinear()
    Private wall3 As Type3Curee()
    Private wall4 As Type4EphmMelvorix()

    Private height As Single()
    Private length As Single
    Private rodArea As Single()
    Private rodE As Single()
    ''' <summary>
    ''' One 40-value array per story, passed unchanged to that story's vertical spring in
    ''' Initialize.
    ''' </summary>
    Private VP As Single()()
    ''' <summary>
    ''' Wall spring parameters, one row of 40 values per story, copied row by row in Initialize.
    ''' </summary>
    Private parameter As Single(,)
    ''' <summary>
    ''' Location of the wall stack
    ''' </summary>
    Private X As Single
    Private Y As Single
    ''' <summary>
    ''' Loop counters kept as fields, so every method in the class reuses the same two variables.
    ''' </summary>
    Private ii, jj As Integer

    ''' <summary>
    ''' wtype must hold at least N entries. A code other than 1 to 4 leaves that story's wall entry
    ''' Nothing.
    ''' </summary>
    Public Sub Construct(ByVal N As Integer, ByVal wtype As Integer())
        Nstory = N
        ReDim wallType(N - 1)
        For ii = 0 To N - 1
            wallType(ii) = wtype(ii)
        Next
        'create springs
        ReDim wall(N - 1)
        Dim tn1, tn2, tn3, tn4 As Integer
        tn1 = 0
        tn2 = 0
        tn3 = 0
        tn4 = 0

        ' First pass counts stories per wall type. For example, wtype {1, 3, 1} gives tn1 = 2, tn3
        ' = 1 and the other counts 0.
        For ii = 1 To N
            Select Case wallType(ii - 1)
                Case 1 : tn1 += 1
                Case 2 : tn2 += 1
                Case 3 : tn3 += 1
                Case 4 : tn4 += 1
            End Select
        Next
        ' A type array is allocated only when its count is positive, so arrays for unused types
        ' stay Nothing.
        If tn1 > 0 Then
            ReDim wall1(tn1 - 1)
            For ii = 0 To UBound(wall1)
                wall1(ii) = New Type1linear
            Next
        End If

        If tn2 > 0 Then
            ReDim wall2(tn2 - 1)
            For ii = 0 To UBound(wall2)
                wall2(ii) = New Type2Bilinear
            Next
        End If

        If tn3 > 0 Then
            ReDim wall3(tn3 - 1)
            For ii = 0 To UBound(wall3)
                wall3(ii) = New Type3Curee
            Next
        End If

        If tn4 > 0 Then
            ReDim wall4(tn4 - 1)
            For ii = 0 To UBound(wall4)
                wall4(ii) = New Type4EphmMelvorix
            Next
        End If

        'now assign workers
        tn1 = 0
        tn2 = 0
        tn3 = 0
        tn4 = 0

        For ii = 0 To N - 1
            Select Case wallType(ii)
                Case 1 : wall(ii) = wall1(tn1) : tn1 += 1
                Case 2 : wall(ii) = wall2(tn2) : tn2 += 1
                Case 3 : wall(ii) = wall3(tn3) : tn3 += 1
                Case 4 : wall(ii) = wall4(tn4) : tn4 += 1
            End Select
        Next

        ReDim hold1(N - 1)
        ReDim hold2(N - 1)

        ReDim hold1a(N - 1)
        ReDim hold2a(N - 1)
        ReDim vert(N - 1)

        ReDim vertical(N - 1)

        ' Each story gets three separate Type6DoubleLinear instances, so the hold-downs and the
        ' vertical spring keep independent state.
        For ii = 0 To N - 1
            hold1a(ii) = New Type6DoubleLinear
            hold2a(ii) = New Type6DoubleLinear
            vert(ii) = New Type6DoubleLinear
            hold1(ii) = hold1a(ii)
            hold2(ii) = hold2a(ii)
            vertical(ii) = vert(ii)
        Next

        ReDim height(N - 1)
        ReDim rodArea(N - 1)
        ReDim rodE(N - 1)

        ' 40 columns, matching the fixed-size copy in Initialize and the VP arrays.
        ReDim parameter(N - 1, 39)

        'vertical stuff
        ReDim VP(N - 1)
        Dim para As Single()
        For ii = 0 To N - 1
            para = New Single(39) {}
            VP(ii) = para
        Next

    End Sub
    ''' <summary>
    ''' p may have at most 40 entries. With a shorter p, the remaining columns keep their earlier
    ''' values.
    ''' </summary>
    Public Sub set_WallParameter(ByVal st As Integer, ByVal p As Single())
        For ii = 0 To UBound(p)
            parameter(st - 1, ii) = p(ii)
        Next
    End Sub
    Public Sub set_WallHeight(ByVal st As Integer, ByVal ht As Single)
        height(st - 1) = ht
    End Sub
    Public Sub set_WallLength(ByVal len As Single)
        length = len
    End Sub
    Public Sub set_WallDirection(ByVal dir As Integer)
        direction = dir
    End Sub
    Public Sub set_WallRodParameter(ByVal st As Integer, ByVal RodA As Single, ByVal in_RodE As Single)
        rodE(st - 1) = in_RodE
        rodArea(st - 1) = RodA
    End Sub
    Public Property LocX() As Single
        Get
            Return X
        End Get
        Set(ByVal Value As Single)
            X = Value
        End Set
    End Property
    Public Property LocY() As Single
        Get
            Return Y
        End Get
        Set(ByVal Value As Single)
            Y = Value
        End Set
    End Property
    ''' <summary>
    ''' Same 40-entry limit as set_WallParameter. The values are copied into the story's existing VP
    ''' array.
    ''' </summary>
    Public Sub set_WallVerticalP(ByVal st As Integer, ByVal In_vp As Single())
        For ii = 0 To UBound(In_vp)
            VP(st - 1)(ii) = In_vp(ii)
        Next
    End Sub
    Public Function get_WallHeight(ByVal st As Integer) As Single
        Return height(st - 1)
    End Function

    Public Function get_WallLength() As Single
        Return length
    End Function
    ''' <summary>
    ''' The integer direction is returned converted to Single.
    ''' </summary>
    Public Function get_WallDirection() As Single
        Return direction
    End Function
    Public Function get_WallRodArea(ByVal st As Integer) As Single
        Return rodArea(st - 1)
    End Function
    Public Function get_WallRodE(ByVal st As Integer) As Single
        Return rodE(st - 1)
    End Function
    ''' <summary>
    ''' Must run after Construct and after the heights, rod values and parameters are set. A zero
    ''' height makes the Single hold-down stiffness infinite or NaN instead of raising an error.
    ''' </summary>
    Public Sub Initialize()
        Dim array As Single() = New Single(39) {}
        For ii = 0 To Nstory - 1
            For jj = 0 To 39
                array(jj) = parameter(ii, jj)
            Next

            wall(ii).SetParameter(array)
            ' A fresh array is allocated so the hold-down values do not overwrite the array just
            ' passed to the wall spring. hold1 and hold2 then both receive this same array
            ' instance.
            array = New Single(39) {}
            ' Axial rod stiffness E*A/h. For example, E = 200000, A = 100 and h = 2500 give 8000,
            ' which is copied into slots 1 and 2.
            array(0) = rodE(ii) * rodArea(ii) / height(ii)
            array(1) = 1.0! * array(0)
            array(2) = array(0)
            array(3) = 0.5!
            array(4) = 0.0!
            hold1(ii).SetParameter(array)
            hold2(ii).SetParameter(array)

            vertical(ii).SetParameter(VP(ii))
        Next
    End Sub
    ''' <summary>
    ''' Advances one story's wall spring. The hold-down and vertical springs are advanced only
    ''' through their own update methods.
    ''' </summary>
    Public Sub updateWall(ByVal st As Integer, ByVal x As Single, ByVal v As Single, ByVal dt As Single)
        wall(st - 1).Update(x, v, dt)
    End Sub
    Public Sub updateHold1(ByVal st As Integer, ByVal x As Single, ByVal v As Single, ByVal dt As Single)
        hold1(st - 1).Update(x, v, dt)
    End Sub
    Public Sub updateHold2(ByVal st As Integer, ByVal x As Single, ByVal v As Single, ByVal dt As Single)
        hold2(st - 1).Update(x, v, dt)
    End Sub
    Public Sub updateVertical(ByVal st As Integer, ByVal x As Single, ByVal v As Single, ByVal dt As Single)
        vertical(st - 1).Update(x, v, dt)
    End Sub
    Public Function CurrentWallK(ByVal st As Integer) As [Single]
        Return wall(st - 1).CurrentK()
    End Function
    Public Function CurrentWallF(ByVal st As Integer) As Single
        Return wall(st - 1).CurrentF()
    End Function
    Public Function CurrentHold1K(ByVal st As Integer) As Single
        Return hold1(st - 1).CurrentK()
    End Function
    Public Function CurrentHold1F(ByVal st As Integer) As Single
        Return hold1(st - 1).CurrentF()
    End Function
    Public Function CurrentHold2K(ByVal st As Integer) As Single
        Return hold2(st - 1).CurrentK()
    End Function
    Public Function CurrentHold2F(ByVal st As Integer) As Single
        Return hold2(st - 1).CurrentF()
    End Function
    
    Public Function CurrentVK(ByVal st As Integer) As Single
        Return vertical(st - 1).CurrentK()
    End Function
    Public Function CurrentVF(ByVal st As Integer) As Single
        Return vertical(st - 1).CurrentF()
    End Function
    Public ReadOnly Property Story() As Integer
        Get
            Return Nstory
        End Get
    End Property
    ''' <summary>
    ''' Returns the larger of the magnitude of the minimum and the maximum drift. For example, min
    ''' -3 and max 2 give 3, and min -1 and max 4 give 4.
    ''' </summary>
    Public Function MaxWallDrift(ByVal st As Integer) As Single
        Dim tmp As Single
        tmp = wall(st - 1).GetMinX()

        tmp = Max(Abs(tmp), wall(st - 1).GetMaxX())
        Return tmp
    End Function
    Public Function MaxWallForce(ByVal st As Integer) As Single
        Dim tmp As Single
        tmp = wall(st - 1).GetMinF()
        tmp = Max(Abs(tmp), wall(st - 1).GetMaxF())
        Return tmp
    End Function
    ''' <summary>
    ''' Uses only the maximum force. The minimum is not considered, unlike MaxWallForce.
    ''' </summary>
    Public Function MaxHold1Force(ByVal st As Integer) As Single
        Return hold1(st - 1).GetMaxF()

    End Function

    Public Function MaxHold2Force(ByVal st As Integer) As Single
        Return hold2(st - 1).GetMaxF()
    End Function
End Class
