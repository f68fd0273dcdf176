Module Module_Reliability

#Region "Distribution functions"

    '/// PDF DATA TYPE DISTRIBUION CODE:
    '/// Symbol  Distribution        Parameters
    '/// -------------------------------------------------------------
    '/// N       Normal               mean, standard deviation
    '/// L       Lognormal            mean, standard deviation
    '/// E       Exponential          average
    '/// X       Extreme Type 1       mode, dispersion
    '/// W       Weibull              scale, shape
    '/// G       Gamma                multiplier, shape
    '/// D       Rayleigh             scale
    '/// T       Student T            degrees of freedom, m, s
    '/// BB      Beta                 LOWER, UPPER, LOWER BOUND, UPPER BOUND, first shape, second shape
    '/// P       Erlang               scale, shape
    '/// U       Uniform              minimum, maximum
    '/// -------------------------------------------------------------
    ' Random distribution values generations

    Function ExpRnd(ByVal lamda As Single) As Single
        ' Generate random numbers for Exponential distribution. E(x)=1/lamda
        'lamda: explambda
        Dim temp, Prob As Single
        Prob = Rnd()
        ' Rnd lies in [0,1), so 1-Prob is in (0,1], the log stays finite, and the result is never
        ' negative.
        temp = -Math.Log(1 - Prob) / lamda
        Return temp
    End Function

    Function UniformRnd(ByVal Xmin As Single, ByVal Xmax As Single) As Single
        ' Generate random numbers for Uniform distribution.
        Dim x, Prob As Single
        Prob = Rnd()
        x = Xmin + Prob * (Xmax - Xmin)
        Return x
    End Function

    Function NormRnd(ByVal mu As Single, ByVal std As Single) As Single
        ' generate random numbers for Normal distribution.
        ' mu: mean, std: standard deviation
        Dim Y, U1, U2 As Single

        U1 = Rnd()
        U2 = Rnd()
        ' Box-Muller transform using only the cosine branch, one standard normal per two uniforms.
        Y = Math.Cos(2 * Math.PI * U1) * Math.Sqrt(-2 * Math.Log(U2))
        Return mu + Y * std

    End Function

    Function LognRnd(ByVal mu As Single, ByVal std As Single) As Single
        ' generate random numbers for Lognormal distribution.
        ' mu: mean, std: standard deviation
        Dim x, muLn, stdLn As Single
        ' Converts arithmetic mean and std to log space, and mu must be positive. Mean 1, std 1
        ' give stdLn = sqrt(ln 2) ≈ 0.833 and muLn ≈ -0.347.
        stdLn = Math.Sqrt(Math.Log((std / mu) ^ 2 + 1))
        muLn = Math.Log(mu) - 0.5 * stdLn ^ 2
        x = NormRnd(muLn, stdLn)
        Return Math.Exp(x)
    End Function

    Function LognRnd1(ByVal muLn As Single, ByVal stdLn As Single) As Single
        ' generate random numbers for Lognormal distribution.
        ' muLn: log mean, stdLn: log standard deviation
        Dim x As Single
        x = NormRnd(muLn, stdLn)
        Return Math.Exp(x)
    End Function

    Function GumbRnd(ByVal a As Single, ByVal u As Single) As Single
        ' Generate random numbers for Gumbel distribution.
        ' u: distribution mode; 1/a: distribution dispersion
        Dim x, Prob As Single
        Prob = Rnd()
        ' Inverts F(x) = exp(-exp(-a*(x-u))).
        x = u - Math.Log(-Math.Log(Prob)) / a
        Return x
    End Function

    ''' <summary>
    ''' x and xCDF must have the same length, at least two points, and xCDF rising between the nodes
    ''' used. With x={1,2} and xCDF={0.2,1}, Prob 0.1 gives 0.5 and Prob 0.6 gives 1.5.
    ''' </summary>
    Function CDFgridRnd(ByVal x() As Single, ByVal xCDF() As Single) As Single
        ' generate random number for a continuous random variable according to its CDF
        ' given as a grid.
        Dim i, UB, CDFi As Integer
        Dim Prob, xr As Single

        Prob = Rnd()                ' random number
        UB = UBound(xCDF)
        ' Below the first tabulated probability the value lies on a line up to x(0). The line
        ' starts at 0 when x(0) is positive, otherwise one grid step left of x(0).
        If Prob <= xCDF(0) Then
            If x(0) > 0 Then
                xr = x(0) * Prob / xCDF(0)
            Else
                xr = x(0) - Prob / xCDF(0) * Math.Abs(x(1) - x(0))
            End If
        Else
            ' If Prob is not below any CDF value, the last segment is used and extended past
            ' x(UB).
            CDFi = UB
            For i = 1 To UB
                If Prob < xCDF(i) Then
                    CDFi = i
                    Exit For
                End If
            Next
            xr = x(CDFi - 1) + (x(CDFi) - x(CDFi - 1)) * (Prob - xCDF(CDFi - 1)) / (xCDF(CDFi) - xCDF(CDFi - 1))
        End If
        Return xr
    End Function

