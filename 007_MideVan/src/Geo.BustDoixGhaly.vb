Partial Public Module Geo
#Region "Formula di Bustamante Doix"
    ''' <summary>
    ''' Restituisce i parametri alpha e cVi da utilizzare nella formula di Bustamante Doix
    ''' </summary>
    ''' <param name="suolo">Tipo di Suolo</param>
    ''' <param name="irs_igu">Tecnica La tecnica costruttiva degli ancoraggi</param>
    ''' <param name="alpha0">Coefficiente moltiplicativo alpha inferiore</param>
    ''' <param name="alpha1">Coefficiente moltiplicativo alpha superiore</param>
    ''' <param name="c_Vi0">Coefficiente moltiplicativo cVi inferiore</param>
    ''' <param name="c_Vi1">Coefficiente moltiplicativo cVi superiore</param>
    ''' <remarks></remarks>
    Public Sub BustDoixAlpha(ByVal suolo As BustDoixTipoSuolo, ByVal irs_igu As BustDoixTipoIniezione, _
                           ByRef alpha0 As Double, ByRef alpha1 As Double, _
                           ByRef c_Vi0 As Double, ByRef c_Vi1 As Double)
        'inizializzazione
        alpha0 = 1 : alpha1 = 1
        ' Everything starts at 1, so a soil value not listed below gets neutral coefficients.
        c_Vi0 = 1 : c_Vi1 = 1

        'tabella Bustamante Doix

        Select Case suolo
            Case BustDoixTipoSuolo.Ghiaia
                ' Any injection type other than IRS takes the second branch. Index 0 is the
                ' lower bound and index 1 the upper bound.
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.8 : alpha1 = 1.8
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                Else
                    alpha0 = 1.3 : alpha1 = 1.4
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            Case BustDoixTipoSuolo.GhiaiaSabbiosa
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.6 : alpha1 = 1.8
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                Else
                    alpha0 = 1.2 : alpha1 = 1.4
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            Case BustDoixTipoSuolo.SabbiaGhiaiosa
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.5 : alpha1 = 1.6
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                Else
                    alpha0 = 1.2 : alpha1 = 1.3
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            ' The three sand grades share one row.
            Case BustDoixTipoSuolo.SabbiaGrossolana, BustDoixTipoSuolo.SabbiaMedia, BustDoixTipoSuolo.SabbiaFina
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.4 : alpha1 = 1.5
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            Case BustDoixTipoSuolo.SabbiaLimosa
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.4 : alpha1 = 1.5
                    c_Vi0 = 1.5 : c_Vi1 = 2
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            Case BustDoixTipoSuolo.Limo
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.4 : alpha1 = 1.6
                    c_Vi0 = 2 : c_Vi1 = 2
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 1.5 : c_Vi1 = 1.5
                End If
            Case BustDoixTipoSuolo.Argilla
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.8 : alpha1 = 2
                    c_Vi0 = 2.5 : c_Vi1 = 3
                Else
                    alpha0 = 1.2 : alpha1 = 1.2
                    c_Vi0 = 1.5 : c_Vi1 = 2
                End If
            Case BustDoixTipoSuolo.Marna
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.8 : alpha1 = 1.8
                    c_Vi0 = 1.5 : c_Vi1 = 2
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 1.5 : c_Vi1 = 2
                End If
            Case BustDoixTipoSuolo.CalcariMarnosi
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.8 : alpha1 = 1.8
                    c_Vi0 = 1 : c_Vi1 = 1
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 1 : c_Vi1 = 1
                End If
            Case BustDoixTipoSuolo.GessoAlteratoEFratturato
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.8 : alpha1 = 1.8
                    c_Vi0 = 2 : c_Vi1 = 6
                Else
                    alpha0 = 1.1 : alpha1 = 1.2
                    c_Vi0 = 2 : c_Vi1 = 6
                End If
            Case BustDoixTipoSuolo.RocciaAlterataEFratturata
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    alpha0 = 1.2 : alpha1 = 1.2
                    c_Vi0 = 1.1 : c_Vi1 = 2
                Else
                    alpha0 = 1.1 : alpha1 = 1.1
                    c_Vi0 = 1.1 : c_Vi1 = 2
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Restituisce i limiti di pressione limite per il calcolo con Bustamante-Doix
    ''' </summary>
    ''' <param name="suolo">Tipo di suolo</param>
    ''' <param name="pl0">Ritorna il limite inferiore della pressione limite</param>
    ''' <param name="pl1">Ritorna il limite superiore della pressione limite</param>
    ''' <remarks></remarks>
    Public Sub BustDoixLimitiPl(ByVal suolo As BustDoixTipoSuolo, ByRef pl0 As Double, ByRef pl1 As Double)
        ' The soil groups here match the groups in BustDoixLimitiNspt and BustDoixQs.
        Select Case suolo
            Case BustDoixTipoSuolo.Ghiaia, BustDoixTipoSuolo.GhiaiaSabbiosa, BustDoixTipoSuolo.SabbiaGhiaiosa, BustDoixTipoSuolo.SabbiaGrossolana, BustDoixTipoSuolo.SabbiaMedia, BustDoixTipoSuolo.SabbiaFina, BustDoixTipoSuolo.SabbiaLimosa
                pl0 = 0.25 : pl1 = 67.5
            Case BustDoixTipoSuolo.Limo, BustDoixTipoSuolo.Argilla
                pl0 = 0.5 : pl1 = 24
            Case BustDoixTipoSuolo.Marna, BustDoixTipoSuolo.CalcariMarnosi, BustDoixTipoSuolo.GessoAlteratoEFratturato
                pl0 = 10 : pl1 = 80
            Case BustDoixTipoSuolo.RocciaAlterataEFratturata
                pl0 = 12 : pl1 = 94
            Case Else
                pl0 = 0 : pl1 = 0
        End Select
    End Sub

    ''' <summary>
    ''' Restituisce i limiti del numero di colpi della prova nspt per il tipo di suolo indicato
    ''' </summary>
    ''' <param name="suolo">Tipo di suolo</param>
    ''' <param name="nspt0">Ritorna il valore limite inferiore di nspt</param>
    ''' <param name="nspt1">Ritorna il valore limite superiore di nspt</param>
    ''' <remarks></remarks>
    Public Sub BustDoixLimitiNspt(ByVal suolo As BustDoixTipoSuolo, ByRef nspt0 As Integer, ByRef nspt1 As Integer)
        Select Case suolo
            Case BustDoixTipoSuolo.Ghiaia, BustDoixTipoSuolo.GhiaiaSabbiosa, BustDoixTipoSuolo.SabbiaGhiaiosa, BustDoixTipoSuolo.SabbiaGrossolana, BustDoixTipoSuolo.SabbiaMedia, BustDoixTipoSuolo.SabbiaFina, BustDoixTipoSuolo.SabbiaLimosa
                nspt0 = 5 : nspt1 = 135
            Case BustDoixTipoSuolo.Limo, BustDoixTipoSuolo.Argilla
                nspt0 = 1 : nspt1 = 36
            Case BustDoixTipoSuolo.Marna, BustDoixTipoSuolo.CalcariMarnosi, BustDoixTipoSuolo.GessoAlteratoEFratturato
                nspt0 = 20 : nspt1 = 160
            Case BustDoixTipoSuolo.RocciaAlterataEFratturata
                ' Rock has a Pl range but no Nspt range. Both limits are 0, which is why both
                ' conversion functions return early for it.
                nspt0 = 0 : nspt1 = 0
            Case Else
                nspt0 = 0 : nspt1 = 0
        End Select
    End Sub

    ''' <summary>
    ''' Restituisce il valore medio della pressione limite per il tipo di suolo indicato, in base al numero di colpi della prova Nspt
    ''' </summary>
    ''' <param name="suolo">Tipo di suolo</param>
    ''' <param name="nspt">Valore in colpi della prova Nspt</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BustDoixConvertiNsptInPl(ByVal suolo As BustDoixTipoSuolo, ByVal nspt As Double) As Double
        ' Weathered rock has an Nspt range of 0..0, so the function returns 0 here rather than
        ' dividing by a zero width.
        If suolo = geo.BustDoixTipoSuolo.RocciaAlterataEFratturata Then Return 0

        'limiti della pressione limite Pl
        Dim nspt0 As Integer, nspt1 As Integer
        Dim pl0 As Double, pl1 As Double
        geo.BustDoixLimitiPl(suolo, pl0, pl1)
        geo.BustDoixLimitiNspt(suolo, nspt0, nspt1)
        ' Linear map from the Nspt range onto the Pl range, with no clamping, so Nspt outside
        ' the range extrapolates. Example for sands with Nspt 70: 0.25+65·67.25/130=33.875.
        Return pl0 + (nspt - nspt0) * (pl1 - pl0) / (nspt1 - nspt0)
    End Function

    ''' <summary>
    ''' Restituisce il numero di colpi della prova Nspt in base al valore medio della pressione limite
    ''' </summary>
    ''' <param name="suolo">Tipo di suolo</param>
    ''' <param name="pl">Pressione Limite</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BustDoixConvertiPlInNspt(ByVal suolo As BustDoixTipoSuolo, ByVal pl As Double) As Integer
        If suolo = geo.BustDoixTipoSuolo.RocciaAlterataEFratturata Then Return 0

        'limiti della pressione limite Pl
        Dim nspt0 As Integer, nspt1 As Integer
        Dim pl0 As Double, pl1 As Double
        geo.BustDoixLimitiPl(suolo, pl0, pl1)
        geo.BustDoixLimitiNspt(suolo, nspt0, nspt1)
        ' Inverse of the map above. Convert.ToInt32 rounds to the nearest integer with ties to
        ' even, and it throws OverflowException for NaN or results outside Int32. Example for
        ' sands with Pl 33.875: 5+33.625·130/67.25=70.
        Return Convert.ToInt32(nspt0 + (pl - pl0) * (nspt1 - nspt0) / (pl1 - pl0))
    End Function

    ''' <summary>
    ''' Restituisce l'attrito positivo sul perimetro del bulbo di ancoraggio ricavato
    ''' dagli abachi o cartelle Bustamante Doix
    ''' </summary>
    ''' <param name="suolo">Tipo di suolo</param>
    ''' <param name="pl">Pressione limite dove è collocato il bulbo</param>
    ''' <param name="irs_igu">Tecnica costruttiva del bulbo</param>
    ''' <returns>Valore dell'attrito laterale considerato lineare in funzione della pressione limite</returns>
    ''' <remarks></remarks>
    Public Function BustDoixQs(ByVal suolo As BustDoixTipoSuolo, ByVal pl As Double, ByVal irs_igu As BustDoixTipoIniezione) As Double
        ' Four chart families, grouped the same way as the Pl limits. Each has one curve for
        ' IRS and one for every other technique. An unlisted soil gives 0.
        Select Case suolo
            Case BustDoixTipoSuolo.Ghiaia, BustDoixTipoSuolo.GhiaiaSabbiosa, BustDoixTipoSuolo.SabbiaGhiaiosa, BustDoixTipoSuolo.SabbiaGrossolana, BustDoixTipoSuolo.SabbiaMedia, BustDoixTipoSuolo.SabbiaFina, BustDoixTipoSuolo.SabbiaLimosa
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    Return geo.BustDoixQsAbacoSg1(pl)
                Else
                    Return geo.BustDoixQsAbacoSg2(pl)
                End If
            Case BustDoixTipoSuolo.Limo, BustDoixTipoSuolo.Argilla
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    Return geo.BustDoixQsAbacoAl1(pl)
                Else
                    Return geo.BustDoixQsAbacoAl2(pl)
                End If
            Case BustDoixTipoSuolo.Marna, BustDoixTipoSuolo.CalcariMarnosi, BustDoixTipoSuolo.GessoAlteratoEFratturato
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    Return geo.BustDoixQsAbacoMc1(pl)
                Else
                    Return geo.BustDoixQsAbacoMc2(pl)
                End If
            Case BustDoixTipoSuolo.RocciaAlterataEFratturata
                If irs_igu = geo.BustDoixTipoIniezione.IRS Then
                    Return geo.BustDoixQsAbacoR1(pl)
                Else
                    Return geo.BustDoixQsAbacoR2(pl)
                End If
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Tipo di suolo Sabbia | Ghiaia : IRS Iniezione Ripetuta Selettiva
    ''' </summary>
    Public Function BustDoixQsAbacoSg1(ByVal pl As Double) As Double
        ' Clamped at both ends: up to 2.5 the result is 0.75, and from 67.5 it is 7.5. Example
        ' with pl=35: 0.75+32.5·6.75/65=4.125.
        If (pl <= 2.5) Then : Return 0.75
        ElseIf (pl >= 67.5) Then : Return 7.5
        Else : Return 0.75 + (pl - 2.5) * (7.5 - 0.75) / (67.5 - 2.5)
        End If
    End Function

    ''' <summary>
    ''' Tipo di suolo Sabbia | Ghiaia : IGU Iniezione Globale Ultrasatura
    ''' </summary>
    Public Function BustDoixQsAbacoSg2(ByVal pl As Double) As Double
        ' The slope (7.5−0.75)/65 equals (7−0.25)/65, so the line meets the cap of 7 exactly
        ' at 67.5. Example with pl=35: 0.25+3.375=3.625.
        If (pl <= 2.5) Then : Return 0.25
        ElseIf (pl >= 67.5) Then : Return 7
        Else : Return 0.25 + (pl - 2.5) * (7.5 - 0.75) / (67.5 - 2.5)
        End If
    End Function

    ''' <summary>
    ''' Tipo di suolo Marna | Calcari Marnosi | Gesso Alterato : IRS
    ''' </summary>
    Public Function BustDoixQsAbacoMc1(ByVal pl As Double) As Double
        ' Clamped to 2 at or below 10 and to 7 at or above 80. Example with pl=45:
        ' 2+35·5/70=4.5.
        If (pl <= 10) Then : Return 2
        ElseIf (pl >= 80) Then : Return 7
        Else : Return 2 + (pl - 10) * (7 - 2) / (80 - 10)
        End If
    End Function


    ''' <summary>
    ''' Tipo di suolo Marna | Calcari Marnosi | Gesso Alterato : IGU
    ''' </summary>
    Public Function BustDoixQsAbacoMc2(ByVal pl As Double) As Double
        ' Example with pl=45: 1.5+35·3.5/70=3.25.
        If (pl <= 10) Then : Return 1.5
        ElseIf (pl >= 80) Then : Return 5
        Else : Return 1.5 + (pl - 10) * (5 - 1.5) / (80 - 10)
        End If
    End Function

    ''' <summary>
    ''' Tipo di suolo Limo | Argilla : IRS Iniezione Ripetuta Selettiva
    ''' </summary>
    Public Function BustDoixQsAbacoAl1(ByVal pl As Double) As Double
        Dim pl0, pl1, rpl0, rpl1 As Double
        ' Piecewise over the breakpoints 0.5, 3, 5, 7.5, 10 and 24. Each segment starts at the
        ' value where the previous one ended, so the curve has no jumps. Example with pl=4:
        ' 0.9+1·0.3/2=1.05.
        If (pl <= 0.5) Then : Return 0.2
        ElseIf (pl >= 24) Then : Return 3
        ElseIf (pl < 3) Then
            pl0 = 0.5 : pl1 = 3 : rpl0 = 0.2 : rpl1 = 0.8999999999999999
        ElseIf (pl < 5) Then
            pl0 = 3 : pl1 = 5 : rpl0 = 0.8999999999999999 : rpl1 = 1.2
        ElseIf (pl < 7.5) Then
            pl0 = 5 : pl1 = 7.5 : rpl0 = 1.2 : rpl1 = 1.6
        ElseIf (pl < 10) Then
            pl0 = 7.5 : pl1 = 10 : rpl0 = 1.6 : rpl1 = 1.7999999999999998
        Else
            pl0 = 10 : pl1 = 24 : rpl0 = 1.7999999999999998 : rpl1 = 3
        End If

        ' One interpolation serves every segment once its bounds are chosen. The clamps above
        ' ensure pl1>pl0.
        Return rpl0 + (pl - pl0) * (rpl1 - rpl0) / (pl1 - pl0)
    End Function

    ''' <summary>
    ''' Tipo di suolo Limo | Argilla : IGU Iniezione Globale Ultrasatura
    ''' </summary>
    Public Function BustDoixQsAbacoAl2(ByVal pl As Double) As Double
        Dim pl0, pl1, rpl0, rpl1 As Double
        ' Same breakpoints as the IRS curve, with lower values. Example with pl=20:
        ' 1+10·0.8/14≈1.571.
        If (pl <= 0.5) Then : Return 0.05
        ElseIf (pl >= 24) Then : Return 1.7999999999999998
        ElseIf (pl < 3) Then
            pl0 = 0.5 : pl1 = 3 : rpl0 = 0.05 : rpl1 = 0.4
        ElseIf (pl < 5) Then
            pl0 = 3 : pl1 = 5 : rpl0 = 0.4 : rpl1 = 0.6
        ElseIf (pl < 7.5) Then
            pl0 = 5 : pl1 = 7.5 : rpl0 = 0.6 : rpl1 = 0.8
        ElseIf (pl < 10) Then
            pl0 = 7.5 : pl1 = 10 : rpl0 = 0.8 : rpl1 = 1.0
        Else
            pl0 = 10 : pl1 = 24 : rpl0 = 1.0 : rpl1 = 1.7999999999999998
        End If

        Return rpl0 + (pl - pl0) * (rpl1 - rpl0) / (pl1 - pl0)
    End Function

    ''' <summary>
    ''' Tipo di suolo Roccia Alterata Fratturata : IRS Iniezione Ripetuta Selettiva
    ''' </summary>
    Public Function BustDoixQsAbacoR1(ByVal pl As Double) As Double
        ' Clamped at 12 and 94. Example with pl=53: 2+41·10.5/82=7.25.
        If (pl <= 12) Then : Return 2
        ElseIf (pl >= 94) Then : Return 12.5
        Else : Return 2 + (pl - 12) * (12.5 - 2) / (94 - 12)
        End If
    End Function

    ''' <summary>
    ''' Tipo di suolo Roccia Alterata Fratturata : IGU Iniezione Globale Ultrasatura
    ''' </summary>
    Public Function BustDoixQsAbacoR2(ByVal pl As Double) As Double
        ' Example with pl=53: 1.75+41·8.25/82=5.875.
        If (pl <= 12) Then : Return 1.75
        ElseIf (pl >= 94) Then : Return 10
        Else : Return 1.75 + (pl - 12) * (10 - 1.75) / (94 - 12)
        End If
    End Function

    ''' <summary>
    ''' Tirante is compared against every other anchorage type, and Provvisorio against every
    ''' other duration. The four results are 1.8, 2, 2 and 2.2.
    ''' </summary>
    Public Function BustDoixCs(ByVal tstru As BustDoixTipoAncoraggio, ByVal duti As BustDoixDurata) As Double
        If tstru = BustDoixTipoAncoraggio.Tirante Then
            If duti = BustDoixDurata.Provvisorio Then : Return 1.8
            Else : Return 2
            End If
        Else
            If duti = BustDoixDurata.Provvisorio Then : Return 2
            Else : Return 2.2
            End If
        End If
    End Function
#End Region

#Region "Formula di Ghaly"
    ''' <summary>
    ''' Calcola la frazione W per il secondo termine della formula di Ghaly
    ''' </summary>
    ''' <param name="h">tirante sotto il piano campagna</param>
    ''' <param name="b">diametro del bulbo</param>
    ''' <param name="fi">Angolo di attrito interno</param>
    ''' <returns>Valore della frazione W</returns>
    Public Function GhalyFWss(ByVal h As Double, ByVal b As Double, ByVal fi As Double) As Double
        ' A non-positive h, b or fi returns 0 before h/b is formed, so b is never a zero
        ' divisor.
        If h <= 0 OrElse b <= 0 OrElse fi <= 0 Then Return 0

        Dim HB As Double = h / b

        ' The shallow W chart only covers h/b up to 10; beyond that the result is 0.
        If HB > 10 Then
            Return 0
        ElseIf HB > 8 Then
            ' Between two H/B curves the value is blended linearly. The denominators run
            ' downward (8−10=−2), which gives the same result as the ascending form. Example
            ' with h/b=9, fi=40: W10=0.41 and W8=0.44, so the result is 0.425. The H/B=10
            ' curve is 0 below 40°, so for smaller fi the value falls toward 0 as h/b nears
            ' 10.
            Dim wHB10 As Double = GhalyFWssHB10(fi)
            Dim wHB8 As Double = GhalyFWssHB8(fi)
            Return wHB10 + (HB - 10) * (wHB8 - wHB10) / (8 - 10)
        ElseIf HB > 6 Then
            Dim wHB8 As Double = GhalyFWssHB8(fi)
            Dim wHB6 As Double = GhalyFWssHB6(fi)
            Return wHB8 + (HB - 8) * (wHB6 - wHB8) / (6 - 8)
        ElseIf HB > 4 Then
            Dim wHB6 As Double = GhalyFWssHB6(fi)
            Dim wHB4 As Double = GhalyFWssHB4(fi)
            Return wHB6 + (HB - 6) * (wHB4 - wHB6) / (4 - 6)
        ElseIf HB > 2 Then
            Dim wHB4 As Double = GhalyFWssHB4(fi)
            Dim wHB2 As Double = GhalyFWssHB2(fi)
            Return wHB4 + (HB - 4) * (wHB2 - wHB4) / (2 - 4)
        Else
            ' At h/b of 2 or less the H/B=2 curve is used as it is, with no extrapolation.
            Return GhalyFWssHB2(fi)
        End If
    End Function

    Private Function GhalyFWssHB2(ByVal fi As Double) As Double
        ' Each per-H/B curve returns 0 below its first tabulated angle and holds its last
        ' value from 46° upward. The first angle is 30°, except 35° for H/B=8 and 40° for
        ' H/B=10. Inside each 4° band the value is linear.
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.74 + (fi - 30) * (0.8 - 0.74) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.8 + (fi - 34) * (0.86 - 0.8) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.86 + (fi - 38) * (0.92 - 0.86) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.92 + (fi - 42) * (1.01 - 0.92) / (46 - 42)
        Else
            Return 1.01
        End If
    End Function

    Private Function GhalyFWssHB4(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.44 + (fi - 30) * (0.49 - 0.44) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.49 + (fi - 34) * (0.53 - 0.49) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.53 + (fi - 38) * (0.58 - 0.53) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.58 + (fi - 42) * (0.66 - 0.58) / (46 - 42)
        Else
            Return 0.66
        End If
    End Function

    Private Function GhalyFWssHB6(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.36 + (fi - 30) * (0.41 - 0.36) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.41 + (fi - 34) * (0.45 - 0.41) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.45 + (fi - 38) * (0.5 - 0.45) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.5 + (fi - 42) * (0.56 - 0.5) / (46 - 42)
        Else
            Return 0.56
        End If
    End Function

    Private Function GhalyFWssHB8(ByVal fi As Double) As Double
        If fi < 35 Then
            Return 0
        ElseIf fi < 38 Then
            Return 0.38 + (fi - 35) * (0.41 - 0.38) / (38 - 35)
        ElseIf fi < 42 Then
            Return 0.41 + (fi - 38) * (0.47 - 0.41) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.47 + (fi - 42) * (0.53 - 0.47) / (46 - 42)
        Else
            Return 0.53
        End If
    End Function

    Private Function GhalyFWssHB10(ByVal fi As Double) As Double
        If fi < 40 Then
            Return 0
        ElseIf fi < 44 Then
            Return 0.41 + (fi - 40) * (0.46 - 0.41) / (44 - 40)
        ElseIf fi < 46 Then
            Return 0.46 + (fi - 44) * (0.5 - 0.46) / (46 - 44)
        Else
            Return 0.5
        End If
    End Function

    ''' <summary>
    ''' Calcola la frazione F per il secondo termine della formula di Ghaly
    ''' </summary>
    ''' <param name="h">tirante sotto il piano campagna</param>
    ''' <param name="b">diametro del bulbo</param>
    ''' <param name="fi">Angolo di attrito interno</param>
    ''' <returns>Valore della frazione F</returns>
    Public Function GhalyFFss(ByVal h As Double, ByVal b As Double, ByVal fi As Double) As Double
        If h <= 0 OrElse b <= 0 OrElse fi <= 0 Then Return 0

        Dim HB As Double = h / b

        ' Same layout and breakpoints as GhalyFWss, but reading the F charts. Example with
        ' h/b=4, fi=38: F=0.61.
        If HB > 10 Then
            Return 0
        ElseIf HB > 8 Then
            Dim fHB10 As Double = GhalyFFssHB10(fi)
            Dim fHB8 As Double = GhalyFFssHB8(fi)
            Return fHB10 + (HB - 10) * (fHB8 - fHB10) / (8 - 10)
        ElseIf HB > 6 Then
            Dim fHB8 As Double = GhalyFFssHB8(fi)
            Dim fHB6 As Double = GhalyFFssHB6(fi)
            Return fHB8 + (HB - 8) * (fHB6 - fHB8) / (6 - 8)
        ElseIf HB > 4 Then
            Dim fHB6 As Double = GhalyFFssHB6(fi)
            Dim fHB4 As Double = GhalyFFssHB4(fi)
            Return fHB6 + (HB - 6) * (fHB4 - fHB6) / (4 - 6)
        ElseIf HB > 2 Then
            Dim fHB4 As Double = GhalyFFssHB4(fi)
            Dim fHB2 As Double = GhalyFFssHB2(fi)
            Return fHB4 + (HB - 4) * (fHB2 - fHB4) / (2 - 4)
        Else
            Return GhalyFFssHB2(fi)
        End If
    End Function

    Private Function GhalyFFssHB2(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.53 + (fi - 30) * (0.7 - 0.53) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.7 + (fi - 34) * (0.93 - 0.7) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.93 + (fi - 38) * (1.19 - 0.93) / (42 - 38)
        ElseIf fi < 46 Then
            Return 1.19 + (fi - 42) * (1.46 - 1.19) / (46 - 42)
        Else
            Return 1.46
        End If
    End Function

    Private Function GhalyFFssHB4(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.36 + (fi - 30) * (0.47 - 0.36) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.47 + (fi - 34) * (0.61 - 0.47) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.61 + (fi - 38) * (0.78 - 0.61) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.78 + (fi - 42) * (0.95 - 0.78) / (46 - 42)
        Else
            Return 0.95
        End If
    End Function

    Private Function GhalyFFssHB6(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.3 + (fi - 30) * (0.39 - 0.3) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.39 + (fi - 34) * (0.5 - 0.39) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.5 + (fi - 38) * (0.64 - 0.5) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.64 + (fi - 42) * (0.78 - 0.64) / (46 - 42)
        Else
            Return 0.78
        End If
    End Function

    Private Function GhalyFFssHB8(ByVal fi As Double) As Double
        If fi < 35 Then
            Return 0
        ElseIf fi < 38 Then
            Return 0.38 + (fi - 35) * (0.44 - 0.38) / (38 - 35)
        ElseIf fi < 42 Then
            Return 0.44 + (fi - 38) * (0.56 - 0.44) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.56 + (fi - 42) * (0.7 - 0.56) / (46 - 42)
        Else
            Return 0.7
        End If
    End Function

    Private Function GhalyFFssHB10(ByVal fi As Double) As Double
        If fi < 40 Then
            Return 0
        ElseIf fi < 44 Then
            Return 0.47 + (fi - 40) * (0.58 - 0.47) / (44 - 40)
        ElseIf fi < 46 Then
            Return 0.58 + (fi - 44) * (0.65 - 0.58) / (46 - 44)
        Else
            Return 0.65
        End If
    End Function

    ''' <summary>
    ''' Calcola il coefficiente C0 dello strato di sabbia, per uno spessore di 0.3 m
    ''' </summary>
    ''' <param name="fi">Angolo di attrito interno</param>
    ''' <returns>Valore del coefficiente empirico W di Ghaly</returns>
    ''' <remarks>Il coefficiente C0 trovato va moltiplicato per lo spessore dello strato di sabbia fratto 0.3</remarks>
    Public Function GhalyFWds(ByVal fi As Double) As Double
        ' Only fi selects the value; neither h nor b enters here.
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.32 + (fi - 30) * (0.4 - 0.32) / (34 - 30)
        ElseIf fi < 38 Then
            Return 0.4 + (fi - 34) * (0.52 - 0.4) / (38 - 34)
        ElseIf fi < 42 Then
            Return 0.52 + (fi - 38) * (0.65 - 0.52) / (42 - 38)
        ElseIf fi < 46 Then
            Return 0.65 + (fi - 42) * (0.85 - 0.65) / (46 - 42)
        Else
            Return 0.85
        End If
    End Function
    ''' <summary>
    ''' Calcola la frazione F per il secondo termine della formula di Ghaly
    ''' </summary>
    ''' <param name="h">tirante sotto il piano campagna</param>
    ''' <param name="b">diametro del bulbo</param>
    ''' <param name="fi">Angolo di attrito interno</param>
    ''' <returns>Valore della frazione F</returns>
    Public Function GhalyFFds(ByVal h As Double, ByVal b As Double, ByVal fi As Double) As Double
        If h <= 0 OrElse b <= 0 OrElse fi <= 0 Then Return 0

        Dim HB As Double = h / b

        ' The deep F chart starts at h/b=8 and interpolates upward; above 16 it holds the
        ' H/B=16 curve. Example with h/b=13, fi=40: F12=5.95 and F14=8.15, so the result is
        ' 7.05.
        If HB < 8 Then
            Return 0
        ElseIf HB < 10 Then
            Dim fHB8 As Double = GhalyFFdsHB8(fi)
            Dim fHB10 As Double = GhalyFFdsHB10(fi)
            Return fHB8 + (HB - 8) * (fHB10 - fHB8) / (10 - 8)
        ElseIf HB < 12 Then
            Dim fHB10 As Double = GhalyFFdsHB10(fi)
            Dim fHB12 As Double = GhalyFFdsHB12(fi)
            Return fHB10 + (HB - 10) * (fHB12 - fHB10) / (12 - 10)
        ElseIf HB < 14 Then
            Dim fHB12 As Double = GhalyFFdsHB12(fi)
            Dim fHB14 As Double = GhalyFFdsHB14(fi)
            Return fHB12 + (HB - 12) * (fHB14 - fHB12) / (14 - 12)
        ElseIf HB < 16 Then
            Dim fHB14 As Double = GhalyFFdsHB14(fi)
            Dim fHB16 As Double = GhalyFFdsHB16(fi)
            Return fHB14 + (HB - 14) * (fHB16 - fHB14) / (16 - 14)
        Else
            Return GhalyFFdsHB16(fi)
        End If
    End Function

    Private Function GhalyFFdsHB8(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 0.7 + (fi - 30) * (1.1 - 0.7) / (34 - 30)
        Else
            Return 1.1
        End If
    End Function

    Private Function GhalyFFdsHB10(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 1.0 + (fi - 30) * (1.9 - 1.0) / (34 - 30)
        ElseIf fi < 38 Then
            Return 1.9 + (fi - 34) * (2.9 - 1.9) / (38 - 34)
        ElseIf fi < 39 Then
            ' The H/B=10 curve rises over a single degree, 38° to 39°, and holds at 3.1 after
            ' that.
            Return 2.9 + (fi - 38) * (3.1 - 2.9) / (39 - 38)
        Else
            Return 3.1
        End If

    End Function

    Private Function GhalyFFdsHB12(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 1.5 + (fi - 30) * (2.6 - 1.5) / (34 - 30)
        ElseIf fi < 38 Then
            Return 2.6 + (fi - 34) * (4.5 - 2.6) / (38 - 34)
        ElseIf fi < 42 Then
            Return 4.5 + (fi - 38) * (7.4 - 4.5) / (42 - 38)
        ElseIf fi < 46 Then
            Return 7.4 + (fi - 42) * (10.6 - 7.4) / (46 - 42)
        Else
            Return 10.6
        End If
    End Function

    Private Function GhalyFFdsHB14(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 2.0 + (fi - 30) * (3.6 - 2.0) / (34 - 30)
        ElseIf fi < 38 Then
            Return 3.6 + (fi - 34) * (6.4 - 3.6) / (38 - 34)
        ElseIf fi < 42 Then
            Return 6.4 + (fi - 38) * (9.9 - 6.4) / (42 - 38)
        ElseIf fi < 46 Then
            Return 9.9 + (fi - 42) * (13.8 - 9.9) / (46 - 42)
        Else
            Return 13.8
        End If
    End Function

    Private Function GhalyFFdsHB16(ByVal fi As Double) As Double
        If fi < 30 Then
            Return 0
        ElseIf fi < 34 Then
            Return 2.5 + (fi - 30) * (4.2 - 2.5) / (34 - 30)
        ElseIf fi < 38 Then
            Return 4.2 + (fi - 34) * (7.1 - 4.2) / (38 - 34)
        ElseIf fi < 42 Then
            Return 7.1 + (fi - 38) * (11 - 7.1) / (42 - 38)
        ElseIf fi < 46 Then
            Return 11.0 + (fi - 42) * (15.4 - 11) / (46 - 42)
        Else
            Return 15.4
        End If
    End Function
    ''' <summary>
    ''' Valore di ancoraggio limite con la formula di Ghaly
    ''' </summary>
    ''' <param name="fi">Angolo di attrito interno</param>
    ''' <returns>Coefficiente C' da usare in Rz.lim = C' pi b^2 h'^2</returns>
    ''' <remarks></remarks>
    Public Function GhalyCR(ByVal fi As Double) As Double
        ' Linear from 0.29 at 30° to 0.52 at 46°. Example with fi=38: 0.29+8·0.23/16=0.405.
        If fi < 30 Then
            Return 0
        ElseIf fi < 46 Then
            Return 0.29 + (fi - 30) * (0.52 - 0.29) / (46 - 30)
        Else : Return 0.52
        End If
    End Function

    ''' <summary>
    ''' Restituisce il valore dell'altezza del bulbo in funzione del diametro e della angolo d'attrito interno
    ''' </summary>
    ''' <param name="b">Diametro di perforazione</param>
    ''' <param name="fi">Angolo d'attrito interno</param>
    Public Function GhalyAltezzaBulbo(ByVal b As Double, ByVal fi As Double) As Double
        ' Stepwise in fi: 6b below 35°, 5b below 40°, and 4b from 40° up. The angles 35 and 40
        ' themselves take the smaller factor. Below 30° the result is 0, which makes every
        ' deep term 0.
        If fi < 30 Then
            Return 0
        ElseIf fi < 35 Then
            Return 6 * b
        ElseIf fi < 40 Then
            Return 5 * b
        Else
            Return 4 * b
        End If
    End Function

    ''' <summary>
    ''' Restituisce l'altezza limite entro la quale il terreno contribuisce al raggiungimento del tiro Ra
    ''' se h è maggiore di tale valore lo strato si considera profondo
    ''' </summary>
    ''' <param name="b">Diametro di perforazione</param>
    ''' <param name="dr">Indice di addensamento del terreno</param>
    Public Function GhalyHLimProfondo(ByVal b As Double, ByVal dr As geo.DrAddensamento) As Double
        ' Case Else returns 0 for Indefinito; GhalyRa rejects that value before it calls here.
        Select Case dr
            Case geo.DrAddensamento.MoltoSciolto, geo.DrAddensamento.Sciolto : Return 8 * b
            Case geo.DrAddensamento.Medio : Return 10 * b
            Case geo.DrAddensamento.Denso, geo.DrAddensamento.MoltoDenso : Return 14 * b
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Restituisce l'altezza limite entro la quale il terreno contribuisce al raggiungimento del tiro Ra
    ''' se h è minore di tale valore lo strato si considera superficiale
    ''' </summary>
    ''' <param name="b">Diametro di perforazione</param>
    ''' <param name="dr">Indice di addensamento del terreno</param>
    Public Function GhalyHLimSuperficiale(ByVal b As Double, ByVal dr As geo.DrAddensamento) As Double
        ' Each shallow limit sits below the deep limit for the same density: 7b against 8b, 9b
        ' against 10b, 11b against 14b. This leaves the intermediate band between them.
        Select Case dr
            Case geo.DrAddensamento.MoltoSciolto, geo.DrAddensamento.Sciolto : Return 7 * b
            Case geo.DrAddensamento.Medio : Return 9 * b
            Case geo.DrAddensamento.Denso, geo.DrAddensamento.MoltoDenso : Return 11 * b
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Restituisce la forza Ra tiro della barra 
    ''' </summary>
    ''' <param name="h">Altezza della barra verticale dalla base del bulbo al piano campagna</param>
    ''' <param name="b">Diametro di carotaggio del bulbo</param>
    ''' <param name="fi">Angolo d'attrito interno del terreno</param>
    ''' <param name="gd">Peso specifico del terreno</param>
    ''' <param name="dr">Indice di addensamento del terreno</param>
    ''' <returns>Ritorna il valore della forza Ra</returns>
    ''' <remarks>si usa per ancoraggi verticali</remarks>
    Public Function GhalyRa(ByVal h As Double, ByVal b As Double, ByVal fi As Double, ByVal gd As Double, ByVal dr As geo.DrAddensamento) As Double
        'verifica dei parametri e delle condizioni al contorno
        If h <= 0 OrElse b <= 0 OrElse fi <= 0 OrElse gd <= 0 OrElse dr = geo.DrAddensamento.Indefinito Then Return 0
        'tipologia dello strato in base a h (strato superficiale o profondo)
        Dim hSup As Double = geo.GhalyHLimSuperficiale(b, dr)
        ' Both limits scale with b. An Indefinito density would give 0 for both, but the guard
        ' above already returns before this point.
        Dim hProf As Double = geo.GhalyHLimProfondo(b, dr)
        ' h below hSup is shallow and h above hProf is deep. Both limits themselves fall in
        ' the intermediate band. Example with b=0.2 and medium density: hSup=1.8, hProf=2.0,
        ' so h=1.8, 1.9 or 2.0 are all intermediate.
        If h < hSup Then
            'tiro dovuto ad uno strato superficiale
            Return GhalyRaSuperficiale(h, b, fi, gd)
        ElseIf h > hProf Then
            'tiro dovuto ad uno strato profondo
            Return GhalyRaProfondo(h, b, fi, gd)
        Else
            'tiro dovuto ad un caso intermedio
            Return GhalyRaIntermedio(h, b, fi, gd)
        End If
    End Function
    Private Function GhalyRaSuperficiale(ByVal h As Double, ByVal b As Double, ByVal fi As Double, ByVal gd As Double) As Double
        Dim Fss, Wss As Double
        Wss = GhalyFWss(Math.Min(h, 10 * b), b, fi)
        ' Shallow case, Ra = gd·h³·(W+F). Example with gd=18, h=1, b=0.25 (h/b=4), fi=38:
        ' W=0.53 and F=0.61, so Ra=18·1.14=20.52.
        Dim Rwss As Double = gd * h * h * h * Wss

        Fss = GhalyFFss(Math.Min(h, 10 * b), b, fi)
        Dim Rfss As Double = gd * h * h * h * Fss

        Return Rwss + Rfss
    End Function
    ''' <summary>
    ''' Deep case. The cubic terms use the bulb height from GhalyAltezzaBulbo in place of h,
    ''' while GhalyFFds still reads the real h/b. With fi below 30 the bulb height is 0, so the
    ''' whole result is 0.
    ''' </summary>
    Private Function GhalyRaProfondo(ByVal h As Double, ByVal b As Double, ByVal fi As Double, ByVal gd As Double) As Double
        Dim Fds, Cr, Wds As Double
        Dim hBulbo As Double = GhalyAltezzaBulbo(b, fi)

        Wds = GhalyFWds(fi)
        Dim Rwds As Double = gd * hBulbo * hBulbo * hBulbo * Wds

        Fds = GhalyFFds(h, b, fi)
        Dim Rfds As Double = gd * hBulbo * hBulbo * hBulbo * Fds

        Cr = GhalyCR(fi)
        Dim Rh As Double = Cr * hBulbo
        Dim Rcr As Double = 0
        ' The cylinder of radius Cr·hBulbo only spans the depth above the bulb, h−hBulbo. When
        ' the bar is no longer than the bulb it adds nothing. Example with b=0.2, fi=38:
        ' hBulbo=1.0 and Rh=0.405. With h=3 and gd=18 this gives 18·π·0.164·2≈18.55.
        If h - hBulbo > 0 Then
            Rcr = gd * Math.PI * Rh * Rh * (h - hBulbo)
        End If

        Return Rwds + Rfds + Rcr
    End Function
    ''' <summary>
    ''' Intermediate band, between the shallow and deep limits. The height is split in half: the
    ''' upper half, 0.5·h, goes through the shallow charts, and every cubic term is taken on
    ''' 0.5·h. Example with h=2 and gd=18: each chart factor is multiplied by 18·1³=18.
    ''' </summary>
    Private Function GhalyRaIntermedio(ByVal h As Double, ByVal b As Double, ByVal fi As Double, ByVal gd As Double) As Double
        Dim Wss, Fss, Wds, Fds, Cr As Double

        Wss = GhalyFWss(0.5 * h, b, fi)
        Dim Rwss As Double = gd * (0.5 * h) ^ 3 * Wss

        Fss = GhalyFFss(0.5 * h, b, fi)
        Dim Rfss As Double = gd * ((0.5 * h) ^ 3) * Fss

        Wds = GhalyFWds(fi)
        Dim Rwds As Double = gd * ((0.5 * h) ^ 3) * Wds

        ' The deep F factor still reads the full h, not 0.5·h. GhalyFFds returns 0 whenever
        ' h/b is below 8, so this term drops out when h sits between 7b and 8b in loose soils.
        Fds = GhalyFFds(h, b, fi)
        Dim Rfds As Double = gd * ((0.5 * h) ^ 3) * Fds

        Cr = GhalyCR(fi)
        Dim Rh As Double = Cr * 0.5 * h
        Dim Rcr As Double = 0
        ' The column term uses a ring: the cone radius Rh=Cr·0.5·h minus the bulb radius b/2.
        ' When Rh is not larger than b/2 the term stays 0 instead of going negative. Example
        ' with Cr=0.405, h=2, b=0.2, gd=18: π·(0.164−0.01)≈0.484, times 18·1 gives about 8.71.
        If Rh * Rh - 0.25 * b * b > 0 Then
            Rcr = gd * Math.PI * (Rh * Rh - 0.25 * b * b) * (0.5 * h)
        End If

        Return Rwss + Rfss + Rwds + Rfds + Rcr
    End Function
    ''' <summary>
    ''' Restituisce la forza Ra tiro della barra 
    ''' </summary>
    ''' <param name="h">Altezza della barra verticale dalla base del bulbo al piano campagna</param>
    ''' <param name="b">Diametro di carotaggio del bulbo</param>
    ''' <param name="fi">Angolo d'attrito interno del terreno</param>
    ''' <param name="gd">Peso specifico secco del terreno</param>
    ''' <param name="dr">Indice di addensamento del terreno</param>
    ''' <param name="alfa">Angolo fra verticale e direzione tensioni principali</param>
    Public Function GhalyRa(ByVal h As Double, ByVal b As Double, ByVal fi As Double, ByVal gd As Double, ByVal dr As geo.DrAddensamento, ByVal alfa As Double) As Double
        ' Inclined anchor. The ByVal alfa is overwritten with radians, so the caller's
        ' variable keeps its degrees.
        alfa = alfa * (Math.PI / 180) 'gradi -> radianti
        ' K=cos(2α/3), so the sign of α does not change the result. Example with α=45°:
        ' K=cos30°≈0.866, so Ra comes out about 1.155 times the vertical value.
        Dim K As Double = Math.Cos(2 * alfa / 3)
        ' K reaches 0 at α=135° and is negative beyond that. Returning 0 avoids dividing by
        ' zero or flipping the sign of Ra.
        If K <= 0 Then Return 0

        ' With five arguments this calls the vertical overload, so the function does not
        ' recurse.
        Dim ra As Double = GhalyRa(h, b, fi, gd, dr)

        Return ra / K
    End Function
#End Region

End Module
