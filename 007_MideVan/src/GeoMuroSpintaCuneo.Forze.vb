' Cuts the soil wedge between a wall profile, a terrain profile and a sliding surface into closed
' polygons: one strip for each sliding-surface segment, plus one polygon for each wall segment
' marked MuroMensola. It also defines the containers that hold the forces computed on those
' polygons. DatiCuneo.Calcola drives the geometry. For each segment it asks the CercaPuntoSommita
' helpers for the point hit by a vertical ray from each end, walks the terrain or wall profile
' between those two points, and hands the polygon with its index markers to DatiStriscia or
' DatiMensola. The force classes are zero-filled lists or plain fields with Friend setters, and
' each can sum its contents into a resultant.
Imports MideVan.Geo
Imports MideVan.GeoOfs

Partial Public NotInheritable Class GeoMuroSpintaCuneo
  Implements IErrAutoDiagnosi

  Partial Public NotInheritable Class DatiCuneo

    '--------------------------------------------------------------------------------
    Friend Sub Calcola(dpro As GeoMuroSpintaCuneo.DatiProfili, dssc As GeoMuroSpintaCuneo.DatiSuperficieScivolamento, str_ds As List(Of GeoMuroSpintaCuneo.DatiStrato), fal_df As GeoMuroSpintaCuneo.DatiFalda, prec As Double)
      '--------------------------------------------------------------------------------
      m_str.Clear() 'tolgo strisce precedenti
      ' Both lists are cleared before any validity check, so a call that exits early leaves them
      ' empty rather than holding results from an earlier call.
      m_men.Clear() 'tolgo mensole precedenti

      'controllo validita' profilo muro
      If dpro.ProfiloMuroCalcolo.NumVertici <= 1 Then Exit Sub
      'controllo validita' profilo terreno
      If dpro.ProfiloTerrenoCalcolo.NumVertici <= 1 Then Exit Sub
      'controllo validita' superficie
      If dssc.Superficie.NumVertici <= 1 Then Exit Sub
      'controllo validita' strati
      If str_ds.Count <= 0 Then Exit Sub
      'calcola strisce
      For i As Integer = 0 To dssc.Superficie.NumVertici - 2
        'cerca indice sommita' inferiore 
        Dim isx_i As Integer
        ' Strip i lies on the surface segment from vertex i to vertex i+1. The _i outputs describe
        ' the point found above vertex i and the _s outputs the point found above vertex i+1, each
        ' with the profile index it lies on and whether that is terrain or wall.
        Dim psx_i As G2dPunto
        Dim tipo_i As GeoMuroSpintaCuneo.MaterialeContatto
        CercaPuntoSommitaStrisciaSx(dpro, dssc, i, isx_i, psx_i, tipo_i, prec)
        'cerca indice sommita' superiore 
        Dim isx_s As Integer
        Dim psx_s As G2dPunto
        Dim tipo_s As GeoMuroSpintaCuneo.MaterialeContatto
        CercaPuntoSommitaStrisciaDx(dpro, dssc, i, isx_s, psx_s, tipo_s, prec)
        ' Vertices are added in this order: the two base points, the top above i+1, a walk back
        ' along the terrain and/or the wall, then the top above i. A candidate closer than prec to
        ' the last added vertex is skipped, so p gets no zero-length edges.
        Dim p As New G2dPoligono
        ' ind holds six positions inside p, all -1 until set. 0 and 1 are the base ends, 2 is the
        ' top above i+1, 3 is the last vertex added by the walk, 4 is a copy of 2, and 5 is the
        ' end of the terrain part of the walk.
        Dim ind(5) As Integer
        For ii As Integer = 0 To ind.Length - 1 : ind(ii) = -1 : Next
        ' il, pl and rl are parallel lists with one entry per wall side that bounds the strip: the
        ' wall segment index, its start point and its end point, clipped at the top points.
        Dim il As New List(Of Integer)
        Dim pl As New List(Of G2dPunto)
        Dim rl As New List(Of G2dPunto)
        p.Aggiungi(dssc.Superficie.Vertice(i))
        p.Aggiungi(dssc.Superficie.Vertice(i + 1))
        ind(0) = 0
        ind(1) = 1
        ind(2) = ind(1)
        ' Squared distances are compared with prec*prec, which avoids a square root. If the top
        ' above i+1 coincides with surface vertex i+1, ind(2) stays at 1.
        If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), psx_s) <= prec * prec) Then
          p.Aggiungi(psx_s)
          ind(2) = p.NumVertici - 1
        End If
        ind(3) = ind(2)
        ind(4) = ind(2)
        If tipo_s = GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
          If tipo_i = GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
            ' Both tops are on terrain, so the walk goes downward through terrain indices from
            ' isx_s to isx_i and puts the exact point psx_i in place of terrain vertex isx_i.
            ' Example: isx_s=5 and isx_i=3 add terrain vertices 5 and 4, then psx_i.
            For iii As Integer = isx_s To isx_i Step -1
              Dim pp As G2dPunto = G2dPunto.Zero
              If iii = isx_i Then
                pp = psx_i
              Else
                pp = dpro.ProfiloTerrenoCalcolo.Vertice(iii)
              End If
              If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), pp) <= prec * prec) Then
                p.Aggiungi(pp)
                ind(3) = p.NumVertici - 1
              End If
            Next
            ind(5) = ind(3)
          Else
            ' The upper top is on terrain and the lower one is on the wall. The walk follows the
            ' terrain down to its vertex 0, then follows the wall forward from its vertex 0 to
            ' segment isx_i, so the strip wraps around where the two profiles meet.
            For iii As Integer = isx_s To 0 Step -1
              If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), dpro.ProfiloTerrenoCalcolo.Vertice(iii)) <= prec * prec) Then
                p.Aggiungi(dpro.ProfiloTerrenoCalcolo.Vertice(iii))
                ind(3) = p.NumVertici - 1
              End If
            Next
            ' ind(5) freezes where the terrain part ends; ind(3) keeps advancing during the wall
            ' part.
            ind(5) = ind(3)
            For iii As Integer = 0 To isx_i
              Dim pu0 As G2dPunto = dpro.ProfiloMuroCalcolo.Vertice(iii)
              Dim pu1 As G2dPunto = G2dPunto.Zero
              ' On segment isx_i the side ends at psx_i instead of the next wall vertex, which
              ' clips it to the strip.
              If iii = isx_i Then
                pu1 = psx_i
              Else
                pu1 = dpro.ProfiloMuroCalcolo.Vertice(iii + 1)
              End If
              If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), pu0) <= prec * prec) Then
                p.Aggiungi(dpro.ProfiloMuroCalcolo.Vertice(iii))
                ind(3) = p.NumVertici - 1
              End If
              ' Wall sides shorter than prec are not recorded, even when their start vertex was
              ' added to p.
              If Not (G2d.DistanzaPuntoPunto2(pu0, pu1) <= prec * prec) Then
                il.Add(iii)
                pl.Add(pu0)
                rl.Add(pu1)
              End If
            Next
          End If
        Else
          ' The upper top is on the wall, so the walk goes forward over wall segments from isx_s
          ' to isx_i, starting at psx_s and ending at psx_i. With isx_s=2 and isx_i=4 it records
          ' three sides: psx_s to vertex 3, vertex 3 to vertex 4, and vertex 4 to psx_i. If isx_s
          ' > isx_i the loop adds nothing.
          For iii As Integer = isx_s To isx_i
            Dim pu0 As G2dPunto = G2dPunto.Zero
            If iii = isx_s Then
              pu0 = psx_s
            Else
              pu0 = dpro.ProfiloMuroCalcolo.Vertice(iii)
            End If
            Dim pu1 As G2dPunto = G2dPunto.Zero
            If iii = isx_i Then
              pu1 = psx_i
            Else
              pu1 = dpro.ProfiloMuroCalcolo.Vertice(iii + 1)
            End If
            If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), pu0) <= prec * prec) Then
              p.Aggiungi(pu0)
              ind(3) = p.NumVertici - 1
            End If
            If Not (G2d.DistanzaPuntoPunto2(pu0, pu1) <= prec * prec) Then
              il.Add(iii)
              pl.Add(pu0)
              rl.Add(pu1)
            End If
          Next
          ' No terrain is walked in this branch, so ind(5) ends up equal to the top-point index
          ' ind(2).
          ind(5) = ind(4)
        End If
        ' The closing vertex is the top above vertex i, unless the walk already ended on it.
        If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), psx_i) <= prec * prec) Then
          p.Aggiungi(psx_i)
        End If
        ' For the first strip only, the side from wall vertex IndiceInizio to surface vertex 0
        ' also bounds the strip. It is added unless that wall index is already listed or the two
        ' points coincide within prec; its end point lies on the surface, not on the wall.
        If i = 0 Then
          If Not il.Contains(dssc.IndiceInizio) AndAlso _
              Not (G2d.DistanzaPuntoPunto2(dpro.ProfiloMuroCalcolo.Vertice(dssc.IndiceInizio), dssc.Superficie.Vertice(0)) <= prec * prec) Then
            il.Add(dssc.IndiceInizio)
            pl.Add(dpro.ProfiloMuroCalcolo.Vertice(dssc.IndiceInizio))
            rl.Add(dssc.Superficie.Vertice(0))
          End If
        End If
        ' The side lists are assigned after construction, so the DatiStriscia constructor sees
        ' only the polygon, the markers, the layers and the DatiFalda.
        Dim st As New GeoMuroSpintaCuneo.DatiStriscia(p, ind, str_ds, fal_df, prec)
        st.IndiciLati = il
        st.LatoP0 = pl
        st.LatoP1 = rl
        m_str.Add(st)
      Next i
      'controlla mensole
      For i As Integer = 0 To dpro.ProfiloMuro.NumVertici - 2
        ' The bracket pass uses ProfiloMuro and ProfiloTerreno, not the Calcolo profiles used for
        ' strips, and it reads MaterialeProfiloMuro once per ProfiloMuro segment.
        If dpro.MaterialeProfiloMuro(i) = GeoMuroSpintaCuneo.MaterialeContatto.MuroMensola Then
          ' The y test below applies only when the surface does not end on terrain. It compares
          ' ProfiloMuro vertex i+1 with ProfiloMuroCalcolo vertex IndiceFine.
          If dssc.TipoFine <> GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
            'mensola al di sopra del punto medio cerchio -> non calcolo mensola (non puo' essere investita)
            If dpro.ProfiloMuro.Vertice(i + 1).y >= dpro.ProfiloMuroCalcolo.Vertice(dssc.IndiceFine).y Then Continue For
          End If
          ' The polygon starts with bracket segment i, from vertex i to vertex i+1, followed by
          ' the point hit by the vertical ray from vertex i+1.
          Dim p As New G2dPoligono
          Dim ind(5) As Integer
          For ii As Integer = 0 To ind.Length - 1 : ind(ii) = -1 : Next
          p.Aggiungi(dpro.ProfiloMuro.Vertice(i))
          p.Aggiungi(dpro.ProfiloMuro.Vertice(i + 1))
          ind(0) = 0
          ind(1) = 1
          Dim isx_s As Integer
          Dim psx_s As G2dPunto
          Dim tipo_s As GeoMuroSpintaCuneo.MaterialeContatto
          ' Passing i makes the wall search begin at segment i-1, so the ray from vertex i+1 is
          ' never tested against the bracket itself.
          CercaPuntoSommitaMensola(dpro.ProfiloMuro, dpro.ProfiloTerreno, i, dpro.ProfiloMuro.Vertice(i + 1), isx_s, psx_s, tipo_s, prec)
          ind(2) = ind(1)
          If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), psx_s) <= prec * prec) Then
            p.Aggiungi(psx_s)
            ind(2) = p.NumVertici - 1
          End If
          ' pm collects the wall outline, starting at wall vertex i and walking back through lower
          ' indices. Where another bracket is met, its own top point is inserted, and the walk
          ' then either stops or jumps to the wall segment under that top.
          Dim pm As New G2dPolilinea
          pm.Aggiungi(p.Vertice(0))
          ' If the top is on terrain, the walk may go down to wall vertex 0. If the top is on wall
          ' segment isx_s, the walk stops at vertex isx_s+1; isx_i is only read later when the top
          ' is on terrain.
          Dim imax As Integer = 0
          Dim isx_i As Integer = 0
          If tipo_s <> GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
            imax = isx_s + 1
            isx_i = -1
          End If
          For ii As Integer = i - 1 To imax Step -1
            If dpro.MaterialeProfiloMuro(ii) = GeoMuroSpintaCuneo.MaterialeContatto.MuroMensola Then
              Dim isx_im As Integer
              Dim psx_im As G2dPunto
              Dim tipo_im As GeoMuroSpintaCuneo.MaterialeContatto
              CercaPuntoSommitaMensola(dpro.ProfiloMuro, dpro.ProfiloTerreno, ii, dpro.ProfiloMuro.Vertice(ii + 1), isx_im, psx_im, tipo_im, prec)
              If Not (G2d.DistanzaPuntoPunto2(pm.Vertice(pm.NumVertici - 1), psx_im) <= prec * prec) Then
                pm.Aggiungi(psx_im)
              End If
              ' A nested bracket whose top reaches terrain closes the outline, and its terrain
              ' index becomes the end of the terrain walk.
              If tipo_im = GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
                isx_i = isx_im
                Exit For
              ElseIf isx_im < imax Then
                Exit For
              Else
                ' Otherwise the loop counter jumps to the wall segment under that top. The lines
                ' below add wall vertex isx_im, and Next continues from isx_im-1, so the wall
                ' shaded by the nested bracket is skipped.
                ii = isx_im
              End If
            End If
            If Not (G2d.DistanzaPuntoPunto2(pm.Vertice(pm.NumVertici - 1), dpro.ProfiloMuro.Vertice(ii)) <= prec * prec) Then
              pm.Aggiungi(dpro.ProfiloMuro.Vertice(ii))
            End If
          Next
          ' When no terrain is walked, markers 3, 4 and 5 all equal the top index.
          ind(3) = ind(2)
          ind(4) = ind(2)
          ind(5) = ind(2)
          If tipo_s = GeoMuroSpintaCuneo.MaterialeContatto.Terreno Then
            ' A terrain top needs a terrain end index not greater than isx_s; otherwise this
            ' bracket is dropped. If no nested bracket reached terrain, isx_i keeps its start
            ' value 0. Example: isx_s=3 adds terrain vertices 3, 2 and 1, then the last point of
            ' pm in place of terrain vertex 0.
            If isx_i >= 0 AndAlso isx_s >= isx_i Then
              For iu As Integer = isx_s To isx_i Step -1
                Dim psx_u As G2dPunto = G2dPunto.Zero
                If iu = isx_i Then
                  psx_u = pm.Vertice(pm.NumVertici - 1)
                Else
                  psx_u = dpro.ProfiloTerreno.Vertice(iu)
                End If
                If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), psx_u) <= prec * prec) Then
                  p.Aggiungi(psx_u)
                  ind(3) = p.NumVertici - 1
                End If
              Next
              ind(5) = ind(3)
            Else
              Continue For
            End If
          End If
          ' pm is appended backwards, leaving out its first vertex because that is already vertex
          ' 0 of p; the polygon then closes back on the start of the bracket.
          For ii As Integer = pm.NumVertici - 1 To 1 Step -1
            If Not (G2d.DistanzaPuntoPunto2(p.Vertice(p.NumVertici - 1), pm.Vertice(ii)) <= prec * prec) Then
              p.Aggiungi(pm.Vertice(ii))
            End If
          Next
          ' IndiceLato stores the ProfiloMuro segment index of the bracket.
          Dim st As New GeoMuroSpintaCuneo.DatiMensola(p, ind, str_ds, fal_df, prec)
          st.IndiceLato = i
          m_men.Add(st)
        End If
      Next i
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CercaPuntoSommitaStrisciaSx(dpro As GeoMuroSpintaCuneo.DatiProfili, dssc As GeoMuroSpintaCuneo.DatiSuperficieScivolamento,
                                            ind As Integer, ByRef ii As Integer, ByRef pi As G2dPunto, ByRef tom As GeoMuroSpintaCuneo.MaterialeContatto, prec As Double)
      '--------------------------------------------------------------------------------
      If ind = 0 Then
        ' For the first strip the point is wall vertex IndiceInizio, typed as wall, with no ray
        ' search; IndiceInizio=0 simply gives vertex 0.
        If dssc.IndiceInizio = 0 Then
          ii = 0
          pi = dpro.ProfiloMuroCalcolo.Vertice(0)
          tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
        Else
          ii = dssc.IndiceInizio
          pi = dpro.ProfiloMuroCalcolo.Vertice(ii)
          tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
        End If
      Else
        ' Inner surface vertices are resolved by casting a ray along VersoreJy from that vertex.
        CercaPuntoSommitaStriscia(dpro.ProfiloMuroCalcolo, dpro.ProfiloTerrenoCalcolo, dssc.Superficie.Vertice(ind), _
                                  ii, pi, tom, prec)
      End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CercaPuntoSommitaStrisciaDx(dpro As GeoMuroSpintaCuneo.DatiProfili, dssc As GeoMuroSpintaCuneo.DatiSuperficieScivolamento,
                                            ind As Integer, ByRef ii As Integer, ByRef pi As G2dPunto, ByRef tom As GeoMuroSpintaCuneo.MaterialeContatto, prec As Double)
      '--------------------------------------------------------------------------------
      If ind = dssc.Superficie.NumVertici - 2 Then
        ' For the last strip the point is the last surface vertex itself, with its index and
        ' material taken from IndiceFine and TipoFine.
        ii = dssc.IndiceFine
        pi = dssc.Superficie.Vertice(dssc.Superficie.NumVertici - 1)
        tom = dssc.TipoFine
      Else
        CercaPuntoSommitaStriscia(dpro.ProfiloMuroCalcolo, dpro.ProfiloTerrenoCalcolo, dssc.Superficie.Vertice(ind + 1), _
                                  ii, pi, tom, prec)
      End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CercaPuntoSommitaStriscia(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, pt_ssc As G2dPunto,
                                          ByRef ii As Integer, ByRef pi As G2dPunto, ByRef tom As GeoMuroSpintaCuneo.MaterialeContatto, prec As Double)
      '--------------------------------------------------------------------------------
      'cerca intersezione terreno
      Dim ii_ter As Integer = -3
      Dim pi_ter As G2dPunto
      GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(prf_ter, pt_ssc, G2dVettore.VersoreJy, pi_ter, ii_ter, prec)
      'cerca intersezione muro
      Dim ii_mur As Integer = -1
      Dim pi_mur As G2dPunto
      ' Wall segments are scanned from the second-to-last one down to 0, and the scan stops at the
      ' first hit, which is the highest-index one; the last segment is never tested.
      For iv As Integer = prf_mur.NumVertici - 3 To 0 Step -1
        ' Segments whose x does not decrease are never intersected. Only their end vertex counts,
        ' and only when its x is within prec of the ray.
        If prf_mur.Vertice(iv).x <= prf_mur.Vertice(iv + 1).x Then
          If Math.Abs(prf_mur.Vertice(iv + 1).x - pt_ssc.x) <= prec Then
            pi_mur = prf_mur.Vertice(iv + 1)
            ii_mur = iv
            Exit For
          End If
          Continue For
        End If
        Dim ni As Integer
        Dim pri As G2dPunto
        Dim pti As G2dPunto
        ni = G2d.IntersecaSegmentoRaggio(prf_mur.Vertice(iv + 1), prf_mur.Vertice(iv), pt_ssc, G2dVettore.VersoreJy, _
                                         pri, pti, prec)
        ' Two intersections are reduced to one, keeping the point with the lower y.
        If ni = 2 Then
          ni = 1
          If pri.y > pti.y Then pri = pti
        End If
        If ni = 1 Then
          pi_mur = pri
          ii_mur = iv
          Exit For
        End If
      Next
      'sceglie intersezione
      ii = -1 : pi = G2dPunto.Zero : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
      If ii_ter >= 0 AndAlso ii_mur >= 0 Then
        ' The hit closer to the ray origin wins; because the test is strict, the wall wins when
        ' the distances are equal.
        If G2d.DistanzaPuntoPunto2(pt_ssc, pi_ter) < G2d.DistanzaPuntoPunto2(pt_ssc, pi_mur) Then
          ii = ii_ter : pi = pi_ter : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
        Else
          ii = ii_mur : pi = pi_mur : tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
        End If
      ElseIf ii_ter >= 0 Then
        ii = ii_ter : pi = pi_ter : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
      ElseIf ii_mur >= 0 Then
        ii = ii_mur : pi = pi_mur : tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
      End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CercaPuntoSommitaMensola(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, imens As Integer, ptmens As G2dPunto,
                                         ByRef ii As Integer, ByRef pi As G2dPunto, ByRef tom As GeoMuroSpintaCuneo.MaterialeContatto, prec As Double)
      '--------------------------------------------------------------------------------
      'cerca intersezione terreno
      Dim ii_ter As Integer = -3
      Dim pi_ter As G2dPunto
      ' Works like CercaPuntoSommitaStriscia, except that the wall scan starts at segment imens-1.
      ' Segments with non-decreasing x are skipped outright, with no end-vertex check.
      GeoMuroSpintaCuneo.IntersecaProfiloTerrenoConRaggio(prf_ter, ptmens, G2dVettore.VersoreJy, pi_ter, ii_ter, prec)
      'cerca intersezione muro
      Dim ii_mur As Integer = -1
      Dim pi_mur As G2dPunto
      For iv As Integer = imens - 1 To 0 Step -1
        If prf_mur.Vertice(iv).x <= prf_mur.Vertice(iv + 1).x Then Continue For
        Dim ni As Integer
        Dim pri As G2dPunto
        Dim pti As G2dPunto
        ni = G2d.IntersecaSegmentoRaggio(prf_mur.Vertice(iv + 1), prf_mur.Vertice(iv), ptmens, G2dVettore.VersoreJy, _
                                         pri, pti, prec)
        If ni = 2 Then
          ni = 1
          If pri.y > pti.y Then pri = pti
        End If
        If ni = 1 Then
          pi_mur = pri
          ii_mur = iv
          Exit For
        End If
      Next
      'sceglie intersezione
      ii = -1 : pi = G2dPunto.Zero : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
      If ii_ter >= 0 AndAlso ii_mur >= 0 Then
        If G2d.DistanzaPuntoPunto2(ptmens, pi_ter) < G2d.DistanzaPuntoPunto2(ptmens, pi_mur) Then
          ii = ii_ter : pi = pi_ter : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
        Else
          ii = ii_mur : pi = pi_mur : tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
        End If
      ElseIf ii_ter >= 0 Then
        ii = ii_ter : pi = pi_ter : tom = GeoMuroSpintaCuneo.MaterialeContatto.Terreno
      ElseIf ii_mur >= 0 Then
        ii = ii_mur : pi = pi_mur : tom = GeoMuroSpintaCuneo.MaterialeContatto.Muro
      End If
    End Sub

  End Class

  ''' <summary>
  ''' Holds forces along the wall in three parallel lists, one slot per ProfiloMuroCalcolo segment.
  ''' The lists are zero-filled at construction so the Friend setters can overwrite any index. That
  ''' profile needs at least one vertex, because List rejects a negative capacity.
  ''' </summary>
  Public NotInheritable Class ForzeMuroSpinte
    Private m_ta As List(Of G2dVettore)
    Private m_tx As List(Of G2dVettore)
    Private m_tp As List(Of G2dPunto)

    '-------------------------------------------------------------------------------
    Friend Sub New()
      '-------------------------------------------------------------------------------
      Me.New(0)
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub New(ntr As Integer)
      '-------------------------------------------------------------------------------
      m_ta = New List(Of G2dVettore)(ntr)
      m_tx = New List(Of G2dVettore)(ntr)
      m_tp = New List(Of G2dPunto)(ntr)
      For i As Integer = 0 To ntr - 1
        m_ta.Add(G2dVettore.Zero)
        m_tx.Add(G2dVettore.Zero)
        m_tp.Add(G2dPunto.Zero)
      Next i
    End Sub

    '-------------------------------------------------------------------------------
    Friend Sub New(dpro As GeoMuroSpintaCuneo.DatiProfili)
      '-------------------------------------------------------------------------------
      Me.New(dpro.ProfiloMuroCalcolo.NumVertici - 1)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Numero-1 raises ArgumentOutOfRangeException from List; the setters
    ''' replace entries and never change the count.
    ''' </summary>
    Default Public Property Aderenza(ind As Integer) As G2dVettore
      Get
        Return m_ta(ind)
      End Get
      Friend Set(value As G2dVettore)
        m_ta(ind) = value
      End Set
    End Property

    Public Property Reazione(ind As Integer) As G2dVettore
      Get
        Return m_tx(ind)
      End Get
      Friend Set(value As G2dVettore)
        m_tx(ind) = value
      End Set
    End Property

    Public Property Punto(ind As Integer) As G2dPunto
      Get
        Return m_tp(ind)
      End Get
      Friend Set(value As G2dPunto)
        m_tp(ind) = value
      End Set
    End Property

    Public ReadOnly Property Numero() As Integer
      Get
        ' All three lists are created with the same length and never resized, so this equals the
        ' number of segments.
        Return Math.Min(m_ta.Count, m_tx.Count)
      End Get
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaRisultante() As G2dVettore
      '------------------------------------------------------------------------------
      Dim n As Integer = Math.Min(m_ta.Count, m_tx.Count)
      ' Sums Aderenza and Reazione over every segment; Punto takes no part, so the result carries
      ' no application point.
      Dim fs As New G2dVettore(0.0, 0.0)
      For ii As Integer = 0 To n - 1
        fs.Somma(m_ta(ii))
        fs.Somma(m_tx(ii))
      Next ii
      Return fs
    End Function

  End Class

  ''' <summary>
  ''' Holds one force and one point per bracket; the constructor takes the count directly and
  ''' zero-fills both lists.
  ''' </summary>
  Public NotInheritable Class ForzeMuroMensola
    Private m_mf As List(Of G2dVettore)
    Private m_mp As List(Of G2dPunto)

    '-------------------------------------------------------------------------------
    Friend Sub New()
      '-------------------------------------------------------------------------------
      Me.New(0)
    End Sub

    '-------------------------------------------------------------------------------
    Friend Sub New(nme As Integer)
      '-------------------------------------------------------------------------------
      m_mf = New List(Of G2dVettore)(nme)
      m_mp = New List(Of G2dPunto)(nme)
      For i As Integer = 0 To nme - 1
        m_mf.Add(G2dVettore.Zero)
        m_mp.Add(G2dPunto.Zero)
      Next i
    End Sub

    Default Public Property Forza(ind As Integer) As G2dVettore
      Get
        Return m_mf(ind)
      End Get
      Friend Set(value As G2dVettore)
        m_mf(ind) = value
      End Set
    End Property

    Public Property Punto(ind As Integer) As G2dPunto
      Get
        Return m_mp(ind)
      End Get
      Friend Set(value As G2dPunto)
        m_mp(ind) = value
      End Set
    End Property

    Public ReadOnly Property Numero() As Integer
      Get
        Return m_mf.Count
      End Get
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaRisultante() As G2dVettore
      Dim fs As New G2dVettore(0.0, 0.0)
      For ii As Integer = 0 To m_mf.Count - 1
        fs.Somma(m_mf(ii))
      Next ii
      Return fs
    End Function

  End Class

  ''' <summary>
  ''' Holds one reaction and one point per segment of the DatiProfiloFalda profile. Math.Max in the
  ''' constructor keeps the count at zero for a profile with no vertices, so List never gets a
  ''' negative capacity.
  ''' </summary>
  Public NotInheritable Class ForzeMuroFalda
    Private m_tu As List(Of G2dVettore)
    Private m_tp As List(Of G2dPunto)

    '-------------------------------------------------------------------------------
    Friend Sub New()
      '-------------------------------------------------------------------------------
      Me.New(0)
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub New(ntr As Integer)
      '-------------------------------------------------------------------------------
      m_tu = New List(Of G2dVettore)(ntr)
      m_tp = New List(Of G2dPunto)(ntr)
      For i As Integer = 0 To ntr - 1
        m_tu.Add(G2dVettore.Zero)
        m_tp.Add(G2dPunto.Zero)
      Next i
    End Sub

    '-------------------------------------------------------------------------------
    Friend Sub New(dpro As GeoMuroSpintaCuneo.DatiProfiloFalda)
      '-------------------------------------------------------------------------------
      Me.New(Math.Max(dpro.ProfiloFalda.NumVertici - 1, 0))
    End Sub

    Default Public Property Reazione(ind As Integer) As G2dVettore
      Get
        Return m_tu(ind)
      End Get
      Friend Set(value As G2dVettore)
        m_tu(ind) = value
      End Set
    End Property

    Public Property Punto(ind As Integer) As G2dPunto
      Get
        Return m_tp(ind)
      End Get
      Friend Set(value As G2dPunto)
        m_tp(ind) = value
      End Set
    End Property

    Public ReadOnly Property Numero() As Integer
      Get
        ' Matches the list length fixed at construction; ForzaRisultante adds up exactly this many
        ' vectors.
        Return m_tu.Count
      End Get
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaRisultante() As G2dVettore
      '------------------------------------------------------------------------------
      Dim fs As New G2dVettore(0.0, 0.0)
      For ii As Integer = 0 To m_tu.Count - 1
        fs.Somma(m_tu(ii))
      Next ii
      Return fs
    End Function

  End Class

  ''' <summary>
  ''' Five scalar values for one polygon, all zero until set: PesoY, CarichiY and SismaY act in Y,
  ''' and CarichiX and SismaX act in X. With PesoY 10, CarichiY 2, SismaY 1.5, CarichiX 3 and SismaX
  ''' 0.5, ForzaTotaleY gives 13.5 and ForzaTotaleX gives 3.5.
  ''' </summary>
  Public NotInheritable Class ForzePoligono
    Private m_w_p As Double
    Private m_w_c As Double
    Private m_w_s As Double
    Private m_h_c As Double
    Private m_h_s As Double

    '------------------------------------------------------------------------------
    Friend Sub New()
      '------------------------------------------------------------------------------
      m_w_p = 0.0
      m_w_c = 0.0
      m_w_s = 0.0
      m_h_c = 0.0
      m_h_s = 0.0
    End Sub

    Public Property PesoY() As Double
      Get
        Return m_w_p
      End Get
      Friend Set(value As Double)
        m_w_p = value
      End Set
    End Property

    Public Property CarichiY() As Double
      Get
        Return m_w_c
      End Get
      Friend Set(value As Double)
        m_w_c = value
      End Set
    End Property

    Public Property SismaY() As Double
      Get
        Return m_w_s
      End Get
      Friend Set(value As Double)
        m_w_s = value
      End Set
    End Property

    Public Property CarichiX() As Double
      Get
        Return m_h_c
      End Get
      Friend Set(value As Double)
        m_h_c = value
      End Set
    End Property

    Public Property SismaX() As Double
      Get
        Return m_h_s
      End Get
      Friend Set(value As Double)
        m_h_s = value
      End Set
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaTotaleY() As Double
      '------------------------------------------------------------------------------
      Return m_w_p + m_w_s + m_w_c
    End Function

    '------------------------------------------------------------------------------
    Public Function ForzaTotaleX() As Double
      '------------------------------------------------------------------------------
      Return m_h_s + m_h_c
    End Function

  End Class

  ''' <summary>
  ''' Results for one strip: one ForzePoligono per polygon of the DatiStriscia, plus vector
  ''' resultants and two points, all zero until the Friend setters fill them.
  ''' </summary>
  Public NotInheritable Class ForzeStriscia
    Private m_pol As List(Of GeoMuroSpintaCuneo.ForzePoligono)
    Private m_s As G2dVettore
    Private m_ma As G2dVettore
    Private m_mx As G2dVettore
    Private m_bc As G2dVettore
    Private m_bu As G2dVettore
    Private m_bf As G2dVettore
    Private m_bpm As G2dPunto
    Private m_bpf As G2dPunto
    Private m_eq As G2dVettore

    '------------------------------------------------------------------------------
    Friend Sub New()
      '------------------------------------------------------------------------------
      m_pol = New List(Of GeoMuroSpintaCuneo.ForzePoligono)
      m_s = G2dVettore.Zero
      m_ma = G2dVettore.Zero
      m_mx = G2dVettore.Zero
      m_bc = G2dVettore.Zero
      m_bu = G2dVettore.Zero
      m_bf = G2dVettore.Zero
      m_bpm = G2dPunto.Zero
      m_bpf = G2dPunto.Zero
      m_eq = G2dVettore.Zero
    End Sub

    '------------------------------------------------------------------------------
    Friend Sub New(ds As GeoMuroSpintaCuneo.DatiStriscia)
      '------------------------------------------------------------------------------
      Me.New()
      ' The number of polygons is fixed here from ds.NumeroPoligoni and the list is never resized
      ' afterwards.
      For i As Integer = 0 To ds.NumeroPoligoni - 1
        m_pol.Add(New GeoMuroSpintaCuneo.ForzePoligono)
      Next i
    End Sub

    Default Public ReadOnly Property Poligono(ind As Integer) As GeoMuroSpintaCuneo.ForzePoligono
      Get
        Return m_pol(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroPoligoni() As Integer
      Get
        Return m_pol.Count
      End Get
    End Property

    Public Property ForzaDaStriscia() As G2dVettore
      Get
        Return m_s
      End Get
      Friend Set(value As G2dVettore)
        m_s = value
      End Set
    End Property

    Public Property ForzaAderenzaMuro() As G2dVettore
      Get
        Return m_ma
      End Get
      Friend Set(value As G2dVettore)
        m_ma = value
      End Set
    End Property

    Public Property ForzaReazioneMuro() As G2dVettore
      Get
        Return m_mx
      End Get
      Friend Set(value As G2dVettore)
        m_mx = value
      End Set
    End Property

    Public Property ForzaCoesioneBase() As G2dVettore
      Get
        Return m_bc
      End Get
      Friend Set(value As G2dVettore)
        m_bc = value
      End Set
    End Property

    Public Property ForzaFaldaBase() As G2dVettore
      Get
        Return m_bu
      End Get
      Friend Set(value As G2dVettore)
        m_bu = value
      End Set
    End Property

    Public Property ForzaReazioneBase() As G2dVettore
      Get
        Return m_bf
      End Get
      Friend Set(value As G2dVettore)
        m_bf = value
      End Set
    End Property

    Public Property PuntoMedioBase() As G2dPunto
      Get
        Return m_bpm
      End Get
      Friend Set(value As G2dPunto)
        m_bpm = value
      End Set
    End Property

    Public Property PuntoFaldaBase() As G2dPunto
      Get
        Return m_bpf
      End Get
      Friend Set(value As G2dPunto)
        m_bpf = value
      End Set
    End Property

    Public Property ForzaPerEquilibrio() As G2dVettore
      Get
        Return m_eq
      End Get
      Friend Set(value As G2dVettore)
        m_eq = value
      End Set
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaTotalePoligoniY() As Double
      '------------------------------------------------------------------------------
      Dim sw As Double = Nothing
      ' Nothing for a Double is 0.0, so a strip with no polygons yields 0.
      For ip As Integer = 0 To m_pol.Count - 1
        sw += m_pol(ip).ForzaTotaleY
      Next
      Return sw
    End Function

    '------------------------------------------------------------------------------
    Public Function ForzaTotalePoligoniX() As Double
      '------------------------------------------------------------------------------
      Dim sw As Double = Nothing
      For ip As Integer = 0 To m_pol.Count - 1
        sw += m_pol(ip).ForzaTotaleX
      Next
      Return sw
    End Function

  End Class

  ''' <summary>
  ''' Uses the same per-polygon layout as ForzeStriscia but has no strip-level vectors; the polygon
  ''' count is fixed from dm.NumeroPoligoni.
  ''' </summary>
  Public NotInheritable Class ForzeMensola
    Private m_pol As List(Of GeoMuroSpintaCuneo.ForzePoligono)

    '------------------------------------------------------------------------------
    Friend Sub New()
      '------------------------------------------------------------------------------
      m_pol = New List(Of GeoMuroSpintaCuneo.ForzePoligono)
    End Sub

    '------------------------------------------------------------------------------
    Friend Sub New(dm As GeoMuroSpintaCuneo.DatiMensola)
      '------------------------------------------------------------------------------
      Me.New()
      For i As Integer = 0 To dm.NumeroPoligoni - 1
        m_pol.Add(New GeoMuroSpintaCuneo.ForzePoligono)
      Next i
    End Sub

    Default Public ReadOnly Property Poligono(ind As Integer) As GeoMuroSpintaCuneo.ForzePoligono
      Get
        Return m_pol(ind)
      End Get
    End Property

    Public ReadOnly Property NumeroPoligoni() As Integer
      Get
        Return m_pol.Count
      End Get
    End Property

    '------------------------------------------------------------------------------
    Public Function ForzaTotalePoligoniY() As Double
      '------------------------------------------------------------------------------
      Dim sw As Double = Nothing
      For ip As Integer = 0 To m_pol.Count - 1
        sw += m_pol(ip).ForzaTotaleY
      Next
      Return sw
    End Function

    '------------------------------------------------------------------------------
    Public Function ForzaTotalePoligoniX() As Double
      '------------------------------------------------------------------------------
      Dim sw As Double = Nothing
      For ip As Integer = 0 To m_pol.Count - 1
        sw += m_pol(ip).ForzaTotaleX
      Next
      Return sw
    End Function

  End Class

  Partial Public NotInheritable Class DatiForze
    ''' <summary>
    ''' The constructor sets all four containers to Nothing, so they must be assigned before any
    ''' member is read through them.
    ''' </summary>
    Private m_fms As GeoMuroSpintaCuneo.ForzeMuroSpinte
    Private m_fmm As GeoMuroSpintaCuneo.ForzeMuroMensola
    Private m_fs As List(Of GeoMuroSpintaCuneo.ForzeStriscia)
    Private m_fe As List(Of GeoMuroSpintaCuneo.ForzeMensola)

    '------------------------------------------------------------------------------
    Friend Sub New()
      '------------------------------------------------------------------------------
      m_fms = Nothing
      m_fmm = Nothing
      m_fs = Nothing
      m_fe = Nothing
    End Sub

  End Class

End Class
