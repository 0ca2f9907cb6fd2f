' Computes the forces acting on a wall and its soil wedge: per segment of the calculation wall
' profile, per strip of the sliding wedge, and per mensola. The constructor runs Calcola. Calcola
' first stores a midpoint and an adhesion force for every profile segment. It then fills the
' segment reactions in increasing index order, so each lower segment's reaction is ready before a
' later wedge reads it. The segment at dssc.IndiceInizio is solved last, on the main sliding
' surface, and its strip results are kept in m_fs. CalcolaForzeStriscia loads each strip with
' weight, seismic and external forces and solves the strips from last to first, reading the
' adhesions and reactions already stored in m_fms. Mensola polygon forces are reduced to one
' resultant per mensola with an application point on the wall side.
Option Strict Off
Option Explicit On

Imports MideVan.GlobaleCulture.Numerico

Partial Public NotInheritable Class GeoMuroSpintaCuneo
    Implements IErrAutoDiagnosi

    Partial Public NotInheritable Class DatiForze

        ''' <summary>
        ''' Per-segment wall results (midpoint, adhesion, reaction) for the calculation profile; a
        ''' new object replaces it on every call to Calcola.
        ''' </summary>
        Public ReadOnly Property MuroSpinte() As ForzeMuroSpinte
            Get
                Return m_fms
            End Get
        End Property

        ''' <summary>
        ''' Holds one resultant force and application point per mensola, as rebuilt at the end of
        ''' Calcola.
        ''' </summary>
        Public ReadOnly Property MuroMensole() As ForzeMuroMensola
            Get
                Return m_fmm
            End Get
        End Property

        ''' <summary>
        ''' Strips of the main wedge. Strip 0's ForzaPerEquilibrio is also stored as the reaction of
        ''' the segment at dssc.IndiceInizio.
        ''' </summary>
        Default Public ReadOnly Property TerrenoStriscia(ByVal ind As Integer) As ForzeStriscia
            Get
                Return m_fs(ind)
            End Get
        End Property

        ''' <summary>
        ''' Equals the strip count of the main wedge passed to Calcola, since one ForzeStriscia is
        ''' created per strip.
        ''' </summary>
        Public ReadOnly Property TerrenoNumeroStrisce() As Integer
            Get
                Return m_fs.Count
            End Get
        End Property

        ''' <summary>
        ''' Polygon forces of each mensola from CalcolaForzeMensola; Calcola sums their ForzaTotaleY
        ''' into MuroMensole.
        ''' </summary>
        Public ReadOnly Property TerrenoMensola(ByVal ind As Integer) As ForzeMensola
            Get
                Return m_fe(ind)
            End Get
        End Property

        ''' <summary>
        ''' Number of mensole whose forces were computed in the last Calcola.
        ''' </summary>
        Public ReadOnly Property TerrenoNumeroMensole() As Integer
            Get
                Return m_fe.Count
            End Get
        End Property

        ''' <summary>
        ''' Searches for a cohesion scale factor between cc0 and cc1 for which the strip solution
        ''' has feq.u &gt;= 0 and frb.v &gt;= 0. Each candidate is re-solved with
        ''' CalcolaIncogniteStriscia, and the results come back through the ByRef frb, feq and ccor.
        ''' If no candidate passes, those outputs are left at the last one tried, factor cc0.
        ''' </summary>
        Private Sub CorreggiCoesioneStrisciaIter(ByVal tan_te As Double, ByVal tan_ga As Double, ByVal htot As Double, ByVal wtot As Double, ByVal coe As G2dVettore, ByVal ufal As G2dVettore, ByVal adm As G2dVettore, ByVal fxm As G2dVettore, ByVal cc0 As Double, ByVal cc1 As Double, ByRef frb As G2dVettore, ByRef feq As G2dVettore, ByRef ccor As G2dVettore)

            Dim dcc, cc As Double
            ' Interval split into tenths. For example, cc0 = 0 and cc1 = 1 give dcc = 0.1 and
            ' candidates 0.9, 0.8, … 0.0.
            dcc = (cc1 - cc0) / 10.0
            ' Descending order makes the first accepted candidate the largest passing factor on
            ' this grid.
            For i As Integer = 9 To 0 Step -1
                cc = cc0 + i * dcc
                ccor = coe * cc
                Call CalcolaIncogniteStriscia(tan_te, tan_ga, htot, wtot, ccor, ufal, adm, fxm, frb, feq)
                If feq.u >= 0.0 AndAlso frb.v >= 0.0 Then
                    ' Once the step is at most 0.0001 the accepted factor is kept. With cc0 = 0
                    ' and cc1 = 1 this takes a few recursive levels (steps 0.1, 0.01, 0.001,
                    ' 0.0001).
                    If dcc <= 0.0001 Then
                        Exit Sub
                    Else
                        ' Refines inside [cc, cc + dcc], the interval between the accepted
                        ' candidate and the one above it that failed.
                        Call CorreggiCoesioneStrisciaIter(tan_te, tan_ga, htot, wtot, coe, ufal, adm, fxm, cc, cc + dcc, frb, feq, ccor)
                        Exit Sub
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Replaces the base cohesion by a closed-form value when the first solution gave a
        ''' negative feq.u or rete.v. Two candidate magnitudes are computed from the force totals,
        ''' the smaller is taken, and the strip is solved again with the new cohesion.
        ''' </summary>
        Private Sub CorreggiCoesioneStrisciaEqu(ByVal tan_be As Double, ByVal tan_te As Double, ByVal tan_ga As Double, ByVal htot As Double, ByVal wtot As Double, ByVal ufal As G2dVettore, ByVal adm As G2dVettore, ByVal fxm As G2dVettore, ByRef frb As G2dVettore, ByRef feq As G2dVettore, ByRef ccor As G2dVettore)

            Dim div, num, cc1, cc2, cc As Double
            ' Total vertical force on the strip: weight plus the vertical parts of water, adhesion
            ' and wall-reaction forces.
            num = wtot + ufal.v + adm.v + fxm.v
            ' Total horizontal force with the same contributions.
            div = htot + ufal.u + adm.u + fxm.u
            Dim denm As Double = tan_ga - tan_be
            cc1 = 0.0
            ' Sign of the result is set by the sign of tan_ga − tan_be. When the two tangents are
            ' equal, cc1 stays 0, which later forces zero cohesion.
            If denm < 0.0 Then
                cc1 = (num - div * tan_ga) / denm
            ElseIf denm > 0.0 Then
                cc1 = -(num - div * tan_ga) / denm
            End If
            num = htot + ufal.u + adm.u + fxm.u
            div = wtot + ufal.v + adm.v + fxm.v
            ' Second bound uses the base friction tangent tan_te. A zero denominator leaves cc2 at
            ' 0.
            denm = tan_te * tan_be - 1.0
            cc2 = 0.0
            If denm <> 0.0 Then cc2 = (num - div * tan_te) / denm
            ' The smaller bound governs. Any value <= 0 removes cohesion entirely rather than
            ' reversing it.
            cc = Math.Min(cc1, cc2)
            If cc <= 0.0 Then

                ccor = G2dVettore.Zero

            Else

                ' Cohesion vector lies along slope tan_be with horizontal part cc. For example, cc
                ' = 4 and tan_be = 0.5 give (4, 2).
                ccor.u = cc
                ccor.v = cc * tan_be

            End If
            ' Re-solves the strip so frb and feq match the corrected cohesion returned in ccor.
            CalcolaIncogniteStriscia(tan_te, tan_ga, htot, wtot, ccor, ufal, adm, fxm, frb, feq)

        End Sub

