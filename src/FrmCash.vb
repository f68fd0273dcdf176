''' <summary>
''' Loads a protocol and a wall, pushes the wall through the protocol, and fits spring models to the
''' force-displacement result. Pload, Wload and Analyzed gate these steps in order.
''' </summary>
Public Class FrmCash
    ' This form is for CASH model analysis ...
    ' It has all three test module

#Region "Variable"
    ' for PBOX
    Private px() As Single
    Private py() As Single

    ' For protocol
    Private ProtocolX() As Single
    Private ProtocolF() As Single
    Private GmaxDof() As Single ' the Dof at max load, use for plot wall model


    Private maxDx As Single     ' The max protocol dX
    Private Xmax As Single      ' The max protocol X value

    Private maxScaleX As Single ' the maxbload sale to 
    Private mywallmodel As CashModel ' the cash model for show
    Private mywall As New CashWall ' the cash wall class
    Private substep As Integer ' the substep for protocol
    Private pushDOF As Integer ' the pushing DOF
    Private Pload As Boolean = False
    Private Wload As Boolean = False
    Private Analyzed As Boolean = False

    Private ResF(,) As Single
    Private ResDdof(,) As Single
    Private showK(,) As Single

#End Region


    Private Sub ButtonPload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPload.Click
        ' this handles load protocol file
        Dim datafile As String
        Dim tempstr As String
        OpFileDiaCash.Filter = "Protocol files|*.pro|All files|*.*"

        If OpFileDiaCash.ShowDialog = DialogResult.OK Then
            datafile = OpFileDiaCash.FileName
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(datafile, False)
            tempstr = sr.ReadLine()
            Dim j As Integer = 1
            maxDx = 0

            ' A blank line ends the scan just like end of file, because the Nothing from ReadLine
            ' compares equal to "". Lines after a blank line are ignored.
            While tempstr <> "" ' scan in the file
                ' Filling starts at index 1, so px(0) and py(0) stay 0 and every protocol starts
                ' from zero displacement. The first maxDx difference is taken from that zero.
                ReDim Preserve px(j), py(j)
                ' CType parses with the current culture's decimal separator, and a non-numeric
                ' line throws.
                py(j) = CType(tempstr, Single)
                px(j) = j
                maxDx = Math.Max(maxDx, Math.Abs(py(j) - py(j - 1))) ' find the max Dx in load
                j = j + 1
                tempstr = sr.ReadLine()

            End While

            Xmax = ArrayAbsMax(py)

            ' redraw the picbox

            PicBoxProtocol.Refresh()
            Dim TestPen As New Pen(Color.White)
            LpPlot(PicBoxProtocol, TestPen, px, py, 0, j * 1.05, -Xmax, Xmax)

            LabProtInfo.Text = "Info: MaxX=" & Format(Xmax, "f2") & ", Max Dx=" & Format(maxDx, "e2") & "."
            Pload = True
        End If

    End Sub

  
    Private Sub ButtonWload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWload.Click
        Dim tempstr As String
        Dim datafile As String

        OpFileDiaCash.Filter = "NailPatter Script files|*.NPS|All files|*.*"

        If OpFileDiaCash.ShowDialog = DialogResult.OK Then
            datafile = OpFileDiaCash.FileName
            mywallmodel = New CashModel

            ' mywallmodel is replaced before loading, so a failed load leaves a new model that was
            ' never initialized, while Wload keeps its old value.
            If (LoadCashScript(datafile, mywall)) Then
                mywallmodel.initialize(mywall)
                mywallmodel.plotWall(PicBoxWall, mywall.GetIdof, -1)
            Else
                MessageBox.Show("Fail to load wall, check data file.")
                Exit Sub
            End If

            ' Enable the function button
            Wload = True
            ButtonWplotI.Enabled = True
            ComboBoxPushDof.Enabled = True
            ComboBoxPushDof.Items.Clear()
            ComboBoxPushDof.Text = "select..."
            Dim j As Integer
            For j = 1 To mywall.CompNumber
                ' There are three entries per component in X, Y, R order, so SelectedIndex is used
                ' directly as the DOF index; component 2 Y is index 4. The same layout sizes the
                ' CompNumber*3 DOF arrays.
                ComboBoxPushDof.Items.Add(CType(j, String) & "X")
                ComboBoxPushDof.Items.Add(CType(j, String) & "Y")
                ComboBoxPushDof.Items.Add(CType(j, String) & "R")
            Next

        End If
    End Sub

    Private Sub ButtonWplotI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWplotI.Click
        ' Plot the wall model in space
        mywallmodel.plotWall(PicBoxWall, mywall.GetIdof, -1)

    End Sub

    ''' <summary>
    ''' GmaxDof is filled only by an analysis, and this button is enabled only after one.
    ''' </summary>
    Private Sub ButtonWplotM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWplotM.Click
        ' plot the wall model on max load

        Dim tmpIdof(mywall.CompNumber * 3 - 1, 0) As Single

        Dim j As Integer
        For j = 0 To mywall.CompNumber * 3 - 1

            tmpIdof(j, 0) = GmaxDof(j)
        Next

        mywallmodel.plotWall(PicBoxWall, tmpIdof, -1)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' if check, enable the scale to text box
        If CheckBox1.Checked Then
            TextBoxMax.Enabled = True
        Else
            TextBoxMax.Enabled = False
            TextBoxMax.Text = ""
        End If
    End Sub

    Private Sub ButtonAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAns.Click
        ' use the current setting parameter to run the analysis

        If Not Pload Then ' If not load protocol yet
            MessageBox.Show("Load protocol first", "Error")
            Exit Sub
        End If

        If Not Wload Then ' If not load File yet
            MessageBox.Show("Load Wall Structure first", "Error")
            Exit Sub
        End If

        ' Allocate the space
        ReDim ProtocolX(UBound(py))
        ReDim ProtocolF(UBound(py))


        Dim tempstroke As Single
        Dim k, j As Integer
        Dim maxdisp, minDisp, Minload, maxload As Single
        Dim tmpIdof(mywall.CompNumber * 3 - 1, 0) As Single
        ReDim GmaxDof(mywall.CompNumber * 3 - 1)
        ' get the protocol
        If CheckBox1.Checked Then ' Is scale required
            If IsNumeric(TextBoxMax.Text) Then
                For j = 0 To UBound(py)
                    ' The largest absolute protocol value becomes the entered max. For example, py
                    ' 5, Xmax 20 and Max 40 give 10.
                    ProtocolX(j) = py(j) / Xmax * CType(TextBoxMax.Text, Single)
                Next
            Else ' Error in max text
                MessageBox.Show("Max must be a number!", "Error")
                Exit Sub
            End If
        Else ' No scaling
            For j = 0 To UBound(py)
                ProtocolX(j) = py(j)
            Next
        End If

        ' check the pushing DOF
        If ComboBoxPushDof.SelectedIndex < 0 Then  ' if nothing selected
            MessageBox.Show("Choose a Pushing Dof first!", "Error")
            Exit Sub
        Else
            pushDOF = ComboBoxPushDof.SelectedIndex
        End If

        ' Get the substep
        If IsNumeric(ComboBoxStep.Text) Then
            substep = CType(ComboBoxStep.Text, Integer)
        Else
            MessageBox.Show("Choose a substep first!", "Error")
            Exit Sub
        End If

        Dim withnail As Boolean ' use to decide if do nail fitting
        If CheckBoxnail.Checked Then
            withnail = True
        Else
            withnail = False
        End If


        PBarAns.Minimum = 0
        PBarAns.Maximum = UBound(ProtocolX)
        PBarAns.Value = 0
        PBarAns.Refresh()

        ' prepare to run analysis
        Dim status As Boolean = False ' the current analysis status flag
        maxdisp = 0
        minDisp = 0
        maxload = 0
        Minload = 0
       

        ' A fresh model for each run, so a rerun starts from the unloaded wall, not the previous
        ' end state.
        mywallmodel = New CashModel
        mywallmodel.initialize(mywall)
        For j = 1 To UBound(ProtocolX)
            ' Each protocol step is split into substep equal pushes; from 0 to 2 with substep 5,
            ' each push is 0.4.
            tempstroke = (ProtocolX(j) - ProtocolX(j - 1)) / substep
            ' With substep 0 or less this loop never runs, status keeps its starting False, and
            ' the run stops at step 1.
            For k = 1 To substep
                status = mywallmodel.Push(tempstroke, pushDOF, mywall.GetFixDof(), withnail)
                If status = False Then Exit For
            Next
            If status = False Then
                MessageBox.Show("Matrix nonstable at " & CType(j, String) & " step")
                ' Exit For leaves ProtocolF after this step at 0, and those zeros are still
                ' plotted and saved.
                Exit For
            End If
            ProtocolF(j) = mywallmodel.GetForce(pushDOF)

            ' Just get the disp at peak working load for show
            If Math.Abs(tmpIdof(pushDOF, 0)) < Math.Abs(mywallmodel.GetDof(pushDOF)) Then
                For k = 0 To UBound(tmpIdof)
                    tmpIdof(k, 0) = mywallmodel.GetDof(k)
                    GmaxDof(k) = tmpIdof(k, 0)
                Next
            End If

            ' Check the min, max stats
            maxdisp = Math.Max(ProtocolX(j), maxdisp)
            minDisp = Math.Min(ProtocolX(j), minDisp)
            Minload = Math.Min(Minload, ProtocolF(j))
            maxload = Math.Max(maxload, ProtocolF(j))

            PBarAns.Value = j
            PBarAns.Refresh()
        Next
        ' make sure the plot area scale same to protocol input
        If Math.Abs(maxdisp) > Math.Abs(minDisp) Then minDisp = -maxdisp
        If Math.Abs(Minload) > Math.Abs(maxload) Then maxload = -Minload

        Dim Resline As New Pen(Color.White)
        LpPlot(PicBoxRes, Resline, ProtocolX, ProtocolF, minDisp, maxdisp, Minload, maxload)
        ButtonWplotM.Enabled = True
        GroupBox4.Enabled = True

        Analyzed = True
        ' After a full run the For loop leaves j one past the last step, so the count shown is
        ' UBound(ProtocolX) + 1.
        MessageBox.Show("Analysis Finished in " & CType(j, String) & " steps!")

        If withnail Then
            ComboBoxNail.Items.Clear()
            ComboBoxNail.Text = "Select"
            For j = 1 To mywall.NailNumber
                ComboBoxNail.Items.Add(j)
            Next
            GroupBoxnail.Enabled = True
        Else
            ComboBoxNail.Text = "Select"
            GroupBoxnail.Enabled = False
        End If

        ' reset the fit model
        ComboBoxModel.Text = "Select..."
        ' Fit stays disabled until a model is picked, which fills RichTBfit and enables it.
        ButtonFit.Enabled = False
        RichTBfit.Clear()


    End Sub


    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' save the analysis result to file
        If Not Analyzed Then
            MessageBox.Show("Must analyze your model first!", "Error")
            Exit Sub
        End If

        Dim savefile As String
        If TextBoxSave.Text <> "" Then
            savefile = TextBoxSave.Text
        Else
            MessageBox.Show("Must have a file name!", "Error")
            Exit Sub
        End If

        ' CurrentPath is shared state, so the appended backslash stays for later calls.
        If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then
            CurrentPath = CurrentPath & "\"
        End If

        If savefile.Length >= 5 Then  ' If name is not too short

            ' The compare is case-sensitive and needs at least 5 characters. "wall1" becomes
            ' "wall1.hys", "w.hys" is kept, "A.HYS" becomes "A.HYS.hys", and names of 4 characters
            ' or fewer get no extension.
            If savefile.Substring(savefile.Length - 4, 4) <> ".hys" Then ' if no extention
                savefile = CurrentPath & savefile & ".hys"
            Else
                savefile = CurrentPath & savefile
            End If
        Else
            savefile = CurrentPath & savefile
        End If

        Dim j As Integer

        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(savefile, False)

        Dim tmpstr As String
        For j = 0 To UBound(ProtocolX)
            ' One "X F" pair per line, starting with the zero point at index 0. CType writes with
            ' the current culture's decimal separator.
            tmpstr = CType(ProtocolX(j), String) & " " & CType(ProtocolF(j), String)
            sw.WriteLine(tmpstr)
        Next
        sw.Close()
        sw = Nothing
        MessageBox.Show("File successfully written to (" & savefile & ") !", "Done")
    End Sub

    Private Sub ComboBoxNail_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxNail.SelectedIndexChanged
        ' plot the nail history
        Dim nailnum As Integer
        ' Items run from 1 to NailNumber in order, so SelectedIndex + 1 is the nail id.
        nailnum = ComboBoxNail.SelectedIndex + 1
        mywallmodel.PlotNailX(nailnum, PBoxNailX)
        mywallmodel.PlotNailY(nailnum, PBoxNailY)
        mywallmodel.plotWall(PBoxNailLoc, mywall.GetIdof, nailnum)

    End Sub

    Private Sub ButtonFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFit.Click
        ' this sub will run thru history first, then call the spring given

        Dim dProt, disp, xstep, deltaK As Single ' xstep = protocol / substep, disp: current pushing disp
        deltaK = 1

        Dim k, j, substep As Integer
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

        
        ' Check substep
        If IsNumeric(ComboBoxStep.Text) Then
            ' This local substep shadows the field, so the fit replays with the current combo
            ' value, which may differ from the one used in the analysis.
            substep = CType(ComboBoxStep.Text, Integer)
        Else
            MessageBox.Show("Choose a substep first!", "Error")
            Exit Sub
        End If

        ' Check if a model is set.
        If (ComboBoxModel.SelectedIndex + 1) < 1 Then
            MessageBox.Show("Select a model to fit first!")
            Exit Sub
        End If

        Dim tSpring As Spring ' use for point to different module

        Select Case (ComboBoxModel.SelectedIndex + 1)
            Case 1  ' linear sping
                ' Check the parameters
                If tmpParameter(0) < 1E-50 Then ' parameter value is too small
                    MessageBox.Show("Stiffness can't be 0 or negative, check your parameters", "Error")
                    Exit Sub
                Else
                    Dim tLinear As New Type1linear
                    tSpring = tLinear
                    tSpring.SetParameter(tmpParameter)
                End If

            Case 2  ' bilinear spring Type 1
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 2 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Exit Sub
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
                    Exit Sub
                Else
                    Dim Tbilinear As New Type2Bilinear
                    tSpring = Tbilinear
                    tSpring.SetParameter(tmpParameter)
                End If

            Case 3  ' Curee spring type 3
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 9 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Exit Sub
                End If
                For j = 0 To 9
                    If Math.Abs(tmpParameter(j)) < 1E-50 Then
                        tiszero = True
                    End If
                Next
                If tiszero Then
                    MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                    Exit Sub
                Else
                    Dim Tcuree As New Type3Curee
                    tSpring = Tcuree
                    tSpring.SetParameter(tmpParameter)
                End If
            Case 4  ' EPHM melvorix
                Dim tiszero As Boolean = False
                If UBound(tmpParameter) < 15 Then ' not enough parameters
                    MessageBox.Show("Not enough parameters, check your parameters", "Error")
                    Exit Sub
                End If
                For j = 0 To 15
                    If Math.Abs(tmpParameter(j)) < 1E-50 Then
                        tiszero = True
                    End If
                Next
                If tiszero Then
                    MessageBox.Show("Parameters can not be 0, check your parameters", "Error")
                    Exit Sub
                Else
                    Dim TEPHM As New Type4EphmMelvorix
                    tSpring = TEPHM
                    tSpring.SetParameter(tmpParameter)
                End If
            Case Else
                MessageBox.Show("Select your model first!", "Error")
                Exit Sub
        End Select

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





    Private Sub ComboBoxModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxModel.SelectedIndexChanged
        ' decide which model is selected
        If (ComboBoxModel.SelectedIndex + 1) < 1 Then
            MessageBox.Show("Select a model to fit first!")
            Exit Sub
        End If

        Dim mySpring As Spring
        Dim ParaNo As Integer
        Dim Fitpara() As Single ' the fitted spring parameters
        Select Case (ComboBoxModel.SelectedIndex + 1)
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
        Select Case (ComboBoxModel.SelectedIndex + 1)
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
        ButtonFit.Enabled = True
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Dispose()
    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        Me.Dispose()
    End Sub

End Class
