' Computes the thrust forces on a retaining wall from a soil wedge, plus free-water forces and a
' thrust diagram over the wall's height. DatiForze.CalcolaForzeMensola turns each polygon of each
' Mensola into weight and seismic forces, and it attaches point loads and distributed loads to the
' polygon nearest their point. DatiForzeFalda adds up hydrostatic pressure along the water profile
' one segment at a time. DatiSpinta runs the steps in order: it cuts the wall profile, builds the
' profiles, then the sliding surface, then the wedge, then the forces, then the water forces, and
' it clears all its state with Svuota when a step fails. DatiForzePressioni samples points down
' the wall, runs a fresh DatiSpinta at each one and passes the heights and resultants to
' CalcolaPressioni.
Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoMuroSpintaCuneo

    Partial Public NotInheritable Class DatiForze

        ''' <summary>
        ''' Returns one ForzeMensola per Mensola of dc, in the same order, holding per-polygon
        ''' weight, load and seismic components; every component is scaled by prof. dpro and osp are
        ''' not read here.
        ''' </summary>
        Private Function CalcolaForzeMensola(dpro As DatiProfili, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda,
                                             car_co As List(Of DatiCaricoConcentrato), car_di As List(Of DatiCaricoDistribuito),
                                             daz As DatiAzioni, dc As DatiCuneo, osp As OpzioniSpinta, prof As Double, prec As Double) As List(Of ForzeMensola)

            ' Entries are added in index order, so fladm(im) lines up with dc.Mensola(im) in all
            ' the loops below.
            Dim fladm As New List(Of ForzeMensola)(dc.NumeroMensole)
            For im As Integer = 0 To CInt(dc.NumeroMensole - 1)
                fladm.Add(New ForzeMensola(dc.Mensola(im)))
            Next

            For im As Integer = 0 To dc.NumeroMensole - 1
                For ip As Integer = 0 To dc.Mensola(im).NumeroPoligoni - 1

                    Dim wt As Double = 0.0
                    Dim gwp As Double = 0.0
                    ' Each polygon gets two unit weights: wt for the soil and gwp for the water
                    ' share. Dry soil gives Gd and no water; wet soil gives Gd plus gwp = Gt - Gd,
                    ' so the two add back up to Gt; any other material counts as water alone, with
                    ' Gw.
                    Select Case dc.Mensola(im).Poligono(ip).Materiale
                        Case MaterialePoligono.TerrenoAsciutto
                            wt = str_ds(dc.Mensola(im).Poligono(ip).IndiceStrato).Gd
                            ' SostituisciGd may replace the value with the fill's own, judged at
                            ' the x of the Mensola's VerticeInfSin, so every polygon of one
                            ' Mensola is judged at the same x.
                            wt = str_dr.SostituisciGd(wt, dc.Mensola(im).VerticeInfSin.x)
                            gwp = 0.0
                        Case MaterialePoligono.TerrenoBagnato
                            wt = str_ds(dc.Mensola(im).Poligono(ip).IndiceStrato).Gd
                            wt = str_dr.SostituisciGd(wt, dc.Mensola(im).VerticeInfSin.x)
                            Dim gt As Double = str_ds(dc.Mensola(im).Poligono(ip).IndiceStrato).Gt
                            gt = str_dr.SostituisciGt(gt, dc.Mensola(im).VerticeInfSin.x)
                            Dim gd As Double = str_ds(dc.Mensola(im).Poligono(ip).IndiceStrato).Gd
                            gd = str_dr.SostituisciGd(gd, dc.Mensola(im).VerticeInfSin.x)
                            ' Example: Gt 20 and Gd 16 give gwp 4, and with both static
                            ' coefficients at 1 the weight per unit area is 16 + 4 = 20.
                            gwp = gt - gd
                        Case Else
                            wt = 0.0
                            gwp = fal_df.Gw
                    End Select

                    Dim ar As Double = dc.Mensola(im).Poligono(ip).Area

                    'peso proprio
                    fladm(im).Poligono(ip).PesoY = -ar * (wt * daz.CoefficienteTerrenoMensolaStatico + gwp * daz.CoefficienteFaldaMensolaStatico) * prof
                    ' The load and seismic components are reset here because the load loops below
                    ' only add to them.
                    fladm(im).Poligono(ip).CarichiX = 0.0
                    fladm(im).Poligono(ip).CarichiY = 0.0
                    fladm(im).Poligono(ip).SismaX = 0.0
                    fladm(im).Poligono(ip).SismaY = 0.0
                    If daz.SismaAttivo Then
                        ' The seismic terms use the seismic coefficients: the horizontal part is
                        ' -W*SismaKh and the vertical part is +W*SismaKv, where W is the same
                        ' area-based weight magnitude. With SismaAttivo false, both stay zero.
                        fladm(im).Poligono(ip).SismaX = -ar * (wt * daz.CoefficienteTerrenoMensolaSismico + gwp * daz.CoefficienteFaldaMensolaSismico) * prof * daz.SismaKh
                        fladm(im).Poligono(ip).SismaY = ar * (wt * daz.CoefficienteTerrenoMensolaSismico + gwp * daz.CoefficienteFaldaMensolaSismico) * prof * daz.SismaKv
                    End If
                Next
            Next

            ' Each concentrated load goes to the first Mensola whose ContieneCarico accepts its
            ' point within prec, and then to the polygon that PoligonoVicino returns; the Exit For
            ' after the update keeps a load from being counted in two Mensole.
            For ic As Integer = 0 To car_co.Count - 1
                For im As Integer = 0 To dc.NumeroMensole - 1
                    Dim cm As Boolean = dc.Mensola(im).ContieneCarico(car_co(ic).Punto, prec)
                    If cm Then
                        Dim ip As Integer = dc.Mensola(im).PoligonoVicino(car_co(ic).Punto, True)
                        ' A negative polygon index ends the search for this load, so the load then
                        ' adds nothing to any Mensola.
                        If ip < 0 Then Exit For
                        Dim csm As Double = car_co(ic).CoefficienteMensolaStatico
                        Dim frc As G2dVettore = car_co(ic).Forza
                        ' The static parts keep the load's direction and are scaled by its
                        ' CoefficienteMensolaStatico and by prof.
                        fladm(im).Poligono(ip).CarichiX += frc.u * csm * prof
                        fladm(im).Poligono(ip).CarichiY += frc.v * csm * prof
                        If daz.SismaAttivo Then
                            Dim csh As Double = car_co(ic).CoefficienteMensolaSismico
                            ' Both seismic parts are built from the vertical component v. For a
                            ' downward load (v < 0), SismaX gets a negative term and SismaY a
                            ' positive one, the same signs the soil weight gives above.
                            fladm(im).Poligono(ip).SismaX += frc.v * csh * prof * daz.SismaKh
                            fladm(im).Poligono(ip).SismaY += -frc.v * csh * prof * daz.SismaKv
                        End If
                        Exit For
                    End If
                Next
            Next
            ' Each distributed load is first reduced to its CarichiEquivalenti, which are vectors
            ' applied at points, and each of these is placed exactly like a concentrated load,
            ' using the distributed load's own coefficients.
            For ic As Integer = 0 To car_di.Count - 1
                Dim ppc As G2dVettApp() = car_di(ic).CarichiEquivalenti
                For ip As Integer = 0 To ppc.Length - 1
                    For im As Integer = 0 To dc.NumeroMensole - 1
                        Dim cm As Boolean = dc.Mensola(im).ContieneCarico(ppc(ip).Punto, prec)
                        If cm Then
                            Dim jp As Integer = dc.Mensola(im).PoligonoVicino(ppc(ip).Punto, True)
                            ' As with concentrated loads, a negative index drops this equivalent
                            ' load from every Mensola.
                            If jp < 0 Then Exit For
                            Dim csm As Double = car_di(ic).CoefficienteMensolaStatico
                            Dim frc As G2dVettore = ppc(ip).Vettore
                            fladm(im).Poligono(jp).CarichiX += frc.u * csm * prof
                            fladm(im).Poligono(jp).CarichiY += frc.v * csm * prof
                            If daz.SismaAttivo Then
                                Dim csh As Double = car_di(ic).CoefficienteMensolaSismico
                                fladm(im).Poligono(jp).SismaX += frc.v * csh * prof * daz.SismaKh
                                fladm(im).Poligono(jp).SismaY += -frc.v * csh * prof * daz.SismaKv
                            End If
                            Exit For
                        End If
                    Next
                Next
            Next

            Return fladm
        End Function

    End Class

    '**********************************************************************************
    'falda libera
    '**********************************************************************************

    Public NotInheritable Class DatiForzeFalda

        ''' <summary>
        ''' Result of the last Calcola call; Nothing until Calcola runs.
        ''' </summary>
        Private m_fmf As ForzeMuroFalda

        Friend Sub New()
            m_fmf = Nothing
        End Sub

        Friend Sub New(dpro As DatiProfiloFalda, fal_df As DatiFalda, daz As DatiAzioni, prof As Double, prec As Double)
            Me.New()
            Calcola(dpro, fal_df, daz, prof, prec)
        End Sub

        Public ReadOnly Property MuroFalda As ForzeMuroFalda
            Get
                Return m_fmf
            End Get
        End Property

        ''' <summary>
        ''' Produces one force and one application point per segment of ProfiloFalda, indexed by the
        ''' segment's first vertex; each segment is walked from vertex i+1 back to vertex i.
        ''' </summary>
        Friend Sub Calcola(dpro As DatiProfiloFalda, fal_df As DatiFalda, daz As DatiAzioni, prof As Double, prec As Double)
            m_fmf = New ForzeMuroFalda(dpro)
            For i As Integer = 0 To dpro.ProfiloFalda.NumVertici - 2
                Dim p0 As G2dPunto = dpro.ProfiloFalda.Vertice(i + 1)
                Dim p1 As G2dPunto = dpro.ProfiloFalda.Vertice(i)
                ' With the water inactive, each slot is still filled with a zero force at the
                ' segment midpoint, so the number of entries does not change.
                If Not fal_df.Attiva Then
                    m_fmf.Punto(i) = G2d.PuntoMedio(p0, p1, 0.5)
                    m_fmf(i) = G2dVettore.Zero
                Else
                    Dim gw As Double = fal_df.Gw * daz.CoefficienteFaldaCuneoStatico
                    ' Pressure is the unit weight times the depth below the water level at that x;
                    ' a vertex above the level gives a negative value, not zero.
                    Dim pr0 As Double = gw * (fal_df.Quota(p0.x) - p0.y)
                    Dim pr1 As Double = gw * (fal_df.Quota(p1.x) - p1.y)
                    ' Turned by Ruota270a and scaled by the mean pressure times prof, the segment
                    ' vector becomes the resultant of a trapezoidal pressure: for a segment of
                    ' length L its size is L*(pr0+pr1)/2*prof.
                    Dim fv As New G2dVettore(p0, p1)
                    fv.Ruota270a()
                    fv.MoltScal(0.5 * (pr0 + pr1) * prof)
                    m_fmf(i) = fv
                    Dim dv As New G2dVettore(p0, p1)
                    ' The application point is the centroid of the trapezoid, placed from p0 at
                    ' the fraction (2*pr1+pr0)/(3*(pr0+pr1)) of the segment. With pr0 0 and pr1 10
                    ' the fraction is 2/3, toward the deeper end; equal pressures give 1/2. When
                    ' the sum is within prec of zero the fraction would divide by nearly zero, so
                    ' the midpoint is used.
                    If Math.Abs(pr0 + pr1) > prec Then
                        dv.MoltScal((2.0 * pr1 + pr0) / (3.0 * (pr1 + pr0)))
                    Else
                        dv.MoltScal(0.5)
                    End If
                    m_fmf.Punto(i) = p0 + dv
                End If
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Holds one thrust solution: profiles, sliding surface, wedge, forces and free-water data.
    ''' CalcolaSpinta fills them, Svuota clears them all together, and the properties may return
    ''' Nothing after a failed step.
    ''' </summary>
    Public NotInheritable Class DatiSpinta

        ''' <summary>
        ''' Last vertex of the computation wall profile, and the index of the segment ending there;
        ''' the sliding surface is computed from this point.
        ''' </summary>
        Private m_pc_murc As G2dPunto
        Private m_ic_murc As Integer
        Private m_dpro As DatiProfili
        Private m_dssc As DatiSuperficieScivolamento
        Private m_dc As DatiCuneo
        Private m_df As DatiForze
        Private m_dprof As DatiProfiloFalda
        Private m_dff As DatiForzeFalda

        Public Sub New()
            Svuota()
        End Sub

        Public ReadOnly Property Profili As DatiProfili
            Get
                Return m_dpro
            End Get
        End Property

        Public ReadOnly Property SuperficieScivolamento As DatiSuperficieScivolamento
            Get
                Return m_dssc
            End Get
        End Property

        Public ReadOnly Property Cuneo As DatiCuneo
            Get
                Return m_dc
            End Get
        End Property

        Public ReadOnly Property Forze As DatiForze
            Get
                Return m_df
            End Get
        End Property

        Public ReadOnly Property ProfiloFaldaLibera As DatiProfiloFalda
            Get
                Return m_dprof
            End Get
        End Property

        Public ReadOnly Property ForzeFaldaLibera As DatiForzeFalda
            Get
                Return m_dff
            End Get
        End Property

        ''' <summary>
        ''' Finds where the horizontal line y = yssc meets the wall profile; if it does not (ic &lt;
        ''' 0), the object is emptied.
        ''' </summary>
        Friend Sub CalcolaCuneo(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda,
                                yssc As Double, osp As OpzioniSpinta, prec As Double)
            Dim ic As Integer
            Dim pc As G2dPunto
            GeoMuroSpintaCuneo.IntersecaProfiloMuroConRettaOrizzontale(prf_mur, yssc, pc, ic, prec)
            If ic < 0 Then
                Svuota()
                Exit Sub
            End If
            CalcolaCuneo(prf_mur, prf_ter, str_ds, str_dr, fal_df, pc, ic, osp, prec)
        End Sub

        Friend Sub CalcolaCuneo(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda,
                                pc_mur As G2dPunto, ic_mur As Integer, osp As OpzioniSpinta, prec As Double)
            ' The steps run in the order profiles, sliding surface, wedge, each needing the one
            ' before. A profile with fewer than two vertices, or a failed surface search, empties
            ' everything. On success only these three results are replaced; forces and water data
            ' are left for CalcolaSpinta to set.
            m_dpro = New DatiProfili(prf_mur, pc_mur, ic_mur, prf_ter, str_ds, str_dr, osp, prec)
            If m_dpro.ProfiloMuroCalcolo.NumVertici < 2 Then
                Svuota()
                Exit Sub
            End If
            m_pc_murc = m_dpro.ProfiloMuroCalcolo.Vertice(m_dpro.ProfiloMuroCalcolo.NumVertici - 1)
            m_ic_murc = m_dpro.ProfiloMuroCalcolo.NumVertici - 2
            m_dssc = New DatiSuperficieScivolamento()
            If Not m_dssc.Calcola(m_dpro, m_pc_murc, m_ic_murc, str_ds, str_dr, osp, prec) Then
                Svuota()
                Exit Sub
            End If
            m_dc = New DatiCuneo(m_dpro, m_dssc, str_ds, fal_df, prec)
        End Sub

        ''' <summary>
        ''' Computes the wedge cut at height yssc, then its forces, then the free-water forces; the
        ''' water forces are computed even when the wedge fails.
        ''' </summary>
        Friend Sub CalcolaSpinta(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda,
                                 car_co As List(Of DatiCaricoConcentrato), car_di As List(Of DatiCaricoDistribuito), daz As DatiAzioni,
                                 prof As Double, yssc As Double, osp As OpzioniSpinta, prec As Double)
            CalcolaCuneo(prf_mur, prf_ter, str_ds, str_dr, fal_df, yssc, osp, prec)
            ' The forces need all three wedge results; otherwise every wedge field is cleared, so
            ' no result from an earlier call survives.
            If m_dpro IsNot Nothing AndAlso m_dssc IsNot Nothing AndAlso m_dc IsNot Nothing Then
                m_df = New DatiForze(m_dpro, m_dssc, m_dc, str_ds, str_dr, fal_df, car_co, car_di, daz, osp, prof, prec)
            Else
                m_dpro = Nothing
                m_dssc = Nothing
                m_dc = Nothing
                m_df = Nothing
            End If
            ' Water data is reset first, so a call with the water inactive, or with the wall start
            ' above the water, leaves no old water forces behind.
            m_dprof = Nothing
            m_dff = Nothing
            Dim ic As Integer
            Dim pc As G2dPunto
            If fal_df.Attiva Then
                ' With a wedge, the water profile starts at the first vertex of the computation
                ' profile, but only if that vertex lies below the water level at its x. Without a
                ' wedge, the wall is cut again at yssc and the cut point is used under the same
                ' rule.
                If m_dpro IsNot Nothing AndAlso m_dpro.ProfiloMuroCalcolo.NumVertici > 0 Then
                    Dim p0 As G2dPunto = m_dpro.ProfiloMuroCalcolo.Vertice(0)
                    If p0.y < fal_df.Quota(m_dpro.ProfiloMuroCalcolo.Vertice(0).x) Then
                        m_dprof = New DatiProfiloFalda(prf_mur, m_dpro.ProfiloMuroCalcolo.Vertice(0), fal_df, prec)
                    End If
                Else
                    GeoMuroSpintaCuneo.IntersecaProfiloMuroConRettaOrizzontale(prf_mur, yssc, pc, ic, prec)
                    If ic >= 0 AndAlso yssc < fal_df.Quota(pc.x) Then
                        m_dprof = New DatiProfiloFalda(prf_mur, pc, fal_df, prec)
                    End If
                End If
                If m_dprof IsNot Nothing Then
                    m_dff = New DatiForzeFalda(m_dprof, fal_df, daz, prof, prec)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Same sequence as the overload above, but it starts from a given wall point pc_mur on
        ''' segment ic_mur instead of a cut at a height; DatiForzePressioni uses it to sample points
        ''' along the wall.
        ''' </summary>
        Friend Sub CalcolaSpinta(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda,
                                 car_co As List(Of DatiCaricoConcentrato), car_di As List(Of DatiCaricoDistribuito), daz As DatiAzioni,
                                 prof As Double, pc_mur As G2dPunto, ic_mur As Integer, osp As OpzioniSpinta, prec As Double)
            CalcolaCuneo(prf_mur, prf_ter, str_ds, str_dr, fal_df, pc_mur, ic_mur, osp, prec)
            If m_dpro IsNot Nothing AndAlso m_dssc IsNot Nothing AndAlso m_dc IsNot Nothing Then
                m_df = New DatiForze(m_dpro, m_dssc, m_dc, str_ds, str_dr, fal_df, car_co, car_di, daz, osp, prof, prec)
            Else
                m_dpro = Nothing
                m_dssc = Nothing
                m_dc = Nothing
                m_df = Nothing
            End If
            m_dprof = Nothing
            m_dff = Nothing
            If fal_df.Attiva Then
                If m_dpro IsNot Nothing AndAlso m_dpro.ProfiloMuroCalcolo.NumVertici > 0 Then
                    Dim p0 As G2dPunto = m_dpro.ProfiloMuroCalcolo.Vertice(0)
                    If p0.y < fal_df.Quota(m_dpro.ProfiloMuroCalcolo.Vertice(0).x) Then
                        m_dprof = New DatiProfiloFalda(prf_mur, m_dpro.ProfiloMuroCalcolo.Vertice(0), fal_df, prec)
                    End If
                ElseIf pc_mur.y < fal_df.Quota(pc_mur.x) Then
                    m_dprof = New DatiProfiloFalda(prf_mur, pc_mur, fal_df, prec)
                End If
                If m_dprof IsNot Nothing Then
                    m_dff = New DatiForzeFalda(m_dprof, fal_df, daz, prof, prec)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns every field to its empty state; the properties then return Nothing, and
        ''' ForzaRisultante and ForzaMensola return zero.
        ''' </summary>
        Friend Sub Svuota()
            m_pc_murc = G2dPunto.Zero
            m_ic_murc = 0
            m_dpro = Nothing
            m_dssc = Nothing
            m_dc = Nothing
            m_df = Nothing
            m_dprof = Nothing
            m_dff = Nothing
        End Sub

        ''' <summary>
        ''' Adds the wedge thrust resultant, each Mensola force and the free-water resultant; any
        ''' part that is Nothing adds nothing.
        ''' </summary>
        Public Function ForzaRisultante() As G2dVettore
            Dim fr As G2dVettore = G2dVettore.Zero
            If m_df IsNot Nothing Then
                fr += m_df.MuroSpinte.ForzaRisultante()
                For i As Integer = 0 To m_df.MuroMensole.Numero - 1
                    fr += m_df.MuroMensole(i)
                Next
            End If
            If m_dff IsNot Nothing Then
                fr += m_dff.MuroFalda.ForzaRisultante()
            End If
            Return fr
        End Function

        ''' <summary>
        ''' Like ForzaRisultante, but any force whose application point lies within prec of a
        ''' segment in tde is left out; squared distances are compared with prec*prec to avoid a
        ''' square root. An empty tde keeps every force. Each thrust item here adds its Reazione as
        ''' well as its force.
        ''' </summary>
        Public Function ForzaRisultante(tde As IEnumerable(Of G2dSegmento), prec As Double) As G2dVettore
            Dim fr As G2dVettore = G2dVettore.Zero
            If m_df IsNot Nothing Then
                For i As Integer = 0 To m_df.MuroSpinte.Numero - 1
                    Dim incl As Boolean = True
                    For Each sg As G2dSegmento In tde
                        If G2d.DistanzaPuntoSegmento2(m_df.MuroSpinte.Punto(i), sg.p0, sg.p1) <= prec * prec Then
                            incl = False
                            Exit For
                        End If
                    Next
                    If incl Then
                        fr += m_df.MuroSpinte.Reazione(i)
                        fr += m_df.MuroSpinte(i)
                    End If
                Next
                For i As Integer = 0 To m_df.MuroMensole.Numero - 1
                    Dim incl As Boolean = True
                    For Each sg As G2dSegmento In tde
                        If G2d.DistanzaPuntoSegmento2(m_df.MuroMensole.Punto(i), sg.p0, sg.p1) <= prec * prec Then
                            incl = False
                            Exit For
                        End If
                    Next
                    If incl Then
                        fr += m_df.MuroMensole(i)
                    End If
                Next
            End If
            If m_dff IsNot Nothing Then
                For i As Integer = 0 To m_dff.MuroFalda.Numero - 1
                    Dim incl As Boolean = True
                    For Each sg As G2dSegmento In tde
                        If G2d.DistanzaPuntoSegmento2(m_dff.MuroFalda.Punto(i), sg.p0, sg.p1) <= prec * prec Then
                            incl = False
                            Exit For
                        End If
                    Next
                    If incl Then
                        fr += m_dff.MuroFalda(i)
                    End If
                Next
            End If
            Return fr
        End Function

        ''' <summary>
        ''' Adds up, as applied vectors, the Mensola and free-water forces whose points lie within
        ''' prec of the segment pm0-pm1, using the same squared-distance test.
        ''' </summary>
        Public Function ForzaMensola(pm0 As G2dPunto, pm1 As G2dPunto, prec As Double) As G2dVettApp
            Dim fm As G2dVettApp = G2dVettApp.Zero
            If m_df IsNot Nothing Then
                For i As Integer = 0 To m_df.MuroMensole.Numero - 1
                    If G2d.DistanzaPuntoSegmento2(m_df.MuroMensole.Punto(i), pm0, pm1) <= prec * prec Then
                        fm += New G2dVettApp(m_df.MuroMensole.Punto(i), m_df.MuroMensole(i))
                    End If
                Next
            End If
            If m_dff IsNot Nothing Then
                For i As Integer = 0 To m_dff.MuroFalda.Numero - 1
                    If G2d.DistanzaPuntoSegmento2(m_dff.MuroFalda.Punto(i), pm0, pm1) <= prec * prec Then
                        fm += New G2dVettApp(m_dff.MuroFalda.Punto(i), m_dff.MuroFalda(i))
                    End If
                Next
            End If
            Return fm
        End Function

    End Class

    Partial Public NotInheritable Class DatiForzePressioni

        Friend Sub New()
            m_lqy = Nothing
            m_lfo = Nothing
            m_lpr = Nothing
        End Sub

        Friend Sub New(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda, car_co As List(Of DatiCaricoConcentrato), car_di As List(Of DatiCaricoDistribuito), daz As DatiAzioni,
                       prof As Double, dmax As Double, osp As OpzioniSpinta, prec As Double)
            Me.New()
            Calcola(prf_mur, prf_ter, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, dmax, osp, prec)
        End Sub

        ''' <summary>
        ''' Quota dell'i-esimo punto della spinta
        ''' </summary>
        Default Public ReadOnly Property Quota(i As Integer) As Double
            Get
                Return m_lqy(i)
            End Get
        End Property

        Public ReadOnly Property ForzaX(i As Integer) As Double
            Get
                Return m_lfo(i).u
            End Get
        End Property

        Public ReadOnly Property ForzaY(i As Integer) As Double
            Get
                Return m_lfo(i).v
            End Get
        End Property

        Public ReadOnly Property PressioneX(i As Integer) As Double
            Get
                Return m_lpr(i).u
            End Get
        End Property

        Public ReadOnly Property PressioneY(i As Integer) As Double
            Get
                Return m_lpr(i).v
            End Get
        End Property

        Public ReadOnly Property Numero As Integer
            Get
                Return m_lqy.Length
            End Get
        End Property

        ''' <summary>
        ''' Scans every force for the smallest and largest horizontal component. Both outputs stay 0
        ''' when nothing has been computed or the array is empty; the other three MinMax methods
        ''' follow the same pattern.
        ''' </summary>
        Public Sub ForzaXMinMax(ByRef fxmin As Double, ByRef fxmax As Double)
            fxmin = 0.0
            fxmax = 0.0
            If m_lqy Is Nothing Then Exit Sub
            If m_lfo Is Nothing Then Exit Sub
            If m_lfo.Length <= 0 Then Exit Sub
            fxmin = m_lfo(0).u
            fxmax = m_lfo(0).u
            For i As Integer = 0 To m_lfo.Length - 1
                fxmin = Math.Min(fxmin, m_lfo(i).u)
                fxmax = Math.Max(fxmax, m_lfo(i).u)
            Next
        End Sub
        Public Sub ForzaYMinMax(ByRef fymin As Double, ByRef fymax As Double)
            fymin = 0.0
            fymax = 0.0
            If m_lqy Is Nothing Then Exit Sub
            If m_lfo Is Nothing Then Exit Sub
            If m_lfo.Length <= 0 Then Exit Sub
            fymin = m_lfo(0).v
            fymax = m_lfo(0).v
            For i As Integer = 0 To m_lfo.Length - 1
                fymin = Math.Min(fymin, m_lfo(i).v)
                fymax = Math.Max(fymax, m_lfo(i).v)
            Next
        End Sub

        Public Sub PressioneXMinMax(ByRef pxmin As Double, ByRef pxmax As Double)
            pxmin = 0.0
            pxmax = 0.0
            If m_lqy Is Nothing Then Exit Sub
            If m_lpr Is Nothing Then Exit Sub
            If m_lpr.Length <= 0 Then Exit Sub
            pxmin = m_lpr(0).u
            pxmax = m_lpr(0).u
            For i As Integer = 0 To m_lfo.Length - 1
                pxmin = Math.Min(pxmin, m_lpr(i).u)
                pxmax = Math.Max(pxmax, m_lpr(i).u)
            Next
        End Sub
        Public Sub PressioneYMinMax(ByRef pymin As Double, ByRef pymax As Double)
            pymin = 0.0
            pymax = 0.0
            If m_lqy Is Nothing Then Exit Sub
            If m_lpr Is Nothing Then Exit Sub
            If m_lpr.Length <= 0 Then Exit Sub
            pymin = m_lpr(0).v
            pymax = m_lpr(0).v
            For i As Integer = 0 To m_lfo.Length - 1
                pymin = Math.Min(pymin, m_lpr(i).v)
                pymax = Math.Max(pymax, m_lpr(i).v)
            Next
        End Sub

        ''' <summary>
        ''' Sampled heights, forces and pressures; all are Nothing until Calcola runs.
        ''' </summary>
        Private m_lqy() As Double
        Private m_lfo() As G2dVettore
        Private m_lpr() As G2dVettore

        Friend Sub Calcola(prf_mur As G2dPolilinea, prf_ter As G2dPolilinea, str_ds As List(Of DatiStrato), str_dr As DatiRiempimento, fal_df As DatiFalda, car_co As List(Of DatiCaricoConcentrato), car_di As List(Of DatiCaricoDistribuito), daz As DatiAzioni,
                           prof As Double, dmax As Double, osp As OpzioniSpinta, prec As Double)

            ' The profiles are built for the whole wall, using its last vertex and its last
            ' segment as the end point.
            Dim dpro As New DatiProfili(prf_mur, prf_mur.Vertice(prf_mur.NumVertici - 1), prf_mur.NumVertici - 2, prf_ter, str_ds, str_dr, osp, prec)

            'estraggo i punti dove voglio calcolare la forza e la pressione sul muro
            Dim dqy As New List(Of Double)
            ' dqy and lvf grow together, so each sampled height gets one resultant force at the
            ' same index.
            Dim lvf As New List(Of G2dVettore)
            For i As Integer = 0 To CInt(dpro.ProfiloMuro.NumVertici - 2)
                Dim pi As G2dPunto = dpro.ProfiloMuro.Vertice(i)
                Dim pip As G2dPunto = dpro.ProfiloMuro.Vertice(i + 1)
                ' Only segments that descend from vertex i to vertex i+1 are sampled; flat and
                ' rising segments are skipped.
                If pi.y > pip.y Then
                    ' Heights must keep going down. A segment lying wholly at or above the last
                    ' sampled height is skipped, and one that crosses it has its upper end moved
                    ' down to that height by linear interpolation. Example: a last height of 3 and
                    ' a segment from y 5 to y 1 give the fraction (3-1)/(5-1) = 0.5, so pi lands
                    ' at y 3.
                    If dqy.Count > 0 Then
                        If pip.y < dqy(dqy.Count - 1) Then
                            If pi.y > dqy(dqy.Count - 1) Then
                                pi = pip + (pi - pip) * ((dqy(dqy.Count - 1) - pip.y) / (pi.y - pip.y))
                            End If
                        Else
                            Continue For
                        End If
                    End If
                    ' A MuroDistacco segment records its two end heights with zero force, and no
                    ' thrust is computed for it.
                    Select Case dpro.MaterialeProfiloMuro(i)
                        Case GeoMuroSpintaCuneo.MaterialeContatto.MuroDistacco
                            dqy.Add(pi.y)
                            dqy.Add(pip.y)
                            lvf.Add(G2dVettore.Zero)
                            lvf.Add(G2dVettore.Zero)
                        Case Else
                            Dim dh As Double = pi.y - pip.y
                            ' Points per segment: the two ends by default; when dmax is above prec
                            ' and the segment is taller than dmax, nd = 1 + Ceiling(dh/dmax).
                            ' Example: dh 5 and dmax 2 give Ceiling(2.5) = 3, so nd = 4, which
                            ' makes three steps of 5/3 each, none taller than dmax.
                            Dim nd As Integer = 2
                            If dmax > prec Then
                                If dh > dmax Then
                                    nd = 1 + Convert.ToInt32(Math.Ceiling(dh / dmax))
                                End If
                            End If
                            ' The ends are used exactly, and interior points are placed at the
                            ' fraction j/(nd-1) along the segment. A segment that starts where the
                            ' previous one ended records that height a second time.
                            For j As Integer = 0 To CInt(nd - 1)
                                Dim pm As New G2dPunto(0.0, 0.0)
                                If j = 0 Then
                                    pm = pi
                                ElseIf j = nd - 1 Then
                                    pm = pip
                                Else
                                    Dim l As Double = j / (nd - 1.0)
                                    pm = G2d.PuntoSuSegmento(pi, pip, l)
                                End If
                                ' Each point gets a fresh DatiSpinta whose wedge starts at pm on
                                ' segment i, and its total resultant is stored; if the wedge
                                ' fails, the resultant is zero or only the water part.
                                Dim dspm As New DatiSpinta
                                dspm.CalcolaSpinta(dpro.ProfiloMuro, dpro.ProfiloTerreno, str_ds, str_dr, fal_df, car_co, car_di, daz, prof, pm, i, osp, prec)
                                dqy.Add(pm.y)
                                Dim fm As G2dVettore = dspm.ForzaRisultante()
                                lvf.Add(fm)
                            Next
                    End Select
                End If
            Next

            'posso calcolare le pressione
            CalcolaPressioni(dqy, lvf, prof)
        End Sub

    End Class

End Class