#End Region ' Distribution functions

#Region "Interpolation"

    ''' <summary>
    ''' Xgrid must be ascending. Outside the grid the end values are held. With Xgrid={0,10} and
    ''' Xvalue={2,4}, x=2.5 gives 2.5.
    ''' </summary>
    Function interp1(ByVal x As Single, ByVal Xgrid() As Single, ByVal Xvalue() As Single) As Single
        ' interpolation of X->Y.
        ' given the X grid and the values of Y on X, 
        ' interp1 gives interpolated Y value at the given x
        Dim UB, xc, i As Integer
        Dim Yvalue As Single
        UB = UBound(Xgrid)
        If x <= Xgrid(0) Then
            Yvalue = Xvalue(0)
        Else
            xc = UB
            For i = 1 To UB
                If x < Xgrid(i) Then
                    xc = i
                    Exit For
                End If
            Next
            Yvalue = Xvalue(xc - 1) + (Xvalue(xc) - Xvalue(xc - 1)) * (x - Xgrid(xc - 1)) / (Xgrid(xc) - Xgrid(xc - 1))
        End If
        ' Overrides the loop result, which for x past the grid would extrapolate along the last
        ' segment.
        If x >= Xgrid(UB) Then
            Yvalue = Xvalue(UB)
        End If
        Return Yvalue
    End Function

#End Region '  Interpolation

