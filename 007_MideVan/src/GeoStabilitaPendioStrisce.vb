' Holds the input for a slope stability analysis by slices: soil layers, water tables,
' concentrated and distributed loads, anchors, piles, actions, slip-surface settings and numeric
' settings. Public members only edit these lists and values. Shared helpers do the geometry: they
' split a polyline into pieces tagged by the layer and water polygon that hold them, cut a polygon
' at a vertical line, add shared vertices to a layer and a water polygon, and sort a slice polygon
' into left triangle, right triangle or quadrilateral. They also find where a circle crosses the
' slice boundaries. The four corner accessors index vertices in the order CreaPoligono builds, so
' they must be given the type it returned.
Imports Lantavia.Geo.Geometria
Imports Lantavia.Geo.AlgoritmiRicerca


<Serializable()> Partial Public NotInheritable Class GeoStabilitaPendioStrisce

#Region "Campi"

    ''' <summary>
    ''' Soil layers, read through the default indexed property Strato.
    ''' </summary>
    Private m_str_ds As List(Of DatiStrato)

    ''' <summary>
    ''' Water-table polygons, read through Falda.
    ''' </summary>
    Private m_fal_df As List(Of DatiFalda)

    ''' <summary>
    ''' Concentrated loads.
    ''' </summary>
    Private m_car_co As List(Of DatiCaricoConcentrato)

    ''' <summary>
    ''' Distributed loads.
    ''' </summary>
    Private m_car_di As List(Of DatiCaricoDistribuito)

    ''' <summary>
    ''' Anchors.
    ''' </summary>
    Private m_int_ti As List(Of DatiTirante)

    ''' <summary>
    ''' Piles.
    ''' </summary>
    Private m_int_pa As List(Of DatiPalo)

    Private m_daz As DatiAzioni

    Private m_dsup As DatiSuperfici

    ''' <summary>
    ''' Calculation depth, exposed as ProfonditaCalcolo.
    ''' </summary>
    Private m_prof As Double

    ''' <summary>
    ''' Maximum slice width, exposed as LarghezzaMaxStriscia.
    ''' </summary>
    Private m_lmax As Double

    ''' <summary>
    ''' Rounding step, exposed as ArrotondamentoDiCalcolo.
    ''' </summary>
    Private m_arrot As Double

    ''' <summary>
    ''' Geometric tolerance, exposed as PrecisioneDiCalcolo.
    ''' </summary>
    Private m_prec As Double

#End Region

