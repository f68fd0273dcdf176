' Models a nonlinear hysteretic spring behind the Spring interface. A backbone curve (Path1) gives
' the force on first loading, and a state machine in Spring_GotoLocation, keyed on stat values 0
' to 6, picks between that backbone and quartic-plus-linear unload and reload curves fitted by
' Funct. SetParameter or Restore must run before any update: they load sixteen parameters, reset
' the history kept in hys and seed F1, r4 and Lix. Each Update asks GotoLocation for the force at
' the new displacement, commits the temp path state that call produced, probes one step ahead for
' a secant stiffness, and records the point and the running loop area. The routines whose names
' end in superold and old compute stiffness and force by separate schemes: one scans the history,
' the other steps explicitly.
Option Strict Off
Option Explicit On
Friend Class Type4EphmMelvorix
	Implements Spring
	''' <summary>
	''' Holds the recorded displacement, velocity, acceleration, force and stiffness series and
	''' their extremes; the Get and Update pass-throughs, DamageIndex and Update all work through
	''' it.
	''' </summary>
	Private hys As New hysteresis
	'----spring parameters--------
	Private pr4 As Object
	Private DF1b As Object
	Private F1r As Object
	Private p1 As Object
	Private beta As Object
	Private r2 As Object
	Private F0 As Object
	Private k0 As Object
	Private r1 As Object
	Private xu As Object
	Private xu1 As Object
	Private F1m As Object
	Private DF1a As Object
	Private pF1 As Object
	Private r4r As Object
	''' <summary>
	''' Path1's last segment moves from its value at xu1 toward Fur.
	''' </summary>
	Dim Fur As Single
	'------------------------------
	'-----post processing---------
	Dim CuV As Single
	''' <summary>
	''' Cu* hold the committed current point and Pa* the previous one; Update copies Cu into Pa at
	''' its end, after the loop-area sum has used both.
	''' </summary>
	Dim CuX As Single
	Dim CuA As Single
	Dim CuF As Single
	Dim CuK As Single
	Dim PaV As Single
	Dim PaX As Single
	Dim PaA As Single
	Dim PaF As Single
	Dim PaK As Single
	Dim limitx As Single
	''' <summary>
	''' These are the most negative and most positive displacements at which a reversal was
	''' committed; they set the targets Txn = beta*minUX and Txp = beta*maxUX and the half range D.
	''' </summary>
	Dim minUX As Single
	Dim maxUX As Single
	''' <summary>
	''' This is the point of the latest committed reversal; the unload curves are fitted to end
	''' there.
	''' </summary>
	Dim UnloadX As Single
	Dim UnloadF As Single
	Dim D As Single
	''' <summary>
	''' These are the backbone points that reload curves aim for: x is beta times the extreme, and y
	''' is Path1 there, negated on the negative side.
	''' </summary>
	Dim Txn As Single
	Dim Tyn As Single
	Dim Txp As Single
	Dim Typ As Single
	''' <summary>
	''' This is the branch code read by GotoLocation: 0 is the untouched start, 1 and 4 follow the
	''' positive and negative backbone, 2 and 5 follow the curves toward Txp and Txn, and 3 and 6
	''' follow the curves through the last unload point.
	''' </summary>
	Dim stat As Integer
	''' <summary>
	''' r4 times k0 is the start slope of each fitted curve, and F1 is the force magnitude those
	''' curves take at zero displacement.
	''' </summary>
	Dim r4 As Single
	Dim F1 As Single
	''' <summary>
	''' ratio scales F1 by how far the last reversal reached compared with the extreme on its side.
	''' </summary>
	Dim ratio As Single
	''' <summary>
	''' Lix is the displacement where the backbone reaches F1m; only the clamps in Spring_Updateold
	''' read it.
	''' </summary>
	Dim Lix As Single
	Dim Fail As Boolean
	''' <summary>
	''' This diagnostic value is returned by Spring_Track; Update sets it to the committed stat.
	''' </summary>
	Dim bug As Single
	''' <summary>
	''' These are scratch copies written by GotoLocation and updateTemp. They become the committed
	''' state only when Update copies them back, so probing a displacement leaves the spring
	''' unchanged.
	''' </summary>
	Private tempMinUx As Single
	Private tempMaxUX As Single
	Private tempUnloadX As Single
	Private tempUnloadF As Single
	Private tempD As Single
	Private tempTxn As Single
	Private tempTyn As Single
	Private tempTxp As Single
	Private tempTyp As Single
	Private tempr4 As Single
	Private tempF1 As Single
	Private tempratio As Single
	Private tempstat As Integer
	''' <summary>
	''' This is the running trapezoid sum of force times displacement change; SetParameter and
	''' Restore zero it.
	''' </summary>
	Private hysen As Single
	''' <summary>
	''' Path1 evaluated at xu gives the backbone force at the end of its first segment, and the
	''' result is that force times xu.
	''' </summary>
	Private Function Spring_HysFactor() As Single Implements Spring.HysFactor
		Dim d As Single
		d = Me.Path1(xu, k0, F0, r1, xu, r2, xu1, p1, Fur)
		Spring_HysFactor = d * xu
	End Function
	''' <summary>
	''' Adds the peak excursion over Du to ksi times hysen, normalised by the backbone force at xu
	''' and by Du. For example, peaks of 0.02 and -0.03 with Du = 0.06 give 0.5 from the first term.
	''' </summary>
	Private Function Spring_DamageIndex(ByVal Du As Single, ByVal ksi As Single) As Single Implements Spring.DamageIndex
		Dim temp As Single
		temp = Me.Path1(xu, k0, F0, r1, xu, r2, xu1, p1, Fur)
		Spring_DamageIndex = Math.Max(hys.max_x, -hys.min_x) / Du + ksi * hysen / temp / Du
	End Function
	Private Function Spring_Henergy() As Single Implements Spring.Henergy
		Spring_Henergy = hysen 'i don't know if this still means energy dissipation
	End Function
	Private Function Spring_pastF() As Single Implements Spring.pastF
		Spring_pastF = PaF
	End Function
	''' <summary>
	''' Expects p(0) to p(15) in the order k0, F0, r1, xu, r2, xu1, p1, F1m, F1r, DF1a, DF1b, pF1,
	''' pr4, r4r, beta, Fur, which is the order HysFit produces. It returns the spring to the origin
	''' with stiffness k0 and stat 0.
	''' </summary>
	Private Sub Spring_SetParameter(ByRef p() As Single) Implements Spring.SetParameter
		Dim i As Integer
		k0 = p(0)
		F0 = p(1)
		r1 = p(2)
		xu = p(3)
		r2 = p(4)
		xu1 = p(5)
		p1 = p(6)
		F1m = p(7)
		F1r = p(8)
		DF1a = p(9)
		DF1b = p(10)
		pF1 = p(11)
		pr4 = p(12)
		r4r = p(13)
		beta = p(14)
		Fur = p(15)
		hys.initialize(k0)
		PaV = 0
		PaX = 0
		PaA = 0
		PaF = 0
		PaK = k0
		CuV = 0
		CuX = 0
		CuA = 0
		CuF = 0
		CuK = k0
		Fail = False
		maxUX = 0
		UnloadX = 0
		minUX = 0
		Txp = 0
		Typ = 0
		Tyn = 0
		Txn = 0
		D = 0
		ratio = 1
		stat = 0
		tempstat = 0
		' With D = 0 and a positive DF1a, f_F1r takes its first segment and returns 0, so F1
		' starts at zero.
		F1 = f_F1r(D, F1m, DF1a, DF1b, pF1, F1r, 1)
		' At D = 0 the exponential is 1, so r4 = (k0 - r4r)/k0 + r4r; for k0 = 100 and r4r =
		' 0.0001 that is about 1.0001.
		r4 = f_r4(D, pr4, k0, r4r)
		Lix = find_intersect(k0, F0, r1, xu, r2, xu1, p1, Fur, F1m)
		hysen = 0
	End Sub
	''' <summary>
	''' This and the following Get and Update members forward straight to hys; index meanings are
	''' those of hys.
	''' </summary>
	Private Function Spring_GetNx() As Integer Implements Spring.GetNx
		Spring_GetNx = hys.length_x
	End Function
	Private Function Spring_GetMaxX() As Single Implements Spring.GetMaxX
		Spring_GetMaxX = hys.max_x
	End Function
	Private Function Spring_GetMinX() As Single Implements Spring.GetMinX
		Spring_GetMinX = hys.min_x
	End Function
	Private Function Spring_GetMaxF() As Single Implements Spring.GetMaxF
		Spring_GetMaxF = hys.max_f
	End Function
	Private Function Spring_GetMinF() As Single Implements Spring.GetMinF
		Spring_GetMinF = hys.min_f
	End Function
	Private Function Spring_GetNa() As Integer Implements Spring.GetNa
		Spring_GetNa = hys.length_a
	End Function
	Private Function Spring_GetNf() As Integer Implements Spring.GetNf
		Spring_GetNf = hys.length_f
	End Function
	Private Sub Spring_UpdateA(ByVal a As Single) Implements Spring.UpdateA
		hys.update_a(a)
	End Sub
	Private Sub Spring_UpdateV(ByVal v As Single) Implements Spring.UpdateV
		hys.update_v(v)
	End Sub
	Private Sub Spring_UpdateX(ByVal x As Single) Implements Spring.UpdateX
		hys.update_x(x)
	End Sub
	Private Sub Spring_UpdateF(ByVal f As Single) Implements Spring.UpdateF
		hys.update_f(f)
	End Sub
	Private Sub Spring_UpdateK(ByVal K As Single) Implements Spring.UpdateK
		hys.update_k(K)
	End Sub
	Private Function Spring_GetA(ByVal Na As Integer) As Single Implements Spring.GetA
		Spring_GetA = hys.acel(Na)
	End Function
	Private Function Spring_GetV(ByVal Nv As Integer) As Single Implements Spring.GetV
		Spring_GetV = hys.velc(Nv)
	End Function
	Private Function Spring_GetX(ByVal Nx As Integer) As Single Implements Spring.GetX
		Spring_GetX = hys.disp(Nx)
	End Function
	Private Function Spring_GetF(ByVal Nf As Integer) As Single Implements Spring.GetF
		Spring_GetF = hys.forc(Nf)
	End Function
	Private Function Spring_GetK(ByVal Nk As Integer) As Single Implements Spring.GetK
		Spring_GetK = hys.stif(Nk)
	End Function

	''' <summary>
	''' Derives a tangent stiffness from the history in hys alone. It finds the last velocity sign
	''' change, takes the displacement extremes before it, builds beta-scaled targets, and returns
	''' either the backbone slope or a fitted-curve slope chosen by direction.
	''' </summary>
	Private Function CurrentK1_superold(ByVal x As Single, ByVal v As Single) As Single
		Dim mynx, k, Nupn, up2n, found As Integer
		Dim myv3, Xymax, Xymin, Ymax, ymin As Single
		Dim i, throughnoldk, tempx, myr4, myF1 As Object
		Dim pastF1, tempa, tempy, tempv, MyRatio As Single
		Dim intersect As Single
		Dim maxx() As Single
		Dim m As Integer

		mynx = hys.length_x
		throughnoldk = -1
		i = mynx

		'Find signum of past speed and last index
		While hys.velc(i) = 0 And i >= 1
			i = i - 1
		End While
		If (i >= 1) Then
			pastF1 = hys.velc(i)
		Else
			pastF1 = 0
		End If

		'Find last occurence of unload or reload
		k = i
		' Walks further back to the first velocity of opposite sign; k stops at that index, or at
		' 1 when none is found.
		While (throughnoldk < 0 And k >= 2)
			k = k - 1
			If (pastF1 * hys.velc(k) < 0) Then throughnoldk = 1
		End While
		If k >= 2 Then
			' Collects disp(1) to disp(k) so that the extremes before the reversal give Xymax and
			' Xymin; otherwise both are 0.
			ReDim maxx(k - 1)
			For up2n = 0 To k - 1
				maxx(up2n) = hys.disp(up2n + 1)
			Next up2n
			Nupn = k
		Else
			ReDim maxx(1)
			maxx(0) = 0 : maxx(1) = 0
			Nupn = 0
		End If
		Xymax = MaxSingle(maxx)
		Xymin = MinSingle(maxx)

		myv3 = (hys.max_x - hys.min_x) / 2
		tempv = hys.disp(mynx) * hys.velc(mynx)
		tempa = hys.disp(mynx) * hys.acel(mynx)
		' m = 1 when displacement and velocity share a sign, so the spring is moving away from
		' zero; ties are settled by a zero displacement or by the sign of the acceleration.
		If tempv > 0 Then
			m = 1
		ElseIf tempv < 0 Then
			m = 0
		ElseIf hys.disp(mynx) = 0 Then
			m = 1
		ElseIf hys.velc(mynx) = 0 And tempa >= 0 Then
			m = 1
		Else
			m = 0
		End If
		Ymax = Xymax * beta : ymin = Xymin * beta
		myr4 = f_r4(myv3, pr4, k0, r4r)

		' MyRatio compares the displacement at the reversal index with the extreme of the same
		' sign, capped at 1 below, and scales myF1 the way ratio scales F1 elsewhere.
		If (Nupn <> 0) And Xymax <> 0 And Xymin <> 0 Then
			If hys.disp(Nupn) >= 0 Then
				Dim temp As Single = hys.disp(Nupn)
				MyRatio = temp / Xymax
			Else
				Dim temp As Single = hys.disp(Nupn)
				MyRatio = temp / Xymin
			End If
		Else
			MyRatio = 1
		End If
		If MyRatio > 1 Then MyRatio = 1
		myF1 = f_F1r(myv3, F1m, DF1a, DF1b, pF1, F1r, MyRatio)
		intersect = find_intersect(k0, F0, r1, xu, r2, xu1, p1, Fur, myF1)
		up2n = 2 : found = 0
		' The first nonzero displacement from index 2 decides which side's target is widened to at
		' least the backbone point where the force equals myF1.
		While ((up2n <= mynx) And (found <> 1))
			If hys.disp(up2n) > 0 Then
				ymin = IIf(-intersect < ymin, -intersect, ymin)
				found = 1
			ElseIf hys.disp(up2n) < 0 Then
				Ymax = IIf(intersect > Ymax, intersect, Ymax)
				found = 1
			Else
				up2n = up2n + 1
			End If
		End While
		tempx = Me.Path1(Ymax, k0, F0, r1, xu, r2, xu1, p1, Fur)
		tempy = -Me.Path1(Math.Abs(ymin), k0, F0, r1, xu, r2, xu1, p1, Fur)
		If m = 1 And hys.disp(mynx) >= 0 Then  'loading
			If hys.disp(mynx) >= Ymax Then  'loading in progress
				CurrentK1_superold = Me.Path1v(hys.disp(mynx), k0, F0, r1, xu, r2, xu1, p1, Fur) 'dP/dx is the stiffness
			Else  'reload (the first)
				CurrentK1_superold = Functv(hys.disp(mynx), hys.disp(mynx - 1), hys.forc(mynx - 1), hys.stif(mynx - 1), Ymax, tempx)
			End If
		End If
		If m = 1 And hys.disp(mynx) < 0 Then  'unloading
			If hys.disp(mynx) <= ymin Then  'unloading in progress
				CurrentK1_superold = Me.Path1v(Math.Abs(hys.disp(mynx)), k0, F0, r1, xu, r2, xu1, p1, Fur)
			Else  'unload (the first)
				CurrentK1_superold = Functv(-hys.disp(mynx), -hys.disp(mynx - 1), -hys.forc(mynx - 1), hys.stif(mynx - 1), Math.Abs(ymin), Math.Abs(tempy))
			End If
		End If
		If m = 0 And hys.disp(mynx) > 0 Then
			CurrentK1_superold = Functv(hys.disp(mynx), 0, -myF1, myr4 * k0, hys.disp(mynx), hys.forc(mynx))
		End If
		If m = 0 And hys.disp(mynx) <= 0 Then
			CurrentK1_superold = Functv(Math.Abs(hys.disp(mynx)), 0, -myF1, myr4 * k0, Math.Abs(hys.disp(mynx)), -hys.forc(mynx))
		End If
	End Function
	''' <summary>
	''' Derivative of Path1 taken segment by segment: the product rule on the first segment, the
	''' constant k0*r2 on the second, and p1 times the exponential offset on the third. The slope
	''' can jump at xu and at xu1.
	''' </summary>
	Private Function Path1v(ByRef xx As Single, ByRef k0 As Single, ByRef F0 As Single, ByRef r1 As Single, ByRef xu As Single, ByRef r2 As Single, ByRef xu1 As Single, ByRef p1 As Single, ByRef Fur As Single) As Single
		'primary curve function path 1, dV/dx=stiffness
		Dim cFur, tmp1, ans As Single
		If (xx <= xu) Then ans = (r1 * k0 * (1 - Math.Exp(-k0 * xx / F0))) + (F0 + k0 * r1 * xx) * k0 / F0 * Math.Exp(-k0 * xx / F0)
		cFur = (F0 + k0 * r1 * xu) * (1 - Math.Exp(-k0 * xu / F0))
		If (xx > xu) And (xx <= xu1) Then ans = k0 * r2
		tmp1 = cFur + (xu1 - xu) * k0 * r2
		If (xx > xu1) Then ans = (p1 * (tmp1 - Fur)) * Math.Exp(p1 * (xx - xu1))
		Path1v = ans
	End Function
	''' <summary>
	''' Backbone force for a nonnegative displacement: (F0 + k0*r1*x)(1 - exp(-k0*x/F0)) up to xu,
	''' then a line of slope k0*r2 up to xu1, then an exponential from the xu1 value toward Fur.
	''' cFur and tmp1 carry the forces at xu and xu1 so that the pieces join. For F0 = 10, k0 = 100,
	''' r1 = 0.01 and x = 0.1 this gives about 6.38. Callers mirror it as -Path1(-x).
	''' </summary>
	Private Function Path1(ByRef xx As Single, ByRef k0 As Single, ByRef F0 As Single, ByRef r1 As Single, ByRef xu As Single, ByRef r2 As Single, ByRef xu1 As Single, ByRef p1 As Single, ByRef Fur As Single) As Single
		'-----16 points primary curve function path 1-----
		Dim cFur, tmp1, ans As Single
		If xx <= xu Then ans = (F0 + k0 * r1 * xx) * (1 - System.Math.Exp(-k0 * xx / F0))
		cFur = (F0 + k0 * r1 * xu) * (1 - Math.Exp(-k0 * xu / F0))
		If (xx > xu) And (xx <= xu1) Then ans = cFur + (xx - xu) * k0 * r2
		tmp1 = cFur + (xu1 - xu) * k0 * r2
		If xx > xu1 Then ans = ((tmp1 - Fur) * Math.Exp((p1 * (xx - xu1)))) + Fur
		Path1 = ans
	End Function
	''' <summary>
	''' Fits y = a*x^4 + b*x + c through (x1,y1) and (x2,y2) with slope myv1 at x1; the denominator
	''' of a is what makes the slope at x1 equal myv1. When the secant slope is not above myv1, or a
	''' or b comes out zero, it uses the straight line through the two points instead. With x1 = 0,
	''' y1 = 1, myv1 = 2, x2 = 1 and y2 = 5: a = 2, b = 2, c = 1, so x = 0.5 gives 2.125.
	''' </summary>
	Private Function Funct(ByVal x As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal myv1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
		Dim a As Single
		Dim b As Single
		Dim c As Single
		Dim func As Single
		Dim m2a As Byte
		Dim myv2 As Single
		m2a = 0 : myv2 = myv1
		If (y2 - y1) / (x2 - x1) <= myv2 Then m2a = 1
		'Fit function parameters
		If (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4) - 4 * System.Math.Pow(x1, 3) * (x2 - x1) <> 0) And (m2a = 0) Then a = (y2 - y1 - myv2 * (x2 - x1)) / (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4) - 4 * System.Math.Pow(x1, 3) * (x2 - x1)) Else a = 0
		If ((x2 - x1) <> 0) And (m2a = 0) Then b = (y2 - y1 - a * (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4))) / (x2 - x1) Else b = 0
		c = y1 - a * System.Math.Pow(x1, 4) - b * x1

		If ((a <> 0) And (b <> 0) And (m2a = 0)) Then func = a * System.Math.Pow(x, 4) + b * x + c Else func = (y2 - y1) / (x2 - x1) * (x - x1) + y1
		Funct = func
	End Function
	''' <summary>
	''' Returns the slope 4*a*x^3 + b of the same fit as Funct. When x2 equals x1 it returns myv1,
	''' and in the straight-line case it returns the smaller of myv1 and the secant slope. The Funct
	''' example at x = 0.5 gives 3.
	''' </summary>
	Private Function Functv(ByVal x As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal myv1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
		Dim a As Single
		Dim b As Single
		Dim c As Single
		Dim func As Single
		Dim m2a As Byte
		Dim myv2 As Single
		myv2 = myv1
		If x2 = x1 Then
			func = myv2
		Else
			m2a = 0
			If (y2 - y1) / (x2 - x1) <= myv2 Then m2a = 1
			If (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4) - 4 * System.Math.Pow(x1, 3) * (x2 - x1) <> 0) And (m2a = 0) Then a = (y2 - y1 - myv2 * (x2 - x1)) / (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4) - 4 * System.Math.Pow(x1, 3) * (x2 - x1)) Else a = 0
			If ((x2 - x1) <> 0) And (m2a = 0) Then b = (y2 - y1 - a * (System.Math.Pow(x2, 4) - System.Math.Pow(x1, 4))) / (x2 - x1) Else b = 0
			c = y1 - a * System.Math.Pow(x1, 4) - b * x1
			If ((a <> 0) And (b <> 0) And (m2a = 0)) Then
				func = 4 * a * System.Math.Pow(x, 3) + b
			Else
				func = IIf(myv2 < (y2 - y1) / (x2 - x1), myv2, (y2 - y1) / (x2 - x1))
			End If
		End If
		Functv = func
	End Function

	''' <summary>
	''' Bisects displacement over 0 to xu for the point where Path1 equals Y, treating Path1 as
	''' rising there. It stops once the bracket is narrower than 0.005 and returns the last
	''' midpoint; for xu = 1 that takes eight halvings, down to 0.0039. A Y above Path1(xu) drives
	''' the result toward xu, and a Y at or below 0 drives it toward 0.
	''' </summary>
	Private Function find_intersect(ByVal k0 As Single, ByVal F0 As Single, ByVal r1 As Single, ByVal xu As Single, ByVal r2 As Single, ByVal xu1 As Single, ByVal p1 As Single, ByVal Fur As Single, ByVal Y As Single) As Single
		Dim difference As Double
		Dim p1path1 As Single
		Dim temp As Object
		Dim mymist As Object
		difference = 1
		Dim iterate As Integer
		mymist = xu
		Dim minpath As Object = 0
		iterate = 0
		While (difference >= 0.005 And iterate <= 50)
			p1path1 = (minpath + mymist) / 2 'x midpoint between max or min
			temp = Path1(p1path1, k0, F0, r1, xu, r2, xu1, p1, Fur) 'y at the current midpoint
			If temp > Y Then
				mymist = p1path1 'midpoint becomes a new max search value
			Else
				minpath = p1path1 'midpoint becomes new min search value
			End If
			difference = Math.Abs(minpath - mymist)
			iterate = iterate + 1
		End While
		' This branch is reached only when xu is so large that 51 halvings leave a bracket of at
		' least 0.005; it then returns 2*Y/k0.
		If iterate > 50 Then
			find_intersect = Y / k0 * 2
		Else
			find_intersect = p1path1
		End If
	End Function

	''' <summary>
	''' Gives F1 as a function of the half range D. It rises linearly from 0 to F1m*ratio at DF1a,
	''' stays there until DF1b, then follows (F1m - F1r)*exp(pF1*(D - DF1b))*ratio + F1r, which
	''' equals F1m at DF1b when ratio is 1. For F1m = 10, DF1a = 2, D = 1 and ratio 1 it gives 5.
	''' </summary>
	Private Function f_F1r(ByVal D As Single, ByVal F1m As Single, ByVal DF1a As Single, ByVal DF1b As Single, ByVal pF1 As Single, ByVal F1r As Single, ByVal ratio As Single) As Single
		Dim temp As Single
		If D <= DF1a Then temp = D * F1m / DF1a * ratio
		If (D > DF1a) And (D < DF1b) Then temp = F1m * ratio
		If D >= DF1b Then temp = ((F1m - F1r) * System.Math.Exp(pF1 * (D - DF1b))) * ratio + F1r
		f_F1r = temp
	End Function
	''' <summary>
	''' Start-slope factor that moves from its D = 0 value toward r4r as D grows when pr4 is
	''' negative; callers multiply it by k0.
	''' </summary>
	Private Function f_r4(ByVal D As Single, ByVal pr4 As Single, ByVal k0 As Single, ByVal r4r As Single) As Single
		Dim temp As Single
		temp = ((k0 - r4r) * Math.Exp(pr4 * D)) / k0 + r4r
		f_r4 = temp
	End Function
	''' <summary>
	''' Scans from LBound, so arrays need not start at 0, but they need at least one element.
	''' </summary>
	Private Function MaxSingle(ByRef x() As Single) As Single
		Dim i As Integer
		Dim y As Single
		y = x(LBound(x))


		For i = LBound(x) + 1 To UBound(x)
			y = IIf(y > x(i), y, x(i))
		Next
		MaxSingle = y
	End Function
	Private Function MinSingle(ByRef x() As Single) As Single
		Dim i As Integer
		Dim y As Single
		y = x(LBound(x))
		For i = LBound(x) + 1 To UBound(x)
			y = IIf(y < x(i), y, x(i))
		Next
		MinSingle = y
	End Function


	'Basic outline is that it
	'determines which branch of the path function the force is
	'applied from
	Private Sub Spring_Updateold(ByVal x As Single, ByVal v As Single) 'not currently used
		' Explicit step: the force is the previous force plus the previous stiffness times the
		' displacement change. A velocity sign flip then records an unload point and new targets,
		' and the signs of CuV and CuX choose the stiffness for the next step.
		Dim MyEcurve As Single
		PaK = CuK : PaX = CuX : PaF = CuF : PaV = CuV
		CuX = x 'set var to what is input...
		' A zero velocity keeps the previous CuV, so the sign tests below still see a direction.
		If v <> 0 Then CuV = v
		CuF = PaF + PaK * (CuX - PaX) 'Update F so that newF=oldF +stiffness*change in x (stiffness based on last x)


		MyEcurve = Me.Path1(Math.Abs(CuX), k0, F0, r1, xu, r2, xu1, p1, Fur)
		If Fail = True Then
			CuK = 0
			CuF = 0
		Else
			'-----loading or unloading?-----
			If CuV * PaV < 0 Then

				UnloadX = CuX
				UnloadF = CuF
				maxUX = IIf(UnloadX > maxUX, UnloadX, maxUX)
				minUX = IIf(UnloadX < minUX, UnloadX, minUX)
				Txp = beta * maxUX
				Txn = beta * minUX
				' Before any positive reversal Txp is 0, so the target comes from the backbone
				' point whose force is f_F1r at half the negative extreme's size; the next line
				' mirrors this for Txn.
				If Txp = 0 Then Txp = find_intersect(k0, F0, r1, xu, r2, xu1, p1, Fur, f_F1r(-minUX / 2, F1m, DF1a, DF1b, pF1, F1r, ratio))
				If Txn = 0 Then Txn = -find_intersect(k0, F0, r1, xu, r2, xu1, p1, Fur, f_F1r(maxUX / 2, F1m, DF1a, DF1b, pF1, F1r, ratio))
				Typ = Me.Path1(Txp, k0, F0, r1, xu, r2, xu1, p1, Fur)
				Tyn = -Me.Path1(Math.Abs(Txn), k0, F0, r1, xu, r2, xu1, p1, Fur)

			End If
			'update r4,F1
			D = (maxUX - minUX) / 2
			r4 = f_r4(D, pr4, k0, r4r)
			ratio = 1
			If UnloadX > 0 And Txp <> 0 Then ratio = UnloadX / Txp
			If UnloadX < 0 And Txn <> 0 Then ratio = UnloadX / Txn
			If ratio > 1 Then ratio = 1
			F1 = f_F1r(D, F1m, DF1a, DF1b, pF1, F1r, ratio)
			'calculation of stiffness----------
			'make sure loading from opposite extreme positions behaves differently
			If CuV >= 0 And CuX >= 0 Then                      'loading from positives
				If CuX >= Txp Then
					CuK = Me.Path1v(CuX, k0, F0, r1, xu, r2, xu1, p1, Fur)
				Else
					CuK = Functv(CuX, 0, F1, r4 * k0, Txp, Typ)
				End If
			End If
			If CuV <= 0 And CuX < 0 Then                      'loading from negatives
				If CuX <= Txn Then
					CuK = Me.Path1v(Math.Abs(CuX), k0, F0, r1, xu, r2, xu1, p1, Fur)
				Else
					CuK = Functv(-CuX, 0, F1, r4 * k0, Math.Abs(Txn), Math.Abs(Tyn))
				End If
			End If
			If CuV < 0 And CuX > 0 Then                     'unload from positives
				CuK = Functv(CuX, 0, -F1, r4 * k0, PaX, PaF)
			End If
			If CuV > 0 And CuX < 0 Then                      'unload from negatives
				CuK = Functv(Math.Abs(CuX), 0, -F1, r4 * k0, Math.Abs(PaX), -PaF)
			End If
			'---------------------------------
			bug = 0
			' Beyond 1.2*Lix, a force above 1.5 times the backbone is pulled back onto it. bug
			' records which clamp fired, from 1 to 4, and a stiffness above 2*k0 is replaced by a
			' tiny value of the same sign.
			If CuX > Lix * 1.2 And CuF > 1.5 * MyEcurve Then CuF = MyEcurve : CuK = Me.Path1v(CuX, k0, F0, r1, xu, r2, xu1, p1, Fur) : bug = 1
			If CuX < -Lix * 1.2 And CuF < -1.5 * MyEcurve Then CuF = -MyEcurve : CuK = Me.Path1v(Math.Abs(CuX), k0, F0, r1, xu, r2, xu1, p1, Fur) : bug = 2
			If Math.Abs(CuF) > 1.5 * MyEcurve And Math.Abs(CuX) > xu Then CuF = Math.Sign(CuF) * MyEcurve : bug = 3
			If CuK > 2 * k0 Then CuK = 1e-006 * Math.Sign(CuK) * k0 : bug = 4
		End If
		bug = MyEcurve
		hys.updateMax(CuX, CuF, CuV, CuK)
	End Sub
	''' <summary>
	''' Order matters here. The first GotoLocation call fills the temp state for x, measured from
	''' the old CuX, and that state is committed. Only after CuX becomes x does the probe at x +
	''' v*dt run, and its temp writes are discarded when the next GotoLocation copies the committed
	''' state.
	''' </summary>
	Private Sub Spring_Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single) Implements Spring.Update
		Dim xnext, Fnext As Single
		Dim myf1 As Single
		Fnext = Me.Spring_gotolocation(x)
		maxUX = tempMaxUX : minUX = tempMinUx : UnloadX = tempUnloadX : UnloadF = tempUnloadF : Txp = tempTxp : Typ = tempTyp : Tyn = tempTyn : Txn = tempTxn : D = tempD : ratio = tempratio : F1 = tempF1 : r4 = tempr4 : stat = tempstat
		bug = stat
		CuX = x : CuF = Fnext : CuV = v
		' The stiffness is the secant to the probed point: CuF = 10 at 0.01 and 10.4 at 0.011 give
		' 400. When v or dt is zero the probe equals CuX and PaK is reused.
		xnext = CuX + CuV * dt
		myf1 = Me.Spring_gotolocation(xnext)
		If xnext <> CuX Then
			CuK = (myf1 - CuF) / (xnext - CuX)
		Else
			CuK = PaK
		End If
		hys.updateMax(CuX, CuF, CuV, CuK)
		' Adds the trapezoid area between the last two committed points: PaX = 0, PaF = 0, CuX =
		' 0.01 and CuF = 10 add 0.05. This must run before the next line overwrites the Pa fields.
		hysen = hysen + (CuX - PaX) * (CuF + PaF) / 2 'Previous energy plus the area under the F-x plot
		PaX = CuX : PaV = CuV : PaK = CuK : PaA = CuA : PaF = CuF
	End Sub
	Private Function Spring_CurrentK() As Single Implements Spring.CurrentK
		Spring_CurrentK = CuK
	End Function
	Private Function Spring_CurrentX() As Single Implements Spring.CurrentX
		Spring_CurrentX = CuX
	End Function
	Private Function Spring_CurrentV() As Single Implements Spring.CurrentV
		Spring_CurrentV = CuV
	End Function
	Private Function Spring_pastX() As Single Implements Spring.pastX
		Spring_pastX = PaX
	End Function
	Private Function Spring_PastV() As Single Implements Spring.PastV
		Spring_PastV = PaV
	End Function
	Private Function Spring_Track() As Single Implements Spring.Track
		Spring_Track = bug
	End Function
	Private Function Spring_CurrentF() As Single Implements Spring.CurrentF
		Spring_CurrentF = CuF
	End Function
	''' <summary>
	''' Builds a starting parameter vector from a measured loop. The sample with the largest |f|
	''' sets k0 to five times its secant stiffness, F0 to 0.9 of that force and xu to its
	''' displacement; the others are fixed fractions or reciprocals of these. Only p(0) to p(15) of
	''' the 40 slots are filled. A peak of 100 at 0.02 gives k0 = 25000, xu1 = 0.024 and p1 of about
	''' -83.3. If every f is zero, the first sample is used.
	''' </summary>
	Private Function Spring_HysFit(ByRef x() As Single, ByRef f() As Single) As Single() Implements Spring.HysFit
		Dim Fmax As Single = 0
		Dim i As Integer
		Dim Fmaxi As Integer
		Dim p() As Single
		For i = 0 To UBound(f)
			If Fmax < Math.Abs(f(i)) Then Fmaxi = i : Fmax = Math.Abs(f(i))
		Next
		ReDim p(39)
		p(0) = 5 * (Math.Abs(f(Fmaxi) / x(Fmaxi))) 'k0
		p(1) = 0.9 * Fmax 'F0
		p(2) = 0.01 'r1
		p(3) = Math.Abs(x(Fmaxi)) 'xu

		p(4) = -0.05 'r2
		p(5) = p(3) * 1.2 'xu1
		p(6) = -2 / p(5) 'p1, fails sometimes when this isn't set low enough
		p(7) = 0.15 * Fmax 'F1m
		p(8) = p(7) * 0.05 'F1r
		p(9) = p(3) / 2 'DF1a
		p(10) = p(5) 'DF1b
		p(11) = -1 / p(5) 'pF1
		p(12) = -1 / p(3) 'pr4
		p(13) = 0.0001 'r4r
		p(14) = 1.1 'beta
		p(15) = 0.01 * Fmax 'Fur
		Return p
	End Function
	''' <summary>
	''' Performs the same reset as SetParameter and also zeroes UnloadF.
	''' </summary>
	Private Sub Spring_Restore(ByVal p() As Single) Implements Spring.Restore
		Dim i As Integer
		k0 = p(0)
		F0 = p(1)
		r1 = p(2)
		xu = p(3)
		r2 = p(4)
		xu1 = p(5)
		p1 = p(6)
		F1m = p(7)
		F1r = p(8)
		DF1a = p(9)
		DF1b = p(10)
		pF1 = p(11)
		pr4 = p(12)
		r4r = p(13)
		beta = p(14)
		Fur = p(15)
		hys.initialize(k0)
		hysen = 0
		PaV = 0
		PaX = 0
		PaA = 0
		PaF = 0
		PaK = k0
		CuV = 0
		CuX = 0
		CuA = 0
		CuF = 0
		CuK = k0
		Fail = False
		maxUX = 0
		UnloadX = 0
		UnloadF = 0
		minUX = 0
		Txp = 0
		Typ = 0
		Tyn = 0
		Txn = 0
		D = 0
		ratio = 1
		stat = 0
		tempstat = 0
		F1 = f_F1r(D, F1m, DF1a, DF1b, pF1, F1r, 1)
		r4 = f_r4(D, pr4, k0, r4r)
		Lix = find_intersect(k0, F0, r1, xu, r2, xu1, p1, Fur, F1m)
	End Sub

	''' <summary>
	''' Looks up the force by the position of x and CuX relative to Txp and Txn rather than by stat.
	''' It writes only temp fields and sets bug to a branch code.
	''' </summary>
	Private Function Spring_gotolocationold(ByVal x As Single) As Single
		Dim Path1Func As Single
		tempMaxUX = maxUX : tempUnloadX = UnloadX : tempUnloadF = UnloadF : tempMinUx = minUX : tempTxp = Txp : tempTyp = Typ : tempTyn = Tyn : tempTxn = Txn : tempD = D : tempratio = ratio : tempF1 = F1 : tempr4 = r4
		If x = CuX Then
			bug = 0
			Spring_gotolocationold = CuF
			Exit Function
		ElseIf x >= Txp Then
			bug = 1
			Path1Func = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur) 'y on the path for the current x
			tempTxp = x
			' Once the negative side has a target and x is still below xu, the backbone force may
			' not fall below the current force.
			If Txn <> 0 And x < xu Then Path1Func = Math.Max(CuF, Path1Func)
			Spring_gotolocationold = Path1Func
			Exit Function
		ElseIf x <= Txn Then
			bug = 2
			Path1Func = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
			tempTxn = x
			If Txp <> 0 And x > -xu Then Path1Func = Math.Min(CuF, Path1Func)
			Spring_gotolocationold = Path1Func
			Exit Function
		ElseIf CuX >= Txp Then
			' Leaving a point at or beyond Txp counts as a reversal there, so the extreme, target,
			' D, ratio, F1 and r4 are rebuilt before the curve is fitted.
			tempUnloadX = CuX : tempUnloadF = CuF : tempMaxUX = Math.Max(tempUnloadX, tempMaxUX) : tempTxp = beta * tempMaxUX
			tempD = (tempMaxUX - tempMinUx) / 2
			tempratio = tempUnloadX / tempMaxUX
			tempF1 = f_F1r(tempD, F1m, DF1a, DF1b, pF1, F1r, tempratio)
			tempr4 = f_r4(tempD, pr4, k0, r4r)
			If x >= 0 Then
				Path1Func = Funct(x, 0, -tempF1, tempr4 * k0, tempUnloadX, tempUnloadF)
			Else
				Path1Func = -Funct(-x, 0, tempF1, tempr4 * k0, -Txn, -Tyn)
				If Path1Func > -tempF1 Then Path1Func = -tempF1
			End If
			bug = 3
			Spring_gotolocationold = Path1Func
			Exit Function
		ElseIf CuX <= Txn Then
			tempUnloadX = CuX : tempUnloadF = CuF : tempMinUx = Math.Min(tempUnloadX, tempMinUx) : tempTxn = beta * tempMinUx
			tempD = (tempMaxUX - tempMinUx) / 2
			tempratio = tempUnloadX / tempMinUx
			tempF1 = f_F1r(tempD, F1m, DF1a, DF1b, pF1, F1r, tempratio)
			tempr4 = f_r4(tempD, pr4, k0, r4r)
			If x <= 0 Then
				Path1Func = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempUnloadX, -tempUnloadF)
			Else
				Path1Func = Funct(x, 0, tempF1, tempr4 * k0, Txp, Typ)
				If Path1Func < tempF1 Then Path1Func = tempF1
			End If
			bug = 4
			Spring_gotolocationold = Path1Func
			Exit Function
		Else
			If CuX >= 0 Then
				If x > CuX Then
					If CuX >= PaX Then
						Path1Func = Funct(x, 0, tempF1, tempr4 * k0, Txp, Typ)
					Else
						Path1Func = Funct(x, 0, -tempF1, tempr4 * k0, Txp, Typ)
					End If
				Else
					tempUnloadX = CuX : tempUnloadF = CuF : tempMaxUX = Math.Max(tempUnloadX, tempMaxUX)
					tempTxp = beta * tempMaxUX
					tempD = (tempMaxUX - tempMinUx) / 2
					tempratio = tempUnloadX / tempMaxUX
					tempF1 = f_F1r(tempD, F1m, DF1a, DF1b, pF1, F1r, tempratio)
					tempr4 = f_r4(tempD, pr4, k0, r4r)
					If x >= 0 Then
						Path1Func = Funct(x, 0, -tempF1, tempr4 * k0, tempUnloadX, tempUnloadF)
					Else
						If x > Txn Then
							Path1Func = -Funct(-x, 0, tempF1, tempr4 * k0, -Txn, -Tyn)
						Else
							Path1Func = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						End If
						If Path1Func > -tempF1 Then Path1Func = -tempF1
					End If
				End If
				bug = tempF1
				Spring_gotolocationold = Path1Func
				Exit Function
			End If
			If CuX < 0 Then
				If x < CuX Then
					If CuX <= PaX Then
						Path1Func = -Funct(-x, 0, tempF1, tempr4 * k0, -Txn, -Tyn)
					Else
						Path1Func = -Funct(-x, 0, -tempF1, tempr4 * k0, -Txn, -Tyn)
					End If
				Else
					tempUnloadX = CuX
					tempUnloadF = CuF
					tempMinUx = Math.Min(tempUnloadX, tempMinUx)
					tempTxn = beta * tempMinUx
					tempD = (tempMaxUX - tempMinUx) / 2
					tempratio = tempUnloadX / tempMinUx
					tempF1 = f_F1r(tempD, F1m, DF1a, DF1b, pF1, F1r, tempratio)
					tempr4 = f_r4(tempD, pr4, k0, r4r)
					If x <= 0 Then
						Path1Func = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempUnloadX, -tempUnloadF)
					Else
						If x < Txp Then
							Path1Func = Funct(x, 0, tempF1, tempr4 * k0, Txp, Typ)
						Else
							Path1Func = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						End If
						If Path1Func < tempF1 Then Path1Func = tempF1
					End If
				End If
				bug = 6
				Spring_gotolocationold = Path1Func
				Exit Function
			End If
		End If
	End Function
	''' <summary>
	''' Returns the force at x without committing anything. The committed state is copied into temp
	''' fields first, and each Case computes the force and sets tempstat for Update to commit.
	''' Moving up and moving down use separate tables. Branches that begin at a reversal (up from 4
	''' or 5, down from 1 or 2) call updateTemp, which makes the current point the unload point and
	''' recomputes the targets.
	''' </summary>
	Private Function Spring_GotoLocation(ByVal x As Single) As Single Implements Spring.GotoLocation
		Dim myF1 As Single
		tempMaxUX = maxUX : tempUnloadX = UnloadX : tempUnloadF = UnloadF : tempMinUx = minUX : tempTxp = Txp : tempTyp = Typ : tempTyn = Tyn : tempTxn = Txn : tempD = D : tempratio = ratio : tempF1 = F1 : tempr4 = r4 : tempstat = stat
		' The same displacement returns the committed force and leaves tempstat equal to stat.
		If x = CuX Then
			bug = 0
			Spring_GotoLocation = CuF
			Exit Function
		ElseIf x > CuX Then
			Select Case stat 'case statement to emulate branches in path functions.
				Case 0 'primary path
					myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
					tempstat = 1
				Case 1 'primary path again
					myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
				Case 2 'unload linear path
					' Reaching the committed Txp moves onto the backbone; below it, the fitted
					' curve runs from F1 at zero to (tempTxp, tempTyp).
					If x >= Txp Then
						myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						tempstat = 1
					Else
						myF1 = Funct(x, 0, tempF1, tempr4 * k0, tempTxp, tempTyp)
					End If
				Case 3 'reload linear path
					If x >= Txp Then
						myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						tempstat = 1
					Else
						myF1 = Funct(x, 0, tempF1, tempr4 * k0, tempTxp, tempTyp)
						' Reloading along a stat 3 curve switches to the curve toward the positive
						' target.
						tempstat = 2
					End If
				Case 4 'unload from positives
					updateTemp()
					If x >= 0 Then
						If x >= Txp Then
							myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 1
						Else
							myF1 = Funct(x, 0, tempF1, tempr4 * k0, tempTxp, tempTyp)
							tempstat = 2
						End If
						' The force is kept at or above the committed F1 on the positive side: a
						' curve value of 0.5 with F1 = 2 yields 2.
						myF1 = Math.Max(myF1, F1)
					Else
						' For negative x, the mirrored curve passes through tempF1 at zero and
						' through the new unload point.
						myF1 = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempUnloadX, -tempUnloadF)
						tempstat = 6
					End If
				Case 5 'unload from negatives
					updateTemp()
					If x >= 0 Then
						If x >= Txp Then 'this takes unloading from a linear path to the primary path
							myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 1
						Else
							myF1 = Funct(x, 0, tempF1, tempr4 * k0, tempTxp, tempTyp) 'possibly unloading from tangent to linear
							tempstat = 2
						End If
						myF1 = Math.Max(myF1, F1)
					Else
						myF1 = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempUnloadX, -tempUnloadF)
						tempstat = 6
					End If
				Case 6 'reload positive
					If x >= 0 Then
						If x >= Txp Then
							myF1 = Me.Path1(x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 1
						Else
							myF1 = Funct(x, 0, tempF1, tempr4 * k0, tempTxp, tempTyp)
							tempstat = 2
						End If
						myF1 = Math.Max(myF1, F1)
					Else
						myF1 = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempUnloadX, -tempUnloadF)
					End If
			End Select
			Spring_GotoLocation = myF1
		ElseIf x < CuX Then
			Select Case stat
				Case 0
					' The first move down from the start follows the mirrored backbone.
					myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
					tempstat = 4
				Case 1 'unload negative path unload from positive path
					updateTemp()
					If x <= 0 Then
						If x <= Txn Then
							myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 4
						Else 'linear path unload from path
							' Between zero and Txn the curve toward (tempTxn, tempTyn) is used,
							' and the result is then held at -F1 or below.
							myF1 = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempTxn, -tempTyn)
							tempstat = 5
						End If
						myF1 = Math.Min(myF1, -F1)
					Else
						' For positive x, the unload curve runs from -tempF1 at zero to the new
						' unload point.
						myF1 = Funct(x, 0, -tempF1, tempr4 * k0, tempUnloadX, tempUnloadF)
						tempstat = 3
					End If
				Case 2
					updateTemp()
					If x <= 0 Then
						If x <= Txn Then
							myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 4
						Else 'linear path unload from path
							myF1 = -Funct(-x, 0, -tempF1, tempr4 * k0, -tempTxn, -tempTyn)
							tempstat = 5
						End If
						myF1 = Math.Min(myF1, -F1)
					Else
						myF1 = Funct(x, 0, -tempF1, tempr4 * k0, tempUnloadX, tempUnloadF)
						tempstat = 3
					End If
				Case 3
					If x <= 0 Then
						If x <= Txn Then
							myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
							tempstat = 4
						Else 'linear path unload from path
							myF1 = -Funct(-x, 0, tempF1, tempr4 * k0, -tempTxn, -tempTyn)
							tempstat = 5
						End If
						myF1 = Math.Min(myF1, -F1)
					Else
						myF1 = Funct(x, 0, -tempF1, tempr4 * k0, tempUnloadX, tempUnloadF)
					End If
				Case 4 'primary curve from negative primary
					myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
				Case 5
					If x <= Txn Then
						myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						tempstat = 4
					Else
						myF1 = -Funct(-x, 0, tempF1, tempr4 * k0, -tempTxn, -tempTyn)
					End If
				Case 6
					If x <= Txn Then
						myF1 = -Me.Path1(-x, k0, F0, r1, xu, r2, xu1, p1, Fur)
						tempstat = 4
					Else
						myF1 = -Funct(-x, 0, tempF1, tempr4 * k0, -tempTxn, -tempTyn)
						tempstat = 5
					End If
			End Select
			Spring_GotoLocation = myF1
		End If
	End Function
	''' <summary>
	''' Records the committed current point as the reversal, widens the extremes, and rebuilds the
	''' targets, D, ratio, F1 and r4 in the temp fields. With beta = 1.1, maxUX = 0.02, minUX =
	''' -0.02 and a reversal at 0.01: tempTxp = 0.022, tempratio = 0.5 and tempD = 0.02.
	''' </summary>
	Private Sub updateTemp()
		tempUnloadX = CuX 'assign to temp variables
		tempUnloadF = CuF
		tempMaxUX = Math.Max(tempUnloadX, tempMaxUX)
		tempMinUx = Math.Min(tempUnloadX, tempMinUx)
		tempTxp = beta * tempMaxUX
		tempTxn = beta * tempMinUx
		tempTyp = Path1(tempTxp, k0, F0, r1, xu, r2, xu1, p1, Fur)
		' tempTxn is not positive, so Path1 gets its magnitude and the result is negated.
		tempTyn = -Path1(-tempTxn, k0, F0, r1, xu, r2, xu1, p1, Fur)
		tempD = (tempMaxUX - tempMinUx) / 2
		If tempUnloadX > 0 Then
			If tempMaxUX = 0 Then
				tempratio = 1
			Else
				tempratio = tempUnloadX / tempMaxUX
			End If
		Else
			' A reversal at exactly 0 with no negative extreme leaves tempMinUx at 0, so ratio is
			' set to 1 instead of dividing by zero.
			If tempMinUx = 0 Then
				tempratio = 1
			Else
				tempratio = tempUnloadX / tempMinUx
			End If
		End If
		tempF1 = f_F1r(tempD, F1m, DF1a, DF1b, pF1, F1r, tempratio)
		tempr4 = f_r4(tempD, pr4, k0, r4r)
	End Sub
	''' <summary>
	''' Delegates to hys.resetMax; the committed path state of this class is left as it is.
	''' </summary>
	Private Sub Spring_ReSetMax() Implements Spring.ReSetMax
		hys.resetMax()
	End Sub
End Class