#Region " Metodi Friend "

        ''' <summary>
        ''' Runs the parameterless constructor of this class before computing, so the object is
        ''' fully calculated on creation.
        ''' </summary>
        Friend Sub New(ByVal dpro As DatiProfili, ByVal dssc As DatiSuperficieScivolamento, ByVal dc As DatiCuneo, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal fal_df As DatiFalda, ByVal car_co As List(Of DatiCaricoConcentrato), ByVal car_di As List(Of DatiCaricoDistribuito), ByVal daz As DatiAzioni, ByVal osp As OpzioniSpinta, ByVal prof As Double, ByVal prec As Double)
            MyClass.New()
            Call Calcola(dpro, dssc, dc, str_ds, str_dr, fal_df, car_co, car_di, daz, osp, prof, prec)

        End Sub

        ''' <summary>
        ''' Recomputes every result from scratch. The adhesion loop must run before the reaction
        ''' loop, because CalcolaForzeStriscia reads m_fms.Aderenza and the lower-index reactions.
        ''' </summary>
        Friend Sub Calcola(ByVal dpro As DatiProfili, ByVal dssc As DatiSuperficieScivolamento, ByVal dc As DatiCuneo, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal fal_df As DatiFalda, ByVal car_co As List(Of DatiCaricoConcentrato), ByVal car_di As List(Of DatiCaricoDistribuito), ByVal daz As DatiAzioni, ByVal osp As OpzioniSpinta, ByVal prof As Double, ByVal prec As Double)

            m_fms = New ForzeMuroSpinte(dpro)

            Dim skilen As Integer = 0
            ' When the sliding surface does not end on soil, segments below IndiceFine are
            ' excluded from adhesion and reaction.
            If dssc.TipoFine <> MaterialeContatto.Terreno Then skilen = dssc.IndiceFine


            For i As Integer = 0 To dpro.ProfiloMuroCalcolo.NumVertici - 2

                Dim p0, p1 As G2dPunto
                Dim v01 As G2dVettore
                Dim adm As Double

                p0 = dpro.ProfiloMuroCalcolo.Vertice(i)
                p1 = dpro.ProfiloMuroCalcolo.Vertice(i + 1)

                ' Midpoint is stored for every segment. Its x selects whether the fill data
                ' replaces the stratum values.
                m_fms.Punto(i) = G2d.PuntoMedio(p0, p1, 0.5)

                ' Only segments from skilen through IndiceInizio are in contact with the wedge;
                ' all others get zero adhesion.
                If i < skilen OrElse i > dssc.IndiceInizio Then

                    m_fms.Aderenza(i) = G2dVettore.Zero

                Else

                    v01 = New G2dVettore(p1, p0)

                    adm = 0.0
                    ' Wall contact uses AdMurTer and soil contact uses AdTerTer. Other materials,
                    ' such as MuroDistacco, keep adm = 0.
                    If dpro.MaterialeProfiloMuroCalcolo(i) = MaterialeContatto.Muro Then

                        adm = str_ds(dpro.StratoProfiloMuroCalcolo(i)).AdMurTer
                        adm = str_dr.SostituisciAdMurTer(adm, m_fms.Punto(i).x)

                    ElseIf dpro.MaterialeProfiloMuroCalcolo(i) = MaterialeContatto.Terreno Then

                        adm = str_ds(dpro.StratoProfiloMuroCalcolo(i)).AdTerTer
                        adm = str_dr.SostituisciAdTerTer(adm, m_fms.Punto(i).x)

                    End If

                    ' Adhesion acts along the segment with magnitude adm × segment length × prof.
                    ' Passive thrust reverses it, and any other thrust type gets none.
                    Select Case osp.Spinta

                        Case TipoSpinta.Attiva

                            v01.MoltScal(adm * prof)

                        Case TipoSpinta.Passiva

                            v01.MoltScal(-adm * prof)

                        Case Else

                            v01 = G2dVettore.Zero

                    End Select

                    m_fms.Aderenza(i) = v01

                End If

            Next

            ' Segments below skilen carry no reaction.
            For i As Integer = 0 To skilen - 1
                m_fms.Reazione(i) = G2dVettore.Zero
            Next

            ' Ascending order: each transversal wedge may use reactions of lower segments already
            ' set. IndiceInizio comes last and fills m_fs.
            For i As Integer = skilen To dssc.IndiceInizio
                Call CalcolaTrattoMuro(dpro, dssc, dc, str_ds, str_dr, fal_df, car_co, car_di, daz, osp, prof, i, prec)
            Next

            ' Segments above the start of the sliding surface carry no reaction.
            For i As Integer = dssc.IndiceInizio + 1 To dpro.ProfiloMuroCalcolo.NumVertici - 2
                m_fms.Reazione(i) = G2dVettore.Zero
            Next

            m_fmm = New ForzeMuroMensola(dc.NumeroMensole)
            ' m_fe is indexed by mensola, then by polygon, matching dc.Mensola(i)(j) below.
            m_fe = CalcolaForzeMensola(dpro, str_ds, str_dr, fal_df, car_co, car_di, daz, dc, osp, prof, prec)

            'Scrivo le forze sulla mensola
            Dim p0_m, p1_m, rlin As G2dPunto
            Dim sum_f, sum_f_po As G2dVettApp
            For i As Integer = 0 To dc.NumeroMensole - 1

                sum_f = G2dVettApp.Zero

                For j As Integer = 0 To dc.Mensola(i).NumeroPoligoni - 1

                    ' Each polygon contributes a vertical applied vector at its centroid with sign
                    ' opposite to ForzaTotaleY.
                    sum_f_po = New G2dVettApp(dc.Mensola(i)(j).Baricentro, 0.0, -m_fe(i)(j).ForzaTotaleY)
                    sum_f = sum_f + sum_f_po

                Next

                ' Summing applied vectors keeps a point on the resultant's line of action, which
                ' is used below.
                m_fmm.Forza(i) = sum_f.Vettore

                ' Mensola sides index the full ProfiloMuro, not ProfiloMuroCalcolo.
                p0_m = dpro.ProfiloMuro.Vertice(dc.Mensola(i).IndiceLato)
                p1_m = dpro.ProfiloMuro.Vertice(dc.Mensola(i).IndiceLato + 1)
                rlin = G2dPunto.Zero

                m_fmm.Punto(i) = G2d.PuntoMedio(p0_m, p1_m, 0.5)
                ' Application point defaults to the side midpoint. It moves to where the
                ' resultant's line crosses the side only for a non-negligible resultant and a
                ' single intersection.
                If sum_f.Vettore.Modulo2 > prec * prec AndAlso G2d.IntersecaRette(p0_m, p1_m - p0_m, sum_f.Punto, sum_f.Vettore, rlin, prec) = 1 Then
                    m_fmm.Punto(i) = rlin
                End If

            Next

        End Sub

        ''' <summary>
        ''' Sets the reaction of segment itr. The start segment uses the main wedge; any other
        ''' segment uses a wedge on a transversal sliding surface from its upper vertex.
        ''' </summary>
        Private Sub CalcolaTrattoMuro(ByVal dpro As DatiProfili, ByVal dssc As DatiSuperficieScivolamento, ByVal dc As DatiCuneo, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal fal_df As DatiFalda, ByVal car_co As List(Of DatiCaricoConcentrato), ByVal car_di As List(Of DatiCaricoDistribuito), ByVal daz As DatiAzioni, ByVal osp As OpzioniSpinta, ByVal prof As Double, ByVal itr As Integer, ByVal prec As Double)


            If itr = dssc.IndiceInizio Then

                ' Also stores the main strips in m_fs for the public properties.
                m_fs = CalcolaForzeStriscia(dpro, str_ds, str_dr, fal_df, car_co, car_di, daz, dssc, dc, osp, prof, prec)
                m_fms.Reazione(itr) = m_fs(0).ForzaPerEquilibrio

            Else

                Dim p As G2dPunto = dpro.ProfiloMuroCalcolo.Vertice(itr + 1)
                Dim in_p As Integer = itr
                ' The segment's upper vertex and index are passed to Calcola, which builds the
                ' transversal surface.
                Dim dssc_tr As DatiSuperficieScivolamento = New DatiSuperficieScivolamento

                'Superficie di scivolamento trasversale
                If Not dssc_tr.Calcola(dpro, p, in_p, str_ds, str_dr, osp, prec) Then

                    ' No transversal surface exists here. A detached wall segment then receives
                    ' only water pressure when the water table is active; every other case gets
                    ' zero.
                    If dpro.MaterialeProfiloMuroCalcolo(itr) = MaterialeContatto.MuroDistacco AndAlso fal_df.Attiva Then

                        Dim p0_lat, p1_lat, p_fal As G2dPunto
                        Dim v_fal As G2dVettore
                        Dim coe, scfal As Double

                        p1_lat = dpro.ProfiloMuroCalcolo.Vertice(itr + 1)
                        p0_lat = dpro.ProfiloMuroCalcolo.Vertice(itr)
                        ' The same endpoints are passed both as segment input and as the output
                        ' arguments.
                        If IntersecaFaldaConSegmento(p1_lat, p0_lat, fal_df, p1_lat, p0_lat) Then

                            p_fal = G2d.PuntoMedio(p1_lat, p0_lat, 0.5)

                            coe = fal_df.Gw * daz.CoefficienteFaldaCuneoStatico

                            ' Water pressure at the midpoint of that part. For example, Gw = 10,
                            ' coefficient 1, water level 5 and y = 3 give 20.
                            scfal = coe * (fal_df.Quota(p_fal.x) - p_fal.y)

                            v_fal = New G2dVettore(p1_lat, p0_lat)
                            ' Force magnitude = pressure × segment length × prof, then rotated to
                            ' act across the segment.
                            v_fal.MoltScal(scfal * prof)
                            v_fal.Ruota270a()

                            m_fms.Reazione(itr) = v_fal

                        Else
                            m_fms.Reazione(itr) = G2dVettore.Zero
                        End If

                    Else

                        m_fms.Reazione(itr) = G2dVettore.Zero

                    End If

                    Exit Sub
                End If

                'Da superficie scivolamento => Cuneo
                Dim dc_tr As DatiCuneo = New DatiCuneo(dpro, dssc_tr, str_ds, fal_df, prec)

                ' Strip 0 of the transversal wedge gives the segment's reaction, as for the main
                ' wedge.
                Dim fs_tr As List(Of ForzeStriscia) = CalcolaForzeStriscia(dpro, str_ds, str_dr, fal_df, car_co, car_di, daz, dssc_tr, dc_tr, osp, prof, prec)
                m_fms.Reazione(itr) = fs_tr(0).ForzaPerEquilibrio

            End If

        End Sub

        ''' <summary>
        ''' Builds the force set of every strip of the given wedge and solves each strip's unknown
        ''' base reaction and equilibrium force, from the last strip to the first.
        ''' </summary>
        Private Function CalcolaForzeStriscia(ByVal dpro As DatiProfili, ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, ByVal fal_df As DatiFalda, ByVal car_co As List(Of DatiCaricoConcentrato), ByVal car_di As List(Of DatiCaricoDistribuito), ByVal daz As DatiAzioni, ByVal dssc_tr As DatiSuperficieScivolamento, ByVal dc_tr As DatiCuneo, ByVal osp As OpzioniSpinta, ByVal prof As Double, ByVal prec As Double) As List(Of ForzeStriscia)

            Dim fs_tr As List(Of ForzeStriscia) = New List(Of ForzeStriscia)(dc_tr.NumeroStrisce)

            For i As Integer = 0 To dc_tr.NumeroStrisce - 1
                ' One ForzeStriscia per strip, created in strip order, so list index k matches
                ' dc_tr(k).
                fs_tr.Add(New ForzeStriscia(dc_tr(i)))
            Next

            'Peso per unità di profondità

            Dim ga, gw, ar As Double

            For k As Integer = 0 To dc_tr.NumeroStrisce - 1
                For j As Integer = 0 To dc_tr(k).NumeroPoligoni - 1

                    ga = 0.0
                    gw = 0.0

                    ' Dry soil weighs with Gd. Wet soil adds water weight Gt − Gd with the water
                    ' coefficient. Any other polygon is treated as pure water.
                    Select Case dc_tr(k)(j).Materiale

                        Case MaterialePoligono.TerrenoAsciutto

                            ga = str_ds(dc_tr(k)(j).IndiceStrato).Gd
                            ' Fill values replace stratum values according to the x of the strip's
                            ' lower-left vertex.
                            ga = str_dr.SostituisciGd(ga, dc_tr(k).VerticeInfSin.x)

                            gw = 0.0

                        Case MaterialePoligono.TerrenoBagnato

                            ga = str_ds(dc_tr(k)(j).IndiceStrato).Gd
                            ga = str_dr.SostituisciGd(ga, dc_tr(k).VerticeInfSin.x)

                            Dim g, gsd As Double
                            g = str_ds(dc_tr(k)(j).IndiceStrato).Gt
                            g = str_dr.SostituisciGt(g, dc_tr(k).VerticeInfSin.x)

                            gsd = str_ds(dc_tr(k)(j).IndiceStrato).Gd
                            gsd = str_dr.SostituisciGd(gsd, dc_tr(k).VerticeInfSin.x)

                            gw = g - gsd

                        Case Else

                            ga = 0.0
                            gw = fal_df.Gw

                    End Select

                    ar = dc_tr(k)(j).Area

                    ' For example, area 2, Gd 18, coefficient 1, no water and prof 1 give PesoY =
                    ' −36.
                    fs_tr(k)(j).PesoY = -ar * (ga * daz.CoefficienteTerrenoCuneoStatico + gw * daz.CoefficienteFaldaCuneoStatico) * prof

                    fs_tr(k)(j).CarichiX = 0.0
                    fs_tr(k)(j).CarichiY = 0.0
                    fs_tr(k)(j).SismaX = 0.0
                    fs_tr(k)(j).SismaY = 0.0

                    If daz.SismaAttivo Then

                        ' Seismic forces scale the same weight by Kh and Kv, with signs opposite
                        ' to PesoY's sign convention.
                        fs_tr(k)(j).SismaX = -ar * (ga * daz.CoefficienteTerrenoCuneoSismico + gw * daz.CoefficienteFaldaCuneoSismico) * prof * daz.SismaKh
                        fs_tr(k)(j).SismaY = ar * (ga * daz.CoefficienteTerrenoCuneoSismico + gw * daz.CoefficienteFaldaCuneoSismico) * prof * daz.SismaKv

                    End If

                Next
            Next

            'Carichi concentrati
            Dim coe, qsis, carx, cary As Double
            Dim car As G2dVettore
            Dim trov As Boolean
            Dim in_p As Integer

            ' Each concentrated load goes to the first strip that contains it, in the polygon
            ' PoligonoVicino returns.
            For i As Integer = 0 To car_co.Count - 1
                For k As Integer = 0 To dc_tr.NumeroStrisce - 1

                    trov = dc_tr(k).ContieneCarico(car_co(i).Punto, prec)

                    If trov Then

                        in_p = dc_tr(k).PoligonoVicino(car_co(i).Punto, True)

                        ' No polygon found: the load is dropped rather than tried in later strips.
                        If in_p < 0 Then
                            Exit For
                        End If

                        coe = car_co(i).CoefficienteCuneoStatico
                        car = car_co(i).Forza

                        carx = car.u * coe * prof
                        cary = car.v * coe * prof
                        fs_tr(k)(in_p).CarichiX += carx
                        fs_tr(k)(in_p).CarichiY += cary

                        If daz.SismaAttivo Then

                            qsis = car_co(i).CoefficienteCuneoSismico

                            ' Seismic load terms use only the vertical component. For example, v =
                            ' −10, coefficient 1, Kh 0.1, Kv 0.05 and prof 1 give SismaX −1 and
                            ' SismaY +0.5, the same directions as for soil weight.
                            carx = +car.v * qsis * prof * daz.SismaKh
                            cary = -car.v * qsis * prof * daz.SismaKv
                            fs_tr(k)(in_p).SismaX += carx
                            fs_tr(k)(in_p).SismaY += cary

                        End If

                        ' Stops after the first match so no load is counted twice.
                        Exit For

                    End If

                Next
            Next

            'Carico distribuito
            Dim cartmp As G2dVettore
            Dim cartrap() As G2dVettApp
            For i As Integer = 0 To car_di.Count - 1

                ' Each distributed load arrives as equivalent concentrated loads, handled exactly
                ' like the loop above.
                cartrap = car_di(i).CarichiEquivalenti

                For k As Integer = 0 To cartrap.Length - 1
                    For j As Integer = 0 To dc_tr.NumeroStrisce - 1

                        trov = dc_tr(j).ContieneCarico(cartrap(k).Punto, prec)

                        If trov Then

                            in_p = dc_tr(j).PoligonoVicino(cartrap(k).Punto, True)

                            If in_p < 0 Then
                                Exit For
                            End If

                            coe = car_di(i).CoefficienteCuneoStatico

                            cartmp = cartrap(k).Vettore

                            carx = cartmp.u * coe * prof
                            cary = cartmp.v * coe * prof
                            fs_tr(j)(in_p).CarichiX += carx
                            fs_tr(j)(in_p).CarichiY += cary

                            If daz.SismaAttivo Then

                                qsis = car_di(i).CoefficienteCuneoSismico

                                carx = +cartmp.v * qsis * prof * daz.SismaKh
                                cary = -cartmp.v * qsis * prof * daz.SismaKv
                                fs_tr(j)(in_p).SismaX += carx
                                fs_tr(j)(in_p).SismaY += cary

                            End If

                            Exit For

                        End If

                    Next
                Next

            Next

            'Calcolo delle incognite

            Dim betaf As Double
            Dim pa, i_tte, adm_g, scfal_g As G2dVettore

            ' Reverse order is required: each strip takes the equilibrium force of strip i+1,
            ' solved just before.
            For i As Integer = dc_tr.NumeroStrisce - 1 To 0 Step -1

                fs_tr(i).PuntoMedioBase = G2d.PuntoMedio(dssc_tr.Superficie.Vertice(i), dssc_tr.Superficie.Vertice(i + 1), 0.5)

                'Contributo cuneo precedente
                pa = G2dVettore.Zero
                If i <> dc_tr.NumeroStrisce - 1 Then

                    ' The last strip has no neighbour, so pa stays zero.
                    pa = -fs_tr(i + 1).ForzaPerEquilibrio

                End If

                'coesione e formule adimensionali
                Dim v_coe As G2dVettore = New G2dVettore(dssc_tr.Superficie.Vertice(i), dssc_tr.Superficie.Vertice(i + 1))

                ' Base cohesion comes from the stratum under base segment i, or from the fill,
                ' depending on that segment's first vertex.
                Dim cos_inf As Double = str_ds(dssc_tr.StratoSuperficie(i)).Coe

                cos_inf = str_dr.SostituisciCoe(cos_inf, dssc_tr.Superficie.Vertice(i).x)

                Select Case osp.Spinta

                    Case TipoSpinta.Attiva

                        ' For example, cohesion 5, base length 2 and prof 1 give a 10-unit force
                        ' along the base, reversed for passive thrust.
                        v_coe.MoltScal(cos_inf * prof)

                    Case TipoSpinta.Passiva

                        v_coe.MoltScal(-cos_inf * prof)

                    Case Else

                        v_coe = G2dVettore.Zero

                End Select

                'Punto medio della base per il calcolo della forza della falda

                fs_tr(i).PuntoFaldaBase = fs_tr(i).PuntoMedioBase

                ' Base water force stays zero unless the water table crosses the base. Otherwise
                ' PuntoFaldaBase stays at the base midpoint.
                scfal_g = G2dVettore.Zero

                If fal_df.Attiva Then

                    Dim p0_base As G2dPunto = dssc_tr.Superficie.Vertice(i)
                    Dim p1_base As G2dPunto = dssc_tr.Superficie.Vertice(i + 1)
                    Dim p_fal As G2dPunto
                    Dim scfal As Double

                    If IntersecaFaldaConSegmento(p0_base, p1_base, fal_df, p0_base, p1_base) Then

                        p_fal = G2d.PuntoMedio(p0_base, p1_base, 0.5)

                        coe = fal_df.Gw * daz.CoefficienteFaldaCuneoStatico

                        scfal = coe * (fal_df.Quota(p_fal.x) - p_fal.y)

                        scfal_g = New G2dVettore(p0_base, p1_base)
                        scfal_g.MoltScal(scfal * prof)
                        scfal_g.Ruota90a()

                        ' The water force acts at the midpoint of the submerged part of the base.
                        fs_tr(i).PuntoFaldaBase = p_fal

                    End If

                End If


                Dim p0, p1, p0_lat, p1_lat, pm0, pm1 As G2dPunto
                Dim v01_fal As G2dVettore
                Dim lp01 As Double

                adm_g = G2dVettore.Zero
                i_tte = G2dVettore.Zero

                ' Collects what the wall sides touching this strip contribute: adhesion, known
                ' reactions and water on detached sides.
                For j As Integer = 0 To dc_tr(i).IndiciLati.Count - 1

                    If dpro.MaterialeProfiloMuroCalcolo(dc_tr(i).IndiciLati(j)) = MaterialeContatto.MuroDistacco Then

                        ' The start side is excluded because its reaction is the unknown being
                        ' solved.
                        If dc_tr(i).IndiciLati(j) <> dssc_tr.IndiceInizio AndAlso fal_df.Attiva Then

                            p0_lat = dc_tr(i).LatoP1(j)
                            p1_lat = dc_tr(i).LatoP0(j)

                            'Forza della falda
                            Dim p_fal As G2dPunto
                            Dim scfal As Double

                            If IntersecaFaldaConSegmento(p0_lat, p1_lat, fal_df, p0_lat, p1_lat) Then

                                p_fal = G2d.PuntoMedio(p0_lat, p1_lat, 0.5)

                                coe = fal_df.Gw * daz.CoefficienteFaldaCuneoStatico

                                scfal = coe * (fal_df.Quota(p_fal.x) - p_fal.y)

                                v01_fal = New G2dVettore(p0_lat, p1_lat)
                                v01_fal.MoltScal(scfal * prof)
                                v01_fal.Ruota270a()

                                i_tte += v01_fal

                            End If

                        End If

                    Else

                        pm0 = dpro.ProfiloMuroCalcolo.Vertice(dc_tr(i).IndiciLati(j))
                        pm1 = dpro.ProfiloMuroCalcolo.Vertice(dc_tr(i).IndiciLati(j) + 1)

                        p0 = dc_tr(i).LatoP0(j)
                        p1 = dc_tr(i).LatoP1(j)

                        lp01 = G2d.DistanzaPuntoPunto(pm1, pm0)
                        ' Each side contributes in proportion to the part the strip covers. For
                        ' example, 1 of a 4-long segment gives lp01 = 0.25. A zero-length segment
                        ' gives 0.
                        If lp01 > 0 Then lp01 = G2d.DistanzaPuntoPunto(p1, p0) / lp01

                        Dim Fi As G2dVettore = m_fms.Aderenza(dc_tr(i).IndiciLati(j))
                        adm_g += Fi * lp01

                        ' Only already-known reactions are added; the start side's reaction is
                        ' what this wedge produces.
                        If dc_tr(i).IndiciLati(j) <> dssc_tr.IndiceInizio Then

                            Dim ri As G2dVettore = m_fms.Reazione(dc_tr(i).IndiciLati(j))
                            i_tte += ri * lp01

                        End If

                    End If

                Next

                'Calcolo dell'angolo base rispetto all'asse y
                Dim v01m As G2dVettore
                Dim de_b01, de_bsu As Double
                ' Only strip 0, which rests on the start side, gets a non-zero inclination for its
                ' unknown side force. For every other strip coey = tan(0) = 0.
                betaf = 0.0

                'Solo ultima striscia

                If i = 0 Then

                    ' Angle of the start segment measured from the y axis, then shifted by the
                    ' wall or soil friction angle.
                    v01m = New G2dVettore(dpro.ProfiloMuroCalcolo.Vertice(dssc_tr.IndiceInizio + 1), dpro.ProfiloMuroCalcolo.Vertice(dssc_tr.IndiceInizio))
                    de_b01 = G2dVettore.VersoreJy.Angolo(v01m)
                    de_bsu = 0.0
                    If dpro.MaterialeProfiloMuroCalcolo(dssc_tr.IndiceInizio) = MaterialeContatto.Muro Then

                        de_bsu = str_ds(dpro.StratoProfiloMuroCalcolo(dssc_tr.IndiceInizio)).DeltaMurTerRadianti
                        de_bsu = str_dr.SostituisciDeltaMurTerRadianti(de_bsu, dpro.ProfiloMuroCalcolo.Vertice(dssc_tr.IndiceInizio).x)

                    ElseIf dpro.MaterialeProfiloMuroCalcolo(dssc_tr.IndiceInizio) = MaterialeContatto.Terreno Then

                        de_bsu = str_ds(dpro.StratoProfiloMuroCalcolo(dssc_tr.IndiceInizio)).DeltaTerTerRadianti
                        de_bsu = str_dr.SostituisciDeltaTerTerRadianti(de_bsu, dpro.ProfiloMuroCalcolo.Vertice(dssc_tr.IndiceInizio).x)

                    End If
                    Select Case osp.Spinta

                        Case TipoSpinta.Attiva

                            betaf = de_b01 + de_bsu

                        Case TipoSpinta.Passiva

                            betaf = de_b01 - de_bsu

                        Case Else

                            betaf = de_b01

                    End Select
                End If

                'angolo superiore - inferiore
                Dim vrf_trcol As G2dVettore
                Dim de_rf0_trcol As Double
                Dim df_trcol As Double

                vrf_trcol = New G2dVettore(dssc_tr.Superficie.Vertice(i), dssc_tr.Superficie.Vertice(i + 1))
                ' Inclination of the base from the x axis. Its tangent is also used for the
                ' cohesion correction.
                de_rf0_trcol = G2dVettore.VersoreIx.Angolo(vrf_trcol)
                Dim fge_trcol_rd As Double

                fge_trcol_rd = 0.0

                ' Base friction angle is +phi for active and −phi for passive thrust; any other
                ' type leaves it 0.
                Select Case osp.Spinta

                    Case TipoSpinta.Attiva
                        fge_trcol_rd = str_dr.SostituisciFiRadianti(str_ds(dssc_tr.StratoSuperficie(i)).FiRadianti, dssc_tr.Superficie.Vertice(i).x)
                    Case TipoSpinta.Passiva
                        fge_trcol_rd = -str_dr.SostituisciFiRadianti(str_ds(dssc_tr.StratoSuperficie(i)).FiRadianti, dssc_tr.Superficie.Vertice(i).x)

                End Select

                df_trcol = fge_trcol_rd - de_rf0_trcol 'angolo di trazione

                Dim pyt, ptx, coey, coex As Double
                ' Known loads on the strip, including the neighbour's force pa.
                ptx = fs_tr(i).ForzaTotalePoligoniX + pa.u
                pyt = fs_tr(i).ForzaTotalePoligoniY + pa.v

                coex = Math.Tan(df_trcol)

                coey = Math.Tan(betaf)

                Dim rete, feqs As G2dVettore
                rete = G2dVettore.Zero
                feqs = G2dVettore.Zero

                ' Solves the strip, returning the base reaction rete and the equilibrium force
                ' feqs passed to the next strip.
                Call CalcolaIncogniteStriscia(coex, coey, ptx, pyt, v_coe, scfal_g, adm_g, i_tte, rete, feqs)

                ' Cohesion is reduced only for active thrust, with non-zero cohesion, when feqs.u
                ' or rete.v came out negative.
                If osp.Spinta = TipoSpinta.Attiva AndAlso (feqs.u < 0.0 OrElse rete.v < 0.0) AndAlso v_coe.Modulo2 > prec * prec Then

                    'Correzione coesione
                    Dim v_coec As G2dVettore = v_coe
                    Dim df_inf As Double = Math.Tan(de_rf0_trcol)
                    Call CorreggiCoesioneStrisciaEqu(df_inf, coex, coey, ptx, pyt, scfal_g, adm_g, i_tte, rete, feqs, v_coec)
                    v_coe = v_coec

                End If

                ' Stores every contribution so the strip's force balance can be inspected
                ' afterwards.
                fs_tr(i).ForzaDaStriscia = pa
                fs_tr(i).ForzaCoesioneBase = v_coe
                fs_tr(i).ForzaFaldaBase = scfal_g
                fs_tr(i).ForzaAderenzaMuro = adm_g
                fs_tr(i).ForzaReazioneMuro = i_tte

                fs_tr(i).ForzaReazioneBase = rete
                fs_tr(i).ForzaPerEquilibrio = feqs

            Next

            ' Index 0 of the returned list is the strip the callers read ForzaPerEquilibrio from.
            Return fs_tr

        End Function

#End Region

    End Class

End Class
