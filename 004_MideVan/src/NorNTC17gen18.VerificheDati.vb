Imports System.Math
Imports System.Xml

Partial Public Module NorNTC17gen18

#Region "Capitolo 3.2.3.2 Spettri di Risposta"
    ''' <summary>
    ''' Velocità massima del terreno (cm/sec). (§3.2.3.2.1)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <param name="tcast">Periodo corrispondente all'inizio del tratto a spettro costante. (sec.)</param>
    ''' <returns>Velocita del terreno (cm/sec).</returns>
    ''' <remarks>Riferimento: §3.2.3.2.1</remarks>
    Public Function VelocitaVMaxCap3p2(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double, tcast As Double) As Double
        Dim ss As Double = CoefSsCap3p2pIV(cs, fo, ag)
        Dim st As Double = CoefStCap3p2pV(ct)
        Dim kc As Double = CoefCcCap3p2pIV(cs, tcast)
        ' tc is the corner period Cc·Tc*. The ×100 below turns m/s into cm/s. Example: ag = 2.5
        ' m/s², Ss = 1.2, St = 1.0 and tc = 0.5 s give 0.16·2.5·1.2·1.0·0.5 = 0.24 m/s = 24 cm/s.
        Dim tc As Double = kc * tcast
        Return 0.16 * ag * ss * st * tc * 100
    End Function

    ''' <summary>
    ''' Spostamento massimo del terreno (cm). (§3.2.3.2.1)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <param name="tcast">Periodo corrispondente all'inizio del tratto a spettro costante. (sec.)</param>
    ''' <returns>Spostamento massimo del terreno (cm).</returns>
    ''' <remarks>Riferimento: §3.2.3.2.1</remarks>
    Public Function SpostamentoDMaxCap3p2(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double, tcast As Double) As Double
        Dim ss As Double = CoefSsCap3p2pIV(cs, fo, ag)
        Dim st As Double = CoefStCap3p2pV(ct)
        Dim kc As Double = CoefCcCap3p2pIV(cs, tcast)
        Dim tc As Double = kc * tcast
        Dim ag_g As Double = UMis.ConvertiAccelerazione(ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        ' tmp is built from ag in g, while the product below still uses ag in m/s². For example,
        ' ag = 2.5 m/s² ≈ 0.255 g gives tmp ≈ 2.62. The ×100 returns cm.
        Dim tmp As Double = 4 * ag_g + 1.6
        Return 0.025 * ag * ss * st * tc * tmp * 100
    End Function

    ''' <summary>
    ''' Spostamento verticale che combina gli spostamenti massimi di punti indipendenti (cm). (§3.2.3.2.1)
    ''' </summary>
    ''' <param name="dgi">Spostamento massimo del terreno del punto i-esimo.</param>
    ''' <param name="dgj">Spostamento massimo del terreno del punto j-esimo.</param>
    ''' <returns>Spostamento verticale.</returns>
    ''' <remarks>Riferimento: §3.2.3.2.1
    ''' Gli spostamenti e quindi anche il risultato sono espressi in (cm).</remarks>
    Public Function SpostamentoPuntiIndipendentiCap3p2(dgi As Double, dgj As Double) As Double
        ' 1.25 times the square root of the sum of squares of the two displacements. Example: 3
        ' and 4 cm give 1.25·5 = 6.25 cm.
        Return 1.25 * Sqrt(dgi * dgi + dgj * dgj)
    End Function

    ''' <summary>
    ''' Spostamento verticale fra punti vicini durante un evento sismico (cm). (§3.2.3.2.1)
    ''' </summary>
    ''' <param name="dgi">Spostamento massimo del terreno del punto i-esimo.</param>
    ''' <param name="dgj">Spostamento massimo del terreno del punto j-esimo.</param>
    ''' <returns>Spostamento verticale fra punti vicini.</returns>
    ''' <remarks>Riferimento: §3.2.3.2.1
    ''' Gli spostamenti e quindi anche il risultato sono espressi in (cm).</remarks>
    Public Function SpostamentoPuntiIndipendentiViciniCap3p2(dgi As Double, dgj As Double) As Double
        ' 1.25 times the absolute difference, so argument order does not matter. Example: 3 and 4
        ' cm give 1.25 cm.
        Return 1.25 * Abs(dgi - dgj)
    End Function

    ''' <summary>
    ''' Spostamento verticale che caratterizza punti vicini appartenenti alla stessa tipologia di sottosuolo. (§3.2.3.2.1)
    ''' </summary>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="dijmax">Spostamento massimo fra il punto i-esimo ed il punto j-esimo.</param>
    ''' <param name="dij0">Spostamento alla base delle strutture dei punti i-esimo e j-esimo.</param>
    ''' <param name="x">Distanza fra i due punti considerati.</param>
    ''' <param name="vs">Velocità delle onde di taglio.</param>
    ''' <returns>Spostamento verticale</returns>
    ''' <remarks>Riferimento: §3.2.3.2.1
    ''' Gli spostamenti e le distanze sono espressi in (cm).</remarks>
    Public Function SpostamentoPuntiStessoSuoloCap3p2(ByVal cs As NorNTC17gen18.CategoriaSottosuolo, ByVal dijmax As Double, ByVal dij0 As Double, ByVal x As Double, ByVal vs As Double) As Double
        'Conversione da cm in m
        dijmax /= 100
        ' Inputs in cm are converted to m, so the threshold of 20 below means 20 m (2000 cm). x
        ' and vs are divided by the same factor, so x/vs is unchanged.
        dij0 /= 100
        x /= 100
        vs /= 100
        Dim dij As Double = 0
        ' Below 20 m the displacement grows linearly with x/vs, using 2.3 for category D and 3 for
        ' every other category. From 20 m the exponential law starts at dij0 when x/vs is 0 and
        ' approaches dijmax as x/vs grows.
        If x < 20 Then
            If cs = CategoriaSottosuolo.D Then
                dij = dijmax / vs * 2.3 * x
            Else
                dij = dijmax / vs * 3 * x
            End If
        Else
            ' Example: x/vs = 1 gives 1 − e^(−1.25) ≈ 0.713, so dij = dij0 + 0.713·(dijmax −
            ' dij0).
            dij = dij0 + (dijmax - dij0) * (1 - Exp(-1.25 * Pow(x / vs, 0.7)))
        End If
        ' Back from m to cm.
        Return dij * 100
    End Function

#End Region

#Region "Capitolo 7.2.6.3.1, 7.11.5.3.1 e 7.11.6.2.1 Stati Limite di Danno (Edifici, Tunnel, Magazzini, Serbatoi e Opere di Sostegno)"

    ''' <summary>
    ''' Accelerazione massima orizzontale attesa al sito. (§7.2.6.3.1, §7.11.5.3.1 e §7.11.6.2.1)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <returns>Accelerazione massima orizzontale attesa al sito (m/sec^2).</returns>
    ''' <remarks>Riferimento: §7.1.2</remarks>
    Public Function AccelerazioneAmaxCap7p11(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double) As Double
        Dim ss As Double = CoefSsCap3p2pIV(cs, fo, ag)
        Dim st As Double = CoefStCap3p2pV(ct)
        ' The result stays in m/s², the unit of ag; the kh functions convert it to g themselves.
        Return ag * ss * st
    End Function


#End Region


#Region "Capitolo 7.11.3.1.1 Analisi Pseudo-statica - Analisi Semplificata"

    ''' <summary>
    ''' Coefficiente beta* del sistema, funzione della categoria di sottosuolo e del parametro ag. (§7.11.3.1.1)
    ''' </summary>
    ''' <param name="ag">Coefficiente di amplificazione.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <returns>Coefficiente beta*.</returns>
    ''' <remarks>Riferimento: §7.11.3.1.1</remarks>
    Public Function CoefBetaEsseCap7p11pI(ag As Double, cs As NorNTC17gen18.CategoriaSottosuolo) As Double
        ' ag is converted from m/s² to g before banding, so the limits 0.1, 0.2 and 0.4 are
        ' fractions of g.
        Dim age As Double = UMis.ConvertiAccelerazione(ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        Select Case cs
            Case CategoriaSottosuolo.A
                If age <= 0.1 Then
                    Return 0.2
                ElseIf age <= 0.2 Then
                    Return 0.27
                ElseIf age <= 0.4 Then
                    Return 0.3
                End If
            Case CategoriaSottosuolo.B, CategoriaSottosuolo.C, CategoriaSottosuolo.D, CategoriaSottosuolo.E
                If age <= 0.1 Then
                    Return 0.2
                ElseIf age <= 0.2 Then
                    Return 0.24
                ElseIf age <= 0.4 Then
                    Return 0.28
                End If
        End Select
        ' Reached for ag above 0.4 g and for any category not listed above.
        Return 1
    End Function

#End Region

#Region "Capitolo 7.11.3.4 Opere di Sostegno - Analisi Pseudo-statica"

    ''' <summary>
    ''' Coefficiente beta* del sistema, funzione dello stato limite ultimo o di esercizio. (§7.11.3.4)
    ''' </summary>
    ''' <param name="cs">Tipo di Stato Limite (SLU/SLE).</param>
    ''' <returns>Coefficiente beta*.</returns>
    ''' <remarks>Riferimento: §7.11.3.4</remarks>
    Public Function CoefBetaEsseCap7p11p4(ByVal cs As TipoSL) As Double
        ' Any TipoSL value other than Ultimo and Esercizio gives 1.
        Select Case cs
            Case TipoSL.Ultimo
                Return 0.38
            Case TipoSL.Esercizio
                Return 0.47
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Coefficiente beta dello SLU per Muri, funzione del tipo di analisi in condizioni pseudo-statiche. (§7.11.6.2.1.1)
    ''' </summary>
    ''' <param name="sl">Stato Limite.</param>
    ''' <returns>Coefficiente beta.</returns>
    ''' <remarks>Riferimento: §7.11.3.4</remarks>
    Public Function CoefBetaEmmeCap7p11p4(ByVal sl As TipoSL) As Double
        ' Same values as CoefBetaEsseCap7p11p4: 0.38 for Ultimo, 0.47 for Esercizio, and 1
        ' otherwise.
        Select Case sl
            Case TipoSL.Ultimo
                Return 0.38
            Case TipoSL.Esercizio
                Return 0.47
            Case Else
                Return 1
        End Select
    End Function

#End Region

#Region "Capitolo 7.11.6.3.1.1 Analisi Pseudo-statica - Analisi Semplificata"

    ''' <summary>
    ''' Coefficiente funzione dell'altezza della paratia e della categoria di sottosuolo. (§7.11.6.3.1.1)
    ''' </summary>
    ''' <param name="htp">Altezza fuori terra della paratia. (cm)</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <returns>Coefficiente alfa.</returns>
    ''' <remarks>Riferimento: §7.11.3.1.1
    ''' L'altezza è espressa in (cm).</remarks>
    Public Function CoefAlfaCap7p11p2(ByVal htp As Double, ByVal cs As CategoriaSottosuolo) As Double
        ' htp arrives in cm and is compared in m from here on. A zero or negative height gives 1.
        htp /= 100
        If htp <= 0 Then
            Return 1.0
        End If
        Dim res As Double = 1.0
        ' For B, C and D alpha falls linearly from 1 to 0.3 between two heights (16–80 m, 8–40 m
        ' and 4–20 m) and stays 0.3 beyond them. Category A and any other category give 1.
        ' Example: category B with htp = 48 m gives 1 − 32·0.7/64 = 0.65.
        Select Case cs
            Case CategoriaSottosuolo.A
                res = 1.0
            Case CategoriaSottosuolo.B
                If htp < 16 Then
                    res = 1
                ElseIf htp < 80 Then
                    res = 1.0 + (htp - 16) * (-0.7) / (80 - 16)
                Else
                    res = 0.3
                End If
            Case CategoriaSottosuolo.C
                If htp < 8 Then
                    res = 1
                ElseIf htp < 40 Then
                    res = 1.0 + (htp - 8) * (-0.7) / (40 - 8)
                Else
                    res = 0.3
                End If
            Case CategoriaSottosuolo.D
                If htp < 4 Then
                    res = 1
                ElseIf htp < 20 Then
                    res = 1.0 + (htp - 4) * (-0.7) / (20 - 4)
                Else
                    res = 0.3
                End If
        End Select
        ' This floor applies after every branch, so for positive heights the result always lies in
        ' [0.3, 1].
        If res < 0.3 Then res = 0.3
        Return res
    End Function

    ''' <summary>
    ''' Coefficiente dipendente dall'immorsamento in roccia della paratia. (§7.11.6.3.1.1)
    ''' </summary>
    ''' <param name="htp">Lunghezza della paratia all'interno della formazione rocciosa (cm).</param>
    ''' <param name="us">Spostamento orizzontale massimo atteso per effetto del sisma. (cm)</param>
    ''' <returns>Coefficiente bets.</returns>
    ''' <remarks>Riferimento: §7.11.3.1.1
    ''' La lunghezza della paratia all'interno della formazione rocciosa e lo spostamento orizzontale sono espressi in (cm).</remarks>
    Public Function CoefBetaCap7p11p3(ByVal htp As Double, ByVal us As Double) As Double
        ' A non-positive length or displacement returns 1 without interpolation.
        If htp <= 0 Or us <= 0 Then
            Return 1.0
        End If
        ' The displacement is capped at 0.5% of htp while both are still in cm. For example, htp =
        ' 1000 cm caps us at 5 cm.
        If us > 0.005 * htp Then
            us = 0.005 * htp
        End If
        ' From here us is in m and is read off a piecewise-linear table that runs from 1 at 0.003
        ' m or less down to 0.38 beyond 0.3 m. Each segment starts at the previous segment's end
        ' value, so the curve has no jumps. Example: us = 5 cm → 0.05 m → 0.61.
        us /= 100
        If us <= 0.003 Then
            Return 1.0
        ElseIf us <= 0.004 Then
            Return 1.0 + (us - 0.003) * (0.95 - 1.0) / (0.004 - 0.003)
        ElseIf us <= 0.005 Then
            Return 0.95 + (us - 0.004) * (0.92 - 0.95) / (0.005 - 0.004)
        ElseIf us <= 0.006 Then
            Return 0.92 + (us - 0.005) * (0.9 - 0.92) / (0.006 - 0.005)
        ElseIf us <= 0.007 Then
            Return 0.9 + (us - 0.006) * (0.88 - 0.9) / (0.007 - 0.006)
        ElseIf us <= 0.008 Then
            Return 0.88 + (us - 0.007) * (0.86 - 0.88) / (0.008 - 0.007)
        ElseIf us <= 0.009 Then
            Return 0.86 + (us - 0.008) * (0.84 - 0.86) / (0.009 - 0.008)
        ElseIf us <= 0.01 Then
            Return 0.84 + (us - 0.009) * (0.82 - 0.84) / (0.01 - 0.009)
        ElseIf us <= 0.02 Then
            Return 0.82 + (us - 0.01) * (0.74 - 0.82) / (0.02 - 0.01)
        ElseIf us <= 0.03 Then
            Return 0.74 + (us - 0.02) * (0.68 - 0.74) / (0.03 - 0.02)
        ElseIf us <= 0.04 Then
            Return 0.68 + (us - 0.03) * (0.64 - 0.68) / (0.04 - 0.03)
        ElseIf us <= 0.05 Then
            Return 0.64 + (us - 0.04) * (0.61 - 0.64) / (0.05 - 0.04)
        ElseIf us <= 0.06 Then
            Return 0.61 + (us - 0.05) * (0.58 - 0.61) / (0.06 - 0.05)
        ElseIf us <= 0.07 Then
            Return 0.58 + (us - 0.06) * (0.56 - 0.58) / (0.07 - 0.06)
        ElseIf us <= 0.08 Then
            Return 0.56 + (us - 0.07) * (0.55 - 0.56) / (0.08 - 0.07)
        ElseIf us <= 0.09 Then
            Return 0.55 + (us - 0.08) * (0.53 - 0.55) / (0.09 - 0.08)
        ElseIf us <= 0.1 Then
            Return 0.53 + (us - 0.09) * (0.52 - 0.53) / (0.1 - 0.09)
        ElseIf us <= 0.2 Then
            Return 0.52 + (us - 0.1) * (0.43 - 0.52) / (0.2 - 0.1)
        ElseIf us <= 0.3 Then
            Return 0.43 + (us - 0.2) * (0.38 - 0.43) / (0.3 - 0.2)
        Else
            Return 0.38
        End If
    End Function

#End Region

#Region "Capitolo 7.11.3.4.2, 7.11.6.2.1.1 paragrafo 3 punto 1 e 7.11.6.3.1.1 Stati Limite Ultimi (SLV) di Pendii, Muri e Paratie"

    ''' <summary>
    ''' Coefficiente sismico Kh per Pendii. (§7.11.3.4.2.)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <returns>Coefficiente Kh.</returns>
    ''' <remarks>Riferimento: §7.11.3.4.2
    ''' Si noti che la norma usa (a pedice) come moltiplicatore f al posto di beta*.
    ''' Al posto sei questo suffisso, viene pertanto sfruttata la conversione sia delle accelerazioni che dei coefficienti moltiplicatori.</remarks>
    Public Function CoeffKhPendiiCap7p11p3p5p2(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double) As Double
        ' beta* is chosen from the unamplified ag, while the multiplier uses amax = ag·Ss·St in g.
        ' Example: beta* = 0.28 and amax = 3.0 m/s² (≈ 0.306 g) give kh ≈ 0.086.
        Dim beta_ As Double = CoefBetaEsseCap7p11pI(ag, cs)
        Dim amax As Double = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        Dim amax_g As Double = UMis.ConvertiAccelerazione(amax, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        Return beta_ * amax_g
    End Function

    ''' <summary>
    ''' Coefficiente sismico Kh per Muri. (§7.11.6.2.1.1)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <param name="sl">Tipo di Stato Limite (SLU).</param>
    ''' <returns>Coefficiente Kh.</returns>
    ''' <remarks>Riferimento: §7.11.6.2.1.1
    ''' Si noti che la norma usa (a pedice) come moltiplicatore beta al posto di beta*.
    ''' Al posto sei questo suffisso, viene pertanto sfruttata la conversione sia delle accelerazioni che dei coefficienti moltiplicatori.</remarks>
    Public Function CoeffKhMuriCap7p11p6p2p1(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double, sl As TipoSL) As Double
        ' Beta depends only on the limit state; ct, cs and fo reach the result only through amax.
        Dim beta_ As Double = CoefBetaEmmeCap7p11p4(sl)
        Dim amax As Double = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        Dim amax_g As Double = UMis.ConvertiAccelerazione(amax, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        Return beta_ * amax_g
    End Function

    ''' <summary>
    ''' Coefficiente sismico Kh per Muri. (§7.11.6.3.1.1)
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria del Sottosuolo.</param>
    ''' <param name="fo">Fattore che quantifica l'amplificazione spettrale massima sull'accelerazione orizzontale massima attesa su sito rigido orizzontale.</param>
    ''' <param name="ag">Accelerazione orizzontale massima attesa su suolo con categoria topografica A. (m/sec^2)</param>
    ''' <param name="htp">Altezza fuori terra della paratia. (cm)</param>
    ''' <param name="us">Massimo spostamento orizzontale atteso in condizioni di carico statico. (cm)</param>
    ''' <returns>Coefficiente Kh.</returns>
    ''' <remarks>Riferimento: §7.11.6.3.1.1
    ''' Si noti che la norma usa (a pedice) come moltiplicatore alfa e beta al posto di alfa e beta*.
    ''' Al posto sei questo suffisso, viene pertanto sfruttata la conversione sia delle accelerazioni che dei coefficienti moltiplicatori.
    ''' Lo spostamento e la lunghezza della paratia all'interno della formazione rocciosa sono espressi in cm.</remarks>
    Public Function CoeffKhParatieCap7p11p6p3p1(ct As NorNTC17gen18.CategoriaTopografica, cs As NorNTC17gen18.CategoriaSottosuolo, fo As Double, ag As Double, htp As Double, us As Double) As Double
        ' The same htp value feeds both CoefAlfaCap7p11p2 and CoefBetaCap7p11p3, and us is capped
        ' in the latter at 0.5% of it.
        Dim alfa As Double = CoefAlfaCap7p11p2(htp, cs)
        Dim beta As Double = CoefBetaCap7p11p3(htp, us)
        Dim amax As Double = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        Dim amax_g As Double = UMis.ConvertiAccelerazione(amax, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        ' The alpha·beta product is floored at 0.2. Example: alpha = 0.65 and beta = 0.61 give
        ' 0.3965, while alpha = 0.3 and beta = 0.38 give 0.114, which is raised to 0.2.
        Dim f As Double = Max(alfa * beta, 0.2)
        Return f * amax_g
    End Function

#End Region

#Region "Capitolo 4.1.2.1.3.2 Elementi con armature trasversali resistenti a taglio"

    ''' <summary>
    ''' Valore di calcolo della sollecitazione di rottura per l&apos;elemento senza armatura trasversale resistente a taglio. (§4.1.2.1.3.2.1)
    ''' </summary>
    ''' <param name="fck">Valore caratteristico della resistenza cilindrica a compressione del calcestruzzo. (N/mm²)</param>
    ''' <param name="gammac">Coefficiente parziale di sicurezza del cls.</param>
    ''' <param name="Asl">Area dell'armatura longitudinale tesa. (cm²)</param>
    ''' <param name="bw">Larghezza minima della sezione. (cm)</param>
    ''' <param name="d">Altezza utile della sezione riferita al lembo teso. (cm)</param>
    ''' <param name="sigcp">Tensione media di compressione sulla sezione di verifica. (N/mm²)</param>
    ''' <returns>Valore di calcolo della sollecitazione di rottura per taglio (kN).</returns>
    ''' <remarks>Riferimento: §4.1.2.1.3.2.1 Formula 4.1.15
    ''' Le dimensioni lineari devono essere espresse in (cm).
    ''' Le dimensioni in area devono essere espresse in (cm²).
    ''' Le tensioni devono essere espresse in in (N/mm²).
    ''' La resistenza di Calcolo a taglio (Vrd) è espressa in (kN).</remarks>
    Public Function SluTagNoArmVrd(fck As Double, gammac As Double, Asl As Double, bw As Double, d As Double, Optional sigcp As Double = 0) As Double
        'Conversione dati
        d *= 10
        ' Lengths go from cm to mm (×10) and areas from cm² to mm² (×100). Stresses are scaled by
        ' 0.1 so every term shares one unit system before the final ×0.1 on the result.
        bw *= 10
        Asl *= 100
        ' fcd must be computed before fck is scaled below; reversing the two lines would scale fcd
        ' twice.
        Dim fcd As Double = ClsFcd(fck, gammac) * 0.1
        fck *= 0.1
        sigcp *= 0.1
        'Calcolo K
        Dim k As Double = 1 + Sqrt(200 / d)
        k = Min(k, 2.0)
        'Calcolo ro1
        Dim vmin As Double = 0.035 * Pow(k, 1.5) * Sqrt(fck)
        Dim ro1 As Double = Asl / (bw * d)
        ' The longitudinal reinforcement ratio counts for at most 2%; more steel does not raise
        ' the resistance beyond that.
        ro1 = Min(ro1, 0.02)
        'Calcolo tensione media
        sigcp = Min(sigcp, 0.2 * fcd)
        'Valore Minimo
        Dim vrd_min As Double = (vmin + 0.15 * sigcp) * bw * d
        'Valore di calcolo
        Dim vrd As Double = (0.18 * k * (Pow(100 * ro1 * fck, 1 / 3) / gammac) + 0.15 * sigcp) * bw * d
        ' The result never falls below the minimum built from vmin plus the same 0.15·sigcp term.
        ' The 1 / 3 in the cube root is evaluated by Visual Basic as a Double (0.333…), not as
        ' integer division.
        vrd = Max(vrd, vrd_min)
        Return vrd * 0.1
    End Function

    ''' <summary>
    ''' Verifica Travi: Resistenza di calcolo per taglio, con apposita caratteristica di progetto. (DM2014 § 4.1.2.1.3.2)
    ''' </summary>
    ''' <param name="fyk">Resistenza caratteristica di snervamento dell'acciaio di armatura a taglio. (daN/cm²)</param>
    ''' <param name="gammas">Coefficiente parziale di sicurezza relativo all'acciaio delle armature. (-)</param>
    ''' <param name="Asw">Area di armatura trasversale. (cm²)</param>
    ''' <param name="s">Passo dell'armatura trasversale. (cm)</param>
    ''' <param name="d">Altezza utile della sezione riferita al lembo teso. (cm)</param>
    ''' <param name="alpha">Angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave.</param>
    ''' <param name="teta">Angolo di inclinazione dei puntoni di calcestruzzo compresso rispetto all'asse della trave.</param>
    ''' <returns>Valore di calcolo della sollecitazione di rottura per taglio (daN).</returns>
    ''' <remarks>Riferimento: §4.1.2.1.3.1 Formula 4.1.8
    ''' Le dimensioni lineari devono essere espresse in (cm).
    ''' Le dimensioni in area devono essere espresse in (cm²).
    ''' Le tensioni devono essere espresse in in (daN/cm²).
    ''' La resistenza di Calcolo a taglio (Vrd) è espressa in (daN).</remarks>
    Public Function SluTagArmVrsd(fyk As Double, gammas As Double, Asw As Double, s As Double, d As Double, Optional alpha As Double = 90, Optional teta As Double = 45) As Double
        'Conversione dati
        fyk *= 0.1
        Asw *= 100
        s *= 10
        d *= 10
        ' With the default alpha = 90°, Tan returns a very large finite number rather than
        ' infinity, so ctg_alpha comes out near 1e-17 and acts as zero. alpha = 0 gives a zero
        ' tangent and an infinite cotangent.
        Dim ctg_alpha As Double = 1 / Tan(alpha * PI / 180)
        ' Despite its name this is the sine of alpha; teta enters only through ctg_teta.
        Dim sen_teta As Double = Sin(alpha * PI / 180)
        Dim ctg_teta As Double = 1 / Tan(teta * PI / 180)
        ' Clamping cot(teta) to [1, 2.5] bounds teta to about 21.8°–45°, and any teta outside is
        ' treated as the nearest end. For example, 60° gives cot = 0.577, which is raised to 1.
        ctg_teta = Max(ctg_teta, 1.0)
        ctg_teta = Min(ctg_teta, 2.5)
        Dim fyd As Double = fyk / gammas
        ' 0.9·d is the lever arm and Asw/s is the stirrup area per unit length. Example: Asw = 1.0
        ' cm² and s = 20 cm become 100 mm² and 200 mm, so Asw/s = 0.5 mm²/mm.
        Dim vrsd As Double = 0.9 * d * (Asw / s) * fyd * (ctg_alpha + ctg_teta) * sen_teta
        ' The force in the converted units (N, with fyk scaled from daN/cm² to N/mm²) is
        ' multiplied by 0.1 to daN, the same final scaling used by the other shear functions.
        Return vrsd * 0.1
    End Function

    ''' <summary>
    ''' Verifica Travi: Resistenza di calcolo per taglio, in riferimento alla rottura delle bielle compresse di calcestruzzo. (DM2014 § 4.1.2.1.3.2)
    ''' </summary>
    ''' <param name="fck">Valore caratteristico della resistenza cilindrica a compressione del calcestruzzo. (N/mm²)</param>
    ''' <param name="gammac">Coefficiente parziale di sicurezza del cls.</param>
    ''' <param name="bw">Larghezza minima della sezione. (cm)</param>
    ''' <param name="d">Altezza utile della sezione riferita al lembo teso. (cm)</param>
    ''' <param name="alpha">Angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave. (°)</param>
    ''' <param name="teta">Angolo di inclinazione dei puntoni di calcestruzzo compresso rispetto all'asse della trave. (°)</param>
    ''' <param name="sigcp">Picco delle tensioni normali di compressione: positiva per compressione. (N/mm²)</param>
    ''' <returns>Valore di calcolo della resistenza di rottura per taglio, in riferimento alla rottura delle bielle compresse di calcestruzzo (kN).</returns>
    ''' <remarks>Riferimento: §4.1.2.1.3.2 Formula 4.1.13
    ''' Le dimensioni lineari devono essere espresse in (cm).
    ''' Le dimensioni in area devono essere espresse in (cm²).
    ''' Le tensioni devono essere espresse in in (N/mm²).
    ''' Gli angoli devono essere espressi in gradi sessadecimali.
    ''' La resistenza di Calcolo a taglio (Vrd) è espressa in (kN).</remarks>
    Public Function SluTagArmVrcd(fck As Double, gammac As Double, bw As Double, d As Double, Optional alpha As Double = 90, Optional teta As Double = 45, Optional sigcp As Double = 0) As Double
        'Conversione dati
        Dim fcd As Double = ClsFcd(fck, gammac) * 0.1
        fck *= 0.1
        bw *= 10
        d *= 10
        sigcp *= 0.1
        'Impostazioni parametri
        Dim ctg_alpha As Double = 1 / Tan(alpha * PI / 180)
        Dim ctg_teta As Double = 1 / Tan(teta * PI / 180)
        ctg_teta = Max(ctg_teta, 1.0)
        ctg_teta = Min(ctg_teta, 2.5)
        'Calcolo nu1
        sigcp = Min(sigcp, fcd)
        ' Holds the 0.5 factor already multiplied by fcd; the formula below uses nu1 in place of
        ' that product.
        Dim nu1 As Double = 0.5 * fcd
        'Calcolo a_cw
        Dim a_cw As Double = 0
        ' a_cw is 1 for zero or tensile (negative) sigcp, rises linearly to 1.25 at 0.25·fcd,
        ' stays 1.25 up to 0.5·fcd, then falls linearly to 0 at fcd. Example: sigcp = 0.1·fcd
        ' gives 1.1, and sigcp = 0.75·fcd gives 0.625.
        If sigcp <= 0 Then
            a_cw = 1.0
        ElseIf sigcp < 0.25 * fcd Then
            a_cw = 1.0 + sigcp / fcd
        ElseIf sigcp <= 0.5 * fcd Then
            a_cw = 1.25
        ElseIf sigcp < fcd Then
            a_cw = 2.5 * (1.0 - sigcp / fcd)
        End If
        ' With alpha = 90° and teta = 45° the angle factor is (0 + 1) / (1 + 1) = 0.5. At
        ' cot(teta) = 2.5 it is 2.5 / 7.25 ≈ 0.345, so flatter struts lower Vrcd while they raise
        ' Vrsd.
        Dim vrcd As Double = 0.9 * d * bw * a_cw * nu1 * (ctg_alpha + ctg_teta) / (1 + ctg_teta * ctg_teta)
        Return vrcd * 0.1
    End Function

    ''' <summary>
    ''' Verifica Travi: Determinazione cmp Anticipato.
    ''' </summary>
    ''' <param name="d">Altezza utile della sezione riferita al lembo teso. (cm)</param>
    ''' <param name="teta">Angolo teta attuale. (°)</param>
    ''' <returns>Valore di cmp.</returns>
    Public Function SluTagArmA1(d As Double, teta As Double) As Double
        Dim res As Double
        Dim ctg_teta As Double = 1 / Tan(teta * PI / 180)
        ctg_teta = Max(ctg_teta, 1.0)
        ctg_teta = Min(ctg_teta, 2.5)
        ' Half the lever arm 0.9·d times cot(teta), in the unit of d. Example: d = 50 cm and teta
        ' = 45° give 22.5 cm; a teta at or below 21.8° gives the maximum of 56.25 cm.
        res = 0.9 * d * 0.5 * ctg_teta
        ' Keeps the result non-negative when d is negative.
        res = Max(res, 0.0)
        Return res
    End Function

    ''' <summary>
    ''' Verifica da sisma Travi: Resistenza di calcolo a taglio con riclassificazione delle variabili di controllo. (§Par. 7.4.4.1.2.3)
    ''' </summary>
    ''' <param name="fck">Valore caratteristico della resistenza cilindrica a compressione del calcestruzzo. (N/mm²)</param>
    ''' <param name="gammac">Coefficiente parziale di sicurezza del cls.</param>
    ''' <param name="fyk">Resistenza caratteristica di snervamento dell'acciaio di armatura a taglio. (N/mm²)</param>
    ''' <param name="gammas">Coefficiente parziale di sicurezza relativo all'acciaio delle armature. (-)</param>
    ''' <param name="Asw">Area di armatura trasversale. (cm²)</param>
    ''' <param name="s">Passo dell'armatura trasversale. (cm)</param>
    ''' <param name="bw">Larghezza minima della sezione. (cm)</param>
    ''' <param name="d">Altezza utile della sezione riferita al lembo teso. (cm)</param>
    ''' <param name="alpha">Angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave. (°)</param>
    ''' <param name="sigcp">Tensione media di compressione nella membratura, positiva se di compressione. (N/mm²)</param>
    ''' <param name="teta">Angolo di inclinazione dei puntoni di calcestruzzo compresso rispetto all'asse della trave. (°)</param>
    ''' <param name="Vrsd">Resistenza di calcolo rispetto alla rottura delle biellette tese. (kN)</param>
    ''' <param name="Vrcd">Resistenza di calcolo rispetto alla rottura delle biellette compresse di calcestruzzo. (kN)</param>
    ''' <returns>Valore di calcolo della sollecitazione di rottura per taglio (kN).</returns>
    ''' <remarks>Riferimento: §Par. 7.4.4.1.2.3 Formule dalla 7.4.8 alla 7.4.13
    ''' Le dimensioni lineari devono essere espresse in (cm).
    ''' Le dimensioni in area devono essere espresse in (cm²).
    ''' Le tensioni devono essere espresse in in (N/mm²).
    ''' Gli angoli devono essere espressi in gradi sessadecimali.
    ''' La resistenza di Calcolo a taglio (Vrd, Vrsd, Vrcd) è espressa in (kN).</remarks>
    Public Function SluTagArmVrd(fck As Double, gammac As Double, fyk As Double, gammas As Double, Asw As Double, s As Double, bw As Double, d As Double, alpha As Double, sigcp As Double, ByRef teta As Double, ByRef Vrsd As Double, ByRef Vrcd As Double) As Double
        ' Tries 101 evenly spaced angles from atan(0.4) ≈ 21.80° to 45°, the range where cot(teta)
        ' stays between 2.5 and 1. It keeps the angle with the largest min(Vrsd, Vrcd); the step
        ' is (45 − 21.80) / 100 ≈ 0.232°. On return teta, Vrsd and Vrcd hold the values at that
        ' angle, and whatever the caller passed in is overwritten.
        Dim step_teta As Double
        Dim tmin As Double
        Dim tmax As Double

        'Determino range
        tmin = Atan(0.4) * 180 / PI
        tmax = Atan(1.0) * 180 / PI
        step_teta = (tmax - tmin) / 100

        ' The first angle is evaluated before the loop so res starts from a real value; the loop
        ' then runs i = 1 to 100 and ends exactly at tmax.
        teta = tmin
        Vrsd = SluTagArmVrsd(fyk, gammas, Asw, s, d, alpha, teta)
        Vrcd = SluTagArmVrcd(fck, gammac, bw, d, alpha, teta, sigcp)
        Dim res As Double = Min(Vrsd, Vrcd)
        For i As Integer = 1 To 100
            Dim gradi As Double = tmin + i * step_teta

            'Calcoli
            Dim v_vrsd As Double = SluTagArmVrsd(fyk, gammas, Asw, s, d, alpha, gradi)
            Dim v_vrcd As Double = SluTagArmVrcd(fck, gammac, bw, d, alpha, gradi, sigcp)
            Dim v_res As Double = Min(v_vrsd, v_vrcd)
            ' The comparison is strict, so on a tie the smaller angle found first is kept; a flat
            ' result leaves teta at about 21.80°.
            If v_res > res Then
                res = v_res
                teta = gradi
                Vrsd = v_vrsd
                Vrcd = v_vrcd
            End If
        Next

        Return res
    End Function

#End Region

#Region "Capitolo 4.1.2.2.5.3 e 4.1.2.2.5.4 Stati Limite di Esercizio Elementi in c.a. e c.a.p.)"

    ''' <summary>
    ''' Resistenza limite a trazione del calcestruzzo in condizioni d&apos;esercizio allo stato limite rara. (§4.1.2.2.5.3)
    ''' </summary>
    ''' <param name="fck">Valore caratteristico della resistenza cilindrica a compressione del calcestruzzo. (N/mm²)</param>
    ''' <returns>Resistenza limite a trazione comportante fessurazione (N/mm²).</returns>
    ''' <remarks>Riferimento: §4.1.2.2.5.3 per stati limite di fessurazione.
    ''' L&apos;unità di misura della resistenza cilindrica caratteristica a compressione e del risultato sono espresse in N/mm².</remarks>
    Public Function SleTensEseClsRara(fck As Double) As Double
        Return 0.6 * fck
    End Function

    ''' <summary>
    ''' Tensione limite degli elementi in cls in condizioni d&apos;esercizio allo stato limite serve permanente. (§4.1.2.2.5.4)
    ''' </summary>
    ''' <param name="fck">Valore caratteristico della resistenza cilindrica a compressione del calcestruzzo. (N/mm²)</param>
    ''' <returns>esprimere la tensione di compressione comportante rischio di fessurazione longitudinale</returns>
    ''' <remarks>Riferimento: §4.1.2.2.5.4 per stati limite di fessurazione.
    ''' L&apos;unità di misura della resistenza cilindrica caratteristica a compressione e del risultato sono espresse in N/mm².</remarks>
    Public Function SleTensEseClsQPerm(fck As Double) As Double
        Return 0.45 * fck
    End Function

    ''' <summary>
    ''' Tensione limite della barra di armatura ordinaria all&apos;Esercizio (Stato Limite Rara). (§4.1.2.2.5.5)
    ''' </summary>
    ''' <param name="fyk">Tensione caratteristica di snervamento della barra di armatura. (N/mm²)</param>
    ''' <returns>Resistenza limità dell'acciaio (N/mm²)</returns>
    ''' <remarks>Riferimento: §4.1.2.2.5.5 §C4.1.2.2.5.5.
    ''' L&apos;unità di misura della tensione a snervamento della barra e del risultato sono espresse in N/mm².</remarks>
    Public Function SleTensEseBarRara(fyk As Double) As Double
        Return 0.8 * fyk
    End Function

    ''' <summary>
    ''' Fessurazione: verifica allo Stato Limite di Fessurazione. (§4.1.2.2.4)
    ''' </summary>
    ''' <param name="sigs">Tensione massima di trazione del ferro esteso.</param>
    ''' <param name="wmax">Apertura delle fessure attesa.</param>
    ''' <param name="fimax">Diametro massimo delle barre perché sia soddisfatta la verifica alla massima apertura della fessura. (cm)</param>
    ''' <param name="spmax">Spaziatura massima delle barre perché sia soddisfatta la verifica alla massima apertura della fessura. (cm)</param>
    ''' <returns>T/F</returns>
    ''' <remarks>Riferimento: §4.1.2.2.4.1
    ''' Il max diametro e la spaziatura massima delle barre sono espressi in cm.
    ''' </remarks>
    Public Function SleFessEseIndiretta(sigs As Double, wmax As Double, ByRef fimax As Double, ByRef spmax As Double) As Boolean
        ' Both outputs are zeroed first, so every False return leaves fimax and spmax at 0.
        fimax = 0
        spmax = 0
        ' A stress above 3600 or a crack width below 0.02 cannot be satisfied at all. The sigs
        ' bands include their upper limit. For wmax, values below 0.03 use the strictest column,
        ' 0.03 up to below 0.04 the middle column, and 0.04 and above the loosest.
        If sigs > 3600 OrElse wmax < 0.02 Then Return False
        ' Limits tighten as sigs grows. Example: sigs = 1800 with wmax = 0.035 gives fimax = 2.5
        ' cm and spmax = 25 cm.
        If sigs <= 1600 Then

            If wmax < 0.03 Then
                fimax = 2.5      '2,5 cm
                spmax = 20       '20,0 cm
            ElseIf wmax < 0.04 Then
                fimax = 3.2      '3,2 cm
                spmax = 30       '30,0 cm
            Else
                fimax = 4.0      '4.0 cm
                spmax = 30       '30,0 cm
            End If

        ElseIf sigs <= 2000 Then

            If wmax < 0.03 Then
                fimax = 1.6      '1,6 cm
                spmax = 15       '15,0 cm
            ElseIf wmax < 0.04 Then
                fimax = 2.5      '2,5 cm
                spmax = 25       '25,0 cm
            Else
                fimax = 3.2      '3,2 cm
                spmax = 30       '30,0 cm
            End If

        ElseIf sigs <= 2400 Then

            If wmax < 0.03 Then
                fimax = 1.2      '1,2 cm
                spmax = 10       '10,0 cm
            ElseIf wmax < 0.04 Then
                fimax = 1.6      '1,6 cm
                spmax = 20       '20,0 cm
            Else
                fimax = 2.0      '2,0 cm
                spmax = 25       '25,0 cm
            End If

        ElseIf sigs <= 2800 Then

            If wmax < 0.03 Then
                fimax = 0.8      '0,8 cm
                spmax = 5        ' 5,0 cm
            ElseIf wmax < 0.04 Then
                fimax = 1.2      '1,2 cm
                spmax = 15       '15,0 cm
            Else
                fimax = 1.6      '1,6 cm
                spmax = 20       '20,0 cm
            End If

        ElseIf sigs <= 3200 Then

            ' Above 2800 the strictest crack-width column has no admissible bar, so the check
            ' fails.
            If wmax < 0.03 Then
                Return False
            ElseIf wmax < 0.04 Then
                fimax = 1.0      '1,0 cm
                spmax = 10       '10,0 cm
            Else
                fimax = 1.2      '1,2 cm
                spmax = 15       '15,0 cm
            End If

        Else '3200 < s < 3600

            If wmax < 0.03 Then
                Return False
            ElseIf wmax < 0.04 Then
                fimax = 0.8      '0,8 cm
                spmax = 5        ' 5,0 cm
            Else
                fimax = 1.0      '1,0 cm
                spmax = 10       '10,0 cm
            End If

        End If
        Return True
    End Function

#End Region

#Region "Capitolo 4.2.4.1.2 Analisi tensionale, controlli di resistenza della sezione"

    ''' <summary>
    ''' Sicurezza Locale: Verifica Allo Stato Limite Ultimo di Accettazione delle Tensioni. (§4.2.4.1.2)
    ''' </summary>
    ''' <param name="sigxEd">Valore di calcolo della tensione agente sulla faccia x. (N/mm²)</param>
    ''' <param name="sigzEd">Valore di calcolo della tensione agente sulla faccia z. (N/mm²)</param>
    ''' <param name="tauEd">Valore di calcolo della tensione tangenziale. (N/mm²)</param>
    ''' <param name="fyk">Resistenza caratteristica dell'acciaio. (N/mm²)</param>
    ''' <param name="gm0">Coefficiente di sicurezza per la resistenza delle sezioni. (Formula 4.2.22 e §4.2.4.1)</param>
    ''' <param name="sigE">Resistenza di calcolo equivalente. (N/mm²)</param>
    ''' <param name="sigR">Resistenza allo snervamento sotto azioni assiali. (N/mm²)</param>
    ''' <returns>T/F</returns>
    ''' <remarks>Riferimento: §4.2.4.1.2 Formule (4.2.1) e (4.2.22) §4.2.4.1
    ''' Nella valutazione della resistenza massima va sempre tenuto conto della possibilità di instabilità locale che potrà risultare determinante per reagire.
    ''' Le resistenze sono espresse in (N/mm²).</remarks>
    Public Function SluAccTensione(sigxEd As Double, sigzEd As Double, tauEd As Double, fyk As Double, gm0 As Double, ByRef sigE As Double, ByRef sigR As Double) As Boolean
        ' A non-positive fyk or gm0 returns False before sigE and sigR are written, so both keep
        ' whatever the caller passed.
        If fyk <= 0 OrElse gm0 <= 0 Then Return False
        ' The expression under the root is never negative for real inputs. Example: sigxEd = 200,
        ' sigzEd = 0 and tauEd = 100 give √(40000 + 30000) ≈ 264.6. With fyk = 355 and gm0 = 1.05
        ' the limit is ≈ 338.1, so the check passes.
        sigE = sigxEd * sigxEd + sigzEd * sigzEd - sigzEd * sigxEd + 3 * tauEd * tauEd
        sigE = Sqrt(sigE)
        sigR = fyk / gm0
        ' Equality passes.
        Return sigE <= sigR
    End Function


#End Region

    ''' <summary>
    ''' Dati specifici per un calcestruzzo pre-normato NTC2008.
    ''' </summary>
    Public NotInheritable Class DatiCls
        Implements IXmlConvertibile
        Implements ICloneable

#Region "Membri privati"

        Private m_cla As ClasseCLS
        Private m_no As String
        Private m_fck As Double
        Private m_ec2 As Double
        Private m_ecu As Double
        Private m_nu As Double
        Private m_gc As Double
        Private m_acc As Double
        Private m_pv As Double

#End Region

#Region "Costruttore"
        ''' <summary>
        ''' Crea una struttura DatiCLS contenente tutti i valori relativi ai parametri dei calcestruzzi 
        ''' relativamente alla normativa italiana (Riferimento NTC 2008, § 11.1)
        ''' </summary>
        Public Sub New()
            'Costruttore vuoto inizializza con C20/25
            m_cla = ClasseCLS.Personalizzato
            ' The default is marked Personalizzato but carries the C20/25 name and strength, so
            ' every getter returns these stored fields until Classe changes. Epsc2 and Epscu are
            ' computed once here from that fck and are not recomputed when Fck is set later.
            m_no = "C20/25"
            m_fck = ClsFck(ClasseCLS.C_20_25)
            m_gc = ClsGammac
            m_acc = ClsAlfacc
            m_ec2 = ClsEpsc2(m_fck)
            m_ecu = ClsEpscu(m_fck)
            m_nu = ClsNuInt
            m_pv = ClsPesoVol
        End Sub

#End Region

#Region "Proprietà"

        ''' <summary>
        ''' Classe del cls tipo.
        ''' </summary>
        Public Property Classe As ClasseCLS
            Get
                Return m_cla
            End Get
            Set(value As ClasseCLS)
                m_cla = value
            End Set
        End Property

        ''' <summary>
        ''' Nome del calcestruzzo se la classe è personalizzata.
        ''' </summary>
        Public Property Nome As String
            Get
                ' For a tabulated class the name comes from ClsNome and m_no is ignored. The
                ' setter always writes m_no, which only shows once Classe is Personalizzato.
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_no
                    Case Else
                        Return ClsNome(m_cla)
                End Select
            End Get
            Set(value As String)
                m_no = value
            End Set
        End Property

        ''' <summary>
        ''' Resistenza caratteristica del calcestruzzo a compressione.
        ''' </summary>
        ''' <value>Valore in N/mm2.</value>
        Public Property Fck As Double
            Get
                ' Outside Personalizzato the value comes from the class table and the value from
                ' the setter stays hidden. It is still exported to XML and compared in Equals.
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_fck
                    Case Else
                        Return ClsFck(m_cla)
                End Select
            End Get
            Set(value As Double)
                m_fck = value
            End Set
        End Property

        ''' <summary>
        ''' Resistenza caratteristica del calcestruzzo a compressione.
        ''' </summary>
        ''' <value>Valore in N/mm2.</value>
        Public Property Rck As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return ClsRck(m_fck)
                    Case Else
                        Return ClsRck(m_cla)
                End Select
            End Get
            Set(value As Double)
                ' The setter converts the value to fck and stores it in m_fck, so Rck and Fck
                ' share one stored field.
                m_fck = ClsFck(value)
            End Set
        End Property

        ''' <summary>
        ''' Valore corrispondente della deformazione per resistenza massima.
        ''' </summary>
        ''' <value>Valore in per mille.</value>
        Public Property Epsc2 As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_ec2
                    Case Else
                        ' Computed from the Fck property, so a tabulated class gets the strain for
                        ' its table strength, not for m_fck.
                        Return ClsEpsc2(Fck)
                End Select
            End Get
            Set(value As Double)
                m_ec2 = value
            End Set
        End Property

        ''' <summary>
        ''' Valore per il quale lo sforzo diventa zero.
        ''' </summary>
        ''' <value>Valore in per mille.</value>
        Public Property Epscu As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato
                        Return m_ecu
                    Case Else
                        Return ClsEpscu(Fck)
                End Select
            End Get
            Set(value As Double)
                m_ecu = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente di Poisson in Campo Elastico (E.N. 1-1: Annex C, C.5). Valore indicativo 0.2 
        ''' </summary>
        Public Property Nu As Double
            Get
                Return m_nu
            End Get
            Set(value As Double)
                m_nu = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente di sicurezza parziale.
        ''' </summary>
        Public Property Gammac As Double
            Get
                Return m_gc
            End Get
            Set(value As Double)
                m_gc = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente,tabulato EC (6) Par. (3) (Elementi a 'basso' grado di riorganizzazione strutturale 5.5.6.5.3)
        ''' </summary>
        Public Property Alfacc As Double
            Get
                Return m_acc
            End Get
            Set(value As Double)
                m_acc = value
            End Set
        End Property

        ''' <summary>
        ''' Peso Volumico. (kN/m³)
        ''' </summary>
        Public Property PesoVol As Double
            Get
                Return m_pv
            End Get
            Set(value As Double)
                m_pv = value
            End Set
        End Property

#End Region

#Region "Metodi e funzioni"

        ''' <summary>
        ''' Resistenza di calcolo del calcestruzzo.
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function Fcd() As Double
            ' Uses the properties, so a tabulated class contributes its table fck, while gamma and
            ' alpha always come from the stored fields.
            Return ClsFcd(Fck, Gammac, Alfacc)
        End Function

        ''' <summary>
        ''' Modulo elastico del calcestruzzo.
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function Ecm() As Double
            Return ClsEcm(Fck)
        End Function

        ''' <summary>
        ''' Modulo di elasticità tangeziale del calcestruzzo (elastico-lineare).
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function G() As Double
            ' Derived from Ecm and Nu, so it follows any change to Fck (for a custom class) or to
            ' Nu.
            Return AccG(Ecm(), Nu)
        End Function

#End Region

        Private Function CloneObj() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' Crea una copia "profonda" della classe.
        ''' </summary>
        Public Function Clone() As DatiCls
            ' MemberwiseClone copies every field. All fields are value types or a String, which
            ' cannot change in place, so edits to the copy never reach the original.
            Return DirectCast(Me.MemberwiseClone, DatiCls)
        End Function

#Region "Operatori"

        ''' <summary>
        ''' Compares the stored fields, not the property values, so two objects with the same
        ''' tabulated class but different hidden custom values are unequal. Doubles are compared
        ''' exactly, and a NaN field makes an object unequal even to itself.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiCls Then Return False
            Dim p As DatiCls = DirectCast(obj, DatiCls)
            If Me.m_cla <> p.m_cla Then Return False
            If Me.m_no <> p.m_no Then Return False
            If Me.m_fck <> p.m_fck Then Return False
            If Me.m_ec2 <> p.m_ec2 Then Return False
            If Me.m_ecu <> p.m_ecu Then Return False
            If Me.m_nu <> p.m_nu Then Return False
            If Me.m_gc <> p.m_gc Then Return False
            If Me.m_acc <> p.m_acc Then Return False
            If Me.m_pv <> p.m_pv Then Return False
            Return True
        End Function

        Public Shared Operator =(a As DatiCls, b As DatiCls) As Boolean
            ' Nothing on the left equals only Nothing. A Nothing right side reaches Equals and
            ' yields False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(a As DatiCls, b As DatiCls) As Boolean
            Return Not (a = b)
        End Operator

#End Region

#Region "IXmlConvertibile"

        ''' <summary>Esporta i dati base in formato XML.</summary>
        Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' The element and its attributes are written in the given namespace, with versione
            ' first because ConvertiDaXml requires it as the first attribute. XmlConvert formats
            ' numbers independently of the current culture.
            wrt.WriteStartElement("NorNTC17gen18_DatiCls", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' The class is stored as its integer value, so renumbering ClasseCLS changes the
            ' meaning of files already written.
            wrt.WriteAttributeString("cla", ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("fck", ns_uri, XmlConvert.ToString(m_fck))
            wrt.WriteAttributeString("ec2", ns_uri, XmlConvert.ToString(m_ec2))
            wrt.WriteAttributeString("ecu", ns_uri, XmlConvert.ToString(m_ecu))
            wrt.WriteAttributeString("nu", ns_uri, XmlConvert.ToString(m_nu))
            wrt.WriteAttributeString("gc", ns_uri, XmlConvert.ToString(m_gc))
            wrt.WriteAttributeString("acc", ns_uri, XmlConvert.ToString(m_acc))
            wrt.WriteAttributeString("pv", ns_uri, XmlConvert.ToString(m_pv))

            wrt.WriteEndElement()
        End Sub

        ''' <summary>Importa i dati base da formato XML.</summary>
        Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Only the local name is checked; the prefix and ns_uri are not compared.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "NorNTC17gen18_DatiCls" Then
                Throw New ErrXmlConvNomeElementoException("NorNTC17gen18_DatiCls", rdr.LocalName)
            End If
            ' The version attribute must be the first one the reader reports. Any other first
            ' attribute, or none at all, raises the missing-attribute exception even if versione
            ' appears later.
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("NorNTC17gen18_DatiCls", "versione")
            End If
            ' Only the exact text 1.0 is accepted.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("NorNTC17gen18_DatiCls", rdr.Value)
            ' Unknown attributes are ignored, and missing ones leave the current field values, so
            ' importing into an existing object only overwrites what the file contains. A
            ' malformed number throws part-way through, with earlier fields already updated.
            While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    ' Any integer converts to ClasseCLS without a range check.
                    Case "cla" : m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClasseCLS)
                    Case "no" : m_no = rdr.Value
                    Case "fck" : m_fck = XmlConvert.ToDouble(rdr.Value)
                    Case "ec2" : m_ec2 = XmlConvert.ToDouble(rdr.Value)
                    Case "ecu" : m_ecu = XmlConvert.ToDouble(rdr.Value)
                    Case "nu" : m_nu = XmlConvert.ToDouble(rdr.Value)
                    Case "gc" : m_gc = XmlConvert.ToDouble(rdr.Value)
                    Case "acc" : m_acc = XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            End While
            ' Skip moves the reader past the whole element, so the caller continues at the
            ' following node.
            rdr.Skip()
        End Sub

        ''' <summary>Restituisce il nome dell'elemento.</summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' An empty or Nothing prefix gives the bare name; otherwise the result is prefix:name.
            If String.IsNullOrEmpty(ns_prefix) Then Return "NorNTC17gen18_DatiCls"
            Return ns_prefix & ":NorNTC17gen18_DatiCls"
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Dati specifici per una barra.
    ''' </summary>
    Partial Public NotInheritable Class DatiBar
        Implements IXmlConvertibile
        Implements ICloneable

#Region "Membri privati"

        Private m_cla As ClasseBar
        Private m_tlc As TipoLeggeCostitutivaBar
        Private m_no As String
        Private m_fyk As Double
        Private m_euk As Double
        Private m_ftfyk As Double
        Private m_me As Double
        Private m_gs As Double
        Private m_pv As Double

#End Region

#Region "Costruttore"
        ''' <summary>
        ''' Crea una struttura DatiBar contenente tutti i valori relativi ai parametri delle barre
        ''' relativamente alla normativa italiana (Riferimento NTC 2008, § 11.3.2)
        ''' </summary>
        Public Sub New()
            'Costruttore vuoto inizializza con B450C
            m_cla = ClasseBar.Personalizzato
            ' Same pattern as DatiCls: the default is marked Personalizzato but filled with B450C
            ' values, so the getters return these stored fields until Classe changes.
            m_tlc = TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
            m_no = BarNome(ClasseBar.B450C)
            m_fyk = BarFyk(ClasseBar.B450C)
            m_euk = BarEpsuk(ClasseBar.B450C)
            m_ftfyk = 1.2
            m_me = 2000000.0
            m_gs = BarGammas
            m_pv = BarPesoVol
        End Sub

#End Region

#Region "Proprietà"

        ''' <summary>
        ''' Classe della Barra tipo.
        ''' </summary>
        Public Property Classe As ClasseBar
            Get
                Return m_cla
            End Get
            Set(value As ClasseBar)
                m_cla = value
            End Set
        End Property

        ''' <summary>
        ''' Tipo di legge costitutiva da utilizzare.
        ''' </summary>
        Public Property TipoLeggeCostitutiva As TipoLeggeCostitutivaBar
            Get
                Return m_tlc
            End Get
            Set(value As TipoLeggeCostitutivaBar)
                m_tlc = value
            End Set
        End Property

        ''' <summary>
        ''' Nome della barra se la classe è personalizzata.
        ''' </summary>
        Public Property Nome As String
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_no
                    Case Else
                        Return BarNome(m_cla)
                End Select
            End Get
            Set(value As String)
                m_no = value
            End Set
        End Property

        ''' <summary>
        ''' Tensione di snervamento caratteristica.
        ''' </summary>
        ''' <value>Valore in N/mm2.</value>
        Public Property Fyk As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_fyk
                    Case Else
                        Return BarFyk(m_cla)
                End Select
            End Get
            Set(value As Double)
                m_fyk = value
            End Set
        End Property

        ''' <summary>
        ''' Allungamento percentuale al carico massimo.
        ''' </summary>
        ''' <value>Valore in percentuale.</value>
        Public Property Epsuk As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato
                        Return m_euk
                    Case Else
                        Return BarEpsuk(m_cla)
                End Select
            End Get
            Set(value As Double)
                m_euk = value
            End Set
        End Property

        ''' <summary>
        ''' Rapporto caratteristico fra tensione massima e snervamento.
        ''' </summary>
        Public Property FtFyk As Double
            Get
                Return m_ftfyk
            End Get
            Set(value As Double)
                m_ftfyk = value
            End Set
        End Property

        ''' <summary>
        ''' Modulo di elasticità.
        ''' </summary>
        ''' <value>Valore in N/mm2.</value>
        Public Property Es As Double
            Get
                Return m_me
            End Get
            Set(value As Double)
                m_me = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente di sicurezza parziale.
        ''' </summary>
        Public Property Gammas As Double
            Get
                Return m_gs
            End Get
            Set(value As Double)
                m_gs = value
            End Set
        End Property

        ''' <summary>
        ''' Peso Volumico (kN/m³).
        ''' </summary>
        Public Property PesoVol As Double
            Get
                Return m_pv
            End Get
            Set(value As Double)
                m_pv = value
            End Set
        End Property

#End Region

#Region "Metodi e funzioni"

        ''' <summary>
        ''' Resistenza a rottura della barra.
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function Ftk() As Double
            ' Uses the Fyk and Classe properties, so a tabulated class combines its table yield
            ' strength with the stored FtFyk ratio.
            Return BarFtk(Fyk, FtFyk, Classe)
        End Function

        ''' <summary>
        ''' Resistenza di calcolo della barra.
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function Fyd() As Double
            Return BarFyd(Fyk, Gammas)
        End Function

        ''' <summary>
        ''' Resistenza a rottura di calcolo della barra.
        ''' </summary>
        ''' <returns>Valore in N/mm2.</returns>
        Public Function Ftd() As Double
            ' Built on Ftk(), so it follows Fyk, FtFyk and Classe.
            Return BarFtd(Ftk(), Gammas)
        End Function

        ''' <summary>
        ''' Allungamento all'inizio dello snervamento della barra.
        ''' </summary>
        Public Function Epsyd() As Double
            ' Follows Fyd(), so it changes with Fyk, Gammas or Es.
            Return BarEpsyd(Fyd(), Es)
        End Function

        ''' <summary>
        ''' Allungamento percentuale di calcolo al carico massimo.
        ''' </summary>
        ''' <returns>Valore in percentuale.</returns>
        Public Function Epsud() As Double
            Return BarEpsud(Epsuk)
        End Function

#End Region

        Private Function CloneObj() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' Crea una copia "profonda" della classe.
        ''' </summary>
        Public Function Clone() As DatiBar
            ' Every field is a value type or a String, so the copy is independent of the original.
            Return DirectCast(Me.MemberwiseClone, DatiBar)
        End Function

#Region "Operatori"

        ''' <summary>
        ''' Compares the stored fields, so values hidden behind a tabulated class still count, and
        ''' Doubles are compared exactly.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiBar Then Return False
            Dim p As DatiBar = DirectCast(obj, DatiBar)
            If Me.m_cla <> p.m_cla Then Return False
            If Me.m_tlc <> p.m_tlc Then Return False
            If Me.m_no <> p.m_no Then Return False
            If Me.m_fyk <> p.m_fyk Then Return False
            If Me.m_euk <> p.m_euk Then Return False
            If Me.m_ftfyk <> p.m_ftfyk Then Return False
            If Me.m_me <> p.m_me Then Return False
            If Me.m_gs <> p.m_gs Then Return False
            If Me.m_pv <> p.m_pv Then Return False
            Return True
        End Function

        Public Shared Operator =(a As DatiBar, b As DatiBar) As Boolean
            ' Nothing on the left equals only Nothing, as in DatiCls.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(a As DatiBar, b As DatiBar) As Boolean
            Return Not (a = b)
        End Operator

#End Region

    End Class

End Module
