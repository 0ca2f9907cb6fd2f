' Draws probability-density charts of CPT-derived Fi, Su and Vs for one stratum, walks the SPT or
' CPT readings of a depth range through every active correlation with a caller-supplied callback,
' and builds the report's summary table with one final value per stratum and parameter. The table
' path runs CreaTabellaRiassuntiva, then ValoreFinale, then ValoreFinaleSpt and its CPT
' counterpart, which fold the per-test results in m_r into a 5% and 95% characteristic value and a
' mean. The statistical approach in the calculation options decides, in both charts and table,
' whether characteristic values or means are shown. SceltaProva decides whether several tests, and
' SPT against CPT, are averaged (Medio) or reduced to the most severe value (PiuSevero).
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports MideVan.Geo
Imports MideVan.GeoInterpretazione
Imports MideVan.Sonda

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

#Region "Campi"

    'ATTENZIONE: questa classe si deve limitare ad offrire metodi di accesso ai dati
    'eventuali metodi di trattamento dati e/o funzioni utilizzabili all'interno della classe
    'devono essere offerti tramite moduli statici

    'dati del modello

    'oggetto opzioni

    'oggetto risultati

#End Region

#Region "Grafica"

    ''' <summary>
    ''' Draws the density chart of the friction angle obtained from CPT test icpt in stratum istr
    ''' with correlation mc. It builds a 400 by 400 chart at the origin and takes the statistics
    ''' from m_r.IntCpt(istr, icpt).Fi. It then hands the sample indices and the fitted
    ''' distributions to StatDisegnoCad.DisegnaValoriCaratteristici.
    ''' </summary>
    Private Sub DisegnaCptSta(ByVal dis As ICadDisegno, ByVal istr As Integer, ByVal icpt As Integer, ByVal mc As CptCorrelazioneFi, ByVal ind As Model.IndicazioniDisegno)
        Dim utt As New UMis.OpzTesto
        Dim cgra As New StatDisegnoCad.OpzioniGrafico
        With cgra
            .Origine = G2dPunto.Zero
            .Larghezza = 400
            .Altezza = 400
            ' Histogram class count and colours come from m_o, so all three chart overloads share
            ' one look.
            .NumeroClassi = m_o.DisIstNroCla
            .ColoreDatiCampione = m_o.DisIstColDat
            .CoefficienteTesti = m_o.DisDdpCoeTes
            .CoefficienteLinee = m_o.DisDdpCoeTrg
            .ColoreGraficoPopolazione = m_o.DisDdpColPop
            .ColoreGraficoMedia = m_o.DisDdpColMed
            ' The prefix carries the stratum index, so charts of different strata stay distinct in
            ' the same drawing. Two correlations of the same stratum get the same prefix.
            .Prefisso = String.Format("StaStr{0}", istr)
            ' Results are stored in degrees, and this factor rescales the X values to the
            ' drawing's angle unit. If the drawing unit is also the degree, the factor is 1.
            .CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, ind.UMSistema.UMAngoloPiano)
            ' The density is multiplied by 100 so the Y axis matches the "[%]" title.
            .CoefValoriY = 100
        End With
        ' The results are indexed by stratum first and CPT test second. The Fi block holds, for
        ' each correlation, the statistical indices and the 5% and 95% characteristic values used
        ' below.
        Dim rfi As GeoIntCptFi.Risultati = m_r.IntCpt(istr, icpt).Fi
        cgra.TitoloDiagramma = String.Concat("Prova CPT - Ø", Environment.NewLine, GeoInterpretazione.CptFiNome(mc))
        cgra.TitoloAsseX = String.Concat("Ø [", ind.UMSistema.Simbolo(UMisGrandezza.AngoloPiano), "]")
        cgra.TitoloAsseY = "Densità di probabilità [%]"
        ' Both distributions are computed even though the Indefinito branch uses only the
        ' population one. The soil class of the stratum and the parameter are passed so the
        ' distribution can be chosen to suit them.
        Dim ds05 As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(rfi.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)
        Dim dspop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(rfi.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)
        ' Without a defined statistical approach no characteristic values exist, so the arithmetic
        ' mean goes in the central slot and the 5% distribution and both bounds are passed as
        ' Nothing.
        If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = MetodoStatisticoSituazione.Indefinito) Then
            Dim vkmin As Double = rfi.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica
            StatDisegnoCad.DisegnaValoriCaratteristici(rfi.IndiciStatistici(mc), Nothing, dspop, Nothing, vkmin, Nothing, dis, cgra)
        Else
            ' With a defined approach the chart marks the 5% and 95% characteristic values and the
            ' central slot is left empty.
            Dim vkmin As Double = rfi.Caratteristico05(mc)
            Dim vkmax As Double = rfi.Caratteristico95(mc)
            StatDisegnoCad.DisegnaValoriCaratteristici(rfi.IndiciStatistici(mc), ds05, dspop, vkmin, Nothing, vkmax, dis, cgra)
        End If
    End Sub
    ''' <summary>
    ''' Same chart as the Fi overload, for undrained shear strength. The X values are converted from
    ''' daN/cm² to the drawing's stress unit, and the data come from the Su results of the test.
    ''' </summary>
    Private Sub DisegnaCptSta(ByVal dis As ICadDisegno, ByVal istr As Integer, ByVal icpt As Integer, ByVal mc As CptCorrelazioneSu, ByVal ind As Model.IndicazioniDisegno)
        Dim utt As New UMis.OpzTesto
        Dim cgra As New StatDisegnoCad.OpzioniGrafico
        With cgra
            .Origine = G2dPunto.Zero
            .Larghezza = 400
            .Altezza = 400
            .NumeroClassi = m_o.DisIstNroCla
            .ColoreDatiCampione = m_o.DisIstColDat
            .CoefficienteTesti = m_o.DisDdpCoeTes
            .CoefficienteLinee = m_o.DisDdpCoeTrg
            .ColoreGraficoPopolazione = m_o.DisDdpColPop
            .ColoreGraficoMedia = m_o.DisDdpColMed
            .Prefisso = String.Format("StaStr{0}", istr)
            ' Stress data are stored in daN/cm². For example, if the drawing unit is also daN/cm²,
            ' the factor is 1.
            .CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, ind.UMConvenzioni.UMTensioni)
            .CoefValoriY = 100
        End With
        Dim rsu As GeoIntCptSu.Risultati = m_r.IntCpt(istr, icpt).Su
        cgra.TitoloDiagramma = String.Concat("Prova CPT - Su", Environment.NewLine, GeoInterpretazione.CptSuNome(mc))
        cgra.TitoloAsseX = String.Concat("Su [", ind.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni), "]")
        cgra.TitoloAsseY = "Densità di probabilità [%]"
        Dim ds05 As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(rsu.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)
        Dim dspop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(rsu.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)
        ' The branch choice follows the Fi overload: the mean alone when the approach is
        ' Indefinito, otherwise the 5% and 95% bounds together with the 5% distribution.
        If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = MetodoStatisticoSituazione.Indefinito) Then
            Dim vkmin As Double = rsu.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica
            StatDisegnoCad.DisegnaValoriCaratteristici(rsu.IndiciStatistici(mc), Nothing, dspop, Nothing, vkmin, Nothing, dis, cgra)
        Else
            Dim vkmin As Double = rsu.Caratteristico05(mc)
            Dim vkmax As Double = rsu.Caratteristico95(mc)
            StatDisegnoCad.DisegnaValoriCaratteristici(rsu.IndiciStatistici(mc), ds05, dspop, vkmin, Nothing, vkmax, dis, cgra)
        End If
    End Sub
    ''' <summary>
    ''' Same chart for shear-wave velocity. Velocities are stored in cm/s and rescaled to the
    ''' drawing's velocity unit.
    ''' </summary>
    Private Sub DisegnaCptSta(ByVal dis As ICadDisegno, ByVal istr As Integer, ByVal icpt As Integer, ByVal mc As CptCorrelazioneVs, ByVal ind As Model.IndicazioniDisegno)
        Dim utt As New UMis.OpzTesto
        Dim cgra As New StatDisegnoCad.OpzioniGrafico
        With cgra
            .Origine = G2dPunto.Zero
            .Larghezza = 400
            .Altezza = 400
            .NumeroClassi = m_o.DisIstNroCla
            .ColoreDatiCampione = m_o.DisIstColDat
            .CoefficienteTesti = m_o.DisDdpCoeTes
            .CoefficienteLinee = m_o.DisDdpCoeTrg
            .ColoreGraficoPopolazione = m_o.DisDdpColPop
            .ColoreGraficoMedia = m_o.DisDdpColMed
            .Prefisso = String.Format("StaStr{0}", istr)
            .CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, ind.UMSistema.UMVelocita)
            .CoefValoriY = 100
        End With
        ' Only the Vs block of the stratum and test results is read here. Every index passed in
        ' must already exist in m_r.IntCpt.
        Dim rvs As GeoIntCptVs.Risultati = m_r.IntCpt(istr, icpt).Vs
        cgra.TitoloDiagramma = String.Concat("Prova CPT - Vs", Environment.NewLine, GeoInterpretazione.CptVsNome(mc))
        cgra.TitoloAsseX = String.Concat("Vs [", ind.UMSistema.Simbolo(UMisGrandezza.Velocita), "]")
        cgra.TitoloAsseY = "Densità di probabilità [%]"
        Dim ds05 As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(rvs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Vs)
        Dim dspop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(rvs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Vs)
        ' Like the other overloads, the arithmetic mean stands in for the characteristic values
        ' when no statistical approach is set.
        If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = MetodoStatisticoSituazione.Indefinito) Then
            Dim vkmin As Double = rvs.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica
            StatDisegnoCad.DisegnaValoriCaratteristici(rvs.IndiciStatistici(mc), Nothing, dspop, Nothing, vkmin, Nothing, dis, cgra)
        Else
            Dim vkmin As Double = rvs.Caratteristico05(mc)
            Dim vkmax As Double = rvs.Caratteristico95(mc)
            StatDisegnoCad.DisegnaValoriCaratteristici(rvs.IndiciStatistici(mc), ds05, dspop, vkmin, Nothing, vkmax, dis, cgra)
        End If
    End Sub

