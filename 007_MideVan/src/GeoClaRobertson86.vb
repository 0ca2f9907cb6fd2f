''' <summary>
''' Zone di transizione per la classificazione litologica da prove penetrometriche (Robertson 1986)
''' </summary>
Partial Public NotInheritable Class GeoClaRobertson86

    ''' <summary>
    ''' Oggetto di permormances (mantiene gli oggetti per la scansione dell'indagine, 
    ''' serve per diminuire il numero di creazione/distruzione oggetti in loop).
    ''' </summary>
    Public Sub New()
        ' Chart 1 has zones 1 to 10 only, and zones 11 and 12 exist only in chart 2. The polygons
        ' are built once and reused for every call.
        m_g1_pol1 = CreaPoligonoGra1Ter1()
        m_g1_pol2 = CreaPoligonoGra1Ter2()
        m_g1_pol3 = CreaPoligonoGra1Ter3()
        m_g1_pol4 = CreaPoligonoGra1Ter4()
        m_g1_pol5 = CreaPoligonoGra1Ter5()
        m_g1_pol6 = CreaPoligonoGra1Ter6()
        m_g1_pol7 = CreaPoligonoGra1Ter7()
        m_g1_pol8 = CreaPoligonoGra1Ter8()
        m_g1_pol9 = CreaPoligonoGra1Ter9()
        m_g1_pol10 = CreaPoligonoGra1Ter10()
        ' 
        m_g2_pol1 = CreaPoligonoGra2Ter1()
        m_g2_pol2 = CreaPoligonoGra2Ter2()
        m_g2_pol3 = CreaPoligonoGra2Ter3()
        m_g2_pol4 = CreaPoligonoGra2Ter4()
        m_g2_pol5 = CreaPoligonoGra2Ter5()
        m_g2_pol6 = CreaPoligonoGra2Ter6()
        m_g2_pol7 = CreaPoligonoGra2Ter7()
        m_g2_pol8 = CreaPoligonoGra2Ter8()
        m_g2_pol9 = CreaPoligonoGra2Ter9()
        m_g2_pol10 = CreaPoligonoGra2Ter10()
        m_g2_pol11 = CreaPoligonoGra2Ter11()
        m_g2_pol12 = CreaPoligonoGra2Ter12()
    End Sub
    ' Poligoni per grafico 1
    Private m_g1_pol1() As G2dPunto
    Private m_g1_pol2() As G2dPunto
    Private m_g1_pol3() As G2dPunto
    Private m_g1_pol4() As G2dPunto
    Private m_g1_pol5() As G2dPunto
    Private m_g1_pol6() As G2dPunto
    Private m_g1_pol7() As G2dPunto
    Private m_g1_pol8() As G2dPunto
    Private m_g1_pol9() As G2dPunto
    Private m_g1_pol10() As G2dPunto
    ' Poligoni per grafico 2
    Private m_g2_pol1() As G2dPunto
    Private m_g2_pol2() As G2dPunto
    Private m_g2_pol3() As G2dPunto
    Private m_g2_pol4() As G2dPunto
    Private m_g2_pol5() As G2dPunto
    Private m_g2_pol6() As G2dPunto
    Private m_g2_pol7() As G2dPunto
    Private m_g2_pol8() As G2dPunto
    Private m_g2_pol9() As G2dPunto
    Private m_g2_pol10() As G2dPunto
    Private m_g2_pol11() As G2dPunto
    Private m_g2_pol12() As G2dPunto

    ''' <summary>
    ''' Litologia possibile.
    ''' </summary>
    Public Enum Litologia
        ''' <summary>
        ''' Both methods share this enum, and the number ending each name is the zone number on the
        ''' charts. NonIdentificata, value 0, covers points off the chart or in no polygon.
        ''' </summary>
        NonIdentificata
        SensitivoAGranaFine1
        MaterialeOrganico2
        Argilla3
        DaArgillaLimosaAdArgilla4
        DaLimoArgillosoAdArgillaLimosa5
        DaLimoSabbiosoALimoArgilloso6
        DaSabbiaLimosaALimoSabbioso7
        DaSabbiaASabbiaLimosa8
        Sabbia9
        DaSabbiaGhiaiosaASabbia10
        MaterialeAGranaFineMoltoDuro11
        DaSabbiaASabbiaArgillosa12
    End Enum

    ''' <summary>
    ''' Prima fase di identificazione
    ''' </summary>
    ''' <param name="qc">Resistenza alla punta [kN/m2] </param>
    ''' <param name="u2">Pressione interstiziale della piezopunta [kN/m2]</param>
    ''' <param name="sigv0">Tensione verticale totale [kN/m2]</param>
    ''' <param name="u0">Pressione interstiziale [kN/m2]</param>
    ''' <param name="a">Rapporto delle arre su cui agisce u2 sulla punta [-]</param>
    ''' <returns>Litologia identificata.</returns>
    Public Function Identifica1(qc As Double, u2 As Double, sigv0 As Double, u0 As Double, a As Double) As Litologia
        ' Valori totali
        Dim qt As Double = GeoInterpretazione.CptCalcolaQt(qc, u2, a)
        ' Valori di base
        Dim Bq As Double = GeoInterpretazione.CptCalcolaBq(qt, u2, sigv0, u0)
        ' Identificazione
        Dim X As Double = Bq
        ' The band -1 to 2 accepts qt from 0.1 to 100 in the unit CptCalcolaQt returns, and the
        ' polygon y values share that scale. A qt of 0 gives negative infinity and is rejected.
        Dim Y As Double = Math.Log10(qt)
        ' Bq outside -0.2 to 1.4 is off chart 1.
        If X < -0.2 OrElse X > 1.4 Then Return Litologia.NonIdentificata
        If Y < -1 OrElse Y > 2 Then Return Litologia.NonIdentificata
        Dim pnt As New G2dPunto(X, Y)
        ' The first positive result wins, so earlier zones take shared edges. Identifica1 never
        ' returns zones 11 or 12.
        If G2d.PuntoInPoli(m_g1_pol1, m_g1_pol1.Length - 1, pnt) > 0 Then Return Litologia.SensitivoAGranaFine1
        If G2d.PuntoInPoli(m_g1_pol2, m_g1_pol2.Length - 1, pnt) > 0 Then Return Litologia.MaterialeOrganico2
        If G2d.PuntoInPoli(m_g1_pol3, m_g1_pol3.Length - 1, pnt) > 0 Then Return Litologia.Argilla3
        If G2d.PuntoInPoli(m_g1_pol4, m_g1_pol4.Length - 1, pnt) > 0 Then Return Litologia.DaArgillaLimosaAdArgilla4
        If G2d.PuntoInPoli(m_g1_pol5, m_g1_pol5.Length - 1, pnt) > 0 Then Return Litologia.DaLimoArgillosoAdArgillaLimosa5
        If G2d.PuntoInPoli(m_g1_pol6, m_g1_pol6.Length - 1, pnt) > 0 Then Return Litologia.DaLimoSabbiosoALimoArgilloso6
        If G2d.PuntoInPoli(m_g1_pol7, m_g1_pol7.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaLimosaALimoSabbioso7
        If G2d.PuntoInPoli(m_g1_pol8, m_g1_pol8.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaASabbiaLimosa8
        If G2d.PuntoInPoli(m_g1_pol9, m_g1_pol9.Length - 1, pnt) > 0 Then Return Litologia.Sabbia9
        If G2d.PuntoInPoli(m_g1_pol10, m_g1_pol10.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaGhiaiosaASabbia10
        '
        Return Litologia.NonIdentificata
    End Function

    ''' <summary>
    ''' Seconda fase di identificazione
    ''' </summary>
    ''' <param name="qc">Resistenza alla punta [kN/m2]</param>
    ''' <param name="fs">Resistenza laterale [kN/m2]</param>
    ''' <param name="u2">Pressione interstiziale della piezopunta [kN/m2]</param>
    ''' <param name="sigv0">Tensione verticale totale [kN/m2]</param>
    ''' <param name="sig1v0">Tensione verticale efficcace [kN/m2]</param>
    ''' <param name="u0">Pressione interstiziale [kN/m2]</param>
    ''' <param name="a">Rapporto delle arre su cui agisce u2 sulla punta [-]</param>
    ''' <returns>Litologia identificata.</returns>
    Public Function Identifica2(qc As Double, fs As Double, u2 As Double, sigv0 As Double, sig1v0 As Double, u0 As Double, a As Double) As Litologia
        ' Valori totali
        Dim qt As Double = GeoInterpretazione.CptCalcolaQt(qc, u2, a)
        ' Valori di base
        Dim Rf As Double = 100 * fs / (qt - sigv0)
        ' Identificazione
        Dim X As Double = Rf
        ' X uses the net tip resistance qt - sigv0, while Y uses total qt. Example: fs = 20, qt =
        ' 1100 and sigv0 = 100 give Rf = 2.
        Dim Y As Double = Math.Log10(qt)
        ' With fs positive, qt below sigv0 gives a negative Rf and qt equal to sigv0 gives
        ' infinity. Both are rejected here.
        If X < 0 OrElse X > 8 Then Return Litologia.NonIdentificata
        If Y < -1 OrElse Y > 2 Then Return Litologia.NonIdentificata
        Dim pnt As New G2dPunto(X, Y)
        ' Same first-match order as chart 1, extended with zones 11 and 12.
        If G2d.PuntoInPoli(m_g2_pol1, m_g2_pol1.Length - 1, pnt) > 0 Then Return Litologia.SensitivoAGranaFine1
        If G2d.PuntoInPoli(m_g2_pol2, m_g2_pol2.Length - 1, pnt) > 0 Then Return Litologia.MaterialeOrganico2
        If G2d.PuntoInPoli(m_g2_pol3, m_g2_pol3.Length - 1, pnt) > 0 Then Return Litologia.Argilla3
        If G2d.PuntoInPoli(m_g2_pol4, m_g2_pol4.Length - 1, pnt) > 0 Then Return Litologia.DaArgillaLimosaAdArgilla4
        If G2d.PuntoInPoli(m_g2_pol5, m_g2_pol5.Length - 1, pnt) > 0 Then Return Litologia.DaLimoArgillosoAdArgillaLimosa5
        If G2d.PuntoInPoli(m_g2_pol6, m_g2_pol6.Length - 1, pnt) > 0 Then Return Litologia.DaLimoSabbiosoALimoArgilloso6
        If G2d.PuntoInPoli(m_g2_pol7, m_g2_pol7.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaLimosaALimoSabbioso7
        If G2d.PuntoInPoli(m_g2_pol8, m_g2_pol8.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaASabbiaLimosa8
        If G2d.PuntoInPoli(m_g2_pol9, m_g2_pol9.Length - 1, pnt) > 0 Then Return Litologia.Sabbia9
        If G2d.PuntoInPoli(m_g2_pol10, m_g2_pol10.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaGhiaiosaASabbia10
        If G2d.PuntoInPoli(m_g2_pol11, m_g2_pol11.Length - 1, pnt) > 0 Then Return Litologia.MaterialeAGranaFineMoltoDuro11
        If G2d.PuntoInPoli(m_g2_pol12, m_g2_pol12.Length - 1, pnt) > 0 Then Return Litologia.DaSabbiaASabbiaArgillosa12
        '
        Return Litologia.NonIdentificata
    End Function

End Class
