' Gathers and holds the per-slice forces for each slip surface of a slope divided into vertical
' strips, and the results solved for each calculation method. DatiInterventi first builds
' subdivision data for every anchor and pile from the layers, water tables, actions, depth and
' tolerance. ForzeNoteSuperficie.Calcola then walks the slices of one surface and fills a
' ForzeNoteStriscia per slice with weight, seismic, load and intervention forces, plus base
' vertical stress and pore pressure. It needs a DatiInterventi that has already been computed.
' ForzeIncogniteSuperficie stores each method's unknowns and outcome, DatiForzeSuperficie groups
' them by method, and DatiAnalisi keeps one group per surface and searches them for extreme safety
' factors.
Imports Ges
Imports Geo
Imports Geo.Algebra
Imports Geo.Geometria
Imports Geo.Utility
Imports Ohm.Strutture

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

#Region "Dati"
    REM ------------------------------------------------------------------------
    Public Enum MaterialePoligono As Integer
        ''' <summary>
        ''' Vuoto matches no case in the Select of ForzeNoteSuperficie.Calcola, so such a polygon
        ''' adds no weight and leaves pore pressure unchanged, yet still sets the slice's layer and
        ''' water-table indices.
        ''' </summary>
        Vuoto = 0
        TerrenoAsciutto = 1
        TerrenoBagnato = 2
        Acqua = 3
    End Enum
    ''' <summary>
    ''' Only Eseguito is accepted by the FsMinMax searches; NonEseguito is the value after
    ''' construction and after Azzera.
    ''' </summary>
    Public Enum EsitoAnalisiSuperficie As Integer
        NonEseguito = 0
        Eseguito = 1
        Errore = 2
    End Enum

    ''' <summary>
    ''' Holds one subdivision object per anchor and per pile, in the same order as the input lists,
    ''' so an index into this class matches the caller's index into those lists.
    ''' </summary>
    Public NotInheritable Class DatiInterventi
        REM ----------------------------------------------------------------
        Private m_dst() As DatiSuddivisioneTirante
        Private m_dsp() As DatiSuddivisionePalo
        REM ----------------------------------------------------------------
        Friend Sub New()
            m_dst = Nothing
            m_dsp = Nothing
            Exit Sub
        End Sub
        Friend Sub New(ByVal int_ti As IList(Of DatiTirante), _
          ByVal int_pa As IList(Of DatiPalo), _
          ByVal str_ds As IList(Of DatiStrato), _
          ByVal fal_df As IList(Of DatiFalda), _
          ByVal daz As DatiAzioni, _
          ByVal prof As Double, ByVal prec As Double)
            ' Starts from the cleared state, then builds both arrays in one pass.
            Call Me.New()
            Call Calcola(int_ti, int_pa, str_ds, fal_df, daz, prof, prec)
            Exit Sub
        End Sub
        Default Public ReadOnly Property Tirante(ByVal itir As Integer) As DatiSuddivisioneTirante
            Get
                Return m_dst(itir)
            End Get
        End Property
        Public ReadOnly Property NumeroTiranti() As Integer
            Get
                Return m_dst.Length
            End Get
        End Property
        Public ReadOnly Property Palo(ByVal ipal As Integer) As DatiSuddivisionePalo
            Get
                Return m_dsp(ipal)
            End Get
        End Property
        Public ReadOnly Property NumeroPali() As Integer
            Get
                Return m_dsp.Length
            End Get
        End Property
        REM ----------------------------------------------------------------
        Friend Sub Calcola(ByVal int_ti As IList(Of DatiTirante), _
          ByVal int_pa As IList(Of DatiPalo), _
          ByVal str_ds As IList(Of DatiStrato), _
          ByVal fal_df As IList(Of DatiFalda), _
          ByVal daz As DatiAzioni, _
          ByVal prof As Double, ByVal prec As Double)
            ' ReDim to Count - 1 gives a zero-length array for an empty list, so NumeroTiranti is
            ' 0 and the slice loops in ForzeNoteSuperficie do nothing.
            ReDim m_dst(int_ti.Count - 1)
            Dim itir As Integer
            For itir = 0 To int_ti.Count - 1
                ' Every anchor and every pile is built from the same layers, water tables,
                ' actions, depth and tolerance.
                m_dst(itir) = New DatiSuddivisioneTirante(int_ti(itir), str_ds, fal_df, daz, prof, prec)
            Next
            ReDim m_dsp(int_pa.Count - 1)
            Dim ipal As Integer
            For ipal = 0 To int_pa.Count - 1
                m_dsp(ipal) = New DatiSuddivisionePalo(int_pa(ipal), str_ds, fal_df, daz, prof, prec)
            Next
            Exit Sub
        End Sub
    End Class
    REM ------------------------------------------------------------------------
    Public NotInheritable Class ForzeNoteStriscia
        REM ----------------------------------------------------------------
        Private m_w_p As Double = 0
        ''' <summary>
        ''' Vertical components (PesoY, CarichiY, SismaY, InterventiY) and horizontal ones
        ''' (CarichiX, SismaX, InterventiX) are accumulated with += by Calcola, so each instance
        ''' starts at zero and sums its contributions. The CoordY* fields hold the heights where the
        ''' seismic, load and intervention resultants act.
        ''' </summary>
        Private m_w_c As Double = 0
        Private m_w_s As Double = 0
        Private m_w_i As Double = 0
        Private m_h_c As Double = 0
        Private m_h_s As Double = 0
        Private m_h_i As Double = 0
        Private m_x As Double = 0
        Private m_y_s As Double = 0
        Private m_y_c As Double = 0
        Private m_y_i As Double = 0
        REM ----------------------------------------------------------------
        Friend Sub New()
            Exit Sub
        End Sub
        REM ----------------------------------------------------------------
        Public Property PesoY() As Double
            Get
                Return m_w_p
            End Get
            Friend Set(ByVal value As Double)
                m_w_p = value
            End Set
        End Property
        Public Property CarichiY() As Double
            Get
                Return m_w_c
            End Get
            Friend Set(ByVal value As Double)
                m_w_c = value
            End Set
        End Property
        Public Property SismaY() As Double
            Get
                Return m_w_s
            End Get
            Friend Set(ByVal value As Double)
                m_w_s = value
            End Set
        End Property
        Public Property InterventiY() As Double
            Get
                Return m_w_i
            End Get
            Friend Set(ByVal value As Double)
                m_w_i = value
            End Set
        End Property
        Public Property CarichiX() As Double
            Get
                Return m_h_c
            End Get
            Friend Set(ByVal value As Double)
                m_h_c = value
            End Set
        End Property
        Public Property SismaX() As Double
            Get
                Return m_h_s
            End Get
            Friend Set(ByVal value As Double)
                m_h_s = value
            End Set
        End Property
        Public Property InterventiX() As Double
            Get
                Return m_h_i
            End Get
            Friend Set(ByVal value As Double)
                m_h_i = value
            End Set
        End Property
        Public Property CoordX() As Double
            Get
                Return m_x
            End Get
            Friend Set(ByVal value As Double)
                m_x = value
            End Set
        End Property
        Public Property CoordYSisma() As Double
            Get
                Return m_y_s
            End Get
            Friend Set(ByVal value As Double)
                m_y_s = value
            End Set
        End Property
        Public Property CoordYCarichi() As Double
            Get
                Return m_y_c
            End Get
            Friend Set(ByVal value As Double)
                m_y_c = value
            End Set
        End Property
        Public Property CoordYInterventi() As Double
            Get
                Return m_y_i
            End Get
            Friend Set(ByVal value As Double)
                m_y_i = value
            End Set
        End Property
        REM ----------------------------------------------------------------
        Public Function ForzaTotaleY() As Double
            ' Weight is accumulated as a negative value, so a downward total is negative. SismaY
            ' is positive for soil inertia but negative for load inertia.
            Return m_w_p + m_w_s + m_w_c + m_w_i
        End Function
        Public Function ForzaTotaleX() As Double
            ' Weight has no horizontal part, so the X total sums only loads, seismic forces and
            ' interventions.
            Return m_h_s + m_h_c + m_h_i
        End Function
    End Class
    REM ------------------------------------------------------------------------
    Public NotInheritable Class ForzeNoteSuperficie
        REM ----------------------------------------------------------------
        Private m_fns() As ForzeNoteStriscia = New ForzeNoteStriscia() {}
        ''' <summary>
        ''' These parallel arrays have one entry per slice of the surface and are resized by
        ''' Calcola. A skipped slice keeps stress 0, pore pressure 0 and layer index -1. The
        ''' water-table index is not reset per slice and keeps 0 from ReDim.
        ''' </summary>
        Private m_sigvt() As Double = New Double() {}
        Private m_pn() As Double = New Double() {}
        Private m_its() As Integer = New Integer() {}
        Private m_ifl() As Integer = New Integer() {}
        REM ----------------------------------------------------------------
        Friend Sub New()
            Exit Sub
        End Sub
        Friend Sub New(ByVal str_ds As IList(Of DatiStrato), _
           ByVal fal_df As IList(Of DatiFalda), _
           ByVal car_co As List(Of DatiCaricoConcentrato), _
           ByVal car_di As List(Of DatiCaricoDistribuito), _
           ByVal daz As DatiAzioni, _
           ByVal dsud As DatiSuddivisione, _
           ByVal dint As DatiInterventi, _
           ByVal isup As Integer, ByVal prof As Double, ByVal prec As Double)
            Call Me.New()
            Call Calcola(str_ds, fal_df, car_co, car_di, daz, dsud, dint, isup, prof, prec)
            Exit Sub
        End Sub
        REM ----------------------------------------------------------------
        Default Public ReadOnly Property Forze(ByVal ist As Integer) As ForzeNoteStriscia
            Get
                Return m_fns(ist)
            End Get
        End Property
        Friend ReadOnly Property PressioneTotale(ByVal ist As Integer) As Double
            Get
                Return m_sigvt(ist)
            End Get
        End Property
        Friend ReadOnly Property PressioneNeutra(ByVal ist As Integer) As Double
            Get
                Return m_pn(ist)
            End Get
        End Property
        Friend ReadOnly Property IndTerrenoBase(ByVal ist As Integer) As Integer
            Get
                Return m_its(ist)
            End Get
        End Property
        Friend ReadOnly Property IndFaldaBase(ByVal ist As Integer) As Integer
            Get
                Return m_ifl(ist)
            End Get
        End Property
        Public ReadOnly Property NumeroStrisce() As Integer
            Get
                Return m_fns.Length
            End Get
        End Property
        REM ----------------------------------------------------------------
        Friend Sub Calcola(ByVal str_ds As IList(Of DatiStrato), _
            ByVal fal_df As IList(Of DatiFalda), _
            ByVal car_co As List(Of DatiCaricoConcentrato), _
            ByVal car_di As List(Of DatiCaricoDistribuito), _
            ByVal daz As DatiAzioni, _
            ByVal dsud As DatiSuddivisione, _
            ByVal dint As DatiInterventi, _
            ByVal isup As Integer, ByVal prof As Double, ByVal prec As Double)
            ' Slice count and indices come from the chosen surface; the geometry of each slice
            ' comes from the shared terrain subdivision.
            Dim nst As Integer = dsud(isup).NumeroStrisce
            ReDim m_fns(nst - 1)
            ReDim m_sigvt(nst - 1)
            ReDim m_pn(nst - 1)
            ReDim m_its(nst - 1)
            ReDim m_ifl(nst - 1)
            ' Each anchor and pile is credited to one slice only, the first one whose side segment
            ' it crosses. These flags carry that across the whole slice loop.
            Dim memT(dint.NumeroTiranti - 1) As Boolean
            Dim itir As Integer
            For itir = 0 To dint.NumeroTiranti - 1
                memT(itir) = False
            Next
            Dim memP(dint.NumeroPali - 1) As Boolean
            Dim ipal As Integer
            For ipal = 0 To dint.NumeroPali - 1
                memP(ipal) = False
            Next
            Dim ist As Integer
            For ist = 0 To nst - 1
                ' Maps the surface-local slice index to the index of the terrain strip it lies in.
                Dim ind As Integer = dsud(isup).IndiceStriscia(ist)
                Dim dst As DatiStriscia = dsud.SuddivisioneTerreno(ind)
                ' Defaults are set before any skip, so a skipped slice still has a zero-valued
                ' ForzeNoteStriscia and layer index -1.
                m_its(ist) = -1
                m_sigvt(ist) = 0
                m_pn(ist) = 0
                m_fns(ist) = New ForzeNoteStriscia()
                ' A strip with no polygons has no soil, so all of its forces stay zero.
                If (dst.NumeroPoligoni > 0) Then
                    Dim p0s As G2dPunto = dst.PuntoSup0()
                    Dim p1s As G2dPunto = dst.PuntoSup1()
                    Dim p0i As G2dPunto = dst.PuntoInf0()
                    Dim p1i As G2dPunto = dst.PuntoInf1()
                    Dim pms As New G2dPunto, pmi As New G2dPunto
                    Call pms.CopiaDa(G2d.PuntoMedio(p0s, p1s, 0.5))
                    Call pmi.CopiaDa(G2d.PuntoMedio(p0i, p1i, 0.5))
                    ' yc is the slip line's height at the slice centre, the mean of the two side
                    ' heights. For example, sides at 10 and 8 give yc = 9.
                    Dim yc0 As Double = dsud(isup).CoordYInterstriscia(ist)
                    Dim yc1 As Double = dsud(isup).CoordYInterstriscia(ist + 1)
                    Dim yc As Double = 0.5 * (yc0 + yc1)
                    ' A slice whose slip height lies above the ground midpoint or below the strip
                    ' bottom is skipped and keeps its zero defaults.
                    If (yc > pms.y) Then Continue For
                    If (yc < pmi.y) Then Continue For
                    Dim dx As Double = dst.X1 - dst.X0
                    ' These are the default points of application: mid-width, and halfway between
                    ' ground and slip height. For example, ground at 15 and yc 9 give 12. They are
                    ' replaced below when a resultant can be computed.
                    m_fns(ist).CoordX = 0.5 * (dst.X1 + dst.X0)
                    m_fns(ist).CoordYSisma = 0.5 * (pms.y + yc)
                    m_fns(ist).CoordYCarichi = 0.5 * (pms.y + yc)
                    ' These are the moment and force sums used to place the seismic resultant;
                    ' loads feed them further below.
                    Dim yhi_sis_mom As Double = 0
                    Dim yhi_sis_for As Double = 0
                    Dim ips As Integer
                    ' Polygons are visited from the last index to the first, and the loop stops at
                    ' the polygon that contains the slip height. The layer and table indices left
                    ' at the end are therefore those of the polygon at the slice base.
                    For ips = dst.NumeroPoligoni - 1 To 0 Step -1
                        dst.Poligono(ips).LatoSup(p0s, p1s)
                        dst.Poligono(ips).LatoInf(p0i, p1i)
                        Call pms.CopiaDa(G2d.PuntoMedio(p0s, p1s, 0.5))
                        Call pmi.CopiaDa(G2d.PuntoMedio(p0i, p1i, 0.5))
                        m_its(ist) = dst.Poligono(ips).IndiceStrato
                        m_ifl(ist) = dst.Poligono(ips).IndiceFalda
                        Dim polsup As Boolean = False
                        Dim Aps As Double = 0
                        Dim yrs As Double = 0
                        ' If the polygon's bottom midpoint is at or below yc (within prec), only
                        ' the part above yc counts. For example, a top at 12, bottom at 8 and yc 9
                        ' give height Aps 3 and centroid height yrs 10.5. polsup then ends the
                        ' loop.
                        If (yc >= pmi.y - prec) Then
                            Aps = pms.y - yc
                            yrs = 0.5 * (pms.y + yc)
                            polsup = True
                        Else
                            Aps = pms.y - pmi.y
                            yrs = 0.5 * (pms.y + pmi.y)
                        End If
                        ' gds is the unit weight scaled by the soil coefficients. gbs is the extra
                        ' unit weight scaled by the water-table coefficients.
                        Dim gds As Double = 0
                        Dim gbs As Double = 0
                        Select Case dst.Poligono(ips).Materiale
                            Case MaterialePoligono.TerrenoAsciutto
                                gds = str_ds(m_its(ist)).Gd
                                gbs = 0
                                ' A dry polygon resets the pore pressure gathered from polygons
                                ' visited earlier. Only water heights below it, and down to the
                                ' base, add to the pressure at the base.
                                m_pn(ist) = 0
                            Case MaterialePoligono.TerrenoBagnato
                                gds = str_ds(m_its(ist)).Gd
                                ' Submerged soil splits into Gd under the soil coefficient and Gt
                                ' - Gd under the water coefficient. Its pore pressure grows by
                                ' height times Gw.
                                gbs = str_ds(m_its(ist)).Gt - str_ds(m_its(ist)).Gd
                                m_pn(ist) += Aps * fal_df(m_ifl(ist)).Gw * daz.CoefficienteFaldaStatico
                            Case MaterialePoligono.Acqua
                                gds = 0
                                gbs = fal_df(m_ifl(ist)).Gw
                                m_pn(ist) += Aps * fal_df(m_ifl(ist)).Gw * daz.CoefficienteFaldaStatico
                        End Select
                        ' Aps is a height, so this value is a vertical stress per unit width. For
                        ' example, Aps 3 with Gd 18 and coefficient 1 gives 54, added to the base
                        ' total.
                        Dim wps_vol As Double = Aps * (gds * daz.CoefficienteTerrenoStatico + gbs * daz.CoefficienteFaldaStatico)
                        m_sigvt(ist) += wps_vol
                        ' The stress times slice width dx and depth prof gives a force. For
                        ' example, 54 × 2 × 1 = 108, stored as -108 because weight acts downward.
                        Dim wps_pes As Double = dx * Aps * (gds * daz.CoefficienteTerrenoStatico + gbs * daz.CoefficienteFaldaStatico) * prof
                        m_fns(ist).PesoY += -wps_pes
                        If (daz.SismaAttivo) Then
                            ' Seismic inertia uses the seismic coefficients times Kh horizontally
                            ' (negative X) and Kv vertically (positive Y). The horizontal force
                            ' times yrs feeds the resultant height.
                            Dim hsb As Double = dx * Aps * (gds * daz.CoefficienteTerrenoSismico + gbs * daz.CoefficienteFaldaSismico) * prof * daz.SismaKh
                            m_fns(ist).SismaX += -hsb
                            Dim wsb As Double = dx * Aps * (gds * daz.CoefficienteTerrenoSismico + gbs * daz.CoefficienteFaldaSismico) * prof * daz.SismaKv
                            m_fns(ist).SismaY += wsb
                            yhi_sis_mom += -hsb * yrs
                            yhi_sis_for += -hsb
                        End If
                        ' Polygons below the slip line are not part of the sliding mass, so the
                        ' loop stops here.
                        If (polsup) Then Exit For
                    Next
                    ' These are the moment and force sums of horizontal loads, used to place the
                    ' load resultant.
                    Dim yvi_car_mom As Double = 0
                    Dim asg_car_for As Double = 0
                    Dim icc As Integer
                    For icc = 0 To car_co.Count - 1
                        ' ForzaInternaStriscia decides which slice owns each load point, so a
                        ' point on a shared side is counted once.
                        If Not ForzaInternaStriscia(dst.X0, dst.X1, _
                              yc, car_co(icc).Punto, ist, prec) Then Continue For
                        Dim kc As Double = car_co(icc).CoefficienteStatico
                        Dim vc As G2dVettore = car_co(icc).Forza
                        ' Loads are scaled by their static coefficient and depth. The horizontal
                        ' part feeds the height of the load resultant through its point's y.
                        Dim hc_pes As Double = vc.u * kc * prof
                        Dim wc_pes As Double = vc.v * kc * prof
                        m_fns(ist).CarichiX += hc_pes
                        m_fns(ist).CarichiY += wc_pes
                        yvi_car_mom += hc_pes * car_co(icc).Punto.y
                        asg_car_for += hc_pes
                        If (daz.SismaAttivo) Then
                            Dim ks As Double = car_co(icc).CoefficienteSismico
                            ' Both seismic components of a load come from its vertical component
                            ' vc.v times Kh or Kv. The vertical one is subtracted from SismaY.
                            Dim hc_sis As Double = vc.v * ks * prof * daz.SismaKh
                            Dim wc_sis As Double = vc.v * ks * prof * daz.SismaKv
                            m_fns(ist).SismaX += hc_sis
                            m_fns(ist).SismaY += -wc_sis
                            yhi_sis_mom += hc_sis * car_co(icc).Punto.y
                            yhi_sis_for += hc_sis
                        End If
                    Next
                    Dim icd As Integer
                    For icd = 0 To car_di.Count - 1
                        ' A distributed load is handled through its equivalent point loads, each
                        ' tested and summed like a concentrated load.
                        Dim caq() As G2dVettApp = car_di(icd).CarichiEquivalenti
                        Dim ics As Integer
                        For ics = 0 To caq.Length - 1
                            If Not ForzaInternaStriscia(dst.X0, dst.X1, _
                                  yc, caq(ics).Punto, ist, prec) Then Continue For
                            Dim kd As Double = car_di(icd).CoefficienteStatico
                            Dim vd As G2dVettore = caq(ics).Vettore
                            Dim hd_pes As Double = vd.u * kd * prof
                            Dim wd_pes As Double = vd.v * kd * prof
                            m_fns(ist).CarichiX += hd_pes
                            m_fns(ist).CarichiY += wd_pes
                            yvi_car_mom += hd_pes * caq(ics).Punto.y
                            asg_car_for += hd_pes
                            If (daz.SismaAttivo) Then
                                Dim ks As Double = car_di(icd).CoefficienteSismico
                                Dim hd_sis As Double = vd.v * ks * prof * daz.SismaKh
                                Dim wd_sis As Double = vd.v * ks * prof * daz.SismaKv
                                m_fns(ist).SismaX += hd_sis
                                m_fns(ist).SismaY += -wd_sis
                                yhi_sis_mom += hd_sis * caq(ics).Punto.y
                                yhi_sis_for += hd_sis
                            End If
                        Next
                    Next
                    ' p0 and p1 are the slip-line points on the slice's two sides, the segment
                    ' that anchors and piles are tested against.
                    Dim p0 As New G2dPunto(p0i.x, dsud(isup).CoordYInterstriscia(ist))
                    Dim p1 As New G2dPunto(p1i.x, dsud(isup).CoordYInterstriscia(ist + 1))
                    Dim t As Integer
                    For t = 0 To dint.NumeroTiranti - 1
                        If (memT(t)) Then Continue For
                        Dim rt As New G2dVettore()
                        ' A true result means the element crosses this segment, and rt holds the
                        ' force it provides. The flag stops the same element from being credited
                        ' again to a later slice.
                        If dint.Tirante(t).ForzaResistente(p0, p1, rt, prec) Then
                            m_fns(ist).InterventiX += rt.u
                            m_fns(ist).InterventiY += rt.v
                            memT(t) = True
                        End If
                    Next
                    Dim p As Integer
                    For p = 0 To dint.NumeroPali - 1
                        If (memP(p)) Then Continue For
                        Dim rp As New G2dVettore()
                        If dint.Palo(p).ForzaResistente(p0, p1, rp, prec) Then
                            m_fns(ist).InterventiX += rp.u
                            m_fns(ist).InterventiY += rp.v
                            memP(p) = True
                        End If
                    Next
                    ' The seismic resultant height is the moment divided by the force, used only
                    ' if the net force exceeds prec. For example, -10 at 11 and -5 at 13 give -175
                    ' / -15 ≈ 11.67. Otherwise the midpoint default stays.
                    If (Math.Abs(yhi_sis_for) > prec) Then
                        m_fns(ist).CoordYSisma = yhi_sis_mom / yhi_sis_for
                    End If
                    ' Same rule for horizontal loads; if their net force is within prec, the
                    ' default height between ground and yc stays.
                    If (Math.Abs(asg_car_for) > prec) Then
                        m_fns(ist).CoordYCarichi = yvi_car_mom / asg_car_for
                    End If
                    ' Interventions act at the mean of the two side heights, which equals yc.
                    m_fns(ist).CoordYInterventi = 0.5 * (p0.y + p1.y)
                End If
            Next
            Exit Sub
        End Sub
        ''' <summary>
        ''' A point within prec of the left side belongs only to the first slice, because for later
        ''' slices it lies on the previous slice's right side, which always accepts. Both side tests
        ''' come before the height test, so a side point below yc is still accepted. An inside point
        ''' must be at or above yc.
        ''' </summary>
        Private Function ForzaInternaStriscia(ByVal x0 As Double, ByVal x1 As Double, _
            ByVal yc As Double, ByVal paf As G2dPunto, ByVal ist As Integer, _
            ByVal prec As Double) As Boolean
            If Math.Abs(x0 - paf.x) <= prec Then
                If (ist = 0) Then
                    Return True
                Else
                    Return False
                End If
            End If
            If Math.Abs(x1 - paf.x) <= prec Then
                Return True
            End If
            If paf.x < x0 OrElse paf.x > x1 Then
                Return False
            End If
            If paf.y < yc Then
                Return False
            End If
            Return True
        End Function
        REM ----------------------------------------------------------------
    End Class
    REM ------------------------------------------------------------------------
    Public NotInheritable Class ForzeIncogniteSuperficie
        REM ----------------------------------------------------------------
        Private m_eas As EsitoAnalisiSuperficie = EsitoAnalisiSuperficie.NonEseguito
        ''' <summary>
        ''' Interslice arrays hold one value per slice side. Per-slice arrays are one shorter, so
        ''' NumeroStrisce = NumeroInterstrisce - 1.
        ''' </summary>
        Private m_fs As Double = 0
        Private m_iE() As Double = New Double() {}
        Private m_iX() As Double = New Double() {}
        Private m_sN1() As Double = New Double() {}
        Private m_sUb() As Double = New Double() {}
        Private m_sT() As Double = New Double() {}
        REM ----------------------------------------------------------------
        Friend Sub New()
            ' Passing 0 leaves every array empty, so both counts are 0.
            Call Me.New(0)
            Exit Sub
        End Sub
        Private Sub New(ByVal nis As Integer)
            M_eas = EsitoAnalisiSuperficie.NonEseguito
            M_fs = 0
            ' With one side or none there are no slices, and the arrays keep their empty initial
            ' values. For example, nis 5 gives 5 interslice entries and 4 per-slice entries.
            If (nis > 1) Then
                ReDim M_iE(nis - 1)
                ReDim M_iX(nis - 1)
                ReDim M_sN1(nis - 2)
                ReDim M_sUb(nis - 2)
                ReDim M_sT(nis - 2)
            End If
            Exit Sub
        End Sub
        Friend Sub New(ByVal dss As DatiSuddivisioneSuperficie)
            Call Me.New(dss.NumeroInterstrisce)
            Exit Sub
        End Sub
        REM ----------------------------------------------------------------
        Public Property EsitoAnalisi() As EsitoAnalisiSuperficie
            Get
                Return m_eas
            End Get
            Friend Set(ByVal value As EsitoAnalisiSuperficie)
                m_eas = value
            End Set
        End Property
        Public Property FattoreDiSicurezza() As Double
            Get
                Return m_fs
            End Get
            Friend Set(ByVal value As Double)
                m_fs = value
            End Set
        End Property
        Default Public Property Ei(ByVal iis As Integer) As Double
            Get
                Return m_iE(iis)
            End Get
            Friend Set(ByVal value As Double)
                m_iE(iis) = value
            End Set
        End Property
        Public Property Xi(ByVal iis As Integer) As Double
            Get
                Return m_iX(iis)
            End Get
            Friend Set(ByVal value As Double)
                m_iX(iis) = value
            End Set
        End Property
        Public Property N1b(ByVal ist As Integer) As Double
            Get
                Return m_sN1(ist)
            End Get
            Friend Set(ByVal value As Double)
                m_sN1(ist) = value
            End Set
        End Property
        Public Property Ub(ByVal ist As Integer) As Double
            Get
                Return m_sUb(ist)
            End Get
            Friend Set(ByVal value As Double)
                m_sUb(ist) = value
            End Set
        End Property
        Public Property Tb(ByVal ist As Integer) As Double
            Get
                Return m_sT(ist)
            End Get
            Friend Set(ByVal value As Double)
                m_sT(ist) = value
            End Set
        End Property
        Public ReadOnly Property NumeroStrisce() As Integer
            Get
                Return m_sN1.Length
            End Get
        End Property
        Public ReadOnly Property NumeroInterstrisce() As Integer
            Get
                Return m_iE.Length
            End Get
        End Property
        REM ----------------------------------------------------------------
        Friend Sub Azzera()
            ' Clears the results in place and keeps the array sizes, so the same instance can be
            ' refilled.
            M_eas = EsitoAnalisiSuperficie.NonEseguito
            M_fs = 0
            Array.Clear(M_iE, 0, M_iE.Length)
            Array.Clear(M_iX, 0, M_iX.Length)
            Array.Clear(M_sN1, 0, M_sN1.Length)
            Array.Clear(M_sUb, 0, M_sUb.Length)
            Array.Clear(M_sT, 0, M_sT.Length)
            Exit Sub
        End Sub
    End Class
    REM ------------------------------------------------------------------------
    Public NotInheritable Class DatiForzeSuperficie
        REM ----------------------------------------------------------------
        Private m_dns As ForzeNoteSuperficie = Nothing
        ''' <summary>
        ''' Keys are calculation methods; being sorted, MetodiUtilizzati returns them in key order.
        ''' </summary>
        Private m_dfs As New SortedDictionary(Of MCalPendioEquLimite, ForzeIncogniteSuperficie)
        REM ----------------------------------------------------------------
        Friend Sub New()
            Exit Sub
        End Sub
        REM ----------------------------------------------------------------
        Public Property ForzeNote() As ForzeNoteSuperficie
            Get
                Return m_dns
            End Get
            Friend Set(ByVal value As ForzeNoteSuperficie)
                m_dns = value
            End Set
        End Property
        Default Public Property ForzeIncognite(ByVal mc As MCalPendioEquLimite) _
          As ForzeIncogniteSuperficie
            Get
                ' A method never stored throws on lookup and returns Nothing here. The FsMinMax
                ' searches rely on this to skip unused methods.
                Try
                    Return m_dfs(mc)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
            Friend Set(ByVal value As ForzeIncogniteSuperficie)
                ' Assigning adds the method or replaces its earlier results.
                m_dfs(mc) = value
            End Set
        End Property
        Friend Function MetodiUtilizzati() As MCalPendioEquLimite()
            ' An empty dictionary gives a zero-length array, since the size is Count - 1.
            Dim mus(m_dfs.Keys.Count - 1) As MCalPendioEquLimite
            m_dfs.Keys.CopyTo(mus, 0)
            Return mus
        End Function
    End Class
    REM ------------------------------------------------------------------------
    Public NotInheritable Class DatiAnalisi
        REM ----------------------------------------------------------------
        Private m_ds As DatiSuddivisione
        Private m_di As DatiInterventi
        ''' <summary>
        ''' After the second constructor every entry is Nothing until assigned through the indexer.
        ''' FsMinMax reads every entry, so all must be set first.
        ''' </summary>
        Private m_dns() As DatiForzeSuperficie = New DatiForzeSuperficie() {}
        REM ----------------------------------------------------------------
        Friend Sub New()
            m_ds = Nothing
            m_di = Nothing
            Exit Sub
        End Sub
        Friend Sub New(ByVal ds As DatiSuddivisione, ByVal di As DatiInterventi)
            m_ds = ds
            m_di = di
            ReDim m_dns(ds.NumeroSuperfici - 1)
            Exit Sub
        End Sub
        Public Property DatiPendio() As DatiSuddivisione
            Get
                Return m_ds
            End Get
            Friend Set(ByVal value As DatiSuddivisione)
                m_ds = value
            End Set
        End Property
        Public Property DatiInterventi() As DatiInterventi
            Get
                Return m_di
            End Get
            Friend Set(ByVal value As DatiInterventi)
                m_di = value
            End Set
        End Property
        Default Public Property DatiSuperficie(ByVal ind As Integer) As DatiForzeSuperficie
            Get
                Return m_dns(ind)
            End Get
            Friend Set(ByVal value As DatiForzeSuperficie)
                m_dns(ind) = value
            End Set
        End Property
        REM ----------------------------------------------------------------
        Public ReadOnly Property NumeroSuperfici() As Integer
            Get
                Return m_dns.Length
            End Get
        End Property
        REM ----------------------------------------------------------------
        Public Function FsMinMax(ByVal mc As MCalPendioEquLimite, _
                                 ByRef isupmin As Integer, ByRef fsmin As Double, _
                                 ByRef isupmax As Integer, ByRef fsmax As Double) As Boolean
            ' The first surface with an Eseguito result seeds both extremes, and strict
            ' comparisons keep the earliest surface on ties. For example, 1.3, 1.1, 1.1, 1.5 give
            ' a minimum at index 1 and a maximum at index 3.
            isupmin = -1
            isupmax = -1
            fsmin = 0
            fsmax = 0
            Dim isup As Integer
            For isup = 0 To m_dns.Length - 1
                Dim fi As ForzeIncogniteSuperficie = m_dns(isup)(mc)
                If fi IsNot Nothing AndAlso _
                  fi.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito Then
                    If (isupmin < 0) Then
                        isupmin = isup
                        fsmin = fi.FattoreDiSicurezza
                        isupmax = isup
                        fsmax = fi.FattoreDiSicurezza
                    Else
                        If (fi.FattoreDiSicurezza < fsmin) Then
                            isupmin = isup
                            fsmin = fi.FattoreDiSicurezza
                        End If
                        If (fi.FattoreDiSicurezza > fsmax) Then
                            isupmax = isup
                            fsmax = fi.FattoreDiSicurezza
                        End If
                    End If
                End If
            Next
            ' Both indices are seeded together, so False means no surface has an Eseguito result
            ' for this method; the outputs then stay -1 and 0.
            If (isupmin < 0 OrElse isupmax < 0) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Searches every method used on every surface. Surfaces are scanned in index order and
        ''' methods in sorted key order, so ties keep the first pair found. With no result at all
        ''' the methods stay Nessuno.
        ''' </summary>
        Public Function FsMinMax(ByRef mcmin As MCalPendioEquLimite, ByRef isupmin As Integer, ByRef fsmin As Double, _
                              ByRef mcmax As MCalPendioEquLimite, ByRef isupmax As Integer, ByRef fsmax As Double) As Boolean
            mcmin = MCalPendioEquLimite.Nessuno
            isupmin = -1
            isupmax = -1
            mcmax = MCalPendioEquLimite.Nessuno
            fsmin = 0
            fsmax = 0
            Dim isup As Integer
            For isup = 0 To m_dns.Length - 1
                Dim mcs() As MCalPendioEquLimite = m_dns(isup).MetodiUtilizzati()
                Dim imc As Integer
                For imc = 0 To mcs.Length - 1
                    Dim fi As ForzeIncogniteSuperficie = m_dns(isup)(mcs(imc))
                    If fi IsNot Nothing AndAlso _
                      fi.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito Then
                        If (isupmin < 0) Then
                            mcmin = mcs(imc)
                            isupmin = isup
                            fsmin = fi.FattoreDiSicurezza
                            mcmax = mcs(imc)
                            isupmax = isup
                            fsmax = fi.FattoreDiSicurezza
                        Else
                            If (fi.FattoreDiSicurezza < fsmin) Then
                                mcmin = mcs(imc)
                                isupmin = isup
                                fsmin = fi.FattoreDiSicurezza
                            End If
                            If (fi.FattoreDiSicurezza > fsmax) Then
                                mcmax = mcs(imc)
                                isupmax = isup
                                fsmax = fi.FattoreDiSicurezza
                            End If
                        End If
                    End If
                Next
            Next
            If (isupmin < 0 OrElse isupmax < 0) Then
                Return False
            Else
                Return True
            End If
        End Function
    End Class
#End Region

End Class
