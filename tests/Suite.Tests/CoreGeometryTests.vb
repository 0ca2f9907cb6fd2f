Imports Xunit
Imports MideVan

''' <summary>Plane and space geometry of the core (008 G2d*, G3d*).</summary>
Public Class CoreGeometryTests

    Private Shared Sub Uguale(atteso As G2dPunto, p As G2dPunto)
        Assert.Equal(atteso.x, p.x, 9)
        Assert.Equal(atteso.y, p.y, 9)
    End Sub

    <Fact>
    Public Sub SectionPolygonPropertiesAndPlacement()
        ' A 30 x 50 rectangular section with a corner at (10, 20), entered clockwise as a user may.
        Dim sez As New G2dPoligono({New G2dPunto(10, 20), New G2dPunto(10, 70), New G2dPunto(40, 70), New G2dPunto(40, 20)})
        Assert.False(sez.Antiorario)
        Assert.Equal(1500.0, sez.Area(), 9)
        Assert.Equal(160.0, sez.Perimetro(), 9)
        Uguale(New G2dPunto(25, 45), sez.Baricentro())
        Dim jx, jy, jxy As Double
        sez.MomInerziaCen(jx, jy, jxy)
        Assert.Equal(30.0 * 50 ^ 3 / 12, jx, 6)
        Assert.Equal(50.0 * 30 ^ 3 / 12, jy, 6)
        Assert.Equal(0.0, jxy, 6)
        Dim sx, sy As Double
        sez.MomStatici(G2dPunto.Zero, sx, sy)
        Assert.Equal(1500.0 * 45, sx, 6)
        Assert.Equal(1500.0 * 25, sy, 6)
        Assert.True(sez.Contiene(New G2dPunto(11, 21)))
        Assert.True(sez.Contiene(New G2dPunto(10, 40)))
        Assert.False(sez.Contiene(New G2dPunto(41, 40)))

        ' Turned a quarter about its centroid and moved: area and centroid follow.
        Dim t As New G2dTrasf(Math.PI / 2, 25, 45)
        t.ComponiPrima(New G2dTrasf(100.0, 0.0))
        sez.Trasforma(t)
        Assert.Equal(1500.0, sez.Area(), 6)
        Uguale(New G2dPunto(125, 45), sez.Baricentro())
        Assert.True(sez.Contiene(New G2dPunto(145, 45)))
        Assert.False(sez.Contiene(New G2dPunto(125, 62)))
        sez.Antiorario = True
        Assert.Equal(1500.0, sez.Area(), 6)

        ' The same rectangle as a quadrilateral, clockwise as well: the centroid is where it is.
        Dim qua As New G2dQuadrilatero(New G2dPunto(10, 20), New G2dPunto(10, 70), New G2dPunto(40, 70), New G2dPunto(40, 20))
        Uguale(New G2dPunto(25, 45), qua.Baricentro())
    End Sub

    <Fact>
    Public Sub LineIntersectionCases()
        Dim p As G2dPunto, q As G2dPunto
        ' Lines: incident, parallel, coincident.
        Assert.Equal(1, G2d.IntersecaRette(New G2dPunto(0, 0), New G2dVettore(1, 1), New G2dPunto(4, 0), New G2dVettore(0, 1), p))
        Uguale(New G2dPunto(4, 4), p)
        Assert.Equal(0, G2d.IntersecaRette(New G2dPunto(0, 0), New G2dVettore(1, 1), New G2dPunto(1, 0), New G2dVettore(2, 2), p))
        Assert.Equal(2, G2d.IntersecaRette(New G2dPunto(0, 0), New G2dVettore(1, 1), New G2dPunto(3, 3), New G2dVettore(-1, -1), p))

        ' Segments: crossing, lines crossing beyond an end, touching at an end, within tolerance.
        Assert.Equal(1, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(4, 4), New G2dPunto(0, 4), New G2dPunto(4, 0), p, q))
        Uguale(New G2dPunto(2, 2), p)
        Assert.Equal(0, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(1, 1), New G2dPunto(0, 4), New G2dPunto(4, 0), p, q))
        Assert.Equal(1, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(2, 2), New G2dPunto(2, 2), New G2dPunto(5, 0), p, q))
        Uguale(New G2dPunto(2, 2), p)
        Assert.Equal(0, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(1.99, 1.99), New G2dPunto(0, 4), New G2dPunto(4, 0), p, q))
        Assert.Equal(1, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(1.99, 1.99), New G2dPunto(0, 4), New G2dPunto(4, 0), p, q, 0.05))

        ' Collinear segments: the common part, a single shared end, or none.
        Assert.Equal(2, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(4, 0), New G2dPunto(6, 0), New G2dPunto(2, 0), p, q))
        Uguale(New G2dPunto(2, 0), p)
        Uguale(New G2dPunto(4, 0), q)
        Assert.Equal(1, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(4, 0), New G2dPunto(4, 0), New G2dPunto(6, 0), p, q))
        Uguale(New G2dPunto(4, 0), p)
        Assert.Equal(0, G2d.IntersecaSegmenti(New G2dPunto(0, 0), New G2dPunto(4, 0), New G2dPunto(5, 0), New G2dPunto(6, 0), p, q))

        ' A segment against a line, and a ray that points away.
        Assert.Equal(1, G2d.IntersecaSegmentoRetta(New G2dPunto(0, -1), New G2dPunto(0, 1), New G2dPunto(-5, 0.5), New G2dVettore(1, 0), p))
        Uguale(New G2dPunto(0, 0.5), p)
        Assert.Equal(0, G2d.IntersecaRaggi(New G2dPunto(0, 0), New G2dVettore(-1, 0), New G2dPunto(2, -1), New G2dVettore(0, 1), p))
    End Sub

    <Fact>
    Public Sub ProjectionsDistancesAndArcs()
        Dim s0 As New G2dPunto(0, 0), s1 As New G2dPunto(10, 0), ppr As G2dPunto
        Assert.True(G2d.ProiettaPuntoSuSegmento(s0, s1, New G2dPunto(3, 5), ppr))
        Uguale(New G2dPunto(3, 0), ppr)
        Assert.False(G2d.ProiettaPuntoSuSegmento(s0, s1, New G2dPunto(12, 5), ppr))
        Uguale(New G2dPunto(12, 0), ppr)
        Assert.True(G2d.ProiettaPuntoSuSegmento(s0, s1, New G2dPunto(10.5, 5), ppr, 1.0))
        ' Beyond an end the distance is taken from that end.
        Assert.Equal(5.0, G2d.DistanzaPuntoSegmento(New G2dPunto(13, 4), s0, s1), 12)
        Assert.Equal(4.0, G2d.DistanzaPuntoRetta(New G2dPunto(13, 4), s0, New G2dVettore(s0, s1)), 12)
        Assert.Equal(1, G2d.PosizionePuntoRetta(s0, s1, New G2dPunto(5, 0.1)))
        Assert.Equal(-1, G2d.PosizionePuntoRetta(s0, s1, New G2dPunto(5, -0.1)))
        Assert.Equal(0, G2d.PosizionePuntoRetta(s0, s1, New G2dPunto(5, -0.1), 0.2))
        Uguale(New G2dPunto(3, -5), G2d.PuntoSimmetrico(New G2dPunto(3, 5), s0, New G2dVettore(1, 0)))

        ' Angles run counter-clockwise in [0, 2pi[.
        Assert.Equal(Math.PI / 2, G2d.Angolo(1, 0, 0, 1), 12)
        Assert.Equal(3 * Math.PI / 2, G2d.Angolo(1, 0, 0, -1), 12)
        Uguale(New G2dPunto(1, 2), G2d.PuntoSuArco(New G2dPunto(1, 1), New G2dPunto(2, 1), Math.PI, 0.5))
        Dim c As G2dPunto
        Assert.True(G2d.CentroArco3Pt(New G2dPunto(2, 0), New G2dPunto(0, 2), New G2dPunto(-2, 0), c))
        Uguale(G2dPunto.Zero, c)
        Assert.False(G2d.CentroArco3Pt(New G2dPunto(0, 0), New G2dPunto(1, 1), New G2dPunto(2, 2), c))
        ' On an arc the nearest point is on the circle inside the sweep, else the nearer end.
        Assert.True(G2d.ProiettaPuntoSuArco(G2dPunto.Zero, New G2dPunto(1, 0), New G2dPunto(0, 1), New G2dPunto(3, 3), ppr))
        Uguale(New G2dPunto(Math.Sqrt(0.5), Math.Sqrt(0.5)), ppr)
        Assert.False(G2d.ProiettaPuntoSuArco(G2dPunto.Zero, New G2dPunto(1, 0), New G2dPunto(0, 1), New G2dPunto(3, -1), ppr))
        Uguale(New G2dPunto(1, 0), ppr)
    End Sub

    <Fact>
    Public Sub CirclesArcsAndClipping()
        Dim p, q As G2dPunto
        ' A rounded corner as CalveDex draws it: the centre on the chosen side of the chord, then
        ' points along the arc, the last one on the end.
        Dim c As G2dPunto
        Assert.True(G2d.CentroArco2PtR(New G2dPunto(0, 0), New G2dPunto(6, 0), 5, c))
        Uguale(New G2dPunto(3, 4), c)
        Assert.True(G2d.CentroArco2PtR(New G2dPunto(0, 0), New G2dPunto(6, 0), -5, c))
        Uguale(New G2dPunto(3, -4), c)
        Assert.False(G2d.CentroArco2PtR(New G2dPunto(0, 0), New G2dPunto(12, 0), 5, c))
        ' Steps of at most acos(0.985), about 9.9 degrees: a quarter takes ten, or the most allowed.
        Dim arco() As G2dPunto = G2d.PuntiSuArco(G2dPunto.Zero, New G2dPunto(10, 0), New G2dPunto(0, 10), 0.985, 1000)
        Assert.Equal(11, arco.Length)
        Uguale(New G2dPunto(10, 0), arco(0))
        Uguale(New G2dPunto(0, 10), arco(10))
        Assert.All(arco, Sub(a) Assert.Equal(10.0, G2d.DistanzaPuntoPunto(G2dPunto.Zero, a), 9))
        Uguale(New G2dPunto(10 * Math.Cos(Math.PI / 4), 10 * Math.Sin(Math.PI / 4)), arco(5))
        Assert.Equal(4, G2d.PuntiSuArco(G2dPunto.Zero, New G2dPunto(10, 0), New G2dPunto(0, 10), 0.985, 4).Length)

        ' A segment through, tangent to, and short of a circle of diameter 10.
        Assert.Equal(2, G2d.IntersecaSegmentoCerchio(New G2dPunto(-10, 3), New G2dPunto(10, 3), G2dPunto.Zero, 10, p, q))
        Uguale(New G2dPunto(-4, 3), p)
        Uguale(New G2dPunto(4, 3), q)
        Assert.Equal(1, G2d.IntersecaSegmentoCerchio(New G2dPunto(-10, 5), New G2dPunto(10, 5), G2dPunto.Zero, 10, p, q))
        Uguale(New G2dPunto(0, 5), p)
        Assert.Equal(1, G2d.IntersecaSegmentoCerchio(New G2dPunto(0, 3), New G2dPunto(10, 3), G2dPunto.Zero, 10, p, q))
        Uguale(New G2dPunto(4, 3), p)
        ' Only the crossings on the counter-clockwise arc from (5,0) to (0,5) count.
        Assert.Equal(1, G2d.IntersecaRettaArco(New G2dPunto(-10, 3), New G2dVettore(1, 0), G2dPunto.Zero, New G2dPunto(5, 0), New G2dPunto(0, 5), p, q))
        Uguale(New G2dPunto(4, 3), p)
        Assert.Equal(2, G2d.IntersecaArcoCerchio(G2dPunto.Zero, New G2dPunto(5, 0), New G2dPunto(-5, 0), New G2dPunto(0, 5), 10, p, q))
        Assert.Equal(0, G2d.IntersecaArchi(G2dPunto.Zero, New G2dPunto(5, 0), New G2dPunto(0, 5), New G2dPunto(20, 0), New G2dPunto(25, 0), New G2dPunto(20, 5), p, q))
        ' The start and end angles that a DXF arc takes are measured at the arc's own centre.
        Dim arc As New G2dArco(New G2dPunto(20, 0), New G2dPunto(25, 0), New G2dPunto(20, 5))
        Assert.Equal(0.0, arc.AngoloIniziale, 12)
        Assert.Equal(Math.PI / 2, arc.AngoloFinale, 12)

        ' Clipping to the window (0,0)-(10,10).
        Assert.Equal(2, G2d.TagliaSegmentoRett(New G2dPunto(-5, 5), New G2dPunto(15, 5), G2dPunto.Zero, New G2dPunto(10, 10), p, q))
        Uguale(New G2dPunto(0, 5), p)
        Uguale(New G2dPunto(10, 5), q)
        Assert.Equal(0, G2d.TagliaSegmentoRett(New G2dPunto(-5, 15), New G2dPunto(15, 15), G2dPunto.Zero, New G2dPunto(10, 10), p, q))
        Assert.Equal(2, G2d.TagliaRettaRett(New G2dPunto(5, 5), New G2dVettore(1, 1), G2dPunto.Zero, New G2dPunto(10, 10), p, q, False))
        Uguale(G2dPunto.Zero, p)
        Assert.Equal(2, G2d.TagliaRettaRett(New G2dPunto(5, 5), New G2dVettore(1, 1), G2dPunto.Zero, New G2dPunto(10, 10), p, q, True))
        Uguale(New G2dPunto(5, 5), p)
        Uguale(New G2dPunto(10, 10), q)
    End Sub

    <Fact>
    Public Sub PolylineCutAndSplit()
        Dim pl As New G2dPolilinea({New G2dPunto(0, 0), New G2dPunto(4, 0), New G2dPunto(4, 4), New G2dPunto(0, 4)})
        ' A vertical cut at x = 2 crosses the first and the last side: three pieces.
        Dim pezzi() As G2dPolilinea = pl.Taglia(New G2dPunto(2, -1), New G2dPunto(2, 5))
        Assert.Equal(3, pezzi.Length)
        Assert.Equal(2, pezzi(0).NumVertici)
        Uguale(New G2dPunto(2, 0), pezzi(0)(1))
        Assert.Equal(4, pezzi(1).NumVertici)
        Uguale(New G2dPunto(2, 4), pezzi(1)(3))
        Uguale(New G2dPunto(0, 4), pezzi(2)(1))
        ' A cut that misses gives no piece.
        Assert.Empty(pl.Taglia(New G2dPunto(5, -1), New G2dPunto(5, 5)))

        pl.Spezza(New G2dPunto(2, -1), New G2dPunto(2, 5))
        Assert.Equal(6, pl.NumVertici)
        Uguale(New G2dPunto(2, 0), pl(1))
        Uguale(New G2dPunto(2, 4), pl(4))
    End Sub

    <Fact>
    Public Sub PlaneTransformsComposeAndInvert()
        Dim r As New G2dTrasf(Math.PI / 2, 1, 0)
        Uguale(New G2dPunto(1, 0), r.Trasforma(New G2dPunto(1, 0)))
        Uguale(New G2dPunto(1, 1), r.Trasforma(New G2dPunto(2, 0)))
        ' A turn keeps lengths such as a diameter, and its inverse turns back.
        Assert.Equal(4.0, r.Trasforma(4.0), 12)
        Dim indietro As New G2dTrasf
        r.Inversa(indietro)
        Uguale(New G2dPunto(2, 0), indietro.Trasforma(New G2dPunto(1, 1)))
        ' Vectors ignore the translation.
        Dim v As G2dVettore = New G2dTrasf(5.0, 7.0).Trasforma(New G2dVettore(1, 2))
        Assert.Equal(1.0, v.u) : Assert.Equal(2.0, v.v)

        ' First the scale, then the move, or the other way round.
        Dim a As New G2dTrasf : a.ImpScala(2, 3)
        a.ComponiPrima(New G2dTrasf(10.0, 0.0))
        Uguale(New G2dPunto(12, 3), a.Trasforma(New G2dPunto(1, 1)))
        Dim b As New G2dTrasf : b.ImpScala(2, 3)
        b.ComponiSeconda(New G2dTrasf(10.0, 0.0))
        Uguale(New G2dPunto(22, 3), b.Trasforma(New G2dPunto(1, 1)))

        Dim inv As New G2dTrasf
        b.Inversa(inv)
        Uguale(New G2dPunto(1, 1), inv.Trasforma(New G2dPunto(22, 3)))
        ' A flat transform has no inverse: the target is left as it was.
        Dim piatta As New G2dTrasf : piatta.ImpScala(0, 1)
        Dim resta As New G2dTrasf(3.0, 4.0)
        piatta.Inversa(resta)
        Assert.True(resta = New G2dTrasf(3.0, 4.0))

        Dim rif As New G2dTrasf : rif.ImpRifletti(1, 1)
        Uguale(New G2dPunto(5, 2), rif.Trasforma(New G2dPunto(2, 5)))
        Assert.Equal(10.0, a.Trasforma(4.0), 12)
    End Sub

    <Fact>
    Public Sub SpaceVectorsTransformsAndIntersections()
        Dim i As G3dVettore = G3dVettore.VersoreIx, j As G3dVettore = G3dVettore.VersoreJy
        Dim k As G3dVettore = i.ProdVett(j)
        Assert.Equal(0.0, k.u) : Assert.Equal(0.0, k.v) : Assert.Equal(1.0, k.w)
        Assert.Equal(Math.PI / 2, i.Angolo(j), 12)
        Dim v As New G3dVettore(New G3dPunto(1, 2, 3), New G3dPunto(4, 6, 3))
        Assert.Equal(5.0, v.Modulo, 12)
        Assert.Equal(25.0, G3d.DistanzaPuntoPunto2(New G3dPunto(1, 2, 3), New G3dPunto(4, 6, 3)), 12)

        ' A quarter turn about z through (1, 0, 0).
        Dim t As New G3dTrasf
        t.ImpRuotaK(Math.PI / 2, 1, 0, 0)
        Dim p As G3dPunto = t.Trasforma(New G3dPunto(2, 0, 5))
        Assert.Equal(1.0, p.x, 12) : Assert.Equal(1.0, p.y, 12) : Assert.Equal(5.0, p.z, 12)
        Dim inv As New G3dTrasf
        t.Inversa(inv)
        p = inv.Trasforma(p)
        Assert.Equal(2.0, p.x, 12) : Assert.Equal(0.0, p.y, 12) : Assert.Equal(5.0, p.z, 12)

        ' A line meets the plane z = 2, runs parallel to it, or lies in it.
        Dim pi As G3dPunto
        Assert.Equal(1, G3d.IntersecaRettaPiano(New G3dPunto(1, 1, 0), New G3dVettore(1, 0, 1), New G3dPunto(0, 0, 2), G3dVettore.VersoreKz, pi))
        Assert.Equal(3.0, pi.x, 12) : Assert.Equal(2.0, pi.z, 12)
        Assert.Equal(0, G3d.IntersecaRettaPiano(New G3dPunto(1, 1, 0), i, New G3dPunto(0, 0, 2), G3dVettore.VersoreKz, pi))
        Assert.Equal(2, G3d.IntersecaRettaPiano(New G3dPunto(1, 1, 2), i, New G3dPunto(0, 0, 2), G3dVettore.VersoreKz, pi))
        ' A segment that stops short of the plane.
        Assert.Equal(0, G3d.IntersecaSegmentoPiano(New G3dPunto(0, 0, 0), New G3dPunto(0, 0, 1), New G3dPunto(0, 0, 2), G3dVettore.VersoreKz, pi))
        Assert.Equal(1, G3d.IntersecaSegmentoPiano(New G3dPunto(0, 0, 0), New G3dPunto(0, 0, 4), New G3dPunto(0, 0, 2), G3dVettore.VersoreKz, pi))
        Assert.Equal(2.0, pi.z, 12)

        ' Planes x = 1 and y = 2 meet on the vertical through (1, 2).
        Dim rp As G3dPunto, rv As G3dVettore
        Assert.Equal(1, G3d.IntersecaPiani(New G3dPunto(1, 0, 0), i, New G3dPunto(0, 2, 0), j, rp, rv))
        Assert.Equal(1.0, rp.x, 12) : Assert.Equal(2.0, rp.y, 12)
        Assert.Equal(0.0, rv.u, 12) : Assert.Equal(0.0, rv.v, 12)
        ' Planes y = 2 and z = 3 meet on the line along x through (0, 2, 3).
        Assert.Equal(1, G3d.IntersecaPiani(New G3dPunto(0, 2, 0), j, New G3dPunto(0, 0, 3), G3dVettore.VersoreKz, rp, rv))
        Assert.Equal(2.0, rp.y, 12) : Assert.Equal(3.0, rp.z, 12)
        Assert.Equal(0.0, rv.v, 12) : Assert.Equal(0.0, rv.w, 12)
        Assert.Equal(0, G3d.IntersecaPiani(New G3dPunto(1, 0, 0), i, New G3dPunto(3, 0, 0), i, rp, rv))
        Assert.Equal(2, G3d.IntersecaPiani(New G3dPunto(1, 0, 0), i, New G3dPunto(1, 5, 0), i, rp, rv))

        Dim pl As New G3dPolilinea({New G3dPunto(0, 0, 0), New G3dPunto(3, 4, 0), New G3dPunto(3, 4, 2)})
        Assert.Equal(7.0, pl.Lunghezza(), 12)
        Assert.Equal(1.0, pl.Distanza(New G3dPunto(4, 4, 1)), 12)
    End Sub

    <Fact>
    Public Sub SpacePointSetSortsXUpAndYDown()
        Dim ins As New G3dInsPunti({New G3dPunto(2, 2, 0), New G3dPunto(1, 1, 0), New G3dPunto(2, 5, 0), New G3dPunto(1, 3, 0)})
        ins.OrdinaXCresYDecr()
        Assert.Equal({1.0, 1.0, 2.0, 2.0}, Enumerable.Range(0, 4).Select(Function(i) ins(i).x))
        Assert.Equal({3.0, 1.0, 5.0, 2.0}, Enumerable.Range(0, 4).Select(Function(i) ins(i).y))
    End Sub

    <Fact>
    Public Sub PointsAsTextReadBackUnderADecimalComma()
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Assert.Equal(New G3dPunto(1.5, 2, 3.25), G3dPunto.Parse(New G3dPunto(1.5, 2, 3.25).ToString()))
            Assert.Equal(New G2dPunto(1.5, 2), G2dPunto.Parse(New G2dPunto(1.5, 2).ToString()))
            Assert.Equal(New G2dVettore(1.5, 2), G2dVettore.Parse(New G2dVettore(1.5, 2).ToString()))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

End Class
