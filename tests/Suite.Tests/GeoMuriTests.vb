Imports Xunit
Imports MideVan

''' <summary>Retaining walls (007): earth thrust by the trial wedge.</summary>
Public Class GeoMuriTests

    Private Shared Function Muro(xs As Double, dmt As Double) As GeoMuroSpintaCuneo
        Dim m As New GeoMuroSpintaCuneo()
        m.ProfiloMuro.Aggiungi(New G2dPunto(0, 500))
        m.ProfiloMuro.Aggiungi(New G2dPunto(0, 0))
        m.ProfiloTerreno.Aggiungi(New G2dPunto(Math.Min(0, xs), 500))
        m.ProfiloTerreno.Aggiungi(New G2dPunto(Math.Max(0, xs), 500))
        m.AggiungiStrato(New GeoMuroSpintaCuneo.DatiStrato(New G2dPunto(0, 500), G2dVettore.VersoreIx, 30, 0, dmt, 0, 30, 0, 0.002, 0.002))
        m.ProfonditaCalcolo = 1
        Return m
    End Function

    Private Shared Function Spinta(m As GeoMuroSpintaCuneo, ts As GeoMuroSpintaCuneo.TipoSpinta) As G2dVettore
        Return m.CalcolaSpintaMinMax(0, ts).Forze.MuroSpinte.ForzaRisultante
    End Function

    <Fact>
    Public Sub ActiveThrustOnAWallMatchesCoulomb()
        ' Vertical back 5 m (cm units), level sand phi 30, gamma 0.002 daN/cm3, wall friction 20, unit depth.
        ' Coulomb: Ka = cos²phi / (cos delta (1 + sqrt(sin(phi+delta) sin phi / cos delta))²), Pa = Ka gamma H² / 2 at delta to the normal.
        Dim fi As Double = Math.PI / 6, de As Double = Math.PI / 9
        Dim ka As Double = Math.Cos(fi) ^ 2 / Math.Cos(de) / (1 + Math.Sqrt(Math.Sin(fi + de) * Math.Sin(fi) / Math.Cos(de))) ^ 2
        Dim pa As Double = 0.5 * ka * 0.002 * 500 ^ 2
        Dim f As G2dVettore = Spinta(Muro(5000, 20), GeoMuroSpintaCuneo.TipoSpinta.Attiva)
        Assert.Equal(pa * Math.Cos(de), f.u, 2)
        Assert.Equal(pa * Math.Sin(de), f.v, 2)
        ' The search over the wedge inclinations keeps the largest: the first trial gives less.
        Dim f0 As G2dVettore = Muro(5000, 20).CalcolaSpinta(0, GeoMuroSpintaCuneo.TipoSpinta.Attiva).Forze.MuroSpinte.ForzaRisultante
        Assert.True(f0.u < f.u)
    End Sub

    <Fact>
    Public Sub ThrustWithSurchargeWaterCohesionAndPassive()
        Const ka As Double = 1.0 / 3.0
        ' Smooth wall: Rankine 0.5 Ka gamma H².
        Assert.Equal(0.5 * ka * 0.002 * 500 ^ 2, Spinta(Muro(5000, 0), GeoMuroSpintaCuneo.TipoSpinta.Attiva).u, 6)
        ' Passive: 0.5 Kp gamma H², Kp = 3.
        Assert.Equal(0.5 * 3 * 0.002 * 500 ^ 2, Spinta(Muro(5000, 0), GeoMuroSpintaCuneo.TipoSpinta.Passiva).u, 6)
        ' A surcharge q on the fill adds q Ka H (the wedge search steps by half a degree).
        Dim m As GeoMuroSpintaCuneo = Muro(5000, 0)
        Assert.Equal(1, m.AggiungiCaricoDistribuito(0, New G2dVettore(0, -0.1), 5000, New G2dVettore(0, -0.1)))
        Assert.Equal(0.5 * ka * 0.002 * 500 ^ 2 + 0.1 * ka * 500, Spinta(m, GeoMuroSpintaCuneo.TipoSpinta.Attiva).u, 1)
        ' A load starting left of the fill is refused.
        Assert.Equal(0, m.AggiungiCaricoDistribuito(-100, New G2dVettore(0, -0.1), 50, New G2dVettore(0, -0.1)))
        ' Water 2 m down: effective weight below it, plus the water's own thrust 0.5 gw hw².
        m = Muro(5000, 0)
        m.Falda = New GeoMuroSpintaCuneo.DatiFalda(True, New G2dPunto(0, 300), 0.001)
        Dim sv As Double = 0.5 * 0.002 * 200 ^ 2 + 0.002 * 200 * 300 + 0.5 * 0.001 * 300 ^ 2
        Assert.Equal(ka * sv + 0.5 * 0.001 * 300 ^ 2, Spinta(m, GeoMuroSpintaCuneo.TipoSpinta.Attiva).u, 6)
        ' Cohesion along the slip plane: 0.5 Ka gamma H² - 2 c H sqrt(Ka).
        m = Muro(5000, 0)
        m(0).Coe = 0.05
        Assert.Equal(0.5 * ka * 0.002 * 500 ^ 2 - 2 * 0.05 * 500 * Math.Sqrt(ka), Spinta(m, GeoMuroSpintaCuneo.TipoSpinta.Attiva).u, 6)
        ' The lateral pressure of a strip load q 1 from 2 to 4 m off a wall 5 m high (face at x = 1 m)
        ' on the wall 2.5 m below it: Terzaghi's 1.27 (q/h) m² n / (m² + n²)² with m the distance
        ' to the face over h, n = 0.5 the depth over h, integrated over m from 0.4 to 0.8.
        Dim n As Double = 0.5
        Dim fm As Func(Of Double, Double) = Function(x) Math.Atan(x / n) / (2 * n) - x / (2 * (x * x + n * n))
        Assert.Equal(1.27 * n * (fm(0.8) - fm(0.4)), Geo.PressMuroCaricoNas(1, 300, 0, 1, 500, 0, 500, 100, -250), 5)
    End Sub

    <Fact>
    Public Sub SeismicInertiaOfTheWaterTakesTheWaterFactor()
        ' Wet soil (Gd 0.001, Gt 0.002, water at the ground), earthquake: the water part's inertia
        ' takes the water factor. Water factor 0 with kh 0.2 and water factor 1 with kh 0.1 both
        ' move 0.0002 per unit area, so the thrusts agree.
        Dim f = Function(cw As Double, kh As Double) As Double
                    Dim m As GeoMuroSpintaCuneo = Muro(5000, 0)
                    m(0).Gd = 0.001
                    m.Falda = New GeoMuroSpintaCuneo.DatiFalda(True, New G2dPunto(0, 500), 0.001)
                    m.Azioni = New GeoMuroSpintaCuneo.DatiAzioni(True, kh, 0) With {.CoefficienteFaldaCuneoSismico = cw, .CoefficienteFaldaMensolaSismico = cw}
                    Return Spinta(m, GeoMuroSpintaCuneo.TipoSpinta.Attiva).u
                End Function
        Assert.Equal(f(1, 0.1), f(0, 0.2), 6)
    End Sub

    <Fact>
    Public Sub PassiveThrustThroughAFillOfTheSameSoil()
        ' A fill behind the wall with the data of the layer (smooth wall) leaves the passive
        ' thrust 0.5 Kp gamma H², Kp = 3: the slip surface in the fill takes -phi as in the layer.
        Dim m As GeoMuroSpintaCuneo = Muro(5000, 0)
        m.Riempimento = New GeoMuroSpintaCuneo.DatiRiempimento(True, 100000, 30, 0, 0, 0, 30, 0, 0.002, 0.002)
        Assert.Equal(0.5 * 3 * 0.002 * 500 ^ 2, Spinta(m, GeoMuroSpintaCuneo.TipoSpinta.Passiva).u, 6)
    End Sub

End Class
