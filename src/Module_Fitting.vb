''' <summary>
''' The hand fit of a hysteresis model (types 1-4) to a force-displacement history, shared by
''' FrmCash (an analysed nail-pattern wall) and FrmMfit (a history loaded from a file).
''' </summary>
Friend Module Module_Fitting
    ''' <summary>
    ''' Reads the values of the "name : value" box, one a line.
    ''' </summary>
    Public Function ReadFitParameters(ByRef RichTBfit As RichTextBox) As Single()
        Dim k, j As Integer
        Dim tmpParameter() As Single ' the parameter of cuurrent spring

        ' extract the parameter out
        Dim textline() As String = RichTBfit.Lines
        ' Each fitted line ends in vbCrLf, so Lines has an empty last entry, and it is dropped
        ' here. If the box loses its trailing line break, the last parameter is dropped instead.
        ReDim tmpParameter(UBound(textline) - 1)
        For k = 0 To UBound(tmpParameter)
            ' A line without ":" gives IndexOf -1, so j is 0 and the whole line is parsed as the
            ' number.
            j = textline(k).IndexOf(":") + 1
            tmpParameter(k) = CType(textline(k).Substring(j), Single)
        Next

        Return tmpParameter
    End Function

    ''' <summary>
    ''' Checks the parameters of model 1..4 and returns its spring set to them, or Nothing after a
    ''' message.
    ''' </summary>
    Public Function FitSpring(ByVal model As Integer, ByRef tmpParameter() As Single) As Spring
        Dim j As Integer
        Dim tSpring As Spring ' use for point to different module

        ' Check if a model is set.
        If model < 1 Then
            MessageBox.Show("Select a model to fit first!")
            Return Nothing
        End If


        Select Case model
            Case 1  ' linear sping
                ' Check the parameters
                If tmpParameter(0) < 1E-50 Then ' parameter value is too small
                    MessageBox.Show("Stiffness can't be 0 or negative, check your parameters", "Error")
                    Return Nothing
                Else
                    Dim tLinear As New Type1linear
                    tSpring = tLinear
                    tSpring.SetParameter(tmpParameter)
                End If

            Case 2  ' bilinear spring Type 1
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 2 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Return Nothing
                End If
                For j = 0 To 2
                    ' 1E-50 is below the smallest nonzero Single (about 1.4E-45), so this test
                    ' catches exact zero only.
                    If Math.Abs(tmpParameter(j)) < 1E-50 Then
                        tiszero = True
                    End If
                Next
                If tiszero Then
                    MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                    Return Nothing
                Else
                    Dim Tbilinear As New Type2Bilinear
                    tSpring = Tbilinear
                    tSpring.SetParameter(tmpParameter)
                End If

            Case 3  ' Curee spring type 3
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 9 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Return Nothing
                End If
                For j = 0 To 9
                    If Math.Abs(tmpParameter(j)) < 1E-50 Then
                        tiszero = True
                    End If
                Next
                If tiszero Then
                    MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                    Return Nothing
                Else
                    Dim Tcuree As New Type3Curee
                    tSpring = Tcuree
                    tSpring.SetParameter(tmpParameter)
                End If
            Case 4  ' EPHM melvorix
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 15 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Return Nothing
                End If
                For j = 0 To 15
                    If Math.Abs(tmpParameter(j)) < 1E-50 Then
                        tiszero = True
                    End If
                Next
                If tiszero Then
                    MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                    Return Nothing
                Else
                    Dim TEPHM As New Type4EphmMelvorix
                    tSpring = TEPHM
                    tSpring.SetParameter(tmpParameter)
                End If
            Case Else
                MessageBox.Show("Select your model first!", "Error")
                Return Nothing
        End Select

        Return tSpring
    End Function

    ''' <summary>
    ''' Replays the displacement history through the spring, substep steps for each interval, and
    ''' returns the force at each point.
    ''' </summary>
    Public Function ReplayForces(ByRef tSpring As Spring, ByRef ProtocolX() As Single, ByVal substep As Integer) As Single()
        Dim dProt, disp, xstep As Single ' xstep = protocol / substep, disp: current pushing disp
        Dim k, j As Integer
        Dim currentf() As Single
        ReDim currentf(UBound(ProtocolX))
        ' run thru to get the current force    
        For j = 1 To UBound(ProtocolX)
            disp = ProtocolX(j)
            dProt = ProtocolX(j) - ProtocolX(j - 1)
            xstep = dProt / substep
            ' run step
            For k = 1 To substep
                ' Each push goes to an absolute position, and the last argument is always
                ' 1/substep. From 1 to 3 with substep 4 the positions are 1.5, 2, 2.5, 3 and the
                ' fraction is 0.25. When two protocol points are equal, dProt is 0 and the
                ' fraction is 0/0, which is NaN for Single.
                tSpring.Update(ProtocolX(j - 1) + xstep * k, dProt, xstep / dProt)
            Next
            ' Force is sampled only at the end of each protocol step, so currentf lines up with
            ' ProtocolF; currentf(0) stays 0 like ProtocolF(0).
            currentf(j) = tSpring.CurrentF
        Next

        Return currentf
    End Function

    ''' <summary>
    ''' Draws the history and the model's forces together.
    ''' </summary>
    Public Sub PlotFit(ByRef PicBoxRes As PictureBox, ByRef ProtocolX() As Single, ByRef ProtocolF() As Single, ByRef currentf() As Single)
        Dim j As Integer
        ' plot the graph
        Dim Resline() As Pen
        ReDim Resline(1)
        ' Index 0 (white) is the analysed wall curve; index 1 (red) is the fitted spring.
        Resline(0) = New Pen(Color.White)

        Resline(1) = New Pen(Color.Red)
        Dim X(1)() As Single
        Dim F(1)() As Single
        Dim tempX() As Single
        ReDim tempX(UBound(ProtocolX))
        X(1) = tempX
        ' Each ReDim makes a new array, so the four series never share storage. Without it every
        ' row would point at the same array.
        ReDim tempX(UBound(ProtocolX))
        X(0) = tempX
        ReDim tempX(UBound(ProtocolX))
        F(0) = tempX
        ReDim tempX(UBound(ProtocolX))
        F(1) = tempX
        For j = 0 To UBound(ProtocolX)
            X(1)(j) = ProtocolX(j)
            X(0)(j) = ProtocolX(j)
            F(0)(j) = ProtocolF(j)
            F(1)(j) = currentf(j)
        Next

        ComparePlot(PicBoxRes, Resline, X, F)
    End Sub

    ''' <summary>
    ''' Fills the box with HysFit's first guess of model 1..4's parameters for the history.
    ''' </summary>
    Public Sub ShowFitParameters(ByVal model As Integer, ByRef ProtocolX() As Single, ByRef ProtocolF() As Single, ByRef RichTBfit As RichTextBox)
        Dim mySpring As Spring
        Dim ParaNo As Integer
        Dim Fitpara() As Single ' the fitted spring parameters
        Select Case model
            Case 1 ' linear spring
                Dim tmpSpring As New Type1linear
                mySpring = tmpSpring
                ParaNo = 1
            Case 2 ' bilinear spring type 1
                Dim tmpSpring As New Type2Bilinear
                mySpring = tmpSpring
                ParaNo = 3
            Case 3 ' Curee spring type 3
                Dim tmpSpring As New Type3Curee
                mySpring = tmpSpring
                ParaNo = 10
            Case 4 ' EPHM spring cyclic shear universal element type 4
                Dim tmpSpring As New Type4EphmMelvorix
                mySpring = tmpSpring
                ParaNo = 16
        End Select

        ' get the parmeters
        Fitpara = mySpring.HysFit(ProtocolX, ProtocolF)

        ' load the parmater
        RichTBfit.Clear()

        ' Line order must match the parameter order, because ButtonFit reads the values by
        ' position. The line counts 1, 3, 10 and 16 match the minimum counts checked there.
        Select Case model
            Case 1
                ' Values are shown with "e3", four significant digits (12345.6 shows as
                ' 1.235e+004). ButtonFit reads them back from this text, so the fitted spring uses
                ' the rounded values.
                RichTBfit.AppendText("K0   : " & Format(Fitpara(0), "e3") & vbCrLf)
            Case 2 ' bilinear spring type 1
                RichTBfit.AppendText("K0   : " & Format(Fitpara(0), "e3") & vbCrLf)
                RichTBfit.AppendText("Ky   : " & Format(Fitpara(1), "e3") & vbCrLf)
                RichTBfit.AppendText("Dy   : " & Format(Fitpara(2), "e3") & vbCrLf)

            Case 3 ' Curee spring type 3
                RichTBfit.AppendText("K0   : " & Format(Fitpara(0), "e3") & vbCrLf)
                RichTBfit.AppendText("F0   : " & Format(Fitpara(1), "e3") & vbCrLf)
                RichTBfit.AppendText("F1   : " & Format(Fitpara(2), "e3") & vbCrLf)
                RichTBfit.AppendText("r1   : " & Format(Fitpara(3), "e3") & vbCrLf)
                RichTBfit.AppendText("r2   : " & Format(Fitpara(4), "e3") & vbCrLf)
                RichTBfit.AppendText("r3   : " & Format(Fitpara(5), "e3") & vbCrLf)
                RichTBfit.AppendText("r4   : " & Format(Fitpara(6), "e3") & vbCrLf)
                RichTBfit.AppendText("Xu   : " & Format(Fitpara(7), "e3") & vbCrLf)
                RichTBfit.AppendText("alpha: " & Format(Fitpara(8), "e3") & vbCrLf)
                RichTBfit.AppendText("beta : " & Format(Fitpara(9), "e3") & vbCrLf)

            Case 4 ' EPHM spring cyclic shear universal element type 4
                RichTBfit.AppendText("K0   : " & Format(Fitpara(0), "e3") & vbCrLf)
                RichTBfit.AppendText("F0   : " & Format(Fitpara(1), "e3") & vbCrLf)
                RichTBfit.AppendText("r1   : " & Format(Fitpara(2), "e3") & vbCrLf)
                RichTBfit.AppendText("Xu   : " & Format(Fitpara(3), "e3") & vbCrLf)
                RichTBfit.AppendText("r2   : " & Format(Fitpara(4), "e3") & vbCrLf)
                RichTBfit.AppendText("Xu1  : " & Format(Fitpara(5), "e3") & vbCrLf)
                RichTBfit.AppendText("p1   : " & Format(Fitpara(6), "e3") & vbCrLf)
                RichTBfit.AppendText("F1m  : " & Format(Fitpara(7), "e3") & vbCrLf)
                RichTBfit.AppendText("F1r  : " & Format(Fitpara(8), "e3") & vbCrLf)
                RichTBfit.AppendText("DF1a : " & Format(Fitpara(9), "e3") & vbCrLf)
                RichTBfit.AppendText("DF1b : " & Format(Fitpara(10), "e3") & vbCrLf)
                RichTBfit.AppendText("pF1  : " & Format(Fitpara(11), "e3") & vbCrLf)
                RichTBfit.AppendText("pr4  : " & Format(Fitpara(12), "e3") & vbCrLf)
                RichTBfit.AppendText("r4r  : " & Format(Fitpara(13), "e3") & vbCrLf)
                RichTBfit.AppendText("beta : " & Format(Fitpara(14), "e3") & vbCrLf)
                RichTBfit.AppendText("Fur  : " & Format(Fitpara(15), "e3") & vbCrLf)
        End Select
    End Sub
End Module
