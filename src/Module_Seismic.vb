' Estimates spectral and peak ground acceleration values for a ground-motion record using a
' single-degree-of-freedom elastic model. Each function builds a unit-mass shear model whose
' stiffness gives natural period Tn and gives it damping Dr. It then runs a time-history analysis
' with the record, converted from g by Gravity, as base acceleration and turns the peak response
' into an acceleration in g. SaToPga and SaToPgaDebug rescale the record's peak so that its
' response would equal the target Sa, while FindSa returns the response itself.
Option Explicit On 
Module Module_Seismic

    Public Function SaToPga(ByVal Sa As Single, ByVal Tn As Single, ByVal Dr As Single, ByRef InpA() As Single, ByVal dt As Single) As Single
        '12 JOURNAL OF EARTHQUAKE AND TSUNAMI

        Dim myBld As New ModelShearbld
        Dim myShear_W As New ShearBld
        Dim Prgs As New System.Windows.Forms.ProgressBar
        Dim m, k As Single
        Dim k_Ary() As Single
        Dim Pga, RespMaxAcc, EleMassSum As Single
        Dim ADat() As Single
        Dim N_Sub As Integer, From As Integer
        Dim stiff() As Single
        Dim I As Integer, J As Integer, JJ As Integer, ampX As Single, ampY As Single
        Dim JiaBasAcc_Same As Boolean
        JiaBasAcc_Same = True  '判断加速度是否相等，为1时相等
        ReDim ADat(UBound(InpA))
        JJ = UBound(ADat)
        ' Starts at index 1 because each sample is compared with sample 0. A one-sample record
        ' therefore counts as constant.
        For I = 1 To JJ
            If InpA(0) <> InpA(I) Then JiaBasAcc_Same = False
        Next


        m = 1
        ' k = 4π²m/Tn², so the model's circular frequency is 2π/Tn. For example, Tn = 0.5 gives k
        ' ≈ 157.9.
        k = 39.47841625749904 * m / (Tn ^ 2)

        ' Only element 0 of the 40-entry parameter array is set. It holds the stiffness for
        ' element type 1.
        ReDim k_Ary(39)
        k_Ary(0) = k

        '创建质量为1, 周期为T_Num的单自由度体系
        myShear_W.initialize(1)
        myShear_W.assignMass(1, m)
        myShear_W.assignType(1, 1)
        myShear_W.assignParameter(1, k_Ary)

        '将此单自由度体系放置到建模程序里面
        myBld.Construct(myShear_W)

        ' Runs after Construct, with the damping ratio. The same order is used in every function
        ' here.
        myBld.initialize(Dr)

        '求解Pga ------------------ Start
        N_Sub = 10
        ' Substeps default to 10. For dt > 0.1 they become dt·100, so dt = 0.2 gives 20.
        If dt > 0.1 Then N_Sub = dt * 100
        Pga = 0
        ' Pga stays in g, the record's own units, while ADat holds the record scaled by Gravity
        ' for the analysis.
        For I = 0 To JJ
            Pga = Math.Max(Pga, Math.Abs(InpA(I)))
            ADat(I) = Gravity * InpA(I)
        Next
        ' A constant record skips the analysis and returns its own peak.
        If JiaBasAcc_Same = True Then
            SaToPga = Pga
            Exit Function
        End If

        ' The ProgressBar passed here is created locally and never placed on a form.
        myBld.AnalysisNB(ADat, dt, N_Sub, Prgs)

        ' The peak model result is multiplied by ω² = k/m and divided by Gravity, giving a
        ' response acceleration in g.
        RespMaxAcc = myBld.GetGlobalMaxX(0) * k / m / Gravity

        '文章表述中的SA_Ref作为β设计谱中Sa的Sa_Ref，转化成PGA_Ref
        SaToPga = Pga * Sa / RespMaxAcc

        ' Pga is scaled by Sa/RespMaxAcc, so Pga 0.3, Sa 0.5 and response 0.75 give 0.2. A zero
        ' response makes this NaN or infinite, and the unscaled Pga is returned instead.
        If Single.IsNaN(SaToPga) OrElse Single.IsInfinity(SaToPga) Then
            SaToPga = Pga
        End If

    End Function

    ''' <summary>
    ''' Same scaling as SaToPga, but the caller sets the substep count and there is no
    ''' constant-record shortcut.
    ''' </summary>
    Public Function SaToPgaDebug(ByVal Sa As Single, ByVal Tn As Single, ByVal Dr As Single, ByRef InpA() As Single, ByVal dt As Single, ByRef info As System.Windows.Forms.Label, ByVal substep As Integer) As Single
        '12 JOURNAL OF EARTHQUAKE AND TSUNAMI
        Dim myBld As New ModelShearbld
        Dim myShear_W As New ShearBld
        Dim Prgs As New System.Windows.Forms.ProgressBar
        Dim m, k As Single
        Dim k_Ary() As Single
        Dim Pga, RespMaxAcc, EleMassSum As Single
        Dim ADat() As Single
        Dim N_Sub As Integer, From As Integer
        Dim stiff() As Single
        Dim I As Integer, J As Integer, JJ As Integer, ampX As Single, ampY As Single

        ReDim ADat(UBound(InpA))
        m = 1
        k = 39.47841625749904 * m / (Tn ^ 2)

        ReDim k_Ary(39)
        k_Ary(0) = k

        '创建质量为1, 周期为T_Num的单自由度体系
        myShear_W.initialize(1)
        myShear_W.assignMass(1, m)
        myShear_W.assignType(1, 1)
        myShear_W.assignParameter(1, k_Ary)

        '将此单自由度体系放置到建模程序里面
        myBld.Construct(myShear_W)

        myBld.initialize(Dr)

        '求解Pga ------------------ Start
        JJ = UBound(ADat)
        Pga = 0
        For I = 0 To JJ
            Pga = Math.Max(Pga, Math.Abs(InpA(I)))
            ADat(I) = Gravity * InpA(I)
        Next

        myBld.AnalysisNB(ADat, dt, substep, Prgs)

        RespMaxAcc = myBld.GetGlobalMaxX(0) * k / m / Gravity
        ' Shows m, k, the record peak and the response peak on the given label.
        info.Text = "m=" & CStr(m) & ", k=" & CStr(k) & ", maxA=" & CStr(Pga) & ", maxrespA=" & CStr(RespMaxAcc)

        '文章表述中的SA_Ref作为β设计谱中Sa的Sa_Ref，转化成PGA_Ref
        SaToPgaDebug = Pga * Sa / RespMaxAcc

        If Single.IsNaN(SaToPgaDebug) OrElse Single.IsInfinity(SaToPgaDebug) Then
            SaToPgaDebug = Pga
        End If

    End Function

    ''' <summary>
    ''' Returns the model's peak response acceleration in g for the record. For a constant record it
    ''' returns the record's peak instead.
    ''' </summary>
    Public Function FindSa(ByVal Tn As Single, ByVal Dr As Single, ByRef InpA() As Single, ByVal dt As Single) As Single

        Dim myBld As New ModelShearbld
        Dim myShear_W As New ShearBld
        Dim Prgs As New System.Windows.Forms.ProgressBar
        Dim m, k As Single
        Dim k_Ary() As Single
        Dim Pga, RespMaxAcc, EleMassSum As Single
        Dim ADat() As Single
        Dim N_Sub As Integer, From As Integer
        Dim stiff() As Single
        Dim I As Integer, J As Integer, JJ As Integer, ampX As Single, ampY As Single
        Dim JiaBasAcc_Same As Boolean
        JiaBasAcc_Same = True  '判断加速度是否相等，为1时相等
        ReDim ADat(UBound(InpA))
        JJ = UBound(ADat)
        For I = 1 To JJ
            If InpA(0) <> InpA(I) Then JiaBasAcc_Same = False
        Next

        m = 1
        k = 39.47841625749904 * m / (Tn ^ 2)

        ReDim k_Ary(39)
        k_Ary(0) = k

        '创建质量为1, 周期为T_Num的单自由度体系
        myShear_W.initialize(1)
        myShear_W.assignMass(1, m)
        myShear_W.assignType(1, 1)
        myShear_W.assignParameter(1, k_Ary)

        '将此单自由度体系放置到建模程序里面
        myBld.Construct(myShear_W)

        myBld.initialize(Dr)

        '求解Pga ------------------ Start
        N_Sub = 10
        If dt > 0.1 Then N_Sub = dt * 100

        Pga = 0
        For I = 0 To JJ
            Pga = Math.Max(Pga, Math.Abs(InpA(I)))
            ADat(I) = Gravity * InpA(I)
        Next
        If JiaBasAcc_Same = True Then
            FindSa = Pga
            Exit Function
        End If

        myBld.AnalysisNB(ADat, dt, N_Sub, Prgs)

        ' There is no NaN guard here, so a zero model result is returned as 0.
        RespMaxAcc = myBld.GetGlobalMaxX(0) * k / m / Gravity

        FindSa = RespMaxAcc

    End Function

End Module
