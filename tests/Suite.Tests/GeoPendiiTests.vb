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
    End Sub

End Class
