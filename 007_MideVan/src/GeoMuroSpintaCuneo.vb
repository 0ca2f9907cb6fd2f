' Models a retaining wall with its backfill: the wall and terrain profiles, soil layers, fill,
' water table, concentrated and distributed loads, actions, calculation depth and tolerance, plus
' methods that edit the layer and load lists. Loads given only by abscissa are dropped vertically
' onto the terrain profile, and a distributed load is split into one piece per terrain segment it
' covers. Shared helpers intersect the terrain with rays and segments, find the layer holding a
' point, cut soil polygons with a line, build water polygons below the water table, and then tag
' and sort every polygon. CalcolaSpintaPeggiore sweeps the thrust inclination through
' DatiSpinta.CalcolaSpinta and keeps the extreme resultant. The wedge is computed by handing the
' stored state to DatiSpinta.CalcolaCuneo.
Imports MideVan.Sda
Imports MideVan.Bgd
Imports MideVan.G2d

<Serializable>
Partial Public NotInheritable Class GeoMuroSpintaCuneo
    Implements IErrAutoDiagnosi

#Region "Funzioni private di supporto generali"
    ''' <summary>
    ''' Filter used by CercaPoligonoVicino when only soil polygons may be chosen: every material
    ''' except Acqua counts as soil.
    ''' </summary>
    Private Shared Function PredPoligonoTerroso(ByVal dp As DatiPoligono) As Boolean
        If dp.Materiale = MaterialePoligono.Acqua Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Finds the hit of the ray (pr, vr) with the terrain polyline that lies nearest to pr. ii is
    ''' the segment index of that hit, -1 when the ray only meets the horizontal extension running
    ''' left from the first vertex, -2 when it only meets the one running right from the last
    ''' vertex, and -3 when there is no hit at all.
    ''' </summary>
    Private Shared Sub IntersecaProfiloTerrenoConRaggio(ByVal prf_ter As G2dPolilinea, _
                                                        ByVal pr As G2dPunto, ByVal vr As G2dVettore, _
                                                        ByRef pi As G2dPunto, ByRef ii As Integer, _
                                                        ByVal prec As Double)
        Dim i, res As Integer
        Dim p0, p1 As G2dPunto

        pi = G2dPunto.Zero
        ' -3 means nothing found yet, so the first hit is accepted without a distance comparison.
        ii = -3
        If prf_ter.NumVertici <= 0 Then Return
        For i = 0 To prf_ter.NumVertici - 2
            res = G2d.IntersecaSegmentoRaggio(prf_ter.Vertice(i), prf_ter.Vertice(i + 1), pr, vr, p0, p1, prec)
            ' A result of 2 yields two points. The one nearer the ray origin is kept, and the case
            ' is then handled like a single hit.
            If res = 2 Then
                res = 1
                If G2d.DistanzaPuntoPunto2(pr, p1) < G2d.DistanzaPuntoPunto2(pr, p0) Then p0 = p1
            End If
            If res = 1 Then
                If ii = -3 OrElse G2d.DistanzaPuntoPunto2(p0, pr) < G2d.DistanzaPuntoPunto2(pi, pr) Then
                    pi = p0 : ii = i
                End If
            End If
        Next
        ' The horizontal extensions are tried only when no real segment was hit, and the left one
        ' is tried before the right one.
        If ii <> -3 Then Return
        If G2d.IntersecaRaggi(pr, vr, prf_ter.Vertice(0), New G2dVettore(-1, 0), pi, prec) = 1 Then ii = -1 : Return
        If G2d.IntersecaRaggi(pr, vr, prf_ter.Vertice(prf_ter.NumVertici - 1), New G2dVettore(1, 0), pi, prec) = 1 Then ii = -2 : Return
    End Sub
    ''' <summary>
    ''' Same scheme as the ray version, but it keeps the hit with the largest x rather than the
    ''' nearest one. When a call returns two points, the one with the larger x is chosen. The ii
    ''' codes are the same: segment index, -1 for the left extension, -2 for the right extension, -3
    ''' for no hit.
    ''' </summary>
    Private Shared Sub IntersecaProfiloTerrenoConSegmento(ByVal prf_ter As G2dPolilinea, _
                                                          ByVal p0s As G2dPunto, ByVal p1s As G2dPunto, _
                                                          ByRef pi As G2dPunto, ByRef ii As Integer, _
                                                          ByVal prec As Double)
        Dim i, res As Integer
        Dim p0, p1 As G2dPunto

        pi = G2dPunto.Zero
        ii = -3
        If prf_ter.NumVertici <= 0 Then Return
        For i = 0 To prf_ter.NumVertici - 2
            res = G2d.IntersecaSegmenti(prf_ter.Vertice(i), prf_ter.Vertice(i + 1), p0s, p1s, p0, p1, prec)
            If res = 2 Then
                res = 1
                If p0.x < p1.x Then p0 = p1
            End If
            If res = 1 Then
                ' pi.x < p0.x replaces the stored hit whenever a later segment gives a point
                ' further right.
                If ii = -3 OrElse pi.x < p0.x Then pi = p0 : ii = i
            End If
        Next
        ' Fallback used only when no terrain segment crosses the segment. It checks whether the
        ' segment meets the horizontal ray going left from the first vertex, then the ray going
        ' right from the last vertex.
        If ii <> -3 Then Return
        Select Case G2d.IntersecaSegmentoRaggio(p0s, p1s, _
                                                prf_ter.Vertice(0), New G2dVettore(-1, 0), p0, p1, prec)
            Case 1
                pi = p0 : ii = -1 : Return
            Case 2
                If p0.x < p1.x Then pi = p1 Else pi = p0
                ii = -1 : Return
        End Select
        Select Case G2d.IntersecaSegmentoRaggio(p0s, p1s, _
                                                prf_ter.Vertice(prf_ter.NumVertici - 1), New G2dVettore(1, 0), p0, p1, prec)
            Case 1
                pi = p0 : ii = -2 : Return
            Case 2
                If p0.x < p1.x Then pi = p1 Else pi = p0
                ii = -2 : Return
        End Select
    End Sub
    ''' <summary>
    ''' Returns the distance from p to the terrain, with ii coded as in the intersection helpers. An
    ''' empty profile gives Double.MaxValue and -3.
    ''' </summary>
    Private Shared Sub DistanzaPuntoDaProfiloTerreno(ByVal prf_ter As G2dPolilinea, _
                                                     ByVal p As G2dPunto, _
                                                     ByRef di As Double, ByRef ii As Integer)
        Dim di_sin, di_dex As Double

        If prf_ter.NumVertici <= 0 Then di = Double.MaxValue : ii = -3 : Return
        ' The value from LatoVicino is square-rooted, so it is taken as a squared distance.
        prf_ter.LatoVicino(p, ii, di) : di = Math.Sqrt(di)
        ' Outside the profile's x range, the vertical gap to the nearer end vertex stands for the
        ' horizontal extension. That gap wins only if it is shorter than the distance to the
        ' nearest segment.
        If p.x < prf_ter.Vertice(0).x Then
            di_sin = Math.Abs(p.y - prf_ter.Vertice(0).y)
            If di_sin < di Then di = di_sin : ii = -1
        ElseIf p.x > prf_ter.Vertice(prf_ter.NumVertici - 1).x Then
            di_dex = Math.Abs(p.y - prf_ter.Vertice(prf_ter.NumVertici - 1).y)
            If di_dex < di Then di = di_dex : ii = -2
        End If
    End Sub
    ''' <summary>
    ''' Layers are listed from the top down. Layer i (i &gt;= 1) begins at the line (PuntoStrato,
    ''' VettoreStrato), and layer 0's line is never read. Scanning stops at the first boundary that
    ''' lies at or below pc on the vertical through pc, so the last boundary found above pc gives
    ''' the index. Returns -1 for an empty list, or when a boundary has no single intersection with
    ''' that vertical.
    ''' </summary>
    Private Shared Function CercaStratoDaPunto(ByVal str_ds As List(Of DatiStrato), _
                                               ByVal pc As G2dPunto) As Integer
        Dim ind_best, i_trap As Integer
        Dim p As G2dPunto

        If str_ds.Count <= 0 Then Return -1
        ind_best = 0
        For i_trap = 1 To str_ds.Count - 1
            If G2d.IntersecaRette(pc, G2dVettore.VersoreJy, _
                                  str_ds(i_trap).PuntoStrato, str_ds(i_trap).VettoreStrato, _
                                  p) <> 1 Then Return -1
            ' Example: boundaries at y=8 and y=4 with pc.y=6. Index 1 lies above pc, so
            ' ind_best=1. Index 2 lies at or below pc, so the loop exits and 1 is returned.
            If p.y <= pc.y Then Exit For
            ind_best = i_trap
        Next
        Return ind_best
    End Function
    ''' <summary>
    ''' Returns the part of segment p0s-p1s that lies at or below the water table, measured on the
    ''' verticals through its ends, as pi0-pi1. Returns False when the water table is inactive, has
    ''' no single intersection, or lies below both ends.
    ''' </summary>
    Private Shared Function IntersecaFaldaConSegmento(ByVal p0s As G2dPunto, ByVal p1s As G2dPunto, _
                                                      ByVal fal_df As DatiFalda, _
                                                      ByRef pi0 As G2dPunto, ByRef pi1 As G2dPunto) As Boolean
        Dim pf0, pf1 As G2dPunto

        ' The outputs start as a degenerate point at p0s, so a False return still leaves them
        ' defined.
        pi0 = p0s : pi1 = p0s
        If Not fal_df.Attiva Then Return False
        pf0 = p0s : pf1 = p1s
        If G2d.IntersecaRette(fal_df.PuntoFalda, fal_df.VettoreFalda, _
                              p0s, G2dVettore.VersoreJy, _
                              pf0) <> 1 Then Return False
        If G2d.IntersecaRette(fal_df.PuntoFalda, fal_df.VettoreFalda, _
                              p1s, G2dVettore.VersoreJy, _
                              pf1) <> 1 Then Return False
        ' Both ends submerged gives the whole segment. With one end submerged, the segment is cut
        ' at its crossing with the water line, keeping the submerged end.
        If pf0.y >= p0s.y AndAlso pf1.y >= p1s.y Then
            pi0 = p0s : pi1 = p1s
        ElseIf pf0.y >= p0s.y Then
            If G2d.IntersecaSegmentoRetta(p0s, p1s, fal_df.PuntoFalda, fal_df.VettoreFalda, pi1) <> 1 Then Return False
            pi0 = p0s
        ElseIf pf1.y >= p1s.y Then
            If G2d.IntersecaSegmentoRetta(p0s, p1s, fal_df.PuntoFalda, fal_df.VettoreFalda, pi0) <> 1 Then Return False
            pi1 = p1s
        Else
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' A load point counts as inside the zone if the polygon contains it, or if it lies within prec
    ''' of one of the edges from vertex ind0 to ind1. Squared distances are compared with prec*prec.
    ''' When ind0 &gt;= ind1 no edge is tested, so only containment decides.
    ''' </summary>
    Private Shared Function ZonaContieneCarico(ByVal pc As G2dPoligono, ByVal ind0 As Integer, ByVal ind1 As Integer, _
                                               ByVal cp As G2dPunto, ByVal prec As Double) As Boolean
        Dim i As Integer
        Dim di, di_min As Double

        If pc.Contiene(cp) Then Return True
        di_min = Double.MaxValue
        For i = ind0 To ind1 - 1
            di = G2d.DistanzaPuntoSegmento2(cp, pc.Vertice(i), pc.Vertice(i + 1))
            di_min = Math.Min(di, di_min)
        Next
        If di_min <= prec * prec Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Builds the polygons lying between the vertex chain ind1 down to ind0 of pc and the line (pr,
    ''' vr), on the side where the vertices are at or below the line. Each run of submerged edges
    ''' becomes one polygon. The run is closed by the exit point, then the points on the line
    ''' vertically above the exit and above the entry point.
    ''' </summary>
    Private Shared Function CreaPoligoniRetta(ByVal pc As G2dPoligono, _
                                              ByVal ind0 As Integer, ByVal ind1 As Integer, _
                                              ByVal pr As G2dPunto, ByVal vr As G2dVettore, _
                                              ByVal prec As Double) As G2dPoligono()
        Dim i_acq As Integer
        Dim i_del, i_add, i_tgl, res As Integer
        Dim p0_lar, p1_lar, p0, p1, pi As G2dPunto
        Dim pg_app As G2dPoligono
        Dim pg_ris As List(Of G2dPoligono)

        ' An empty chain yields no polygons.
        If ind0 = ind1 Then Return New G2dPoligono() {}
        i_del = ind1 : i_add = ind0
        pg_ris = New List(Of G2dPoligono)
        i_acq = 0
        p1 = G2dPunto.Zero : p0 = G2dPunto.Zero : pi = G2dPunto.Zero
        pg_app = New G2dPoligono()
        ' se il primo vertice è sottoacqua lo aggiungo
        G2d.IntersecaRette(pr, vr, pc.Vertice(i_del), G2dVettore.VersoreJy, pi)
        ' Here p1 is the entry point of the current run. A submerged starting vertex serves as its
        ' own entry. Its vertical projection onto the line is added only when the run closes.
        If pc.Vertice(i_del).y <= pi.y Then p1 = pc.Vertice(i_del) : pg_app.Aggiungi(p1) : i_acq = 1
        ' Walks the chain backwards, edge by edge from vertex i_tgl to i_tgl-1. i_acq is 1 while
        ' inside a submerged run.
        For i_tgl = i_del To i_add + 1 Step -1
            p0_lar = pc.Vertice(i_tgl) : p1_lar = pc.Vertice(i_tgl - 1)
            If i_acq = 0 Then
                res = G2d.IntersecaSegmentoRetta(p0_lar, p1_lar, pr, vr, p1, prec)
                ' When the call returns 2, the edge's far end p1_lar is used as the crossing.
                If res = 2 Then res = 1 : p1 = p1_lar
                If res = 1 Then i_acq = 1 : pg_app = New G2dPoligono() : pg_app.Aggiungi(p1)
            Else
                res = G2d.IntersecaSegmentoRetta(p0_lar, p1_lar, pr, vr, p0, prec)
                If res = 2 Then res = 1 : p0 = p0_lar
                If res = 1 Then
                    ' A crossing closer than prec to the entry point does not close the run. This
                    ' avoids a zero-width polygon where the chain only touches the line.
                    If G2d.DistanzaPuntoPunto2(p1, p0) > prec * prec Then
                        pg_app.Aggiungi(pc.Vertice(i_tgl))
                        If G2d.DistanzaPuntoPunto2(pc.Vertice(i_tgl), p0) > prec * prec Then pg_app.Aggiungi(p0)
                        G2d.IntersecaRette(pr, vr, p0, G2dVettore.VersoreJy, pi) : pg_app.Aggiungi(pi)
                        G2d.IntersecaRette(pr, vr, p1, G2dVettore.VersoreJy, pi) : pg_app.Aggiungi(pi)
                        ' Collinear vertices are removed only from runs closed inside the loop;
                        ' the run closed after the loop is added as built.
                        pg_app.EliminaVerticiAllineati(prec) : pg_ris.Add(pg_app)
                        i_acq = 0
                    End If
                Else
                    ' Skips a vertex equal to the last one stored. For example, a submerged start
                    ' vertex is already in pg_app when the loop reaches it.
                    If G2d.DistanzaPuntoPunto2(pg_app.Vertice(pg_app.NumVertici - 1), pc.Vertice(i_tgl)) > prec * prec Then
                        pg_app.Aggiungi(pc.Vertice(i_tgl))
                    End If
                End If
            End If
        Next
        ' A run still open at ind0 is closed with vertex ind0, its projection on the line and the
        ' projection of the entry point.
        If i_acq = 1 Then
            p0 = pc.Vertice(i_add) : pg_app.Aggiungi(p0)
            G2d.IntersecaRette(pr, vr, p0, G2dVettore.VersoreJy, pi) : pg_app.Aggiungi(pi)
            G2d.IntersecaRette(pr, vr, p1, G2dVettore.VersoreJy, pi) : pg_app.Aggiungi(pi)
            pg_ris.Add(pg_app) : i_acq = 0
        End If
        Return pg_ris.ToArray
    End Function
    ''' <summary>
    ''' Replaces each polygon that the line (pr, vr) splits with its pieces, dropping null pieces
    ''' and those with two or fewer vertices. Pieces are inserted at position i, so they are
    ''' re-examined by the same cut before i moves on. Only a polygon that does not split advances
    ''' i.
    ''' </summary>
    Private Shared Sub TagliaPoligoniConRetta(ByVal pol As List(Of DatiPoligono), _
                                              ByVal pr As G2dPunto, ByVal vr As G2dVettore, _
                                              ByVal prec As Double)
        Dim i, j, s_min As Integer
        Dim tp As New G2dTagliaPoligono()

        tp.PrecisioneDiCalcolo = prec
        i = 0
        While i < pol.Count
            With pol(i)
                tp.Taglia(.Poligono, pr, vr)
                If tp.NumeroPoligoni > 1 Then
                    pol.RemoveAt(i)
                    For j = 0 To tp.NumeroPoligoni - 1
                        If tp.Poligono(j) Is Nothing OrElse tp.Poligono(j).NumVertici <= 2 Then Continue For
                        ' Each piece is rotated to start at the vertex given by VerticeInfSin,
                        ' which fixes the vertex order of every stored piece.
                        s_min = tp.Poligono(j).VerticeInfSin()
                        If s_min > 0 Then tp.Poligono(j).CambiaIndiceIniziale(s_min)
                        pol.Insert(i, New DatiPoligono(tp.Poligono(j)))
                    Next
                Else
                    i += 1
                End If
            End With
        End While
    End Sub
    ''' <summary>
    ''' Fills in the centroid, absolute area, layer index and wet or dry material of each soil
    ''' polygon. When the water table is active, it adds the water polygons built under it along
    ''' pc's chain ind0..ind1. Finally it sorts the whole list by centroid height.
    ''' </summary>
    Private Shared Sub CompletaDatiPoligoni(ByVal pol As List(Of DatiPoligono), _
                                            ByVal pc As G2dPoligono, ByVal ind0 As Integer, ByVal ind1 As Integer, _
                                            ByVal str_ds As List(Of DatiStrato), _
                                            ByVal fal_df As DatiFalda, _
                                            ByVal prec As Double)
        Dim i As Integer
        Dim pi As G2dPunto
        Dim pg As G2dPoligono()
        Dim dp As DatiPoligono

        For i = 0 To pol.Count - 1
            pol(i).Baricentro = pol(i).Poligono.Baricentro
            ' Area is made positive because its sign depends on the vertex orientation.
            pol(i).Area = Math.Abs(pol(i).Poligono.Area)
            pol(i).IndiceStrato = CercaStratoDaPunto(str_ds, pol(i).Baricentro)
            If fal_df.Attiva Then
                pi = fal_df.PuntoFalda
                If G2d.IntersecaRette(pol(i).Baricentro, G2dVettore.VersoreJy, _
                                      fal_df.PuntoFalda, fal_df.VettoreFalda, _
                                      pi) = 1 Then
                    ' A centroid lying at or below the water table on its vertical means wet,
                    ' otherwise dry. If there is no single intersection, the material is left
                    ' unchanged.
                    If pol(i).Baricentro.y <= pi.y Then pol(i).Materiale = MaterialePoligono.TerrenoBagnato Else pol(i).Materiale = MaterialePoligono.TerrenoAsciutto
                End If
            End If
        Next
        ' Water polygons get layer index -1, since they belong to no soil layer.
        If fal_df.Attiva Then
            pg = CreaPoligoniRetta(pc, ind0, ind1, fal_df.PuntoFalda, fal_df.VettoreFalda, prec)
            For i = 0 To pg.Length - 1
                dp = New DatiPoligono(pg(i))
                dp.Baricentro = dp.Poligono.Baricentro
                dp.Area = Math.Abs(dp.Poligono.Area)
                dp.IndiceStrato = -1
                dp.Materiale = MaterialePoligono.Acqua
                pol.Add(dp)
            Next
        End If
        ' Sorting comes last, so the water polygons are placed among the soil polygons by centroid
        ' height.
        pol.Sort(New ConfrontaDatiPoligonoPerQuotaBaricentro())
    End Sub
    ''' <summary>
    ''' Returns the result of VetCercaMinore for the polygon whose centroid is closest to p. When
    ''' trfl is set, PredPoligonoTerroso excludes water polygons.
    ''' </summary>
    Private Shared Function CercaPoligonoVicino(ByVal pol As List(Of DatiPoligono), ByVal p As G2dPunto, _
                                                ByVal trfl As Boolean) As Integer
        If Not trfl Then Return VetCercaMinore(pol, New ConfrontaDatiPoligonoPerDistanzaBaricentro(p))
        Return VetCercaMinore(pol, New ConfrontaDatiPoligonoPerDistanzaBaricentro(p), AddressOf PredPoligonoTerroso)
    End Function