#Region "Bayes estimation"
    '% 'x' 'xPdf' gives the PDF 
    '% 'x' 'xCdf' gives the CDF
    '% 'MeanMin' and 'MeanMax' is the min and max of mean of real values
    '% 'MeanN' is the max index of mean array. Similarly for STD
    '% 'StdMin', 'StdMax', and 'StdN' are for standard deviation (STD)
    '% 'Bayes priori 1/(MeanMax-MeanMin)/(StdMax-StdMin) is assumed as the mean and STD
    '% follow uniform distribution between MinMean and MaxMean, MinStd and MaxStd.
    Function Pdf2Cdf(ByVal x() As Single, ByVal xPdf() As Single) As Single()
        Dim i, UB As Integer
        Dim areai As Single
        UB = UBound(x)
        Dim xCdf(UB) As Single

        For i = 1 To UB
            xCdf(i) = xCdf(i - 1) + (x(i) - x(i - 1)) * (xPdf(i) + xPdf(i - 1)) / 2
        Next i
        ' Divides by the total area so the last value is 1. An all-zero PDF gives 0/0 and NaN
        ' throughout.
        areai = xCdf(UB)
        For i = 0 To UB
            xCdf(i) = xCdf(i) / areai
        Next i

        Return xCdf
    End Function

    Function BayesLognorPost(ByVal Data() As Single, ByVal MeanN As Integer, ByVal MeanMin As Single, ByVal MeanMax As Single, ByVal StdN As Integer, ByVal StdMin As Single, ByVal StdMax As Single) As Single(,)

        Dim i, j, index, N As Integer
        Dim sumi, coef, deltaMu, deltaStd As Single
        Dim postPara(MeanN, StdN) As Single            ' bayes priori.
        Dim mui, Deni As Single
        Dim Muij(MeanN) As Single
        Dim Stdij(StdN) As Single

        N = UBound(Data)

        Muij(0) = MeanMin
        deltaMu = (MeanMax - MeanMin) / MeanN
        For i = 1 To MeanN
            Muij(i) = Muij(i - 1) + deltaMu
        Next
        Stdij(0) = StdMin
        deltaStd = (StdMax - StdMin) / StdN
        For i = 1 To StdN
            Stdij(i) = Stdij(i - 1) + deltaStd
        Next

        sumi = 0
        ' Only indices 1..N are summed, so Data(0) is never part of the sample.
        For i = 1 To N
            sumi = sumi + Math.Log(Data(i))
        Next

        For i = 0 To MeanN
            For j = 0 To StdN
                Deni = 0
                For index = 1 To N
                    ' The added log term makes this (ln x - muLn)^2, with muLn = ln(mean) -
                    ' ln(1+cv^2)/2.
                    Deni = Deni + (Math.Log(Data(index)) - Math.Log(Muij(i)) + Math.Log(1 + (Stdij(j) / Muij(i)) ^ 2) / 2) ^ 2
                Next
                ' mui is the log variance stdLn^2, not a mean.
                mui = Math.Log(1 + (Stdij(j) / Muij(i)) ^ 2)
                ' Lognormal likelihood of all N points up to constant factors: (2*pi*var)^(-N/2)
                ' times the Gaussian term in log space. The product of 1/x, which is exp(-sumi),
                ' and the uniform prior are constants and cancel in the normalization below.
                postPara(i, j) = (2 * Math.PI * mui) ^ (-N / 2) * Math.Exp(-Deni / 2 / mui)
                ' A node with zero log variance gives a NaN value and counts as zero.
                If Single.IsNaN(postPara(i, j)) Then postPara(i, j) = 0
            Next
        Next
        '==========================================================================================

        Deni = 0
        coef = deltaMu * deltaStd
        For i = 0 To MeanN - 1
            For j = 0 To StdN - 1
                ' Each cell contributes its area times the average of its four corner values, so
                ' the returned grid integrates to 1 over the rectangle.
                Deni = Deni + coef * (postPara(i, j) + postPara(i + 1, j) + postPara(i, j + 1) + postPara(i + 1, j + 1)) / 4
            Next
        Next

        For i = 0 To MeanN
            For j = 0 To StdN
                postPara(i, j) = postPara(i, j) / Deni
            Next
        Next
        Return postPara


    End Function

    Function BayesLognorPost1(ByVal data() As Single, ByVal MeanN As Integer, ByVal MeanMin As Single, ByVal MeanMax As Single, ByVal StdN As Integer, ByVal StdMin As Single, ByVal StdMax As Single) As Single(,)
        Dim deltaMu, deltaStd, PI05 As Single
        Dim Stdi, normdf, prob, Meani As Double
        Dim muLn, stdLn As Double
        Dim i, index, j, N As Integer
        Dim integ As Double
        Dim postPara(,) As Single            ' bayes priori.

        deltaMu = (MeanMax - MeanMin) / MeanN
        deltaStd = (StdMax - StdMin) / StdN
        ' Flat prior density over the mean/std rectangle. For example, mean 10..20 and std 1..5
        ' give 1/10/4 = 0.025 at every node.
        prob = 1 / (MeanMax - MeanMin) / (StdMax - StdMin)
        ReDim postPara(MeanN, StdN)
        For i = 0 To MeanN
            For index = 0 To StdN
                postPara(i, index) = prob
            Next
        Next
        PI05 = Math.Sqrt(2 * Math.PI)
        N = UBound(data)
        ' data(0) is never read. Each observation multiplies in its likelihood, and the grid is
        ' renormalized right after, so values are rescaled per datum instead of forming one long
        ' product.
        For i = 1 To N
            normdf = data(i)
            integ = 0
            ' Loop in different mean and std.
            For index = 0 To MeanN
                Meani = MeanMin + index * deltaMu
                For j = 0 To StdN
                    Stdi = StdMin + j * deltaStd
                    ' Obtain standard devidation factors
                    stdLn = Math.Sqrt(Math.Log(1 + (Stdi / Meani) ^ 2))
                    muLn = Math.Log(Meani) - stdLn ^ 2 / 2
                    prob = Math.Exp(-(Math.Log(normdf) - muLn) ^ 2 / 2 / stdLn ^ 2) / normdf / stdLn / PI05
                    ' A node with zero std gives stdLn 0 and a 0/0 density, and a non-positive
                    ' mean gives a NaN log. Such nodes count as zero.
                    If Double.IsNaN(prob) Then prob = 0
                    postPara(index, j) = postPara(index, j) * prob
                    integ = integ + postPara(index, j) * deltaMu * deltaStd
                Next
            Next

            For index = 0 To MeanN
                For j = 0 To StdN
                    ' integ sums every node times one full cell area, so edge nodes weigh as much
                    ' as interior ones.
                    postPara(index, j) = postPara(index, j) / integ
                Next
            Next
        Next

        Return postPara
    End Function

    Function BayesLognorPre(ByVal Xgrid() As Single, ByVal Data() As Single, ByVal MeanN As Integer, ByVal MeanMin As Single, ByVal MeanMax As Single, ByVal StdN As Integer, ByVal StdMin As Single, ByVal StdMax As Single) As Single()
        Dim deltaMu, deltaStd, deltaArea As Single
        Dim postPara(,) As Single
        Dim Xgrid_N, i, j, index As Single
        Dim Muij(MeanN) As Single
        Dim Stdij(StdN) As Single

        Dim muLn, stdLn, normdf, integ As Single
        Dim Meani, Stdi As Single
        Dim PreBayesPDF() As Single
        Dim pointpdf As Single

        Xgrid_N = UBound(Xgrid)

        Muij(0) = MeanMin
        deltaMu = (MeanMax - MeanMin) / MeanN
        For i = 1 To MeanN
            Muij(i) = Muij(i - 1) + deltaMu
        Next
        Stdij(0) = StdMin
        deltaStd = (StdMax - StdMin) / StdN
        For i = 1 To StdN
            Stdij(i) = Stdij(i - 1) + deltaStd
        Next

        deltaArea = deltaMu * deltaStd
        ' postPara holds node values. The loops below evaluate the lognormal at each cell midpoint
        ' and weight it by that cell's averaged posterior mass.
        postPara = BayesLognorPost1(Data, MeanN, MeanMin, MeanMax, StdN, StdMin, StdMax)
        ReDim PreBayesPDF(Xgrid_N)
        For i = 0 To Xgrid_N
            integ = 0
            ' Xgrid values must be positive because of Log and the 1/x factor.
            normdf = Xgrid(i)
            ' Loop in different mean and std.
            For index = 0 To MeanN - 1
                Meani = (Muij(index) + Muij(index + 1)) / 2
                For j = 0 To StdN - 1
                    Stdi = (Stdij(j) + Stdij(j + 1)) / 2
                    ' Obtain standard devidation factors
                    stdLn = Math.Sqrt(Math.Log(1 + (Stdi / Meani) ^ 2))
                    muLn = Math.Log(Meani) - stdLn ^ 2 / 2
                    pointpdf = deltaArea * (postPara(index, j) + postPara(index + 1, j) + postPara(index, j + 1) + postPara(index + 1, j + 1)) / 4
                    integ = integ + pointpdf * 1 / normdf / stdLn / Math.Sqrt(2 * Math.PI) * Math.Exp(-(Math.Log(normdf) - muLn) ^ 2 / 2 / stdLn ^ 2)
                Next
            Next
            PreBayesPDF(i) = integ
        Next
        integ = 0
        For i = 0 To Xgrid_N - 1
            ' Trapezoid rule over Xgrid, so the result integrates to 1 on this grid only and mass
            ' outside it is dropped.
            integ = integ + (Xgrid(i + 1) - Xgrid(i)) * (PreBayesPDF(i + 1) + PreBayesPDF(i)) / 2
        Next
        For i = 0 To Xgrid_N
            PreBayesPDF(i) = PreBayesPDF(i) / integ
        Next

        Return PreBayesPDF

    End Function

