' Computes two dimensionless coefficients by piecewise-linear lookup in fixed tables: the
' PaloAlfaF family takes l_su_d, s_su_d and k, and the PaloEffeE family takes eb_su_es and k. Each
' leaf function holds one curve and interpolates linearly along a single ratio between hard-coded
' breakpoints. The dispatcher functions find the two curves whose k values bracket the given k and
' blend them in proportion to where k falls in that band. PaloAlfaF adds a further blend between
' the tables of neighbouring l_su_d values, so a result comes from interpolating in s_su_d, then
' in k, then in l_su_d. Each leaf depends only on its arguments and its constants.
Partial Public Module Geo
#Region "PaloEffeE"
    ''' <summary>
    ''' One curve: 0 up to eb_su_es = 1, then rising through breakpoints 2.5, 5, 7.5, 10, 25, 50,
    ''' 75, 100, 250, 500 and 750, and 1 from 750 on. Every row computes left_value + (x - left) *
    ''' (right_value - left_value) / (right - left). Example: eb_su_es = 3.75 lies in the 2.5–5 row,
    ''' so 0.6 + 1.25 * 0.215 / 2.5 = 0.7075.
    ''' </summary>
    Private Function PaloEffeE_lsud50_K10(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.6 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.6 + (eb_su_es - 2.5) * (0.815 - 0.6) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.815 + (eb_su_es - 5) * (0.885 - 0.815) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.885 + (eb_su_es - 7.5) * (0.93 - 0.885) / (10 - 7.5)
        ' From here the tests use < rather than <=, so a value exactly on a breakpoint such as 25
        ' takes the next row. Each row starts where the previous one ends (0.95 here), so the
        ' result is the same either way.
        If eb_su_es < 25 Then Return 0.93 + (eb_su_es - 10) * (0.95 - 0.93) / (25 - 10)
        If eb_su_es < 50 Then Return 0.95 + (eb_su_es - 25) * (0.96 - 0.95) / (50 - 25)
        If eb_su_es < 75 Then Return 0.96 + (eb_su_es - 50) * (0.97 - 0.96) / (75 - 50)
        If eb_su_es < 100 Then Return 0.97 + (eb_su_es - 75) * (0.98 - 0.97) / (100 - 75)
        If eb_su_es < 250 Then Return 0.98 + (eb_su_es - 100) * (0.985 - 0.98) / (250 - 100)
        If eb_su_es < 500 Then Return 0.985 + (eb_su_es - 250) * (0.99 - 0.985) / (500 - 250)
        If eb_su_es < 750 Then Return 0.99 + (eb_su_es - 500) * (1 - 0.99) / (750 - 500)
        Return 1
    End Function
    ''' <summary>
    ''' Uses the same scheme as the K10 curve, with lower values at small ratios and one more row,
    ''' so it reaches 1 only at eb_su_es = 1000. At eb_su_es = 10 it gives 0.66, where the K10 curve
    ''' gives 0.93.
    ''' </summary>
    Private Function PaloEffeE_lsud50_K100(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.11 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.11 + (eb_su_es - 2.5) * (0.25 - 0.11) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.25 + (eb_su_es - 5) * (0.45 - 0.25) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.45 + (eb_su_es - 7.5) * (0.66 - 0.45) / (10 - 7.5)
        If eb_su_es < 25 Then Return 0.66 + (eb_su_es - 10) * (0.785 - 0.66) / (25 - 10)
        If eb_su_es < 50 Then Return 0.785 + (eb_su_es - 25) * (0.88 - 0.785) / (50 - 25)
        If eb_su_es < 75 Then Return 0.88 + (eb_su_es - 50) * (0.95 - 0.88) / (75 - 50)
        If eb_su_es < 100 Then Return 0.95 + (eb_su_es - 75) * (0.975 - 0.95) / (100 - 75)
        If eb_su_es < 250 Then Return 0.975 + (eb_su_es - 100) * (0.98 - 0.975) / (250 - 100)
        If eb_su_es < 500 Then Return 0.98 + (eb_su_es - 250) * (0.99 - 0.98) / (500 - 250)
        If eb_su_es < 750 Then Return 0.99 + (eb_su_es - 500) * (0.995 - 0.99) / (750 - 500)
        If eb_su_es < 1000 Then Return 0.995 + (eb_su_es - 750) * (1 - 0.995) / (1000 - 750)
        Return 1
    End Function
    ''' <summary>
    ''' Lowest of the three lsud50 curves: at eb_su_es = 10 it gives 0.5, and at 50 it gives 0.78.
    ''' Like the others it is 0 up to 1 and 1 from 1000 on.
    ''' </summary>
    Private Function PaloEffeE_lsud50_K1000(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.09 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.09 + (eb_su_es - 2.5) * (0.2 - 0.09) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.2 + (eb_su_es - 5) * (0.35 - 0.2) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.35 + (eb_su_es - 7.5) * (0.5 - 0.35) / (10 - 7.5)
        If eb_su_es < 25 Then Return 0.5 + (eb_su_es - 10) * (0.66 - 0.5) / (25 - 10)
        If eb_su_es < 50 Then Return 0.66 + (eb_su_es - 25) * (0.78 - 0.66) / (50 - 25)
        If eb_su_es < 75 Then Return 0.78 + (eb_su_es - 50) * (0.87 - 0.78) / (75 - 50)
        If eb_su_es < 100 Then Return 0.87 + (eb_su_es - 75) * (0.91 - 0.87) / (100 - 75)
        If eb_su_es < 250 Then Return 0.91 + (eb_su_es - 100) * (0.95 - 0.91) / (250 - 100)
        If eb_su_es < 500 Then Return 0.95 + (eb_su_es - 250) * (0.975 - 0.95) / (500 - 250)
        If eb_su_es < 750 Then Return 0.975 + (eb_su_es - 500) * (0.995 - 0.975) / (750 - 500)
        If eb_su_es < 1000 Then Return 0.995 + (eb_su_es - 750) * (1 - 0.995) / (1000 - 750)
        Return 1
    End Function
    ''' <summary>
    ''' Blends the three lsud100 curves linearly in k. Up to k = 10 only K10 is used, from 10 to 100
    ''' the result moves from K10 toward K100, and from 100 to 1000 it moves from K100 toward K1000.
    ''' From 1000 on only K1000 is used. Example: eb_su_es = 5 and k = 55 give K10 = 0.83 and K100 =
    ''' 0.42, so 0.83 + 45 * (0.42 - 0.83) / 90 = 0.625.
    ''' </summary>
    Private Function PaloEffeE_lsud100(eb_su_es As Double, k As Double) As Double
        If k <= 10 Then Return PaloEffeE_lsud100_K10(eb_su_es)
        If k <= 100 Then Return PaloEffeE_lsud100_K10(eb_su_es) + (k - 10) * (PaloEffeE_lsud100_K100(eb_su_es) - PaloEffeE_lsud100_K10(eb_su_es)) / (100 - 10)
        ' At k = 100 this line and the previous one both yield the K100 value, so the change from
        ' <= to < leaves no jump.
        If k < 1000 Then Return PaloEffeE_lsud100_K100(eb_su_es) + (k - 100) * (PaloEffeE_lsud100_K1000(eb_su_es) - PaloEffeE_lsud100_K100(eb_su_es)) / (1000 - 100)
        Return PaloEffeE_lsud100_K1000(eb_su_es)
    End Function
    ''' <summary>
    ''' K10 curve for lsud100. It runs 0 up to eb_su_es = 1 and reaches 1 at 1000, and it lies a
    ''' little above the lsud50 K10 curve at small ratios (0.635 against 0.6 at 2.5).
    ''' </summary>
    Private Function PaloEffeE_lsud100_K10(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.635 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.635 + (eb_su_es - 2.5) * (0.83 - 0.635) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.83 + (eb_su_es - 5) * (0.91 - 0.83) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.91 + (eb_su_es - 7.5) * (0.95 - 0.91) / (10 - 7.5)
        If eb_su_es < 25 Then Return 0.95 + (eb_su_es - 10) * (0.96 - 0.95) / (25 - 10)
        If eb_su_es < 50 Then Return 0.96 + (eb_su_es - 25) * (0.97 - 0.96) / (50 - 25)
        If eb_su_es < 75 Then Return 0.97 + (eb_su_es - 50) * (0.975 - 0.97) / (75 - 50)
        If eb_su_es < 100 Then Return 0.975 + (eb_su_es - 75) * (0.98 - 0.975) / (100 - 75)
        If eb_su_es < 250 Then Return 0.98 + (eb_su_es - 100) * (0.985 - 0.98) / (250 - 100)
        If eb_su_es < 500 Then Return 0.985 + (eb_su_es - 250) * (0.99 - 0.985) / (500 - 250)
        If eb_su_es < 750 Then Return 0.99 + (eb_su_es - 500) * (0.995 - 0.99) / (750 - 500)
        If eb_su_es < 1000 Then Return 0.995 + (eb_su_es - 750) * (1 - 0.995) / (1000 - 750)
        Return 1
    End Function
    ''' <summary>
    ''' Unlike the lsud50 curves it has a last row from 1000 to 5000 and reaches 1 only at 5000.
    ''' Example: eb_su_es = 3000 gives 0.985 + 2000 * 0.015 / 4000 = 0.9925.
    ''' </summary>
    Private Function PaloEffeE_lsud100_K100(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.25 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.25 + (eb_su_es - 2.5) * (0.42 - 0.25) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.42 + (eb_su_es - 5) * (0.58 - 0.42) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.58 + (eb_su_es - 7.5) * (0.71 - 0.58) / (10 - 7.5)
        If eb_su_es < 25 Then Return 0.71 + (eb_su_es - 10) * (0.82 - 0.71) / (25 - 10)
        If eb_su_es < 50 Then Return 0.82 + (eb_su_es - 25) * (0.9 - 0.82) / (50 - 25)
        If eb_su_es < 75 Then Return 0.9 + (eb_su_es - 50) * (0.95 - 0.9) / (75 - 50)
        If eb_su_es < 100 Then Return 0.95 + (eb_su_es - 75) * (0.96 - 0.95) / (100 - 75)
        If eb_su_es < 250 Then Return 0.96 + (eb_su_es - 100) * (0.965 - 0.96) / (250 - 100)
        If eb_su_es < 500 Then Return 0.965 + (eb_su_es - 250) * (0.97 - 0.965) / (500 - 250)
        If eb_su_es < 750 Then Return 0.97 + (eb_su_es - 500) * (0.975 - 0.97) / (750 - 500)
        If eb_su_es < 1000 Then Return 0.975 + (eb_su_es - 750) * (0.985 - 0.975) / (1000 - 750)
        If eb_su_es < 5000 Then Return 0.985 + (eb_su_es - 1000) * (1 - 0.985) / (5000 - 1000)
        Return 1
    End Function
    ''' <summary>
    ''' Lowest lsud100 curve, also extending to 5000. Example: eb_su_es = 50 hits the row start and
    ''' gives 0.745, and 17.5 gives 0.42 + 7.5 * 0.14 / 15 = 0.49.
    ''' </summary>
    Private Function PaloEffeE_lsud100_K1000(eb_su_es As Double) As Double
        If eb_su_es <= 1 Then Return 0
        If eb_su_es <= 2.5 Then Return 0 + (eb_su_es - 1) * (0.075 - 0) / (2.5 - 1)
        If eb_su_es <= 5 Then Return 0.075 + (eb_su_es - 2.5) * (0.2 - 0.075) / (5 - 2.5)
        If eb_su_es <= 7.5 Then Return 0.2 + (eb_su_es - 5) * (0.3 - 0.2) / (7.5 - 5)
        If eb_su_es <= 10 Then Return 0.3 + (eb_su_es - 7.5) * (0.42 - 0.3) / (10 - 7.5)
        If eb_su_es < 25 Then Return 0.42 + (eb_su_es - 10) * (0.56 - 0.42) / (25 - 10)
        If eb_su_es < 50 Then Return 0.56 + (eb_su_es - 25) * (0.745 - 0.56) / (50 - 25)
        If eb_su_es < 75 Then Return 0.745 + (eb_su_es - 50) * (0.835 - 0.745) / (75 - 50)
        If eb_su_es < 100 Then Return 0.835 + (eb_su_es - 75) * (0.91 - 0.835) / (100 - 75)
        If eb_su_es < 250 Then Return 0.91 + (eb_su_es - 100) * (0.95 - 0.91) / (250 - 100)
        If eb_su_es < 500 Then Return 0.95 + (eb_su_es - 250) * (0.96 - 0.95) / (500 - 250)
        If eb_su_es < 750 Then Return 0.96 + (eb_su_es - 500) * (0.97 - 0.96) / (750 - 500)
        If eb_su_es < 1000 Then Return 0.97 + (eb_su_es - 750) * (0.975 - 0.97) / (1000 - 750)
        If eb_su_es < 5000 Then Return 0.975 + (eb_su_es - 1000) * (1 - 0.975) / (5000 - 1000)
        Return 1
    End Function
#End Region

#Region "PaloAlfaF"
    ''' <summary>
    ''' Restituisce il valore di alfaF in base ai paramietri inseriti 
    ''' </summary>
    ''' <param name="l_su_d">[-] rapporto tra la lunghezza di infissione nel suolo data dall'indagine rispetto al diametro equivalente</param>
    Public Function PaloAlfaF(l_su_d As Double, s_su_d As Double, k As Double) As Double
        ' Picks tables by l_su_d. At or below 10 only the lsud10 table is used, up to 25 the
        ' result blends lsud10 with lsud25, up to 50 it blends lsud25 with lsud50, and below 100
        ' it blends lsud50 with lsud100; otherwise only lsud100 is used. Every table receives
        ' ssud_inf = 100 and k_inf = 100000. Example: l_su_d = 17.5, s_su_d = 0 and k = 10 give
        ' 0.68 + 7.5 * (0.72 - 0.68) / 15 = 0.70.
        If l_su_d <= 10 Then Return PaloAlfaF_lsud10(s_su_d, k, 100, 100000)
        ' Each blend row evaluates its lower table twice and its upper table once, and each
        ' evaluation runs the full k interpolation of that table.
        If l_su_d <= 25 Then Return PaloAlfaF_lsud10(s_su_d, k, 100, 100000) + (l_su_d - 10) * (PaloAlfaF_lsud25(s_su_d, k, 100, 100000) - PaloAlfaF_lsud10(s_su_d, k, 100, 100000)) / (25 - 10)
        If l_su_d <= 50 Then Return PaloAlfaF_lsud25(s_su_d, k, 100, 100000) + (l_su_d - 25) * (PaloAlfaF_lsud50(s_su_d, k, 100, 100000) - PaloAlfaF_lsud25(s_su_d, k, 100, 100000)) / (50 - 25)
        ' The test is < so that l_su_d = 100 falls to the last line. This row would also give the
        ' lsud100 value there, since (100 - 50) / 50 = 1.
        If l_su_d < 100 Then Return PaloAlfaF_lsud50(s_su_d, k, 100, 100000) + (l_su_d - 50) * (PaloAlfaF_lsud100(s_su_d, k, 100, 100000) - PaloAlfaF_lsud50(s_su_d, k, 100, 100000)) / (100 - 50)
        Return PaloAlfaF_lsud100(s_su_d, k, 100, 100000)
    End Function
    ''' <summary>
    ''' Blends five curves in k, at k = 10, 100, 500, 1000 and k_inf. Each band interpolates by the
    ''' fraction of k across it. At every s_su_d breakpoint the values of these five curves rise
    ''' with k, so for k below k_inf the result rises with k too. Example: s_su_d = 1 and k = 300
    ''' give 0.6 + 200 * (0.7 - 0.6) / 400 = 0.65.
    ''' </summary>
    Private Function PaloAlfaF_lsud10(s_su_d As Double, k As Double, ssud_inf As Double, k_inf As Double) As Double
        If k <= 10 Then Return PaloAlfaF_lsud10_k10(s_su_d, ssud_inf)
        If k <= 100 Then Return PaloAlfaF_lsud10_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaF_lsud10_k100(s_su_d, ssud_inf) - PaloAlfaF_lsud10_k10(s_su_d, ssud_inf)) / (100 - 10)
        If k <= 500 Then Return PaloAlfaF_lsud10_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaF_lsud10_k500(s_su_d, ssud_inf) - PaloAlfaF_lsud10_k100(s_su_d, ssud_inf)) / (500 - 100)
        If k <= 1000 Then Return PaloAlfaF_lsud10_k500(s_su_d, ssud_inf) + (k - 500) * (PaloAlfaF_lsud10_k1000(s_su_d, ssud_inf) - PaloAlfaF_lsud10_k500(s_su_d, ssud_inf)) / (1000 - 500)
        ' With k_inf = 100000 as passed by PaloAlfaF this band is wide: k = 50500 sits halfway. At
        ' s_su_d = 0 that gives 0.98 + 49500 * 0.02 / 99000 = 0.99.
        If k < k_inf Then Return PaloAlfaF_lsud10_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaF_lsud10_kinf(s_su_d, ssud_inf) - PaloAlfaF_lsud10_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
        Return 0
    End Function
    ''' <summary>
    ''' Curve that falls with s_su_d: 0.68 for s_su_d of 0 or less, then rows ending at 1, 2, 3, 4,
    ''' 6.6 and 20, then a straight run down to 0 at ssud_inf, and 0 from there on. If ssud_inf is
    ''' 20 or less the last row can never match, so every s_su_d above 20 returns 0 and no division
    ''' by zero happens.
    ''' </summary>
    Private Function PaloAlfaF_lsud10_k10(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.68
        If s_su_d <= 1 Then Return 0.68 + (s_su_d - 0) * (0.47 - 0.68) / (1 - 0)
        If s_su_d <= 2 Then Return 0.47 + (s_su_d - 1) * (0.31 - 0.47) / (2 - 1)
        If s_su_d <= 3 Then Return 0.31 + (s_su_d - 2) * (0.23 - 0.31) / (3 - 2)
        If s_su_d <= 4 Then Return 0.23 + (s_su_d - 3) * (0.18 - 0.23) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.18 + (s_su_d - 4) * (0.1 - 0.18) / (6.6 - 4)
        If s_su_d <= 20 Then Return 0.1 + (s_su_d - 6.6) * (0.025 - 0.1) / (20 - 6.6)
        ' Example with ssud_inf = 100: s_su_d = 60 gives 0.025 + 40 * (0 - 0.025) / 80 = 0.0125.
        If s_su_d < ssud_inf Then Return 0.025 + (s_su_d - 20) * (0 - 0.025) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' Same breakpoints as the k10 curve with higher values: 0.8 at 0, falling to 0.06 at 20. For
    ''' instance s_su_d = 5.3 gives 0.31 + 1.3 * (-0.1) / 2.6 = 0.26.
    ''' </summary>
    Private Function PaloAlfaF_lsud10_k100(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.8
        If s_su_d <= 1 Then Return 0.8 + (s_su_d - 0) * (0.6 - 0.8) / (1 - 0)
        If s_su_d <= 2 Then Return 0.6 + (s_su_d - 1) * (0.45 - 0.6) / (2 - 1)
        If s_su_d <= 3 Then Return 0.45 + (s_su_d - 2) * (0.37 - 0.45) / (3 - 2)
        If s_su_d <= 4 Then Return 0.37 + (s_su_d - 3) * (0.31 - 0.37) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.31 + (s_su_d - 4) * (0.21 - 0.31) / (6.6 - 4)
        If s_su_d <= 20 Then Return 0.21 + (s_su_d - 6.6) * (0.06 - 0.21) / (20 - 6.6)
        If s_su_d < ssud_inf Then Return 0.06 + (s_su_d - 20) * (0 - 0.06) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k500 curve: 0.95 at 0 and 0.08 at 20, with the same breakpoints and the same tail to
    ''' ssud_inf.
    ''' </summary>
    Private Function PaloAlfaF_lsud10_k500(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.95
        If s_su_d <= 1 Then Return 0.95 + (s_su_d - 0) * (0.7 - 0.95) / (1 - 0)
        If s_su_d <= 2 Then Return 0.7 + (s_su_d - 1) * (0.52 - 0.7) / (2 - 1)
        If s_su_d <= 3 Then Return 0.52 + (s_su_d - 2) * (0.44 - 0.52) / (3 - 2)
        If s_su_d <= 4 Then Return 0.44 + (s_su_d - 3) * (0.36 - 0.44) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.36 + (s_su_d - 4) * (0.24 - 0.36) / (6.6 - 4)
        If s_su_d <= 20 Then Return 0.24 + (s_su_d - 6.6) * (0.08 - 0.24) / (20 - 6.6)
        If s_su_d < ssud_inf Then Return 0.08 + (s_su_d - 20) * (0 - 0.08) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k1000 curve: 0.98 at 0 and 0.085 at 20, only slightly above the k500 curve at every
    ''' breakpoint.
    ''' </summary>
    Private Function PaloAlfaF_lsud10_k1000(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.98
        If s_su_d <= 1 Then Return 0.98 + (s_su_d - 0) * (0.73 - 0.98) / (1 - 0)
        If s_su_d <= 2 Then Return 0.73 + (s_su_d - 1) * (0.54 - 0.73) / (2 - 1)
        If s_su_d <= 3 Then Return 0.54 + (s_su_d - 2) * (0.45 - 0.54) / (3 - 2)
        If s_su_d <= 4 Then Return 0.45 + (s_su_d - 3) * (0.37 - 0.45) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.37 + (s_su_d - 4) * (0.25 - 0.37) / (6.6 - 4)
        If s_su_d <= 20 Then Return 0.25 + (s_su_d - 6.6) * (0.085 - 0.25) / (20 - 6.6)
        If s_su_d < ssud_inf Then Return 0.085 + (s_su_d - 20) * (0 - 0.085) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' Curve for k_inf: 1 at s_su_d = 0 and 0.09 at 20. At each breakpoint it is the highest of the
    ''' five lsud10 curves.
    ''' </summary>
    Private Function PaloAlfaF_lsud10_kinf(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 1
        If s_su_d <= 1 Then Return 1 + (s_su_d - 0) * (0.74 - 1) / (1 - 0)
        If s_su_d <= 2 Then Return 0.74 + (s_su_d - 1) * (0.55 - 0.74) / (2 - 1)
        If s_su_d <= 3 Then Return 0.55 + (s_su_d - 2) * (0.46 - 0.55) / (3 - 2)
        If s_su_d <= 4 Then Return 0.46 + (s_su_d - 3) * (0.38 - 0.46) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.38 + (s_su_d - 4) * (0.26 - 0.38) / (6.6 - 4)
        If s_su_d <= 20 Then Return 0.26 + (s_su_d - 6.6) * (0.09 - 0.26) / (20 - 6.6)
        If s_su_d < ssud_inf Then Return 0.09 + (s_su_d - 20) * (0 - 0.09) / (ssud_inf - 20)
        Return 0
    End Function

    ''' <summary>
    ''' Uses the same five k bands as the lsud10 blend, applied to the lsud25 curves. Here the k100
    ''' curve lies below the k10 curve for s_su_d up to 1 (0.62 against 0.72 at 0), so in that range
    ''' the result falls as k goes from 10 to 100 and rises after.
    ''' </summary>
    Private Function PaloAlfaF_lsud25(s_su_d As Double, k As Double, ssud_inf As Double, k_inf As Double) As Double
        If k <= 10 Then Return PaloAlfaF_lsud25_k10(s_su_d, ssud_inf)
        If k <= 100 Then Return PaloAlfaF_lsud25_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaF_lsud25_k100(s_su_d, ssud_inf) - PaloAlfaF_lsud25_k10(s_su_d, ssud_inf)) / (100 - 10)
        If k <= 500 Then Return PaloAlfaF_lsud25_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaF_lsud25_k500(s_su_d, ssud_inf) - PaloAlfaF_lsud25_k100(s_su_d, ssud_inf)) / (500 - 100)
        If k <= 1000 Then Return PaloAlfaF_lsud25_k500(s_su_d, ssud_inf) + (k - 500) * (PaloAlfaF_lsud25_k1000(s_su_d, ssud_inf) - PaloAlfaF_lsud25_k500(s_su_d, ssud_inf)) / (1000 - 500)
        If k < k_inf Then Return PaloAlfaF_lsud25_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaF_lsud25_kinf(s_su_d, ssud_inf) - PaloAlfaF_lsud25_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
        Return 0
    End Function
    ''' <summary>
    ''' The lsud25 curves add a breakpoint at s_su_d = 10 between 6.6 and 20. Example: s_su_d = 8.3
    ''' gives 0.14 + 1.7 * (0.08 - 0.14) / 3.4 = 0.11.
    ''' </summary>
    Private Function PaloAlfaF_lsud25_k10(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.72
        If s_su_d <= 1 Then Return 0.72 + (s_su_d - 0) * (0.52 - 0.72) / (1 - 0)
        If s_su_d <= 2 Then Return 0.52 + (s_su_d - 1) * (0.38 - 0.52) / (2 - 1)
        If s_su_d <= 3 Then Return 0.38 + (s_su_d - 2) * (0.27 - 0.38) / (3 - 2)
        If s_su_d <= 4 Then Return 0.27 + (s_su_d - 3) * (0.23 - 0.27) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.23 + (s_su_d - 4) * (0.14 - 0.23) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.14 + (s_su_d - 6.6) * (0.08 - 0.14) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.08 + (s_su_d - 10) * (0.04 - 0.08) / (20 - 10)
        ' Tail from 0.04 at 20 down to 0 at ssud_inf. With ssud_inf = 100, s_su_d = 40 gives 0.04
        ' - 20 * 0.04 / 80 = 0.03.
        If s_su_d < ssud_inf Then Return 0.04 + (s_su_d - 20) * (0 - 0.04) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k100 curve for lsud25: 0.62 at 0 and 0.1 at 20. It lies below the k10 curve up to s_su_d = 1
    ''' and above it from 2 on.
    ''' </summary>
    Private Function PaloAlfaF_lsud25_k100(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.62
        If s_su_d <= 1 Then Return 0.62 + (s_su_d - 0) * (0.5 - 0.62) / (1 - 0)
        If s_su_d <= 2 Then Return 0.5 + (s_su_d - 1) * (0.42 - 0.5) / (2 - 1)
        If s_su_d <= 3 Then Return 0.42 + (s_su_d - 2) * (0.35 - 0.42) / (3 - 2)
        If s_su_d <= 4 Then Return 0.35 + (s_su_d - 3) * (0.3 - 0.35) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.3 + (s_su_d - 4) * (0.27 - 0.3) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.27 + (s_su_d - 6.6) * (0.22 - 0.27) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.22 + (s_su_d - 10) * (0.1 - 0.22) / (20 - 10)
        If s_su_d < ssud_inf Then Return 0.1 + (s_su_d - 20) * (0 - 0.1) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k500 curve: 0.8 at 0 and 0.14 at 20. At s_su_d = 5 it gives 0.41 + 1 * (0.32 - 0.41) / 2.6,
    ''' about 0.375.
    ''' </summary>
    Private Function PaloAlfaF_lsud25_k500(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.8
        If s_su_d <= 1 Then Return 0.8 + (s_su_d - 0) * (0.65 - 0.8) / (1 - 0)
        If s_su_d <= 2 Then Return 0.65 + (s_su_d - 1) * (0.53 - 0.65) / (2 - 1)
        If s_su_d <= 3 Then Return 0.53 + (s_su_d - 2) * (0.46 - 0.53) / (3 - 2)
        If s_su_d <= 4 Then Return 0.46 + (s_su_d - 3) * (0.41 - 0.46) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.41 + (s_su_d - 4) * (0.32 - 0.41) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.32 + (s_su_d - 6.6) * (0.24 - 0.32) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.24 + (s_su_d - 10) * (0.14 - 0.24) / (20 - 10)
        If s_su_d < ssud_inf Then Return 0.14 + (s_su_d - 20) * (0 - 0.14) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k1000 curve: 0.88 at 0 and 0.16 at 20, between the k500 and kinf curves at each breakpoint.
    ''' </summary>
    Private Function PaloAlfaF_lsud25_k1000(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.88
        If s_su_d <= 1 Then Return 0.88 + (s_su_d - 0) * (0.71 - 0.88) / (1 - 0)
        If s_su_d <= 2 Then Return 0.71 + (s_su_d - 1) * (0.58 - 0.71) / (2 - 1)
        If s_su_d <= 3 Then Return 0.58 + (s_su_d - 2) * (0.49 - 0.58) / (3 - 2)
        If s_su_d <= 4 Then Return 0.49 + (s_su_d - 3) * (0.44 - 0.49) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.44 + (s_su_d - 4) * (0.35 - 0.44) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.35 + (s_su_d - 6.6) * (0.27 - 0.35) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.27 + (s_su_d - 10) * (0.16 - 0.27) / (20 - 10)
        If s_su_d < ssud_inf Then Return 0.16 + (s_su_d - 20) * (0 - 0.16) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' Curve for k_inf: 1 at 0 and 0.16 at 20. At 20 it meets the k1000 value, so blending between
    ''' those two leaves the value at 20 unchanged.
    ''' </summary>
    Private Function PaloAlfaF_lsud25_kinf(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 1
        If s_su_d <= 1 Then Return 1 + (s_su_d - 0) * (0.78 - 1) / (1 - 0)
        If s_su_d <= 2 Then Return 0.78 + (s_su_d - 1) * (0.63 - 0.78) / (2 - 1)
        If s_su_d <= 3 Then Return 0.63 + (s_su_d - 2) * (0.53 - 0.63) / (3 - 2)
        If s_su_d <= 4 Then Return 0.53 + (s_su_d - 3) * (0.47 - 0.53) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.47 + (s_su_d - 4) * (0.38 - 0.47) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.38 + (s_su_d - 6.6) * (0.3 - 0.38) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.3 + (s_su_d - 10) * (0.16 - 0.3) / (20 - 10)
        If s_su_d < ssud_inf Then Return 0.16 + (s_su_d - 20) * (0 - 0.16) / (ssud_inf - 20)
        Return 0
    End Function

    ''' <summary>
    ''' Has only four k bands: there is no k500 curve, so from 100 to 1000 the result moves straight
    ''' from k100 to k1000, and k = 550 is halfway. Below 10 only k10 is used.
    ''' </summary>
    Private Function PaloAlfaF_lsud50(s_su_d As Double, k As Double, ssud_inf As Double, k_inf As Double) As Double
        If k <= 10 Then Return PaloAlfaF_lsud50_k10(s_su_d, ssud_inf)
        If k <= 100 Then Return PaloAlfaF_lsud50_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaF_lsud50_k100(s_su_d, ssud_inf) - PaloAlfaF_lsud50_k10(s_su_d, ssud_inf)) / (100 - 10)
        If k <= 1000 Then Return PaloAlfaF_lsud50_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaF_lsud50_k1000(s_su_d, ssud_inf) - PaloAlfaF_lsud50_k100(s_su_d, ssud_inf)) / (1000 - 100)
        If k < k_inf Then Return PaloAlfaF_lsud50_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaF_lsud50_kinf(s_su_d, ssud_inf) - PaloAlfaF_lsud50_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
        Return 0
    End Function
    ''' <summary>
    ''' k10 curve for lsud50: 0.8 at 0, with breakpoints at 1, 2, 3, 4, 6.6, 10 and 20, then the
    ''' tail to ssud_inf. Example: s_su_d = 5.3 gives 0.33 + 1.3 * (0.2 - 0.33) / 2.6 = 0.265.
    ''' </summary>
    Private Function PaloAlfaF_lsud50_k10(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.8
        If s_su_d <= 1 Then Return 0.8 + (s_su_d - 0) * (0.6 - 0.8) / (1 - 0)
        If s_su_d <= 2 Then Return 0.6 + (s_su_d - 1) * (0.51 - 0.6) / (2 - 1)
        If s_su_d <= 3 Then Return 0.51 + (s_su_d - 2) * (0.4 - 0.51) / (3 - 2)
        If s_su_d <= 4 Then Return 0.4 + (s_su_d - 3) * (0.33 - 0.4) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.33 + (s_su_d - 4) * (0.2 - 0.33) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.2 + (s_su_d - 6.6) * (0.15 - 0.2) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.15 + (s_su_d - 10) * (0.08 - 0.15) / (20 - 10)
        If s_su_d < ssud_inf Then Return 0.08 + (s_su_d - 20) * (0 - 0.08) / (ssud_inf - 20)
        Return 0
    End Function
    ''' <summary>
    ''' k100 curve for lsud50: 0.7 at 0 and 0.1 at 20. It is lower than the k10 curve up to s_su_d =
    ''' 4, where both give 0.33, and higher from 6.6 on. So over that first stretch the blend from k
    ''' = 10 to 100 decreases.
    ''' </summary>
    Private Function PaloAlfaF_lsud50_k100(s_su_d As Double, ssud_inf As Double) As Double
        If s_su_d <= 0 Then Return 0.7
        If s_su_d <= 1 Then Return 0.7 + (s_su_d - 0) * (0.54 - 0.7) / (1 - 0)
        If s_su_d <= 2 Then Return 0.54 + (s_su_d - 1) * (0.42 - 0.54) / (2 - 1)
        If s_su_d <= 3 Then Return 0.42 + (s_su_d - 2) * (0.37 - 0.42) / (3 - 2)
        If s_su_d <= 4 Then Return 0.37 + (s_su_d - 3) * (0.33 - 0.37) / (4 - 3)
        If s_su_d <= 6.6 Then Return 0.33 + (s_su_d - 4) * (0.24 - 0.33) / (6.6 - 4)
        If s_su_d <= 10 Then Return 0.24 + (s_su_d - 6.6) * (0.18 - 0.24) / (10 - 6.6)
        If s_su_d <= 20 Then Return 0.18 + (s_su_d - 10) * (0.1 - 0.18) / (20 - 10)
        ' With ssud_inf = 100, s_su_d = 60 gives 0.1 - 40 * 0.1 / 80 = 0.05. From 100 on the
        ' function returns 0.
        If s_su_d < ssud_inf Then Return 0.1 + (s_su_d - 20) * (0 - 0.1) / (ssud_inf - 20)
        Return 0
    End Function
#End Region
End Module
