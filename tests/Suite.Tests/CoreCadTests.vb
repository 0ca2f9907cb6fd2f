Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Xunit
Imports MideVan

''' <summary>
''' The CAD of the core (008 Cad*, WGdiDisegnatore). CadDisegno and so CtrMiniCad (which owns one)
''' are behind the expiry check (see CoreReportTests): the tests begin behind it, with the block of
''' elements a drawing is made of, the view that zooms it and the GDI+ drawer it paints through.
''' </summary>
Public Class CoreCadTests

    Private Shared Function Rettangolo(x0 As Double, y0 As Double, x1 As Double, y1 As Double) As G2dPoligono
        Return New G2dPoligono({New G2dPunto(x0, y0), New G2dPunto(x1, y0), New G2dPunto(x1, y1), New G2dPunto(x0, y1)})
    End Function

    <Fact>
    Public Sub BlockOfElementsWithStylesBoundsAndMoves()
        ' A beam drawn as the programs add elements: outline, hatched section, hole, text, dimensions.
        Dim blc As New CadBlocco
        Dim ib As ICadBlocco = blc
        ib.AggiungiSegmento(New G2dPunto(0, 0), New G2dPunto(100, 0), "asse", Color.Black, 2)
        ib.AggiungiPoligono(Rettangolo(0, -10, 100, 40), "sezione", Color.Gray, 1, 3)
        ib.AggiungiCerchio(New G2dPunto(50, 15), 10, "foro", Color.Red)
        ib.AggiungiTesto(New G2dPunto(50, 45), "T1", 0, New G2d.Allineamento, "nome", Color.Black, 4)
        ib.AggiungiQuota(New G2dPunto(0, 40), New G2dPunto(100, 40), New G2dPunto(50, 50), Cad.TipoQuota.Orizzontale, New G2d.Allineamento, "luce", Color.Blue, 6)
        ib.AggiungiQuotaConnessa(New G2dPunto(50, 20), New G2dPunto(50, 30), {New G2dPunto(0, 40), New G2dPunto(100, 40)}, New G2d.Allineamento, 0, "campate", Color.Blue, 7)
        Dim nido As New CadBlocco
        DirectCast(nido, ICadBlocco).AggiungiSegmento(New G2dPunto(-20, 0), New G2dPunto(0, 0), "sbalzo", Color.Black)
        blc.AggiungiBlocco(nido)

        Dim lim As G2dRett = blc.Limiti()
        Assert.Equal(-20.0, lim.PMin.x, 9)
        Assert.Equal(-10.0, lim.PMin.y, 9)
        Assert.Equal(100.0, lim.PMax.x, 9)
        Assert.True(lim.PMax.y >= 45.0)

        ' Style use is asked of the children; a hatch moved to another style leaves the old one free.
        Assert.True(blc.StileUsa(CadStile.TipologiaStile.Retino, 3))
        Assert.True(blc.StileUsa(CadStile.TipologiaStile.Tratteggio, 2))
        Assert.True(blc.StileUsa(CadStile.TipologiaStile.Quota, 6))
        Assert.True(blc.StileUsa(CadStile.TipologiaStile.QuotaConnessa, 7))
        Assert.False(blc.StileUsa(CadStile.TipologiaStile.Retino, 5))
        Dim copia As CadBlocco = DirectCast(blc.Clone(), CadBlocco)
        blc.StileSostituisci(CadStile.TipologiaStile.Retino, 3, 5)
        Assert.False(blc.StileUsa(CadStile.TipologiaStile.Retino, 3))
        Assert.True(blc.StileUsa(CadStile.TipologiaStile.Retino, 5))
        Assert.True(copia.StileUsa(CadStile.TipologiaStile.Retino, 3))

        ' Moving the block moves every child, nested blocks too; the copy stays.
        blc.Trasforma(New G2dTrasf(10.0, 5.0))
        lim = blc.Limiti()
        Assert.Equal(-10.0, lim.PMin.x, 9)
        Assert.Equal(-5.0, lim.PMin.y, 9)
        Assert.Equal(110.0, lim.PMax.x, 9)
        Assert.Equal(-20.0, copia.Limiti().PMin.x, 9)

        ' An empty block has no bounds.
        Assert.True(New CadBlocco().Limiti() = G2dRett.Nullo)
    End Sub

    <Fact>
    Public Sub MeshEqualsItsCopy()
        ' A coloured triangle mesh as ICadBlocco.AggiungiMagliaTri makes it; its copy is equal to it.
        Dim tipo As Type = GetType(CadElemento).Assembly.GetType("MideVan.CadEleMagliaTri")
        Dim maglia As CadElemento = DirectCast(Activator.CreateInstance(tipo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing,
            New Object() {New G2dPunto() {New G2dPunto(0, 0), New G2dPunto(10, 0), New G2dPunto(0, 10)}, New Integer() {0, 1, 2}, New Color() {Color.Red}, New Double() {1.0, 2.0, 3.0}, "tensioni"}, Nothing), CadElemento)
        Assert.True(maglia.Equals(maglia.Clone()))
    End Sub

    <Fact>
    Public Sub StyleCopyReportsNothingToTheOriginalSet()
        ' A drawing's style set, as CadDisegno makes it; a style copied out of it and changed leaves
        ' the set silent, while a change of the style in the set is reported.
        Dim stili As Object = Activator.CreateInstance(GetType(CadInsStili), True)
        Dim cambiati As New List(Of Integer)
        AddHandler DirectCast(stili, ICadStili).StileModificato, Sub(s, e) cambiati.Add(e.Indice)
        Const nascosti As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim copia As CadStileImmagine = DirectCast(GetType(CadInsStili).GetMethod("ClonaStileImmagine", nascosti).Invoke(stili, {0}), CadStileImmagine)
        copia.DisegnaBordo = False
        Assert.Empty(cambiati)
        Dim originale As CadStileImmagine = DirectCast(GetType(CadInsStili).GetProperty("StileImmagine", nascosti, Nothing, GetType(CadStileImmagine), {GetType(Integer)}, Nothing).GetValue(stili, {0}), CadStileImmagine)
        originale.DisegnaBordo = False
        Assert.Equal({0}, cambiati)
    End Sub

    <Fact>
    Public Sub ViewFitsPansAndZoomsAboutAPoint()
        ' The view of CtrMiniCad maps sheet units to the drawer; its drawing is not needed to place it.
        Dim v As New CadVista(Nothing)
        ' Fit: a 100 x 50 sheet window into a 200 x 200 area, with the same scale on both axes.
        v.Rettangolo(New G2dPunto(0, 0), New G2dPunto(100, 50), New G2dPunto(0, 0), New G2dPunto(200, 200))
        Assert.Equal(2.0, v.Scala, 12)
        Assert.Equal(New G2dPunto(100, 50), v.PuntoFoglio(New G2dPunto(200, 150)))
        Assert.Equal(New G2dPunto(0, 0), v.PuntoFoglio(New G2dPunto(0, 50)))
        ' Pan by 10 drawer units.
        v.TraslazioneX += 10
        Assert.Equal(New G2dPunto(0, 0), v.PuntoFoglio(New G2dPunto(10, 50)))
        Assert.Equal(2.0, v.Scala, 12)
        ' Zoom about a point: the sheet point stays under the drawer point at the new scale.
        v.Punto(New G2dPunto(50, 25), New G2dPunto(100, 100), 4)
        Assert.Equal(4.0, v.Scala, 12)
        Assert.Equal(New G2dPunto(50, 25), v.PuntoFoglio(New G2dPunto(100, 100)))
        Assert.Equal(New G2dPunto(51, 25), v.PuntoFoglio(New G2dPunto(104, 100)))

        ' A window given top-down, as the control gives its pixels, mirrors y; zooming keeps it.
        v.Rettangolo(New G2dPunto(0, 0), New G2dPunto(100, 100), New G2dPunto(0, 200), New G2dPunto(200, 0))
        Assert.Equal(New G2dPunto(0, 100), v.PuntoFoglio(New G2dPunto(0, 0)))
        v.Punto(New G2dPunto(50, 50), New G2dPunto(100, 100), 4)
        Assert.Equal(4.0, v.Scala, 12)
        Assert.Equal(New G2dPunto(50, 49), v.PuntoFoglio(New G2dPunto(100, 104)))
    End Sub

    <Fact>
    Public Sub DrawerPaintsInMillimetresWithTheYAxisUp()
        ' The default-unit preset leaves the units of the Graphics as they are.
        Assert.Equal(WGdi.UMDisegno.Predefinita, WGdi.UnitaMisura.FigurePredTestoPred.Coordinate)
        Assert.Equal(WGdi.UMDisegno.Predefinita, WGdi.UnitaMisura.FigurePredTestoPred.Testo)
        Using bmp As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim mm As Double = g.DpiX / 25.4
            Dim dis As New WGdiDisegnatore(g, WGdi.UnitaMisura.FigureMmTestoMm, 200, 100)
            Dim xmi, ymi, xma, yma As Double
            dis.PixAreaLimiti(xmi, ymi, xma, yma)
            Assert.Equal(0.0, xmi, 1)
            Assert.Equal(0.0, ymi, 1)
            Assert.Equal(200 / mm, xma, 1)
            Assert.Equal(100 / mm, yma, 1)

            ' A line 10 mm above the bottom edge, a hatched box and a filled circle.
            Using pen As Pen = dis.CreaPennaColore(Color.Black, 0.5F)
                dis.Linea(pen, 0, 10, 20, 10)
            End Using
            Using br As Brush = dis.CreaPennelloMotivo(HatchStyle.Cross, Color.Red, Color.Yellow)
                dis.RettangoloPieno(br, 25, 2, 45, 8)
            End Using
            Using br As Brush = dis.CreaPennelloColore(Color.Blue)
                dis.CerchioPieno(br, 40, 20, 6)
            End Using

            Dim riga As Integer = CInt(100 - 10 * mm)
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(CInt(10 * mm), riga).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(CInt(10 * mm), CInt(10 * mm)).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(CInt(40 * mm), CInt(100 - 20 * mm)).ToArgb())
            Dim colori As New HashSet(Of Integer)
            For x As Integer = CInt(26 * mm) To CInt(44 * mm)
                colori.Add(bmp.GetPixel(x, CInt(100 - 5 * mm)).ToArgb())
            Next
            Assert.Contains(Color.Red.ToArgb(), colori)
            Assert.Contains(Color.Yellow.ToArgb(), colori)
            ' Pixel conversions of the drawer: (0,0) is the bottom-left corner.
            Assert.Equal(New Point(0, 100), dis.TrasformaInGCPix(0, 0))
            Assert.Equal(New Point(5, 7), dis.TrasformaDaGCPix(5, 93))
        End Using
    End Sub

    ''' <summary>
    ''' The drawer's text format is a copy: under Mono StringFormat.GenericTypographic is one shared
    ''' format that the text boxes draw with, and a drawing that set it centred their text away.
    ''' </summary>
    <Fact>
    Public Sub TextFormatOfTheDrawerLeavesTheSharedTypographicFormatAlone()
        Dim sf As StringFormat = WGdi.CreaStringFormat(0, 1, False)
        Assert.Equal(StringAlignment.Center, sf.Alignment)
        Assert.Equal(StringAlignment.Far, sf.LineAlignment)
        Dim gt As StringFormat = StringFormat.GenericTypographic
        Assert.Equal(StringAlignment.Near, gt.Alignment)
        Assert.Equal(StringAlignment.Near, gt.LineAlignment)
        Assert.False(gt.FormatFlags.HasFlag(StringFormatFlags.NoWrap))
    End Sub

    <Fact>
    Public Sub PageVectorAngleRunsFromZeroTo360()
        ' Page y grows downward: up-right 45, up-left 135, down-left 225, down-right 315.
        Assert.Equal(45, WGdi.AngoloVettoreGC(1, -1), 9)
        Assert.Equal(135, WGdi.AngoloVettoreGC(-1, -1), 9)
        Assert.Equal(225, WGdi.AngoloVettoreGC(-1, 1), 9)
        Assert.Equal(315, WGdi.AngoloVettoreGC(1, 1), 9)
    End Sub

    <Fact>
    Public Sub ElementsNearAPointStayWithinTheGivenDistance()
        ' A segment 50 from the point, searched for within 1: nothing is near.
        Const tutti As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim asm As Reflection.Assembly = GetType(CadElemento).Assembly
        Dim seg As Object = Activator.CreateInstance(asm.GetType("MideVan.CadEleSegmento"), tutti, Nothing, New Object() {New G2dPunto(0, 50), New G2dPunto(10, 50), "lontano"}, Nothing)
        Dim tipo As Type = asm.GetType("MideVan.CadRicViciniPuntoFoglio")
        Dim ric As Object = Activator.CreateInstance(tipo, tutti, Nothing, New Object() {New G2dPunto(0, 0), 1.0, Nothing, New G2dTrasf(), Nothing}, Nothing)
        tipo.GetMethod("Conclusa").Invoke(ric, {seg, 0, 0})
        Assert.Equal(0, CInt(tipo.GetProperty("Numero").GetValue(ric)))
    End Sub

End Class
