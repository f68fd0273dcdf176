Imports System.IO
''' <summary>
''' Friction pendulum isolator with radius R, friction that depends on velocity between muMin
''' and muMax, and vertical stiffness Kv. It keeps one history column of displacement, force and
''' stiffness per recorded step.
''' </summary>
Public Class FPS
    ' FPS geometry info
    Private R, muMin, muMax, muLamda, maxD, Dy, K0, Kv As Single
    ' FPS point history
    Private X0, Y0 As Single
    ' FPS current point information
    Private cuX, cuY, cuZ, Kx, Ky, Kz, Fx, Fy, Fz, Pvx, Pvy As Single
    ' FPS Stick Condition
    Private Stick As Boolean
    ' make a global record matrix according to the time steps.
    ' we defined the record matrix be (9, iRecordNum) cuX, cuY, cuZ, Fx, Fy, Fz, Kx, Ky, Kz
    Private Record(,) As Single
    Private Max_X, Min_X, Max_Y, Min_Y, Max_FX, Min_FX, Max_FY, Min_FY As Single

    ' subroutines
    Sub New()

    End Sub
    ' Intialize the myelastic class
    Public Sub Initialize(ByVal myR As Single, _
                          ByVal mymuMax As Single, _
                          ByVal mymuMin As Single, _
                          ByVal mymuLamda As Single, _
                          ByVal myD As Single, _
                          ByVal myKv As Single, _
                          ByVal iFz As Single)
        ' Intialize (longer loading Dx to simulate the vertical load
        R = myR
        muMin = mymuMin
        muMax = mymuMax
        muLamda = mymuLamda
        maxD = myD
        Kv = myKv
        ' K0 is chosen so that the initial yield distance iFz * muMax / K0 is 0.05. For
        ' example iFz 1000 and muMax 0.1 give K0 2000. iFz 0 makes K0 0 and Dy 0/0.
        K0 = iFz * muMax / 0.05
        ' Record starts with one empty column, and UpdateRecord always fills the last column.
        ReDim Record(8, 0)
        Dy = Math.Abs(iFz * muMax / K0)
        Fz = iFz
        Fx = 0.0
        Fy = 0.0
        cuX = 0.0
        cuY = 0.0
        cuZ = Fz / Kv
        Pvx = 0.0
        Pvy = 0.0
        Kx = K0
        Ky = K0
        Kz = Kv
        X0 = 0.0
        Y0 = 0.0
        Max_X = 0.0
        Min_X = 0.0
        Max_Y = 0.0
        Min_Y = 0.0
        Max_FX = 0.0
        Min_FX = 0.0
        Max_FY = 0.0
        Min_FY = 0.0
    End Sub

    ' Update the MyElastic; The main loading component of the MyElastic process
    Public Sub Update(ByVal myX As Single, _
                      ByVal myY As Single, _
                      ByVal myZ As Single, _
                      ByVal vx As Single, _
                      ByVal vy As Single)
        ' General variables needed for the elastic process
        Dim deltaX, deltaY, totaldelta, velTemp, primV As Single
        ' Processing
        cuX = myX
        cuY = myY
        cuZ = myZ
        ' Calculate the delta from the history
        totaldelta = Math.Sqrt((cuX - X0) ^ 2 + (cuY - Y0) ^ 2)
        ' Calculate the direction of current movement
        velTemp = Math.Sqrt((vx) ^ 2 + (vy) ^ 2)
        ' Unit direction of motion, kept in Pvx, Pvy for the next step's reversal test. At
        ' zero velocity both are 0/0, that is NaN.
        deltaX = vx / velTemp
        deltaY = vy / velTemp
        ' calculate the coefficient of friction
        primV = muMax - (muMax - muMin) * Math.Exp(-muLamda * velTemp)
        ' check the vertical, if it is larger than the limit, do elastic Stiffness mode.
        If cuZ > 0.05 Then
            Fx = 0.0
            Fy = 0.0
            Kx = 0.0
            Ky = 0.0
            Kz = 10
            Fz = Kz * cuZ
        Else
            ' calculate the new current K3
            Kz = Kv
            Fz = Kz * cuZ
            ' Friction rises from muMin at rest toward muMax with speed: muMin 0.05, muMax
            ' 0.1, muLamda 1 and speed 1 give 0.1 - 0.05 * e^-1 ≈ 0.0816. The yield distance
            ' follows that friction and the current Fz each step, while K0 stays fixed from
            ' Initialize.
            Dy = Math.Abs(Fz * primV / K0)
            '  Check if we are in the pure elastic phase
            If totaldelta <= Dy Then
                ' Fric_X and Fric_Y are same to Transferred friction force
                Fx = K0 * (cuX - X0) + Math.Abs(Fz) / R * cuX
                ' Spring force measured from the last reversal point X0, Y0, plus the pendulum
                ' restoring force |Fz| / R times the position from the origin.
                Fy = K0 * (cuY - Y0) + Math.Abs(Fz) / R * cuY
                Kx = K0
                Ky = K0
            Else
                ' if we exceed the yield distance, check if reversal condition
                If (deltaX * Pvx < 0 Or deltaX = 0 And Pvx = 0) And (deltaY * Pvy < 0 Or deltaY = 0 And Pvy = 0) Or velTemp = 0 Then
                    ' we have a reversal state; set the new position (x0,y0)
                    X0 = cuX
                    Y0 = cuY
                    ' Reached when every direction component flipped sign against the previous
                    ' step (a component that is zero in both steps counts as flipped), or when
                    ' the velocity is zero, because And binds tighter than Or.
                    ' The force restarts from the pendulum term alone.
                    Fx = Math.Abs(Fz) / R * cuX
                    Fy = Math.Abs(Fz) / R * cuY
                    Kx = K0
                    Ky = K0
                Else
                    'We must have attained yield; FX is the transient x force
                    Kx = Math.Abs(Fz) / R
                    Ky = Math.Abs(Fz) / R
                    ' After yield the stiffness is the pendulum term only, and friction acts
                    ' along the direction of motion. Fz 1000, R 2, cuX 0.1, deltaX 1 and
                    ' friction 0.08 give Kx 500 and Fx 50 - 80 = -30.
                    Fx = cuX * Kx - deltaX * Fz * primV
                    Fy = cuY * Ky - deltaY * Fz * primV
                End If
            End If
        End If
        ' Set the PV to current velocity direction
        Pvx = deltaX
        Pvy = deltaY
        ' The extremes start at 0 in Initialize, so the maxima are never negative and the
        ' minima never positive.
        Max_X = Math.Max(Max_X, cuX)
        Min_X = Math.Min(Min_X, cuX)
        Max_Y = Math.Max(Max_Y, cuY)
        Min_Y = Math.Min(Min_Y, cuY)
        Max_FX = Math.Max(Max_FX, Fx)
        Min_FX = Math.Min(Min_FX, Fx)
        Max_FY = Math.Max(Max_FY, Fy)
        Min_FY = Math.Min(Min_FY, Fy)
    End Sub
    ' Update the record for the FPS
    Public Sub UpdateRecord()
        ' The last column is the empty slot left by the previous call. ReDim Preserve below
        ' grows only this last dimension and copies the whole history each time, so the cost
        ' grows with the step count.
        Dim ColN As Integer = UBound(Record, 2)
        Record(0, ColN) = cuX
        Record(1, ColN) = cuY
        Record(2, ColN) = cuZ
        Record(3, ColN) = Fx
        Record(4, ColN) = Fy
        Record(5, ColN) = Fz
        Record(6, ColN) = Kx
        Record(7, ColN) = Ky
        Record(8, ColN) = Kz

        ' Increment the Recordfor the next timestep
        ReDim Preserve Record(8, ColN + 1)
    End Sub
    Public ReadOnly Property K_X() As Single
        Get
            K_X = Kx
        End Get
    End Property
    Public ReadOnly Property K_Y() As Single
        Get
            K_Y = Ky
        End Get
    End Property
    Public ReadOnly Property K_Z() As Single
        Get
            K_Z = Kz
        End Get
    End Property
    Public ReadOnly Property F_X() As Single
        Get
            F_X = Fx
        End Get
    End Property
    Public ReadOnly Property F_Y() As Single
        Get
            F_Y = Fy
        End Get
    End Property
    Public ReadOnly Property F_Z() As Single
        Get
            F_Z = Fz
        End Get
    End Property
    ' This subrotine execute the output operations
    Public Sub OutputData(ByVal fname As String)
        ' Local variables
        Dim fstream As IO.StreamWriter

        Dim nrecord As Integer

        ' Get the record number of current MyElastic
        nrecord = UBound(Record, 2)
        ' Open a new streamwriter on the file name
        fstream = New StreamWriter(fname, True)
        ' Appends to the file. Only the displacement and force rows are written, not the
        ' stiffness rows.
        fstream.WriteLine("FPS Dx Dy  Dz  Fx  Fy  Fz")
        ' UBound equals the number of filled columns, so the trailing empty column is not
        ' written.
        For RawIndx As Integer = 0 To nrecord - 1
            fstream.WriteLine(Format(Record(0, RawIndx), "e4") & vbTab & _
                              Format(Record(1, RawIndx), "e4") & vbTab & _
                              Format(Record(2, RawIndx), "e4") & vbTab & _
                              Format(Record(3, RawIndx), "e4") & vbTab & _
                              Format(Record(4, RawIndx), "e4") & vbTab & _
                              Format(Record(5, RawIndx), "e4"))
        Next
        fstream.Close()
        fstream = Nothing
    End Sub
    ' Plot the history  curves
    Public Sub PlotHx(ByRef pBox As PictureBox)
        ' Local variables needed for lppicture
        Dim myColor As Pen

        Dim dx As Single()
        Dim fs As Single()
        ' Local variables needed to run the process
        Dim nrecord As Integer

        ' define the color used to plot the mycurves
        myColor = New Pen(Color.SkyBlue)

        ' Get the pointer of the record array and the record length
        nrecord = UBound(Record, 2) - 1
        ' Loop for all steps
        ReDim dx(nrecord)
        ReDim fs(nrecord)
        For RawIndx As Integer = 0 To nrecord
            ' Displacement X (row 0) against force X (row 3).
            dx(RawIndx) = Record(0, RawIndx)
            fs(RawIndx) = Record(3, RawIndx)
        Next
        LpSimplePlot(pBox, myColor, dx, fs)
    End Sub
    ' Plot the history  curves
    Public Sub PlotHy(ByRef pBox As PictureBox)
        ' Local variables needed for lppicture
        Dim myColor As Pen

        Dim dyArr As Single()
        Dim fs As Single()
        ' Local variables needed to run the process
        Dim nrecord As Integer

        ' define the color used to plot the mycurves
        myColor = New Pen(Color.SkyBlue)

        ' Get the pointer of the record array and the record length
        nrecord = UBound(Record, 2) - 1
        ' Loop for all steps
        ReDim dyArr(nrecord)
        ReDim fs(nrecord)
        For RawIndx As Integer = 0 To nrecord
            ' Displacement Y (row 1) against force Y (row 4).
            dyArr(RawIndx) = Record(1, RawIndx)
            fs(RawIndx) = Record(4, RawIndx)
        Next
        LpSimplePlot(pBox, myColor, dyArr, fs)


    End Sub
    ' Plot the history  curves
    Public Sub PlotOrbit(ByRef pBox As PictureBox)
        ' Local variables needed for lppicture
        Dim myColor As Pen
        Dim dx As Single()
        Dim dyArr As Single()
        ' Local variables needed to run the process
        Dim nrecord As Integer

        ' define the color used to plot the mycurves
        myColor = New Pen(Color.SkyBlue)

        ' Get the pointer of the record array and the record length
        nrecord = UBound(Record, 2) - 1
        ' Loop for all steps
        ReDim dx(nrecord)
        ReDim dyArr(nrecord)
        For RawIndx As Integer = 0 To nrecord
            ' Displacement X (row 0) against displacement Y (row 1).
            dx(RawIndx) = Record(0, RawIndx)
            dyArr(RawIndx) = Record(1, RawIndx)
        Next
        LpSimplePlot(pBox, myColor, dx, dyArr)

    End Sub
    ' Plot the history  curves
    Public Sub PlotLocus(ByRef pBox As PictureBox)
        ' Local variables needed for lppicture
        Dim myColor As Pen
        Dim fxArr As Single()
        Dim fyArr As Single()
        ' Local variables needed to run the process
        Dim nrecord As Integer

        ' define the color used to plot the mycurves
        myColor = New Pen(Color.SkyBlue)

        ' Get the pointer of the record array and the record length
        nrecord = UBound(Record, 2) - 1
        ' Loop for all steps
        ReDim fxArr(nrecord)
        ReDim fyArr(nrecord)
        For RawIndx As Integer = 0 To nrecord
            ' Force X (row 3) against force Y (row 4).
            fxArr(RawIndx) = Record(3, RawIndx)
            fyArr(RawIndx) = Record(4, RawIndx)
        Next
        LpSimplePlot(pBox, myColor, fxArr, fyArr)
    End Sub
    ' Push the orbit of friction pendulum
    Public Sub PushOrbit(ByVal x() As Single, ByVal y() As Single, ByVal W As Single)

    End Sub
    ' find the maximum X displacement
    Public Function MaxX() As Single
        ' Peak absolute value, since Max_X is never negative and Min_X never positive.
        MaxX = Math.Max(Max_X, Math.Abs(Min_X))
    End Function
    ' find the maximum Y displacement
    Public Function MaxY() As Single
        MaxY = Math.Max(Max_Y, Math.Abs(Min_Y))
    End Function
    ' find the maximum FX
    Public Function MaxFx() As Single
        MaxFx = Math.Max(Max_FX, Math.Abs(Min_FX))
    End Function
    ' find the maximum FY
    Public Function MaxFy() As Single
        MaxFy = Math.Max(Max_FY, Math.Abs(Min_FY))
    End Function
End Class