#End Region

#Region "Calcolo Migliore della Spinta"
    ''' <summary>
    ''' Overload used when the wall is referenced by yssc. Passing ic_mur = -1 sends the main
    ''' overload down its yssc path.
    ''' </summary>
    Private Shared Function CalcolaSpintaPeggiore(ByVal prf_mur As G2dPolilinea, ByVal prf_ter As G2dPolilinea, _
                                                  ByVal str_ds As List(Of DatiStrato), _
                                                  ByVal str_dr As DatiRiempimento, _
                                                  ByVal fal_df As DatiFalda, _
                                                  ByVal car_co As List(Of DatiCaricoConcentrato), _
                                                  ByVal car_di As List(Of DatiCaricoDistribuito), _
                                                  ByVal daz As DatiAzioni, _
                                                  ByVal prof As Double, ByVal yssc As Double, _
                                                  ByVal ts As TipoSpinta, ByVal prec As Double) As DatiSpinta
        Return CalcolaSpintaPeggiore(prf_mur, prf_ter, _
                                     str_ds, str_dr, fal_df, _
                                     car_co, car_di, daz, _
                                     prof, _
                                     yssc, _
                                     G2dPunto.Zero, -1, _
                                     ts, prec)
    End Function
    ''' <summary>
    ''' Overload used when the wall is referenced by a point and an index. It passes yssc = 0, which
    ''' the main overload ignores when ic_mur &gt;= 0.
    ''' </summary>
    Private Shared Function CalcolaSpintaPeggiore(ByVal prf_mur As G2dPolilinea, ByVal prf_ter As G2dPolilinea, _
                                                  ByVal str_ds As List(Of DatiStrato), _
                                                  ByVal str_dr As DatiRiempimento, _
                                                  ByVal fal_df As DatiFalda, _
                                                  ByVal car_co As List(Of DatiCaricoConcentrato), _
                                                  ByVal car_di As List(Of DatiCaricoDistribuito), _
                                                  ByVal daz As DatiAzioni, _
                                                  ByVal prof As Double, _
                                                  ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, _
                                                  ByVal ts As TipoSpinta, ByVal prec As Double) As DatiSpinta
        Return CalcolaSpintaPeggiore(prf_mur, prf_ter, _
                                     str_ds, str_dr, fal_df, _
                                     car_co, car_di, daz, _
                                     prof, _
                                     0, _
                                     pc_mur, ic_mur, _
                                     ts, prec)
    End Function
    ''' <summary>
    ''' Computes a baseline thrust, then recomputes it for evenly spaced DeltaInclinazione values.
    ''' For Attiva it keeps the largest positive resultant u; for Passiva it keeps the smallest. The
    ''' first computation whose Forze is set is returned unchanged if no sweep result beats it.
    ''' </summary>
    Private Shared Function CalcolaSpintaPeggiore(ByVal prf_mur As G2dPolilinea, ByVal prf_ter As G2dPolilinea, _
                                                  ByVal str_ds As List(Of DatiStrato), _
                                                  ByVal str_dr As DatiRiempimento, _
                                                  ByVal fal_df As DatiFalda, _
                                                  ByVal car_co As List(Of DatiCaricoConcentrato), _
                                                  ByVal car_di As List(Of DatiCaricoDistribuito), _
                                                  ByVal daz As DatiAzioni, _
                                                  ByVal prof As Double, ByVal yssc As Double, _
                                                  ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, _
                                                  ByVal ts As TipoSpinta, ByVal prec As Double) As DatiSpinta
        Dim di, dispmin, dispmax, spmin, sp, hf As Double
        Dim i, nr As Integer
        Dim opz As OpzioniSpinta
        Dim ris, ris_best As DatiSpinta

        ' trovo le inclinazioni di spinta minima e massima
        dispmin = -40 : dispmax = 5
        ' Active range -40..5, passive range -5..20.
        If ts = TipoSpinta.Passiva Then dispmin = -5 : dispmax = 20
        ' Step of 0.5: the active sweep has 1 + 45/0.5 = 91 points and the passive one has 1 +
        ' 25/0.5 = 51.
        nr = 1 + Convert.ToInt32((dispmax - dispmin) / 0.5)
        ' calcolo l'altezza del muro
        hf = 100
        ' Wall height is the y of the first vertex minus the y of the last, with 100 when the
        ' profile has fewer than two vertices.
        If prf_mur.NumVertici > 1 Then hf = prf_mur.Vertice(0).y - prf_mur.Vertice(prf_mur.NumVertici - 1).y
        ' Minimum improvement required to replace the current result. Example: hf=5 and prof=100
        ' give 0.0001*5*100 = 0.05.
        spmin = 0.0001 * hf * prof
        ' creo le opzioni
        opz = New OpzioniSpinta(ts, 0)
        ris = New DatiSpinta()
        ' A negative ic_mur selects the CalcolaSpinta overload that takes yssc; otherwise the
        ' overload with the wall point and index is used.
        If ic_mur < 0 Then
            ris.CalcolaSpinta(prf_mur, prf_ter, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, yssc, opz, prec)
        Else
            ris.CalcolaSpinta(prf_mur, prf_ter, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, pc_mur, ic_mur, opz, prec)
        End If
        sp = 0
        ' If the baseline has no forces, sp stays 0.
        If ris.Forze IsNot Nothing Then sp = ris.Forze.MuroSpinte.ForzaRisultante.u
        For i = 0 To nr - 1
            di = dispmin + i * (dispmax - dispmin) / (nr - 1)
            opz.DeltaInclinazione = di
            ris_best = New DatiSpinta()
            If ic_mur < 0 Then
                ris_best.CalcolaSpinta(prf_mur, prf_ter, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, yssc, opz, prec)
            Else
                ris_best.CalcolaSpinta(prf_mur, prf_ter, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, pc_mur, ic_mur, opz, prec)
            End If
            If ris_best.Forze Is Nothing Then Continue For
            With ris_best.Forze.MuroSpinte.ForzaRisultante
                ' Results with no forces or a non-positive resultant are skipped.
                If .u <= 0 Then Continue For
                Select Case ts
                    Case TipoSpinta.Attiva
                        ' A result replaces the current one only if it exceeds sp by more than
                        ' spmin. Near-equal values therefore keep the earlier one.
                        If .u <= (sp + spmin) Then Continue For
                        sp = .u : ris = ris_best
                    Case TipoSpinta.Passiva
                        ' For passive thrust the result must be lower than sp by more than spmin.
                        ' When the baseline has no forces, sp is 0, and a positive u can then
                        ' never pass this test.
                        If .u >= (sp - spmin) Then Continue For
                        sp = .u : ris = ris_best
                End Select
            End With
        Next

        Return ris

    End Function
#End Region

#Region "DatiMuroSpintaCuneo"
    ''' <summary>
    ''' Model state read by the calculation methods. m_prof defaults to 100 and m_prec to 1e-8.
    ''' </summary>
    Private m_prf_mur, m_prf_ter As G2dPolilinea
    Private m_str_ds As List(Of DatiStrato)
    Private m_str_dr As DatiRiempimento
    Private m_fal_df As DatiFalda
    Private m_car_co As List(Of DatiCaricoConcentrato)
    Private m_car_di As List(Of DatiCaricoDistribuito)
    Private m_daz As DatiAzioni
    Private m_prof, m_prec As Double

    ' Costruttore
    Public Sub New()
        m_prf_mur = New G2dPolilinea()
        m_prf_ter = New G2dPolilinea()
        m_str_ds = New List(Of DatiStrato)
        m_str_dr = New DatiRiempimento()
        m_fal_df = New DatiFalda()
        m_car_co = New List(Of DatiCaricoConcentrato)
        m_car_di = New List(Of DatiCaricoDistribuito)
        m_daz = New DatiAzioni()
        m_prof = 100
        m_prec = 0.00000001
    End Sub

    ' Proprietà che definisce il profilo del muro
    Public Property ProfiloMuro() As G2dPolilinea
        Get
            Return m_prf_mur
        End Get
        Set(ByVal value As G2dPolilinea)
            m_prf_mur = value
        End Set
    End Property

    ' Proprietà che definisce il profilo del terreno
    Public Property ProfiloTerreno() As G2dPolilinea
        Get
            Return m_prf_ter
        End Get
        Set(ByVal value As G2dPolilinea)
            m_prf_ter = value
        End Set
    End Property

    ' Indexer che definisce gli strati di terreno (DatiStrato) a partire da quelli sulla sommità
    Default Public Property Strato(ByVal ind As Integer) As DatiStrato
        Get
            Return m_str_ds(ind)
        End Get
        Set(ByVal value As DatiStrato)
            m_str_ds(ind) = value
        End Set
    End Property

    ' Numero di strati di terreno
    Public ReadOnly Property NumeriStrati() As Integer
        Get
            Return m_str_ds.Count
        End Get
    End Property

    ' Proprietà che definisce il riempimento dietro al muro (DatiRiempimento)
    Public Property Riempimento() As DatiRiempimento
        Get
            Return m_str_dr
        End Get
        Set(ByVal value As DatiRiempimento)
            m_str_dr = value
        End Set
    End Property

    ' Proprietà che definisce la falda
    Public Property Falda() As DatiFalda
        Get
            Return m_fal_df
        End Get
        Set(ByVal value As DatiFalda)
            m_fal_df = value
        End Set
    End Property

    ' Proprietà indicizzata che definisce il carico concentrato sulla sommità del terreno
    Public Property CaricoConcentrato(ByVal ind As Integer) As DatiCaricoConcentrato
        Get
            Return m_car_co(ind)
        End Get
        Set(ByVal value As DatiCaricoConcentrato)
            m_car_co(ind) = value
        End Set
    End Property

    ' Numero di carichi concentrati
    Public ReadOnly Property NumeroCarichiConcentrati() As Integer
        Get
            Return m_car_co.Count
        End Get
    End Property

    ' Proprietà indicizzata che definisce il carico distribuito sulla sommità del terreno
    Public Property CaricoDistribuito(ByVal ind As Integer) As DatiCaricoDistribuito
        Get
            Return m_car_di(ind)
        End Get
        Set(ByVal value As DatiCaricoDistribuito)
            m_car_di(ind) = value
        End Set
    End Property

    ' Numero di carichi distribuiti
    Public ReadOnly Property NumeroCarichiDistribuiti() As Integer
        Get
            Return m_car_di.Count
        End Get
    End Property

    ' Proprietà che definisce le azioni complessive sul muro (DatiAzioni)
    Public Property Azioni() As DatiAzioni
        Get
            Return m_daz
        End Get
        Set(ByVal value As DatiAzioni)
            m_daz = value
        End Set
    End Property

    ' Proprietà che definisce la profondita` del muro rispetto al piano normale al profilo
    ' usata per il calcolo delle spinte e delle forze nel muro
    Public Property ProfonditaCalcolo() As Double
        Get
            Return m_prof
        End Get
        Set(ByVal value As Double)
            m_prof = value
        End Set
    End Property

    ' Proprietà che definisce la precisione per i calcoli
    Public Property PrecisioneDiCalcolo() As Double
        Get
            Return m_prec
        End Get
        Set(ByVal value As Double)
            m_prec = value
        End Set
    End Property

