Imports Xunit
Imports MideVan

''' <summary>
''' Soil tests (007): SPT and CPT records, their interpretation to Dr, phi, Su, Vs, stratigraphies.
''' Units as the programs keep them: cm, daN, stresses in daN/cm2 = bar.
''' </summary>
Public Class GeoProveTests

    Private Const KgCm2 As Double = 0.980665   ' bar in a kgf/cm2

    ''' <summary>Sand 20 m thick, gamma 0.002 daN/cm3 (20 kN/m3), ground at 0: sigma'v = 0.002 |z| bar.</summary>
    Private Shared Function Sabbia() As GeoStrPiana2d
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("sabbia", 0, 32, 0.002, 2000)
        Return st
    End Function

    Private Shared Function Spt(ParamArray zn() As Double) As GeoProvaSPT
        Dim p As New GeoProvaSPT()
        For i As Integer = 0 To zn.Length - 1 Step 2
            p.AggiungiSondaggio(zn(i), 0, CInt(zn(i + 1)) \ 2, CInt(zn(i + 1)) - CInt(zn(i + 1)) \ 2)
        Next
        Return p
    End Function

    <Fact>
    Public Sub SptInterpretedInALayerAsTheSoilProgramDoes()
        ' Three readings in the sand; Meyerhof 1957 and Skempton 1986 active, no corrections chosen.
        Dim sv As IGeoSondaggioVerticale = Sabbia().SondaggioVerticale()
        Dim prova As GeoProvaSPT = Spt(-300, 12, -500, 20, -700, 28)
        Dim met As New GeoIntSptDr With {.Meyerhof57Attivo = True, .Skempton86Attivo = True}
        Dim opz As New GeoInterpretazione.OpzCalcolo()
        Dim ris As GeoIntSptDr.Risultati = met.CalcolaDr(sv, 0, prova, opz)
        ' Dr = 0.21 sqrt(N / (sigma'v + 0.7)), sigma'v in kgf/cm2.
        Dim drm As Double() = {0.21 * Math.Sqrt(12 / (0.6 / KgCm2 + 0.7)), 0.21 * Math.Sqrt(20 / (1.0 / KgCm2 + 0.7)), 0.21 * Math.Sqrt(28 / (1.4 / KgCm2 + 0.7))}
        Dim im As StatIndici = ris.IndiciStatistici(Geo.SptCorrelazioneDr.Meyerhof57)
        Assert.Equal(3, im.Numerosita)
        Assert.Equal(100 * drm.Average(), im.IndiciPosizione.MediaAritmetica, 9)
        ' Skempton: Dr = sqrt(N1,60 / 60), N1,60 = N (ER/60) sqrt(1/sigma'v) with the 60 % hammer.
        Dim drs As Double() = {Math.Sqrt(12 * Math.Sqrt(1 / 0.6) / 60), Math.Sqrt(20 / 60.0), Math.Sqrt(28 * Math.Sqrt(1 / 1.4) / 60)}
        Assert.Equal(100 * drs.Average(), ris.IndiciStatistici(Geo.SptCorrelazioneDr.Skempton86).IndiciPosizione.MediaAritmetica, 9)
        ' A method left off gives no values.
        Assert.Equal(0, ris.IndiciStatistici(Geo.SptCorrelazioneDr.GibbsHoltz57).Numerosita)
        Assert.Equal({Geo.SptCorrelazioneDr.Meyerhof57, Geo.SptCorrelazioneDr.Skempton86}, met.ElencoMetodiAttivi())
    End Sub

    <Fact>
    Public Sub CptInterpretedInALayer()
        ' Three readings in the sand, Lancellotta 1983 alone: Dr = 68 (log10(qc / sqrt(100 sigma'v)) - 1), kPa.
        Dim prova As New GeoProvaCPT()
        prova.AggiungiSondaggio(-300, 50, 0, 0, 0, 0)
        prova.AggiungiSondaggio(-500, 100, 0, 0, 0, 0)
        prova.AggiungiSondaggio(-700, 150, 0, 0, 0, 0)
        Dim met As New GeoIntCptDr With {.Lancellotta83Attivo = True}
        Dim ris As GeoIntCptDr.Risultati = met.CalcolaDr(Sabbia().SondaggioVerticale(), 0, prova, New GeoInterpretazione.OpzCalcolo())
        Dim dr As Double() = {68 * (Math.Log10(5000 / Math.Sqrt(6000)) - 1), 68.0, 68 * (Math.Log10(15000 / Math.Sqrt(14000)) - 1)}
        Dim il As StatIndici = ris.IndiciStatistici(Geo.CptCorrelazioneDr.Lancellotta83)
        Assert.Equal(3, il.Numerosita)
        Assert.Equal(dr.Average(), il.IndiciPosizione.MediaAritmetica, 9)
        Assert.Equal(0, ris.IndiciStatistici(Geo.CptCorrelazioneDr.Jamiolkowski85).Numerosita)
    End Sub

    <Fact>
    Public Sub CptCorrectedSleeveFrictionStartsFromFs()
        ' With no pore pressure the corrected sleeve friction ft is fs itself (0.5 .. 0.8), not qc.
        Dim c As New GeoProvaCPT()
        c.AggiungiSondaggio(-100, 20, 0.5, 0, 0, 0)
        c.AggiungiSondaggio(-200, 40, 0.8, 0, 0, 0)
        Dim fmin, fmax As Double
        Assert.True(Geo.FtMinMax(c, Sabbia().SondaggioVerticale(), New GeoInterpretazione.OpzCalcoloCpt(), 0, -300, fmin, fmax))
        Assert.Equal(0.5, fmin, 9)
        Assert.Equal(0.8, fmax, 9)
    End Sub

    ''' <summary>The texts of a report, one per paragraph, title or table cell.</summary>
    Private Shared Function Testi(el As Object) As List(Of String)
        Dim r As New List(Of String)
        If TypeOf el Is RelEInsElementi Then
            Dim ins As RelEInsElementi = DirectCast(el, RelEInsElementi)
            For i As Integer = 0 To ins.Numero - 1
                r.AddRange(Testi(ins(i)))
            Next
        ElseIf TypeOf el Is RelETitolo Then
            r.Add(DirectCast(el, RelETitolo).Stringa)
        ElseIf TypeOf el Is RelEParagrafo Then
            Dim p As RelEParagrafo = DirectCast(el, RelEParagrafo)
            r.Add(String.Concat(Enumerable.Range(0, p.NumeroInlinea).Select(Function(i) TryCast(p.Leggi(i), RelTesto)).Where(Function(t) t IsNot Nothing).Select(Function(t) t.Stringa)))
        ElseIf TypeOf el Is RelETabella Then
            Dim t As RelETabella = DirectCast(el, RelETabella)
            For i As Integer = 0 To t.NumeroRighe - 1
                Dim riga As RelTabRiga = t.LeggiInd(i)
                For j As Integer = 0 To riga.NumeroCelle - 1
                    Dim c As RelTabCella = riga.Leggi(j)
                    r.Add(String.Concat(Enumerable.Range(0, c.NumeroInlinea).Select(Function(k) TryCast(c.Leggi(k), RelTesto)).Where(Function(x) x IsNot Nothing).Select(Function(x) x.Stringa)))
                Next
            Next
        End If
        Return r
    End Function

    <Fact>
    Public Sub LayerInterpretationReport()
        ' The layer window's report (EstDatiProgramma.ApriIntStrato): Dr by Meyerhof 1957 with its table.
        Dim it As New GeoIntStrato()
        Dim rel As New RelEInsElementi()
        it.CreaRelazione(0, 0, -1, False, False, False, True, New GeoInterpretazione.OpzRelazione(rel))
        Assert.Equal({"Errore: dati non definiti."}, Testi(rel))
        it.Sondaggio = Sabbia().SondaggioVerticale()
        it.ProveSpt.Add(Spt(-300, 12, -500, 20))
        it.IntMetodi.IntSptDrAttivo = True
        it.IntMetodi.IntSptDr.Meyerhof57Attivo = True
        rel = New RelEInsElementi()
        it.CreaRelazione(0, 0, -1, False, False, False, True, New GeoInterpretazione.OpzRelazione(rel))
        Dim t As List(Of String) = Testi(rel)
        Dim dr As Double = 100 * 0.21 * Math.Sqrt(20 / (1.0 / KgCm2 + 0.7))
        Dim i As Integer = t.IndexOf("-500")
        Assert.True(i > 0, String.Join("|", t))
        Assert.Equal("20", t(i + 1))
        Assert.Equal(dr.ToString("0.###"), t(i + 2))
    End Sub

    <Fact>
    Public Sub SptBlowCountCorrections()
        ' Skempton 1986: bore 11.5-15-20 cm gives 1-1.05-1.15, rods up to 4/6/10 m 0.75/0.85/0.95,
        ' split spoon without liner 1.1-1.3; Schmertmann 1979 ER/ERref; Liao-Whitman sqrt(1/sigma'v) <= 2.
        Assert.Equal(1.0, GeoInterpretazione.SptCorrezioneForoSkempton86(10), 9)
        Assert.Equal(1.025, GeoInterpretazione.SptCorrezioneForoSkempton86(13.25), 9)
        Assert.Equal(1.1, GeoInterpretazione.SptCorrezioneForoSkempton86(17.5), 9)
        Assert.Equal(1.15, GeoInterpretazione.SptCorrezioneForoSkempton86(30), 9)
        Assert.Equal(0.75, GeoInterpretazione.SptCorrezioneAsteSkempton86(400), 9)
        Assert.Equal(0.85, GeoInterpretazione.SptCorrezioneAsteSkempton86(500), 9)
        Assert.Equal(0.95, GeoInterpretazione.SptCorrezioneAsteSkempton86(1000), 9)
        Assert.Equal(1.0, GeoInterpretazione.SptCorrezioneAsteSkempton86(1200), 9)
        Assert.Equal(1.2, GeoInterpretazione.SptCorrezionePortacampioneSkempton86(1), 9)
        Assert.Equal(1.0, GeoInterpretazione.SptCorrezionePortacampioneSkempton86(0), 9)
        Assert.Equal(Math.Sqrt(2), GeoInterpretazione.SptCorrezionePressioneLiaoWhitman86(0.5), 9)
        Assert.Equal(2.0, GeoInterpretazione.SptCorrezionePressioneLiaoWhitman86(0.1), 9)
        Assert.Equal(2.0 / 1.5, GeoInterpretazione.SptCorrezionePressioneSkempton86(0.5, 1), 9)
        ' Terzaghi-Peck (fine sand under water): above 15, N' = 15 + (N - 15) / 2.
        Assert.Equal(20.0, Geo.SPTCorreggiTerzaghiPeck(25), 9)

        ' N1,60 of a reading at 5 m (sigma'v 1 bar) and 2.5 m, hammer 45 %, 13.25 cm bore, rods
        ' counted from the ground, bore and rods corrected as chosen.
        Dim sv As IGeoSondaggioVerticale = Sabbia().SondaggioVerticale()
        Dim prova As GeoProvaSPT = Spt(-250, 20, -500, 20)
        prova.DatiStrumento.Rendimento = 45
        prova.DatiStrumento.DiametroForo = 13.25
        Dim opz As New GeoInterpretazione.OpzCalcoloSpt With {.MetCoefCb = Geo.SptCorrezioneCb.Skempton86, .MetCoefCr = Geo.SptCorrezioneCr.Skempton86}
        Assert.Equal(20 * 1.025 * 0.75 * 0.75 * Math.Sqrt(1 / 0.5), GeoInterpretazione.CalcolaN160(sv, prova, 0, opz), 9)
        Assert.Equal(20 * 1.025 * 0.85 * 0.75 * 1.0, GeoInterpretazione.CalcolaN160(sv, prova, 1, opz), 9)
        ' With no correction asked for, N1,60 still takes the 60 % energy and the pressure.
        Assert.Equal(20 * 0.75 * Math.Sqrt(2), GeoInterpretazione.CalcolaN160(sv, prova, 0, New GeoInterpretazione.OpzCalcoloSpt()), 9)
    End Sub

    <Fact>
    Public Sub SptCorrelationsAndTheirBounds()
        ' Gibbs-Holtz 1957 (sigma in t/m2): Dr = 1.5 (N / (0.0065 s² + 1.68 s + 14))^0.222 - 0.6, within 0-100 %.
        Dim s As Double = 10.0 / 0.980665
        Dim mln As Double = 0.0065 * s * s + 1.68 * s + 14
        Assert.Equal(100 * (1.5 * (20 / mln) ^ 0.222 - 0.6), GeoInterpretazione.SptDrGibbsHoltz57(20, 1.0), 6)
        Assert.Equal(0.0, GeoInterpretazione.SptDrGibbsHoltz57(0.1, 1.0))
        Assert.Equal(100.0, GeoInterpretazione.SptDrGibbsHoltz57(200, 0.1))
        ' Skempton 1986: sqrt(N1,60/60).
        Assert.Equal(50.0, GeoInterpretazione.SptDrSkempton86(15), 9)
        Assert.Equal(100.0, GeoInterpretazione.SptDrSkempton86(90), 9)
        Assert.Equal(50.0, GeoInterpretazione.SptDrSkempton86(15 / (2.0 / 1.5), 0.5, 1), 9)
        ' Terzaghi-Peck 1948 Su = 0.067 N kgf/cm2; Peck-Hanson-Thornburn 1974 phi = 27.2 + 0.28 N1,60.
        Assert.Equal(0.067 * 15 * KgCm2, GeoInterpretazione.SptSuTerzaghiPeck48(15), 9)
        Assert.Equal(27.2 + 0.28 * 20, GeoInterpretazione.SptFiPeckHansonThornburn74(20), 9)
        ' Terzaghi-Peck 1967: N up to 2 gives Su from 0 to 25 kPa, so the top of the range meets the next one.
        Assert.Equal(0.25, GeoInterpretazione.SptSuTerzaghiPeck67(2, 1), 9)
        Assert.Equal(0.25, GeoInterpretazione.SptSuTerzaghiPeck67(3, 0), 9)
        ' Idriss-Boulanger 2004 liquefaction: clean sand (FC 0) has no fines term, as FC 0.5 already.
        Assert.Equal(Geo.LiqCRRSptIdrissBoulanger04(15, 1, 0.5), Geo.LiqCRRSptIdrissBoulanger04(15, 1, 0), 9)
    End Sub

    <Fact>
    Public Sub CptCorrelations()
        ' Piezocone: qt = qc + u2 (1 - a), a held at 1 at most.
        Assert.Equal(20.4, GeoInterpretazione.CptCalcolaQt(20, 2, 0.8), 9)
        Assert.Equal(20.0, GeoInterpretazione.CptCalcolaQt(20, 2, 1.5), 9)
        Assert.Equal((1.0 - 0.5) / (20.4 - 2.0), GeoInterpretazione.CptCalcolaBq(20.4, 1.0, 2.0, 0.5), 9)
        ' Dr: Lancellotta 1983 68 (log(qc / sqrt(100 s'v)) - 1) in kPa; Jamiolkowski 1985 -98 + 66 log(qc / sqrt(s'v)) in t/m2;
        ' Schmertmann 1978 -97.8 + 36.6 ln qc - 26.9 ln s'v in kgf/cm2.
        Assert.Equal(68.0, GeoInterpretazione.CptDrLancellotta83(100, 1), 9)
        Dim qt As Double = 100 / 0.0980665, st As Double = 1 / 0.0980665
        Assert.Equal(-98 + 66 * Math.Log10(qt / Math.Sqrt(st)), GeoInterpretazione.CptDrJamiolkowski85(100, 1), 9)
        Assert.Equal(-97.8 + 36.6 * Math.Log(100 / KgCm2) - 26.9 * Math.Log(1 / KgCm2), GeoInterpretazione.CptDrSchmertmann78(100, 1), 9)
        Assert.Equal(0.0, GeoInterpretazione.CptDrLancellotta83(5, 1))
        Assert.Equal(100.0, GeoInterpretazione.CptDrLancellotta83(1000, 0.1))
        ' Su: Baligh 1980 (qc - sigma v0)/Nk, Senneset 1982 (qt - u2)/Nke.
        Assert.Equal((10.0 - 1.0) / 15, GeoInterpretazione.CptSuBaligh80(10, 1, 15), 9)
        Assert.Equal((10.0 - 2.0) / 9, GeoInterpretazione.CptSuSenneset82(10, 2, 9), 9)
        ' Robertson-Campanella 1983: qc 10 MPa at 50 kPa is on the 44° line, at 65 kPa midway to the 42° one.
        Assert.Equal(44.0, GeoInterpretazione.CptFiRobertsonCampanella83(100, 0.5), 9)
        Assert.Equal(43.0, GeoInterpretazione.CptFiRobertsonCampanella83(100, 0.65), 9)
        Assert.Equal(48.0, GeoInterpretazione.CptFiRobertsonCampanella83(500, 0.01), 9)
        Assert.Equal(30.0, GeoInterpretazione.CptFiRobertsonCampanella83(10, 4), 9)
        ' Idriss-Boulanger 2004 CRR: qc1N from CN = (1/s'v)^(1.338 - 0.249 qc1N^0.264); qc 100 at 2 gives qc1N 66.75, CRR 0.096.
        Assert.Equal(0.096, Geo.LiqCRRCptIdrissBoulanger04(100, 2), 3)
    End Sub

    <Fact>
    Public Sub TestRecordsKeepTheirOrderAndReportFaults()
        ' Readings are kept by falling depth; a reading at a depth already there replaces its counts.
        Dim p As New GeoProvaSPT()
        Assert.Equal(0, p.InserisciSondaggioQuota(-300, 0, 5, 5))
        Assert.Equal(1, p.InserisciSondaggioQuota(-500, 0, 10, 10))
        Assert.Equal(0, p.InserisciSondaggioQuota(-100, 0, 2, 2))
        Assert.Equal(2, p.InserisciSondaggioQuota(-400, 0, 7, 8))
        Assert.Equal(1, p.InserisciSondaggioQuota(-300, 0, 6, 6))
        Assert.Equal({-100.0, -300.0, -400.0, -500.0}, Enumerable.Range(0, p.NumeroSondaggi).Select(Function(i) p.Z(i)))
        Assert.Equal(12.0, Geo.NInd(p, 1))
        ' N between readings is interpolated; outside them it is 0.
        Assert.Equal(13.5, Geo.NQuota(p, -350), 9)
        Assert.Equal(0.0, Geo.NQuota(p, -600))
        Dim i0, i1 As Integer
        Geo.IndiciDatiQuote(p, -250, -450, i0, i1)
        Assert.Equal(1, i0)
        Assert.Equal(2, i1)
        Assert.Equal(0, p.Controlla(New ErrAscoltaElenco()))
        ' Depths out of order and a negative count are each reported.
        Dim q As GeoProvaSPT = Spt(-200, 10, -100, 10)
        q.N3(0) = -1
        Dim err As New ErrAscoltaElenco()
        Assert.Equal(2, q.Controlla(err))

        ' CPT readings likewise.
        Dim c As New GeoProvaCPT()
        c.InserisciSondaggioQuota(-100, 20, 0.5, 0, 0, 0)
        c.InserisciSondaggioQuota(-300, 40, 0.8, 0, 0, 0)
        c.InserisciSondaggioQuota(-200, 30, 0.6, 0, 0, 0)
        Assert.Equal({-100.0, -200.0, -300.0}, Enumerable.Range(0, c.NumeroSondaggi).Select(Function(i) c.Z(i)))
        ' A layer above the first reading holds none.
        Assert.Equal(0, Geo.NumeroDatiQuote(c, 0, -50))
        Assert.Equal(30.0, c.Qc(1))
        ' A single reading of the control panels counts its faults too.
        Assert.Equal(2, New CtlDatoCpt(-100, -20, -0.5).Controlla(New ErrAscoltaElenco()))
        Assert.Equal(1, New CtlDatoSpt(-100, -1).Controlla(New ErrAscoltaElenco()))
    End Sub

    <Fact>
    Public Sub AFluidCheckCountsItsFaults()
        ' A defined empty name and a defined negative unit weight are each reported and counted.
        Dim f As New GeoFluido()
        Assert.Equal(0, f.Controlla(New ErrAscoltaElenco()))
        f.Nome = ""
        f.Gw = -0.001
        Assert.Equal(2, f.Controlla(New ErrAscoltaElenco()))
    End Sub

    <Fact>
    Public Sub StratigraphyRecordIntoTheSoilModel()
        ' The record the programs keep (CtlStratigrafia) with a 2 m silt over 3 m of clay, ground
        ' at 0, water from 1 m down, copied into the soil model as the pile program does.
        Dim cst As New CtlStratigrafia()
        cst.StrAggiungi("limo", 0, 28, 0.0018, 200)
        cst.StrAggiungi("argilla", 0.4, 0.002, 300)
        cst(0).Gt = 0.0018
        cst(1).Gt = 0.002
        cst.FalAggiungi(-100, -500)
        ' A point on an interface belongs to the layer below; outside the soil there is none.
        Assert.Equal(0, cst.StratoQuota(-100))
        Assert.Equal(1, cst.StratoQuota(-200))
        Assert.Equal(1, cst.StratoQuota(-500))
        Assert.Equal(-1, cst.StratoQuota(-501))
        Assert.Equal(-500.0, cst.QuotaInferioreTerreno())
        Dim st As New GeoStrPiana2d()
        st.CopiaDatiDaCtl(cst)
        Assert.Equal(2, st.StrNumero())
        Assert.Equal(0.4, st(1).Terra.Su(0), 9)
        Assert.Equal(28.0, st(0).Terra.Fi(0), 9)
        Dim sv As GeoSondStrPiana2d = st.SondaggioVerticale()
        Dim sig As Double = 200 * 0.0018 + 200 * 0.002
        Assert.Equal(sig, sv.TensSigmav(-400), 9)
        Assert.Equal(sig - 300 * st.Falda(0).Fluido.Gw, sv.TensSigma1v(-400), 9)
        ' Excavating to 3 m drops the silt and shortens the clay.
        cst.Sbanca(-300)
        Assert.Equal(1, cst.StrNumero)
        Assert.Equal(200.0, cst(0).Altezza, 9)
        Assert.Equal(-300.0, cst.z0, 9)
    End Sub

    <Fact>
    Public Sub StratigraphyStressesAndLayers()
        ' Two layers (3 m gamma 0.0018, 5 m gamma 0.002), water table 2 m down.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("limo", 0, 28, 0.0018, 300)
        st.StrAggiungi("sabbia", 0, 34, 0.002, 500)
        st.FalAggiungi() : st.FalZ0(0) = -200
        Dim sv As GeoSondStrPiana2d = st.SondaggioVerticale()
        ' A shared boundary goes to the layer below; the last layer keeps its own bottom.
        Assert.Equal(0, Geo.IndiceStratoQuota(sv, -299.5))
        Assert.Equal(1, Geo.IndiceStratoQuota(sv, -300))
        Assert.Equal(1, Geo.IndiceStratoQuota(sv, -800))
        Assert.Equal(-1, Geo.IndiceStratoQuota(sv, -801))
        Dim sigv As Double = 300 * 0.0018 + 200 * 0.002
        Assert.Equal(sigv, sv.TensSigmav(-500), 9)
        Dim u As Double = 300 * st.Falda(0).Fluido.Gw
        Assert.Equal(u, sv.TensPressNeut(-500), 9)
        Assert.Equal(sigv - u, sv.TensSigma1v(-500), 9)
        Assert.Equal(0.0, sv.TensPressNeut(-150), 9)

        ' Layers rising 1 in 10 with x: 10 m right of the centre the probe starts 1 m higher and
        ' meets the same layers 1 m higher, the water table staying level.
        st.StrInclinazione = Math.Atan(0.1) * 180 / Math.PI
        Dim sx As GeoSondStrPiana2d = st.SondaggioVerticale(st.XCentrale + 1000)
        Assert.Equal(sigv, sx.TensSigmav(-400), 9)
        Assert.Equal(sigv - 200 * st.Falda(0).Fluido.Gw, sx.TensSigma1v(-400), 9)
        ' Water 10 m deep under the 8 m of soil: in the water alone there is no effective
        ' horizontal stress.
        Dim sa As New GeoStrPiana2d()
        sa.StrAggiungi("limo", 0, 28, 0.0018, 300)
        sa.StrAggiungi("sabbia", 0, 34, 0.002, 500)
        sa.FalAggiungi(1000)
        Assert.Equal(0.0, sa.SondaggioVerticale().TensSigma1h(-900))

        ' Boussinesq under a 2 x 4 rectangle loaded by q 100, 1 below the middle of a short side:
        ' the two 1 x 4 rectangles with their corner there, each q/2pi (atan(4/sqrt18) + 4 (1/2 + 1/17) / sqrt18).
        Dim r18 As Double = Math.Sqrt(18)
        Dim q14 As Double = 100 / (2 * Math.PI) * (Math.Atan(4 / r18) + 4 * (1 / 2.0 + 1 / 17.0) / r18)
        Assert.Equal(2 * q14, Geo.SigmaZAreaRettangolo(1, 4, 1, 2, 4, 100), 9)
        Assert.Equal(2 * q14, Geo.SigmaZAreaRettangolo(4, 1, 1, 4, 2, 100), 9)
    End Sub

    <Fact>
    Public Sub CatalogueRecordsKeepTheirChoiceCountThroughABinaryCopy()
        ' Records chosen 3 times, last on 1 May 2020, copied as the clipboard copies them.
        Dim cpt As New CtlProvaCpt("S1")
        cpt.CptAggiungi(-100, 20, 0.5)
        For Each p As CtlElemento In New CtlElemento() {cpt, New CtlProvaSpt("S2"), New CtlStratigrafia("A")}
            p.CtlNumeroScelte = 3
            p.CtlDataUltimaScelta = New Date(2020, 5, 1)
            Dim c As CtlElemento = DirectCast(Util.ClonaOggetto(p), CtlElemento)
            Assert.Equal(3, c.CtlNumeroScelte)
            Assert.Equal(New Date(2020, 5, 1), c.CtlDataUltimaScelta)
            Assert.True(c.Equals(p))
        Next
    End Sub

    <Fact>
    Public Sub OldSoilFileKeepsItsLayoutUnderAnItalianCulture()
        ' A soil of version 1.1: one cohesion as an attribute, the generic class its only child.
        Dim sb As New Text.StringBuilder
        Using w As Xml.XmlWriter = Xml.XmlWriter.Create(sb)
            Call New GeoTerreno().ConvertiInXml(w, "")
        End Using
        Dim x As XElement = XElement.Parse(sb.ToString())
        x.SetAttributeValue("versione", "1.1")
        x.SetAttributeValue("c", "0.25")
        x.Elements().Skip(1).Remove()
        Dim t As New GeoTerreno()
        Dim cul As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Using r As Xml.XmlReader = Xml.XmlReader.Create(New IO.StringReader(x.ToString()))
                r.MoveToContent()
                t.ConvertiDaXml(r, "")
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cul
        End Try
        Assert.Equal(0.25, t.Coe(0))
    End Sub

End Class
