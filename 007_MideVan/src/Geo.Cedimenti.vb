' Computes settlement-related quantities for soils and foundations. It holds piecewise-linear Palo
' Alfa-E curves indexed by s_su_d and, for the lsud50 and lsud100 families, blended over k;
' oedometric settlement from a single coefficient or from log-stress ratios; the Burland &
' Burbidge correction factors; the Schmertmann strain-influence profile with its C1, C2 and
' modulus terms; and a soil-class mapping for the Bust & Doix formula. No module fields are
' declared, so each routine works only on its arguments and returns through its result or ByRef
' parameters. CedEdoDaIndici converts its index inputs and passes them to CedEdoDaRapporti. The
' Schmertmann depth and ordinate functions supply the values that IzSchmertmann takes.
Imports System.Math

Partial Public Module Geo

#Region "Compressione: Coefficiente di compressibilità secondaria <Palo Alfa-E>"

    ''' <summary>
    ''' Piecewise-linear lookup over s_su_d with breakpoints 0, 1, 2, 3, 4, 5, 6.6, 10 and 20. Each
    ''' branch interpolates between the tabulated values at its two ends, so adjacent branches meet
    ''' and the curve is continuous. At or below 0 it returns the first value; beyond 20 it falls
    ''' toward zero at ssud_inf, and at or past ssud_inf it returns 0. Example: s_su_d = 1.5 lies in
    ''' the 1–2 branch, giving 0.23 + 0.5 × (0.18 − 0.23) = 0.205.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k200(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud25_k200 = 0.28
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud25_k200 = 0.28 + (s_su_d - 0) * (0.23 - 0.28) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud25_k200 = 0.23 + (s_su_d - 1) * (0.18 - 0.23) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud25_k200 = 0.18 + (s_su_d - 2) * (0.15 - 0.18) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud25_k200 = 0.15 + (s_su_d - 3) * (0.13 - 0.15) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud25_k200 = 0.13 + (s_su_d - 4) * (0.12 - 0.13) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud25_k200 = 0.12 + (s_su_d - 5) * (0.08 - 0.12) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud25_k200 = 0.08 + (s_su_d - 6.6) * (0.04 - 0.08) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud25_k200 = 0.04 + (s_su_d - 10) * (0.001 - 0.04) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            ' Reached only when 20 < s_su_d < ssud_inf, so this tail exists only if ssud_inf
            ' exceeds 20; otherwise every s_su_d above 20 returns 0. Example: ssud_inf = 30 and
            ' s_su_d = 25 give 0.001 − 5 × 0.001 / 10 = 0.0005.
            PaloAlfaE_lsud25_k200 = 0.001 + (s_su_d - 20) * (0.0 - 0.001) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud25_k200 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Same breakpoints and tail rule as the k200 curve, with smaller values, from 0.15 at s_su_d =
    ''' 0 down to 0.001 at 20. Example: s_su_d = 8 lies in the 6.6–10 branch, giving 0.045 + 1.4 ×
    ''' (0.02 − 0.045) / 3.4 ≈ 0.0347.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k500(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud25_k500 = 0.15
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud25_k500 = 0.15 + (s_su_d - 0) * (0.13 - 0.15) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud25_k500 = 0.13 + (s_su_d - 1) * (0.1 - 0.13) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud25_k500 = 0.1 + (s_su_d - 2) * (0.085 - 0.1) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud25_k500 = 0.085 + (s_su_d - 3) * (0.075 - 0.085) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud25_k500 = 0.075 + (s_su_d - 4) * (0.065 - 0.075) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud25_k500 = 0.065 + (s_su_d - 5) * (0.045 - 0.065) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud25_k500 = 0.045 + (s_su_d - 6.6) * (0.02 - 0.045) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud25_k500 = 0.02 + (s_su_d - 10) * (0.001 - 0.02) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud25_k500 = 0.001 + (s_su_d - 20) * (0.0 - 0.001) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud25_k500 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Same structure again, starting at 0.09 and reaching 0.001 at s_su_d = 20. Example: s_su_d =
    ''' 4.5 gives 0.045 + 0.5 × (0.031 − 0.045) = 0.038.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud25_k1000 = 0.09
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud25_k1000 = 0.09 + (s_su_d - 0) * (0.075 - 0.09) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud25_k1000 = 0.075 + (s_su_d - 1) * (0.065 - 0.075) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud25_k1000 = 0.065 + (s_su_d - 2) * (0.055 - 0.065) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud25_k1000 = 0.055 + (s_su_d - 3) * (0.045 - 0.055) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud25_k1000 = 0.045 + (s_su_d - 4) * (0.031 - 0.045) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud25_k1000 = 0.031 + (s_su_d - 5) * (0.018 - 0.031) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud25_k1000 = 0.018 + (s_su_d - 6.6) * (0.009 - 0.018) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud25_k1000 = 0.009 + (s_su_d - 10) * (0.001 - 0.009) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud25_k1000 = 0.001 + (s_su_d - 20) * (0.0 - 0.001) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud25_k1000 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Both arguments are ignored and every call yields 0.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        PaloAlfaE_lsud25_kinf = 0.0
    End Function

    ''' <summary>
    ''' Interpolates linearly in k between curves evaluated at the same s_su_d. It uses the k10
    ''' curve up to k = 10, then the k10–k100 and k100–k1000 brackets, and from 1000 to k_inf it
    ''' blends toward the kinf curve, which is 0, so the result fades to zero. At or beyond k_inf it
    ''' returns 0. Branches call each curve more than once; the curves have no side effects.
    ''' Example: s_su_d = 0 and k = 55 give 0.72 + 45 × (0.56 − 0.72) / 90 = 0.64.
    ''' </summary>
    Private Function PaloAlfaE_lsud50(ByVal s_su_d As Double, ByVal k As Double, ByVal ssud_inf As Double, ByVal k_inf As Double) As Double
        If k <= 10 Then
            PaloAlfaE_lsud50 = PaloAlfaE_lsud50_k10(s_su_d, ssud_inf)
        ElseIf k <= 100 Then
            PaloAlfaE_lsud50 = PaloAlfaE_lsud50_k10(s_su_d, ssud_inf) + (k - 10.0) * (PaloAlfaE_lsud50_k100(s_su_d, ssud_inf) - PaloAlfaE_lsud50_k10(s_su_d, ssud_inf)) / (100.0 - 10)
        ElseIf k <= 1000 Then
            PaloAlfaE_lsud50 = PaloAlfaE_lsud50_k100(s_su_d, ssud_inf) + (k - 100.0) * (PaloAlfaE_lsud50_k1000(s_su_d, ssud_inf) - PaloAlfaE_lsud50_k100(s_su_d, ssud_inf)) / (1000.0 - 100)
        ElseIf k < k_inf Then
            ' Reached only when 1000 < k < k_inf; with k_inf at or below 1000, any k above 1000
            ' returns 0 directly. Example: k_inf = 3000 and k = 2000 give exactly half the k1000
            ' value.
            PaloAlfaE_lsud50 = PaloAlfaE_lsud50_k1000(s_su_d, ssud_inf) + (k - 1000.0) * (PaloAlfaE_lsud50_kinf(s_su_d, ssud_inf) - PaloAlfaE_lsud50_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
        Else
            PaloAlfaE_lsud50 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve the dispatcher uses at k = 10 and below, with the shared breakpoints. Its tail starts
    ''' from 0.095 at s_su_d = 20, far above the 0.001 of the lsud25 curves, so the drop to zero
    ''' toward ssud_inf is steeper. Example: s_su_d = 2.5 gives 0.5 + 0.5 × (0.42 − 0.5) = 0.46.
    ''' </summary>
    Private Function PaloAlfaE_lsud50_k10(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud50_k10 = 0.72
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud50_k10 = 0.72 + (s_su_d - 0) * (0.6 - 0.72) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud50_k10 = 0.6 + (s_su_d - 1) * (0.5 - 0.6) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud50_k10 = 0.5 + (s_su_d - 2) * (0.42 - 0.5) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud50_k10 = 0.42 + (s_su_d - 3) * (0.35 - 0.42) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud50_k10 = 0.35 + (s_su_d - 4) * (0.29 - 0.35) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud50_k10 = 0.29 + (s_su_d - 5) * (0.215 - 0.29) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud50_k10 = 0.215 + (s_su_d - 6.6) * (0.145 - 0.215) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud50_k10 = 0.145 + (s_su_d - 10) * (0.095 - 0.145) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud50_k10 = 0.095 + (s_su_d - 20) * (0.0 - 0.095) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud50_k10 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve the dispatcher uses at k = 100. Example: s_su_d = 15 gives 0.16 + 5 × (0.11 − 0.16) /
    ''' 10 = 0.135.
    ''' </summary>
    Private Function PaloAlfaE_lsud50_k100(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud50_k100 = 0.56
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud50_k100 = 0.56 + (s_su_d - 0) * (0.47 - 0.56) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud50_k100 = 0.47 + (s_su_d - 1) * (0.4 - 0.47) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud50_k100 = 0.4 + (s_su_d - 2) * (0.35 - 0.4) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud50_k100 = 0.35 + (s_su_d - 3) * (0.31 - 0.35) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud50_k100 = 0.31 + (s_su_d - 4) * (0.265 - 0.31) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud50_k100 = 0.265 + (s_su_d - 5) * (0.21 - 0.265) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud50_k100 = 0.21 + (s_su_d - 6.6) * (0.16 - 0.21) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud50_k100 = 0.16 + (s_su_d - 10) * (0.11 - 0.16) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud50_k100 = 0.11 + (s_su_d - 20) * (0.0 - 0.11) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud50_k100 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 1000 and as the starting point of the fade toward zero above it. Example:
    ''' s_su_d = 6 gives 0.1 + 1 × (0.095 − 0.1) / 1.6 ≈ 0.0969.
    ''' </summary>
    Private Function PaloAlfaE_lsud50_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud50_k1000 = 0.22
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud50_k1000 = 0.22 + (s_su_d - 0) * (0.18 - 0.22) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud50_k1000 = 0.18 + (s_su_d - 1) * (0.15 - 0.18) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud50_k1000 = 0.15 + (s_su_d - 2) * (0.125 - 0.15) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud50_k1000 = 0.125 + (s_su_d - 3) * (0.11 - 0.125) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud50_k1000 = 0.11 + (s_su_d - 4) * (0.1 - 0.11) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud50_k1000 = 0.1 + (s_su_d - 5) * (0.095 - 0.1) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud50_k1000 = 0.095 + (s_su_d - 6.6) * (0.075 - 0.095) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud50_k1000 = 0.075 + (s_su_d - 10) * (0.045 - 0.075) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud50_k1000 = 0.045 + (s_su_d - 20) * (0.0 - 0.045) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud50_k1000 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Ignores its arguments and returns 0, so the last branch of the lsud50 dispatcher blends from
    ''' the k1000 curve down to zero.
    ''' </summary>
    Private Function PaloAlfaE_lsud50_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        PaloAlfaE_lsud50_kinf = 0.0
    End Function

    ''' <summary>
    ''' Same scheme as the lsud50 dispatcher with denser k nodes: 10, 50, 100, 200, 500, 1000 and
    ''' 5000, then a fade to zero between 5000 and k_inf, and 0 beyond that. Within each bracket the
    ''' weight is (k − lower node) / (upper node − lower node). Example: s_su_d = 0 and k = 300 give
    ''' 0.59 + 100 × (0.5 − 0.59) / 300 = 0.56.
    ''' </summary>
    Private Function PaloAlfaE_lsud100(ByVal s_su_d As Double, ByVal k As Double, ByVal ssud_inf As Double, ByVal k_inf As Double) As Double
        If k <= 10 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k10(s_su_d, ssud_inf)
        ElseIf k <= 50 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k10(s_su_d, ssud_inf) + (k - 10.0) * (PaloAlfaE_lsud100_k50(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k10(s_su_d, ssud_inf)) / (50.0 - 10)
        ElseIf k <= 100 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k50(s_su_d, ssud_inf) + (k - 50.0) * (PaloAlfaE_lsud100_k100(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k50(s_su_d, ssud_inf)) / (100.0 - 50)
        ElseIf k <= 200 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k100(s_su_d, ssud_inf) + (k - 100.0) * (PaloAlfaE_lsud100_k200(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k100(s_su_d, ssud_inf)) / (200.0 - 100)
        ElseIf k <= 500 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k200(s_su_d, ssud_inf) + (k - 200.0) * (PaloAlfaE_lsud100_k500(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k200(s_su_d, ssud_inf)) / (500.0 - 200)
        ElseIf k <= 1000 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k500(s_su_d, ssud_inf) + (k - 500.0) * (PaloAlfaE_lsud100_k1000(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k500(s_su_d, ssud_inf)) / (1000.0 - 500)
        ElseIf k <= 5000 Then
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k1000(s_su_d, ssud_inf) + (k - 1000.0) * (PaloAlfaE_lsud100_k5000(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k1000(s_su_d, ssud_inf)) / (5000.0 - 1000)
        ElseIf k < k_inf Then
            ' Reached only when 5000 < k < k_inf. Because the kinf curve is 0, a k halfway between
            ' 5000 and k_inf gives half the k5000 value.
            PaloAlfaE_lsud100 = PaloAlfaE_lsud100_k5000(s_su_d, ssud_inf) + (k - 5000.0) * (PaloAlfaE_lsud100_kinf(s_su_d, ssud_inf) - PaloAlfaE_lsud100_k5000(s_su_d, ssud_inf)) / (k_inf - 5000)
        Else
            PaloAlfaE_lsud100 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 10 and below. Every lsud100 curve reaches 0.01 at s_su_d = 20, so the tail
    ''' beyond 20 is the same for any k. Example: s_su_d = 15 gives 0.19 + 5 × (0.01 − 0.19) / 10 =
    ''' 0.1.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k10(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k10 = 0.9
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k10 = 0.9 + (s_su_d - 0) * (0.67 - 0.9) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k10 = 0.67 + (s_su_d - 1) * (0.55 - 0.67) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k10 = 0.55 + (s_su_d - 2) * (0.46 - 0.55) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k10 = 0.46 + (s_su_d - 3) * (0.37 - 0.46) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k10 = 0.37 + (s_su_d - 4) * (0.3 - 0.37) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k10 = 0.3 + (s_su_d - 5) * (0.26 - 0.3) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k10 = 0.26 + (s_su_d - 6.6) * (0.19 - 0.26) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k10 = 0.19 + (s_su_d - 10) * (0.01 - 0.19) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k10 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k10 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 50. From s_su_d = 6.6 upward it has the same values as the k10 curve
    ''' (0.26, 0.19, 0.01), so interpolating in k between these two changes the result only below
    ''' 6.6. Example: s_su_d = 3.5 gives 0.41 + 0.5 × (0.35 − 0.41) = 0.38.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k50(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k50 = 0.74
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k50 = 0.74 + (s_su_d - 0) * (0.6 - 0.74) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k50 = 0.6 + (s_su_d - 1) * (0.5 - 0.6) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k50 = 0.5 + (s_su_d - 2) * (0.41 - 0.5) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k50 = 0.41 + (s_su_d - 3) * (0.35 - 0.41) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k50 = 0.35 + (s_su_d - 4) * (0.28 - 0.35) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k50 = 0.28 + (s_su_d - 5) * (0.26 - 0.28) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k50 = 0.26 + (s_su_d - 6.6) * (0.19 - 0.26) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k50 = 0.19 + (s_su_d - 10) * (0.01 - 0.19) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k50 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k50 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 100. Example: s_su_d = 1.5 gives 0.54 + 0.5 × (0.455 − 0.54) = 0.4975.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k100(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k100 = 0.67
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k100 = 0.67 + (s_su_d - 0) * (0.54 - 0.67) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k100 = 0.54 + (s_su_d - 1) * (0.455 - 0.54) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k100 = 0.455 + (s_su_d - 2) * (0.37 - 0.455) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k100 = 0.37 + (s_su_d - 3) * (0.32 - 0.37) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k100 = 0.32 + (s_su_d - 4) * (0.28 - 0.32) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k100 = 0.28 + (s_su_d - 5) * (0.25 - 0.28) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k100 = 0.25 + (s_su_d - 6.6) * (0.19 - 0.25) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k100 = 0.19 + (s_su_d - 10) * (0.01 - 0.19) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k100 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k100 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 200. Example: s_su_d = 8.3 gives 0.24 + 1.7 × (0.18 − 0.24) / 3.4 = 0.21.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k200(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k200 = 0.59
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k200 = 0.59 + (s_su_d - 0) * (0.48 - 0.59) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k200 = 0.48 + (s_su_d - 1) * (0.41 - 0.48) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k200 = 0.41 + (s_su_d - 2) * (0.35 - 0.41) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k200 = 0.35 + (s_su_d - 3) * (0.31 - 0.35) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k200 = 0.31 + (s_su_d - 4) * (0.27 - 0.31) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k200 = 0.27 + (s_su_d - 5) * (0.24 - 0.27) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k200 = 0.24 + (s_su_d - 6.6) * (0.18 - 0.24) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k200 = 0.18 + (s_su_d - 10) * (0.01 - 0.18) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k200 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k200 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 500. Example: s_su_d = 4.5 gives 0.27 + 0.5 × (0.25 − 0.27) = 0.26.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k500(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k500 = 0.5
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k500 = 0.5 + (s_su_d - 0) * (0.42 - 0.5) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k500 = 0.42 + (s_su_d - 1) * (0.355 - 0.42) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k500 = 0.355 + (s_su_d - 2) * (0.32 - 0.355) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k500 = 0.32 + (s_su_d - 3) * (0.27 - 0.32) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k500 = 0.27 + (s_su_d - 4) * (0.25 - 0.27) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k500 = 0.25 + (s_su_d - 5) * (0.23 - 0.25) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k500 = 0.23 + (s_su_d - 6.6) * (0.18 - 0.23) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k500 = 0.18 + (s_su_d - 10) * (0.01 - 0.18) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k500 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k500 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 1000. Example: s_su_d = 5.8 gives 0.23 + 0.8 × (0.2 − 0.23) / 1.6 = 0.215.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k1000 = 0.4
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k1000 = 0.4 + (s_su_d - 0) * (0.34 - 0.4) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k1000 = 0.34 + (s_su_d - 1) * (0.29 - 0.34) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k1000 = 0.29 + (s_su_d - 2) * (0.275 - 0.29) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k1000 = 0.275 + (s_su_d - 3) * (0.24 - 0.275) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k1000 = 0.24 + (s_su_d - 4) * (0.23 - 0.24) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k1000 = 0.23 + (s_su_d - 5) * (0.2 - 0.23) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k1000 = 0.2 + (s_su_d - 6.6) * (0.16 - 0.2) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k1000 = 0.16 + (s_su_d - 10) * (0.01 - 0.16) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k1000 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k1000 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Curve used at k = 5000, the last tabulated one before the fade to zero. Example: s_su_d = 1
    ''' returns the node value 0.15 from the first interpolating branch.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_k5000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        If s_su_d <= 0 Then
            PaloAlfaE_lsud100_k5000 = 0.17
        ElseIf s_su_d <= 1 Then
            PaloAlfaE_lsud100_k5000 = 0.17 + (s_su_d - 0) * (0.15 - 0.17) / (1 - 0)
        ElseIf s_su_d <= 2 Then
            PaloAlfaE_lsud100_k5000 = 0.15 + (s_su_d - 1) * (0.13 - 0.15) / (2 - 1)
        ElseIf s_su_d <= 3 Then
            PaloAlfaE_lsud100_k5000 = 0.13 + (s_su_d - 2) * (0.11 - 0.13) / (3 - 2)
        ElseIf s_su_d <= 4 Then
            PaloAlfaE_lsud100_k5000 = 0.11 + (s_su_d - 3) * (0.09 - 0.11) / (4 - 3)
        ElseIf s_su_d <= 5 Then
            PaloAlfaE_lsud100_k5000 = 0.09 + (s_su_d - 4) * (0.07 - 0.09) / (5 - 4)
        ElseIf s_su_d <= 6.6 Then
            PaloAlfaE_lsud100_k5000 = 0.07 + (s_su_d - 5) * (0.05 - 0.07) / (6.6 - 5)
        ElseIf s_su_d <= 10 Then
            PaloAlfaE_lsud100_k5000 = 0.05 + (s_su_d - 6.6) * (0.03 - 0.05) / (10.0 - 6.6)
        ElseIf s_su_d <= 20 Then
            PaloAlfaE_lsud100_k5000 = 0.03 + (s_su_d - 10) * (0.01 - 0.03) / (20.0 - 10)
        ElseIf s_su_d < ssud_inf Then
            PaloAlfaE_lsud100_k5000 = 0.01 + (s_su_d - 20) * (0.0 - 0.01) / (ssud_inf - 20)
        Else
            PaloAlfaE_lsud100_k5000 = 0.0
        End If
    End Function

    ''' <summary>
    ''' Ignores its arguments and returns 0, the target of the last blending branch of the lsud100
    ''' dispatcher.
    ''' </summary>
    Private Function PaloAlfaE_lsud100_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        PaloAlfaE_lsud100_kinf = 0.0
    End Function

#End Region

#Region "Cedimento Edometrico"

    ''' <summary>
    ''' Strain is modv times the stress increment, and settlement is that strain times the thickness
    ''' h0; both are returned through ByRef. Example: modv = 0.0001, dsig1v = 100 and h0 = 2000 give
    ''' def = 0.01 and ced = 20. Units are whatever the caller uses consistently.
    ''' </summary>
    Public Sub CedEdoDaMv(ByVal h0 As Double, ByVal dsig1v As Double, ByVal modv As Double, ByRef def As Double, ByRef ced As Double)
        def = modv * dsig1v
        ced = h0 * def
    End Sub

    ''' <summary>
    ''' Log-linear strain with a preconsolidation stress sig1vp = sig1v0 × ocr. Ratio rr applies
    ''' while the final stress stays at or below sig1vp, and cr applies when the start is already
    ''' above it. When the load crosses sig1vp, the strain is split there. sig1v0 and the final
    ''' stress must be positive, or the ratios and logarithms are not finite. A negative dsig1v with
    ''' ocr ≥ 1 takes the first branch and gives a negative strain.
    ''' </summary>
    Public Sub CedEdoDaRapporti(ByVal h0 As Double, ByVal sig1v0 As Double, ByVal dsig1v As Double, ByVal rr As Double, ByVal cr As Double, ByVal ocr As Double, ByRef def As Double, ByRef ced As Double)
        Dim sig1v As Double
        Dim sig1vp As Double

        sig1v = sig1v0 + dsig1v
        sig1vp = sig1v0 * ocr

        If sig1v <= sig1vp Then
            def = rr * Log10(sig1v / sig1v0)
        ElseIf sig1v0 < sig1vp Then
            ' Crossing case. Example: sig1v0 = 100, ocr = 2, dsig1v = 300, rr = 0.01 and cr = 0.1
            ' give 0.01 × log10(2) + 0.1 × log10(2) ≈ 0.0331.
            def = rr * Log10(sig1vp / sig1v0) + cr * Log10(sig1v / sig1vp)
        Else
            ' For a positive increment this is reached when ocr ≤ 1, so the whole increment uses
            ' cr. With ocr < 1, sig1vp lies below sig1v0 and plays no part.
            def = cr * Log10(sig1v / sig1v0)
        End If

        ced = h0 * def
    End Sub

    ''' <summary>
    ''' Divides each index by 1 + e and hands the results to CedEdoDaRapporti. The argument cr
    ''' becomes that method's rr, used up to the preconsolidation stress, and cc becomes its cr,
    ''' used above it. Example: e = 1, cr = 0.04 and cc = 0.3 give rr = 0.02 and cr0 = 0.15.
    ''' </summary>
    Public Sub CedEdoDaIndici(ByVal h0 As Double, ByVal sig1v0 As Double, ByVal dsig1v As Double, _
                              ByVal cr As Double, ByVal cc As Double, ByVal e As Double, _
                              ByVal ocr As Double, ByRef def As Double, ByRef ced As Double)
        Dim rr As Double
        Dim cr0 As Double

        rr = cr / (1 + e)
        cr0 = cc / (1 + e)

        CedEdoDaRapporti(h0, sig1v0, dsig1v, rr, cr0, ocr, def, ced)
    End Sub

#End Region

#Region "Prove penetrometriche"

    Public Function SPTCorreggiTerzaghiPeck(ByVal spt As Double) As Double
        ' Values above 15 are reduced to 15 plus half of their excess over 15. Worked example:
        ' spt = 25 gives 20. The two branches agree at 15, so the result is continuous there.
        If spt > 15 Then
            SPTCorreggiTerzaghiPeck = 15 + 0.5 * (spt - 15)
        Else
            SPTCorreggiTerzaghiPeck = spt
        End If
    End Function

#Region "Capacità portante: formula di Burland&Burbidge"

    ''' <summary>
    ''' Restituisce la quota cui calcolare la deformazione elastica, in funzione della larghezza di fondazioine.
    ''' </summary>
    ''' <param name="B">Larghezza della fondazione (espressa in millimetri).</param>
    ''' <returns>La quota cui calcolare la deformazione elastica (espressa in millimetri).</returns>
    ''' <remarks></remarks>
    Public Function ZiBurlandBurbidge(ByVal B As Double) As Double
        Dim zib As Double
        ' Uses B / 100 as the abscissa. B ≤ 100 gives 1 and B ≥ 10000 gives 34, and between them
        ' InterpolaLinLog10Log10 runs between the points (1, 1) and (100, 34), so the clamped
        ' values equal those end points. The result is scaled back by 100: B = 100 returns 100 and
        ' B = 10000 returns 3400. Zero or negative B falls in the first branch and returns 100.
        If B <= 100 Then
            zib = 1
        ElseIf B >= 10000 Then
            zib = 34
        Else
            zib = InterpolaLinLog10Log10(B / 100, 1, 1, 100, 34)
        End If
        ZiBurlandBurbidge = 100 * zib
    End Function

    ''' <summary>
    ''' Restituisce il coefficiente Ic della formula di Burlad&Burbidge per il calcolo del cedimento elastico di fondazioni superficiali su terreni incoerenti.
    ''' </summary>
    ''' <param name="N">L'indice SPT, corretto con la formula di Terzaghi&Peck.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IcBurlandBurbidge(ByVal N As Double) As Double
        ' N must be positive, since N = 0 divides by zero. Example: N = 10 gives 1.7 / 10^1.4 ≈
        ' 1.7 / 25.12 ≈ 0.0677; a larger N gives a smaller coefficient.
        IcBurlandBurbidge = 1.7 / N ^ 1.4
    End Function

    ''' <summary>
    ''' Coefficiente Fs della formula di Burland&Burbidge per il calcolo del cedimento elastico di fondazioni superficiali su terreni incoerenti.
    ''' </summary>
    ''' <param name="B">La larghezza della fondazione (in millimetri).</param>
    ''' <param name="L">La lunghezza della fondazione (in millimetri).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FsBurlandBurbidge(ByVal B As Double, ByVal L As Double) As Double
        Dim fsbb As Double

        ' With r = L / B the factor is (1.25 r / (r + 0.25))². It equals 1 at r = 1 and grows
        ' toward 1.5625 as r increases. Example: L = 2B gives (2.5 / 2.25)² ≈ 1.235. When L ≤ B,
        ' no elongation correction applies and the factor is 1.
        If L > B Then
            fsbb = (1.25 * L / B / (L / B + 0.25)) ^ 2
            If fsbb < 1 Then fsbb = 1
        Else
            fsbb = 1
        End If
        FsBurlandBurbidge = fsbb
    End Function

    ''' <summary>
    ''' Coefficiente Fh della formula di Burland&Burbidge per il calcolo del cedimento elastico di fondazioni superficiali su terreni incoerenti.
    ''' </summary>
    ''' <param name="zi">Profondità di influenza.</param>
    ''' <param name="H">Spessore dello strato su substrato rigido.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FhBurlandBurbidge(ByVal zi As Double, ByVal H As Double) As Double
        Dim fhbb As Double

        ' A correction applies only when the layer thickness H is less than the influence depth
        ' zi. With h = H / zi the factor is h (2 − h). Example: H = zi / 2 gives 0.5 × 1.5 = 0.75.
        ' At H = zi it reaches 1, matching the other branch. zi must be nonzero.
        If zi > H Then
            fhbb = H / zi * (2 - H / zi)
            If fhbb > 1 Then fhbb = 1
        Else
            fhbb = 1
        End If
        FhBurlandBurbidge = fhbb
    End Function

    ''' <summary>
    ''' Coefficiente Ft della formula di Burland&Burbidge per il calcolo del cedimento elastico di fondazioni superficiali su terreni incoerenti.
    ''' </summary>
    ''' <param name="t">Tempo (in anni).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FtBurlandBurbidge(ByVal t As Double, ByVal cicl As Boolean) As Double
        Dim ftbb As Double

        ' Below 3 years the factor is 1. From 3 onward it is 1 + alfa + beta × log10(t / 3), with
        ' alfa 0.3 and beta 0.2 when cicl is false, or 0.7 and 0.8 when it is true. At t = 3 this
        ' gives 1.3 or 1.7. Example: t = 30 gives 1.5, or 2.5 when cicl is true.
        If t < 3 Then
            ftbb = 1
        Else
            Dim alfa As Double
            Dim beta As Double

            alfa = 0.3
            beta = 0.2
            If cicl Then
                alfa = 0.7
                beta = 0.8
            End If
            ftbb = 1 + alfa + beta * Log10(t / 3)
        End If
        FtBurlandBurbidge = ftbb
    End Function

#End Region

#Region "Cedimenti: metodo di Schmertmann"

#Region "Diagramma deformazioni"

    ''' <summary>
    ''' Quota che individua il picco del diagramma delle deformazioni verticali (Metodo di Schmertmann).
    ''' </summary>
    ''' <param name="B">larghezza della fondazione (in millimetri).</param>
    ''' <param name="L">lunghezza della fondazione (in millimetri).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IzSchmertmannZImax(ByVal B As Double, ByVal L As Double) As Double
        Dim zimax As Double

        ' The peak-depth factor is 0.5 for L/B ≤ 1 and 1 for L/B ≥ 10, with InterpolaLin given
        ' those two end points in between; the factor is then multiplied by B. Example: L ≤ B and
        ' B = 2000 return 1000. B must be nonzero because L/B is evaluated first.
        If L / B <= 1 Then
            zimax = 0.5
        ElseIf L / B >= 10 Then
            zimax = 1
        Else
            zimax = InterpolaLin(L / B, 1, 0.5, 10, 1)
        End If
        IzSchmertmannZImax = zimax * B
    End Function

    ''' <summary>
    ''' Quota del limite inferiore del diagramma delle deformazioni verticali (Metodo di Schmertmann).
    ''' </summary>
    ''' <param name="B">larghezza della fondazione (in millimetri).</param>
    ''' <param name="L">lunghezza della fondazione (in millimetri).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IzSchmertmannZInul(ByVal B As Double, ByVal L As Double) As Double
        Dim zinul As Double

        ' Same clamp and interpolation on L/B as the peak depth, with factors 2 and 4, multiplied
        ' by B. Example: L/B ≥ 10 and B = 1500 return 6000.
        If L / B <= 1 Then
            zinul = 2
        ElseIf L / B >= 10 Then
            zinul = 4
        Else
            zinul = InterpolaLin(L / B, 1, 2, 10, 4)
        End If
        IzSchmertmannZInul = zinul * B
    End Function

    ''' <summary>
    ''' Ordinata alla base del diagramma delle deformazioni verticali (Metodo di Schmertmann).
    ''' </summary>
    ''' <param name="B">La larghezza della fondazione (in millimetri).</param>
    ''' <param name="L">La lunghezza della fondazione (in millimetri).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IzSchmertmannIbase(ByVal B As Double, ByVal L As Double) As Double
        Dim ib As Double

        ' Ordinate at the footing base: 0.1 for L/B ≤ 1 and 0.2 for L/B ≥ 10. Unlike the two
        ' depths, it is not scaled by B.
        If L / B <= 1 Then
            ib = 0.1
        ElseIf L / B >= 10 Then
            ib = 0.2
        Else
            ib = InterpolaLin(L / B, 1, 0.1, 10, 0.2)
        End If
        IzSchmertmannIbase = ib
    End Function

    ''' <summary>
    ''' Ordinata del picco del diagramma delle deformazioni verticali (Metodo di Schmertmann).
    ''' </summary>
    ''' <param name="B">La larghezza della fondazione (in millimetri).</param>
    ''' <param name="L">La lunghezza della fondazione (in millimetri).</param>
    ''' <param name="Dq">La differenzia q-q0 (q è il carico applicato in fondazione, q0 è la tensione efficace verticale litostatica preesistente), espressa in kPa.</param>
    ''' <param name="sig1vi">La tensione efficace verticale litostatica (in kPa) in corrispondenza della quota di fondazione.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IzSchmertmannImax(ByVal B As Double, ByVal L As Double, ByVal Dq As Double, ByVal sig1vi As Double) As Double
        ' Example: Dq = 400 and sig1vi = 100 give 0.5 + 0.1 × 2 = 0.7. sig1vi must be positive and
        ' Dq not negative, or the root is infinite or NaN.
        IzSchmertmannImax = 0.5 + 0.1 * Sqrt(Dq / sig1vi)
    End Function

    ''' <summary>
    ''' Rretituisce Iz, ovvero la deformazione verticale normalizzata al carico applicato (Metodo di Schmertmann).
    ''' </summary>
    ''' <param name="z">Quota (in millimetri).</param>
    ''' <param name="zB">Quota della base (in millimetri).</param>
    ''' <param name="ZInul">Quota del limite inferiore del diagramma delle deformazioni verticali normalizzate (in millimetri.</param>
    ''' <param name="ZImax">Quota alla quale la deformazione verticale normalizzata è massima, Imax (in millimetri.</param>
    ''' <param name="Ibase">Ordinata alla base (Iz(B)).</param>
    ''' <param name="Imax">Ordinata al picco (Iz(ZImax)).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IzSchmertmann(ByVal z As Double, ByVal zB As Double, ByVal ZInul As Double, ByVal ZImax As Double, ByVal Ibase As Double, ByVal Imax As Double) As Double
        ' prima verfica
        If z > zB Or z < zB - ZInul Then
            ' Depth increases as z decreases, so the profile spans from zB down to zB − ZInul. Any
            ' point above the base or below that limit contributes 0.
            Return 0
        End If
        ' interpolazione lineare tra Ibase e Imax
        If z > zB - ZImax Then
            ' Between the base and the peak, the end points given to InterpolaLin are (zB, Ibase)
            ' and (zB − ZImax, Imax). The exact peak depth z = zB − ZImax falls to the next
            ' branch, which starts at Imax, so both branches give the same value there. Callers
            ' must pass ZImax smaller than ZInul.
            Return InterpolaLin(z, zB, Ibase, zB - ZImax, Imax)
        End If
        ' trato lineare tra Imax e 0
        Return InterpolaLin(z, zB - ZImax, Imax, zB - ZInul, 0)
    End Function

#End Region

    ''' <summary>
    ''' Coefficiente C1 per il calcolo del cedimento secondo Schmertmann.
    ''' </summary>
    ''' <param name="Dq">Pressione delta q al piano di appoggio (in kPa)</param>
    ''' <param name="sig1v0">Pressione geostatica (in kPa)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function C1Schmertmann(ByVal Dq As Double, ByVal sig1v0 As Double) As Double
        Dim c1 As Double

        ' Computes 1 − 0.5 × sig1v0 / Dq, floored at 0.5; the floor applies whenever sig1v0
        ' exceeds Dq. Example: sig1v0 = 50 and Dq = 200 give 0.875. Dq = 0 with a positive sig1v0
        ' produces negative infinity, which the floor turns into 0.5.
        c1 = 1 - 0.5 * (sig1v0 / Dq)
        If c1 < 0.5 Then c1 = 0.5
        C1Schmertmann = c1
    End Function

    ''' <summary>
    ''' Coefficiente C2 per il calcolo del cedimento secondo Schmertmann.
    ''' </summary>
    ''' <param name="t">Tempo (in anni)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function C2Schmertmann(ByVal t As Double) As Double
        ' Non-positive times return 0. Otherwise the result is 1 + 0.2 × log10(t / 0.1): t = 0.1
        ' gives 1, t = 10 gives 1.4, and t below 0.1 gives less than 1, e.g. t = 0.01 gives 0.8.
        If t <= 0 Then
            C2Schmertmann = 0
        Else
            C2Schmertmann = 1 + 0.2 * Log10(t / 0.1)
        End If
    End Function

    ''' <summary>
    ''' Modulo di deformazione Es secondo la relazione di Schmertmann con la resistenza penetrometrica qc.
    ''' </summary>
    ''' <param name="B">Lato minore dela fondazione (in millimetri).</param>
    ''' <param name="L">Lato maggiore dela fondazione (in millimetri).</param>
    ''' <param name="qc">Resistenza alla punta in un penetrometro a punta meccanica (in kPa).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ESchmertmann(ByVal B As Double, ByVal L As Double, ByVal qc As Double) As Double
        Dim f As Double

        ' The multiplier on qc is 2.5 for L/B ≤ 1 and 3.5 for L/B ≥ 10, with InterpolaLin between
        ' those end points. Example: L ≤ B and qc = 4000 give 10000.
        If L / B <= 1 Then
            f = 2.5
        ElseIf L / B >= 10 Then
            f = 3.5
        Else
            f = InterpolaLin(L / B, 1, 2.5, 10, 3.5)
        End If
        ESchmertmann = f * qc
    End Function

#End Region

#Region "V0max: La formula Bust&Doix"

    Public Function BustDoixSuoloEquivalente(ByVal sg As GeoClasseTerreno.SUSottoGruppo) As BustDoixTipoSuolo
        ' Maps each listed subgroup to an equivalent soil type, and several subgroups share one:
        ' GP, GM and GC give Ghiaia; SW and SP give SabbiaGhiaiosa; ML and MH give SabbiaFina; CL,
        ' OH and CH give Argilla. Any subgroup not listed falls to SabbiaMedia, the same type
        ' given to SC.
        Select Case sg
            Case GeoClasseTerreno.SUSottoGruppo.GW
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.GhiaiaSabbiosa
            Case GeoClasseTerreno.SUSottoGruppo.GP, _
                GeoClasseTerreno.SUSottoGruppo.GM, _
                GeoClasseTerreno.SUSottoGruppo.GC
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.Ghiaia
            Case GeoClasseTerreno.SUSottoGruppo.SW
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaGhiaiosa
            Case GeoClasseTerreno.SUSottoGruppo.SP
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaGhiaiosa
            Case GeoClasseTerreno.SUSottoGruppo.SM
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaLimosa
            Case GeoClasseTerreno.SUSottoGruppo.SC
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaMedia
            Case GeoClasseTerreno.SUSottoGruppo.OL
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.Limo
            Case GeoClasseTerreno.SUSottoGruppo.ML
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaFina
            Case GeoClasseTerreno.SUSottoGruppo.CL
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.Argilla
            Case GeoClasseTerreno.SUSottoGruppo.OH
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.Argilla
            Case GeoClasseTerreno.SUSottoGruppo.MH
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaFina
            Case GeoClasseTerreno.SUSottoGruppo.CH
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.Argilla
            Case Else
                BustDoixSuoloEquivalente = BustDoixTipoSuolo.SabbiaMedia
        End Select
    End Function


#End Region

#End Region

End Module
