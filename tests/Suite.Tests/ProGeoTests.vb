Imports System.ComponentModel
Imports Xunit
Imports MideVan
Imports MideVan.ProGeo

''' <summary>
''' The geotechnical models (002). Eight of the nine constructors hold the expiry check, which
''' refuses any build made now, and their data, options and results are created only by the model:
''' the tests assert the refusal and drive the calculation steps that those models call. ModCarTer
''' holds no check and computes for real.
''' </summary>
Public Class ProGeoTests

    <Fact>
    Public Sub ModelsAndTheirFileWrappersRefuseThisBuild()
        Dim nuovi As New List(Of Func(Of Object)) From {
            Function() New ModIperFond(), Function() New ModSuperFond(), Function() New ModCedoGran(),
            Function() New ModCedoEdo(), Function() New ModSpintaMuro(), Function() New ModPortaPal(), Function() New ModPaliElas(), Function() New ModPaliSol(),
            Function() New DBCedoGran(), Function() New DBIperFond(), Function() New DBSuperFond()}
        For i As Integer = 0 To nuovi.Count - 1
            Assert.IsType(Of LicenseException)(Record.Exception(nuovi(i)))
        Next
    End Sub

    <Fact>
    Public Sub SoilParametersFromTheLayersAndAnSptTest()
        ' Its default layers and one SPT test, computed in one task per layer and test.
        Dim m As New ModCarTer()
        ' Entered with the checks off, as imports do; the default layers have no grain size yet.
        m.Dati.ControllaOgniDatoInserito = False
        m.Dati.SptAggiungi()
        ' The calculation checks the data first.
        Dim ex As Exception = Record.Exception(Function() m.Calcola(New ErrAscoltaEccezione()))
        Assert.StartsWith("Diametro al 50% di passante dello strato 1", ex.Message)
        Assert.False(m.Risultati.Validi)
        CompletaStrati(m.Dati)
        Assert.True(m.Calcola(New ErrAscoltaEccezione()))
        Assert.True(m.Risultati.Validi)
    End Sub

    <Fact>
    Public Sub ReportOfDataThatDoNotComputeGivesTheCheckMessage()
        ' Computed, then given a layer with no saturated unit weight (checks off, as imports do):
        ' the report is refused with the check's own message, not written from the old results.
        Dim m As New ModCarTer()
        m.Dati.ControllaOgniDatoInserito = False
        m.Dati.SptAggiungi()
        CompletaStrati(m.Dati)
        Assert.True(m.Calcola())
        m.Dati.StrGt(0) = 0
        Dim ex As Exception = Assert.ThrowsAny(Of ErrDatoInadattoException)(Function() m.CreaRelazione(New Model.IndicazioniRelazione()))
        Assert.StartsWith("Peso di volume secco dello strato 1 non valido.", ex.Message)
        Assert.False(m.Risultati.Validi)
    End Sub

    <Fact>
    Public Sub CarTerLayersTakeTheMeanWithNoStatisticsAndTheFractileWithCompensation()
        ' Its default layers, SPT and CPT, the proposed correlations; the sand is layer 1.
        Dim fi As New Dictionary(Of GeoInterpretazione.MetodoStatisticoSituazione, Double)
        For Each ap In {GeoInterpretazione.MetodoStatisticoSituazione.Indefinito, GeoInterpretazione.MetodoStatisticoSituazione.Compensato}
            Dim m As New ModCarTer()
            m.Dati.ControllaOgniDatoInserito = False
            CompletaStrati(m.Dati)
            m.Dati.ProponiCorrelazioniSpt()
            m.Dati.ProponiCorrelazioniCpt()
            Dim os As GeoInterpretazione.OpzStatistica = m.Dati.IntOpzCopiaDatiStatistica()
            os.ApproccioStatisticoSituazione = ap
            m.Dati.IntOpzCopiaDatiStatistica(os)
            Assert.True(m.Calcola(New ErrAscoltaEccezione()))
            Dim s As CtlStrato = m.Dati.StrCopiaDatiCtl()(1)
            Assert.True(s.FiDef)
            fi(ap) = s.Fi
        Next
        ' "Non indicato" (no statistical treatment) gives the mean, the characteristic value
        ' of the compensated case lies below it.
        Assert.InRange(fi(GeoInterpretazione.MetodoStatisticoSituazione.Indefinito), 30.0, 45.0)
        Assert.True(fi(GeoInterpretazione.MetodoStatisticoSituazione.Compensato) < fi(GeoInterpretazione.MetodoStatisticoSituazione.Indefinito))
    End Sub

    <Fact>
    Public Sub OedometricSettlementElevationsAsTheModelBuildsThem()
        ' ModCedoEdo: foundation at 0, layers from 0, -100 and -250, the deepest point 300 under
        ' the last layer, a water table above the foundation; strips at most 100 high.
        Dim qno As New SDaVetDouble
        qno.Numero = 7
        For i As Integer = 0 To 6
            qno.Elemento(i) = {0.0, 0.0, -550.0, 50.0, 0.0, -100.0, -250.0}(i)
        Next
        qno.EliminaMaggiori(0)
        qno.OrdDecrescente()
        qno.OrdEliminaDoppi()
        qno.OrdDeltaMax(100)
        Dim q As New List(Of Double)
        For i As Integer = 0 To qno.Numero - 1
            q.Add(qno.Elemento(i))
        Next
        Assert.Equal({0.0, -100.0, -175.0, -250.0, -350.0, -450.0, -550.0}, q)
    End Sub

    <Fact>
    Public Sub CarTerSavedAndOpenedThroughItsFileWrapper()
        ' As a program does: the model computed, saved by its DB wrapper, opened into a new one.
        Dim dp As New EstDatiProgramma("|diroot=" & TestRoot.Make() & "|", Est.LivelloProtezione.Nessuno, "IS CarTer", "ct", "ctr", "19",
            {MideVan03.Chiave.IndiceModulo.DorriLin}, "0001", Nothing, Nothing, Nothing, Nothing)
        Dim db As New DBCarTer()
        Dim m As ModCarTer = db.Modello
        m.Descrizione = "Rilevato <A>"
        m.Dati.ControllaOgniDatoInserito = False
        m.Dati.SptAggiungi()
        CompletaStrati(m.Dati)
        Assert.True(m.Calcola())
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ctr")
        db.SalvaFile(fn, dp)
        Dim letto As New DBCarTer()
        letto.ApriFile(fn, dp)
        ' Layers (their soil classes too), tests, methods, options and the results, still valid.
        Assert.Equal("Rilevato <A>", letto.Modello.Descrizione)
        Assert.Equal(1.2, letto.Modello.Dati.StrD50(1))
        Assert.Equal(m.Dati.SptNumero, letto.Modello.Dati.SptNumero)
        Assert.True(letto.Modello.Dati.Equals(m.Dati))
        Assert.True(letto.Modello.Risultati.Validi)
        Assert.True(letto = db)
        ' A file of another program is not opened: the model stays as it was.
        Dim altro As New DBCarTer()
        AppMod.ModelSalvaXML(m, fn, "IS_Altro", "19", Nothing, db.Dati)
        altro.ApriFile(fn, dp)
        Assert.Equal(String.Empty, altro.Modello.Descrizione)
    End Sub

    <Fact>
    Public Sub PileGroupStiffnessAddsUpItsPiles()
        ' ModPaliSol: the nine vertical piles of new data (3 x 3, 140 apart along x, 120 along y),
        ' each with its head stiffnesses, give the stiffness matrix of the cap.
        Dim d As New ModPaliSolDati()
        Dim kTu, kMt, kNv, kTt As Double
        Geo.PaloElasRigidezza(d.PalDiametro(0), d.PalLunghezza(0), d.PalModEl(0), d.TerModG, d.TerDeltaModG, d.TerCoeffPoisson, d.PalIncernierato(0), kTu, kMt, kNv, kTt)
        Dim k As MatMatrice = d.MatGlobale()
        ' Sideways and vertical: nine springs each, sway coupled with rocking.
        Assert.Equal(1.0, k(0, 0) / (9 * kTu), 12)
        Assert.Equal(1.0, k(1, 1) / (9 * kNv), 12)
        Assert.Equal(1.0, k(0, 5) / (9 * kTt), 12)
        Assert.Equal(k(0, 5), k(5, 0))
        ' Rocking: the axial springs at their lever arms, plus nine bending springs.
        Assert.Equal(1.0, k(3, 3) / (6 * 120.0 ^ 2 * kNv + 9 * kMt), 12)
        Assert.Equal(1.0, k(5, 5) / (6 * 140.0 ^ 2 * kNv + 9 * kMt), 12)
    End Sub

    <Fact>
    Public Sub UpliftTakesTheActiveWaterTableOverTheBearingPlane()
        ' ModIperFond's uplift (private, over its foundation) is the unit weight of the water
        ' that wets the bearing plane times its height above it times the area: the table is the
        ' stratigraphy's. Sand 10 m, a table at 0.5 m switched off, another at 1 m.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("sabbia", 0, 34, 0.002, 1000)
        st.FalAggiungi() : st.FalZ0(0) = -50
        st.FalAggiungi() : st.FalZ0(1) = -100
        st.Falda(0).Attiva = False
        Assert.Equal(1, st.FalIndice(-150))
        Assert.Equal(50.0, st.FalZ0(st.FalIndice(-150)) + 150)
        ' A plane above the active table is dry.
        Assert.Equal(-1, st.FalIndice(-80))
        Assert.Same(st.Falda(1).Fluido, st.FaldaQuota(-100))
    End Sub

    <Fact>
    Public Sub BasePressuresOfAFootingWithAndWithoutLift()
        ' ModSuperFond and the wall base of ModSpintaMuro pass their resultant on a 1 x 2 base as
        ' N (negative downwards) and M about the middle, and draw the negative (compressive) edges.
        Dim x0, s0, x1, s1 As Double
        ' N 100 down 0.2 off the middle (M = -20, within the middle third): n/A -/+ 6M/(b h²).
        Assert.True(Sdc.CalcolaSigmaSezRettaParz(1, 2, -100, -20, x0, s0, x1, s1))
        Assert.Equal({-1.0, -50 - 30.0, 1.0, -50 + 30.0}, {x0, s0, x1, s1})
        ' 0.5 off on the other side: the base lifts, 3 (h/2 - e) = 1.5 presses, up to 2N/(b c).
        Assert.True(Sdc.CalcolaSigmaSezRettaParz(1, 2, -100, 50, x0, s0, x1, s1))
        Assert.Equal({-0.5, 0.0, 1.0, -200 / 1.5}, {x0, s0, x1, s1})
        ' A resultant off the base, or a pull, has no pressures.
        Assert.False(Sdc.CalcolaSigmaSezRettaParz(1, 2, -100, 100, x0, s0, x1, s1))
        Assert.False(Sdc.CalcolaSigmaSezRettaParz(1, 2, 100, 0, x0, s0, x1, s1))
    End Sub

    <Fact>
    Public Sub UpliftOfAnInclinedBaseWithTheWaterBetweenItsCorners()
        ' ModSuperFond's uplift (ModFondazione.SottoSpintaIdraulica, as its calculation calls it):
        ' a base 250 wide, 1000 long, from 0 at its left edge down 10 degrees, water at -20. Only
        ' the deeper part is wet: h = 250 tan 10 - 20 under the water, a triangle of water pressure
        ' whose vertical resultant is the water of the wedge, gw h (h / tan 10) / 2 over the length.
        Dim d As ModSuperFondDati = CType(Activator.CreateInstance(GetType(ModSuperFondDati), True), ModSuperFondDati)
        d.ControllaOgniDatoInserito = False
        d.FonInclinazione = 10
        d.FalAttiva = True
        d.FalSottoSpinta = True
        d.FalZ0 = -20
        Dim t As Double = Math.Tan(Math.PI / 18), h As Double = 250 * t - 20
        Dim tutti As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim fon As Object = GetType(ModSuperFondDati).GetProperty("Fondazione", tutti).GetValue(d)
        Dim ter As Object = GetType(ModSuperFondDati).GetProperty("Terreno", tutti).GetValue(d)
        Dim sp As G2dVettApp = CType(fon.GetType().GetMethod("SottoSpintaIdraulica", tutti).Invoke(fon, {ter, 1.0}), G2dVettApp)
        Assert.Equal(1000 * 0.000981 * h * h / t / 2, sp.v, 9)
    End Sub

    <Fact>
    Public Sub SoilFromAStratigraphyWithNoWaterIsDry()
        ' ModSuperFond takes its soil from a stratigraphy record at the footing level: with no
        ' water table there, the table it had before goes.
        Dim d As ModSuperFondDati = CType(Activator.CreateInstance(GetType(ModSuperFondDati), True), ModSuperFondDati)
        d.ControllaOgniDatoInserito = False
        d.FalAttiva = True
        d.FalZ0 = -20
        Dim cst As New CtlStratigrafia()
        cst.StrAggiungi("sabbia", 0, 34, 0.0018, 800)
        d.StrCopiaDatiCtl(cst)
        Assert.False(d.FalAttiva)
    End Sub

    <Fact>
    Public Sub OedometricStressAndSettlementSteps()
        ' ModCedoEdo: the load's stress under the centre of its area (Boussinesq) and the
        ' oedometric settlement of a strip (index method).
        ' 2 x 2 square, q 100, 1 below: four corners of 1 x 1, each q/2pi (pi/6 + 1/sqrt3).
        Dim qc As Double = 4 * 100 / (2 * Math.PI) * (Math.PI / 6 + 1 / Math.Sqrt(3))
        Assert.Equal(qc, Geo.SigmaZAreaRettangolo(1, 1, 1, 2, 2, 100), 9)
        ' Circle of radius 1, 1 below its centre: q (1 - (1/2)^1.5).
        Assert.Equal(100 * (1 - 0.5 ^ 1.5), Geo.SigmaZAreaCerchio(1, 1, 100), 9)
        ' 100 thick, sigma'0 100 raised by 200 across sigma'p 200 (OCR 2): Cr then Cc over 1 + e.
        Dim def, ced As Double
        Geo.CedEdoDaIndici(100, 100, 200, 0.05, 0.3, 0.8, 2, def, ced)
        Dim d As Double = 0.05 / 1.8 * Math.Log10(2) + 0.3 / 1.8 * Math.Log10(1.5)
        Assert.Equal(d, def, 12)
        Assert.Equal(100 * d, ced, 10)
    End Sub

    <Fact>
    Public Sub GranularSettlementCoefficients()
        ' ModCedoGran, Schmertmann: the strain influence of a square footing (B 1000 mm, base at
        ' 0) rises from 0.1 at the base to Imax at B/2 and vanishes at 2B; Imax 0.5 + 0.1 sqrt(dq/s'v).
        Dim zimax As Double = Geo.IzSchmertmannZImax(1000, 1000), zinul As Double = Geo.IzSchmertmannZInul(1000, 1000)
        Dim imax As Double = Geo.IzSchmertmannImax(1000, 1000, 100, 25)
        Assert.Equal({500.0, 2000.0, 0.7}, {zimax, zinul, imax})
        Dim ib As Double = Geo.IzSchmertmannIbase(1000, 1000)
        Assert.Equal(0.4, Geo.IzSchmertmann(-250, 0, zinul, zimax, ib, imax), 12)
        Assert.Equal(0.35, Geo.IzSchmertmann(-1250, 0, zinul, zimax, ib, imax), 12)
        Assert.Equal(0.0, Geo.IzSchmertmann(-2500, 0, zinul, zimax, ib, imax))
        ' Strip footing: peak at B, zero at 4B, 0.2 at the base.
        Assert.Equal({10000.0, 40000.0, 0.2}, {Geo.IzSchmertmannZImax(10000, 100000), Geo.IzSchmertmannZInul(10000, 100000), Geo.IzSchmertmannIbase(10000, 100000)})
        ' Burland and Burbidge: Ic 1.7/N^1.4, shape ((1.25 L/B)/(L/B + 0.25))², creep 1 + R3 + R log(t/3).
        Assert.Equal(1.7 / 10 ^ 1.4, Geo.IcBurlandBurbidge(10), 12)
        Assert.Equal((2.5 / 2.25) ^ 2, Geo.FsBurlandBurbidge(1000, 2000), 12)
        Assert.Equal(1.5, Geo.FtBurlandBurbidge(30, False), 12)
        Assert.Equal(2.5, Geo.FtBurlandBurbidge(30, True), 12)
    End Sub

    <Fact>
    Public Sub WallThrustCoefficientsAndStripSurcharge()
        ' ModSpintaMuro: Coulomb's Ka (vertical back, level fill, phi 30, delta 20), Kp on the
        ' valley side (delta 0: Rankine), a fill slope steeper than phi refused.
        Dim fi As Double = Math.PI / 6, de As Double = Math.PI / 9
        Dim ka As Double = Math.Cos(fi) ^ 2 / Math.Cos(de) / (1 + Math.Sqrt(Math.Sin(fi + de) * Math.Sin(fi) / Math.Cos(de))) ^ 2
        Assert.Equal(ka, Geo.KaCoulomb(30, 0, 20, 0), 12)
        Assert.Equal(3.0, Geo.KpCoulomb(30, 0, 0, 0), 12)
        Assert.ThrowsAny(Of Exception)(Function() Geo.KaCoulomb(30, 35, 0, 0))
        ' The surcharge: a strip 2 wide, q 100, under its middle 1 deep q/pi (a + sin a), a = 2 atan(1).
        Dim a As Double = Math.PI / 2
        Assert.Equal(100 / Math.PI * (a + Math.Sin(a)), Geo.SigmaZCaricoNastriformeRet(0, 1, 2, 100), 9)
        ' Under an edge: a = atan(2), the near edge vertical; 0.5 from the middle: edges at
        ' atan(-1.5) and atan(0.5) from the vertical, a + sin a cos(sum of the two).
        Dim b As Double = Math.Atan(2)
        Assert.Equal(100 / Math.PI * (b + Math.Sin(b) * Math.Cos(b)), Geo.SigmaZCaricoNastriformeRet(1, 1, 2, 100), 9)
        Dim c As Double = Math.Atan(0.5) + Math.Atan(1.5)
        Assert.Equal(100 / Math.PI * (c + Math.Sin(c) * Math.Cos(Math.Atan(0.5) - Math.Atan(1.5))), Geo.SigmaZCaricoNastriformeRet(0.5, 1, 2, 100), 9)
        ' A triangular load and its mirror image make up the uniform strip.
        Assert.Equal(Geo.SigmaZCaricoNastriformeRet(0.5, 1, 2, 100), Geo.SigmaZCaricoNastriformeTri(0.5, 1, 2, 100) + Geo.SigmaZCaricoNastriformeTri(1.5, 1, 2, 100), 9)
    End Sub

    <Fact>
    Public Sub PileHeadLengthsAndTorsionalStiffness()
        ' ModPaliElas: Randolph's critical length dp (Ep/(G (1 + 3/4 nu)))^(2/7) and Fleming's
        ' active length 1.5 dp sqrt(Ep/G) in uniform soil; with G growing with depth each is the
        ' fixed point of its rule (G at half, or all, of the length).
        Dim lc As Double = Geo.PaloRandolphLc(60, 300000, 100, 0, 0.25)
        Assert.Equal(60 * (300000 / (100 * 1.1875)) ^ (2 / 7), lc, 9)
        Assert.Equal(1.5 * 60 * Math.Sqrt(3000), Geo.PaloFlemingLa(60, 300000, 100, 0), 9)
        Dim lg As Double = Geo.PaloRandolphLc(60, 300000, 100, 0.5, 0.25)
        Assert.Equal(1.0, lg / (60 * (300000 / ((100 + 0.25 * lg) * 1.1875)) ^ (2 / 7)), 2)
        Dim la As Double = Geo.PaloFlemingLa(60, 300000, 100, 0.5)
        Assert.Equal(1.0, la / (90 * Math.Sqrt(300000 / (100 + 0.5 * la))), 2)
        ' K33 of a pile longer than the active length: pi r G sqrt(Ep/2G).
        Dim k11, k22, k33, k12 As Double
        Geo.PaloElasRigidezza(60, 10000, 300000, 100, 0, 0.25, False, k11, k22, k33, k12)
        Assert.Equal(Math.PI * 30 * 100 * Math.Sqrt(1500), k33, 6)
    End Sub

    <Fact>
    Public Sub PileLoadsOfAnOldFileTakeANameEach()
        ' ModPaliElas data with two load cases, saved in the 1.0 layout of their loads (no
        ' names) and opened again: each case gets a name, and the data compare with their copy.
        Dim d As ModPaliElasDati = CType(Activator.CreateInstance(GetType(ModPaliElasDati), True), ModPaliElasDati)
        d.ControllaOgniDatoInserito = False
        d.SolAggiungi()
        Dim sb As New Text.StringBuilder
        Using w As Xml.XmlWriter = Xml.XmlWriter.Create(sb)
            d.ConvertiInXml(w, "")
        End Using
        Dim x As XDocument = XDocument.Parse(sb.ToString())
        Dim sol As XElement = x.Descendants("ModPaliElas_ModSollecitazioni").Single()
        sol.SetAttributeValue("versione", "1.0")
        sol.Elements("String").Remove()
        Dim letti As ModPaliElasDati = CType(Activator.CreateInstance(GetType(ModPaliElasDati), True), ModPaliElasDati)
        Using r As Xml.XmlReader = x.CreateReader()
            r.MoveToContent()
            letti.ConvertiDaXml(r, "")
        End Using
        Assert.Equal({"Cond. 1", "Cond. 2"}, {letti.SolNome(0), letti.SolNome(1)})
        Assert.True(letti.Equals(letti.Clone()))
    End Sub

    <Fact>
    Public Sub NewOedometricDataPassTheirOwnCheck()
        ' ModCedoEdo starts from these data: an overconsolidated clay over a normally consolidated
        ' one, whose OCR (1) the check wants between 1 and 100.
        Dim d As New ModCedoEdoDati()
        Assert.Equal(1.0, d.StrOCR(1))
        Assert.Equal(0, d.Controlla())
    End Sub

    <Fact>
    Public Sub PileDataTakeAnAcceptedValueAndRefuseAnotherAsTheyWere()
        ' As a program enters them through DBPortaPal: the data are kept as they last passed the check,
        ' which its qs method's attribute names (padded with blanks) must not stop.
        Dim d As ModPortaPalDati = CType(Activator.CreateInstance(GetType(ModPortaPalDati), True), ModPortaPalDati)
        d.PalDiametro = 80
        Dim prima As ModDati = d.Clone()
        Assert.Equal("Il palo ha lunghezza nulla.", Assert.ThrowsAny(Of ErrDatoInadattoException)(Sub() d.PalLunghezza = 0).Message)
        Assert.ThrowsAny(Of ErrDatoInadattoException)(Sub() d.StrGt(0) = -0.002)
        Assert.Equal(80.0, d.PalDiametro)
        Assert.True(d.Equals(prima))
    End Sub

    ''' <summary>The default layers given the unit weights and the grain size they lack.</summary>
    Private Shared Sub CompletaStrati(d As ModCarTerDati)
        For i As Integer = 0 To d.StrNumero - 1
            d.StrGt(i) = 0.002
            d.StrGd(i) = 0.0018
            d.StrD50(i) = 0.2 + i
        Next
    End Sub

End Class
