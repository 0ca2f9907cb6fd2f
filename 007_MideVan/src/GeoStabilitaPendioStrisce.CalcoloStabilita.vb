' Builds the load lists of the slope model and computes limit-equilibrium safety factors for each
' slip surface, working slice by slice. A distributed load given only by an X range is split at
' the layer vertex abscissas, laid on the highest layer outline and stored in m_car_di, beside the
' m_int_ti and m_int_pa lists. CalcolaFattoriSicurezza rebuilds the subdivision and the
' interventions on every call, then builds one set of known slice forces per surface that every
' requested method shares. Fellenius sums resistance and driving terms in one pass, while
' simplified Bishop starts from the matching Fellenius result and iterates to a fixed point. The
' nested classes hold the layer, water-table and DatiTirante input data.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    ''' <summary>
    ''' Places a load given only by abscissas onto the ground outline and returns how many
    ''' DatiCaricoDistribuito entries were added. If the range lies wholly left or right of the
    ''' layers, one flat segment is added. Otherwise one segment is added per vertex interval that
    ''' overlaps [x0, x1]. In that case any part of the range outside the vertex X span gets no
    ''' load.
    ''' </summary>
    Public Function AggiungiCaricoDistribuito(ByVal x0 As Double, ByVal f0 As G2dVettore, ByVal x1 As Double, ByVal f1 As G2dVettore) As Integer
        Dim lun As Double
        ' Gathers the X of every vertex of every layer polygon, so the load can be split wherever
        ' any layer outline changes slope.
        Dim vtx As New SDaVetDouble()
        '
        ' *** Estrazione coordinate X vertici dello strato
        For indst As Integer = 0 To m_str_ds.Count - 1
            For indvt As Integer = 0 To m_str_ds(indst).PoligonoStrato.NumVertici - 1
                vtx.Aggiungi(m_str_ds(indst).PoligonoStrato.Vertice(indvt).x)
            Next
        Next
        ' Sorting and then dropping duplicates leaves strictly increasing abscissas, so
        ' consecutive entries bound non-empty intervals.
        vtx.OrdCrescente()
        vtx.OrdEliminaDoppi()
        '
        If vtx.Numero < 2 OrElse vtx.Elemento(0) >= vtx.Elemento(vtx.Numero - 1) Then
            ' With no layers, or with all vertices on one vertical, there is no interval to load,
            ' so nothing is added.
            Return 0
        End If
        '
        '   -----------------------*
        '   *              *       *
        '   *              *   x   *
        '   *              *       *
        '   *              ********|
        '   *     x        *       |
        '             0
        If x1 <= vtx.Elemento(0) Then
            ' The whole load lies left of the layers. The leftmost vertex is found, keeping the
            ' one with the greater y when several share that X, and the whole [x0, x1] is stored
            ' flat at that height with f0 and f1 unchanged.
            Dim ptb As G2dPunto
            '
            ptb = m_str_ds(0).PoligonoStrato.Vertice(0)
            For i0 As Integer = 0 To m_str_ds.Count - 1
                For i1 As Integer = 0 To m_str_ds(i0).PoligonoStrato.NumVertici - 1
                    If m_str_ds(i0).PoligonoStrato.Vertice(i1).x < ptb.x Then
                        ptb = m_str_ds(i0).PoligonoStrato.Vertice(i1)
                    ElseIf m_str_ds(i0).PoligonoStrato.Vertice(i1).x = ptb.x Then
                        If m_str_ds(i0).PoligonoStrato.Vertice(i1).y > ptb.y Then
                            ptb = m_str_ds(i0).PoligonoStrato.Vertice(i1)
                        End If
                    End If
                Next
            Next
            '
            AggiungiCaricoDistribuito(New G2dPunto(x0, ptb.y), f0, New G2dPunto(x1, ptb.y), f1)
            Return 1
        End If
        '   -----------------------*
        '   *              *       *
        '   *              *   x   *
        '   *              *       *
        '   |********      *       *
        '   |      *       *     x *
        '                      0
        If x0 >= vtx.Elemento(vtx.Numero - 1) Then
            ' Mirror of the left case: the rightmost vertex is used, with the greater y on ties.
            ' Because the left test runs first, it wins when both tests hold, which needs x0 > x1.
            Dim ptb As G2dPunto
            '
            ptb = m_str_ds(0).PoligonoStrato.Vertice(0)
            For i0 As Integer = 0 To m_str_ds.Count - 1
                For i1 As Integer = 0 To m_str_ds(i0).PoligonoStrato.NumVertici - 1
                    If m_str_ds(i0).PoligonoStrato.Vertice(i1).x > ptb.x Then
                        ptb = m_str_ds(i0).PoligonoStrato.Vertice(i1)
                    ElseIf m_str_ds(i0).PoligonoStrato.Vertice(i1).x = ptb.x Then
                        If m_str_ds(i0).PoligonoStrato.Vertice(i1).y > ptb.y Then
                            ptb = m_str_ds(i0).PoligonoStrato.Vertice(i1)
                        End If
                    End If
                Next
            Next
            '
            AggiungiCaricoDistribuito(New G2dPunto(x0, ptb.y), f0, New G2dPunto(x1, ptb.y), f1)
            Return 1
        End If

        Dim num As Integer
        '
        '   -----------------------*
        '   *              *       *
        '   *              *   x   *
        '   *              ********|
        '   |********      *   x   *
        '   |      *       *       *
        '             0 1

        num = 0
        ' Full load length, used to interpolate the force at each clipped end. It must stay the
        ' original x1 - x0, not the interval width, so that the pieces join continuously.
        lun = x1 - x0
        '
        For ip As Integer = 0 To vtx.Numero - 2
            ' Each pass handles one interval [vtx(ip), vtx(ip+1)]. Inside it no layer vertex lies,
            ' so the top outline is one straight piece and its end heights define the segment.
            Dim isp As G2dInsPunti
            Dim il0 As G2dInsPunti
            Dim il1 As G2dInsPunti
            Dim x0p As Double
            Dim x1p As Double
            Dim xmp As Double
            Dim gi0 As G2dVettore
            Dim gi1 As G2dVettore
            Dim idp As G2dPoligono
            Dim ptb As G2dPunto
            '
            If vtx.Elemento(ip + 1) <= x0 Then
                ' This interval ends at or before x0, so it lies wholly left of the load.
                Continue For
            End If
            If vtx.Elemento(ip) >= x1 Then
                ' vtx is ascending, so once an interval starts at or beyond x1, no later one can
                ' overlap the load.
                Exit For
            End If
            '
            x0p = Math.Max(vtx.Elemento(ip), x0)
            x1p = Math.Min(vtx.Elemento(ip + 1), x1)
            '
            xmp = 0.5 * (x1p + x0p)
            '
            idp = Nothing
            ' Picks the layer whose outline is highest at the interval midpoint, so the load sits
            ' on the top surface. The midpoint avoids the vertex abscissas, where an outline may
            ' have a corner.
            For i0 As Integer = 0 To m_str_ds.Count - 1
                isp = New G2dInsPunti()
                ' Cuts layer i0 with the line through (xmp, 0) along VersoreJy. After
                ' OrdinaYDecrXCres sorting, Punto(0) is the point used as that layer's top.
                m_str_ds(i0).PoligonoStrato.Interseca(New G2dPunto(xmp, 0.0), G2dVettore.VersoreJy, isp, False)
                If isp.Numero > 0 Then
                    isp.OrdinaYDecrXCres()
                    If idp IsNot Nothing Then
                        ' A layer replaces the current choice only if its top is strictly higher,
                        ' so on a tie the earlier layer in m_str_ds is kept.
                        If isp.Punto(0).y <= ptb.y Then
                            Continue For
                        End If
                    End If
                    idp = m_str_ds(i0).PoligonoStrato
                    ptb = isp.Punto(0)
                End If
            Next
            '
            If idp IsNot Nothing Then
                ' Finds the chosen layer's height at both clipped ends. The segment is added only
                ' when both cuts hit the polygon; otherwise this interval is skipped and not
                ' counted.
                il0 = New G2dInsPunti()
                idp.Interseca(New G2dPunto(x0p, 0.0), G2dVettore.VersoreJy, il0, False)
                il1 = New G2dInsPunti()
                idp.Interseca(New G2dPunto(x1p, 0.0), G2dVettore.VersoreJy, il1, False)
                '
                If il0.Numero > 0 AndAlso il1.Numero > 0 Then
                    il0.OrdinaYDecrXCres()
                    il1.OrdinaYDecrXCres()
                    '
                    gi0 = f0 + (x0p - x0) / lun * (f1 - f0)
                    ' Linear interpolation of the force over the full load. In the example with f0
                    ' = (0,-10) and f1 = (0,-20), lun = 10, so the piece [5, 10] gets (0,-10) to
                    ' (0,-15) and the piece [10, 15] gets (0,-15) to (0,-20).
                    gi1 = f0 + (x1p - x0) / lun * (f1 - f0)
                    '
                    AggiungiCaricoDistribuito(New G2dPunto(x0p, il0.Punto(0).y), gi0, New G2dPunto(x1p, il1.Punto(0).y), gi1)
                    num += 1
                End If
            End If
        Next
        ' Counts only the segments actually stored. It is 0 when no interval had valid cuts.
        Return num
    End Function

    ''' <summary>
    ''' Stores a load already given by its two endpoints and end forces, without fitting it to the
    ''' ground.
    ''' </summary>
    Public Sub AggiungiCaricoDistribuito(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, ByVal p1 As G2dPunto, ByVal f1 As G2dVettore)
        AggiungiCaricoDistribuito(New DatiCaricoDistribuito(p0, f0, p1, f1))
    End Sub

    Public Sub AggiungiCaricoDistribuito(ByVal cd As DatiCaricoDistribuito)
        m_car_di.Add(cd)
    End Sub

    ''' <summary>
    ''' Inserts a default DatiCaricoDistribuito at index ind, shifting later entries up.
    ''' </summary>
    Public Sub InserisciCaricoDistribuito(ByVal ind As Integer)
        m_car_di.Insert(ind, New DatiCaricoDistribuito())
    End Sub

    ''' <summary>
    ''' Removes the last load. With an empty list the index passed is -1.
    ''' </summary>
    Public Sub RimuoviCaricoDistribuito()
        m_car_di.RemoveAt(m_car_di.Count - 1)
    End Sub

    Public Sub EliminaCaricoDistribuito(ByVal ind As Integer)
        m_car_di.RemoveAt(ind)
    End Sub

    Public Sub SvuotaCarichiDistribuiti()
        m_car_di.Clear()
    End Sub

    ''' <summary>
    ''' The DatiTirante methods below mirror the distributed-load ones: append, insert a default at
    ''' an index, drop the last, delete at an index, clear.
    ''' </summary>
    Public Sub AggiungiTirante(ByVal cd As DatiTirante)
        m_int_ti.Add(cd)
    End Sub

    Public Sub InserisciTirante(ByVal ind As Integer)
        m_int_ti.Insert(ind, New DatiTirante())
    End Sub

    Public Sub RimuoviTirante()
        m_int_ti.RemoveAt(m_int_ti.Count - 1)
    End Sub

    Public Sub EliminaTirante(ByVal ind As Integer)
        m_int_ti.RemoveAt(ind)
    End Sub

    Public Sub SvuotaTiranti()
        m_int_ti.Clear()
    End Sub

    ''' <summary>
    ''' Same five list operations for m_int_pa, using default DatiPalo instances.
    ''' </summary>
    Public Sub AggiungiPalo(ByVal cd As DatiPalo)
        m_int_pa.Add(cd)
    End Sub

    Public Sub InserisciPalo(ByVal ind As Integer)
        m_int_pa.Insert(ind, New DatiPalo())
    End Sub

    Public Sub RimuoviPalo()
        m_int_pa.RemoveAt(m_int_pa.Count - 1)
    End Sub

    Public Sub EliminaPalo(ByVal ind As Integer)
        m_int_pa.RemoveAt(ind)
    End Sub

    Public Sub SvuotaPali()
        m_int_pa.Clear()
    End Sub

    ''' <summary>
    ''' Returns a fresh terrain subdivision built from the layers, the water table and the current
    ''' subdivision settings. Nothing is cached, so later edits to the model are reflected.
    ''' </summary>
    Public Function CalcolaSuddivisioneTerreno() As DatiSuddivisioneTerreno
        Dim ds As New DatiSuddivisioneTerreno()
        '
        ds.Calcola(m_str_ds, m_fal_df, m_dsup, m_lmax, m_arrot, m_prec)
        Return ds
    End Function

    ''' <summary>
    ''' Recomputes the terrain subdivision each call and wraps it with m_dsup into the per-surface
    ''' subdivision used by the analyses.
    ''' </summary>
    Public Function CalcolaSuddivisione() As DatiSuddivisione
        Dim dst As New DatiSuddivisioneTerreno()
        '
        dst.Calcola(m_str_ds, m_fal_df, m_dsup, m_lmax, m_arrot, m_prec)
        '
        Return New DatiSuddivisione(m_dsup, dst, m_prec)
    End Function

    ''' <summary>
    ''' Builds the intervention data from the current m_int_ti and m_int_pa lists together with the
    ''' layers and water table.
    ''' </summary>
    Public Function CalcolaInterventi() As DatiInterventi
        Return New DatiInterventi(m_int_ti, m_int_pa, m_str_ds, m_fal_df, m_daz, m_prof, m_prec)
    End Function

    ''' <summary>
    ''' Single-method convenience: wraps mc in a one-element array.
    ''' </summary>
    Public Function CalcolaFattoriSicurezza(ByVal mc As Geo.MCalPendioEquLimite) As DatiAnalisi
        Return CalcolaFattoriSicurezza(New Geo.MCalPendioEquLimite() {mc})
    End Function

    Public Function CalcolaFattoriSicurezza(ByVal mc As IList(Of Geo.MCalPendioEquLimite)) As DatiAnalisi
        Dim ds As DatiSuddivisione
        Dim di As DatiInterventi
        '
        ' *** Calcolo della suddivisione e degli interventi
        ds = CalcolaSuddivisione()
        ' If either input could not be built, the whole analysis returns Nothing rather than a
        ' partial result.
        If ds Is Nothing Then
            Return Nothing
        End If
        di = CalcolaInterventi()
        If di Is Nothing Then
            Return Nothing
        End If
        '
        ' *** Creazione dati sintesi superficie per tutte le analisi
        Dim dan As New DatiAnalisi(ds, di)
        ' Each surface gets one ForzeNoteSuperficie, built once and shared by every method, so the
        ' known forces are not recomputed per method.
        For isup As Integer = 0 To dan.NumeroSuperfici - 1
            Dim fs As New DatiForzeSuperficie()
            ' The known forces read the current loads, water table and intervention results for
            ' surface isup. Any model edit therefore needs a new call to this method.
            Dim fn As New ForzeNoteSuperficie(m_str_ds, m_fal_df, m_car_co, m_car_di, m_daz, ds, di, isup, m_prof, m_prec)
            '
            fs.ForzeNote = fn
            '
            ' *** Ciclo di tutti i metodi selezionati
            For Each mod1 As Geo.MCalPendioEquLimite In mc
                Dim fi1 As ForzeIncogniteSuperficie

                ' Methods not applicable to this surface's origin get no entry in fs. A surface
                ' where every method is skipped still keeps its known forces.
                If Not MetodoApplicabile(mod1, ds(isup).Origine) Then
                    Continue For
                End If

                ' A fresh unknown-force set per method, so one method's iterations never leave
                ' values in another's results.
                fi1 = New ForzeIncogniteSuperficie(ds(isup))
                CalcolaStabilita(ds, di, isup, fn, fi1, mod1)
                fs(mod1) = fi1
            Next
            ' Stored even when every method was skipped, so dan has an entry for each surface
            ' index.
            dan(isup) = fs
        Next
        Return dan
    End Function

    Private Sub CalcolaStabilita(ByVal ds As DatiSuddivisione, ByVal di As DatiInterventi, ByVal isup As Integer, ByVal fns As ForzeNoteSuperficie, ByVal fis As ForzeIncogniteSuperficie, ByVal mc As Geo.MCalPendioEquLimite)
        ' Stays NonEseguito for any method value not handled below.
        fis.EsitoAnalisi = EsitoAnalisiSuperficie.NonEseguito

        Select Case mc
            Case Geo.MCalPendioEquLimite.Fellenius
                CalcolaStabilitaFellenius(ds, di, isup, fns, fis)
            Case Geo.MCalPendioEquLimite.BishopSemplificato
                ' The base Bishop variant ignores horizontal loads, seismic forces and
                ' interventions. It is used only when none of them can contribute: seismic off and
                ' all four load and intervention lists empty.
                If Not m_daz.SismaAttivo AndAlso m_car_co.Count <= 0 AndAlso m_car_di.Count <= 0 AndAlso m_int_ti.Count <= 0 AndAlso m_int_pa.Count <= 0 Then
                    CalcolaStabilitaBishopSemplificatoBase(ds, isup, fns, fis)
                Else
                    CalcolaStabilitaBishopSemplificato(ds, di, isup, fns, fis)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns the circle centre for surfaces built from the centre grid or from free circular
    ''' definitions, indexed by OrigineInd1. For any other origin it returns False and sets cen to
    ''' G2dPunto.Zero.
    ''' </summary>
    Private Function RicavaCentroSuperficie(ByVal ds As DatiSuddivisione, ByVal isup As Integer, ByRef cen As G2dPunto) As Boolean
        Select Case ds(isup).Origine
            Case OrigineSuperficie.MagliaCentri
                cen = m_dsup.MagliaCentri(ds(isup).OrigineInd1)
                Return True
            Case OrigineSuperficie.LiberaCircolare
                cen = m_dsup.SuperficiLibere(ds(isup).OrigineInd1)
                Return True
            Case Else
                cen = G2dPunto.Zero
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as RicavaDatiEsteso but discards the centre, radius and application points, which the
    ''' base methods do not use.
    ''' </summary>
    Private Sub RicavaDatiBase(ByVal ds As DatiSuddivisione, ByVal isup As Integer, _
                            ByVal fns As ForzeNoteSuperficie, _
                            ByVal ist As Integer, ByRef dli As Double, ByRef alfa As Double, ByRef istr As Integer)
        Dim pp1 As G2dPunto
        Dim okc As Boolean
        Dim gse As G2dPunto
        Dim gcr As G2dPunto
        Dim gin As G2dPunto
        Dim rag As Double

        RicavaDatiEsteso(ds, isup, fns, ist, dli, alfa, istr, pp1, rag, okc, gse, gcr, gin)
    End Sub

    ''' <summary>
    ''' Gives, for slice ist, the base length dli, the base inclination alfa, the base terrain index
    ''' istr, the centre and radius when known, and the X and Y where the seismic, load and
    ''' intervention forces act.
    ''' </summary>
    Private Sub RicavaDatiEsteso(ByVal ds As DatiSuddivisione, ByVal isup As Integer, _
                            ByVal fns As ForzeNoteSuperficie, _
                            ByVal ist As Integer, ByRef dli As Double, ByRef alfa As Double, ByRef istr As Integer, _
                            ByRef cen As G2dPunto, ByRef rag As Double, ByRef cenok As Boolean, _
                            ByRef gsis As G2dPunto, ByRef gcar As G2dPunto, ByRef gint As G2dPunto)
        Dim pil0 As G2dPunto
        Dim pil1 As G2dPunto
        Dim ppm As G2dPunto

        cenok = RicavaCentroSuperficie(ds, isup, cen)

        ' The slice base runs from PuntoInf0 to PuntoInf1, so its length is their distance.
        pil0 = ds(isup).PuntoInf0(ds.SuddivisioneTerreno, ist)
        pil1 = ds(isup).PuntoInf1(ds.SuddivisioneTerreno, ist)

        dli = G2d.DistanzaPuntoPunto(pil0, pil1)
        '
        If Not cenok Then
            ' With no centre, the inclination comes from the base chord, measured by G2d.Angolo
            ' against a point one unit to the right of pil0.
            alfa = G2d.Angolo(pil0.Traslato(1.0, 0.0), pil1, pil0)
            rag = 0.0
        Else
            ppm = G2d.PuntoMedio(pil0, pil1, 0.5)

            ' When the centre is above the base midpoint, alfa is the angle of the radius from the
            ' vertical. For example, cen (0,10) and midpoint (5,5) give atan(5/5) = 45°, positive
            ' to the right of the centre. Otherwise the chord angle is used, which avoids dividing
            ' by zero or by a negative height.
            If cen.y > ppm.y Then
                alfa = Math.Atan((ppm.x - cen.x) / (cen.y - ppm.y))
            Else
                alfa = G2d.Angolo(pil0.Traslato(1.0, 0.0), pil1, pil0)
            End If

            ' The radius is measured to the base midpoint of each slice, so it can differ slightly
            ' between slices.
            rag = G2d.DistanzaPuntoPunto(cen, ppm)
        End If

        ' A negative index means the base has no terrain. The callers then use zero cohesion and
        ' zero friction.
        istr = fns.IndTerrenoBase(ist)

        ' All three application points share the slice X and differ only in their heights.
        gsis.x = fns(ist).CoordX
        gsis.y = fns(ist).CoordYSisma

        gcar.x = fns(ist).CoordX
        gcar.y = fns(ist).CoordYCarichi

        gint.x = fns(ist).CoordX
        gint.y = fns(ist).CoordYInterventi
    End Sub

    ''' <summary>
    ''' Fellenius with vertical forces only: FS = Σ(c·l·m_prof + N'·tanφ) / Σ(W·sinα) with N' = W −
    ''' U. For example, with W = 100, U = 20, c·l = 10, tanφ = 0.5 and α = 30°, the result is (10 +
    ''' 40) / 50 = 1.0.
    ''' </summary>
    Private Sub CalcolaStabilitaFelleniusBase(ByVal ds As DatiSuddivisione, ByVal isup As Integer, _
                                                ByVal fns As ForzeNoteSuperficie, _
                                                ByVal fis As ForzeIncogniteSuperficie)
        Dim sdz As Double
        Dim sfi As Double
        '
        sdz = 0.0
        sfi = 0.0

        For ist As Integer = 0 To ds(isup).NumeroStrisce - 1
            Dim dx As Double
            Dim dy As Double
            Dim cf As Double
            Dim sf As Double
            Dim tf As Integer
            Dim nw As Double
            Dim ts As Double
            Dim tg As Double
            '
            dx = 0.0
            dy = 0.0
            tf = -1

            ' dx receives the base length, dy the inclination and tf the terrain index.
            RicavaDatiBase(ds, isup, fns, ist, dx, dy, tf)
            '
            cf = Math.Cos(dy)
            sf = Math.Sin(dy)
            '
            tg = 0.0
            ts = 0.0
            ' Without a base terrain (tf = -1) the slice adds no cohesion or friction, but its
            ' weight still drives.
            If tf >= 0 Then
                tg = Math.Tan(m_str_ds(tf).FiRadianti)
                ts = m_str_ds(tf).Coe * dx * m_prof
            End If
            '
            fis.Ub(ist) = dx * fns.PressioneNeutra(ist) * m_prof
            ' The total Y force is negated so that a downward resultant gives a positive weight.
            nw = -fns(ist).ForzaTotaleY()
            ' The effective normal force here is weight minus the uplift from pore pressure.
            fis.N1b(ist) = nw - fis.Ub(ist)

            ' funzione di resistenza
            sfi += ts + fis.N1b(ist) * tg

            ' funzione di azione
            sdz += nw * sf
        Next

        ' Any NaN or infinite sum, a non-positive driving sum or a negative resistance marks the
        ' surface as Errore with a factor of 0, instead of returning a meaningless ratio.
        If Double.IsNaN(sdz) OrElse Double.IsNaN(sfi) OrElse Double.IsInfinity(sdz) OrElse Double.IsInfinity(sfi) OrElse sdz <= 0.0 OrElse sfi < 0.0 Then
            ' Azzeramento coefficiente di sicurezza (formato non valido 11/10/2011)
            fis.FattoreDiSicurezza = 0.0
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
        Else
            ' Calcolo coefficiente di sicurezza
            fis.FattoreDiSicurezza = sfi / sdz
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito
        End If
    End Sub

    ''' <summary>
    ''' Fellenius including horizontal loads, seismic forces and interventions. The horizontal
    ''' forces change the normal force, the interventions add resistance, and with a known centre
    ''' the horizontal forces also reduce the driving term through their moment.
    ''' </summary>
    Private Sub CalcolaStabilitaFellenius(ByVal ds As DatiSuddivisione, ByVal di As DatiInterventi, ByVal isup As Integer, _
                                            ByVal fns As ForzeNoteSuperficie, _
                                            ByVal fis As ForzeIncogniteSuperficie)
        Dim sdz As Double
        Dim sfi As Double
        '
        sdz = 0.0
        sfi = 0.0

        For ist As Integer = 0 To ds(isup).NumeroStrisce - 1
            Dim dx As Double
            Dim dy As Double
            Dim cf As Double
            Dim sf As Double
            Dim tf As Integer
            Dim nw As Double
            Dim cs As Double
            Dim ts As Double
            Dim cn As Double
            Dim ci As Double
            Dim tg As Double
            Dim cenok As Boolean
            Dim dsi As G2dPunto
            Dim dca As G2dPunto
            Dim dit As G2dPunto
            Dim cen As G2dPunto
            Dim rag As Double
            '
            dx = 0.0
            dy = 0.0
            tf = -1

            RicavaDatiEsteso(ds, isup, fns, ist, dx, dy, tf, cen, rag, cenok, dsi, dca, dit)
            '
            cf = Math.Cos(dy)
            sf = Math.Sin(dy)
            '
            tg = 0.0
            ts = 0.0
            If tf >= 0 Then
                tg = Math.Tan(m_str_ds(tf).FiRadianti)
                ts = m_str_ds(tf).Coe * dx * m_prof
            End If

            '
            fis.Ub(ist) = dx * fns.PressioneNeutra(ist) * m_prof
            ' The horizontal force from the interventions (cs) is added directly to the
            ' resistance, not projected onto the base.
            nw = -fns(ist).ForzaTotaleY()
            cn = fns(ist).CarichiX
            ci = 0
            cs = fns(ist).InterventiX
            '
            If m_daz.SismaAttivo Then
                ' The seismic horizontal force counts only when seismic is active; otherwise ci
                ' stays 0.
                ci = fns(ist).SismaX
            End If
            ' Normal to the base: W·cosα plus the horizontal forces projected by sinα, minus
            ' uplift.
            fis.N1b(ist) = nw * cf + (cn + ci) * sf - fis.Ub(ist)

            ' funzione di resistenza
            sfi += ts + fis.N1b(ist) * tg + cs

            ' funzione di azione
            If cenok Then
                ' Each horizontal force enters as its moment about the centre divided by the
                ' radius, with lever arm cen.y minus its application height. Without a centre,
                ' only W·sinα is summed.
                sdz += nw * sf - (cn * ((cen.y - dca.y) / rag) + ci * ((cen.y - dsi.y) / rag))
            Else
                sdz += nw * sf
            End If
        Next


        If Double.IsNaN(sdz) OrElse Double.IsNaN(sfi) OrElse Double.IsInfinity(sdz) OrElse Double.IsInfinity(sfi) OrElse sdz <= 0.0 OrElse sfi < 0.0 Then
            ' Azzeramento coefficiente di sicurezza (formato non valido 11/10/2011)
            fis.FattoreDiSicurezza = 0.0
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
        Else
            ' Calcolo coefficiente di sicurezza
            fis.FattoreDiSicurezza = sfi / sdz
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito
        End If
    End Sub

    '
    ' Coefficiente di sicurezza = sforzo di resistenza / sforzo di azione
    '
    Private Sub CalcolaStabilitaBishopSemplificatoBase(ByVal ds As DatiSuddivisione, ByVal isup As Integer, _
                                                    ByVal fns As ForzeNoteSuperficie, _
                                                    ByVal fis As ForzeIncogniteSuperficie)
        ' Bishop iteration for the base case. The factor is solved by fixed point, FS =
        ' Σ[(c·l·cosα·m_prof + N'·tanφ)/M] / Σ W·sinα with M = cosα + sinα·tanφ/FS, and it stops
        ' when the relative change falls below eps.
        Dim sdz As Double
        Dim sfi As Double
        Dim CO As Double
        Dim err As Double
        Dim it As Integer
        '
        Dim eps As Double
        '
        CalcolaStabilitaFelleniusBase(ds, isup, fns, fis)
        ' The Fellenius result seeds the iteration. Without a positive, executed Fellenius factor
        ' there is no starting point, so the surface is marked as Errore.
        If fis.EsitoAnalisi <> EsitoAnalisiSuperficie.Eseguito OrElse fis.FattoreDiSicurezza <= 0.0 Then
            fis.Azzera()
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
            Exit Sub
        End If

        eps = 0.001
        '
        ' Valore iniziale per fattore di sicurezza
        CO = fis.FattoreDiSicurezza * 1.15

        ' At most 100 passes. For example, a Fellenius factor of 1.2 starts CO at 1.38.
        For it = 0 To 99
            sdz = 0.0
            sfi = 0.0

            For ist As Integer = 0 To ds(isup).NumeroStrisce - 1
                Dim dx As Double
                Dim dy As Double
                Dim cf As Double
                Dim sf As Double
                Dim tf As Integer
                Dim nw As Double
                Dim ts As Double
                Dim tg As Double
                Dim M As Double
                '
                dx = 0.0
                dy = 0.0
                tf = -1

                RicavaDatiBase(ds, isup, fns, ist, dx, dy, tf)
                '
                cf = Math.Cos(dy)
                sf = Math.Sin(dy)
                '
                tg = 0.0
                ts = 0.0
                If tf >= 0 Then
                    tg = Math.Tan(m_str_ds(tf).FiRadianti)
                    ' Cohesion is scaled by cosα, which is the horizontal width of the base.
                    ts = m_str_ds(tf).Coe * dx * cf * m_prof
                End If
                '
                M = cf + sf * tg / CO
                ' M uses the guess CO from the previous pass. For example, α = 30°, tanφ = 0.5 and
                ' CO = 1.25 give M = 0.866 + 0.2 = 1.066. An M of 0 makes sfi infinite, and the
                ' validity test then ends the pass as Errore.
                fis.Ub(ist) = dx * fns.PressioneNeutra(ist) * m_prof
                nw = -fns(ist).ForzaTotaleY()
                ' Uplift is projected by cosα before it is removed from the weight.
                fis.N1b(ist) = nw - fis.Ub(ist) * cf
                '
                sfi += (ts + fis.N1b(ist) * tg) / M
                ' The driving term does not depend on CO, so only the resistance changes between
                ' passes.
                sdz += nw * sf
            Next

            If Double.IsNaN(sdz) OrElse Double.IsNaN(sfi) OrElse Double.IsInfinity(sdz) OrElse Double.IsInfinity(sfi) OrElse sdz <= 0.0 OrElse sfi < 0.0 Then
                ' Azzeramento coefficiente di sicurezza (formato non valido 11/10/2011)
                fis.FattoreDiSicurezza = 0.0
                fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
                Exit Sub
            Else
                fis.FattoreDiSicurezza = sfi / sdz
                fis.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito
            End If

            ' Relative change against the guess. For example, FS = 1.381 against CO = 1.38 gives
            ' about 0.00072, below eps, and the loop exits with that factor kept.
            err = Math.Abs(fis.FattoreDiSicurezza - CO) / CO
            If err < eps Then
                Exit For
            End If
            '
            CO = fis.FattoreDiSicurezza
            fis.Azzera()
        Next
        '
        If it >= 100 Then
            ' The loop variable reaches 100 only when all passes run without an Exit For, so this
            ' detects non-convergence and discards the last factor.
            fis.Azzera()
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
        End If
    End Sub

    ''' <summary>
    ''' Bishop iteration including horizontal loads, seismic forces and interventions. It follows
    ''' the base variant but adds cs to each resistance numerator and uses the moment-reduced
    ''' driving term of CalcolaStabilitaFellenius.
    ''' </summary>
    Private Sub CalcolaStabilitaBishopSemplificato(ByVal ds As DatiSuddivisione, ByVal di As DatiInterventi, ByVal isup As Integer, _
                                                    ByVal fns As ForzeNoteSuperficie, _
                                                    ByVal fis As ForzeIncogniteSuperficie)
        Dim sdz As Double
        Dim sfi As Double
        Dim CO As Double
        Dim err As Double
        Dim it As Integer
        '
        Dim eps As Double
        '
        CalcolaStabilitaFellenius(ds, di, isup, fns, fis)
        ' Seeded from the full Fellenius result, which has the same loads, so both methods see
        ' consistent inputs.
        If fis.EsitoAnalisi <> EsitoAnalisiSuperficie.Eseguito OrElse fis.FattoreDiSicurezza <= 0.0 Then
            fis.Azzera()
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
            Exit Sub
        End If

        eps = 0.001
        '
        ' Valore iniziale per fattore di sicurezza
        CO = fis.FattoreDiSicurezza * 1.15

        For it = 0 To 99
            sdz = 0.0
            sfi = 0.0
            '
            For ist As Integer = 0 To ds(isup).NumeroStrisce - 1
                Dim dx As Double
                Dim dy As Double
                Dim cf As Double
                Dim sf As Double
                Dim tf As Integer
                Dim nw As Double
                Dim cs As Double
                Dim ts As Double
                Dim cn As Double
                Dim ci As Double
                Dim tg As Double
                Dim cenok As Boolean
                Dim dsi As G2dPunto
                Dim dca As G2dPunto
                Dim dit As G2dPunto
                Dim cen As G2dPunto
                Dim rag As Double
                Dim M As Double
                '
                dx = 0.0
                dy = 0.0
                tf = -1

                RicavaDatiEsteso(ds, isup, fns, ist, dx, dy, tf, cen, rag, cenok, dsi, dca, dit)
                '
                cf = Math.Cos(dy)
                sf = Math.Sin(dy)
                '
                tg = 0.0
                ts = 0.0
                If tf >= 0 Then
                    tg = Math.Tan(m_str_ds(tf).FiRadianti)
                    ts = m_str_ds(tf).Coe * dx * cf * m_prof
                End If
                '
                M = cf + sf * tg / CO
                ' As in the base variant, N' ignores the horizontal forces. Here cn and ci act
                ' only through the driving sum.
                fis.Ub(ist) = dx * fns.PressioneNeutra(ist) * m_prof
                nw = -fns(ist).ForzaTotaleY()
                cn = fns(ist).CarichiX
                ci = 0
                cs = fns(ist).InterventiX
                '
                If m_daz.SismaAttivo Then
                    ci = fns(ist).SismaX
                End If
                fis.N1b(ist) = nw - fis.Ub(ist) * cf
                '
                sfi += (ts + fis.N1b(ist) * tg + cs) / M
                '
                If cenok Then
                    ' The driving term is the same each pass, since it uses no CO.
                    sdz += nw * sf - (cn * ((cen.y - dca.y) / rag) + ci * ((cen.y - dsi.y) / rag))
                Else
                    sdz += nw * sf
                End If
            Next

            If Double.IsNaN(sdz) OrElse Double.IsNaN(sfi) OrElse Double.IsInfinity(sdz) OrElse Double.IsInfinity(sfi) OrElse sdz <= 0.0 OrElse sfi < 0.0 Then
                ' Azzeramento coefficiente di sicurezza (formato non valido 11/10/2011)
                fis.FattoreDiSicurezza = 0.0
                fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
                Exit Sub
            Else
                fis.FattoreDiSicurezza = sfi / sdz
                fis.EsitoAnalisi = EsitoAnalisiSuperficie.Eseguito
            End If

            ' Same convergence rule as the base variant: stop once the relative change against CO
            ' is below 0.001.
            err = Math.Abs(fis.FattoreDiSicurezza - CO) / CO
            If err < eps Then
                Exit For
            End If
            '
            CO = fis.FattoreDiSicurezza
            fis.Azzera()
        Next
        '
        If it >= 100 Then
            ' A loop that hit 100 passes without converging discards its factor and reports
            ' Errore.
            fis.Azzera()
            fis.EsitoAnalisi = EsitoAnalisiSuperficie.Errore
        End If
    End Sub

    ''' <summary>
    ''' Layer input: an outline polygon and soil parameters. Fi is in degrees; the calculations read
    ''' it through FiRadianti, and Coe is the cohesion multiplied by base length.
    ''' </summary>
    Public NotInheritable Class DatiStrato
        Private m_pts As G2dPoligono
        Private m_fi As Double
        Private m_coe As Double
        Private m_gd As Double
        Private m_gt As Double
        Private m_sg As GeoClasseTerreno.SUSottoGruppo
        Private m_spt_n As Double

        ''' <summary>
        ''' Default layer: no polygon, Fi 34, Coe 0, and the given Gd and Gt.
        ''' </summary>
        Public Sub New()
            Me.New(Nothing, 34.0, 0.0, 0.00186, 0.00215)
        End Sub

        Public Sub New(ByVal pts As G2dPoligono, ByVal fi As Double, ByVal coe As Double, ByVal gd As Double, ByVal gt As Double)
            m_pts = pts
            m_fi = fi
            m_coe = coe
            m_gd = gd
            m_gt = gt
            ' Every constructor sets SottoGruppo to SW and SptN to 10. Other values are set only
            ' through the properties.
            m_sg = GeoClasseTerreno.SUSottoGruppo.SW
            m_spt_n = 10
        End Sub

        Public Property PoligonoStrato() As G2dPoligono
            Get
                Return m_pts
            End Get
            Set(ByVal p_pts As G2dPoligono)
                m_pts = p_pts
            End Set
        End Property

        Public Property Fi() As Double
            Get
                Return m_fi
            End Get
            Set(ByVal p_fi As Double)
                m_fi = p_fi
            End Set
        End Property

        Public Property Coe() As Double
            Get
                Return m_coe
            End Get
            Set(ByVal p_coe As Double)
                m_coe = p_coe
            End Set
        End Property

        Public Property Gd() As Double
            Get
                Return m_gd
            End Get
            Set(ByVal p_gd As Double)
                m_gd = p_gd
            End Set
        End Property

        Public Property Gt() As Double
            Get
                Return m_gt
            End Get
            Set(ByVal p_gt As Double)
                m_gt = p_gt
            End Set
        End Property

        Public Property SottoGruppo() As GeoClasseTerreno.SUSottoGruppo
            Get
                Return m_sg
            End Get
            Set(ByVal value As GeoClasseTerreno.SUSottoGruppo)
                m_sg = value
            End Set
        End Property

        Public Property SptN() As Double
            Get
                Return m_spt_n
            End Get
            Set(ByVal p_spt_n As Double)
                m_spt_n = p_spt_n
            End Set
        End Property

        ''' <summary>
        ''' Degrees to radians. For example, 34° becomes about 0.5934, which the stability methods
        ''' pass to Math.Tan.
        ''' </summary>
        Friend Function FiRadianti() As Double
            Return m_fi * Math.PI / 180
        End Function
    End Class

    ''' <summary>
    ''' Water-table input: an outline polygon, an active flag and a unit-weight value Gw.
    ''' </summary>
    Public NotInheritable Class DatiFalda
        Private m_ptf As G2dPoligono
        Private m_at As Boolean
        Private m_gw As Double

        Public Sub New()
            Me.New(Nothing, False, 1.0 * 0.000981)
        End Sub

        Public Sub New(ByVal ptf As G2dPoligono, ByVal at As Boolean, ByVal gw As Double)
            m_at = at
            m_ptf = ptf
            m_gw = gw
        End Sub

        ''' <summary>
        ''' Copy constructor. The polygon is cloned when present, so edits to the copy's outline do
        ''' not reach the source; a Nothing polygon stays Nothing.
        ''' </summary>
        Friend Sub New(ByVal ds As DatiFalda)
            If ds.m_ptf IsNot Nothing Then m_ptf = ds.m_ptf.Clone()
            m_at = ds.m_at
            m_gw = ds.m_gw
        End Sub

        Public Property Attiva() As Boolean
            Get
                Return m_at
            End Get
            Set(ByVal p_at As Boolean)
                m_at = p_at
            End Set
        End Property

        Public Property PoligonoFalda() As G2dPoligono
            Get
                Return m_ptf
            End Get
            Set(ByVal p_ptf As G2dPoligono)
                m_ptf = p_ptf
            End Set
        End Property

        Public Property Gw() As Double
            Get
                Return m_gw
            End Get
            Set(ByVal p_gw As Double)
                m_gw = p_gw
            End Set
        End Property
    End Class


    Partial Public NotInheritable Class DatiTirante
        Private m_pt0 As G2dPunto
        Private m_pt1 As G2dPunto
        Private m_llb As Double
        Private m_int As Double
        Private m_rtme As Double
        Private m_rtsg As Double

        Public Sub New()
            ' Default DatiTirante: both end points at G2dPunto.Zero, m_int set to 500, and the
            ' other values 0.
            Me.New(G2dPunto.Zero, G2dPunto.Zero, 0.0, 500.0, 0.0, 0.0)
        End Sub

        Public Sub New(ByVal pt0 As G2dPunto, ByVal pt1 As G2dPunto, ByVal llb As Double, ByVal int As Double, ByVal rtme As Double, ByVal rtsg As Double)
            m_pt0 = pt0
            m_pt1 = pt1
            m_llb = llb
            m_int = int
            m_rtme = rtme
            m_rtsg = rtsg
        End Sub
    End Class

End Class
