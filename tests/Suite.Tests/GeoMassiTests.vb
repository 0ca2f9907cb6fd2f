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

    Private Shared Function Testo(c As RelTabCella) As String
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

End Class
