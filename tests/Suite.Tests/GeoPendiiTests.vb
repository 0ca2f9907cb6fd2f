Imports Xunit
Imports MideVan

''' <summary>Slope stability by slices (007). Units cm, daN; unit depth.</summary>
Public Class GeoPendiiTests

    ' A 45° cut 10 m high facing -x: crest at (0, 0), toe at (-1000, -1000), gamma 0.002.
    ' The circle of centre (-500, 500) through the toe cuts the crest ground at (1000, 0),
    ' a quarter circle of radius R = sqrt(500² + 1500²).
    Private Shared ReadOnly R As Double = Math.Sqrt(500 ^ 2 + 1500 ^ 2)

    Private Shared Function Pendio(fi As Double, coe As Double) As GeoStabilitaPendioStrisce
        Dim p As New GeoStabilitaPendioStrisce()
        Dim pol As New G2dPoligono()
        For Each v As Double() In {New Double() {3000, 0}, New Double() {0, 0}, New Double() {-1000, -1000}, New Double() {-4000, -1000}, New Double() {-4000, -3000}, New Double() {3000, -3000}}
            pol.Aggiungi(New G2dPunto(v(0), v(1)))
        Next
        p.AggiungiStrato(New GeoStabilitaPendioStrisce.DatiStrato(pol, fi, coe, 0.002, 0.002))
        p.ProfonditaCalcolo = 1
        Return p
    End Function

    Private Shared Function Fs(p As GeoStabilitaPendioStrisce, mc As Geo.MCalPendioEquLimite) As Double
        Dim an As GeoStabilitaPendioStrisce.DatiAnalisi = p.CalcolaFattoriSicurezza(mc)
        Dim fi As GeoStabilitaPendioStrisce.ForzeIncogniteSuperficie = an(0)(mc)
        Assert.Equal(GeoStabilitaPendioStrisce.EsitoAnalisiSuperficie.Eseguito, fi.EsitoAnalisi)
        Return fi.FattoreDiSicurezza
    End Function

    <Fact>
    Public Sub SafetyFactorOverAGridOfCentres()
        ' A c-phi slope searched over three centres and three radii each, by both methods.
        Dim p As GeoStabilitaPendioStrisce = Pendio(25, 0.1)
        With p.SuperficiScivolamento.MagliaCentri
            .AggiungiCentro(New G2dPunto(-600, 400))
            .AggiungiCentro(New G2dPunto(-500, 500))
            .AggiungiCentro(New G2dPunto(-400, 700))
            .RaggioIniziale = 1400
            .NumeroPassi = 2
            .IncrementoRaggi = 200
        End With
        Dim mcs As Geo.MCalPendioEquLimite() = {Geo.MCalPendioEquLimite.Fellenius, Geo.MCalPendioEquLimite.BishopSemplificato}
        Dim an As GeoStabilitaPendioStrisce.DatiAnalisi = p.CalcolaFattoriSicurezza(mcs)
        Assert.Equal(9, an.NumeroSuperfici)
        Dim imin, imax As Integer, fmin, fmax As Double
        For Each mc As Geo.MCalPendioEquLimite In mcs
            Assert.True(an.FsMinMax(mc, imin, fmin, imax, fmax))
            Dim tutti As Double() = Enumerable.Range(0, 9).Select(Function(i) an(i)(mc)).Where(Function(f) f.EsitoAnalisi = GeoStabilitaPendioStrisce.EsitoAnalisiSuperficie.Eseguito).Select(Function(f) f.FattoreDiSicurezza).ToArray()
            Assert.Equal(tutti.Min(), fmin)
            Assert.Equal(tutti.Max(), fmax)
            Assert.InRange(fmin, 0.5, 3.0)
        Next
        ' With friction Bishop's factor is not below Fellenius' on the critical circle.
        Dim ifel As Integer, ffel As Double
        an.FsMinMax(Geo.MCalPendioEquLimite.Fellenius, ifel, ffel, imax, fmax)
        Assert.True(an(ifel)(Geo.MCalPendioEquLimite.BishopSemplificato).FattoreDiSicurezza >= ffel)
    End Sub

    <Fact>
    Public Sub UndrainedCircleMatchesTheHandCalculation()
        ' phi = 0: FS = c R² theta / (gamma * first moment of the sliding mass about the centre),
        ' mass = circular segment (theta = 90°) plus the triangle crest-cut-toe.
        Dim aseg As Double = R * R / 2 * (Math.PI / 2 - 1)
        Dim dseg As Double = 4 * R * Math.Sin(Math.PI / 4) ^ 3 / (3 * (Math.PI / 2 - 1))
        Dim mom As Double = 0.002 * (aseg * dseg * 1000 / Math.Sqrt(1000 ^ 2 + 2000 ^ 2) + 500000 * 500)
        Dim atteso As Double = 0.5 * R * R * Math.PI / 2 / mom
        Dim p As GeoStabilitaPendioStrisce = Pendio(0, 0.5)
        p.SuperficiScivolamento.SuperficiLibere.AggiungiSupCircolare(New G2dPunto(-500, 500), R)
        Dim fel As Double = Fs(p, Geo.MCalPendioEquLimite.Fellenius)
        Assert.Equal(atteso, fel, 3)
        ' Without friction Bishop's method reduces to Fellenius'.
        Assert.Equal(fel, Fs(p, Geo.MCalPendioEquLimite.BishopSemplificato), 6)

        ' A horizontal pull of 100 outwards at the crest, 500 below the centre,
        ' adds 100 * 500 / R to the driving force; the resistance c R theta is unchanged.
        p.AggiungiCaricoConcentrato(New G2dPunto(500, 0), New G2dVettore(-100, 0))
        Dim res As Double = 0.5 * R * Math.PI / 2
        Dim conH As Double = res / (res / fel + 100.0 * 500 / R)
        Assert.Equal(conH, Fs(p, Geo.MCalPendioEquLimite.Fellenius), 4)
        Assert.Equal(conH, Fs(p, Geo.MCalPendioEquLimite.BishopSemplificato), 4)

        ' Earthquake kh = 0.1 outwards: kh W (yc - yG) / R more driving force, with the centroids
        ' of the segment (on the bisector, dseg from the centre) and of the triangle.
        Dim sis As GeoStabilitaPendioStrisce = Pendio(0, 0.5)
        sis.SuperficiScivolamento.SuperficiLibere.AggiungiSupCircolare(New G2dPunto(-500, 500), R)
        sis.Azioni = New GeoStabilitaPendioStrisce.DatiAzioni(True, 0.1, 0)
        Dim ms As Double = 0.1 * 0.002 * (aseg * dseg * 2000 / Math.Sqrt(1000 ^ 2 + 2000 ^ 2) + 500000 * (500 + 1000 / 3.0))
        Assert.Equal(res / (res / fel + ms / R), Fs(sis, Geo.MCalPendioEquLimite.Fellenius), 3)

        ' A load of 0.5 per unit length on the crest from 0 to 1000, added empty and then given
        ' its ends and forces: q (x - xc) over the crest drives 0.5 * 1e6; with the earthquake its
        ' horizontal part kh q 1000 acts at the ground, 500 below the centre, on the slices that
        ' also carry the soil's own seismic force.
        Dim car As GeoStabilitaPendioStrisce = Pendio(0, 0.5)
        car.SuperficiScivolamento.SuperficiLibere.AggiungiSupCircolare(New G2dPunto(-500, 500), R)
        car.InserisciCaricoDistribuito(0)
        With car.CaricoDistribuito(0)
            .Punto0 = New G2dPunto(0, 0)
            .Forza0 = New G2dVettore(0, -0.5)
            .Punto1 = New G2dPunto(1000, 0)
            .Forza1 = New G2dVettore(0, -0.5)
        End With
        Assert.Equal(res / (res / fel + 0.5 * 1000000.0 / R), Fs(car, Geo.MCalPendioEquLimite.Fellenius), 3)
        car.Azioni = New GeoStabilitaPendioStrisce.DatiAzioni(True, 0.1, 0)
        Assert.Equal(res / (res / fel + (0.5 * 1000000.0 + ms + 0.1 * 0.5 * 1000 * 500) / R), Fs(car, Geo.MCalPendioEquLimite.Fellenius), 3)
    End Sub

    Private Shared Function Poligono(ParamArray xy() As Double) As G2dPoligono
        Dim pol As New G2dPoligono()
        For i As Integer = 0 To xy.Length - 1 Step 2
            pol.Aggiungi(New G2dPunto(xy(i), xy(i + 1)))
        Next
        Return pol
    End Function

    ''' <summary>The cut of Pendio made of the given layers, all undrained (c 0.5) and as heavy wet as dry.</summary>
    Private Shared Function PendioStrati(ParamArray strati() As G2dPoligono) As GeoStabilitaPendioStrisce
        Dim p As New GeoStabilitaPendioStrisce()
        For Each s As G2dPoligono In strati
            p.AggiungiStrato(New GeoStabilitaPendioStrisce.DatiStrato(s, 0, 0.5, 0.002, 0.002))
        Next
        p.ProfonditaCalcolo = 1
        p.SuperficiScivolamento.SuperficiLibere.AggiungiSupCircolare(New G2dPunto(-500, 500), R)
        p.Azioni = New GeoStabilitaPendioStrisce.DatiAzioni(True, 0.1, 0)
        Return p
    End Function

    <Fact>
    Public Sub WaterInsideAnUndrainedSlopeOfEqualWetAndDryWeight()
        ' With phi = 0 and gamma wet = gamma dry, layers and water tables that stay inside the soil
        ' leave the factor of the circle of UndrainedCircleMatchesTheHandCalculation, here with the
        ' earthquake kh = 0.1, as by hand; each water table cuts the slices of the layers in its own way.
        Dim aseg As Double = R * R / 2 * (Math.PI / 2 - 1)
        Dim dseg As Double = 4 * R * Math.Sin(Math.PI / 4) ^ 3 / (3 * (Math.PI / 2 - 1))
        Dim mom As Double = 0.002 * (aseg * dseg * 1000 / Math.Sqrt(1000 ^ 2 + 2000 ^ 2) + 500000 * 500)
        Dim ms As Double = 0.1 * 0.002 * (aseg * dseg * 2000 / Math.Sqrt(1000 ^ 2 + 2000 ^ 2) + 500000 * (500 + 1000 / 3.0))
        Dim res As Double = 0.5 * R * Math.PI / 2
        Dim atteso As Double = res / ((mom + ms) / R)
        ' Below, the soil under the line from the toe to (1000, 0); above it a wedge, whole or cut at
        ' x = 0. The water tables end on the crest wedge's right corner, (1000, 0), and cross its
        ' left side, x = 0 from -500 to 0: bottom only, top only, or both.
        Dim sotto As G2dPoligono = Poligono(3000, 0, 1000, 0, -1000, -1000, -4000, -1000, -4000, -3000, 3000, -3000)
        Dim cuneo As G2dPoligono = Poligono(1000, 0, 0, 0, -1000, -1000)
        Dim falde As G2dPoligono() = {
            Poligono(0, -250, 1000, 0, 0, 0),
            Poligono(0, -3000, 1000, -3000, 1000, 0, 0, -250)}
        For Each f As G2dPoligono In falde
            Dim p As GeoStabilitaPendioStrisce = PendioStrati(sotto.Clone(), cuneo.Clone())
            p.AggiungiFalda(New GeoStabilitaPendioStrisce.DatiFalda(f, True, 0.001))
            Assert.Equal(atteso, Fs(p, Geo.MCalPendioEquLimite.Fellenius), 3)
        Next
        Dim cresta As GeoStabilitaPendioStrisce = PendioStrati(sotto, Poligono(0, 0, -1000, -1000, 0, -500), Poligono(1000, 0, 0, 0, 0, -500))
        cresta.AggiungiFalda(New GeoStabilitaPendioStrisce.DatiFalda(Poligono(0, -400, 1000, 0, 0, -100), True, 0.001))
        Assert.Equal(atteso, Fs(cresta, Geo.MCalPendioEquLimite.Fellenius), 3)

        ' A closed cavity 700 x 50 between two layers, under water, weighs as a layer of the
        ' water's unit weight in its place.
        Dim sopra As G2dPoligono = Poligono(3000, 0, 0, 0, -400, -400, 3000, -400)
        Dim forato As G2dPoligono = Poligono(3000, -400, 500, -400, 500, -450, -200, -450, -200, -400, -400, -400, -1000, -1000, -4000, -1000, -4000, -3000, 3000, -3000)
        Dim falda As G2dPoligono = Poligono(-300, -1000, 600, -1000, 600, -300, -300, -300)
        Dim vuoto As GeoStabilitaPendioStrisce = PendioStrati(sopra.Clone(), forato.Clone())
        vuoto.AggiungiFalda(New GeoStabilitaPendioStrisce.DatiFalda(falda.Clone(), True, 0.001))
        Dim pieno As GeoStabilitaPendioStrisce = PendioStrati(sopra, forato)
        pieno.AggiungiStrato(New GeoStabilitaPendioStrisce.DatiStrato(Poligono(-200, -450, 500, -450, 500, -400, -200, -400), 0, 0.5, 0.001, 0.001))
        pieno.AggiungiFalda(New GeoStabilitaPendioStrisce.DatiFalda(falda, True, 0.001))
        Assert.Equal(Fs(pieno, Geo.MCalPendioEquLimite.Fellenius), Fs(vuoto, Geo.MCalPendioEquLimite.Fellenius), 6)
    End Sub

    <Fact>
    Public Sub SeismicInertiaOfTheWaterTakesTheWaterFactor()
        ' The undrained cut all under water, Gd 0.001 and Gt 0.002: the water part's inertia takes
        ' the water factor. Water factor 0 with kh 0.2 and water factor 1 with kh 0.1 both move
        ' 0.0002 per unit area, so the factors agree.
        Dim f = Function(cw As Double, kh As Double) As Double
                    Dim p As GeoStabilitaPendioStrisce = Pendio(0, 0.5)
                    p(0).Gd = 0.001
                    p.SuperficiScivolamento.SuperficiLibere.AggiungiSupCircolare(New G2dPunto(-500, 500), R)
                    p.AggiungiFalda(New GeoStabilitaPendioStrisce.DatiFalda(Poligono(3000, 0, 0, 0, -1000, -1000, -4000, -1000, -4000, -3000, 3000, -3000), True, 0.001))
                    p.Azioni = New GeoStabilitaPendioStrisce.DatiAzioni(True, kh, 0) With {.CoefficienteFaldaSismico = cw}
                    Return Fs(p, Geo.MCalPendioEquLimite.Fellenius)
                End Function
        Assert.Equal(f(1, 0.1), f(0, 0.2), 6)
    End Sub

End Class
