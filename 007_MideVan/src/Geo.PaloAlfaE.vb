Imports System.Drawing.Imaging
Imports MideVan.MideVanBase

Partial Public Module Geo

#Region "Fattore di Influenza Assestamento Edometrico alpha_e"
    ''' <summary>
    ''' Curve of the factor against s_su_d for l_su_d 50 and k 1000. It is linear between chart
    ''' nodes at s_su_d 0, 1, 2, 3, 4, 6.6, 10 and 20, then falls linearly to zero at ssud_inf.
    ''' Example: s_su_d 5 gives 0.42 + 1 × (0.34 − 0.42) / 2.6 ≈ 0.389.
    ''' </summary>
    Private Function PaloAlfaF_lsud50_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        ' The Case order sets the segment bounds. Each Case Is <= only sees values above the
        ' previous bound, so the nodes must stay in ascending order. Each segment starts at the
        ' value the previous one ends on, which keeps the curve continuous at every node.
        Select Case s_su_d
            ' Negative spacing is clamped to the value at s_su_d 0 rather than extrapolated.
            Case Is <= 0
                ' Returning 0.83 at exactly 0 matches what the next formula gives at s_su_d 0, so
                ' the clamp and the first segment meet without a jump.
                Return 0.83
            Case Is <= 1 '0
                ' Every branch has the form v0 + (s_su_d − x0) × (v1 − v0) / (x1 − x0), with the
                ' segment's two nodes written out in full. For s_su_d 0.5 this gives 0.83 + 0.5 ×
                ' (−0.2) = 0.73.
                Return 0.83 + (s_su_d - 0.0) * (0.63 - 0.83) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.63 + (s_su_d - 1.0) * (0.52 - 0.63) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.52 + (s_su_d - 2.0) * (0.45 - 0.52) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.45 + (s_su_d - 3.0) * (0.42 - 0.45) / (4.0 - 3.0)
            Case Is <= 6.6 '4
                ' This segment is 2.6 wide, against 1 for the segments before it, so its slope per
                ' unit is smaller: −0.08 / 2.6 ≈ −0.031.
                Return 0.42 + (s_su_d - 4.0) * (0.34 - 0.42) / (6.6 - 4.0)
            Case Is <= 10.0 '6.6
                Return 0.34 + (s_su_d - 6.6) * (0.28 - 0.34) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                ' At s_su_d 20 this branch gives exactly 0.18, which is the value the tail branch
                ' below starts from.
                Return 0.28 + (s_su_d - 10.0) * (0.18 - 0.28) / (20.0 - 10.0)
            ' Past the last chart node the curve reaches zero at ssud_inf. With ssud_inf 100 and
            ' s_su_d 60: 0.18 + 40 × (−0.18) / 80 = 0.09. If ssud_inf is 20 or less this Case
            ' never matches, so the division by ssud_inf − 20 is never reached with a zero
            ' divisor.
            Case Is < ssud_inf '20.0
                Return 0.18 + (s_su_d - 20.0) * (0.0 - 0.18) / (ssud_inf - 20)
            ' Reached for s_su_d at or beyond ssud_inf, and also for NaN, since NaN fails every
            ' comparison above.
            Case Else
                ' The tail above reaches zero exactly at ssud_inf, so returning 0 here keeps the
                ' curve continuous at that point as well.
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' Same node layout as the k 1000 curve, starting from 1 at s_su_d 0.
    ''' </summary>
    Private Function PaloAlfaF_lsud50_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        ' Every node value here lies above the k 1000 curve at the same s_su_d, for example 0.68
        ' against 0.52 at s_su_d 2. So this curve sits above that one over the whole charted range
        ' from 0 to 20.
        Select Case s_su_d
            Case Is <= 0
                Return 1
            Case Is <= 1 '0
                ' s_su_d 0.5 gives 1 + 0.5 × (0.83 − 1) = 0.915.
                Return 1.0 + (s_su_d - 0.0) * (0.83 - 1.0) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.83 + (s_su_d - 1.0) * (0.68 - 0.83) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.68 + (s_su_d - 2.0) * (0.6 - 0.68) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.6 + (s_su_d - 3.0) * (0.54 - 0.6) / (4.0 - 3.0)
            Case Is <= 6.6 '4
                Return 0.54 + (s_su_d - 4.0) * (0.44 - 0.54) / (6.6 - 4.0)
            Case Is <= 10.0 '6.6
                Return 0.44 + (s_su_d - 6.6) * (0.37 - 0.44) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.37 + (s_su_d - 10.0) * (0.24 - 0.37) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' The tail starts from 0.24 at s_su_d 20. With ssud_inf 100, s_su_d 40 gives 0.24
                ' + 20 × (−0.24) / 80 = 0.18.
                Return 0.24 + (s_su_d - 20.0) * (0.0 - 0.24) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' Interpolates linearly in k between the l_su_d 100 curves for k 10, 100, 500, 1000 and 5000,
    ''' and the kinf curve placed at k_inf. A k at or below 10 uses the k 10 curve unchanged.
    ''' Example: k 300 lies halfway from 100 to 500, giving the mean of those two curves at the same
    ''' s_su_d.
    ''' </summary>
    Private Function PaloAlfaF_lsud100(ByVal s_su_d As Double, ByVal k As Double, ByVal ssud_inf As Double, ByVal k_inf As Double) As Double
        ' Each bracket computes lower + (k − k0) × (upper − lower) / (k1 − k0) and calls the lower
        ' curve twice. The curve functions depend only on their arguments, so both calls return
        ' the same value. In Visual Basic, / always divides as Double, so integer literals such as
        ' (100 − 10) do not truncate.
        Select Case k
            Case Is <= 10
                ' As with s_su_d, k is clamped rather than extrapolated: any k at or below 10,
                ' negative k included, gets the k 10 curve unchanged.
                Return PaloAlfaF_lsud100_k10(s_su_d, ssud_inf)
            Case Is <= 100
                ' k 50 at s_su_d 0 gives 0.9 + 40 × (0.68 − 0.9) / 90 ≈ 0.802. At k exactly 100
                ' the formula yields the k 100 curve, so neighbouring brackets meet at their
                ' shared node.
                Return PaloAlfaF_lsud100_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaF_lsud100_k100(s_su_d, ssud_inf) - PaloAlfaF_lsud100_k10(s_su_d, ssud_inf)) / (100 - 10)
            Case Is <= 500
                Return PaloAlfaF_lsud100_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaF_lsud100_k500(s_su_d, ssud_inf) - PaloAlfaF_lsud100_k100(s_su_d, ssud_inf)) / (500 - 100)
            Case Is <= 1000
                ' At s_su_d 0 the nodes for k 10, 100, 500, 1000 and 5000 are 0.9, 0.68, 0.57, 0.6
                ' and 0.79. The result therefore falls with k up to 500 and rises after that, and
                ' the piecewise interpolation follows that shape.
                Return PaloAlfaF_lsud100_k500(s_su_d, ssud_inf) + (k - 500) * (PaloAlfaF_lsud100_k1000(s_su_d, ssud_inf) - PaloAlfaF_lsud100_k500(s_su_d, ssud_inf)) / (1000 - 500)
            Case Is <= 5000
                ' k 3000 at s_su_d 0 gives 0.6 + 2000 × (0.79 − 0.6) / 4000 = 0.695.
                Return PaloAlfaF_lsud100_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaF_lsud100_k5000(s_su_d, ssud_inf) - PaloAlfaF_lsud100_k1000(s_su_d, ssud_inf)) / (5000 - 1000)
            ' The kinf curve is treated as the value at k_inf, so above 5000 the result moves
            ' linearly from the k 5000 curve toward it.
            Case Is < k_inf
                ' If k_inf is 5000 or less, no k above 5000 is below k_inf. In that case this
                ' branch is skipped, and so is its division by k_inf − 5000.
                Return PaloAlfaF_lsud100_k5000(s_su_d, ssud_inf) + (k - 5000) * (PaloAlfaF_lsud100_kinf(s_su_d, ssud_inf) - PaloAlfaF_lsud100_k5000(s_su_d, ssud_inf)) / (k_inf - 5000)
            ' A k at or above k_inf, or NaN, returns 0 rather than the kinf curve.
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' The l_su_d 100 curves have a node at s_su_d 5 that the two l_su_d 50 curves above do not.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_k10(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        ' s_su_d 5.8 falls in the 5 to 6.6 segment: 0.32 + 0.8 × (0.26 − 0.32) / 1.6 = 0.29.
        Select Case s_su_d
            Case Is <= 0
                Return 0.9
            Case Is <= 1 '0
                Return 0.9 + (s_su_d - 0.0) * (0.71 - 0.9) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.71 + (s_su_d - 1.0) * (0.56 - 0.71) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.56 + (s_su_d - 2.0) * (0.45 - 0.56) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.45 + (s_su_d - 3.0) * (0.38 - 0.45) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.38 + (s_su_d - 4.0) * (0.32 - 0.38) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.32 + (s_su_d - 5.0) * (0.26 - 0.32) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.26 + (s_su_d - 6.6) * (0.18 - 0.26) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.18 + (s_su_d - 10.0) * (0.08 - 0.18) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' The tail here starts at 0.08. With ssud_inf 100, s_su_d 60 gives 0.08 + 40 ×
                ' (−0.08) / 80 = 0.04.
                Return 0.08 + (s_su_d - 20.0) * (0.0 - 0.08) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This is the curve PaloAlfaF_lsud100 places at k 100. Its nodes are at s_su_d 0, 1, 2, 3, 4,
    ''' 5, 6.6, 10 and 20, and its tail falls linearly to zero at ssud_inf. It starts at 0.68, below
    ''' the k 10 curve's 0.9.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_k100(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.68
            Case Is <= 1 '0
                Return 0.68 + (s_su_d - 0.0) * (0.57 - 0.68) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.57 + (s_su_d - 1.0) * (0.48 - 0.57) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.48 + (s_su_d - 2.0) * (0.4 - 0.48) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.4 + (s_su_d - 3.0) * (0.34 - 0.4) / (4.0 - 3.0)
            Case Is <= 5 '4
                ' The 4 to 5 segment drops only 0.02, from 0.34 to 0.32, less than the segments on
                ' either side; s_su_d 4.5 gives 0.33.
                Return 0.34 + (s_su_d - 4.0) * (0.32 - 0.34) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.32 + (s_su_d - 5.0) * (0.28 - 0.32) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.28 + (s_su_d - 6.6) * (0.2 - 0.28) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.2 + (s_su_d - 10.0) * (0.1 - 0.2) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' The tail starts from 0.1 at s_su_d 20, so with ssud_inf 100 it loses 0.1 / 80 =
                ' 0.00125 per unit of s_su_d.
                Return 0.1 + (s_su_d - 20.0) * (0.0 - 0.1) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve serves as the upper end of the 100 to 500 k bracket and the lower end of the 500
    ''' to 1000 bracket in PaloAlfaF_lsud100. It runs from 0.57 at s_su_d 0 to 0.16 at s_su_d 20.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_k500(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.57
            Case Is <= 1 '0
                Return 0.57 + (s_su_d - 0.0) * (0.5 - 0.57) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.5 + (s_su_d - 1.0) * (0.43 - 0.5) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.43 + (s_su_d - 2.0) * (0.38 - 0.43) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.38 + (s_su_d - 3.0) * (0.35 - 0.38) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.35 + (s_su_d - 4.0) * (0.33 - 0.35) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.33 + (s_su_d - 5.0) * (0.3 - 0.33) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                ' s_su_d 8.3 is halfway along the 6.6 to 10 segment: 0.3 + 1.7 × (−0.06) / 3.4 =
                ' 0.27.
                Return 0.3 + (s_su_d - 6.6) * (0.24 - 0.3) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.24 + (s_su_d - 10.0) * (0.16 - 0.24) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.16 + (s_su_d - 20.0) * (0.0 - 0.16) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 1000 in PaloAlfaF_lsud100, as the upper curve of the 500 to 1000
    ''' bracket and the lower curve of the 1000 to 5000 bracket. From s_su_d 10 onward its nodes
    ''' (0.28 and 0.18) and its tail are the same as in PaloAlfaF_lsud50_k1000, so the two give
    ''' identical values there.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.6
            Case Is <= 1 '0
                ' At s_su_d 0 this 0.6 is above the k 500 curve's 0.57. This node is where the
                ' family turns back upward in k.
                Return 0.6 + (s_su_d - 0.0) * (0.52 - 0.6) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.52 + (s_su_d - 1.0) * (0.46 - 0.52) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.46 + (s_su_d - 2.0) * (0.4 - 0.46) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.4 + (s_su_d - 3.0) * (0.38 - 0.4) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.38 + (s_su_d - 4.0) * (0.35 - 0.38) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.35 + (s_su_d - 5.0) * (0.32 - 0.35) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.32 + (s_su_d - 6.6) * (0.28 - 0.32) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.28 + (s_su_d - 10.0) * (0.18 - 0.28) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.18 + (s_su_d - 20.0) * (0.0 - 0.18) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve is the upper end of the 1000 to 5000 bracket and the lower end of the bracket
    ''' that runs up to k_inf. It starts at 0.79 and reaches 0.28 at s_su_d 20.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_k5000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.79
            Case Is <= 1 '0
                Return 0.79 + (s_su_d - 0.0) * (0.68 - 0.79) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.68 + (s_su_d - 1.0) * (0.59 - 0.68) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.59 + (s_su_d - 2.0) * (0.53 - 0.59) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.53 + (s_su_d - 3.0) * (0.5 - 0.53) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.5 + (s_su_d - 4.0) * (0.47 - 0.5) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.47 + (s_su_d - 5.0) * (0.44 - 0.47) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.44 + (s_su_d - 6.6) * (0.37 - 0.44) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.37 + (s_su_d - 10.0) * (0.28 - 0.37) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' The tail from 0.28: with ssud_inf 100, s_su_d 60 gives 0.28 + 40 × (−0.28) / 80
                ' = 0.14.
                Return 0.28 + (s_su_d - 20.0) * (0.0 - 0.28) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This is the only curve of the l_su_d 100 family that starts at 1, as PaloAlfaF_lsud50_kinf
    ''' does. PaloAlfaF_lsud100 places it at k_inf rather than at a finite chart k.
    ''' </summary>
    Private Function PaloAlfaF_lsud100_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 1
            Case Is <= 1 '0
                Return 1.0 + (s_su_d - 0.0) * (0.87 - 1.0) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.87 + (s_su_d - 1.0) * (0.71 - 0.87) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.71 + (s_su_d - 2.0) * (0.67 - 0.71) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.67 + (s_su_d - 3.0) * (0.6 - 0.67) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.6 + (s_su_d - 4.0) * (0.57 - 0.6) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.57 + (s_su_d - 5.0) * (0.52 - 0.57) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.52 + (s_su_d - 6.6) * (0.45 - 0.52) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.45 + (s_su_d - 10.0) * (0.33 - 0.45) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' With ssud_inf 100, s_su_d 60 gives 0.33 + 40 × (−0.33) / 80 = 0.165.
                Return 0.33 + (s_su_d - 20.0) * (0.0 - 0.33) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function
#End Region

#Region "Fattore di Influenza Assestamento Edometrico alpha_e"
    ''' <summary>
    ''' Public entry point. Interpolates linearly in l_su_d between the curve families for 10, 25,
    ''' 50 and 100, with ssud_inf fixed at 100 and k_inf at 100000 for every family. Example: l_su_d
    ''' 17.5 is halfway from 10 to 25, so the result is the mean of the l_su_d 10 and l_su_d 25
    ''' values at the same s_su_d and k.
    ''' </summary>
    Public Function PaloAlfaE(ByVal l_su_d As Double, ByVal s_su_d As Double, ByVal k As Double) As Double
        ' Each bracket calls its lower family function twice and the upper one once, passing the
        ' same s_su_d and k to all three calls. The interpolation therefore runs entirely in
        ' l_su_d once the family values are known.
        Select Case l_su_d
            ' An l_su_d below 10 is clamped to the l_su_d 10 family instead of being extrapolated.
            Case Is <= 10
                ' Passing ssud_inf 100 means every curve's tail runs from s_su_d 20 to 100 and
                ' returns 0 from 100 on. Passing k_inf 100000 means any k from 1000 (5000 in the
                ' l_su_d 100 family) up to 100000 blends toward that family's kinf curve.
                Return PaloAlfaE_lsud10(s_su_d, k, 100, 100000)
            Case Is <= 25
                ' l_su_d 17.5 at s_su_d 0 and k 10 gives 0.56 + 7.5 × (0.7 − 0.56) / 15 = 0.63. At
                ' l_su_d exactly 25 this yields the l_su_d 25 value, so it meets the next bracket
                ' without a step.
                Return PaloAlfaE_lsud10(s_su_d, k, 100, 100000) + (l_su_d - 10) * (PaloAlfaE_lsud25(s_su_d, k, 100, 100000) - PaloAlfaE_lsud10(s_su_d, k, 100, 100000)) / (25 - 10)
            Case Is <= 50
                ' l_su_d 37.5 lies halfway from 25 to 50 and gives the mean of the l_su_d 25 and
                ' l_su_d 50 results at the same s_su_d and k.
                Return PaloAlfaE_lsud25(s_su_d, k, 100, 100000) + (l_su_d - 25) * (PaloAlfaE_lsud50(s_su_d, k, 100, 100000) - PaloAlfaE_lsud25(s_su_d, k, 100, 100000)) / (50 - 25)
            ' Strict < here, so exactly 100 goes to Case Else, which returns the same l_su_d 100
            ' value the interpolation would give.
            Case Is < 100
                ' l_su_d 75 gives the mean of the l_su_d 50 and l_su_d 100 results. l_su_d 99.9
                ' gives a value very close to the l_su_d 100 family, which Case Else returns from
                ' 100 on.
                Return PaloAlfaE_lsud50(s_su_d, k, 100, 100000) + (l_su_d - 50) * (PaloAlfaE_lsud100(s_su_d, k, 100, 100000) - PaloAlfaE_lsud50(s_su_d, k, 100, 100000)) / (100 - 50)
            ' An l_su_d of 100 or more is clamped to the l_su_d 100 family. NaN also lands here,
            ' because it fails every comparison above.
            Case Else
                Return PaloAlfaE_lsud100(s_su_d, k, 100, 100000)
        End Select
    End Function

    ''' <summary>
    ''' Interpolates linearly in k between the l_su_d 10 curves for k 10, 50, 100, 200, 500 and
    ''' 1000, and the kinf curve at k_inf. Example: k 30 at s_su_d 0 gives 0.56 + 20 × (0.285 −
    ''' 0.56) / 40 ≈ 0.4225.
    ''' </summary>
    Private Function PaloAlfaE_lsud10(ByVal s_su_d As Double, ByVal k As Double, ByVal ssud_inf As Double, ByVal k_inf As Double) As Double
        ' The scheme matches PaloAlfaF_lsud100, but here the finite-k nodes are 10, 50, 100, 200,
        ' 500 and 1000, and the blend toward the kinf curve begins after 1000.
        Select Case k
            Case Is <= 10
                ' Any k at or below 10, negative k included, is clamped to the k 10 curve.
                Return PaloAlfaE_lsud10_k10(s_su_d, ssud_inf)
            Case Is <= 50
                Return PaloAlfaE_lsud10_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaE_lsud10_k50(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k10(s_su_d, ssud_inf)) / (50 - 10)
            Case Is <= 100
                ' k 75 at s_su_d 0 gives 0.285 + 25 × (0.165 − 0.285) / 50 = 0.225.
                Return PaloAlfaE_lsud10_k50(s_su_d, ssud_inf) + (k - 50) * (PaloAlfaE_lsud10_k100(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k50(s_su_d, ssud_inf)) / (100 - 50)
            Case Is <= 200
                ' k 150 at s_su_d 0 gives 0.165 + 50 × (0.095 − 0.165) / 100 = 0.13.
                Return PaloAlfaE_lsud10_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaE_lsud10_k200(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k100(s_su_d, ssud_inf)) / (200 - 100)
            Case Is <= 500
                ' k 350 at s_su_d 0 gives 0.095 + 150 × (0.035 − 0.095) / 300 = 0.065.
                Return PaloAlfaE_lsud10_k200(s_su_d, ssud_inf) + (k - 200) * (PaloAlfaE_lsud10_k500(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k200(s_su_d, ssud_inf)) / (500 - 200)
            Case Is <= 1000
                ' k 750 at s_su_d 0 gives 0.035 + 250 × (0.015 − 0.035) / 500 = 0.025.
                Return PaloAlfaE_lsud10_k500(s_su_d, ssud_inf) + (k - 500) * (PaloAlfaE_lsud10_k1000(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k500(s_su_d, ssud_inf)) / (1000 - 500)
            ' The l_su_d 10 kinf curve is zero everywhere, so in this bracket the k 1000 value
            ' shrinks linearly to zero at k_inf. With k_inf 100000, k 50500 keeps half of it,
            ' which is 0.0075 at s_su_d 0.
            Case Is < k_inf
                ' If k_inf is 1000 or less, no k above 1000 is below k_inf. This branch is then
                ' skipped, so k_inf − 1000 is never used as a zero divisor.
                Return PaloAlfaE_lsud10_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaE_lsud10_kinf(s_su_d, ssud_inf) - PaloAlfaE_lsud10_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
            ' A k at or above k_inf, or NaN, returns 0, matching the zero the bracket above tends
            ' to.
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' Nodes at s_su_d 0, 1, 2, 3, 4, 5, 6.6, 10 and 20. Beyond 20 the curve falls from 0.001 to
    ''' zero at ssud_inf.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k10(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        ' s_su_d 2.5 gives 0.22 + 0.5 × (0.15 − 0.22) = 0.185.
        Select Case s_su_d
            Case Is <= 0
                Return 0.56
            Case Is <= 1 '0
                Return 0.56 + (s_su_d - 0.0) * (0.32 - 0.56) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.32 + (s_su_d - 1.0) * (0.22 - 0.32) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.22 + (s_su_d - 2.0) * (0.15 - 0.22) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.15 + (s_su_d - 3.0) * (0.1 - 0.15) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.1 + (s_su_d - 4.0) * (0.07 - 0.1) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.07 + (s_su_d - 5.0) * (0.04 - 0.07) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.04 + (s_su_d - 6.6) * (0.01 - 0.04) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                ' From 10 to 20 the value falls tenfold, from 0.01 to 0.001; s_su_d 15 gives
                ' 0.0055.
                Return 0.01 + (s_su_d - 10.0) * (0.001 - 0.01) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' With ssud_inf 100, s_su_d 60 gives 0.001 + 40 × (−0.001) / 80 = 0.0005.
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 50 in PaloAlfaE_lsud10 and starts at 0.285, about half the k 10 curve's
    ''' 0.56. From s_su_d 10 on its nodes (0.01, 0.001) and tail equal those of the k 10 curve.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k50(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.285
            Case Is <= 1 '0
                Return 0.285 + (s_su_d - 0.0) * (0.18 - 0.285) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.18 + (s_su_d - 1.0) * (0.13 - 0.18) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.13 + (s_su_d - 2.0) * (0.09 - 0.13) / (3.0 - 2.0)
            Case Is <= 4 '3
                ' s_su_d 3.5 gives 0.09 + 0.5 × (0.065 − 0.09) = 0.0775.
                Return 0.09 + (s_su_d - 3.0) * (0.065 - 0.09) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.065 + (s_su_d - 4.0) * (0.05 - 0.065) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.05 + (s_su_d - 5.0) * (0.03 - 0.05) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.03 + (s_su_d - 6.6) * (0.01 - 0.03) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.01 + (s_su_d - 10.0) * (0.001 - 0.01) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 100. From s_su_d 10 on it equals the k 10 and k 50 curves. So for
    ''' s_su_d of 10 or more, PaloAlfaE_lsud10 returns the same value, up to rounding, for any k at
    ''' or below 100.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k100(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.165
            Case Is <= 1 '0
                Return 0.165 + (s_su_d - 0.0) * (0.12 - 0.165) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.12 + (s_su_d - 1.0) * (0.085 - 0.12) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.085 + (s_su_d - 2.0) * (0.065 - 0.085) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.065 + (s_su_d - 3.0) * (0.045 - 0.065) / (4.0 - 3.0)
            Case Is <= 5 '4
                ' The 4 to 5 segment drops only 0.005, while 5 to 6.6 drops 0.02. s_su_d 5.8 gives
                ' 0.04 + 0.8 × (−0.02) / 1.6 = 0.03.
                Return 0.045 + (s_su_d - 4.0) * (0.04 - 0.045) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.04 + (s_su_d - 5.0) * (0.02 - 0.04) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.02 + (s_su_d - 6.6) * (0.01 - 0.02) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.01 + (s_su_d - 10.0) * (0.001 - 0.01) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 200. It reaches 0.0005 at s_su_d 20, half the 0.001 of the lower-k
    ''' curves, so its tail from 20 to ssud_inf is half as high.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k200(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.095
            Case Is <= 1 '0
                Return 0.095 + (s_su_d - 0.0) * (0.075 - 0.095) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.075 + (s_su_d - 1.0) * (0.055 - 0.075) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.055 + (s_su_d - 2.0) * (0.045 - 0.055) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.045 + (s_su_d - 3.0) * (0.032 - 0.045) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.032 + (s_su_d - 4.0) * (0.03 - 0.032) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.03 + (s_su_d - 5.0) * (0.02 - 0.03) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                ' s_su_d 8.3 gives 0.02 + 1.7 × (0.005 − 0.02) / 3.4 = 0.0125.
                Return 0.02 + (s_su_d - 6.6) * (0.005 - 0.02) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.005 + (s_su_d - 10.0) * (0.0005 - 0.005) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.0005 + (s_su_d - 20.0) * (0.0 - 0.0005) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve is nearly flat up to s_su_d 4, going from 0.035 to 0.03. After that it drops
    ''' faster, to 0.02 at 5 and 0.01 at 6.6.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k500(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.035
            Case Is <= 1 '0
                Return 0.035 + (s_su_d - 0.0) * (0.034 - 0.035) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.034 + (s_su_d - 1.0) * (0.033 - 0.034) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.033 + (s_su_d - 2.0) * (0.032 - 0.033) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.032 + (s_su_d - 3.0) * (0.03 - 0.032) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.03 + (s_su_d - 4.0) * (0.02 - 0.03) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.02 + (s_su_d - 5.0) * (0.01 - 0.02) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.01 + (s_su_d - 6.6) * (0.001 - 0.01) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.001 + (s_su_d - 10.0) * (0.0001 - 0.001) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' The tail starts at 0.0001. With ssud_inf 100, s_su_d 60 gives 0.00005.
                Return 0.0001 + (s_su_d - 20.0) * (0.0 - 0.0001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 1000 and is the value the bracket above 1000 in PaloAlfaE_lsud10 scales
    ''' down toward zero. From s_su_d 10 on it matches the k 500 curve (0.001, 0.0001 and the same
    ''' tail), and it is lower than that curve before 10.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_k1000(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.015
            Case Is <= 1 '0
                Return 0.015 + (s_su_d - 0.0) * (0.0145 - 0.015) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.0145 + (s_su_d - 1.0) * (0.014 - 0.0145) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.014 + (s_su_d - 2.0) * (0.013 - 0.014) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.013 + (s_su_d - 3.0) * (0.012 - 0.013) / (4.0 - 3.0)
            Case Is <= 5 '4
                ' s_su_d 4.5 gives 0.012 + 0.5 × (0.008 − 0.012) = 0.01.
                Return 0.012 + (s_su_d - 4.0) * (0.008 - 0.012) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.008 + (s_su_d - 5.0) * (0.004 - 0.008) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.004 + (s_su_d - 6.6) * (0.001 - 0.004) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.001 + (s_su_d - 10.0) * (0.0001 - 0.001) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.0001 + (s_su_d - 20.0) * (0.0 - 0.0001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' Returns zero for every input, so s_su_d and ssud_inf have no effect here.
    ''' </summary>
    Private Function PaloAlfaE_lsud10_kinf(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Return 0.0 'Valore non indicato
    End Function

    ''' <summary>
    ''' Same k brackets and the same ssud_inf and k_inf handling as PaloAlfaE_lsud10, applied to the
    ''' l_su_d 25 curves.
    ''' </summary>
    Private Function PaloAlfaE_lsud25(ByVal s_su_d As Double, ByVal k As Double, ByVal ssud_inf As Double, ByVal k_inf As Double) As Double
        ' The trailing comments on the Case lines give each bracket's lower bound. k 30 at s_su_d
        ' 0 gives 0.7 + 20 × (0.5 − 0.7) / 40 = 0.6.
        Select Case k
            Case Is <= 10 '0
                ' Any k at or below 10, negative k included, is clamped to the l_su_d 25 k 10
                ' curve.
                Return PaloAlfaE_lsud25_k10(s_su_d, ssud_inf)
            Case Is <= 50 '10
                Return PaloAlfaE_lsud25_k10(s_su_d, ssud_inf) + (k - 10) * (PaloAlfaE_lsud25_k50(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k10(s_su_d, ssud_inf)) / (50 - 10)
            Case Is <= 100 '50
                ' k 75 at s_su_d 0 gives 0.5 + 25 × (0.39 − 0.5) / 50 = 0.445.
                Return PaloAlfaE_lsud25_k50(s_su_d, ssud_inf) + (k - 50) * (PaloAlfaE_lsud25_k100(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k50(s_su_d, ssud_inf)) / (100 - 50)
            Case Is <= 200 '100
                Return PaloAlfaE_lsud25_k100(s_su_d, ssud_inf) + (k - 100) * (PaloAlfaE_lsud25_k200(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k100(s_su_d, ssud_inf)) / (200 - 100)
            Case Is <= 500
                Return PaloAlfaE_lsud25_k200(s_su_d, ssud_inf) + (k - 200) * (PaloAlfaE_lsud25_k500(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k200(s_su_d, ssud_inf)) / (500 - 200)
            Case Is <= 1000
                Return PaloAlfaE_lsud25_k500(s_su_d, ssud_inf) + (k - 500) * (PaloAlfaE_lsud25_k1000(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k500(s_su_d, ssud_inf)) / (1000 - 500)
            Case Is < k_inf
                ' With the k_inf of 100000 passed by PaloAlfaE, this bracket spans 99000 units of
                ' k. Even k 10900 moves only a tenth of the way from the k 1000 curve toward the
                ' kinf curve.
                Return PaloAlfaE_lsud25_k1000(s_su_d, ssud_inf) + (k - 1000) * (PaloAlfaE_lsud25_kinf(s_su_d, ssud_inf) - PaloAlfaE_lsud25_k1000(s_su_d, ssud_inf)) / (k_inf - 1000)
            Case Else
                ' A k at or above k_inf, or NaN, returns 0 here rather than the kinf curve value.
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' Same node layout as the l_su_d 10 curves. Example: the segment from 5 to 6.6 ends at 0.09
    ''' and the next one starts there, so s_su_d 6.6 gives 0.09 from either side.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k10(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        ' The curve starts at 0.7, above the l_su_d 10 k 10 curve's 0.56. s_su_d 0.5 gives 0.7 +
        ' 0.5 × (0.45 − 0.7) = 0.575.
        Select Case s_su_d
            Case Is <= 0
                Return 0.7
            Case Is <= 1 '0
                Return 0.7 + (s_su_d - 0.0) * (0.45 - 0.7) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.45 + (s_su_d - 1.0) * (0.35 - 0.45) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.35 + (s_su_d - 2.0) * (0.28 - 0.35) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.28 + (s_su_d - 3.0) * (0.22 - 0.28) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.22 + (s_su_d - 4.0) * (0.15 - 0.22) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.15 + (s_su_d - 5.0) * (0.09 - 0.15) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                Return 0.09 + (s_su_d - 6.6) * (0.045 - 0.09) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                ' From 10 to 20 the value falls steeply, from 0.045 to 0.001; s_su_d 15 gives
                ' 0.045 + 5 × (−0.044) / 10 = 0.023.
                Return 0.045 + (s_su_d - 10.0) * (0.001 - 0.045) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 50 for l_su_d 25 and starts at 0.5. It reaches the same 0.001 at s_su_d
    ''' 20 as the k 10 curve, so from 20 on the two tails are identical.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k50(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.5
            Case Is <= 1 '0
                Return 0.5 + (s_su_d - 0.0) * (0.37 - 0.5) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.37 + (s_su_d - 1.0) * (0.29 - 0.37) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.29 + (s_su_d - 2.0) * (0.23 - 0.29) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.23 + (s_su_d - 3.0) * (0.2 - 0.23) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.2 + (s_su_d - 4.0) * (0.16 - 0.2) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.16 + (s_su_d - 5.0) * (0.11 - 0.16) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                ' s_su_d 8.3 gives 0.11 + 1.7 × (0.06 − 0.11) / 3.4 = 0.085.
                Return 0.11 + (s_su_d - 6.6) * (0.06 - 0.11) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.06 + (s_su_d - 10.0) * (0.001 - 0.06) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function

    ''' <summary>
    ''' This curve sits at k 100 for l_su_d 25 and starts at 0.39. The k 10, k 50 and k 100 curves
    ''' of this family all end at 0.001 at s_su_d 20 and share one tail. So from s_su_d 20 on, k up
    ''' to 100 has no effect on PaloAlfaE_lsud25.
    ''' </summary>
    Private Function PaloAlfaE_lsud25_k100(ByVal s_su_d As Double, ByVal ssud_inf As Double) As Double
        Select Case s_su_d
            Case Is <= 0
                Return 0.39
            Case Is <= 1 '0
                Return 0.39 + (s_su_d - 0.0) * (0.3 - 0.39) / (1.0 - 0.0)
            Case Is <= 2 '1
                Return 0.3 + (s_su_d - 1.0) * (0.25 - 0.3) / (2.0 - 1.0)
            Case Is <= 3 '2
                Return 0.25 + (s_su_d - 2.0) * (0.2 - 0.25) / (3.0 - 2.0)
            Case Is <= 4 '3
                Return 0.2 + (s_su_d - 3.0) * (0.17 - 0.2) / (4.0 - 3.0)
            Case Is <= 5 '4
                Return 0.17 + (s_su_d - 4.0) * (0.14 - 0.17) / (5.0 - 4.0)
            Case Is <= 6.6 '5
                Return 0.14 + (s_su_d - 5.0) * (0.1 - 0.14) / (6.6 - 5.0)
            Case Is <= 10.0 '6.6
                ' s_su_d 8.3 gives 0.1 + 1.7 × (0.05 − 0.1) / 3.4 = 0.075.
                Return 0.1 + (s_su_d - 6.6) * (0.05 - 0.1) / (10.0 - 6.6)
            Case Is <= 20.0 '10.0
                Return 0.05 + (s_su_d - 10.0) * (0.001 - 0.05) / (20.0 - 10.0)
            Case Is < ssud_inf '20.0
                ' With ssud_inf 100, s_su_d 60 gives 0.001 + 40 × (−0.001) / 80 = 0.0005.
                Return 0.001 + (s_su_d - 20.0) * (0.0 - 0.001) / (ssud_inf - 20)
            Case Else
                Return 0.0 'Non dichiarato
        End Select
    End Function
#End Region

End Module
