Imports Xunit
Imports MideVan

''' <summary>Rockfall (007): trajectories on a slope surface and their barriers. Units cm, s (g = 980.665).</summary>
Public Class GeoMassiTests

    Private Const G As Double = 980.665

    ''' <summary>A flat 100 x 100 m surface of one soil: Rt 0.85, Rn 0.35, friction angle 30°.</summary>
    Private Shared Function Versante() As GeoCadutaMassi3D
        Dim v As New GeoCadutaMassi3D()
        v.AggiungiTerreno(New GeoCadutaMassi2D.DatiTerreno("roccia", 0.85, 0, 0.35, 0, 0, 30, 0))
        Dim p As New GeoCadutaMassi3D.DatiProfilo()
        p.AssegnaDati({New G3dPunto(0, 0, 0), New G3dPunto(10000, 0, 0), New G3dPunto(10000, 10000, 0), New G3dPunto(0, 10000, 0)},
                      {0, 1, 2, 0, 2, 3}, {0, 0}, New List(Of GeoCadutaMassi3D.DatiProssimita)(), New List(Of GeoCadutaMassi3D.DatiIsolinea)())
        p.CalcolaAdiacenzePerIndici()
        v.Profilo = p
        Return v
    End Function

    ''' <summary>One block thrown at 500 cm/s along x from 10 m above (x0, 5000).</summary>
    Private Shared Sub Distacco(v As GeoCadutaMassi3D, x0 As Double)
        Dim d As New GeoCadutaMassi3D.DatiPuntoDisgaggio With {.Punto0 = New G3dPunto(x0, 5000, 1000), .Punto1 = New G3dPunto(x0, 5000, 1000)}
        d.Masso.Velocita = New G3dVettore(500, 0, 0)
        v.AggiungiPuntoDisgaggio(d)
    End Sub

    ''' <summary>2-D: a flat 100 m profile of the same soil, with one block from p at speed v.</summary>
    Private Shared Function Piano2D(p As G2dPunto, v As G2dVettore) As GeoCadutaMassi2D
        Dim c As New GeoCadutaMassi2D()
        c.AggiungiTerreno(New GeoCadutaMassi2D.DatiTerreno("roccia", 0.85, 0, 0.35, 0, 0, 30, 0))
        c.Profilo.AggiungiVertice(New G2dPunto(0, 0), 0)
        c.Profilo.AggiungiVertice(New G2dPunto(10000, 0), 0)
        Dim d As New GeoCadutaMassi2D.DatiPuntoDisgaggio With {.Punto0 = p, .Punto1 = p}
        d.Masso.Velocita = v
        c.AggiungiPuntoDisgaggio(d)
        Return c
    End Function

    Private Shared Function Barriera(x As Double) As GeoCadutaMassi3D.DatiBarriera
        Dim b As New GeoCadutaMassi3D.DatiBarriera()
        Dim pl As New G3dPolilinea()
        pl.Aggiungi(New G3dPunto(x, 4000, 0))
        pl.Aggiungi(New G3dPunto(x, 6000, 0))
        b.ProfiloInf = pl
        b.AltezzaNominale = 1000
        Return b
    End Function

    <Fact>
    Public Sub TrajectoryOfABlockAndTheBarrierItCrosses()
        Dim v As GeoCadutaMassi3D = Versante()
        Distacco(v, 1000)
        v.AggiungiBarriera(Barriera(1300))
        Dim an As GeoCadutaMassi3D.DatiAnalisi = v.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr As GeoCadutaMassi3D.DatiTraiettoria = an.DatiTraiettorie(0)
        Dim e0 As Double = tr(0).EnergiaTr0
        ' Free flight: the barrier 3 m on is met at t = 0.6 s, z = h - g t²/2.
        Dim eb As GeoCadutaMassi3D.DatiEvento = tr(1)
        Assert.Equal(GeoCadutaMassi3D.TipoEvento.Barriera, eb.Tipo)
        Assert.Equal(0.6, eb.Tempo, 9)
        Assert.Equal(1000 - G * 0.36 / 2, eb.Punto.z, 6)
        Assert.Equal(-G * 0.6, eb.Velocita0.w, 6)
        ' Ground reached at t = sqrt(2h/g), x = x0 + v0 t, with E/E0 = (v0² + 2gh)/v0².
        Dim ei As GeoCadutaMassi3D.DatiEvento = tr(2)
        Dim t1 As Double = Math.Sqrt(2000 / G)
        Assert.Equal(t1, ei.Tempo, 9)
        Assert.Equal(1000 + 500 * t1, ei.Punto.x, 6)
        Assert.Equal((500.0 ^ 2 + 2 * G * 1000) / 500 ^ 2, ei.EnergiaTr0 / e0, 6)
        ' Bounce: normal speed times Rn, tangential times Rt; the next landing 2 vn'/g later.
        Assert.Equal(0.35 * G * t1, ei.Velocita1.w, 6)
        Assert.Equal(0.85 * 500, ei.Velocita1.u, 6)
        Assert.Equal(t1 + 2 * 0.35 * G * t1 / G, tr(3).Tempo, 6)
        ' Last the block slides to a stop: deceleration g tan 30°.
        Dim n As Integer = tr.NumeroEventi
        Dim es As GeoCadutaMassi3D.DatiEvento = tr(n - 2)
        Dim a As Double = G * Math.Tan(Math.PI / 6)
        Assert.Equal(es.Velocita1.u / a, tr(n - 1).Tempo - es.Tempo, 6)
        Assert.Equal(es.Velocita1.u ^ 2 / (2 * a), tr(n - 1).Punto.x - es.Punto.x, 6)
        Assert.Equal(GeoCadutaMassi3D.TipoArresto.VelocitaMin, tr.Arresto)

        ' The barrier sees the one block at its flight height and speed.
        Assert.True(an.CalcolaBarriere(New ErrAscoltaElenco()))
        Dim db As GeoCadutaMassi3D.DatiAnalisiBarriere = an.DatiBarriere
        Assert.Equal(1, db(0))
        Assert.Equal(eb.Punto.z, db.MaxHim(0), 6)
        Assert.Equal(Math.Sqrt(500 ^ 2 + (G * 0.6) ^ 2), db.MaxVtr(0), 6)
        Assert.Equal(eb.EnergiaTr0, db.MaxEcin(0), 6)

        ' The barrier's report: sample size, then minimum and maximum impact height and speed (cm, cm/s).
        Dim rel As New RelEInsElementi()
        GeoCadutaMassi3DRelazione.RelazioneStatisticaBarriera(New GeoCadutaMassi3DRelazione.OpzRelazione(rel), an, 0)
        Dim tab As RelETabella = DirectCast(rel(0), RelETabella)
        Assert.Equal("Analisi statistica - Numerosità campione = 1", Testo(tab.Cella(0, 0)))
        Assert.Equal("Minimo", Testo(tab.Cella(2, 0)))
        Assert.Equal("Massimo", Testo(tab.Cella(3, 0)))
        Assert.StartsWith("823", Testo(tab.Cella(2, 1)))
        Assert.StartsWith("772", Testo(tab.Cella(2, 2)))
        Assert.Equal(Testo(tab.Cella(2, 1)), Testo(tab.Cella(3, 1)))
    End Sub

    Friend Shared Function Testo(c As RelTabCella) As String
        Return String.Concat(Enumerable.Range(0, c.NumeroInlinea).Select(Function(i) TryCast(c.Leggi(i), RelTesto)).Where(Function(t) t IsNot Nothing).Select(Function(t) t.Stringa))
    End Function

    <Fact>
    Public Sub BlocksLeavingTheSurfaceOrPassingOverABarrier()
        ' Released near the edge, the block lands past the surface: stopped out of bounds and,
        ' by default, left out of the barrier statistics.
        Dim v As GeoCadutaMassi3D = Versante()
        Distacco(v, 9500)
        v.AggiungiBarriera(Barriera(9800))
        Dim an As GeoCadutaMassi3D.DatiAnalisi = v.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Assert.Equal(GeoCadutaMassi3D.TipoArresto.OltreLimiti, an.DatiTraiettorie(0).Arresto)
        Assert.True(v.OpzioniDiCalcolo.DisattivaTrPerLimiti)
        Assert.True(an.DatiTraiettorie(0).Disattiva)
        Assert.True(an.CalcolaBarriere(New ErrAscoltaElenco()))
        Assert.Equal(0, an.DatiBarriere(0))

        ' A barrier lower than the flight (5 m against 8.2 m) is flown over.
        v = Versante()
        Distacco(v, 1000)
        Dim b As GeoCadutaMassi3D.DatiBarriera = Barriera(1300)
        b.AltezzaNominale = 500
        v.AggiungiBarriera(b)
        an = v.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr As GeoCadutaMassi3D.DatiTraiettoria = an.DatiTraiettorie(0)
        Assert.DoesNotContain(GeoCadutaMassi3D.TipoEvento.Barriera, Enumerable.Range(0, tr.NumeroEventi).Select(Function(i) tr(i).Tipo))
        Assert.True(an.CalcolaBarriere(New ErrAscoltaElenco()))
        Assert.Equal(0, an.DatiBarriere(0))
    End Sub

    ''' <summary>
    ''' Two soil strips, x below and above 20 m (triangles 0-1 and 2-3); the block of the first test,
    ''' 1 m across at 2600 kg/m³ (density per cm³), lands on the first strip and stops on the second.
    ''' </summary>
    <Fact>
    Public Sub SectionsMapsReleasePointAndImpactsOfOneBlock()
        Dim v As New GeoCadutaMassi3D()
        v.AggiungiTerreno(New GeoCadutaMassi2D.DatiTerreno("roccia", 0.85, 0, 0.35, 0, 0, 30, 0))
        v.AggiungiTerreno(New GeoCadutaMassi2D.DatiTerreno("detrito", 0.85, 0, 0.35, 0, 0, 30, 0))
        Dim p As New GeoCadutaMassi3D.DatiProfilo()
        p.AssegnaDati({New G3dPunto(0, 0, 0), New G3dPunto(2000, 0, 0), New G3dPunto(2000, 10000, 0), New G3dPunto(0, 10000, 0), New G3dPunto(10000, 0, 0), New G3dPunto(10000, 10000, 0)},
                      {0, 1, 2, 0, 2, 3, 1, 4, 5, 1, 5, 2}, {0, 0, 1, 1}, New List(Of GeoCadutaMassi3D.DatiProssimita)(), New List(Of GeoCadutaMassi3D.DatiIsolinea)())
        p.CalcolaAdiacenzePerIndici()
        v.Profilo = p
        Distacco(v, 1000)
        v.PuntoDisgaggio(0).Masso.Diametro = 100
        v.PuntoDisgaggio(0).Masso.Densita = 0.0026
        v.OpzioniDiCalcolo.CampionamentoNome = {"s1"}
        v.OpzioniDiCalcolo.CampionamentoPuntoPiani = {New G3dPunto(1150, 0, 0)}
        v.OpzioniDiCalcolo.CampionamentoVersorePiani = {New G3dVettore(1, 0, 0)}
        Dim an As GeoCadutaMassi3D.DatiAnalisi = v.CalcolaCadutaMassi(New ErrAscoltaElenco())

        ' Section: the plane x = 11.5 m is crossed in flight at t = 0.3 s.
        Assert.True(an.CalcolaSezioni(New ErrAscoltaElenco()))
        Dim sz As GeoCadutaMassi3D.DatiSezione = an.DatiSezioni(0)
        Assert.Equal(1, sz.NumTr)
        Assert.Equal(1000 - G * 0.09 / 2, sz.MaxHpr, 6)
        Assert.Equal(Math.Sqrt(500 ^ 2 + (G * 0.3) ^ 2), sz.MaxVtr, 6)

        ' Maps: the landing hits triangle 0 at vi and leaves at ve (Rt, Rn); the block stops on triangle 3.
        Assert.True(an.CalcolaTriangoli(New ErrAscoltaElenco()))
        Dim t1 As Double = Math.Sqrt(2000 / G)
        Dim vi As Double = Math.Sqrt(500 ^ 2 + (G * t1) ^ 2)
        Dim ve As Double = Math.Sqrt((0.85 * 500) ^ 2 + (0.35 * G * t1) ^ 2)
        Dim dt As GeoCadutaMassi3D.DatiAnalisiTriangoli = an.DatiTriangoli
        Assert.Equal({1, 0, 0, 1}, Enumerable.Range(0, 4).Select(Function(i) dt(i).NumCo))
        Assert.Equal({0, 0, 0, 1}, Enumerable.Range(0, 4).Select(Function(i) dt(i).NumFe))
        Assert.Equal(vi, dt(0).CoMaxVtr, 6)
        Assert.Equal(vi, dt.ProMaxVtr, 6)
        ' The soil group takes the lower (exit) speed of its one impact as V95.
        Assert.Equal(ve, dt.GruppoTerreno(0).CoStatVel95, 6)

        ' Release point: the run-out is the plan distance to the last event.
        Dim tr As GeoCadutaMassi3D.DatiTraiettoria = an.DatiTraiettorie(0)
        Dim dp As GeoCadutaMassi3D.DatiAnalisiPuntiDisgaggio = an.DatiPuntiDisgaggio
        Assert.Equal(1, dp(0))
        Assert.Equal(tr(tr.NumeroEventi - 1).Punto.x - 1000, dp.Distanza(0, 0), 6)
        Assert.Equal(dp.Distanza(0, 0), dp.DistanzaMax(0), 9)

        ' Impact on soil 0, Berezan (normal impact, unit partial factors, gamma 12):
        ' z = bz gamma M v / (1000 d²) m with bz = (2.8 d^(1/3) - 1.3 d^(1/2)) (0.5 + 0.4) = 1.35 for d = 1 m, v in km/s.
        Dim rel As New RelEInsElementi()
        GeoCadutaMassi3DRelazione.RelazioneVerificaImpatti(New GeoCadutaMassi3DRelazione.OpzRelazione(rel), an, 0, New GeoCadutaMassi3D.FsImpatti(),
                                                           Nothing, Nothing, New GeoImpattiMassi.DatiBerezanTerreno(), Nothing, Nothing, Nothing)
        Dim m As Double = 0.0026 * Math.PI / 6 * 100 ^ 3
        Dim z As Double = 1.35 * 12 * m * (ve / 100000) / 1000 * 100
        Dim tab As RelETabella = DirectCast(rel(2), RelETabella)
        Assert.Equal("Approfondimento [cm]", Testo(tab.Cella(7, 0)))
        Assert.Equal(z.ToString("0.00", Globalization.CultureInfo.InvariantCulture), Testo(tab.Cella(7, 2)))
    End Sub

    ''' <summary>
    ''' 2-D: the same throw over a flat profile towards an anelastic barrier 3 m on, as a caller
    ''' builds it and hands the analysis to the CtrMas2* controls.
    ''' </summary>
    <Fact>
    Public Sub TwoDimensionalTrajectorySectionsAndBarrier()
        Dim c As GeoCadutaMassi2D = Piano2D(New G2dPunto(1000, 1000), New G2dVettore(500, 0))
        c.AggiungiBarriera(New GeoCadutaMassi2D.DatiBarriera("b", New G2dPunto(1300, 0), New G2dPunto(1300, 1000), GeoCadutaMassi2D.TipoBarriera.Anelastica, -1))
        Dim an As GeoCadutaMassi2D.DatiAnalisi = c.CalcolaCadutaMassi(New ErrAscoltaElenco())

        ' Free flight to the barrier at t = 0.6 s, where the anelastic barrier stops the block.
        Dim tr As GeoCadutaMassi2D.DatiTraiettoria = an.DatiTraiettorie(0)
        Assert.Equal(2, tr.NumeroEventi)
        Dim eb As GeoCadutaMassi2D.DatiEvento = tr(1)
        Assert.Equal(GeoCadutaMassi2D.TipoEvento.Barriera, eb.Tipo)
        Assert.Equal(0.6, eb.Tempo, 9)
        Assert.Equal(1000 - G * 0.36 / 2, eb.Punto.y, 6)
        Assert.Equal(-G * 0.6, eb.Velocita0.v, 6)
        Assert.Equal(0.0, eb.Velocita1.Modulo, 9)
        Assert.Equal((500.0 ^ 2 + (G * 0.6) ^ 2) / 500 ^ 2, eb.EnergiaTr0 / tr(0).EnergiaTr0, 6)

        Assert.True(an.CalcolaBarriere(New ErrAscoltaElenco()))
        Assert.Equal(1, an.DatiBarriere(0))
        Assert.Equal(eb.Punto.y, an.DatiBarriere.MaxHim(0), 6)
        Assert.Equal(Math.Sqrt(500 ^ 2 + (G * 0.6) ^ 2), an.DatiBarriere.MaxVtr(0), 6)
        Dim rel As New RelEInsElementi()
        GeoCadutaMassi2DRelazione.RelazioneStatisticaBarriera(New GeoCadutaMassi2DRelazione.OpzRelazione(rel), an, 0)
        Dim tab As RelETabella = DirectCast(rel(0), RelETabella)
        Assert.Equal("Analisi statistica - Numerosità campione = 1", Testo(tab.Cella(0, 0)))
        Assert.StartsWith("823", Testo(tab.Cella(2, 1)))
        Assert.StartsWith("772", Testo(tab.Cella(3, 2)))

        ' Sections: every abscissa from the release to the barrier is crossed once, at the flight
        ' height and speed of t = (x - 10 m) / v0; none beyond.
        Assert.True(an.CalcolaSezioni(New ErrAscoltaElenco()))
        Dim ds As GeoCadutaMassi2D.DatiAnalisiSezioni = an.DatiSezioni
        Dim passate As Integer = 0
        For j As Integer = 0 To ds.NumeroSezioni - 1
            Dim s As GeoCadutaMassi2D.DatiSezione = ds(j)
            If s.X < 1000 OrElse s.X > 1300 Then
                Assert.Equal(0, s.NumTr)
                Continue For
            End If
            Dim t As Double = (s.X - 1000) / 500
            Assert.Equal(1, s.NumTr)
            Assert.Equal(1000 - G * t * t / 2, s.MaxHpr, 6)
            Assert.Equal(Math.Sqrt(500 ^ 2 + (G * t) ^ 2), s.MaxVtr, 6)
            passate += 1
        Next
        Assert.True(passate > 20)
    End Sub


    ''' <summary>
    ''' A section through a landing point that is not the last event: the landing is one passage,
    ''' sampled once, in 2-D (sections at the event abscissae) and in 3-D (plane through the landing).
    ''' </summary>
    <Fact>
    Public Sub ASectionThroughALandingSamplesItOnce()
        Dim c As GeoCadutaMassi2D = Piano2D(New G2dPunto(1000, 1000), New G2dVettore(500, 0))
        c.OpzioniDiCalcolo.CampionamentoIncludiEventi = True
        Dim an As GeoCadutaMassi2D.DatiAnalisi = c.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr As GeoCadutaMassi2D.DatiTraiettoria = an.DatiTraiettorie(0)
        Assert.True(tr.NumeroEventi > 2)
        Assert.Equal(GeoCadutaMassi2D.TipoEvento.Profilo, tr(1).Tipo)
        Assert.True(an.CalcolaSezioni(New ErrAscoltaElenco()))
        Dim ds As GeoCadutaMassi2D.DatiAnalisiSezioni = an.DatiSezioni
        Dim s As GeoCadutaMassi2D.DatiSezione = Enumerable.Range(0, ds.NumeroSezioni).Select(Function(j) ds(j)).Single(Function(x) x.X = tr(1).Punto.x)
        Assert.Equal(1, s.NumTr)
        Assert.Equal(1, s.StatVel.Numerosita)
        Assert.Equal(tr(1).Velocita0.Modulo, s.StatVel.IndiciPosizione.MediaAritmetica, 6)

        Dim v As GeoCadutaMassi3D = Versante()
        Distacco(v, 1000)
        Dim an3 As GeoCadutaMassi3D.DatiAnalisi = v.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr3 As GeoCadutaMassi3D.DatiTraiettoria = an3.DatiTraiettorie(0)
        Assert.True(tr3.NumeroEventi > 2)
        Assert.Equal(GeoCadutaMassi3D.TipoEvento.Profilo, tr3(1).Tipo)
        v.OpzioniDiCalcolo.CampionamentoNome = {"s1"}
        v.OpzioniDiCalcolo.CampionamentoPuntoPiani = {tr3(1).Punto}
        v.OpzioniDiCalcolo.CampionamentoVersorePiani = {New G3dVettore(1, 0, 0)}
        Assert.True(an3.CalcolaSezioni(New ErrAscoltaElenco()))
        Dim sz As GeoCadutaMassi3D.DatiSezione = an3.DatiSezioni(0)
        Assert.Equal(1, sz.NumTr)
        Assert.Equal(1, sz.StatVel.Numerosita)
        Assert.Equal(tr3(1).Velocita0.Modulo, sz.StatVel.IndiciPosizione.MediaAritmetica, 6)
    End Sub

    ''' <summary>
    ''' 3-D: a section halfway along the final slide samples the block at its speed there,
    ''' v² = u1² - 2 g tan 30° d (u1 its speed along the ground as the slide starts).
    ''' </summary>
    <Fact>
    Public Sub ASectionAcrossTheFinalSlide()
        Dim v As GeoCadutaMassi3D = Versante()
        Distacco(v, 1000)
        Dim an As GeoCadutaMassi3D.DatiAnalisi = v.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr As GeoCadutaMassi3D.DatiTraiettoria = an.DatiTraiettorie(0)
        Dim es As GeoCadutaMassi3D.DatiEvento = tr(tr.NumeroEventi - 2)
        Assert.Equal(GeoCadutaMassi3D.TipoMoto.Scivolamento, es.Moto1)
        Dim d As Double = (tr(tr.NumeroEventi - 1).Punto.x - es.Punto.x) / 2
        v.OpzioniDiCalcolo.CampionamentoNome = {"s1"}
        v.OpzioniDiCalcolo.CampionamentoPuntoPiani = {New G3dPunto(es.Punto.x + d, 0, 0)}
        v.OpzioniDiCalcolo.CampionamentoVersorePiani = {New G3dVettore(1, 0, 0)}
        Assert.True(an.CalcolaSezioni(New ErrAscoltaElenco()))
        Dim sz As GeoCadutaMassi3D.DatiSezione = an.DatiSezioni(0)
        Assert.Equal(1, sz.NumTr)
        Assert.Equal(Math.Sqrt(es.Velocita1.u ^ 2 - 2 * G * Math.Tan(Math.PI / 6) * d), sz.MaxVtr, 6)
    End Sub

    ''' <summary>
    ''' 2-D: a block dropped at rest on a 45° soil barrier slides down it and reaches the ground at
    ''' the barrier foot, on profile segment 0, then slides to a stop on the ground.
    ''' </summary>
    <Fact>
    Public Sub BlockSlidingOffABarrierOntoTheFirstSegment()
        Dim c As GeoCadutaMassi2D = Piano2D(New G2dPunto(1500, 600), New G2dVettore(0, 0))
        c.AggiungiBarriera(New GeoCadutaMassi2D.DatiBarriera("b", New G2dPunto(2000, 0), New G2dPunto(1000, 1000), GeoCadutaMassi2D.TipoBarriera.Terreno, 0))
        Dim an As GeoCadutaMassi2D.DatiAnalisi = c.CalcolaCadutaMassi(New ErrAscoltaElenco())
        Dim tr As GeoCadutaMassi2D.DatiTraiettoria = an.DatiTraiettorie(0)
        Dim k As Integer = Enumerable.Range(0, tr.NumeroEventi).First(Function(i) tr(i).Tipo = GeoCadutaMassi2D.TipoEvento.Barriera AndAlso tr(i).Moto1 = GeoCadutaMassi2D.TipoMoto.Scivolamento)
        ' Down the barrier from speed vt along it, with acceleration a = g (sin 45° - cos 45° tan 30°).
        Dim a As Double = G * Math.Sqrt(0.5) * (1 - Math.Tan(Math.PI / 6))
        Dim s As Double = (2000 - tr(k).Punto.x) * Math.Sqrt(2)
        Dim vt As Double = (tr(k).Velocita1.u - tr(k).Velocita1.v) * Math.Sqrt(0.5)
        Dim ep As GeoCadutaMassi2D.DatiEvento = tr(k + 1)
        Assert.Equal(GeoCadutaMassi2D.TipoEvento.Profilo, ep.Tipo)
        Assert.Equal(0, ep.Indice)
        Assert.Equal(2000, ep.Punto.x, 6)
        Assert.Equal(0, ep.Punto.y, 6)
        Assert.Equal(Math.Sqrt(vt ^ 2 + 2 * a * s), ep.Velocita0.Modulo, 6)
        Assert.Equal(GeoCadutaMassi2D.TipoArresto.VelocitaMin, tr.Arresto)
    End Sub

End Class