#Region "Metodi condivisi generali"

    ''' <summary>
    ''' Returns True only for the Vuoto material; the signature fits Predicate(Of DatiPoligono).
    ''' </summary>
    Private Shared Function PredPoligonoVuoto(ByVal dp As DatiPoligono) As Boolean

        If dp.Materiale = MaterialePoligono.Vuoto Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Splits the polyline pseg at every crossing with the layer polygons, then with the water
    ''' polygons. Each piece gets the index of the polygon that holds its midpoint, and its material
    ''' follows from the pair of indices. An empty array comes back for fewer than two points or
    ''' when the first and last points coincide within prec.
    ''' </summary>
    Private Shared Function SuddividiSegmentiStratigrafia(ByVal pseg As IList(Of G2dPunto), ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), ByVal prec As Double) As DatiSegmento()

        Dim i, j As Integer
        Dim pi As G2dInsPunti
        Dim s As G2dPunto
        Dim ls As List(Of DatiSegmento)
        Dim dseg As List(Of DatiSegmento)

        ' Controlli

        If pseg.Count < 2 Then Return {}

        ' Squared distance is compared with prec squared, so no square root is taken.
        If G2d.DistanzaPuntoPunto2(pseg(0), pseg(pseg.Count - 1)) <= prec * prec Then Return {}

        ' Calcoli

        Dim d As New G2dVettore(pseg(0), pseg(pseg.Count - 1))
        ' Unit vector from first to last point; crossing points are sorted by increasing
        ' projection on it so the new pieces keep the polyline order.
        d.Versore()

        dseg = New List(Of DatiSegmento)

        For i = 0 To pseg.Count - 2
            ' An index of -1 means the piece is not yet inside any layer or water table.
            dseg.Add(New DatiSegmento(pseg(i), pseg(i + 1), -1, -1))
        Next

        ' Intersezione con gli strati

        For i = 0 To str_ds.Count - 1
            ' j is advanced by hand because dseg grows while it is being scanned.
            j = 0
            Do While j < dseg.Count
                pi = New G2dInsPunti()
                If str_ds(i).PoligonoStrato.Interseca(dseg(j).P0, dseg(j).P1, pi) > 0 Then
                    ' Ciclo di intersezione
                    pi.OrdinaDirezioneCres(d)
                    ls = New List(Of DatiSegmento)
                    ' Pieces no longer than prec are dropped, so a crossing at a segment end adds
                    ' no zero-length piece.
                    If G2d.DistanzaPuntoPunto2(dseg(j).P0, pi.Punto(0)) > prec * prec Then _
                        ls.Add(New DatiSegmento(dseg(j).P0, pi.Punto(0), dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    For k As Integer = 0 To pi.Numero - 2
                        If G2d.DistanzaPuntoPunto2(pi.Punto(k), pi.Punto(k + 1)) > prec * prec Then _
                            ls.Add(New DatiSegmento(pi.Punto(k), pi.Punto(k + 1), dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    Next
                    If G2d.DistanzaPuntoPunto2(pi.Punto(pi.Numero - 1), dseg(j).P1) > prec * prec Then _
                        ls.Add(New DatiSegmento(pi.Punto(pi.Numero - 1), dseg(j).P1, dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    ' Between two consecutive crossings a piece lies wholly inside or wholly
                    ' outside, so its midpoint decides; the Distanza test also accepts pieces that
                    ' run along the boundary.
                    For k As Integer = 0 To ls.Count - 1
                        s = ls(k).PuntoMedio
                        If str_ds(i).PoligonoStrato.Contiene(s) OrElse str_ds(i).PoligonoStrato.Distanza(s) <= prec Then
                            ' A later layer overwrites an earlier index where layer polygons
                            ' overlap.
                            ls(k).IndiceStrato = i
                            ls(k).Materiale = CreaTipoMateriale(ls(k).IndiceStrato, ls(k).IndiceFalda)
                        End If
                    Next
                    ' The segment is replaced by its pieces and j jumps past them, so they are not
                    ' intersected again with the same layer; two inner crossings give three pieces
                    ' and j += 3.
                    If ls.Count > 0 Then
                        dseg.RemoveAt(j)
                        dseg.InsertRange(j, ls)
                        j += ls.Count
                    Else
                        ' If every piece was within prec, the segment stays as it was and is not
                        ' tagged.
                        j += 1
                    End If
                Else
                    ' With no crossing, both endpoints inside means the whole segment is inside.
                    If str_ds(i).PoligonoStrato.Contiene(dseg(j).P0) AndAlso str_ds(i).PoligonoStrato.Contiene(dseg(j).P1) Then
                        ' Se non interseca la lista allora il segmento è tutto interno o tutto esterno
                        dseg(j).IndiceStrato = i
                        dseg(j).Materiale = CreaTipoMateriale(dseg(j).IndiceStrato, dseg(j).IndiceFalda)
                    End If
                    j += 1
                End If
            Loop
        Next

        ' Intersezione con le falde

        For i = 0 To fal_df.Count - 1
            ' Same refinement for water tables. IndiceStrato is carried over into each piece, so a
            ' piece in layer 2 and water table 0 becomes TerrenoBagnato.
            j = 0
            Do While j < dseg.Count
                pi = New G2dInsPunti()
                If fal_df(i).PoligonoFalda.Interseca(dseg(j).P0, dseg(j).P1, pi) > 0 Then
                    ' Ciclo di intersezione
                    pi.OrdinaDirezioneCres(d)
                    ls = New List(Of DatiSegmento)
                    If G2d.DistanzaPuntoPunto2(dseg(j).P0, pi.Punto(0)) > prec * prec Then _
                        ls.Add(New DatiSegmento(dseg(j).P0, pi.Punto(0), dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    For k As Integer = 0 To pi.Numero - 2
                        If G2d.DistanzaPuntoPunto2(pi.Punto(k), pi.Punto(k + 1)) > prec * prec Then _
                            ls.Add(New DatiSegmento(pi.Punto(k), pi.Punto(k + 1), dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    Next
                    If G2d.DistanzaPuntoPunto2(pi.Punto(pi.Numero - 1), dseg(j).P1) > prec * prec Then _
                        ls.Add(New DatiSegmento(pi.Punto(pi.Numero - 1), dseg(j).P1, dseg(j).IndiceStrato, dseg(j).IndiceFalda))
                    For k As Integer = 0 To ls.Count - 1
                        s = ls(k).PuntoMedio
                        ' The last water polygon that holds the midpoint wins, as with layers.
                        If fal_df(i).PoligonoFalda.Contiene(s) OrElse fal_df(i).PoligonoFalda.Distanza(s) <= prec Then
                            ls(k).IndiceFalda = i
                            ls(k).Materiale = CreaTipoMateriale(ls(k).IndiceStrato, ls(k).IndiceFalda)
                        End If
                    Next
                    If ls.Count > 0 Then
                        dseg.RemoveAt(j)
                        dseg.InsertRange(j, ls)
                        j += ls.Count
                    Else
                        j += 1
                    End If
                Else
                    If fal_df(i).PoligonoFalda.Contiene(dseg(j).P0) AndAlso fal_df(i).PoligonoFalda.Contiene(dseg(j).P1) Then
                        ' Se non interseca la lista allora il segmento è tutto interno o tutto esterno
                        dseg(j).IndiceFalda = i
                        dseg(j).Materiale = CreaTipoMateriale(dseg(j).IndiceStrato, dseg(j).IndiceFalda)
                    End If
                    j += 1
                End If
            Loop
        Next

        ' Correzione dell'ultimo materiale

        For i = dseg.Count - 1 To 1 Step -1
            If dseg(i).Materiale <> MaterialePoligono.Vuoto Then Exit For
            For j = i - 1 To 0 Step -1
                If dseg(j).Materiale <> MaterialePoligono.Vuoto Then
                    dseg(i).IndiceStrato = dseg(j).IndiceStrato
                    dseg(i).IndiceFalda = dseg(j).IndiceFalda
                    dseg(i).Materiale = dseg(j).Materiale
                    Exit For
                End If
            Next
        Next

        Return dseg.ToArray()

    End Function

    ''' <summary>
    ''' Cuts dst at the vertical line x = xtd and returns the pieces left of it in polsx and right
    ''' of it in poldx. A missing or degenerate polygon gives two empty arrays. A polygon whose
    ''' right edge is at or left of xtd goes whole to polsx, unless it also ends at or left of xts;
    ''' then both arrays are empty. With xts = 0 and xtd = 10, MaxX = 8 gives polsx = {dst} and MaxX
    ''' = -2 gives nothing.
    ''' </summary>
    Private Shared Sub TagliaPoligStratoFaldaDx(ByVal dst As G2dPoligono, ByVal xts As Double, ByVal xtd As Double, ByRef polsx() As G2dPoligono, ByRef poldx() As G2dPoligono, ByVal prec As Double)

        Dim i, j As Integer
        Dim e As G2dPunto
        Dim lpsx As List(Of G2dPoligono)
        Dim lpdx As List(Of G2dPoligono)
        Dim p As G2dTagliaPoligono

        ' Controlli

        If dst Is Nothing Then
            polsx = {}
            poldx = {}
            Return
        End If

        Dim rl As G2dRett = dst.Limiti()

        If rl.Base <= prec OrElse rl.Altezza <= prec Then
            polsx = {}
            poldx = {}
            Return
        End If

        If rl.MaxX <= xtd + prec Then
            If rl.MaxX <= xts + prec Then
                polsx = {}
                poldx = {}
                Return
            Else
                polsx = {dst}
                poldx = {}
                Return
            End If
        End If

        ' Inizializzazione

        lpsx = New List(Of G2dPoligono)()
        lpdx = New List(Of G2dPoligono)()
        p = New G2dTagliaPoligono()
        ' The cutter uses the same tolerance as the checks above.
        p.PrecisioneDiCalcolo = prec

        ' Taglio

        p.Taglia(dst, New G2dPunto(xtd, 0.0), G2dVettore.VersoreJy)

        ' Sposta i vertici

        If p.NumeroPoligoni > 1 Then

            ' Vertices within prec of xts or xtd are snapped to those exact x values, so
            ' neighbouring pieces share exact vertical edges.
            For i = 0 To p.NumeroPoligoni - 1

                ' Null pieces and pieces with two or fewer vertices cannot form an area and are
                ' skipped.
                If p.Poligono(i) Is Nothing OrElse p.Poligono(i).NumVertici <= 2 Then Continue For

                For j = 0 To p.Poligono(i).NumVertici - 1
                    If Math.Abs(xts - p.Poligono(i).Vertice(j).x) <= prec Then
                        p.Poligono(i).Vertice(j) = New G2dPunto(xts, p.Poligono(i).Vertice(j).y)
                    ElseIf Math.Abs(xtd - p.Poligono(i).Vertice(j).x) <= prec Then
                        p.Poligono(i).Vertice(j) = New G2dPunto(xtd, p.Poligono(i).Vertice(j).y)
                    End If
                Next

                rl = p.Poligono(i).Limiti()
                ' Pieces thinner than prec in either direction are dropped.
                If rl.Base < prec OrElse rl.Altezza < prec Then Continue For

                p.Poligono(i).EliminaVerticiConsecutiviUguali(prec)
                p.Poligono(i).EliminaVerticiAllineati(prec)
                ' Cleanup, then counter-clockwise orientation, before the piece is stored.
                p.Poligono(i).Antiorario = True

                ' The side is chosen by the x of the piece's bounding-box centre.
                e = rl.PMed
                If e.x > xtd Then
                    lpdx.Add(p.Poligono(i))
                Else
                    lpsx.Add(p.Poligono(i))
                End If

            Next

        Else
            ' With at most one piece from the cut, the whole original goes right, since its MaxX
            ' already exceeds xtd + prec.
            lpdx.Add(dst)
        End If

        polsx = lpsx.ToArray()
        poldx = lpdx.ToArray()

    End Sub

    ''' <summary>
    ''' Modifies both polygons in place. Spezza is called on the layer with every edge of the water
    ''' polygon, the closing edge included through Mod, and then on the water polygon with every
    ''' edge of the updated layer. Repeated consecutive vertices are removed after each call. The
    ''' For bounds are evaluated once, and neither loop changes the polygon it counts.
    ''' </summary>
    Private Shared Sub SpezzaStratoFalda(ByVal dst As G2dPoligono, ByVal dfl As G2dPoligono, ByVal prec As Double)

        Dim i, j1, j2, k, l1, l2 As Integer

        ' Spezza lo strato
        For i = 0 To dfl.NumVertici - 1
            j1 = i
            j2 = (i + 1) Mod dfl.NumVertici
            dst.Spezza(dfl.Vertice(j1), dfl.Vertice(j2))
            dst.EliminaVerticiConsecutiviUguali(prec)
        Next
        ' Spezza la falda
        For k = 0 To dst.NumVertici - 1
            l1 = k
            l2 = (k + 1) Mod dst.NumVertici
            dfl.Spezza(dst.Vertice(l1), dst.Vertice(l2))
            dfl.EliminaVerticiConsecutiviUguali(prec)
        Next

    End Sub

    ''' <summary>
    ''' Sorts a slice polygon into TriSx, TriDx, Quad or Vuoto and returns it in por. Fewer than
    ''' three vertices gives Vuoto. Above four vertices only the four extreme corners are kept: a
    ''' shared left pair gives TriSx ordered [bottom-left, bottom-right, top-right]. A shared right
    ''' pair gives TriDx ordered [bottom-left, bottom-right, top-left]. Otherwise the result is a
    ''' Quad ordered [bottom-left, bottom-right, top-right, top-left], and Vuoto if both pairs
    ''' coincide.
    ''' </summary>
    Private Shared Sub CreaPoligono(ByVal pol As G2dPoligono, ByRef por As G2dPoligono, ByRef tpr As TipoPoligono)

        Dim iis, iid, ids, iss As Integer

        'Controllo sul numero di vertici

        If pol.NumVertici < 3 Then
            por = New G2dPoligono()
            tpr = TipoPoligono.Vuoto
            Exit Sub
        ElseIf pol.NumVertici > 4 Then
            iis = pol.VerticeSinInf()
            iid = pol.VerticeDesInf()
            ids = pol.VerticeDesSup()
            iss = pol.VerticeSinSup()

            If iis = iss Then
                If iid <> ids Then
                    por = New G2dPoligono(3)
                    por.Vertice(0) = pol.Vertice(iis)
                    por.Vertice(1) = pol.Vertice(iid)
                    por.Vertice(2) = pol.Vertice(ids)
                    tpr = TipoPoligono.TriSx
                Else
                    por = New G2dPoligono()
                    tpr = TipoPoligono.Vuoto
                End If
            Else
                If iid = ids Then
                    por = New G2dPoligono(3)
                    por.Vertice(0) = pol.Vertice(iis)
                    por.Vertice(1) = pol.Vertice(iid)
                    por.Vertice(2) = pol.Vertice(iss)
                    tpr = TipoPoligono.TriDx
                Else
                    por = New G2dPoligono(4)
                    por.Vertice(0) = pol.Vertice(iis)
                    por.Vertice(1) = pol.Vertice(iid)
                    por.Vertice(2) = pol.Vertice(ids)
                    por.Vertice(3) = pol.Vertice(iss)
                    tpr = TipoPoligono.Quad
                End If
            End If

        Else

            ' Se inf sin non è il vertice iniziale cambio l'indice iniziale mantenendo il verso

            Dim iis1 As Integer = pol.VerticeSinInf()

            ' For three or four vertices por is pol itself, so the caller's polygon is rotated in
            ' place to start at its bottom-left vertex.
            If iis1 > 0 Then pol.CambiaIndiceIniziale(iis1)

            ' Determinazione del tipo

            If pol.NumVertici = 3 Then
                por = pol
                ' With bottom-left first, (0,0),(2,0),(0,3) has vertex 1 at x = 2, right of both
                ' others, and gives TriDx.
                If pol.Vertice(1).x > pol.Vertice(0).x AndAlso pol.Vertice(1).x > pol.Vertice(2).x Then
                    tpr = TipoPoligono.TriDx
                Else
                    tpr = TipoPoligono.TriSx
                End If
            Else
                por = pol
                tpr = TipoPoligono.Quad
            End If

        End If

    End Sub

    ''' <summary>
    ''' A negative index means absent: neither gives Vuoto, layer only gives TerrenoAsciutto, water
    ''' only gives Acqua, both give TerrenoBagnato.
    ''' </summary>
    Private Shared Function CreaTipoMateriale(ByVal istr As Integer, ByVal ifal As Integer) As MaterialePoligono

        If ifal < 0 Then
            If istr < 0 Then Return MaterialePoligono.Vuoto
            Return MaterialePoligono.TerrenoAsciutto
        Else
            If istr < 0 Then Return MaterialePoligono.Acqua
            Return MaterialePoligono.TerrenoBagnato
        End If

    End Function

    ''' <summary>
    ''' Bottom-left is vertex 0 for every shape; Vuoto and any other type give G2dPunto.Zero.
    ''' </summary>
    Private Shared Function PuntoInfSin(ByVal por As G2dPoligono, ByVal tpr As TipoPoligono) As G2dPunto

        Select Case tpr
            Case TipoPoligono.TriSx
                PuntoInfSin = por.Vertice(0)
            Case TipoPoligono.TriDx
                PuntoInfSin = por.Vertice(0)
            Case TipoPoligono.Quad
                PuntoInfSin = por.Vertice(0)
            Case Else
                PuntoInfSin = G2dPunto.Zero
        End Select

    End Function

    ''' <summary>
    ''' Bottom-right is vertex 1 for every shape.
    ''' </summary>
    Private Shared Function PuntoInfDes(ByVal por As G2dPoligono, ByVal tpr As TipoPoligono) As G2dPunto

        Select Case tpr
            Case TipoPoligono.TriSx
                PuntoInfDes = por.Vertice(1)
            Case TipoPoligono.TriDx
                PuntoInfDes = por.Vertice(1)
            Case TipoPoligono.Quad
                PuntoInfDes = por.Vertice(1)
            Case Else
                PuntoInfDes = G2dPunto.Zero
        End Select

    End Function

    ''' <summary>
    ''' For TriSx the top-left corner is the bottom-left vertex itself; TriDx uses vertex 2 and Quad
    ''' vertex 3.
    ''' </summary>
    Private Shared Function PuntoSupSin(ByVal por As G2dPoligono, ByVal tpr As TipoPoligono) As G2dPunto

        Select Case tpr
            Case TipoPoligono.TriSx
                PuntoSupSin = por.Vertice(0)
            Case TipoPoligono.TriDx
                PuntoSupSin = por.Vertice(2)
            Case TipoPoligono.Quad
                PuntoSupSin = por.Vertice(3)
            Case Else
                PuntoSupSin = G2dPunto.Zero
        End Select

    End Function

    ''' <summary>
    ''' For TriDx the top-right corner is the bottom-right vertex; TriSx uses vertex 2 and Quad
    ''' vertex 2.
    ''' </summary>
    Private Shared Function PuntoSupDes(ByVal por As G2dPoligono, ByVal tpr As TipoPoligono) As G2dPunto

        Select Case tpr
            Case TipoPoligono.TriSx
                PuntoSupDes = por.Vertice(2)
            Case TipoPoligono.TriDx
                PuntoSupDes = por.Vertice(1)
            Case TipoPoligono.Quad
                PuntoSupDes = por.Vertice(2)
            Case Else
                PuntoSupDes = G2dPunto.Zero
        End Select

    End Function

    ''' <summary>
    ''' For each slice boundary within the circle's x range, finds the lower point where the
    ''' vertical line x crosses the circle. It keeps the boundary when that depth lies between the
    ''' boundary's bottom and top points. Then it keeps the last unbroken run of boundaries and
    ''' extends it by one at each end where the circle leaves through the top surface. Nothing comes
    ''' back if a vertical line misses the circle or fewer than three boundaries remain.
    ''' </summary>
    Private Shared Function CalcolaSuperficieCircolare(ByVal dst As DatiSuddivisioneTerreno, ByVal cen As G2dPunto, ByVal rag As Double, ByVal prec As Double) As DatiSuddivisioneSuperficie

        Dim ind, np As Integer
        Dim x, yy As Double
        Dim f As Integer
        Dim p0, p1 As G2dPunto
        Dim pt1, pt2 As G2dPunto
        Dim pc1, pc2 As G2dPunto
        Dim ll As New List(Of Integer)
        Dim lq As New List(Of Double)
        Dim ri As Boolean
        Dim pinf, psup As G2dPunto

        For ind = 0 To dst.NumeroInterstrisce - 1
            x = dst.Interstriscia(ind)
            If x < cen.x - rag - prec Then Continue For
            ' The loop ends at the first boundary past the circle's right edge, so later
            ' boundaries are never examined.
            If x > cen.x + rag + prec Then Exit For

            yy = 0.0
            ' At the two tangent abscissas the lower point is taken as the centre height, without
            ' intersecting.
            If Math.Abs(x - (cen.x - rag)) <= prec OrElse Math.Abs(x - (cen.x + rag)) <= prec Then
                yy = cen.y
            Else
                ' The call is given 2 * rag; with two hits the lower y is the slip-surface depth.
                f = G2d.IntersecaRettaCerchio(New G2dPunto(x, 0.0), G2dVettore.VersoreJy, cen, 2 * rag, pt1, pt2)
                Select Case f
                    Case 1
                        yy = pt1.y
                    Case 2
                        yy = Math.Min(pt1.y, pt2.y)
                    Case Else
                        Return Nothing
                End Select
            End If

            If dst(ind).NumeroPoligoni <= 0 Then Continue For

            pinf = dst.PuntoInfInterstriscia(ind)
            psup = dst.PuntoSupInterstriscia(ind)

            ' A circle point more than prec outside the boundary's vertical extent is not a
            ' contact with the soil.
            If yy < pinf.y - prec OrElse yy > psup.y + prec Then Continue For

            ll.Add(ind)
            lq.Add(yy)
        Next

        ' Scanning from the end, the first gap drops every earlier index: [3,4,7,8,9] stops at np
        ' = 2, since 7 <> 5, and becomes [7,8,9].
        For np = ll.Count - 1 To 1 Step -1
            ri = False
            If ll(np) <> ll(np - 1) + 1 Then
                ll.RemoveRange(0, np)
                lq.RemoveRange(0, np)
                Exit For
            End If
        Next

        ' If the first depth is not at the top surface, the top edge from the previous boundary is
        ' tested. A single crossing nearer its left end adds that boundary at the top point's
        ' height. Otherwise the first depth is raised to the top.
        If ll.Count > 0 AndAlso ll(0) > 0 Then
            p1 = dst.PuntoSupInterstriscia(ll(0))
            If Math.Abs(lq(0) - p1.y) > prec Then
                p0 = dst.PuntoSupInterstriscia(ll(0) - 1)
                np = G2d.IntersecaSegmentoCerchio(p0, p1, cen, 2 * rag, pt1, pt2)
                If np = 1 AndAlso G2d.DistanzaPuntoPunto2(pt1, p0) < G2d.DistanzaPuntoPunto2(pt1, p1) Then
                    ll.Insert(0, ll(0) - 1)
                    lq.Insert(0, p0.y)
                Else
                    lq(0) = p1.y
                End If
            End If
        End If

        ' Mirror of the left end: a single crossing nearer the next boundary's top point adds that
        ' boundary, otherwise the last depth is raised to the top.
        If ll.Count > 0 AndAlso ll(ll.Count - 1) < dst.NumeroInterstrisce - 1 Then
            p0 = dst.PuntoSupInterstriscia(ll(ll.Count - 1))
            If Math.Abs(lq(ll.Count - 1) - p0.y) > prec Then
                p1 = dst.PuntoSupInterstriscia(ll(ll.Count - 1) + 1)
                np = G2d.IntersecaSegmentoCerchio(p0, p1, cen, 2 * rag, pc1, pc2)
                If np = 1 AndAlso G2d.DistanzaPuntoPunto2(pc1, p0) > G2d.DistanzaPuntoPunto2(pc1, p1) Then
                    ll.Add(ll(ll.Count - 1) + 1)
                    lq.Add(p1.y)
                Else
                    lq(lq.Count - 1) = p0.y
                End If
            End If
        End If

        ' At least three boundaries, that is two slices, are needed for a surface.
        If ll.Count <= 2 Then
            Return Nothing
        Else
            Return New DatiSuddivisioneSuperficie(OrigineSuperficie.Nessuna, -1, -1, ll.ToArray, lq.ToArray)
        End If

    End Function

    ''' <summary>
    ''' Fellenius accepts any surface origin except Nessuna. BishopSemplificato accepts only
    ''' MagliaCentri and LiberaCircolare, and every other method is rejected.
    ''' </summary>
    Private Shared Function MetodoApplicabile(ByVal mc As Geo.MCalPendioEquLimite, ByVal osup As OrigineSuperficie) As Boolean

        If osup = OrigineSuperficie.Nessuna Then Return False

        Select Case mc
            Case Geo.MCalPendioEquLimite.Fellenius
                Return True
            Case Geo.MCalPendioEquLimite.BishopSemplificato
                If osup = OrigineSuperficie.MagliaCentri OrElse osup = OrigineSuperficie.LiberaCircolare Then Return True
        End Select

        Return False

    End Function

#End Region

#Region "Costruttori"

    Public Sub New()

        m_str_ds = New List(Of DatiStrato)()
        m_fal_df = New List(Of DatiFalda)()
        m_car_co = New List(Of DatiCaricoConcentrato)()
        m_car_di = New List(Of DatiCaricoDistribuito)()
        m_int_ti = New List(Of DatiTirante)()
        m_int_pa = New List(Of DatiPalo)()
        m_dsup = New DatiSuperfici()
        ' Defaults: maximum slice width 10, depth 100, rounding 0.01, tolerance 1e-8.
        m_lmax = 10
        m_prof = 100
        m_daz = New DatiAzioni()
        m_arrot = 1.0 / 100.0
        m_prec = 1.0E-8

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Lets the object be indexed directly as obj(i) for layer i; indices outside 0..Count-1 throw,
    ''' as List does.
    ''' </summary>
    Default Public Property Strato(ByVal ind As Integer) As DatiStrato
        Get
            Return m_str_ds(ind)
        End Get
        Set(ByVal value As DatiStrato)
            m_str_ds(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroStrati() As Integer
        Get
            Return m_str_ds.Count
        End Get
    End Property

    Public Property Falda(ByVal ind As Integer) As DatiFalda
        Get
            Return m_fal_df(ind)
        End Get
        Set(ByVal value As DatiFalda)
            m_fal_df(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroFalde() As Integer
        Get
            Return m_fal_df.Count
        End Get
    End Property

    Public Property CaricoConcentrato(ByVal ind As Integer) As DatiCaricoConcentrato
        Get
            Return m_car_co(ind)
        End Get
        Set(ByVal value As DatiCaricoConcentrato)
            m_car_co(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroCarichiConcentrati() As Integer
        Get
            Return m_car_co.Count
        End Get
    End Property

    Public Property CaricoDistribuito(ByVal ind As Integer) As DatiCaricoDistribuito
        Get
            Return m_car_di(ind)
        End Get
        Set(ByVal value As DatiCaricoDistribuito)
            m_car_di(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroCarichiDistribuiti() As Integer
        Get
            Return m_car_di.Count
        End Get
    End Property

    Public Property Tirante(ByVal ind As Integer) As DatiTirante
        Get
            Return m_int_ti(ind)
        End Get
        Set(ByVal value As DatiTirante)
            m_int_ti(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroTiranti() As Integer
        Get
            Return m_int_ti.Count
        End Get
    End Property

    Public Property Palo(ByVal ind As Integer) As DatiPalo
        Get
            Return m_int_pa(ind)
        End Get
        Set(ByVal value As DatiPalo)
            m_int_pa(ind) = value
        End Set
    End Property

    Public ReadOnly Property NumeroPali() As Integer
        Get
            Return m_int_pa.Count
        End Get
    End Property

    Public Property Azioni() As DatiAzioni
        Get
            Return m_daz
        End Get
        Set(ByVal value As DatiAzioni)
            m_daz = value
        End Set
    End Property

    Public Property SuperficiScivolamento() As DatiSuperfici
        Get
            Return m_dsup
        End Get
        Set(ByVal value As DatiSuperfici)
            m_dsup = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following numeric setters store the value as given, with no range check.
    ''' </summary>
    Public Property LarghezzaMaxStriscia() As Double
        Get
            Return m_lmax
        End Get
        Set(ByVal value As Double)
            m_lmax = value
        End Set
    End Property

    Public Property ProfonditaCalcolo() As Double
        Get
            Return m_prof
        End Get
        Set(ByVal value As Double)
            m_prof = value
        End Set
    End Property

    Public Property ArrotondamentoDiCalcolo() As Double
        Get
            Return m_arrot
        End Get
        Set(ByVal value As Double)
            m_arrot = value
        End Set
    End Property

    Public Property PrecisioneDiCalcolo() As Double
        Get
            Return m_prec
        End Get
        Set(ByVal value As Double)
            m_prec = value
        End Set
    End Property

