Option Strict Off
Option Explicit On
Module Module_LossEstimation
    Public Function SingleLoss(ByVal Model As Full3Dof, ByVal LossElement As LossStructure, ByVal myFrag() As Fragility, ByVal PanDrift As Single) As Single()
        'The array 'SingleLoss' built in the same way as for scenerial loss estimation, only in seismic intensity, SngEstimated(0)=Total; Sngestimated(1~floors)=Loss Ratio Floor 1~max; Sngestimated(1+floors~2floors+1)=Damaged quantity on each floor; Sngestimated(2+2floors~3floors+1)=Damage index on each floor f(x)=1-c(x)**??, f(x) is the average damage index of the system, c(x) is damaged ratio of the system
        Dim Ecost As Single, Ligtlevel As Single, MaxDrift As Single, flrEc() As Single, flrEq() As Single, flrDx() As Single, flrC() As Single, effectN() As Integer, Drift() As Single
        Dim Evalue As Integer, Nfloor As Integer, NE As Integer, nfrag As Integer, Nstory As Integer, Nwall As Integer, Efrag As Integer, Dlevel As Integer, j As Integer
        Dim IntelX As Boolean = False

        '==============NE: the number of different Engineering-Demand-Parameters in the Loss structure; Nfloor: number of floors in the structure; nfrag is the total level of fragilities in the structure
        NE = LossElement.Enumber
        Nfloor = Model.StoryNumber
        nfrag = UBound(myFrag) + 1

        ' Drift and flrC are indexed by element number 1..NE, so slot 0 stays unused.
        ReDim Drift(NE), flrC(NE)
        ' Layout for nfrag levels: 0 is the total, 1..nfrag the cost per level, nfrag+1..2nfrag
        ' the mean damage level, and 2nfrag+1..3nfrag the mean damage index.
        Dim Sngestimated(nfrag * 3) As Single

        '*****************************************************************************************************************************************************************
        '					The following code block is to check if significant collapsing motion is
        '					existed in the structure, if it is true, assume the system has lost all
        '					the possible values in this loss structure. The highest Ecostratio value 
        '					is applied. (note, because the traditional assumption of weakened floor,
        '					previous ecostraio is not used to avoid the bad application to pancake
        '					collapsing assumption.
        '*****************************************************************************************************************************************************************
        '===========The maximum value of the Story drift3 in the Loss structure is got from the associated value stored in the loss structure
        MaxDrift = Model.GetStoryMaxX(1) / Model.WallHeight(1, 1)
        ' The first storey's drift is its absolute peak displacement over its height. Higher
        ' storeys use the gap between the peaks of adjacent floors, e.g. peaks 30 and 50 over a
        ' 2400 height give 0.0125 and 0.0083.
        For j = 2 To Nfloor
            MaxDrift = Math.Max(MaxDrift, Math.Abs(Model.GetStoryMaxX(j) - Model.GetStoryMaxX(j - 1)) / Model.WallHeight(j, 1))
        Next j
        ' Reaching the threshold exactly already counts as collapse, and the function returns here
        ' without reading any loss element. Pancaked applies the same test.
        If MaxDrift >= PanDrift Then
            IntelX = True
            ReDim Sngestimated(nfrag * 3)
            ' On collapse the total loss is drawn uniformly between 95% and 100% of MaxLoss, so
            ' repeated runs differ slightly.
            Ecost = UniformRnd(LossElement.MaxLoss * 0.95, LossElement.MaxLoss)
            Sngestimated(0) = Ecost
            For j = 1 To nfrag
                ' Ecostratio is read with a 1-based index from 1 to nfrag.
                Sngestimated(j) = LossElement.Ecostratio(j) * Ecost '=====LossRatio for different level of fragilities, when collapse happen
                Sngestimated(j + nfrag) = 5
                Sngestimated(j + 2 * nfrag) = 1 ' index=1 for the same reason
            Next j
            Return Sngestimated
        End If
        '*****************************************************************************************************************************************************************
        '				End of pancake check codes
        '*****************************************************************************************************************************************************************
        Ecost = 0
        ' These arrays are indexed by Efrag-1, so every element's fragility number must lie
        ' between 1 and nfrag.
        ReDim flrEq(nfrag - 1), flrEc(nfrag - 1), flrDx(nfrag - 1), effectN(nfrag - 1)
        For j = 1 To NE
            Nstory = LossElement.GetEstory(j)
            Nwall = LossElement.GetEwall(j)
            Evalue = LossElement.GetEresp(j)
            Efrag = LossElement.GetEfrag(j)
            Ligtlevel = LossElement.GetEcost(j)
            If Nstory > 0 Then 'From the 1st floor to the last floor, or unique situation that only PGA is selected
                If Nwall > 0 Then
                    If Evalue = 1 Then ''ratio=dou(floor,side)/H(floor)
                        Drift(j) = Model.GetWallMaxX(Nstory, Nwall) / Model.WallHeight(Nstory, Nwall)
                    Else '' Ff(floor,side)=force
                        Drift(j) = Model.GetWallMaxF(Nstory, Nwall)
                    End If
                ElseIf Evalue = -1 Then ''do(floor, Max(side))
                    ' This storey drift is the storey's own peak displacement over the height of
                    ' wall 1, not its difference from the floor below as in the collapse check.
                    Drift(j) = Model.GetStoryMaxX(Nstory) / Model.WallHeight(Nstory, 1)
                Else '=6, average absolute acceleration
                    ' Any other Evalue on a storey with no wall selected is read as average peak
                    ' acceleration, expressed in g.
                    Drift(j) = Model.GetStoryAverageMaxA(Nstory) / PubSpace.Gravity
                End If
            Else '=======ground level is requested, which is not specific to any storys
                Drift(j) = Model.GetGroundAmax / PubSpace.Gravity
            End If
            Dlevel = myFrag(Efrag - 1).X2D(Drift(j))
            flrEq(Efrag - 1) = flrEq(Efrag - 1) + Dlevel
            ' Damage level 1 counts as undamaged and adds no cost. Higher levels get an index
            ' capped at 1.
            If Dlevel <> 1 Then
                flrC(j) = myFrag(Efrag - 1).D2C(Dlevel) '=================Find out the average damage index on this floor or on this level of the entire structure
                If flrC(j) > 1 Then flrC(j) = 1
            Else
                flrC(j) = 0
            End If


            flrDx(Efrag - 1) = flrDx(Efrag - 1) + flrC(j)
            ' The cost share is damage index times element cost, e.g. an index of 0.4 on a 2000
            ' element adds 800.
            flrEc(Efrag - 1) = flrEc(Efrag - 1) + flrC(j) * Ligtlevel '=======Cost of one certain level of damage vulnerability
            effectN(Efrag - 1) = effectN(Efrag - 1) + 1 '=== The number of vulnerabilities in this damage level
        Next j

        'Calculate the ecost and ec on all damage levels
        For j = 1 To nfrag
            Ecost = Ecost + flrEc(j - 1)
            ' Every fragility level needs at least one element, or the averages become 0/0.
            flrDx(j - 1) = flrDx(j - 1) / effectN(j - 1)
            flrEq(j - 1) = flrEq(j - 1) / effectN(j - 1)
        Next j
        'Store the data in the single loss output array
        Sngestimated(0) = Ecost
        For j = 1 To nfrag
            ' The total in slot 0 is the sum of these per-level costs.
            Sngestimated(j) = flrEc(j - 1)
            Sngestimated(j + nfrag) = flrEq(j - 1)
            Sngestimated(j + 2 * nfrag) = flrDx(j - 1)
        Next j
        Return Sngestimated
    End Function

    Public Function GetRepairList(ByVal Rhouse As RandomHouse, ByVal Model As Full3Dof, ByVal LossElement As LossStructure, ByVal myFrag() As Fragility, ByVal PanDrift As Single, ByVal Rlevel As Integer) As house
        Dim Frag As Integer, MaxDrift As Single
        Dim Rpelevel As Integer  'The guidance of the engineering decision
        Dim Nfloor As Integer, NE As Integer, nwall As Integer, Nstory As Integer, j As Integer
        Dim IntelX As Boolean = False

        Dim defaulthouse As New house '==============NE: the number of different Engineering-Demand-Parameters in the Loss structure; Nfloor: number of floors in the structure
        NE = LossElement.Enumber
        ' The drift loop takes its storey count from the generated house but reads drifts from
        ' Model, so both must have the same number of storeys.
        defaulthouse = Rhouse.Generate
        Nfloor = defaulthouse.story

        MaxDrift = Model.GetStoryMaxX(1) / Model.WallHeight(1, 1)
        For j = 2 To Nfloor
            MaxDrift = Math.Max(MaxDrift, Math.Abs(Model.GetStoryMaxX(j) - Model.GetStoryMaxX(j - 1)) / Model.WallHeight(j, 1))
        Next j
        ' On collapse the freshly generated house is returned with no wall marked, since nothing
        ' is repaired.
        If MaxDrift >= PanDrift Then
            IntelX = True
            GetRepairList = defaulthouse
            Exit Function
        End If

        For j = 1 To NE
            Nstory = LossElement.GetEstory(j)
            nwall = LossElement.GetEwall(j)
            Frag = LossElement.GetEfrag(j)

            If Frag < 3 Then  '=====Only fragility 1 and 2 (limited and moderate damaged wall out of service will be identified for repair.
                ' The wall fragility's X axis is the drift ratio, as SingleLoss computes it.
                Rpelevel = myFrag(Frag - 1).X2D(Model.GetWallMaxX(Nstory, nwall) / Model.WallHeight(Nstory, nwall))
                ' A wall mass of -1 marks the wall for repair when its damage level is below
                ' Rlevel.
                If Rpelevel < Rlevel Then defaulthouse.assignwallmass(Nstory, nwall, -1)
            End If

        Next j
        GetRepairList = defaulthouse
    End Function
    '============================================================================================================================================================
    Public Function EqRateCDF(ByVal eqNo As Single, ByVal Duration As Single) As Single()()
        'Module used to find the cdf type, which points are independent equally-spaced points for further analysis
        'The hazard curve is not including the lower eqs but modeled with equally-spcaed equivalent annual eq number within the lin pieces of the hazard curve
        Dim IntervalOrder As Integer = 100
        Dim eqRate, Ra, Pdf() As Single
        Dim lnPe, PeMax, eqRateT() As Double
        Dim j As Integer

        Dim equCDF(1)() As Single
        ReDim equCDF(0)(IntervalOrder), equCDF(1)(IntervalOrder), Pdf(IntervalOrder), eqRateT(IntervalOrder)
        eqRate = eqNo / Duration

        ' The grid has 101 rates from eqRate/10 to 8*eqRate. For eqNo=4 and Duration=50,
        ' eqRate=0.08, so the grid runs 0.008 to 0.64 in steps of 0.00632.
        Ra = (eqRate * 8 - eqRate / 10) / IntervalOrder ''make sure the max different cdf move equalize or approx the credibility 0.001
        PeMax = 0
        For j = 0 To IntervalOrder
            equCDF(0)(j) = eqRate / 10 + j * Ra
            ' This is the log of rate^eqNo times e^(-Duration*rate), a Poisson likelihood without
            ' its constant. Working in logs keeps rate^eqNo from overflowing, and every rate must
            ' be above zero.
            lnPe = eqNo * Math.Log(equCDF(0)(j)) - Duration * equCDF(0)(j) ''==calculate the distribution of events for the maximum one year event now
            eqRateT(j) = Math.Exp(lnPe)
            PeMax = Math.Max(PeMax, eqRateT(j))
        Next j
        For j = 0 To IntervalOrder
            ' Scaling by the peak, which lies near eqRate, gives the weights a maximum of 1 before
            ' they are turned into a CDF.
            eqRateT(j) = eqRateT(j) / PeMax
            Pdf(j) = eqRateT(j)
        Next j

        '===according to PEi=Prob of GM exceeding Cumulated Probability=CDFi, we can get the lowest exceeding probability for this intensity
        equCDF(1) = Pdf2Cdf(equCDF(0), Pdf)
        Return equCDF
    End Function

    Public Function IntensityGen(ByVal HazardI() As Single, ByVal HazardPE() As Single, ByVal EqRate As Single, ByVal N As Integer) As Single()
        'Modeule to conduct simulation of all intensities in a compact form to avoid repeative calculation of Lognormal PDF
        Dim CDFt() As Single
        Dim j As Integer
        Dim dum() As Single, Dimtot As Integer
        Dimtot = UBound(HazardI)
        ReDim CDFt(Dimtot)
        For j = 0 To Dimtot
            ' Each exceedance probability becomes the CDF of a single event's intensity, given
            ' EqRate events per period.
            CDFt(j) = PE2CDF(HazardPE(j), EqRate)
        Next j
        ReDim dum(N - 1)
        For j = 0 To N - 1
            dum(j) = CDFgridRnd(HazardI, CDFt)
        Next j
        Return dum
    End Function
    '===================================END========================================================================================================================================================

    Public Function MaxAnnualIntensity(ByVal HazardI() As Single, ByVal HazardPE() As Single, ByVal N As Integer) As Single()
        'Modeule to conduct simulation of all intensities in a compact form to avoid repeative calculation of Lognormal PDF
        Dim CDFt() As Single
        Dim j As Integer
        Dim dum() As Single, Dimtot As Integer
        Dimtot = UBound(HazardI)
        ReDim CDFt(Dimtot)
        For j = 0 To Dimtot
            ' Here HazardPE is taken directly as the annual exceedance probability of the largest
            ' event.
            CDFt(j) = 1 - HazardPE(j)
        Next j
        ReDim dum(N - 1)
        For j = 0 To N - 1
            dum(j) = CDFgridRnd(HazardI, CDFt)
        Next j
        Return dum
    End Function

    Public Function PE2CDF(ByVal PE As Double, ByVal EqRate As Double) As Double
        Dim PE1 As Double, Cerror As Double, dumCDF As Double, X1 As Double, X2 As Double, n As Integer

        ' PE=0 returns 1 before the loop, which also avoids dividing by zero in the relative
        ' error.
        If PE = 0 Then PE2CDF = 1 : Exit Function
        Cerror = 1
        X1 = 0 : X2 = 1
        dumCDF = 0.5
        n = 0
        ' Bisection on [0,1] stops at 0.1% relative error or after 200 steps. A larger CDF gives a
        ' smaller PE, so a lower target moves the lower bound up.
        Do While Cerror > 0.001 And n < 200
            PE1 = CDF2PE(dumCDF, EqRate) 't=====coarse estimation in a rare intensities
            If PE < PE1 Then
                X1 = dumCDF
            Else
                X2 = dumCDF
            End If
            dumCDF = (X1 + X2) / 2
            Cerror = Math.Abs((PE - PE1) / PE)
            n += 1
        Loop
        Return dumCDF
    End Function
    '============================================================================================================================================================
    Public Function CDF2PE(ByVal CDF As Double, ByVal EqRate As Double) As Double
        Dim r As Integer, j As Integer
        CDF2PE = 0
        For r = 0 To 50
            Dim dum As Double = 1
            For j = 1 To r
                dum = dum * j
            Next j
            ' This truncated series approximates 1-exp(-EqRate*(1-CDF)), e.g. EqRate=0.5 and
            ' CDF=0.9 give about 0.0488.
            CDF2PE = CDF2PE + Math.Exp(-EqRate) * EqRate ^ r * CDF ^ r / dum
        Next r
        CDF2PE = 1 - CDF2PE
    End Function
    '============================================================================================================================================================

    Public Function ScostModel(ByVal CIdata()() As Single, ByVal Intensity() As Single, ByVal Maxloss As Single) As Single()() '=====Max Loss is the cases that can not be update by the method, in the main program,
        'CIdata(Int) () : The first two row of data is Probability of 0 repairing; and probability of house destroy (No repair)
        'Collapshed Cost is the maxloss, the intensity CI models can be updated untill reach a reasonable value

        '3. for the second(n>=2) stage of processing
        ' after 1 and 2 with the result saving, it is possible to update the result from stage 2 on, stage 1 value are the upper limit of the possible cases.
        'CI models can be updated at this stage.
        'data used in the program
        'Maxloss is the fully loss cost of the house, which can add some randomness within when there is not enough data to support the statistical value

        Dim par() As Single
        Dim num As Integer, j As Integer
        Dim Dump As Single()(), Pll() As Single, Phq() As Single, Dat()() As Single, Dat1()() As Single
        Dim ML(1) As Single, CImodel()() As Single, linearParLn() As Single, linearParLn1() As Single
        '=================================================================

        num = UBound(Intensity)
        ' On a count mismatch a message is shown and Nothing is returned.
        If num <> UBound(CIdata) Then MessageBox.Show("The number of data group does not agree with intensity number! Please Check!") : Exit Function

        'First find out Model parameters par() for the Lognormal cost distribution at each intensity level
        'this part is necessary, since all limit case has been cutted in the last function;
        'Later, for the linear model of the median and std value this part is still necessary
        ReDim Dat(num), Dat1(num), Pll(num), Phq(num)
        ML(0) = -1
        For j = 0 To num
            ' Values at or below 1e-10 count as zero cost, and values at or above Maxloss count as
            ' total loss. Only the values strictly between them are fitted.
            Dump = RemoveParts(CIdata(j), 0.0000000001, Maxloss)
            PLL(j) = Dump(0)(0) '===========Low rare intensity is not expected for litte chance to happen, 
            Phq(j) = Dump(0)(1) 'or the model has covered it with a large possibility,so the reliability is high;
            ' If every value is zero or total loss, or fewer than two remain in between, the fixed
            ' pair (-10, 0.1) is stored instead of a fit.
            If PLL(j) = 1 Or Phq(j) = 1 Then
                ReDim par(1)
                Dat(j) = par
                Dat(j)(0) = -10 : Dat(j)(1) = 0.1
            ElseIf Dump(1) IsNot Nothing AndAlso UBound(Dump(1)) >= 1 Then

                Dat(j) = DistFit(Dump(1), ML, "L"c)

            Else
                ReDim par(1)
                Dat(j) = par
                Dat(j)(0) = -10 : Dat(j)(1) = 0.1
            End If

            ReDim Par(1)
            Dat1(j) = par
            ' Mean and standard deviation are taken over all values, zeros and total losses
            ' included.
            Dat1(j)(0) = GetMean(CIdata(j))
            Dat1(j)(1) = GetStd(CIdata(j))
        Next j
        '================Get the median and varianace of the Ln model for the following linear model fitting
        ReDim CImodel(6), CImodel(0)(3), CImodel(1)(num), CImodel(2)(num), CImodel(3)(num), CImodel(4)(num), CImodel(5)(num), CImodel(6)(num)
        ReDim linearParLn(num), linearParLn1(num)
        For j = 0 To num
            linearParLn(j) = Dat(j)(0) : linearParLn1(j) = Dat(j)(1)
            CImodel(1)(j) = linearParLn(j) : CImodel(2)(j) = linearParLn1(j)
            CImodel(3)(j) = Pll(j) : CImodel(4)(j) = Phq(j)
            CImodel(5)(j) = Dat1(j)(0) : CImodel(6)(j) = Dat1(j)(1)
        Next j

        Return CImodel
    End Function

    Public Function SingleCostGen(ByVal CImodel() As Single, ByVal Intensity As Single, ByVal lowLimitI As Single, ByVal highLimitI As Single, ByVal MaxCost As Single) As Single
        Dim Midn, Std As Single, CostValue As Single
        ' Median and spread are linear in intensity, e.g. coefficients -1 and 2 at intensity 0.5
        ' give a median parameter of 0.
        Midn = CImodel(0) + CImodel(1) * Intensity
        Std = CImodel(2) + CImodel(3) * Intensity
        CostValue = LognRnd1(Midn, Std)
        ' Both limits are applied after the draw, so a random number is used even when the result
        ' is overridden. The upper limit wins if the two overlap.
        If Intensity <= lowLimitI Then CostValue = 0
        If Intensity >= highLimitI Then CostValue = MaxCost
        SingleCostGen = CostValue
    End Function

    Public Function RemoveParts(ByVal data() As Single, ByVal Low As Single, ByVal High As Single) As Single()()
        Dim i, j, contPL, contPH As Integer, CDatan(1)() As Single
        ReDim CDatan(0)(1)
        j = 0 : contPH = 0 : contPL = 0
        For i = 0 To UBound(data)
            If data(i) > Low And data(i) < High Then
                ReDim Preserve CDatan(1)(j)
                CDatan(1)(j) = data(i)
                j = j + 1
            Else
                If data(i) <= Low Then contPL += 1
                If data(i) >= High Then contPH += 1
            End If
        Next
        ' For data {0, 300, 800, 1000} with Low 1e-10 and High 1000, row 0 is {0.25, 0.25} and row
        ' 1 is {300, 800} in input order.
        CDatan(0)(0) = contPL / (UBound(data) + 1) : CDatan(0)(1) = contPH / (UBound(data) + 1)
        RemoveParts = CDatan
    End Function

    Public Function Pancaked(ByVal Model As Full3Dof, ByVal PanDrift As Single) As Boolean
        Dim Drift As Single
        Dim Nfloor As Integer, j As Integer
        Nfloor = Model.StoryNumber
        Drift = Model.GetStoryMaxX(1) / Model.WallHeight(1, 1)
        For j = 2 To Nfloor
            Drift = Math.Max(Drift, Math.Abs(Model.GetStoryMaxX(j) - Model.GetStoryMaxX(j - 1)) / Model.WallHeight(j, 1))
        Next j
        If Drift >= PanDrift Then Return True Else Return False
    End Function
End Module
