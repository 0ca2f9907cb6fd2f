Imports Xunit
Imports MideVan

''' <summary>A bored pile as the pile program hands it to the core (vertical, from its top point down).</summary>
Friend Class PaloProva
    Implements Geo.IGeoPalo
    Public Property D As Double = 60
    Public Property L As Double = 1000
    Public Property Tipologia As Geo.ModEsecPalo = Geo.ModEsecPalo.Trivellato
    ''' <summary>An annular enlargement AacZ down the pile, diameters AacDi and AacDe; none while AacDe is 0.</summary>
    Public Property AacZ As Double
    Public Property AacDi As Double
    Public Property AacDe As Double
    Public ReadOnly Property P0 As G3dPunto Implements Geo.IGeoPalo.P0
        Get
            Return New G3dPunto(0, 0, 0)
        End Get
    End Property
    Public ReadOnly Property P1 As G3dPunto Implements Geo.IGeoPalo.P1
        Get
            Return New G3dPunto(0, 0, -L)
        End Get
    End Property
    Public ReadOnly Property QnNum As Integer Implements Geo.IGeoPalo.QnNum
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Qn(i As Integer) As Double Implements Geo.IGeoPalo.Qn
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Lunghezza As Double Implements Geo.IGeoPalo.Lunghezza
        Get
            Return L
        End Get
    End Property
    Public ReadOnly Property Tipo As Geo.ModEsecPalo Implements Geo.IGeoPalo.Tipo
        Get
            Return Tipologia
        End Get
    End Property
    Public Function Diametro() As Double Implements Geo.IGeoPalo.Diametro
        Return D
    End Function
    Public Function QbDiametro() As Double Implements Geo.IGeoPalo.QbDiametro
        Return D
    End Function
    Public Function QsMatAttrito(s As MatCoordLim) As Geo.TipoMatAttrito Implements Geo.IGeoPalo.QsMatAttrito
        Return Geo.TipoMatAttrito.ClsInOpera
    End Function
    Public Function QscDiametro(s As MatCoordLim) As Double Implements Geo.IGeoPalo.QscDiametro
        Return D
    End Function
    Public Function QstDiametro(s As MatCoordLim) As Double Implements Geo.IGeoPalo.QstDiametro
        Return D
    End Function
    Public Function PlDiametro(s As MatCoordLim) As Double Implements Geo.IGeoPalo.PlDiametro
        Return D
    End Function
    Public ReadOnly Property QaacNum As Integer Implements Geo.IGeoPalo.QaacNum
        Get
            Return If(AacDe > 0, 1, 0)
        End Get
    End Property
    Public Function QaacZ(i As Integer) As Double Implements Geo.IGeoPalo.QaacZ
        Return AacZ
    End Function
    Public Function QaacDi(i As Integer) As Double Implements Geo.IGeoPalo.QaacDi
        Return AacDi
    End Function
    Public Function QaacDe(i As Integer) As Double Implements Geo.IGeoPalo.QaacDe
        Return AacDe
    End Function
    Public ReadOnly Property QaatNum As Integer Implements Geo.IGeoPalo.QaatNum
        Get
            Return 0
        End Get
    End Property
    Public Function QaatZ(i As Integer) As Double Implements Geo.IGeoPalo.QaatZ
        Return 0
    End Function
    Public Function QaatDi(i As Integer) As Double Implements Geo.IGeoPalo.QaatDi
        Return 0
    End Function
    Public Function QaatDe(i As Integer) As Double Implements Geo.IGeoPalo.QaatDe
        Return 0
    End Function
    Public Function Peso() As Double Implements Geo.IGeoPalo.Peso
        Return Math.PI * D * D / 4 * L * 0.0025
    End Function
End Class