#End Region

#Region "DatiStrato"
    Public Sub AggiungiStrato()
        AggiungiStrato(New DatiStrato())
    End Sub

    Public Sub AggiungiStrato(ByVal ds As DatiStrato)
        m_str_ds.Add(ds)
    End Sub

    Public Sub InserisciStrato(ByVal ind As Integer)
        m_str_ds.Insert(ind, New DatiStrato())
    End Sub

    ''' <summary>
    ''' Removes the last layer. List(Of T).RemoveAt throws ArgumentOutOfRangeException when the list
    ''' is empty.
    ''' </summary>
    Public Sub RimuoviStrato()
        m_str_ds.RemoveAt(m_str_ds.Count - 1)
    End Sub

    Public Sub EliminaStrato(ByVal ind As Integer)
        m_str_ds.RemoveAt(ind)
    End Sub

    Public Sub SvuotaStrati()
        m_str_ds.Clear()
    End Sub
#End Region

#Region "DatiCaricoConcentrato"
    Public Sub AggiungiCaricoConcentrato()
        AggiungiCaricoConcentrato(New DatiCaricoConcentrato())
    End Sub

    Public Sub AggiungiCaricoConcentrato(ByVal p As G2dPunto, ByVal f As G2dVettore)
        AggiungiCaricoConcentrato(New DatiCaricoConcentrato(p, f))
    End Sub

    ''' <summary>
    ''' Puts a concentrated load at the terrain point above abscissa x. The ray starts at y =
    ''' Double.MinValue and goes along VersoreJy. Returns False when the profile has fewer than two
    ''' vertices, when there is no hit, or when the hit is only on the left extension. A hit on the
    ''' right extension beyond the last vertex is accepted.
    ''' </summary>
    Public Function AggiungiCaricoConcentrato(ByVal x As Double, ByVal f As G2dVettore) As Boolean
        Dim ind As Integer
        Dim pi, p As G2dPunto

        If m_prf_ter.NumVertici <= 1 Then Return False
        p = New G2dPunto(x, Double.MinValue)
        IntersecaProfiloTerrenoConRaggio(m_prf_ter, p, G2dVettore.VersoreJy, pi, ind, m_prec)
        If ind = -3 OrElse ind = -1 Then Return False
        AggiungiCaricoConcentrato(New DatiCaricoConcentrato(pi, f))
        Return True
    End Function

    Public Sub AggiungiCaricoConcentrato(ByVal cc As DatiCaricoConcentrato)
        m_car_co.Add(cc)
    End Sub

    Public Sub InserisciCaricoConcentrato(ByVal ind As Integer)
        m_car_co.Insert(ind, New DatiCaricoConcentrato())
    End Sub

    Public Sub RimuoviCaricoConcentrato()
        m_car_co.RemoveAt(m_car_co.Count - 1)
    End Sub

    Public Sub EliminaCaricoConcentrato(ByVal ind As Integer)
        m_car_co.RemoveAt(ind)
    End Sub

    Public Sub SvuotaCarichiConcentrati()
        m_car_co.Clear()
    End Sub
