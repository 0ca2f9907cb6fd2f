''' <summary>
''' Classificazione litologica da Prove Penetrometriche (Schmertmann, 1978)
''' </summary>
Partial Public NotInheritable Class GeoClaSchmertmann78

    ''' <summary>
    ''' Oggetto di permormances (mantiene gli oggetti per la scansione dell'indagine, 
    ''' serve per diminuire il numero di creazione/distruzione oggetti in loop).
    ''' </summary>
    Public Sub New()
        ' Polygons are built once per instance and reused by every Identifica call, so one
        ' instance can serve every depth of a sounding.
        m_pol0 = CreaPoligonoSabbieArgilloseELimi()
        m_pol1 = CreaPoligonoLimiESabbie()
        m_pol2 = CreaPoligonoArgilleSabbioseELimose()
        m_pol3 = CreaPoligonoArgillaInorganicaNonSensitivaNonFessurataMoltoTenero()
        m_pol4 = CreaPoligonoArgillaInorganicaNonSensitivaNonFessurataTenero()
        m_pol5 = CreaPoligonoArgillaInorganicaNonSensitivaNonFessurataMedio()
        m_pol6 = CreaPoligonoArgillaInorganicaNonSensitivaNonFessurataCompatto()
        m_pol7 = CreaPoligonoArgillaInorganicaNonSensitivaNonFessurataMoltoCompatto()
        m_pol8 = CreaPoligonoArgilleOrganicheETerreniMisti()
    End Sub
    Private m_pol0() As G2dPunto        ' Sabbie argillose e limi
    Private m_pol1() As G2dPunto        ' Limi e sabbie
    Private m_pol2() As G2dPunto        ' Argille sabbiose e limose
    Private m_pol3() As G2dPunto        ' Argilla inorganica non sensitiva non fessurata molto tenero
    Private m_pol4() As G2dPunto        ' Argilla inorganica non sensitiva non fessurata tenero
    Private m_pol5() As G2dPunto        ' Argilla inorganica non sensitiva non fessurata medio
    Private m_pol6() As G2dPunto        ' Argilla inorganica non sensitiva non fessurata compatto
    Private m_pol7() As G2dPunto        ' Argilla inorganica non sensitiva non fessurata molto compatto
    Private m_pol8() As G2dPunto        ' Argille organiche e terreni misti

    ''' <summary>
    ''' Litologia possibile.
    ''' </summary>
    Public Enum Litologia
        ''' <summary>
        ''' First member, value 0. Returned for any point off the chart or outside every polygon.
        ''' </summary>
        NonIdentificata
        SabbieFossilifereRocceCarbonatiche
        SabbiaSciolta
        Sabbia
        SabbiaDensaOCementata
        SabbieArgilloseELimi
        LimiESabbie
        ArgilleSabbioseELimose
        ArgillaInorganicaNonSensitivaNonFessurataMoltoTenero
        ArgillaInorganicaNonSensitivaNonFessurataTenero
        ArgillaInorganicaNonSensitivaNonFessurataMedio
        ArgillaInorganicaNonSensitivaNonFessurataCompatto
        ArgillaInorganicaNonSensitivaNonFessurataMoltoCompatto
        ArgilleOrganicheETerreniMisti
    End Enum

    ''' <summary>
    ''' Identifica la litologia in base a "Conventional Mechanical Deep Sounding Using Friction Coning in Clay" Schmertmann (1968)
    ''' </summary>
    ''' <param name="qc">Resistenza alla punta [kN/m2]</param>
    ''' <param name="fs">Resistenza laterale [kN/m2]</param>
    ''' <returns>Litologia rilevata</returns>
    Public Function Identifica(qc As Double, _
                               fs As Double) As Litologia
        ' Valori in tsf
        ' tsf (short ton-force per square foot) = 2000 psf
        qc = UMis.ConvertiPressione(qc, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.PoundForceAlFoot2) / 2000.0
        ' Rf is a ratio, so this conversion matters only for the qc thresholds and the polygon y
        ' values, which are in tons per square foot.
        fs = UMis.ConvertiPressione(fs, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.PoundForceAlFoot2) / 2000.0
        ' The lower bound of 2 also keeps the division below away from zero.
        If qc < 2 OrElse qc > 1000 Then Return Litologia.NonIdentificata
        ' Friction ratio in percent. Example: qc = 50 tsf and fs = 0.5 tsf give Rf = 1. With 20 <=
        ' qc < 100 that point is Sabbia.
        Dim Rf As Double = 100 * fs / qc
        ' A negative fs gives a negative Rf and is rejected here.
        If Rf < 0 OrElse Rf > 7 Then Return Litologia.NonIdentificata
        ' Sabbie
        If Rf < 0.6 Then Return Litologia.SabbieFossilifereRocceCarbonatiche
        ' Sands are split by thresholds alone. The polygons are reached only for Rf from 2.12 to
        ' 7.
        If Rf < 2.12 Then
            If qc < 20 Then Return Litologia.SabbiaSciolta
            If qc < 100 Then Return Litologia.Sabbia
            Return Litologia.SabbiaDensaOCementata
        End If
        ' Argille e terreni misti
        Dim pnt As New G2dPunto(Rf, qc)
        ' The point is (Rf in percent, qc in tsf) on linear axes. Zones are tried in this order
        ' and the first positive result wins, so reordering changes results where polygons overlap
        ' or share edges. The second argument is the last vertex index.
        If G2d.PuntoInPoli(m_pol0, m_pol0.Length - 1, pnt) > 0 Then Return Litologia.SabbieArgilloseELimi
        If G2d.PuntoInPoli(m_pol1, m_pol1.Length - 1, pnt) > 0 Then Return Litologia.LimiESabbie
        If G2d.PuntoInPoli(m_pol2, m_pol2.Length - 1, pnt) > 0 Then Return Litologia.ArgilleSabbioseELimose
        If G2d.PuntoInPoli(m_pol3, m_pol3.Length - 1, pnt) > 0 Then Return Litologia.ArgillaInorganicaNonSensitivaNonFessurataMoltoTenero
        If G2d.PuntoInPoli(m_pol4, m_pol4.Length - 1, pnt) > 0 Then Return Litologia.ArgillaInorganicaNonSensitivaNonFessurataTenero
        If G2d.PuntoInPoli(m_pol5, m_pol5.Length - 1, pnt) > 0 Then Return Litologia.ArgillaInorganicaNonSensitivaNonFessurataMedio
        If G2d.PuntoInPoli(m_pol6, m_pol6.Length - 1, pnt) > 0 Then Return Litologia.ArgillaInorganicaNonSensitivaNonFessurataCompatto
        If G2d.PuntoInPoli(m_pol7, m_pol7.Length - 1, pnt) > 0 Then Return Litologia.ArgillaInorganicaNonSensitivaNonFessurataMoltoCompatto
        If G2d.PuntoInPoli(m_pol8, m_pol8.Length - 1, pnt) > 0 Then Return Litologia.ArgilleOrganicheETerreniMisti
        '
        Return Litologia.NonIdentificata
    End Function

End Class
