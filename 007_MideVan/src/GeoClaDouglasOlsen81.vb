''' <summary>
''' Classificazione litologica da Prove Penetrometriche (Douglas & Olsen, 1981)
''' </summary>
Partial Public NotInheritable Class GeoClaDouglasOlsen81

    ''' <summary>
    ''' Oggetto di permormances (mantiene gli oggetti per la scansione dell'indagine, 
    ''' serve per diminuire il numero di creazione/distruzione oggetti in loop).
    ''' </summary>
    Public Sub New()

        ' Polygons are built once per instance and reused by every Identifica call.
        m_pol0 = CreaPoligonoArgilleSensitive()
        m_pol1 = CreaPoligonoTerreniMistiSensitivi()
        m_pol2 = CreaPoligonoSabbieMetastabili()
        m_pol3 = CreaPoligonoTerreniNonCoesiviAGranaGrossa()
        m_pol4 = CreaPoligonoSMeSP()
        m_pol5 = CreaPoligonoMLoSMeSP()
        m_pol6 = CreaPoligonoCLeCHoML()
        m_pol7 = CreaPoligonoCLeCH()
        m_pol8 = CreaPoligonoTerreniAGranaFineCoesiviENon()
        m_pol9 = CreaPoligonoTerreniAGranaFine()
    End Sub
    Private m_pol0() As G2dPunto                             ' Argille sensitive
    Private m_pol1() As G2dPunto                             ' Terreni misti sensitivi
    Private m_pol2() As G2dPunto                             ' Sabbie metastabili
    Private m_pol3() As G2dPunto                             ' Terreni non coesivi a grana grossa
    Private m_pol4() As G2dPunto                             ' SM e SP
    Private m_pol5() As G2dPunto                             ' ML o SM-SP
    Private m_pol6() As G2dPunto                             ' CL e CH o ML
    Private m_pol7() As G2dPunto                             ' CL e CH
    Private m_pol8() As G2dPunto                             ' Terreni a grana fine coesivi e non.
    Private m_pol9() As G2dPunto                             ' Terreni a grana fine. 

    ''' <summary>
    ''' Litologia possibile.
    ''' </summary>
    Public Enum Litologia
        ''' <summary>
        ''' First member, value 0. Returned for points off the chart or in no polygon.
        ''' </summary>
        NonIdentificata
        ArgilleSensitive
        TerreniMistiSensitivi
        SabbieMetastabili
        TerreniNonCoesiviAGranaGrossa
        SMeSP
        MLoSMeSP
        CLeCHoML
        CLeCH
        TerreniAGranaFineCoesiviENon
        TerreniAGranaFine
    End Enum

    ''' <summary>
    ''' Identifica la litologia in base a Douglas & Olsen (1981)
    ''' </summary>
    ''' <param name="qc">Resistenza alla punta [kN/m2]</param>
    ''' <param name="fs">Resistenza laterale [kN/m2]</param>
    ''' <returns>Litologia rilevata</returns>
    ''' <remarks>I valori vengono convertiti in kg/cmq nel mentre fs è in %
    ''' come definito da Douglas</remarks>
    Public Function Identifica(qc As Double, fs As Double) As Litologia
        ' Valore qc e fs in [kg/cmq] (mantiene gli stessi valori di Douglas & Olsen)
        qc = 10 * UMis.ConvertiPressione(qc, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        ' Both values end up at ten times their kgf/cm2 value. The factor cancels in Rf but sets
        ' the scale of the qc limits and of the polygon y values.
        fs = 10 * UMis.ConvertiPressione(fs, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        '
        If qc < 1 OrElse qc > 1000 Then Return Litologia.NonIdentificata
        ' qc >= 1 keeps the divisor non-zero. Example: qc = 200 and fs = 4 give Rf = 2.
        Dim Rf As Double = 100 * fs / qc    ' [%]
        ' A negative fs gives a negative Rf and is rejected. Above 6 percent is off the chart.
        If Rf < 0 OrElse Rf > 6 Then Return Litologia.NonIdentificata
        ' There is no threshold shortcut here: every accepted point goes through the polygons, on
        ' linear axes (Rf, qc). They are tried in order and the first positive result wins, so
        ' earlier zones take shared edges.
        Dim pnt As New G2dPunto(Rf, qc)
        '
        If G2d.PuntoInPoli(m_pol0, m_pol0.Length - 1, pnt) > 0 Then Return Litologia.ArgilleSensitive
        If G2d.PuntoInPoli(m_pol1, m_pol1.Length - 1, pnt) > 0 Then Return Litologia.TerreniMistiSensitivi
        If G2d.PuntoInPoli(m_pol2, m_pol2.Length - 1, pnt) > 0 Then Return Litologia.SabbieMetastabili
        If G2d.PuntoInPoli(m_pol3, m_pol3.Length - 1, pnt) > 0 Then Return Litologia.TerreniNonCoesiviAGranaGrossa
        If G2d.PuntoInPoli(m_pol4, m_pol4.Length - 1, pnt) > 0 Then Return Litologia.SMeSP
        If G2d.PuntoInPoli(m_pol5, m_pol5.Length - 1, pnt) > 0 Then Return Litologia.MLoSMeSP
        If G2d.PuntoInPoli(m_pol6, m_pol6.Length - 1, pnt) > 0 Then Return Litologia.CLeCHoML
        If G2d.PuntoInPoli(m_pol7, m_pol7.Length - 1, pnt) > 0 Then
            Return Litologia.CLeCH
        End If
        If G2d.PuntoInPoli(m_pol8, m_pol8.Length - 1, pnt) > 0 Then Return Litologia.TerreniAGranaFineCoesiviENon
        If G2d.PuntoInPoli(m_pol9, m_pol9.Length - 1, pnt) > 0 Then Return Litologia.TerreniAGranaFine
        '
        Return Litologia.NonIdentificata
    End Function

End Class