#End Region

    Function DistFit(ByVal inputdata() As Single, ByVal CDF() As Single, ByVal type As Char) As Single()

        Dim negativecheck As Boolean = False
        Dim i, N As Integer

        N = UBound(inputdata)
        Dim prob(N), data(N) As Single

        For i = 0 To N
            data(i) = inputdata(i)
        Next
        ' The supplied CDF is used only when it matches the data in length and every value is
        ' strictly between 0 and 1. Otherwise plotting positions are generated.
        If N <> UBound(CDF) Then
            negativecheck = True
        Else
            For i = 0 To N
                If CDF(i) <= 0 Or CDF(i) >= 1 Then negativecheck = True
            Next
        End If

        ' minval starts at 1, so it only serves the non-positive checks and is not the true
        ' minimum.
        Dim minval As Single = 1
        If negativecheck = True Then
            For i = 0 To N
                ' Plotting position (i+0.5)/(N+1), so four points give 0.125, 0.375, 0.625 and
                ' 0.875. Data is sorted to match these ranks, while in the other branch it keeps
                ' its given order and must already pair with CDF.
                prob(i) = (i + 0.5) / (N + 1)
                minval = Math.Min(minval, data(i))
            Next
            Array.Sort(data)
        Else
            For i = 0 To N
                prob(i) = CDF(i)
                minval = Math.Min(minval, data(i))
            Next
        End If

        Dim input2(N), prob2(N) As Single
        Select Case type
            '/// PDF DATA TYPE DISTRIBUION CODE:
            '/// Symbol  Distribution        Parameters
            '/// -------------------------------------------------------------
            '/// N       Normal               mean, standard deviation
            '/// L       Lognormal            mean, standard deviation
            '/// E       Exponential          average
            '/// X       Extreme Type 1       mode, dispersion
            '/// W       Weibull              scale, shape
            '/// G       Gamma                multiplier, shape
            '/// D       Rayleigh             scale
            '/// T       Student T            degrees of freedom, m, s
            '/// BB      Beta                 LOWER, UPPER, LOWER BOUND, UPPER BOUND, first shape, second shape
            '/// P       Erlang               scale, shape
            '/// U       Uniform              minimum, maximum
            '/// -------------------------------------------------------------

            Case "N"c    'Recognize as normal dist
                For i = 0 To N
                    input2(i) = data(i)
                    prob2(i) = NormInv(prob(i), 0, 1)
                Next
            Case "L"c    'Recognize as lognormal dist
                If minval <= 0 Then
                    MessageBox.Show("Error. Trying to fit non-positive values to Lognormal. value=" & minval)
                    Return Nothing
                End If
                For i = 0 To N
                    input2(i) = Math.Log(data(i))
                    prob2(i) = NormInv(prob(i), 0, 1)
                Next
            ' Here "G" is fit as Gumbel, not the Gamma of the table above. ln(-ln F) is linear in
            ' x.
            Case "G"c    'Recognize as Gumbel dist
                For i = 0 To N
                    input2(i) = data(i)
                    prob2(i) = Math.Log(-Math.Log(prob(i)))
                Next
            Case "W"c    'Recognize as Weibull dist
                If minval <= 0 Then
                    MessageBox.Show("Error. Trying to fit non-positive values to Weibull. value=" & minval)
                    Return Nothing
                End If
                For i = 0 To N
                    input2(i) = Math.Log(data(i))
                    prob2(i) = Math.Log(-Math.Log(1 - prob(i)))
                Next
            Case Else
                MessageBox.Show("Error. No such Dritribution Code: " & type & ". Only N,L,G,W is allowed.")
                Return Nothing
        End Select

        ' Regresses transformed probability on transformed data: prob2 = p2(0,0) + p2(1,0)*input2.
        Dim p2(,) As Single = PolyFit(input2, prob2, 1)
        Dim paraTemp(1) As Single
        If IsNothing(p2) Then
            ' A failed fit yields zeros rather than Nothing.
            paraTemp(0) = 0
            paraTemp(1) = 0
        Else
            ' distributin parameters are deduced from linear regression of the data transformed.
            Select Case type
                Case "N"c    'Recognize as normal dist
                    ' For z = (x - mean)/std, the slope is 1/std and the intercept is -mean/std.
                    paraTemp(1) = 1 / p2(1, 0) ' standard deviation
                    paraTemp(0) = -p2(0, 0) / p2(1, 0) ' mean
                Case "L"c    'Recognize as lognormal dist
                    ' Fitted on log data, so these are the log mean and log std.
                    paraTemp(1) = 1 / p2(1, 0) ' standard deviation
                    paraTemp(0) = -p2(0, 0) / p2(1, 0) ' mean
                Case "G"c    'Recognize as Gumbel dist
                    ' For the Gumbel CDF, ln(-ln F) = -a*x + a*u, so the slope is -a and
                    ' intercept/a is the mode.
                    paraTemp(0) = -p2(1, 0) ' dispersion
                    paraTemp(1) = p2(0, 0) / paraTemp(0) ' mode
                Case "W"c    'Recognize as Weibull dist
                    ' ln(-ln(1-F)) = k*ln x - k*ln(scale), so the slope is the shape k.
                    paraTemp(0) = p2(1, 0) ' shape
                    paraTemp(1) = Math.Exp(-p2(0, 0) / paraTemp(0)) ' scale
            End Select
        End If
        Return paraTemp
    End Function