#End Region

#Region "Funzioni Utilita Algoritmi"

    'spt
    '--------------------------------------------------------------------
    Private Function OperazioneSptPar(ByVal zmax As Double, ByVal zmin As Double, ByVal ispt As Integer, ByVal par As Parametro, ByVal op As Action(Of Double, Integer, Integer, Integer, System.Array, Integer, Integer, Boolean)) As Boolean
        ' For every SPT reading between zmax and zmin, each active correlation of the reading's
        ' stratum is evaluated for par and the result is handed to op. The callback gets the
        ' value, the row, the first and last row of the range, the correlation array as
        ' System.Array and the index in it, the stratum, and a flag that is False only on the very
        ' first call. Using System.Array lets one callback signature serve all four correlation
        ' enums.
        Dim iprow0, iprow1 As Integer
        Dim sond As IGeoSondaggioVerticale = m_d.Stratigrafia.SondaggioVerticale
        ' The indices of the first and last reading lying between the two quotes are written into
        ' iprow0 and iprow1.
        Geo.IndiciDatiQuote(m_d(ispt), zmax, zmin, iprow0, iprow1)
        ' A negative or inverted pair means no reading falls in the range, so nothing is
        ' evaluated.
        If iprow0 < 0 OrElse iprow1 < 0 OrElse iprow1 < iprow0 Then
            Return False
        End If
        Dim contaok As Boolean = False
        For iprow As Integer = iprow0 To iprow1
            ' Each reading is assigned to the stratum that contains its quote. A negative index
            ' means the quote lies outside the stratigraphy, and that reading is skipped.
            Dim istr As Integer = m_d.Stratigrafia.StrIndice(m_d(ispt).Z(iprow))
            If (istr >= 0) Then
                ' Parameters other than Dr, Fi, Su and Vs match no case and produce no calls.
                Select Case par
                    Case Parametro.Dr
                        If (m_d.MetodiInterpretazione(istr).IntSptDrAttivo = True) Then
                            ' Only the correlations enabled for this stratum are evaluated. An
                            ' empty list makes no calls, so contaok stays as it was.
                            Dim mc() As Geo.SptCorrelazioneDr = m_d.MetodiInterpretazione(istr).IntSptDr.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntSptDr.CalcolaDr(sond, m_d(ispt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniSpt)
                                ' contaok is passed before it is set, so the first call over the
                                ' whole range sees False and every later call sees True. Callers
                                ' can use this to seed a running minimum, maximum or sum.
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Fi
                        If (m_d.MetodiInterpretazione(istr).IntSptFiAttivo = True) Then
                            Dim mc() As Geo.SptCorrelazioneFi = m_d.MetodiInterpretazione(istr).IntSptFi.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntSptFi.CalcolaFi(sond, m_d(ispt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniSpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Su
                        If (m_d.MetodiInterpretazione(istr).IntSptSuAttivo = True) Then
                            Dim mc() As Geo.SptCorrelazioneSu = m_d.MetodiInterpretazione(istr).IntSptSu.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntSptSu.CalcolaSu(sond, m_d(ispt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniSpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Vs
                        If (m_d.MetodiInterpretazione(istr).IntSptVsAttivo = True) Then
                            Dim mc() As Geo.SptCorrelazioneVs = m_d.MetodiInterpretazione(istr).IntSptVs.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntSptVs.CalcolaVs(sond, m_d(ispt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniSpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                End Select
            End If
        Next
        ' True exactly when op ran at least once. It is False when no row had an active
        ' correlation for par.
        Return contaok
    End Function

    'cpt
    '--------------------------------------------------------------------
    Private Function OperazioneCptPar(ByVal zmax As Double, ByVal zmin As Double, ByVal icpt As Integer, ByVal par As Parametro, ByVal op As Action(Of Double, Integer, Integer, Integer, System.Array, Integer, Integer, Boolean)) As Boolean
        ' CPT twin of OperazioneSptPar, with the same callback contract. It reads readings from
        ' m_d.ProvaCpt(icpt) and uses the CPT calculation options.
        Dim iprow0, iprow1 As Integer
        Dim sond As IGeoSondaggioVerticale = m_d.Stratigrafia.SondaggioVerticale
        ' Rows are found on the CPT test's own quotes. A range with no readings returns False
        ' before any callback runs.
        Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), zmax, zmin, iprow0, iprow1)
        If iprow0 < 0 OrElse iprow1 < 0 OrElse iprow1 < iprow0 Then
            Return False
        End If
        Dim contaok As Boolean = False
        For iprow As Integer = iprow0 To iprow1
            ' The stratum is looked up per reading, so one depth range can span several strata,
            ' each with its own set of active correlations.
            Dim istr As Integer = m_d.Stratigrafia.StrIndice(m_d.ProvaCpt(icpt).Z(iprow))
            If (istr >= 0) Then
                Select Case par
                    Case Parametro.Dr
                        If (m_d.MetodiInterpretazione(istr).IntCptDrAttivo = True) Then
                            Dim mc() As Geo.CptCorrelazioneDr = m_d.MetodiInterpretazione(istr).IntCptDr.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntCptDr.CalcolaDr(sond, m_d.ProvaCpt(icpt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniCpt)
                                ' As in the SPT version, the flag is False only for the first
                                ' result of the whole walk.
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Fi
                        If (m_d.MetodiInterpretazione(istr).IntCptFiAttivo = True) Then
                            Dim mc() As Geo.CptCorrelazioneFi = m_d.MetodiInterpretazione(istr).IntCptFi.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntCptFi.CalcolaFi(sond, m_d.ProvaCpt(icpt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniCpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Su
                        If (m_d.MetodiInterpretazione(istr).IntCptSuAttivo = True) Then
                            Dim mc() As Geo.CptCorrelazioneSu = m_d.MetodiInterpretazione(istr).IntCptSu.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntCptSu.CalcolaSu(sond, m_d.ProvaCpt(icpt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniCpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                    Case Parametro.Vs
                        If (m_d.MetodiInterpretazione(istr).IntCptVsAttivo = True) Then
                            Dim mc() As Geo.CptCorrelazioneVs = m_d.MetodiInterpretazione(istr).IntCptVs.ElencoMetodiAttivi
                            For imc As Integer = 0 To mc.Length - 1
                                Dim ris As Double = m_d.MetodiInterpretazione(istr).IntCptVs.CalcolaVs(sond, m_d.ProvaCpt(icpt), iprow, mc(imc), m_d.IntOpzCalcolo.OpzioniCpt)
                                op(ris, iprow, iprow0, iprow1, mc, imc, istr, contaok)
                                contaok = True
                            Next
                        End If
                End Select
            End If
        Next
        ' Returns whether at least one correlation result was produced in the range.
        Return contaok
    End Function

#End Region

#Region "Funzioni Creazione Risultati"

    ''' <summary>
    ''' Builds the summary table. A title row comes first, then a banner spanning all columns, then
    ''' a header row, one row per stratum and a closing notes row. Each parameter for which
    ''' AnalisiPrevista is true adds one column after the "Strato" column. Returns Nothing when
    ''' there is nothing to report.
    ''' </summary>
    Private Function CreaTabellaRiassuntiva(ByVal ind As Model.IndicazioniRelazione) As RelETabella
        Dim utt As New UMis.OpzTesto
        Dim rep As RelEParagrafo = Nothing
        Dim rlet As RelETabella = Nothing
        Dim rrig As RelTabRiga = Nothing
        Dim rcel As RelTabCella = Nothing
        'verifica presenza dati
        If (m_d.Stratigrafia.StrNumero <= 0) Then Return Nothing
        ' At least one SPT or CPT test is needed, otherwise ValoreFinale could never succeed.
        If (m_d.SptNumero <= 0 AndAlso m_d.CptNumero <= 0) Then Return Nothing
        'calcolo quanti parametri
        Dim npar As Integer = 0
        If (AnalisiPrevista(Parametro.Dr)) Then npar += 1
        If (AnalisiPrevista(Parametro.Fi)) Then npar += 1
        If (AnalisiPrevista(Parametro.Su)) Then npar += 1
        If (AnalisiPrevista(Parametro.Vs)) Then npar += 1

        'creazione tabella
        rlet = New RelETabella()
        ' The title row holds a single cell with no column span.
        ca_QuoteTitolo(rlet, "PROSPETTO DI SINTESI DELLE GRANDEZZE FISICHE-MECCANICHE")
        ''' TABELLA 1
        rrig = New RelTabRiga(rlet)
        rcel = New RelTabCella(rrig)
        rcel.StileCrea()
        rcel.Stile.SfoColore = Color.LightGray
        ' The banner spans the "Strato" column plus one column per foreseen parameter.
        rcel.IntervalloColonne = 1 + npar
        rcel.Inserisci("Caratteristiche fisico-meccaniche-geotecniche dei terreni")
        ''' TABELLA 2
        rrig = New RelTabRiga(rlet)
        rcel = New RelTabCella(rrig)
        rcel.StileCrea()
        rcel.Stile.SfoColore = Color.LightGray
        rcel.Inserisci("Strato")
        If (AnalisiPrevista(Parametro.Dr) = True) Then
            rcel = New RelTabCella(rrig)
            rcel.StileCrea()
            rcel.Stile.SfoColore = Color.LightGray
            rcel.Inserisci("D")
            rcel.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
            ' The ",k,05" subscript is added only when a statistical approach is set, because only
            ' then does the column hold the 5% characteristic value rather than the mean.
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(" [%]")
        End If
        If (AnalisiPrevista(Parametro.Fi) = True) Then
            rcel = New RelTabCella(rrig)
            rcel.StileCrea()
            rcel.Stile.SfoColore = Color.LightGray
            ' The "j" is written in the Greek character style, so it appears as the Greek symbol
            ' of the angle.
            rcel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci("k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(" ")
            ' The unit symbol follows the report's angle unit, matching the conversion applied to
            ' the values below.
            rcel.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, utt.OpzioniSimbolo)
        End If
        If (AnalisiPrevista(Parametro.Su) = True) Then
            rcel = New RelTabCella(rrig)
            rcel.StileCrea()
            rcel.Stile.SfoColore = Color.LightGray
            rcel.Inserisci("s")
            rcel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, utt.OpzioniSimbolo)
        End If
        If (AnalisiPrevista(Parametro.Vs) = True) Then
            rcel = New RelTabCella(rrig)
            rcel.StileCrea()
            rcel.Stile.SfoColore = Color.LightGray
            rcel.Inserisci("V")
            rcel.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(UMisGrandezza.Velocita, ind.UMSistema, utt.OpzioniSimbolo)
        End If
        ''' DATI
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            ' One row per stratum. The first cell carries the name, the quote range and the
            ' thickness on separate lines.
            rrig = New RelTabRiga(rlet)
            rcel = New RelTabCella(rrig)
            ' Unnamed strata are labelled by their one-based position, for example index 0 becomes
            ' "Strato 1".
            If String.IsNullOrEmpty(m_d.Stratigrafia.Strato(istr).Terra.Nome) = True Then
                rcel.Inserisci(String.Format("Strato {0}", istr + 1))
            Else
                rcel.Inserisci(m_d.Stratigrafia.Strato(istr).Terra.Nome)
            End If
            rcel.ACapo()
            rcel.Inserisci("Quote: da ")
            rcel.Inserisci(m_d.Stratigrafia.StrZ0(istr), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, utt.OpzioniNumero)
            rcel.Inserisci(" a ")
            rcel.Inserisci(m_d.Stratigrafia.StrZ1(istr), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, utt.OpzioniNumero)
            rcel.Inserisci(" ")
            rcel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, utt.OpzioniSimbolo)
            rcel.ACapo()
            rcel.Inserisci("Potenza: ")
            ' Thickness is StrZ0 minus StrZ1, so it is positive when StrZ0 is the higher quote.
            ' For example, quotes 0 and -3.5 give 3.5.
            rcel.Inserisci(m_d.Stratigrafia.StrZ0(istr) - m_d.Stratigrafia.StrZ1(istr), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, utt)
            If (AnalisiPrevista(Parametro.Dr)) Then
                rcel = New RelTabCella(rrig)
                Dim vk05, vk95, vmed As Double
                ' On success the cell shows the 5% value or the mean, following the same approach
                ' test as the header. On failure it shows "-".
                If (ValoreFinale(Parametro.Dr, istr, vk05, vk95, vmed)) Then
                    If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                        ' Dr gets no unit conversion: it is formatted with one decimal, and its
                        ' percent sign sits in the header.
                        rcel.Inserisci(String.Format("{0:N1}", vk05))
                    Else
                        rcel.Inserisci(String.Format("{0:N1}", vmed))
                    End If
                Else
                    rcel.Inserisci("-")
                End If
            End If
            If (AnalisiPrevista(Parametro.Fi)) Then
                rcel = New RelTabCella(rrig)
                Dim vk05, vk95, vmed As Double
                If (ValoreFinale(Parametro.Fi, istr, vk05, vk95, vmed)) Then
                    If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                        ' Angles are inserted with the report's angle unit, so the conversion and
                        ' the header symbol stay consistent.
                        rcel.Inserisci(vk05, UMisGrandezza.AngoloPiano, ind.UMSistema, utt.OpzioniNumero)
                    Else
                        rcel.Inserisci(vmed, UMisGrandezza.AngoloPiano, ind.UMSistema, utt.OpzioniNumero)
                    End If
                Else
                    rcel.Inserisci("-")
                End If
            End If
            If (AnalisiPrevista(Parametro.Su)) Then
                rcel = New RelTabCella(rrig)
                Dim vk05, vk95, vmed As Double
                If (ValoreFinale(Parametro.Su, istr, vk05, vk95, vmed)) Then
                    If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                        rcel.Inserisci(vk05, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, utt.OpzioniNumero)
                    Else
                        rcel.Inserisci(vmed, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, utt.OpzioniNumero)
                    End If
                Else
                    rcel.Inserisci("-")
                End If
            End If
            If (AnalisiPrevista(Parametro.Vs)) Then
                rcel = New RelTabCella(rrig)
                Dim vk05, vk95, vmed As Double
                If (ValoreFinale(Parametro.Vs, istr, vk05, vk95, vmed)) Then
                    If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                        rcel.Inserisci(vk05, UMisGrandezza.Velocita, ind.UMSistema, utt.OpzioniNumero)
                    Else
                        rcel.Inserisci(vmed, UMisGrandezza.Velocita, ind.UMSistema, utt.OpzioniNumero)
                    End If
                Else
                    rcel.Inserisci("-")
                End If
            End If
        Next
        ''' NOTE
        rrig = New RelTabRiga(rlet)
        rcel = New RelTabCella(rrig)
        rcel.StileCrea()
        rcel.Stile.SfoColore = Color.LightGray
        ' The notes cell spans every column, like the banner, and explains only the columns
        ' actually present.
        rcel.IntervalloColonne = 1 + npar
        ' Each foreseen parameter appends "; symbol: meaning" to this sentence, with the same
        ' subscripts as its header.
        rcel.Inserisci("Strato: nome, quote e potenza dello strato appartenente la colonna stratigrafica")
        If (AnalisiPrevista(Parametro.Dr) = True) Then
            rcel.Inserisci("; D")
            rcel.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(": densità relativa del terreno")
        End If
        If (AnalisiPrevista(Parametro.Fi) = True) Then
            rcel.Inserisci("; ")
            rcel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci("k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(": angolo di resistenza al taglio del terreno")
        End If
        If (AnalisiPrevista(Parametro.Su) = True) Then
            rcel.Inserisci("; s")
            rcel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(": resistenza al taglio non drenata del terreno")
        End If
        If (AnalisiPrevista(Parametro.Vs) = True) Then
            rcel.Inserisci("; V")
            rcel.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
            If (m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> MetodoStatisticoSituazione.Indefinito) Then
                rcel.Inserisci(",k,05", RelStileTes.RelPosTesto.Pedice)
            End If
            rcel.Inserisci(": velocità delle onde di taglio")
        End If
        ' The table is built in memory and returned. Adding it to the report is left to the
        ' caller.
        Return rlet
    End Function

    ''' <summary>
    ''' Adds to the table a first row holding its title.
    ''' </summary>
    Private Sub ca_QuoteTitolo(ByVal tab As RelETabella, ByVal titolo As String)
        ' Constructing the row with the table and the cell with the row is what attaches them.
        ' Nothing else needs to be added.
        Dim rig As New RelTabRiga(tab)
        Dim cel As New RelTabCella(rig)
        cel.Inserisci(titolo)
    End Sub

    ''' <summary>
    ''' Combines the SPT and CPT results of stratum istr for par into the 5% and 95% characteristic
    ''' values and the mean. All three outputs are reset to zero first, and they stay zero when
    ''' False is returned because neither test type gave a value.
    ''' </summary>
    Private Function ValoreFinale(ByVal par As Parametro, ByVal istr As Integer, ByRef vk05 As Double, ByRef vk95 As Double, ByRef vmed As Double) As Boolean
        vk05 = 0.0
        vk95 = 0.0
        vmed = 0.0
        Dim vspt05, vspt95, vspt As Double
        Dim vcpt05, vcpt95, vcpt As Double
        ' Both helpers are always called, so each test type is evaluated on its own before the
        ' choice is made.
        Dim ok_spt As Boolean = ValoreFinaleSpt(par, istr, vspt05, vspt95, vspt)
        Dim ok_cpt As Boolean = ValoreFinaleCpt(par, istr, vcpt05, vcpt95, vcpt)
        ' When both test types have values, they are merged with the same rule that merges several
        ' tests of one type.
        If (ok_spt = True AndAlso ok_cpt = True) Then
            ' Medio averages the two sources. For example, an SPT 5% value of 30 and a CPT 5%
            ' value of 34 give 32.
            If (m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.Medio) Then
                vk05 = (vspt05 + vcpt05) / 2
                vk95 = (vspt95 + vcpt95) / 2
                vmed = (vspt + vcpt) / 2
            ElseIf (m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.PiuSevero) Then
                ' PiuSevero keeps the lower 5% value and the lower mean but the higher 95% value.
                ' With the figures above, vk05 is 30.
                vk05 = Math.Min(vspt05, vcpt05)
                vk95 = Math.Max(vspt95, vcpt95)
                vmed = Math.Min(vspt, vcpt)
            End If
            Return True
        End If
        ' When only one source has data, its values are passed through unchanged.
        If (ok_spt = True) Then
            vk05 = vspt05
            vk95 = vspt95
            vmed = vspt
            Return True
        End If
        If (ok_cpt = True) Then
            vk05 = vcpt05
            vk95 = vcpt95
            vmed = vcpt
            Return True
        End If
        ' Neither test type produced a value, so the table shows "-".
        Return False
    End Function

    ''' <summary>
    ''' Folds the results of every SPT test for stratum istr into one 5% value, one 95% value and
    ''' one mean. Each test's values come from m_r(istr, ispt) for the correlation chosen by
    ''' SceltaCorrelazione, and they are combined according to SceltaProva.
    ''' </summary>
    Private Function ValoreFinaleSpt(ByVal par As Parametro, ByVal istr As Integer, ByRef vk05 As Double, ByRef vk95 As Double, ByRef vmed As Double) As Boolean
        vk05 = 0.0
        vk95 = 0.0
        vmed = 0.0
        ' Fails when there are no SPT tests, or when the analysis of par is not foreseen for this
        ' stratum.
        If (m_d.SptNumero <= 0 OrElse AnalisiPrevistaSpt(par, istr) = False) Then Return False
        For ispt As Integer = 0 To m_d.SptNumero - 1
            ' Stratum and test index select one results record. Every test from 0 to SptNumero - 1
            ' is included, with no check that it reached this stratum.
            Dim vktmp05 As Double = m_r(istr, ispt).Caratteristico05(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            Dim vktmp95 As Double = m_r(istr, ispt).Caratteristico95(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            Dim vtmpmed As Double = m_r(istr, ispt).MediaAritmetica(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            ' Medio sums here and divides after the loop.
            If (m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.Medio) Then
                vk05 += vktmp05
                vk95 += vktmp95
                vmed += vtmpmed
            ElseIf (m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.PiuSevero) Then
                ' PiuSevero seeds the running values from the first test, so later tests compare
                ' against real data rather than the zero set above.
                If (ispt = 0) Then
                    vk05 = vktmp05
                    vmed = vtmpmed
                    vk95 = vktmp95
                Else
                    vk05 = Math.Min(vktmp05, vk05)
                    vmed = Math.Min(vtmpmed, vmed)
                    vk95 = Math.Max(vktmp95, vk95)
                End If
            End If
        Next
        ' For example, three tests with 5% values of 28, 30 and 32 sum to 90 and give 30.
        If (m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.Medio) Then
            vk05 /= m_d.SptNumero
            vk95 /= m_d.SptNumero
            vmed /= m_d.SptNumero
        End If
        ' Returns True whenever the guard passed, even if some tests contributed only their stored
        ' values.
        Return True
    End Function

#End Region

End Class