#End Region

#Region "Metodi pubblici"

#Region "Strato"

    Public Sub AggiungiStrato()
        AggiungiStrato(New DatiStrato())
    End Sub

    Public Sub AggiungiStrato(ByVal ds As DatiStrato)
        m_str_ds.Add(ds)
    End Sub

    ''' <summary>
    ''' Inserts a default layer at ind, which may equal Count, and shifts later layers up by one
    ''' index.
    ''' </summary>
    Public Sub InserisciStrato(ByVal ind As Integer)
        m_str_ds.Insert(ind, New DatiStrato())
    End Sub

    Public Sub RimuoviStrato()
        ' Removes the last layer; on an empty list the index -1 throws.
        m_str_ds.RemoveAt(m_str_ds.Count - 1)
    End Sub

    Public Sub EliminaStrato(ByVal ind As Integer)
        m_str_ds.RemoveAt(ind)
    End Sub

    Public Sub SvuotaStrati()
        m_str_ds.Clear()
    End Sub

#End Region

#Region "Falda"

    Public Sub AggiungiFalda()
        AggiungiFalda(New DatiFalda())
    End Sub

    Public Sub AggiungiFalda(ByVal df As DatiFalda)
        m_fal_df.Add(df)
    End Sub

    ''' <summary>
    ''' Inserts a default water table at ind, shifting later ones up by one.
    ''' </summary>
    Public Sub InserisciFalda(ByVal ind As Integer)
        m_fal_df.Insert(ind, New DatiFalda())
    End Sub

    Public Sub RimuoviFalda()
        ' Removes the last water table; throws when the list is empty.
        m_fal_df.RemoveAt(m_fal_df.Count - 1)
    End Sub

    Public Sub EliminaFalda(ByVal ind As Integer)
        m_fal_df.RemoveAt(ind)
    End Sub

    Public Sub SvuotaFalda()
        m_fal_df.Clear()
    End Sub

#End Region

#Region "Carichi concentrati"

    Public Sub AggiungiCaricoConcentrato()
        AggiungiCaricoConcentrato(New DatiCaricoConcentrato())
    End Sub

    ''' <summary>
    ''' Builds the load from its application point and force vector, then appends it.
    ''' </summary>
    Public Sub AggiungiCaricoConcentrato(ByVal p As G2dPunto, ByVal f As G2dVettore)
        AggiungiCaricoConcentrato(New DatiCaricoConcentrato(p, f))
    End Sub

    Public Sub AggiungiCaricoConcentrato(ByVal cc As DatiCaricoConcentrato)
        m_car_co.Add(cc)
    End Sub

    Public Sub InserisciCaricoConcentrato(ByVal ind As Integer)
        m_car_co.Insert(ind, New DatiCaricoConcentrato())
    End Sub

    Public Sub RimuoviCaricoConcentrato()
        ' Removes the last concentrated load; throws when the list is empty.
        m_car_co.RemoveAt(m_car_co.Count - 1)
    End Sub

    Public Sub EliminaCaricoConcentrato(ByVal ind As Integer)
        m_car_co.RemoveAt(ind)
    End Sub

    Public Sub SvuotaCarichiConcentrati()
        m_car_co.Clear()
    End Sub

#End Region

#Region "Carichi distribuiti"

    Public Sub AggiungiCaricoDistribuito()
        ' Appends a default distributed load.
        AggiungiCaricoDistribuito(New DatiCaricoDistribuito())
    End Sub

#End Region

#End Region

End Class