''' <summary>Piles (007): base and shaft capacity, mobilisation curve. Units cm, daN.</summary>
Public Class GeoPaliTests

    ''' <summary>The pile program's data: 10 m bored pile, D 60, in 20 m of clay su 0.5 daN/cm2 (50 kPa), gamma 0.002.</summary>
    Private Shared Function Dati(palo As PaloProva) As GeoDatiPalo
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("argilla", 0, 0, 0.002, 2000)
        st(0).Terra.Su(0) = 0.5
        st(0).Terra.ClasseTerreno = New GeoClasseTerreno(GeoClasseTerreno.SUSottoGruppo.CL)
        Return New GeoDatiPalo(palo, st)
    End Function

    <Fact>
    Public Sub BaseAndShaftCapacityOfABoredPileInClay()
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim opz As New GeoPalo.OpzCalcolo()
        Dim err As New ErrAscoltaEccezione()
        Assert.True(dp.Calcola(opz, err))
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Dim qs As New GeoPaloInsMetQs() With {.MetAlfaAttivo = True}
        Assert.True(GeoPalo.CalcolaPortate(dp, {qb}, {qs}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, err))
        ' Base: qb = Rc 9 su + sigma_v, Rc = (D + 1)/(2D + 1) for bored piles (D in m), on the base area.
        Dim rc As Double = (0.6 + 1) / (2 * 0.6 + 1)
        Dim qlim As Double = rc * 9 * 0.5 + 0.002 * 1000
        Assert.Equal(qlim, dp.Portate.QbDati(0)(0), 9)
        Dim ab As Double = Math.PI * 30 ^ 2
        Assert.Equal(qlim * ab, dp.Portate.Qbc, 6)
        ' Shaft: alpha su over the whole side, alpha between 0.3 and 1 for 50 kPa; tension 0.7 of it.
        Dim fs As Double = dp.Portate.QsDati(0, 0).QcFsc(0, 3)
        Assert.InRange(fs / 0.5, 0.3, 1.0)
        Assert.Equal(fs * Math.PI * 60 * 1000, dp.Portate.Qsc(), 6)
        Assert.Equal(0.7 * dp.Portate.Qsc(), dp.Portate.Qst(), 6)
        Assert.Equal(dp.Portate.Qbc + dp.Portate.Qsc(), dp.Portate.Qtc(), 6)

        ' Mobilisation curve: the shaft is full at s = 0.005 D, the base at s = 0.3 D (settlement negative).
        Assert.True(GeoPalo.CalcolaCurvaDiMobilitazione(dp, {qb}, {qs}, Nothing, opz, Nothing, err))
        Dim cv As MatFunLineaSpezzata = dp.CurvaDiMobilitazione.Curva
        Assert.Equal(0.0, cv.Valore(0), 9)
        Assert.Equal(-(dp.Portate.Qsc() + dp.Portate.Qbc * 0.005 / 0.3), cv.Valore(-0.005 * 60), 6)
        Assert.Equal(-dp.Portate.Qtc(), cv.Valore(-0.3 * 60), 6)
        Assert.Equal(-dp.Portate.Qtc(), cv.Valore(-100), 6)
        Assert.Equal(dp.Portate.Qst(), cv.Valore(0.005 * 60), 6)
    End Sub

    <Fact>
    Public Sub CptBaseInClayTakesTheClayCoefficient()
        ' An even CPT (qc 20) in the clay: the bored pile's base is limited to qc times the
        ' coefficient of clays and silts for bored piles (0.4), not that of sands and gravels.
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim cpt As New GeoProvaCPT()
        For z As Integer = 100 To 2000 Step 100
            cpt.AggiungiSondaggio(-z, 20, 0, 0, 0, 0)
        Next
        dp.ProvaCPTAggiungi(cpt)
        Dim opz As New GeoPalo.OpzCalcolo()
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim qb As New GeoPaloInsMetQb() With {.MetProvaCPTAttivo = True}
        Assert.True(GeoPalo.CalcolaPortate(dp, {qb}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaEccezione()))
        Assert.Equal(20 * 0.4, dp.Portate.QbDati(0)(0), 9)
    End Sub

    <Fact>
    Public Sub BaseZoneOfZeroFactorsIsTheBaseAlone()
        ' Both base influence factors at 0 (the options accept 0): the zone is the base point
        ' itself, and the capacity is that of the base.
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim opz As New GeoPalo.OpzCalcolo() With {.QbNDInfluSup = 0, .QbNDInfluInf = 0}
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Assert.True(GeoPalo.CalcolaPortate(dp, {qb}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaEccezione()))
        Dim rc As Double = (0.6 + 1) / (2 * 0.6 + 1)
        Assert.Equal((rc * 9 * 0.5 + 0.002 * 1000) * Math.PI * 30 ^ 2, dp.Portate.Qbc, 6)
    End Sub

    <Fact>
    Public Sub SoilUnitWeightFactorDividesTheStressOnce()
        ' gamma gamma 1.25 on the soil: sigma_v at the base is 0.002 * 1000 / 1.25.
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim opz As New GeoPalo.OpzCalcolo() With {.UsaFsTerreno = True}
        opz.FsTerreno.GammaGt = 1.25
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Assert.True(GeoPalo.CalcolaPortate(dp, {qb}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaEccezione()))
        Dim rc As Double = (0.6 + 1) / (2 * 0.6 + 1)
        Assert.Equal(rc * 9 * 0.5 + 0.002 * 1000 / 1.25, dp.Portate.QbDati(0)(0), 9)
    End Sub

    <Fact>
    Public Sub IndicativeKsLiesWithinTheTabulatedRange()
        ' Lean clay (CL) gives ks between 3 and 10: Ki 0 takes the lower value, Ki 1 the upper.
        For Each ki As Double In {0.0, 1.0}
            Dim dp As GeoDatiPalo = Dati(New PaloProva())
            Dim opz As New GeoPalo.OpzCalcolo()
            Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
            Dim ks As New GeoPaloInsMetKs() With {.MetLineareAttivo = True}
            ks.MetLineareDati.MetKs = GeoPaloMetKsLineare.MetodoKs.Indicativo
            ks.MetLineareDati.CoeffKi = ki
            GeoPalo.CalcolaPortate(dp, New GeoPaloInsMetQb() {}, New GeoPaloInsMetQs() {}, Nothing, {ks}, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaEccezione())
            Assert.Equal(3 + ki * 7, dp.Portate.KsDati(0, 0).QcKso(dp.PaQc1), 9)
        Next
    End Sub

    <Fact>
    Public Sub CapacityRulesOfTheMethods()
        ' Driven piles reduce the clay base by (D + 0.5)/(2D), never above 1.
        Assert.Equal((0.6 + 0.5) / 1.2, GeoPaloMetQbCoesivo.CalcolaRc(60, Geo.ModEsecPalo.Infisso), 9)
        Assert.Equal(1.0, GeoPaloMetQbCoesivo.CalcolaRc(40, Geo.ModEsecPalo.Infisso), 9)
        Assert.Equal(1.0, GeoPaloMetQbCoesivo.CalcolaRc(0, Geo.ModEsecPalo.Trivellato), 9)
        ' Nq of deep foundations: Vesic (1 + tan phi) e^(pi tan phi) tan²(45 + phi/2); Berezantzev's table.
        Dim t As Double = Math.Tan(Math.PI / 6)
        Assert.Equal((1 + t) * Math.Exp(Math.PI * t) * 3, Geo.NqVesic(30), 9)
        Assert.Equal(30 + 0.6 * 10 / 1.9, Geo.NqBerezantzev(30), 9)
        Assert.Equal(0.0, Geo.NqBerezantzev(20), 9)
        Assert.Equal(500.0, Geo.NqBerezantzev(46), 9)
        ' Kulhavy's K/K0 of a micropile spans the range CalcolaLimK gives for it, 0.75 to 1.25.
        Assert.Equal(1.0, GeoPaloMetQsKulhavy.CalcolaK(Geo.ModEsecPalo.Micropalo, GeoPaloMetQsKulhavy.TipoCompattazione.Trascurabile, 0.5), 9)
        ' Mobilisation built from the transfer curves of the layer (clay, bored: shaft full at
        ' s/D 0.005, base at 0.3), each scaled to its capacity.
        Dim dc As GeoDatiPalo = Dati(New PaloProva())
        Dim oc As New GeoPalo.OpzCalcolo() With {.CurMobUsaCTr = True}
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Dim qs As New GeoPaloInsMetQs() With {.MetAlfaAttivo = True}
        Assert.True(dc.Calcola(oc, New ErrAscoltaEccezione()))
        GeoPalo.CalcolaPortate(dc, {qb}, {qs}, Nothing, Nothing, New GeoPaloInsMetTr() {}, oc, Nothing, New ErrAscoltaEccezione())
        Dim cts As MatFunLineaSpezzata = qs.DatiCurvaTrasferimento(dc, 0).Curva
        Dim ctb As MatFunLineaSpezzata = qb.DatiCurvaTrasferimento(dc, 0).Curva
        Assert.True(GeoPalo.CalcolaCurvaDiMobilitazione(dc, {qb}, {qs}, Nothing, oc, Nothing, New ErrAscoltaEccezione()))
        Dim cv As MatFunLineaSpezzata = dc.CurvaDiMobilitazione.Curva
        For Each sd As Double In {0.005, 0.3}
            Assert.Equal(-(dc.Portate.Qsc() * cts.Valore(sd) + dc.Portate.Qbc * ctb.Valore(sd)), cv.Valore(-sd * 60), 6)
        Next
        Assert.Equal(dc.Portate.Qst() * cts.Valore(0.005), cv.Valore(0.005 * 60), 6)

        ' A layer with no method gives no capacity.
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim opz As New GeoPalo.OpzCalcolo()
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        GeoPalo.CalcolaPortate(dp, New GeoPaloInsMetQb() {}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaElenco())
        Assert.Equal(0.0, dp.Portate.Qtc())
        ' A pile without soil data is refused.
        Dim vuoto As New GeoDatiPalo(New PaloProva(), Nothing)
        Dim el As New ErrAscoltaElenco()
        Assert.False(vuoto.Calcola(opz, el))
        Assert.Equal(1, el.Numero)
    End Sub

    <Fact>
    Public Sub MicropileEfficiencyRisesAlongItsCurves()
        ' e' of a micropile group, l/d 50 and 100: each segment of the Eb/Es curves starts from
        ' its own left node (Eb/Es 20 lies between the nodes 10 and 25, 800 between 750 and 1000).
        Assert.Equal(0.93 + 10 * (0.95 - 0.93) / 15, Geo.PaloEffeE(50, 20, 10), 9)
        Assert.Equal(0.995 + 50 * (1 - 0.995) / 250, Geo.PaloEffeE(50, 800, 1000), 9)
        Assert.Equal(0.95 + 10 * (0.96 - 0.95) / 15, Geo.PaloEffeE(100, 20, 10), 9)
        Assert.Equal(0.3 + 1.25 * (0.42 - 0.3) / 2.5, Geo.PaloEffeE(100, 8.75, 1000), 9)
    End Sub

    <Fact>
    Public Sub ReeseONeillBetaStaysWithinItsBounds()
        ' beta = 1.5 - 0.245 sqrt(z) (z in m) is held between 0.25 and 1.2: 40 m down it stays
        ' positive, at the surface it does not exceed 1.2.
        Assert.Equal(0.25, GeoPaloMetQsReeseONeill.CalcolaBeta(4000), 9)
        Assert.Equal(1.2, GeoPaloMetQsReeseONeill.CalcolaBeta(0), 9)
        Assert.Equal(1.01, GeoPaloMetQsReeseONeill.CalcolaBeta(400), 9)
    End Sub

    <Fact>
    Public Sub MobilisationFromTransferCurvesPutsTheEnlargementInCompression()
        ' An annular enlargement 4 m down (Di 60, De 150, width 90) and the base, both in the clay:
        ' the base is full at s = 0.3 * 60, the enlargement at s = 0.3 * 90, both settlements.
        Dim dp As GeoDatiPalo = Dati(New PaloProva() With {.AacZ = 400, .AacDi = 60, .AacDe = 150})
        Dim oc As New GeoPalo.OpzCalcolo() With {.CurMobUsaCTr = True}
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Assert.True(dp.Calcola(oc, New ErrAscoltaEccezione()))
        GeoPalo.CalcolaPortate(dp, {qb}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, oc, Nothing, New ErrAscoltaEccezione())
        Assert.True(dp.Portate.QaacParz(0) > 0)
        Assert.True(GeoPalo.CalcolaCurvaDiMobilitazione(dp, {qb}, New GeoPaloInsMetQs() {}, Nothing, oc, Nothing, New ErrAscoltaEccezione()))
        Assert.Equal(-(dp.Portate.Qbc + dp.Portate.QaacParz(0)), dp.CurvaDiMobilitazione.Curva.Valore(-0.3 * 90), 6)
    End Sub

    <Fact>
    Public Sub GhalyAnchorInDenseSandJustBelowTenDiameters()
        ' Dense sand: shallow up to 11 b, but the shallow charts stop at h/b = 10; past that they
        ' hold their h/b = 10 values, so Ra keeps growing with h³.
        Dim ra10 As Double = Geo.GhalyRa(200, 20, 40, 0.0018, Geo.DrAddensamento.Denso)
        Assert.True(ra10 > 0)
        Assert.Equal(1.05 ^ 3, Geo.GhalyRa(210, 20, 40, 0.0018, Geo.DrAddensamento.Denso) / ra10, 9)
    End Sub

    <Fact>
    Public Sub ShaftMethodsSavedAndReadBack()
        ' As the pile model files keep them: the beta method is followed by the other methods and
        ' the transfer curves, which must be read back into their own places.
        Dim qs As New GeoPaloInsMetQs() With {.MetBetaAttivo = True}
        qs.MetBetaDati.MetBeta0K = 0.5
        qs.MetRocciaDati.RapportoFsQu = 0.07
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        XmlConv.XmlFileSalvaOggetto(fn, qs)
        Dim letto As New GeoPaloInsMetQs()
        XmlConv.XmlFileApriOggetto(fn, letto)
        Assert.Equal(0.5, letto.MetBetaDati.MetBeta0K)
        Assert.Equal(0.07, letto.MetRocciaDati.RapportoFsQu)
        Assert.True(letto = qs)
    End Sub

    <Fact>
    Public Sub PileCrossesEachLayerOverItsOwnDepth()
        ' The pile program's default ground: clay to 5 m, sand below; an 8 m pile from the
        ' ground. The points on a layer boundary belong to the layer above or below by their side,
        ' so each layer spans its own depth along the pile.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("argilla", 0.1, 22, 0.0019, 500)
        st.StrAggiungi("sabbia", 0, 34, 0.002, 500)
        Dim dp As New GeoDatiPalo(New PaloProva() With {.L = 800}, st)
        Assert.True(dp.Calcola(New GeoPalo.OpzCalcolo(), New ErrAscoltaEccezione()))
        Assert.Equal({0.0, -500.0}, {dp.QcZ(dp.StQc0(0)).Coordinata, dp.QcZ(dp.StQc1(0)).Coordinata})
        Assert.Equal(-500.0, dp.QcZ(dp.StQc0(1)).Coordinata)
    End Sub

    <Fact>
    Public Sub EnlargementInLiquefiedSoilCarriesNothing()
        ' The clay of the Dati pile split at 5 m, the upper part liquefiable, water from the ground
        ' down; an annular enlargement (De 120) 4 m down lies in it, the base at 10 m does not.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("argilla liquefacibile", 0, 0, 0.002, 500)
        st.StrAggiungi("argilla", 0, 0, 0.002, 1500)
        For i As Integer = 0 To 1
            st(i).Terra.Su(0) = 0.5
            st(i).Terra.ClasseTerreno = New GeoClasseTerreno(GeoClasseTerreno.SUSottoGruppo.CL)
        Next
        st(0).Terra.Liquef = True
        st.FalAggiungi()
        Dim dp As New GeoDatiPalo(New PaloProva() With {.AacZ = 400, .AacDi = 60, .AacDe = 120}, st)
        Dim opz As New GeoPalo.OpzCalcolo() With {.UsaOpzSisma = True}
        opz.OpzSisma.LiquMetodo = Geo.MCalLiquefazione.TerreniLiquefacibili
        opz.OpzSisma.Amaxs = 0.25 : opz.OpzSisma.Mw = 6.5
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim qb As New GeoPaloInsMetQb() With {.MetCoesivoAttivo = True}
        Assert.True(GeoPalo.CalcolaPortate(dp, {qb, qb}, New GeoPaloInsMetQs() {}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, Nothing, New ErrAscoltaEccezione()))
        Assert.Equal(0.0, dp.Portate.QaacParz(0))
        Dim rc As Double = (0.6 + 1) / (2 * 0.6 + 1)
        Assert.Equal((rc * 9 * 0.5 + 0.002 * 1000) * Math.PI * 30 ^ 2, dp.Portate.Qbc, 6)
    End Sub

    <Fact>
    Public Sub ChecksAcceptTheMethodsOwnSettings()
        ' Generale set by confidence level derives K and delta (their assigned values set to 0),
        ' and Ghaly's assigned angle keeps its default of 30 degrees: neither is an error.
        Dim gen As New GeoPaloMetQsGenerale()
        gen.Imposta(Dati(New PaloProva()), 0, Util.Scala5Valori.LivelloMedio)
        Assert.Equal(0, gen.Controlla(New ErrAscoltaElenco()))
        Dim gha As New GeoPaloMetRaGhaly() With {.MetFi = GeoPaloMetRaGhaly.MetodoFi.Assegnato}
        Assert.Equal(30.0, gha.MetFi0Fi)
        Assert.Equal(0, gha.Controlla(New ErrAscoltaElenco()))
    End Sub

    ''' <summary>The text of a report table's cell.</summary>
    Private Shared Function Testo(c As RelTabCella) As String
        Dim s As String = ""
        For k As Integer = 0 To c.NumeroInlinea - 1
            If TypeOf c.Leggi(k) Is RelTesto Then s &= DirectCast(c.Leggi(k), RelTesto).Stringa
        Next
        Return s
    End Function

    <Fact>
    Public Sub ScrewPileShaftReportListsKAndK0InTheirColumns()
        ' A screw pile in sand with two friction angles (30 and 34 degrees): the report's table has
        ' a row for each, K = 0.7 K0 on the shaft under K and K0 = 1 - sin phi under K0.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("sabbia", 0, 30, 0.0019, 2000)
        st(0).Terra.ClasseTerreno = New GeoClasseTerreno(GeoClasseTerreno.SUSottoGruppo.SW)
        st(0).Terra.CoeNumero = 2 : st(0).Terra.FiNumero = 2
        st(0).Terra.Fi(1) = 34
        Dim dp As New GeoDatiPalo(New PaloProva() With {.Tipologia = Geo.ModEsecPalo.Avvitato}, st)
        Dim opz As New GeoPalo.OpzCalcolo()
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim rel As New RelEInsElementi()
        GeoPalo.CalcolaPortate(dp, New GeoPaloInsMetQb() {}, {New GeoPaloInsMetQs() With {.MetAvvitatoAttivo = True}}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, New GeoPalo.OpzRelazione(rel), New ErrAscoltaEccezione())
        Dim n As Integer = 0
        For i As Integer = 0 To rel.Numero - 1
            Dim t As RelETabella = TryCast(rel(i), RelETabella)
            If t Is Nothing OrElse t.LeggiInd(0).NumeroCelle <> 5 Then Continue For
            Assert.Equal("K", Testo(t.LeggiInd(0).Leggi(2)))
            Assert.Equal("K0", Testo(t.LeggiInd(0).Leggi(3)))
            Assert.Equal(3, t.NumeroRighe)
            For r As Integer = 1 To 2
                Dim k0 As Double = 1 - Math.Sin(If(r = 1, 30, 34) * Math.PI / 180)
                Assert.Equal(String.Format("{0:N3}", 0.7 * k0), Testo(t.LeggiInd(r).Leggi(2)))
                Assert.Equal(String.Format("{0:N3}", k0), Testo(t.LeggiInd(r).Leggi(3)))
            Next
            n += 1
        Next
        Assert.True(n > 0)
    End Sub

    <Fact>
    Public Sub CohesiveLateralReportHeadsTheSuColumnWithAPressureUnit()
        ' The Dati clay with two undrained strengths (0.5 and 0.6): the cohesive lateral method
        ' reports them in a table headed su,k with the pressure unit that the pl values after it carry.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("argilla", 0, 0, 0.002, 2000)
        st(0).Terra.SuNumero = 2
        st(0).Terra.Su(0) = 0.5 : st(0).Terra.Su(1) = 0.6
        st(0).Terra.ClasseTerreno = New GeoClasseTerreno(GeoClasseTerreno.SUSottoGruppo.CL)
        Dim dp As New GeoDatiPalo(New PaloProva(), st)
        Dim opz As New GeoPalo.OpzCalcolo()
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim rel As New RelEInsElementi()
        GeoPalo.CalcolaPortate(dp, New GeoPaloInsMetQb() {}, New GeoPaloInsMetQs() {}, Nothing, Nothing, {New GeoPaloInsMetTr() With {.MetCoesivoAttivo = True}}, opz, New GeoPalo.OpzRelazione(rel), New ErrAscoltaEccezione())
        Dim n As Integer = 0
        For i As Integer = 0 To rel.Numero - 2
            Dim t As RelETabella = TryCast(rel(i), RelETabella)
            If t Is Nothing Then Continue For
            Dim p As RelEParagrafo = DirectCast(rel(i + 1), RelEParagrafo)
            Dim u As String = ""
            For k As Integer = 0 To p.NumeroInlinea - 1
                u &= DirectCast(p.Leggi(k), RelTesto).Stringa
            Next
            u = u.Substring(u.LastIndexOf(" "c) + 1).TrimEnd("."c)
            Assert.Equal(3, t.NumeroRighe)
            Assert.Equal("suk" & u, Testo(t.LeggiInd(0).Leggi(0)))
            n += 1
        Next
        Assert.True(n > 0)
    End Sub

    ''' <summary>The texts a report writes in the Greek font (Symbol), in order.</summary>
    Private Shared Function Greci(el As Object) As List(Of String)
        Dim r As New List(Of String)
        If TypeOf el Is RelEInsElementi Then
            Dim ins As RelEInsElementi = DirectCast(el, RelEInsElementi)
            For i As Integer = 0 To ins.Numero - 1
                r.AddRange(Greci(ins(i)))
            Next
        ElseIf TypeOf el Is RelEParagrafo Then
            Dim p As RelEParagrafo = DirectCast(el, RelEParagrafo)
            For i As Integer = 0 To p.NumeroInlinea - 1
                r.AddRange(Greci(p.Leggi(i)))
            Next
        ElseIf TypeOf el Is RelETabella Then
            Dim t As RelETabella = DirectCast(el, RelETabella)
            For i As Integer = 0 To t.NumeroRighe - 1
                For j As Integer = 0 To t.LeggiInd(i).NumeroCelle - 1
                    Dim c As RelTabCella = t.LeggiInd(i).Leggi(j)
                    For k As Integer = 0 To c.NumeroInlinea - 1
                        r.AddRange(Greci(c.Leggi(k)))
                    Next
                Next
            Next
        ElseIf TypeOf el Is RelTesto Then
            Dim t As RelTesto = DirectCast(el, RelTesto)
            If t.StileProprio AndAlso t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco Then r.Add(t.Stringa)
        End If
        Return r
    End Function

    <Fact>
    Public Sub SafetyFactorsAreWrittenWithGreekLetters()
        ' gamma G1,f ... gamma Qi,s, gamma gamma, gamma phi ... of a pile case (first commit: SenzaSerif).
        Dim rel As New RelEInsElementi()
        Dim opz As New GeoPalo.OpzCalcolo() With {.UsaFsAzioni = True, .UsaFsTerreno = True}
        GeoPalo.DescrizioneCoeffSicurezza(opz, New GeoPalo.OpzRelazione(rel), False)
        Assert.Equal("g g g g g g g g g j g g g", String.Join(" ", Greci(rel)))
    End Sub

    <Fact>
    Public Sub BerezantzevAndSptDescriptionsWriteGreekLetters()
        ' phi and sigma'v of Berezantzev, alpha of the SPT formula (first commit: Corsivo). The
        ' sentence on the table (its phi) comes after the formula (its sigma'v), before the table.
        Dim rel As New RelEInsElementi()
        GeoPaloMetQbBerezantzev.Descrizione(rel)
        Assert.Equal("j s s j j", String.Join(" ", Greci(rel)))
        rel = New RelEInsElementi()
        GeoPaloMetQbProvaSPT.Descrizione(rel)
        Assert.Equal("a", String.Join(" ", Greci(rel)))
    End Sub

    <Fact>
    Public Sub ScrewPileDescriptionWritesGreekLetters()
        ' delta, sigma'v, phi' and alpha of the screw pile shaft (first commit: Interno).
        Dim rel As New RelEInsElementi()
        GeoPaloMetQsAvvitato.Descrizione(rel)
        Assert.Equal("d s d j d j a d s a", String.Join(" ", Greci(rel)))
    End Sub

    <Fact>
    Public Sub TestCountFactorIsWrittenAsXi()
        ' The xi factor of the number of tested verticals in the shaft capacity text, after the
        ' alpha of the method (first commit: Variabile).
        Dim dp As GeoDatiPalo = Dati(New PaloProva())
        Dim opz As New GeoPalo.OpzCalcolo() With {.UsaFsProve = True}
        opz.FsProve.CsiMin(0) = 1.7 : opz.FsProve.CsiMed(0) = 1.7
        Assert.True(dp.Calcola(opz, New ErrAscoltaEccezione()))
        Dim rel As New RelEInsElementi()
        GeoPalo.CalcolaPortate(dp, New GeoPaloInsMetQb() {}, {New GeoPaloInsMetQs() With {.MetAlfaAttivo = True}}, Nothing, Nothing, New GeoPaloInsMetTr() {}, opz, New GeoPalo.OpzRelazione(rel), New ErrAscoltaEccezione())
        Assert.Equal("a x", String.Join(" ", Greci(rel)))
    End Sub

End Class