#End Region

#Region "DatiCaricoDistribuito"
    Public Sub AggiungiCaricoDistribuito()
        AggiungiCaricoDistribuito(New DatiCaricoDistribuito())
    End Sub

    Public Sub AggiungiCaricoDistribuito(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, _
                                         ByVal p1 As G2dPunto, ByVal f1 As G2dVettore)
        AggiungiCaricoDistribuito(New DatiCaricoDistribuito(p0, f0, p1, f1))
    End Sub

    ''' <summary>
    ''' Projects x0 and x1 onto the terrain the same way as the concentrated-load overload. It then
    ''' adds one distributed load for each terrain segment between them and returns how many were
    ''' added, or 0 when rejected. Rejected cases are x0 &gt;= x1, a profile with fewer than two
    ''' vertices, an end with no hit or only a left-extension hit, and reversed segment indices.
    ''' </summary>
    Public Function AggiungiCaricoDistribuito(ByVal x0 As Double, ByVal f0 As G2dVettore, _
                                              ByVal x1 As Double, ByVal f1 As G2dVettore) As Integer
        Dim len, x0l, x1l, fr0, fr1 As Double
        Dim ind0, ind1, ncd, i As Integer
        Dim p0, p1, p, pi0, pi1 As G2dPunto
        Dim fr, fl As G2dVettore

        ' faccio qualche controllo
        If x0 >= x1 OrElse m_prf_ter.NumVertici <= 1 Then Return 0
        ' trovo gli estremi dell'intersezione con il terreno
        p = New G2dPunto(x0, Double.MinValue)
        IntersecaProfiloTerrenoConRaggio(m_prf_ter, p, G2dVettore.VersoreJy, pi0, ind0, m_prec)
        If ind0 = -3 OrElse ind0 = -1 Then Return 0
        p = New G2dPunto(x1, Double.MinValue)
        IntersecaProfiloTerrenoConRaggio(m_prf_ter, p, G2dVettore.VersoreJy, pi1, ind1, m_prec)
        If ind1 = -3 OrElse ind1 = -1 Then Return 0
        ' a questo punto ind0 e ind1 non possono essere -3 (ERR_NON_TROVATO)
        If ind1 <> -2 AndAlso ind0 > ind1 Then Return 0
        ' se entrambi i punti sono oltre la fine del profilo il carico è unico
        If ind0 = -2 AndAlso ind1 = -2 Then
            ' Both ends on the right horizontal extension, or both on the same segment, give a
            ' single load from pi0 to pi1 with the forces as given.
            If pi0.x < pi1.x Then AggiungiCaricoDistribuito(pi0, f0, pi1, f1) : Return 1
            Return 0
        ElseIf ind0 >= 0 AndAlso ind0 = ind1 Then
            ' se sono uguali devo vedere che sia vero che x0<x1
            If pi0.x < pi1.x Then AggiungiCaricoDistribuito(pi0, f0, pi1, f1) : Return 1
            Return 0
        End If
        ' se i due punti sono su lati diversi del profilo devo mettere tanti carichi distribuiti
        ' quanti sono i lati interessati altrimenti l'area delle spinte viene sbagliata
        ' Analizzo i vari vertici
        ncd = 0 : If ind1 = -2 Then ind1 = m_prf_ter.NumVertici - 1
        ' len is positive, because the vertical hits keep x0 and x1 as their abscissas.
        len = pi1.x - pi0.x
        For i = ind0 To ind1
            p0 = m_prf_ter.Vertice(i) : If i = ind0 Then p0 = pi0
            p1 = pi1 : If i < ind1 Then p1 = m_prf_ter.Vertice(i + 1)
            ' Forces are interpolated linearly in x. Example: x0=0, x1=10, f0=(0,-10), f1=(0,-20),
            ' vertex at x=4. The first piece runs 0..4 with (0,-10) to (0,-14), and the second
            ' runs 4..10 with (0,-14) to (0,-20).
            x0l = p0.x - pi0.x : fr0 = x0l / len : fl = f0 + fr0 * (f1 - f0)
            x1l = p1.x - pi0.x : fr1 = x1l / len : fr = f0 + fr1 * (f1 - f0)
            AggiungiCaricoDistribuito(p0, fl, p1, fr) : ncd += 1
        Next
        Return ncd

    End Function

    Public Sub AggiungiCaricoDistribuito(ByVal cd As DatiCaricoDistribuito)
        m_car_di.Add(cd)
    End Sub

    Public Sub InserisciCaricoDistribuito(ByVal ind As Integer)
        m_car_di.Insert(ind, New DatiCaricoDistribuito())
    End Sub

    Public Sub RimuoviCaricoDistribuito()
        m_car_di.RemoveAt(m_car_di.Count - 1)
    End Sub

    Public Sub EliminaCaricoDistribuito(ByVal ind As Integer)
        m_car_di.RemoveAt(ind)
    End Sub

    Public Sub SvuotaCarichiDistribuiti()
        m_car_di.Clear()
    End Sub
#End Region

#Region "CalcolaCuneoSpinta"
    ''' <summary>
    ''' Computes the thrust wedge from the stored geometry, layers, fill, water table and precision.
    ''' The loads and actions are not passed to this calculation.
    ''' </summary>
    Public Function CalcolaCuneoSpinta(ByVal yssc As Double, _
                                       ByVal osp As OpzioniSpinta) As DatiCuneo
        Dim sp As New DatiSpinta()
        sp.CalcolaCuneo(m_prf_mur, m_prf_ter, _
                        m_str_ds, m_str_dr, m_fal_df, _
                        yssc, osp, m_prec)
        Return sp.Cuneo
    End Function
#End Region

#Region "CalcolaSpinta"
    ''' <summary>
    ''' Delegates to the three-argument CalcolaSpinta overload, with 0 as the third argument.
    ''' </summary>
    Public Function CalcolaSpinta(ByVal yssc As Double, ByVal ts As TipoSpinta) As DatiSpinta
        Return CalcolaSpinta(yssc, ts, 0)
    End Function
#End Region

End Class