#Region "Misc function"
    ' Fit the Polynomial curve from data pair x and y
    ' suggestion is that x and y should be scaled appropriately for better performance
    Function PolyFit(ByVal x() As Single, ByVal y() As Single, ByVal N As Integer) As Single(,)
        ' X and Y can be of different order and the array are also very different.
        ' LEAST SQUARE METHOD
        ' N is the order of the polynomial
        Dim i, j, k, N2 As Integer
        Dim Weight As Single = 1
        ' weight is 1
        '       X0   X1  X2  X3   X4
        '       X1   X2  X3  X4   X5
        '       X2   X3  X4  X5   X6
        '       X3   X4  X5  X6   X7
        '       X4   X5  X6  X7   X8
        '       X0   X1  X2  X3   X4^2      K0    Y0
        '       X1   X2  X3  X4   X5*X4     K1    Y1
        '       X2   X3  X4  X5   X6*X4     K2 =  Y2
        '       X3   X4  X5  X6   X7*X4     K3    Y3
        '       X4   X5  X6  X7   X8*X4     K4    Y4

        If N < 1 Then
            MessageBox.Show("Power of the polynomial must be greater than 0!")
            Return Nothing
        End If
        Dim Kcoef(N, 0) As Single
        Dim X2(N, N) As Single
        Dim YX(N, 0) As Single
        N2 = UBound(x)
        If N2 <> UBound(y) Then
            MessageBox.Show("data x and y are not the same length! Truancated use!")
            ' Points beyond the shorter array are ignored.
            N2 = Math.Min(N2, UBound(y))
        End If


        ' Normal equations: X2(i,j) is the sum of x^(i+j) and YX(i) the sum of x^i*y, so row k of
        ' the solution multiplies x^k.
        For i = 0 To N
            For j = 0 To N
                X2(i, j) = 0
                For k = 0 To N2
                    X2(i, j) = X2(i, j) + Weight * x(k) ^ i * x(k) ^ j
                Next
            Next
            YX(i, 0) = 0
            For k = 0 To N2
                YX(i, 0) = YX(i, 0) + Weight * x(k) ^ i * y(k)
            Next
        Next

        '==== Solves K ====
        Kcoef = Module_matrix.FunLinearSolver(N + 1, X2, YX)

        Return Kcoef
    End Function

