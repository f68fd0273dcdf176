Imports System.IO

Public Class FrmSimulation
   Inherits System.Windows.Forms.Form

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call
   End Sub

   Private myRhouse As New RandomHouse
   Private myElement As New LossStructure
   Private myEq As New EqEnvironment
   Private myFrag() As Fragility
   Private FragName() As String
   Private Nhouse As Integer                    ' number of house samples to generate
   Private Nscost As Integer                    ' number of cost samples for every earthquake condition
   Private Nloss As Integer                     ' number of loss samples to generate
   Private Intensity() As Single                ' the Staggered intensity
   Private LongtermLoss() As Single
   Private Duration As Single                   ' the interested exposure period, as Years
   Private LowI As Single                       ' the low Intensity limit, to consider only single story failures
   Private HighI As Single                      ' the high Intensity limit, to initiate immediate collapse
   Private LongtermLossA() As Single
   Private StructureOK As Boolean = False
   Private ElementOK As Boolean = False
   Private FragOK As Boolean = False
   Private EqOK As Boolean = False
   Private SECdataOK As Boolean = False
   Private projectName As String
   Private modelP()() As Single
   Private myhouse As New house

   ''' <summary>
   ''' Reduction presets in percent, max/min: Superior 5/0, Average 10/2, Poor 20/5. Only Customized
   ''' lets the user edit them.
   ''' </summary>
   Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
      If RadioButton1.Checked Then
         TextBox1.Enabled = False
         TextBox1.Text = "5"
         TextBox2.Enabled = False
         TextBox2.Text = "0"
      End If
   End Sub

   Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
      If RadioButton2.Checked Then
         TextBox1.Enabled = False
         TextBox1.Text = "10"
         TextBox2.Enabled = False
         TextBox2.Text = "2"
      End If
   End Sub

   Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
      If RadioButton3.Checked Then
         TextBox1.Enabled = False
         TextBox1.Text = "20"
         TextBox2.Enabled = False
         TextBox2.Text = "5"
      End If
   End Sub

   Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
      If RadioButton4.Checked Then
         TextBox1.Enabled = True
         TextBox1.Text = ""
         TextBox2.Enabled = True
         TextBox2.Text = ""
      End If
   End Sub

   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
      If OpenFileDialog1.ShowDialog = DialogResult.OK Then
         ' open Norm file
         myRhouse.AssignNorm(OpenFileDialog1.FileName)
         StructureOK = True
      End If
   End Sub

   Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
      If OpenFileDialog1.ShowDialog = DialogResult.OK Then
         ' open a Element file
         If Not myElement.Load(OpenFileDialog1.FileName) Then
            MessageBox.Show("Fail to load Element file")
            Exit Sub
         End If
         Dim k As Integer, Nfrag As Integer
         Nfrag = myElement.Fnumber
         ComboBox1.Items.Clear()
         ReDim myFrag(0 To Nfrag - 1)
         ReDim FragName(0 To Nfrag - 1)
         For k = 1 To Nfrag
            ComboBox1.Items.Add("ID: " & k)
            myFrag(k - 1) = New Fragility
            ' A single space marks a fragility slot not yet loaded; Button4_Click sets FragOK only
            ' when no slot still holds it.
            FragName(k - 1) = " "
         Next
         ListBox1.Items.Clear()
         GroupBox3.Enabled = True
         FragOK = False
         ElementOK = True
         Label5.Text = myElement.TheName
         Label6.Text = Nfrag & " Frags"
         Label7.Text = myElement.Enumber & " Elements"
         Label8.Text = "Max $" & myElement.MaxLoss
      End If
   End Sub

   Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
      Dim k As Integer
      k = ComboBox1.SelectedIndex
      If k < 0 Then
         MessageBox.Show("Select Fragility ID first!")
         Exit Sub
      End If
      If OpenFileDialog1.ShowDialog = DialogResult.OK Then
         ' open Fragility file
         If Not myFrag(k).load(OpenFileDialog1.FileName) Then
            MessageBox.Show("Fail to load Fragility file")
            Exit Sub
         End If
         FragName(k) = myFrag(k).Fname
         FragOK = True
         Dim j As Integer
         ' FragOK is recomputed over all slots after every load, so loading the last missing one
         ' enables the analysis.
         For j = 0 To UBound(FragName)
            If FragName(j) = " " Then FragOK = False
         Next
         ' show the fragility ID and component name
         ListBox1.Items.Clear()
         For j = 0 To UBound(FragName)
            ListBox1.Items.Add((j + 1) & "):" & FragName(j))
         Next
         myFrag(k).BuildPDF()
      End If
   End Sub

   Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
      If OpenFileDialog1.ShowDialog = DialogResult.OK Then
         ' open earthquake environment
         If Not myEq.load(OpenFileDialog1.FileName) Then
            MessageBox.Show("Fail to load Earthquake environment file")
            Exit Sub
         End If
         EqOK = True
         RadioButton6.Text = "Use Sa"
         LabelEqloc.Text = myEq.Ename
         LabelEqno.Text = myEq.EocNumber & " eqs in"
         LabelEqtime.Text = myEq.Eduration & " yrs."
         ' A non-positive natural period selects PGA scaling, otherwise Sa at that period. Both
         ' radio buttons are disabled, so the file alone decides the mode.
         If myEq.NaturalPeriod <= 0 Then
            RadioButton5.Checked = True
         Else
            RadioButton6.Checked = True
            RadioButton6.Text = "Sa @" & myEq.NaturalPeriod & "sec/D=" & myEq.Damping
         End If
      End If
   End Sub

   Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
      If Not IsNumeric(TextBoxPGA.Text) Then
         MessageBox.Show("Invalid Intensity value.", "Try again")
         Exit Sub
      End If
      ' Zero or negative intensities are rejected because each one becomes a scale factor for the
      ' records.
      If CSng(TextBoxPGA.Text) <= 0 Then
         MessageBox.Show("Invalid Intensity value.", "Try again")
         Exit Sub
      End If
      Dim nlist As Integer, value As Single
      Dim i As Integer, flag As Boolean
      nlist = ListBoxPGA.Items.Count
      value = TextBoxPGA.Text()
      If nlist = 0 Then
         ListBoxPGA.Items.Add(value)
      Else
         flag = False
         For i = 0 To nlist - 1
            ' Inserts before the first larger entry so the list stays ascending. Equal values go
            ' after existing ones, so duplicates are kept. Intensity is copied from the list in
            ' this order.
            If Not flag And value < ListBoxPGA.Items(i) Then
               ListBoxPGA.Items.Insert(i, value)
               flag = True
            End If
         Next
         If Not flag Then ListBoxPGA.Items.Add(value)
      End If
      ' update textbox
      TextBoxPGA.Text = ""
      TextBoxPGA.Focus()
   End Sub

   Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
      If ListBoxPGA.SelectedIndex >= 0 Then ListBoxPGA.Items.RemoveAt(ListBoxPGA.SelectedIndex)
   End Sub

   Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
      ' Rnd(-1) before Randomize(seed) resets the VB generator, so the same seed text repeats the
      ' same sample sequence. Any non-numeric text falls back to a timer-based seed.
      If IsNumeric(TextBox8.Text) Then
         ' use fixed seed
         Rnd(-1)
         Randomize(TextBox8.Text)
      Else
         Randomize()
      End If
      If Not StructureOK Then
         MessageBox.Show("load structure first!")
         Exit Sub
      End If
      If IsNumeric(TextBox2.Text) And IsNumeric(TextBox1.Text) Then
         ' The minimum must be strictly below the maximum. Both are percentages, e.g. Average 2
         ' and 10 become 0.02 and 0.10.
         If CSng(TextBox2.Text) >= CSng(TextBox1.Text) Then
            MessageBox.Show("reduction error!")
            Exit Sub
         End If
         myRhouse.SetReduction(CSng(TextBox2.Text) / 100, CSng(TextBox1.Text) / 100)
      Else
         MessageBox.Show("reduction error!")
         Exit Sub
      End If
      ' check earthquake
      If Not EqOK Then
         MessageBox.Show("load earthquake first!")
         Exit Sub
      End If
      ' check fragility
      If Not FragOK Then
         MessageBox.Show("Assign fragility first!")
         Exit Sub
      End If
      ' check if element is loaded
      If Not ElementOK Then
         MessageBox.Show("load Loss element first!")
         Exit Sub
      End If
      If IsNumeric(ComboBox2.Text) Then
         Nhouse = CInt(ComboBox2.Text)
      Else
         MessageBox.Show("Sample number must be a number!")
         Exit Sub
      End If
      If Nhouse <= 0 Then
         MessageBox.Show("Sample number must be a positive number!")
         Exit Sub
      End If
      If IsNumeric(ComboBox3.Text) Then
         Nscost = CInt(ComboBox3.Text)
      Else
         MessageBox.Show("Cost number must be a number!")
         Exit Sub
      End If
      If Nscost <= 0 Then
         MessageBox.Show("cost number must be a positive number!")
         Exit Sub
      End If
      ' check the time step size
      Dim timestep As Single
      If IsNumeric(ComboBox5.Text) Then
         timestep = CSng(ComboBox5.Text)
      Else
         MessageBox.Show("timestep must be a number!")
         Exit Sub
      End If
      If timestep <= 0 Then
         MessageBox.Show("timestep must be a positive number!")
         Exit Sub
      End If
      ' check the damping ratio
      Dim damp As Single
      If IsNumeric(ComboBox6.Text) Then
         damp = CSng(ComboBox6.Text)
      Else
         MessageBox.Show("damping ratio must be a number!")
         Exit Sub
      End If
      If damp <= 0 Then
         MessageBox.Show("damping ratio must be a positive number!")
         Exit Sub
      End If
      If TextBox6.Text <> "" Then
         projectName = TextBox6.Text
      Else
         projectName = MakeFname(Date.Now.ToShortTimeString)
      End If
      ' get intensity; the SEC file's intensities stay for the long-term analysis
      Dim Intensity() As Single
      Dim Nintensity As Integer = ListBoxPGA.Items.Count
      If Nintensity <= 0 Then
         MessageBox.Show("Must have Intensity values!", "No intensity input")
         Exit Sub
      End If
      ReDim Intensity(0 To Nintensity - 1)
      Dim k As Integer
      For k = 0 To Nintensity - 1
         Intensity(k) = ListBoxPGA.Items(k)
      Next
      Dim usePGA As Boolean, Sa2pga As Single
      Dim An, pga, ts As Single
      Dim SampleLoss()()() As Single
      Dim PGAfactor As Single
      If RadioButton5.Checked Then    ' use PGA
         usePGA = True
      Else      ' use Sa
         usePGA = False
         An = myEq.NaturalPeriod
         Sa2pga = myEq.Damping
      End If
      ' SampleLoss has 3*nhz+1 rows. Row 0 is the total loss; rows 1..nhz, nhz+1..2*nhz and
      ' 2*nhz+1..3*nhz hold per-fragility values matching the _El, _Ed and _Ec suffixes below.
      ' With 2 fragilities that is rows 0 to 6.
      Dim nhz As Integer = UBound(myFrag) + 1
      Dim Nloss As Integer                       ' the total sample number of loss
      ' Samples per intensity, e.g. 10 houses x 20 cost draws x 5 records = 1000. This local Nloss
      ' shadows the field used by Button9_Click and is reset to 0 per intensity to serve as the
      ' write index.
      Nloss = Nhouse * Nscost * myEq.Enumber
      ReDim SampleLoss(0 To nhz * 3)
      Dim i, j As Integer
      For i = 0 To nhz * 3
         ReDim SampleLoss(i)(0 To UBound(Intensity))
         For j = 0 To UBound(Intensity)    ' loop in different intensity
            ReDim SampleLoss(i)(j)(0 To Nloss - 1)
         Next
      Next

      Dim Vtime1 As String, Vtime2 As String
      Vtime1 = Date.Now.ToLongDateString + "\" + Date.Now.ToLongTimeString
      Dim response(0) As String
      response(0) = "record begins"
      ' loop in different intensity
      For k = 0 To UBound(Intensity)
         Nloss = 0                               ' loss count
         For j = 1 To myEq.Enumber                    ' loop in different earthquake time series
            Dim eqdata(,) As Single
            eqdata = loadEq2(myEq.GetEqfile(j))
            ' loading the time series
            Dim Nsteps As Integer                   ' the total step number of the quake record
            ' UBound returns the last index, so each series has Nsteps+1 samples and the arrays
            ' below are sized to match.
            Nsteps = UBound(eqdata, 2)      ' get number of time steps
            Dim Eqtime() As Single
            ReDim Eqtime(Nsteps)                  ' allocate the time array
            Dim Xacc(), Yacc() As Single          ' two array to store the quake
            ReDim Xacc(Nsteps)                    ' allocate for ground acc time-series
            ReDim Yacc(Nsteps)                    ' allocate one record time series
            Dim k1, k2 As Integer                 ' loops
            Dim VXmax, VYmax As Single            ' X, Y direction peak ground motions
            VXmax = 0 : VYmax = 0
            For k1 = 0 To Nsteps                    ' loop for loading record
               Eqtime(k1) = eqdata(0, k1)
               Xacc(k1) = eqdata(1, k1)
               VXmax = IIf(VXmax > Math.Abs(Xacc(k1)), VXmax, Math.Abs(Xacc(k1)))
               Yacc(k1) = eqdata(2, k1)
               VYmax = IIf(VYmax > Math.Abs(Yacc(k1)), VYmax, Math.Abs(Yacc(k1)))
            Next
            ' The step length is taken from samples 9 and 10, so a record needs at least 11
            ' samples and a constant step.
            ts = Eqtime(10) - Eqtime(9)    ' get the time step length
            ' get the pga
            Dim Iv As Single
            Iv = Intensity(k)
            ' The factor comes from whichever component has the larger peak, and both components
            ' are scaled by it, keeping their ratio. E.g. Iv=0.3 with VXmax=0.6 gives a factor of
            ' 0.5.
            If VXmax >= VYmax Then
               If usePGA Then
                  PGAfactor = Iv / VXmax
               Else
                  pga = SaToPga(Iv, An, Sa2pga, Xacc, ts)
                  PGAfactor = pga / VXmax
               End If
            Else
               If usePGA Then
                  PGAfactor = Iv / VYmax
               Else
                  pga = SaToPga(Iv, An, Sa2pga, Yacc, ts)
                  PGAfactor = pga / VYmax
               End If
            End If
            Dim Eqx() As Single                        ' scaled X direction record
            Dim Eqy() As Single
            ReDim Eqx(Nsteps)                          ' allocate for scaled x record time series
            ReDim Eqy(Nsteps)
            For k2 = 0 To UBound(Xacc)
               ' Multiplying by Gravity turns the g-based record into acceleration; the reported
               ' story accelerations are divided back by Gravity.
               Eqx(k2) = PGAfactor * Xacc(k2) * Gravity
               Eqy(k2) = PGAfactor * Yacc(k2) * Gravity
            Next
            ' create house object from random house
            For k2 = 1 To Nhouse
               Dim dh As house
               Dim d2h As Full3Dof
               ' A new structure sample is drawn for every house, record and intensity, so no
               ' structure is shared across intensities.
               dh = myRhouse.Generate
               Dim substep As Integer
               ' Substeps per record step, e.g. ts=0.01 with timestep=0.002 gives Fix(5)+1 = 6. A
               ' record step already below timestep uses 1.
               If ts >= timestep Then
                  substep = Fix(ts / timestep) + 1
               Else
                  substep = 1
               End If
               d2h = New Full3Dof
               d2h.Construct(dh)
               d2h.InitializeElement()
               d2h.AnalysisNBSimple(Eqx, Eqy, ts, damp, substep, ProgressBar1)
               ReDim Preserve response(UBound(response) + 1)
               response(UBound(response)) = "I=" & Intensity(k) & myEq.GetEqfile(j) & " factor=" & PGAfactor & "substep=" & substep & " drift1=" & d2h.GetStoryMaxX(1) & " Accel1=" & d2h.GetStoryMaxA(1) / Gravity & _
                  " Accel1a=" & d2h.GetStoryAverageMaxA(1) / Gravity
               Dim k9 As Integer
               ' The Nscost cost draws reuse one analysed structure, so they differ only in the
               ' loss sampling inside SingleLoss.
               For k9 = 1 To Nscost
                  Dim Sloss() As Single
                  Sloss = SingleLoss(d2h, myElement, myFrag, 0.08)
                  SampleLoss(0)(k)(Nloss) = Sloss(0)
                  For i = 1 To nhz
                     SampleLoss(i)(k)(Nloss) = Sloss(i)
                     SampleLoss(i + nhz)(k)(Nloss) = Sloss(i + nhz)
                     SampleLoss(i + 2 * nhz)(k)(Nloss) = Sloss(i + 2 * nhz)
                  Next
                  Nloss += 1
               Next
            Next
         Next
      Next
      ' output to files
      Dim filter() As String
      ' CurrentPath must end with a backslash before file names are appended.
      If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath += "\"
      ReDim filter(0 To nhz * 3)
      filter(0) = ""
      For j = 1 To nhz
         filter(j) = myFrag(j - 1).Fname & "_El"
         filter(j + nhz) = myFrag(j - 1).Fname & "_Ed"
         filter(j + nhz * 2) = myFrag(j - 1).Fname & "_Ec"
      Next
      ' output each
      Dim CostModel()() As Single
      ' Only row 0, the total loss, is written; filter(0) adds no suffix, so the file is
      ' projectName.SEC.
      For j = 0 To 0
         ' estimate the loss distribution first
         CostModel = ScostModel(SampleLoss(j), Intensity, 0.95 * myElement.MaxLoss)
         Vtime2 = Date.Now.ToLongDateString + "\" + Date.Now.ToLongTimeString
         ' False overwrites any existing file of the same name.
         Dim myWriter As New StreamWriter(CurrentPath & projectName & filter(j) & ".SEC", False)
         myWriter.WriteLine("Start:" & Vtime1 & " End:" & Vtime2)
         myWriter.WriteLine("maxloss=" & myElement.MaxLoss)
         ' SEC layout is time stamps, maxloss, intensity count, column header, one model row per
         ' intensity, then the raw samples. Button1_Click skips the first two lines, reads the
         ' count from the third and the first five columns of each row, so both must change
         ' together.
         myWriter.WriteLine(UBound(Intensity) + 1)
         myWriter.WriteLine("Intensity   Mu-ln   Std-ln  Pr(0) Pc  all-mean  all-std")
         For k = 0 To UBound(Intensity)
            Dim modelstr As String
            modelstr = Format(Intensity(k), "e") & " " & _
               Format(CostModel(1)(k), "e") & " " & Format(CostModel(2)(k), "e") & " " & _
               Format(CostModel(3)(k), "e") & " " & Format(CostModel(4)(k), "e") & " " & _
               Format(CostModel(5)(k), "e") & " " & Format(CostModel(6)(k), "e")
            myWriter.WriteLine(modelstr)
         Next
         myWriter.WriteLine("Beginning of the data")
         For k = 0 To UBound(Intensity)
            ' Each intensity's samples are preceded by a line of -1 and that intensity.
            myWriter.WriteLine("-1 " & Format(Intensity(k), "e"))
            WriteData(myWriter, SampleLoss(j)(k), 20)
         Next
         myWriter.Close()
      Next
      Button9.Enabled = True
   End Sub

   Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
      'get the earthquake hazard distribution
      If Not EqOK Then
         MessageBox.Show("load earthquake first!")
         Exit Sub
      End If
      ' if element is loaded
      If Not ElementOK Then
         MessageBox.Show("load Loss element first!")
         Exit Sub
      End If
      ' check SEC
      If Not SECdataOK Then
         MessageBox.Show("load single cost data file (SEC) first!")
         Exit Sub
      End If

      Dim eqhazard()() As Single          ' 2 rows: rate, cdf
      Dim maxloss As Single
      eqhazard = EqRateCDF(myEq.EocNumber, myEq.Eduration)
      maxloss = myElement.MaxLoss
      ' size number get from interface
      Dim timeAtEq As Single
      If IsNumeric(ComboBox4.Text) Then
         Nloss = CInt(ComboBox4.Text)
      Else
         MessageBox.Show("Loss Sample number must be a number!")
         Exit Sub
      End If
      If Nloss <= 0 Then
         MessageBox.Show("loss Sample number must be a positive number!")
         Exit Sub
      End If
      ' check the intensity limit
      If IsNumeric(TextBox5.Text) Then
         LowI = CSng(TextBox5.Text)
      Else
         MessageBox.Show("Intensity limit must be a number!")
         Exit Sub
      End If
      If LowI <= 0 Then
         MessageBox.Show("Intensity limit must be a positive number!")
         Exit Sub
      End If
      ' the high limit
      If IsNumeric(TextBox4.Text) Then
         HighI = CSng(TextBox4.Text)
      Else
         MessageBox.Show("Intensity limit must be a number!")
         Exit Sub
      End If
      If HighI <= 0 Then
         MessageBox.Show("Intensity limit must be a positive number!")
         Exit Sub
      End If
      If LowI >= HighI Then
         MessageBox.Show("Lower and Higher intensity limit error! Lower must < higher.")
         Exit Sub
      End If
      ' check duration
      If IsNumeric(TextBox3.Text) Then
         Duration = CSng(TextBox3.Text)
      Else
         MessageBox.Show("Duration must be a number!")
         Exit Sub
      End If
      If Duration <= 0 Then
         MessageBox.Show("Duration must be a positive number!")
         Exit Sub
      End If

      ' time clamp loss estimator starts
      ' fixed total sample number of loss
      ' check if user has input seed
      If IsNumeric(TextBox8.Text) Then
         ' use fixed seed
         Rnd(-1)
         ' Same seeding as Button6_Click: a numeric seed makes the long-term samples repeatable.
         Randomize(TextBox8.Text)
      Else
         Randomize()
      End If

      Dim ndc As Integer                         ' count for Loss during the exposure time
      Dim Ieq As Integer                         ' count for Earthquke Intensity
      Dim Nc As Integer                          ' count for total earhquake occurance
      Dim NfirstEQ As Integer
      Dim time As Single, teq As Single          ' the time should get out of the exposure time
      Dim AX As Single                           ' parameters for beta model
      Dim tempmlp As Single
      Dim Eqint() As Single, EqintRecord() As Single
      Dim tempX As Single
      Dim Xm As Single             ' the intensity limit for non-single story failure
      Dim Px As Single             ' the probability of a single story collapse when the intensity is higher than 0.2g
      Dim ITAU As Single
      Nc = 0
      ndc = 0
      NfirstEQ = 0
      Ieq = 0
      ReDim EqintRecord(0)
      ' set the progress bar min=0 max=lloss
      ProgressBar2.Minimum = 0
      ProgressBar2.Maximum = Nloss
      ProgressBar2.Value = 0
      ReDim LongtermLoss(0 To Nloss - 1)
      ReDim LongtermLossA(0 To Nloss - 1)
      Dim k As Integer
      For k = 0 To Nloss - 1                           ' loop in loss samples
         ' sample earthquake occurance number from a customized CDF	distribution
         ' then from exponential distribution, draw samples matching the earthquake occurance number sample
         ' if the time > clamp time, use earthquake occurance number itself to estimate the cost
         ' if the time sample is  <= time clamp, estimate the single story failure number
         ' sample intensity from hazard analysis
         ' from intensity, estimate probability of immediate collapse and LC
         ' sample a uniform between 0 and 1, if less than probability of immediate collapse
         ' then a collapse is occured
         ' if more than 1 - pllaps then an immediate collapse is occured
         ' otherwise the collapse is estimated from beta distribution
         ' the sum of collapse cost, with AA consideration
         LongtermLoss(k) = 0
         teq = 0
         ProgressBar2.Value = k
         ProgressBar2.Refresh()
         ' Each sample keeps adding events until the running time teq passes Duration, so every
         ' counted event falls within the exposure period; a sample may hold no events and a loss
         ' of 0.
         While teq <= Duration
            ' The occurrence rate is redrawn for every event from the CDF grid, and the
            ' inter-arrival time is then drawn from ExpRnd with it.
            timeAtEq = CDFgridRnd(eqhazard(0), eqhazard(1))
            time = ExpRnd(timeAtEq)
            teq += time
            If teq > Duration Then Exit While
            ' Nc, ndc and NfirstEQ are never reset between samples, so they count over the whole
            ' run; NfirstEQ ends up counting only events below 0.2.
            Nc += 1
            ndc += 1
            NfirstEQ += 1
            ' for this samping stage, allow beyond 0.2g earthquake stage to edge
            ' check LimitedI, or use HighI
            If myEq.CDFindicator <> 1 Then
               Eqint = IntensityGen(myEq.GetHazardI(), myEq.GetHazardProbility(), timeAtEq, 1)
            Else
               ReDim Eqint(0)
               Eqint(0) = CDFgridRnd(myEq.GetHazardI(), myEq.GetHazardProbility())
            End If
            If Eqint(0) >= 0.2 Then NfirstEQ -= 1
            ' Interpolation is against Intensity, which Button1_Click fills from the SEC file
            ' together with the modelP columns.
            tempmlp = interp1(Eqint(0), Intensity, modelP(1))
            AX = interp1(Eqint(0), Intensity, modelP(2))
            Xm = interp1(Eqint(0), Intensity, modelP(3))
            Px = interp1(Eqint(0), Intensity, modelP(4))
            ' One uniform draw splits the outcomes. Up to Xm gives zero loss, from 1-Px up gives a
            ' loss between 95% and 100% of MaxLoss, and the middle band uses the lognormal from
            ' columns 1 and 2. E.g. Xm=0.3, Px=0.1: 0.2 gives 0, 0.95 gives near-total loss, 0.5
            ' gives lognormal. If Xm+Px exceeds 1 the zero-loss test wins.
            ITAU = Rnd()
            If ITAU <= Xm Then
               tempX = 0
            ElseIf ITAU >= 1 - Px Then
               ' Most case collape
               tempX = UniformRnd(0.95 * myElement.MaxLoss, myElement.MaxLoss)
            Else
               tempX = LognRnd1(tempmlp, AX)
            End If
            ' At or below LowI the loss is zeroed whatever was drawn above, and the event is kept
            ' out of EqintRecord and ndc.
            If Eqint(0) <= LowI Then
               tempX = 0
               ndc -= 1
            Else
               ' add the intensity to record
               ReDim Preserve EqintRecord(Ieq)
               EqintRecord(Ieq) = Eqint(0)
               Ieq += 1
            End If
            ' At or above HighI the loss is forced to maxloss, overriding both earlier steps, and
            ' no loss goes beyond maxloss.
            If Eqint(0) >= HighI Or tempX > maxloss Then
               tempX = maxloss
            End If
            LongtermLoss(k) += tempX
         End While
      Next
      ' Get the loss stastistics
      ' output lossarray
      ' write LossArray in a file
      If CurrentPath.Substring(CurrentPath.Length - 1) <> "\" Then CurrentPath += "\"
      If TextBox7.Text <> "" Then
         projectName = TextBox7.Text
      Else
         projectName = MakeFname(Date.Now.ToShortTimeString)
      End If
      Dim myWriter As New StreamWriter(CurrentPath & projectName & ".LOS", False)
      Dim nn As Integer = 0

      Do While nn <= UBound(LongtermLoss)
         Dim recstr As String = ""
         ' Ten values per line, each followed by a space; the last line may be shorter.
         For k = 1 To 10
            If nn <= UBound(LongtermLoss) Then
               recstr &= Format(LongtermLoss(nn), "e") & " "
               nn += 1
            End If
         Next
         myWriter.WriteLine(recstr)
      Loop
      myWriter.Close()
      myWriter = Nothing
      MessageBox.Show("Loss analysis completed! Data sent to " & CurrentPath & projectName & ".LOS")
   End Sub

   ''' <summary>
   ''' Writes the hazard intensities, their probabilities and 100 generated intensities to a fixed
   ''' file; the button is hidden in the designer.
   ''' </summary>
   Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
      Dim eqhazard()() As Single
      Dim timeAtEq As Single
      eqhazard = EqRateCDF(myEq.EocNumber, myEq.Eduration)
      timeAtEq = CDFgridRnd(eqhazard(0), eqhazard(1))
      MessageBox.Show("Eqrate=" & timeAtEq)
      Dim Eqint() As Single
      Dim myWriter As StreamWriter
      Eqint = IntensityGen(myEq.GetHazardI(), myEq.GetHazardProbility(), timeAtEq, 100)
      myWriter = New StreamWriter("C:\debug.txt", False)
      WriteData(myWriter, myEq.GetHazardI(), 20)
      myWriter.WriteLine("PE=")
      WriteData(myWriter, myEq.GetHazardProbility(), 20)
      myWriter.WriteLine("CDF=")
      WriteData(myWriter, Eqint, 20)
      myWriter.Close()
      myWriter = Nothing
   End Sub

   Private Sub FrmSimulation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' modelP slots 1 to 4 hold the SEC columns so each index matches its column number; slot 0
      ' is left empty.
      ReDim modelP(0 To 4)
   End Sub

   Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
      If OpenFileDialog1.ShowDialog = DialogResult.OK Then
         ' open the sec file
         Dim filename As String = OpenFileDialog1.FileName
         Dim mySec As New StreamReader(filename)
         Dim vline As String, item() As Single
         Dim NIntensity As Integer
         vline = mySec.ReadLine
         vline = mySec.ReadLine
         vline = mySec.ReadLine
         ' The third line holds the intensity count; the first two (time stamps and maxloss) are
         ' skipped.
         NIntensity = CInt(vline)
         vline = mySec.ReadLine
         Dim k As Integer
         ReDim modelP(1)(0 To NIntensity - 1)
         ReDim modelP(2)(0 To NIntensity - 1)
         ReDim modelP(3)(0 To NIntensity - 1)
         ReDim modelP(4)(0 To NIntensity - 1)
         ReDim Intensity(0 To NIntensity - 1)
         For k = 0 To NIntensity - 1
            vline = mySec.ReadLine
            ' Only columns 0 to 4 are kept (intensity, Mu-ln, Std-ln, Pr(0), Pc); the all-mean and
            ' all-std columns are ignored.
            item = LineToArray1(vline)
            Intensity(k) = item(0)
            modelP(1)(k) = item(1)
            modelP(2)(k) = item(2)
            modelP(3)(k) = item(3)
            modelP(4)(k) = item(4)
         Next
         mySec.Close()
         SECdataOK = True
         MessageBox.Show("Single Cost data loaded!")
         Label9.Text = "SEC file loaded!"
         Button9.Enabled = True
      End If
   End Sub
End Class
