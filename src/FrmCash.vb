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
            Using sr As System.IO.StreamReader = New System.IO.StreamReader(datafile, False)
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
            End Using
        End If

    End Sub

  
    Private Sub ButtonWload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWload.Click
        Dim tempstr As String
        Dim datafile As String

        OpFileDiaCash.Filter = "NailPatter Script files|*.NPS|All files|*.*"

        If OpFileDiaCash.ShowDialog = DialogResult.OK Then
            datafile = OpFileDiaCash.FileName
            mywallmodel = New CashModel
            ButtonWplotM.Enabled = False

            ' mywallmodel is replaced before loading, so a failed load leaves a new model that was
            ' never initialized, and Wload and the plot buttons are cleared.
            If (LoadCashScript(datafile, mywall)) Then
                mywallmodel.initialize(mywall)
                mywallmodel.plotWall(PicBoxWall, mywall.GetIdof, -1)
            Else
                MessageBox.Show("Fail to load wall, check data file.")
                Wload = False
                ButtonWplotI.Enabled = False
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
        Dim substep As Integer
        Dim tmpParameter() As Single = ReadFitParameters(RichTBfit)

        ' Check substep
        If IsNumeric(ComboBoxStep.Text) Then
            ' This local substep shadows the field, so the fit replays with the current combo
            ' value, which may differ from the one used in the analysis.
            substep = CType(ComboBoxStep.Text, Integer)
        Else
            MessageBox.Show("Choose a substep first!", "Error")
            Exit Sub
        End If

        Dim tSpring As Spring = FitSpring(ComboBoxModel.SelectedIndex + 1, tmpParameter)
        If tSpring Is Nothing Then Exit Sub
        PlotFit(PicBoxRes, ProtocolX, ProtocolF, ReplayForces(tSpring, ProtocolX, substep))
    End Sub

    Private Sub ComboBoxModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxModel.SelectedIndexChanged
        ' decide which model is selected
        If (ComboBoxModel.SelectedIndex + 1) < 1 Then
            MessageBox.Show("Select a model to fit first!")
            Exit Sub
        End If

        ShowFitParameters(ComboBoxModel.SelectedIndex + 1, ProtocolX, ProtocolF, RichTBfit)
        ButtonFit.Enabled = True
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Dispose()
    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        Me.Dispose()
    End Sub

End Class
