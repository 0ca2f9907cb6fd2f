''' <summary> 
''' Zone di transizione per la classificazione litologica da prove penetrometriche (Robertson 1990)
''' </summary>
Partial Public NotInheritable Class GeoClaRobertson90

    ''' <summary>
    ''' Oggetto di permormances (mantiene gli oggetti per la scansione dell'indagine, 
    ''' serve per diminuire il numero di creazione/distruzione oggetti in loop).
    ''' </summary>
    Public Sub New()
        '
        m_g1_pol1 = CreaPoligonoGra1Ter1()
        m_g1_pol2 = CreaPoligonoGra1Ter2()
        ' Zones 3 to 6 of chart 1 are each drawn as two polygons, and Identifica1 accepts a point
        ' inside either.
        m_g1_pol3_1 = CreaPoligonoGra1Ter31()
        m_g1_pol3_2 = CreaPoligonoGra1Ter32()
        m_g1_pol4_1 = CreaPoligonoGra1Ter41()
        m_g1_pol4_2 = CreaPoligonoGra1Ter42()
        m_g1_pol5_1 = CreaPoligonoGra1Ter51()
        m_g1_pol5_2 = CreaPoligonoGra1Ter52()
        m_g1_pol6_1 = CreaPoligonoGra1Ter61()
        m_g1_pol6_2 = CreaPoligonoGra1Ter62()
        m_g1_pol7 = CreaPoligonoGra1Ter7()
        m_g1_pol8 = CreaPoligonoGra1Ter8()
        m_g1_pol9 = CreaPoligonoGra1Ter9()
        '
        m_g2_pol1 = CreaPoligonoGra2Ter1()
        ' Chart 2 has no polygon for zone 2, 8 or 9, so Identifica2 can return only zones 1 and 3
        ' to 7.
        m_g2_pol3 = CreaPoligonoGra2Ter3()
        m_g2_pol4 = CreaPoligonoGra2Ter4()
        m_g2_pol5 = CreaPoligonoGra2Ter5()
        m_g2_pol6 = CreaPoligonoGra2Ter6()
        m_g2_pol7 = CreaPoligonoGra2Ter7()
        '
    End Sub
    ''' <summary>
    ''' Polygons are built once per instance and reused for every depth.
    ''' </summary>
    Private m_g1_pol1() As G2dPunto
    Private m_g1_pol2() As G2dPunto
    Private m_g1_pol3_1() As G2dPunto
    Private m_g1_pol3_2() As G2dPunto
    Private m_g1_pol4_1() As G2dPunto
    Private m_g1_pol4_2() As G2dPunto
    Private m_g1_pol5_1() As G2dPunto
    Private m_g1_pol5_2() As G2dPunto
    Private m_g1_pol6_1() As G2dPunto
    Private m_g1_pol6_2() As G2dPunto
    Private m_g1_pol7() As G2dPunto
    Private m_g1_pol8() As G2dPunto
    Private m_g1_pol9() As G2dPunto
    '
    Private m_g2_pol1() As G2dPunto
    Private m_g2_pol3() As G2dPunto
    Private m_g2_pol4() As G2dPunto
    Private m_g2_pol5() As G2dPunto
    Private m_g2_pol6() As G2dPunto
    Private m_g2_pol7() As G2dPunto

    ''' <summary>
    ''' Litologia possibile.
    ''' </summary>
    Public Enum Litologia
        ''' <summary>
        ''' Both methods share this enum, and the trailing number is the zone number.
        ''' NonIdentificata, value 0, covers off-chart points and points in no polygon.
        ''' </summary>
        NonIdentificata
        SensitivoAGranaFine1
        TerrenoOrganicoTorba2
        ArgilleDaArgilleAArgilleLimose3
        LimiDaLimiArgillosiAdArgilleLimose4
        SabbieDaSabbieLimoseALimiSabbiosi5
        SabbieDaSabbiePuliteASabbieLimose6
        DaSabbieGhiaioseASabbie7
        DaSabbieMoltoDenseASabbieArgillose8
        MaterialiFiniGranulariMoltoDuri9
    End Enum

    ''' <summary>
    ''' Prima fase di identificazione
    ''' </summary>
    ''' <param name="qc">Resistenza alla punta [kN/m2] </param>
    ''' <param name="fs">Resistenza laterale [kN/m2]</param>
    ''' <param name="u2">Pressione interstiziale della piezopunta [kN/m2]</param>
    ''' <param name="sigv0">Tensione verticale totale [kN/m2]</param>
    ''' <param name="sig1v0">Tensione verticale efficace [kN/m2]</param>
    ''' <param name="a">Rapporto delle arre su cui agisce u2 sulla punta [-]</param>
    ''' <returns>Litologia identificata.</returns>
    Public Function Identifica1(qc As Double, fs As Double, u2 As Double, sigv0 As Double, sig1v0 As Double, a As Double) As Litologia
        ' Valori totali
        Dim qt As Double = GeoInterpretazione.CptCalcolaQt(qc, u2, a)
        ' Valori di base
        Dim Rf As Double = 100 * fs / (qt - sigv0)
        ' Identificazione
        Dim X As Double = Math.Log10(Rf)
        ' Both axes are logarithmic. Example: fs = 20, qt = 1100, sigv0 = 100 and sig1v0 = 50 give
        ' Rf = 2 percent and X = 0.30, and a normalised tip of (1100 - 100) / 50 = 20 gives Y =
        ' 1.30.
        Dim Y As Double = Math.Log10((qt - sigv0) / sig1v0)
        ' X from -1 to 1 accepts Rf from 0.1 to 10 percent. An fs of 0 gives negative infinity and
        ' is rejected.
        If X < -1 OrElse X > 1 Then Return Litologia.NonIdentificata
        ' Y from 0 to 3 accepts normalised tip resistance from 1 to 1000.
        If Y < 0 OrElse Y > 3 Then Return Litologia.NonIdentificata
        Dim pnt As New G2dPunto(X, Y)
        ' The first positive result wins, so earlier zones take shared edges.
        If G2d.PuntoInPoli(m_g1_pol1, m_g1_pol1.Length - 1, pnt) > 0 Then Return Litologia.SensitivoAGranaFine1
        If G2d.PuntoInPoli(m_g1_pol2, m_g1_pol2.Length - 1, pnt) > 0 Then Return Litologia.TerrenoOrganicoTorba2
        If G2d.PuntoInPoli(m_g1_pol3_1, m_g1_pol3_1.Length - 1, pnt) > 0 OrElse G2d.PuntoInPoli(m_g1_pol3_2, m_g1_pol3_2.Length - 1, pnt) > 0 Then Return Litologia.ArgilleDaArgilleAArgilleLimose3
        If G2d.PuntoInPoli(m_g1_pol4_1, m_g1_pol4_1.Length - 1, pnt) > 0 OrElse G2d.PuntoInPoli(m_g1_pol4_2, m_g1_pol4_2.Length - 1, pnt) > 0 Then Return Litologia.LimiDaLimiArgillosiAdArgilleLimose4
        If G2d.PuntoInPoli(m_g1_pol5_1, m_g1_pol5_1.Length - 1, pnt) > 0 OrElse G2d.PuntoInPoli(m_g1_pol5_2, m_g1_pol5_2.Length - 1, pnt) > 0 Then Return Litologia.SabbieDaSabbieLimoseALimiSabbiosi5
        If G2d.PuntoInPoli(m_g1_pol6_1, m_g1_pol6_1.Length - 1, pnt) > 0 OrElse G2d.PuntoInPoli(m_g1_pol6_2, m_g1_pol6_2.Length - 1, pnt) > 0 Then Return Litologia.SabbieDaSabbiePuliteASabbieLimose6
        If G2d.PuntoInPoli(m_g1_pol7, m_g1_pol7.Length - 1, pnt) > 0 Then Return Litologia.DaSabbieGhiaioseASabbie7
        If G2d.PuntoInPoli(m_g1_pol8, m_g1_pol8.Length - 1, pnt) > 0 Then Return Litologia.DaSabbieMoltoDenseASabbieArgillose8
        If G2d.PuntoInPoli(m_g1_pol9, m_g1_pol9.Length - 1, pnt) > 0 Then Return Litologia.MaterialiFiniGranulariMoltoDuri9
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
        Dim Bq As Double = GeoInterpretazione.CptCalcolaBq(qt, u2, sigv0, u0)
        ' Identificazione
        Dim X As Double = Bq
        ' Same Y as Identifica1, with Bq on a linear x axis.
        Dim Y As Double = Math.Log10((qt - sigv0) / sig1v0)
        ' Chart 2 accepts Bq only from -0.6 to 1.4.
        If X < -0.6 OrElse X > 1.4 Then Return Litologia.NonIdentificata
        If Y < 0 OrElse Y > 3 Then Return Litologia.NonIdentificata
        Dim pnt As New G2dPunto(X, Y)
        If G2d.PuntoInPoli(m_g2_pol1, m_g2_pol1.Length - 1, pnt) > 0 Then Return Litologia.SensitivoAGranaFine1
        If G2d.PuntoInPoli(m_g2_pol3, m_g2_pol3.Length - 1, pnt) > 0 Then Return Litologia.ArgilleDaArgilleAArgilleLimose3
        If G2d.PuntoInPoli(m_g2_pol4, m_g2_pol4.Length - 1, pnt) > 0 Then Return Litologia.LimiDaLimiArgillosiAdArgilleLimose4
        If G2d.PuntoInPoli(m_g2_pol5, m_g2_pol5.Length - 1, pnt) > 0 Then Return Litologia.SabbieDaSabbieLimoseALimiSabbiosi5
        If G2d.PuntoInPoli(m_g2_pol6, m_g2_pol6.Length - 1, pnt) > 0 Then Return Litologia.SabbieDaSabbiePuliteASabbieLimose6
        If G2d.PuntoInPoli(m_g2_pol7, m_g2_pol7.Length - 1, pnt) > 0 Then Return Litologia.DaSabbieGhiaioseASabbie7
        '
        Return Litologia.NonIdentificata
    End Function

End Class