#Region "Common funfion"

    ''' <summary>
    ''' Rational approximation of the inverse normal CDF. Probability 0.975 gives P=0.025, t≈2.716
    ''' and ZP≈1.960. Probability 0 gives about Mu - 5.2*Sigma instead of minus infinity.
    ''' </summary>
    Function NormInv(ByVal Probability As Double, ByVal Mu As Double, ByVal Sigma As Double) As Double
        ' Zp - Standard Deviation.
        ' Mu - Mean Value.
        ' Sigma - Standard deviation for the distribution.
        Dim C0, C1, C2, D1, D2, D3, deltap As Double
        Dim P, X, t, ZP As Double
        ' Probability Input Preparation.
        P = Probability
        ' ZP stays 0 on this branch, so the final line also yields Mu.
        If P = 0.5 Then
            X = Mu
        Else
            ' Convert to a Central Probability.
            P = 1.0 - P ' Inverse Probability.
            ' Generate deltaP for Numerator Expression.
            If (P > 0.0 And P < 0.5) Then
                ' if P is between 0 and 0.5
                deltap = P
            ElseIf (P = 1.0) Then
                ' If P = 1, set deltaP arbitrarily to about 1e-07, for results comparable to other statistical packages.
                deltap = 9.999999994736442E-08
            Else
                ' if P is between 0.5 and 1
                deltap = 1.0 - P
            End If
            ' Calculate t for Numerator of Approximation Expression.
            t = Math.Sqrt(Math.Log(1 / (deltap * deltap)))
            C0 = 2.515517
            C1 = 0.802853
            C2 = 0.010328
            D1 = 1.432788
            D2 = 0.189269
            D3 = 0.001308
            ' Approximate Zp for the Probability.
            ZP = t - ((C0 + C1 * t + C2 * (t * t)) / (1.0 + D1 * t + D2 * (t * t) + D3 * t ^ 3))
            ' Adjust Zp sign for probability input.
            If (P > 0.5) Then ZP = -1.0 * ZP
        End If
        ' Calculate X for current probability.
        X = ZP * Sigma + Mu
        Return X
    End Function

#End Region '  Common funfion

    Public Function GetMean(ByVal x() As Single) As Single
        Dim i, N As Integer
        Dim Result As Single = 0
        N = UBound(x) + 1
        For i = 1 To N
            Result = Result + x(i - 1)
        Next
        ' An empty array gives N=0 and a 0/0 result.
        Result = Result / N
        Return Result
    End Function

    Public Function GetStd(ByVal x() As Single) As Single
        Dim i, N As Integer
        Dim mean As Single = GetMean(x)
        Dim Result As Single = 0
        N = UBound(x) + 1
        For i = 1 To N
            Result = Result + (x(i - 1) - mean) ^ 2
        Next
        ' Divides by N, giving the population standard deviation: {1,3} gives 1.
        Result = Result / N
        Return Math.Sqrt(Result)
    End Function

#End Region ' Misc function

End Module
