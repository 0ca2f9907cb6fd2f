' Stores a triangulated ground surface and derives geometry, neighbours and contour lines from it,
' holds the analysis settings and safety factors, and describes a spherical block. DatiProfilo
' keeps five parallel lists: vertices, vertex indices read three per triangle, one tag per
' triangle, one neighbour record per triangle, and contour records. AssegnaDati (or the
' Aggiungi/Inserisci calls) fills them. One of the CalcolaAdiacenze methods must run before
' CalcolaIsoIpse, because CalcolaIsoIpse yields no contours unless there is one neighbour record
' per triangle. OpzioniCalcolo keeps the numeric settings and the random generators. DatiMasso
' turns diameter and density into volume, mass and kinetic energy, with velocities divided by 100
' before squaring.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Math
Partial Public NotInheritable Class GeoCadutaMassi3D

    Partial Public NotInheritable Class DatiProfilo

        ''' <summary>
        ''' Vertex coordinates. Every index stored in m_i points into this list.
        ''' </summary>
        Private m_p As List(Of G3dPunto)
        ''' <summary>
        ''' Vertex indices read in groups of three: triangle itri uses entries 3*itri, 3*itri+1 and
        ''' 3*itri+2.
        ''' </summary>
        Private m_i As List(Of Integer)
        ''' <summary>
        ''' One integer per triangle, read only by the DatiTriangolo overload that also returns it.
        ''' </summary>
        Private m_t As List(Of Integer)
        ''' <summary>
        ''' One neighbour record per triangle. Indexing by side 0..2 gives the triangle across that
        ''' side, and Lato gives that triangle's matching side. Both are -1 where no neighbour was
        ''' found.
        ''' </summary>
        Private m_dp As List(Of DatiProssimita)
        ''' <summary>
        ''' Contour records in the order they were added, or in ascending level order when
        ''' CalcolaIsoIpse builds them.
        ''' </summary>
        Private m_di As List(Of DatiIsolinea)

        ''' <summary>
        ''' Appends the record as passed, with no check on level order or duplicates.
        ''' </summary>
        Public Sub AggiungiIsoIpse(ByVal di As DatiIsolinea)
            m_di.Add(di)
        End Sub
        ''' <summary>
        ''' Builds a new contour record from a level and its polylines and appends it.
        ''' </summary>
        Public Sub AggiungiIsoIpse(ByVal lvl As Double, ByVal il As IList(Of G3dPolilinea))
            m_di.Add(New DatiIsolinea(lvl, il))
        End Sub
        ''' <summary>
        ''' Inserts an empty record at ind. ind may equal the current count, which appends; any
        ''' other out-of-range value makes List.Insert throw.
        ''' </summary>
        Public Sub InserisciIsoIpse(ByVal ind As Integer)
            m_di.Insert(ind, New DatiIsolinea())
        End Sub
        ''' <summary>
        ''' Drops the last record. On an empty list the index is -1, so List.RemoveAt throws.
        ''' </summary>
        Public Sub RimuoviIsoIpse()
            m_di.RemoveAt(m_di.Count - 1)
        End Sub
        ''' <summary>
        ''' Removes the record at ind. Later records shift down by one, so indices held elsewhere go
        ''' stale.
        ''' </summary>
        Public Sub EliminaIsoIpse(ByVal ind As Integer)
            m_di.RemoveAt(ind)
        End Sub

        ''' <summary>
        ''' Empties the current lists but keeps the same list objects.
        ''' </summary>
        Public Sub Svuota()
            m_p.Clear()
            m_i.Clear()
            m_t.Clear()
            m_dp.Clear()
            m_di.Clear()
        End Sub
        ''' <summary>
        ''' Copies each input into a freshly allocated list, so later Add or Remove calls on the
        ''' caller's lists do not change the profile. A Nothing argument fails on its Count.
        ''' </summary>
        Public Sub AssegnaDati(ByVal p As IList(Of G3dPunto), ByVal i As IList(Of Integer), ByVal t As IList(Of Integer), ByVal dp As IList(Of DatiProssimita), ByVal di As IList(Of DatiIsolinea))
            m_p = New List(Of G3dPunto)(p.Count)
            For a As Integer = 0 To p.Count - 1
                m_p.Add(p(a))
            Next
            m_i = New List(Of Integer)(i.Count)
            For a As Integer = 0 To i.Count - 1
                m_i.Add(i(a))
            Next
            m_t = New List(Of Integer)(t.Count)
            For a As Integer = 0 To t.Count - 1
                m_t.Add(t(a))
            Next
            m_dp = New List(Of DatiProssimita)(dp.Count)
            For a As Integer = 0 To dp.Count - 1
                m_dp.Add(dp(a))
            Next
            m_di = New List(Of DatiIsolinea)(di.Count)
            For a As Integer = 0 To di.Count - 1
                m_di.Add(di(a))
            Next
        End Sub

        ''' <summary>
        ''' Starts the box at the first vertex and widens it with each further vertex. With no
        ''' vertices it returns G3dRett.Nullo instead of a box.
        ''' </summary>
        Public Function Limiti() As G3dRett
            If (m_p.Count <= 0) Then Return G3dRett.Nullo
            Dim res As New G3dRett(m_p(0), m_p(0))
            For a As Integer = 1 To m_p.Count - 1
                res.Includi(m_p(a))
            Next
            Return res
        End Function

        ''' <summary>
        ''' Side 1 runs from vertex 1 to vertex 2, side 2 from vertex 2 back to vertex 0, and every
        ''' other ilat value means side 0 (vertex 0 to 1). Example: itri=4, ilat=2 gives i0=m_i(14),
        ''' i1=m_i(12).
        ''' </summary>
        Public Sub DatiLatoTriangolo(ByVal itri As Integer, ByVal ilat As Integer, ByRef i0 As Integer, ByRef i1 As Integer)
            If (ilat = 1) Then
                i0 = m_i(3 * itri + 1)
                i1 = m_i(3 * itri + 2)
            ElseIf (ilat = 2) Then
                i0 = m_i(3 * itri + 2)
                i1 = m_i(3 * itri)
            Else
                i0 = m_i(3 * itri)
                i1 = m_i(3 * itri + 1)
            End If
        End Sub
        ''' <summary>
        ''' Resolves the side's two indices and then looks up the vertex points.
        ''' </summary>
        Public Sub DatiLatoTriangolo(ByVal itri As Integer, ByVal ilat As Integer, ByRef p0 As G3dPunto, ByRef p1 As G3dPunto)
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing
            DatiLatoTriangolo(itri, ilat, i0, i1)
            p0 = m_p(i0)
            p1 = m_p(i1)
        End Sub
        ''' <summary>
        ''' Returns the triangle's three vertex indices in stored order, which fixes the winding
        ''' used by the normal calculations below.
        ''' </summary>
        Public Sub DatiTriangolo(ByVal itri As Integer, ByRef i0 As Integer, ByRef i1 As Integer, ByRef i2 As Integer)
            i0 = m_i(3 * itri)
            i1 = m_i(3 * itri + 1)
            i2 = m_i(3 * itri + 2)
        End Sub
        Public Sub DatiTriangolo(ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef p1 As G3dPunto, ByRef p2 As G3dPunto)
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing, i2 As Integer = Nothing
            DatiTriangolo(itri, i0, i1, i2)
            p0 = m_p(i0)
            p1 = m_p(i1)
            p2 = m_p(i2)
        End Sub
        ''' <summary>
        ''' ind must already have at least three elements. The array is written in place, not
        ''' replaced.
        ''' </summary>
        Public Sub DatiTriangolo(ByVal itri As Integer, ByRef ind As Integer())
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing, i2 As Integer = Nothing
            DatiTriangolo(itri, i0, i1, i2)
            ind(0) = i0
            ind(1) = i1
            ind(2) = i2
        End Sub
        ''' <summary>
        ''' pt must already hold three slots. It is filled with the vertices in stored order.
        ''' </summary>
        Public Sub DatiTriangolo(ByVal itri As Integer, ByRef pt As G3dPunto())
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing, i2 As Integer = Nothing
            DatiTriangolo(itri, i0, i1, i2)
            pt(0) = m_p(i0)
            pt(1) = m_p(i1)
            pt(2) = m_p(i2)
        End Sub
        ''' <summary>
        ''' Also returns the triangle's tag from m_t.
        ''' </summary>
        Public Sub DatiTriangolo(ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef p1 As G3dPunto, ByRef p2 As G3dPunto, ByRef it As Integer)
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing, i2 As Integer = Nothing
            DatiTriangolo(itri, i0, i1, i2)
            p0 = m_p(i0)
            p1 = m_p(i1)
            p2 = m_p(i2)
            it = m_t(itri)
        End Sub

        ''' <summary>
        ''' Triangle across side il of triangle it, or -1 when the adjacency pass found none.
        ''' </summary>
        Public Function DatiAdiacenza(ByVal it As Integer, ByVal il As Integer) As Integer
            Return m_dp(it)(il)
        End Function
        ''' <summary>
        ''' Also returns ila, the neighbour's own side number for the shared edge, so a walk can
        ''' continue from the neighbour.
        ''' </summary>
        Public Sub DatiAdiacenza(ByVal it As Integer, ByVal il As Integer, ByRef ita As Integer, ByRef ila As Integer)
            ita = m_dp(it)(il)
            ila = m_dp(it).Lato(il)
        End Sub

        ''' <summary>
        ''' Unit vector along the side in its stored direction, from the side's first vertex to its
        ''' second.
        ''' </summary>
        Friend Function VersoreLatoTriangolo(ByVal itri As Integer, ByVal ilat As Integer) As G3dVettore
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing
            DatiLatoTriangolo(itri, ilat, i0, i1)
            Dim vlt As New G3dVettore(m_p(i0), m_p(i1))
            vlt.Versore()
            Return vlt
        End Function
        ''' <summary>
        ''' Normal is (p1-p0) x (p2-p0), normalised. Its sense follows the vertex order, so
        ''' reversing the winding flips it.
        ''' </summary>
        Friend Function VersoreTriangolo(ByVal itri As Integer) As G3dVettore
            Dim i0 As Integer = Nothing, i1 As Integer = Nothing, i2 As Integer = Nothing
            DatiTriangolo(itri, i0, i1, i2)
            Dim v1 As New G3dVettore(m_p(i0), m_p(i1))
            Dim v2 As New G3dVettore(m_p(i0), m_p(i2))
            Dim vt As G3dVettore = v1.ProdVett(v2)
            vt.Versore()
            Return vt
        End Function
        ''' <summary>
        ''' Plane through the triangle's first vertex with the unit normal from VersoreTriangolo.
        ''' </summary>
        Friend Sub PianoTriangolo(ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef np As G3dVettore)
            p0 = m_p(m_i(3 * itri))
            np = VersoreTriangolo(itri)
        End Sub
        ''' <summary>
        ''' Returns 1 or -1 for the two sides of the triangle's plane and 0 within ±prec. The normal
        ''' here is not normalised, and which side counts as positive is decided by
        ''' G3d.PosizionePuntoPiano and the winding.
        ''' </summary>
        Friend Function FacciaTriangolo(ByVal itri As Integer, ByVal p As G3dPunto, ByVal prec As Double) As Integer
            Dim v1 As New G3dVettore(m_p(m_i(3 * itri)), m_p(m_i(3 * itri + 1)))
            Dim v2 As New G3dVettore(m_p(m_i(3 * itri)), m_p(m_i(3 * itri + 2)))
            Dim vt As G3dVettore = v1.ProdVett(v2)
            Dim ft As Double = G3d.PosizionePuntoPiano(p, m_p(m_i(3 * itri)), vt)
            If (ft > prec) Then Return 1
            If (ft < -prec) Then Return -1
            Return 0
        End Function
        ''' <summary>
        ''' Dot product with the unnormalised normal: clearly negative gives 1 and clearly positive
        ''' gives -1. Because the normal is not unit length, prec is compared against a value scaled
        ''' by |v| and by twice the triangle area. Example: normal (0,0,2) and v (0,0,-1) give
        ''' pv=-2, so the result is 1.
        ''' </summary>
        Friend Function FacciaTriangolo(ByVal itri As Integer, ByVal v As G3dVettore, ByVal prec As Double) As Integer
            Dim v1 As New G3dVettore(m_p(m_i(3 * itri)), m_p(m_i(3 * itri + 1)))
            Dim v2 As New G3dVettore(m_p(m_i(3 * itri)), m_p(m_i(3 * itri + 2)))
            Dim vt As G3dVettore = v1.ProdVett(v2)
            Dim pv As Double = v * vt
            If (pv < -prec) Then Return 1
            If (pv > prec) Then Return -1
            Return 0
        End Function

        ''' <summary>
        ''' Splits v into its component along the unit normal (pn) and the length of the remaining
        ''' in-plane part (pt), returned as (pt, pn). pt is never negative, so the in-plane
        ''' direction is lost. Example: normal (0,0,1) and v (3,4,-2) give pn=-2, vp=(3,4,0), pt=5,
        ''' so the result is (5,-2).
        ''' </summary>
        Friend Function Locale(ByVal itri As Integer, ByVal v As G3dVettore) As G2dVettore
            Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
            DatiTriangolo(itri, p0, p1, p2)
            Dim v1 As New G3dVettore(p0, p1)
            Dim v2 As New G3dVettore(p0, p2)
            Dim vt As G3dVettore = v1.ProdVett(v2)
            vt.Versore()
            Dim pn As Double = v * vt
            Dim vp As G3dVettore = v - (pn * vt)
            Dim pt As Double = vp.Modulo
            Dim v2d As New G2dVettore(pt, pn)
            Return v2d
        End Function

        ''' <summary>
        ''' Scans every triangle and keeps the projection with the smallest squared distance to p.
        ''' Ties keep the first found, and with no triangles it returns G3dPunto.Zero.
        ''' </summary>
        Friend Function Proietta(ByVal p As G3dPunto) As G3dPunto
            Dim res As G3dPunto = G3dPunto.Zero
            Dim dm As Double = Double.PositiveInfinity
            Dim p0 As G3dPunto = Nothing
            Dim p1 As G3dPunto = Nothing
            Dim p2 As G3dPunto = Nothing
            Dim pt As G3dPunto = Nothing
            Dim d As Double = Nothing
            For i As Integer = 0 To NumTriangoli - 1
                Me.DatiTriangolo(i, p0, p1, p2)
                pt = G3dPunto.Zero
                G3d.ProiettaPuntoSuTriangolo(p, p0, p1, p2, pt, 0)
                d = G3d.DistanzaPuntoPunto2(p, pt)
                If (d < dm) Then
                    res = pt
                    dm = d
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Intersects the line through p with direction v against each triangle's plane, keeps hits
        ''' lying inside the triangle, and returns the index of the nearest one. It returns -1, with
        ''' ppr left equal to p, when nothing is hit.
        ''' </summary>
        Friend Function Proietta(ByVal p As G3dPunto, ByVal v As G3dVettore, ByRef ppr As G3dPunto) As Integer
            ppr = p
            If (NumTriangoli < 1) Then Return -1
            Dim i0 As Integer = -1
            Dim dm As Double = Double.PositiveInfinity
            Dim p0 As G3dPunto = Nothing
            Dim p1 As G3dPunto = Nothing
            Dim p2 As G3dPunto = Nothing
            Dim id As Integer = Nothing
            Dim nt As G3dVettore = Nothing
            Dim pt As G3dPunto = Nothing
            Dim dt As Double = Nothing
            For i As Integer = 0 To NumTriangoli - 1
                Me.DatiTriangolo(i, p0, p1, p2)
                PianoTriangolo(i, pt, nt)
                Dim q As G3dPunto = G3dPunto.Zero
                id = G3d.IntersecaRettaPiano(p, v, pt, nt, q)
                ' A hit counts only when IntersecaRettaPiano returns 1 and the point lies in the
                ' triangle.
                If (id = 1) AndAlso G3d.PuntoInTriangolo(p0, p1, p2, q) Then
                    dt = G3d.DistanzaPuntoPunto2(p, q)
                    ' Squared distances are compared, which gives the same order as true
                    ' distances. The i0<0 test accepts the first hit regardless of dm.
                    If (i0 < 0 OrElse dt < dm) Then
                        i0 = i
                        ppr = q
                        dm = dt
                    End If
                End If
            Next
            Return i0
        End Function

        ''' <summary>
        ''' Rebuilds all neighbour records from scratch by comparing vertex indices, so earlier
        ''' links are discarded. Each pair of triangles is tested once (i1 &gt; i0), and both ends
        ''' of a shared edge are written together. The pass compares every pair, so its cost grows
        ''' with the square of the triangle count.
        ''' </summary>
        Public Sub CalcolaAdiacenzePerIndici()
            m_dp = New List(Of DatiProssimita)(NumTriangoli)
            For i As Integer = 0 To NumTriangoli - 1
                m_dp.Add(New DatiProssimita(-1, -1, -1, -1, -1, -1))
            Next
            Dim it As Integer() = New Integer(2) {}
            For i0 As Integer = 0 To NumTriangoli - 1
                For k As Integer = 0 To 2
                    ' Skips sides already linked when an earlier triangle filled them from its
                    ' end.
                    If (m_dp(i0)(k) < 0) OrElse (m_dp(i0).Lato(k) < 0) Then
                        Dim p0 As Integer = Nothing, p1 As Integer = Nothing
                        DatiLatoTriangolo(i0, k, p0, p1)
                        For i1 As Integer = i0 + 1 To NumTriangoli - 1
                            Me.DatiTriangolo(i1, it)
                            Dim k1 As Integer = -1
                            ' The shared AdiacenzaTriangolo test receives the edge's two indices
                            ' and the candidate's three. On a match it sets k1 to the candidate's
                            ' side.
                            If GeoCadutaMassi3D.AdiacenzaTriangolo(p0, p1, it, k1) Then
                                m_dp(i0)(k) = i1
                                m_dp(i0).Lato(k) = k1
                                m_dp(i1)(k1) = i0
                                m_dp(i1).Lato(k1) = k
                            End If
                        Next
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Same pass as CalcolaAdiacenzePerIndici, but edges match when vertex coordinates agree
        ''' within prec. This links triangles that share positions but not indices.
        ''' </summary>
        Public Sub CalcolaAdiacenzePerVertici(ByVal prec As Double)
            m_dp = New List(Of DatiProssimita)(NumTriangoli)
            For i As Integer = 0 To NumTriangoli - 1
                m_dp.Add(New DatiProssimita(-1, -1, -1, -1, -1, -1))
            Next
            Dim pt As G3dPunto() = New G3dPunto(2) {}
            For i0 As Integer = 0 To NumTriangoli - 1
                For k As Integer = 0 To 2
                    If (m_dp(i0)(k) < 0) OrElse (m_dp(i0).Lato(k) < 0) Then
                        Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing
                        DatiLatoTriangolo(i0, k, p0, p1)
                        For i1 As Integer = i0 + 1 To NumTriangoli - 1
                            Me.DatiTriangolo(i1, pt)
                            Dim k1 As Integer = -1
                            ' Matching is delegated to G3d.AdiacenzaTriangolo with the edge's end
                            ' points, the candidate's three points and the tolerance.
                            If G3d.AdiacenzaTriangolo(p0, p1, pt, k1, prec) Then
                                m_dp(i0)(k) = i1
                                m_dp(i0).Lato(k) = k1
                                m_dp(i1)(k1) = i0
                                m_dp(i1).Lato(k1) = k
                            End If
                        Next
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Builds contour levels at a rounded step near (z range)/ni. It yields an empty list when
        ''' there are fewer than three vertices, no triangles, or neighbour records that do not
        ''' match the triangle count.
        ''' </summary>
        Public Sub CalcolaIsoIpse(ByVal ni As Integer, ByVal prec As Double)
            If (m_p.Count < 3) OrElse (NumTriangoli <= 0) OrElse (m_dp.Count <> NumTriangoli) Then
                m_di = New List(Of DatiIsolinea)()
                Exit Sub
            End If
            ' vl holds each vertex's height z and is passed whole to every record's Calcola.
            Dim vl(0 To NumVertici - 1) As Double
            vl(0) = m_p(0).z
            Dim vlMin As Double = vl(0)
            Dim vlMax As Double = vl(0)
            For i As Integer = 1 To m_p.Count - 1
                vl(i) = m_p(i).z
                vlMin = Min(vlMin, vl(i))
                vlMax = Max(vlMax, vl(i))
            Next
            ' A surface whose heights span no more than prec gets no contours.
            If (vlMax - vlMin <= prec) Then
                m_di = New List(Of DatiIsolinea)()
                Exit Sub
            End If
            ' Example: z from 12.3 to 87.9 with ni=10 gives ds=7.56. If the rounding yields 8,
            ' then lMin=Floor(12.3/8)*8=8 and lMax=Ceiling(87.9/8)*8=88.
            Dim ds As Double = (vlMax - vlMin) / ni
            ds = Mat.ArrotondaACifraSignificativa(ds, 1)
            Dim lMin As Double = Floor(vlMin / ds) * ds
            Dim lMax As Double = Ceiling(vlMax / ds) * ds
            ' When the rounded span covers one step or less, no multiple of ds lies strictly
            ' between the lowest and highest vertex, so no contour is produced.
            If (lMax - lMin > ds) Then
                ' Continuing the example: nu=80/8+2=12, so levels 8, 16, …, 104 are tried. The
                ' extra steps overshoot lMax and are filtered out below.
                Dim nu As Integer = CInt((lMax - lMin) / ds) + 2
                m_di = New List(Of DatiIsolinea)(nu + 1)
                For i As Integer = 0 To nu
                    Dim lv As Double = lMin + i * ds
                    ' Only levels strictly inside the height range are kept, so levels equal to
                    ' the lowest or highest z are skipped. In the example that leaves 16 to 80,
                    ' nine levels.
                    If (lv > vlMin) AndAlso (lv < vlMax) Then
                        m_di.Add(New DatiIsolinea())
                        ' The record is appended first and then filled in place from the profile,
                        ' the heights, the level and the tolerance.
                        m_di(m_di.Count - 1).Calcola(Me, vl, lv, prec)
                    End If
                Next
            Else
                m_di = New List(Of DatiIsolinea)()
            End If
        End Sub

    End Class 'DatiProfilo

    ''' <summary>
    ''' Analysis settings with their defaults set in the constructor, plus the random generators.
    ''' The generators are rebuilt whenever the seed changes.
    ''' </summary>
    Public NotInheritable Class OpzioniCalcolo

        'Calcolo:
        Private m_ucp As Boolean, m_cpt As Integer?
        Private m_prec As Double 'precisione analisi
        Private m_g As Double 'accelerazione di gravità
        'Terreno scivolamento:
        Private m_ts_tmin, m_ts_smin, m_ts_vmin As Double?
        'Rimbalzo:
        Private m_arr_v, m_arr_e, m_max_t As Double, m_max_e As Integer
        'Buche:
        Private m_buc_ne As Integer, m_buc_dmax, m_buc_tmax As Double
        'Disattivazione traiettorie (per errore o per limite profilo):
        Private m_dt_err, m_dt_oli As Boolean
        'Scartamenti casuali:
        Private m_rnd As Random, m_gng As MatCasualeGaussiano
        ''' <summary>
        ''' The locks are Shared while the generators belong to each instance, so random draws on
        ''' different OpzioniCalcolo objects also wait for each other.
        ''' </summary>
        Private Shared m_rnd_lock As New Object, m_gng_lock As New Object
        ''' <summary>
        ''' Seed for both generators. Nothing means generators created without a seed.
        ''' </summary>
        Private m_cas_sem As Integer?
        Private m_cas_cor, m_cas_dim, m_cas_vim, m_cas_rtt, m_cas_rnt, m_cas_det, m_cas_srt As TipoScarto
        'Scala Rn per velocità e massa
        Private m_scrn_v As Boolean, m_scrn_kv As Double
        Private m_scrn_m As Boolean, m_scrn_km As Double
        'Campionamento:
        Private m_sc_ns As String(), m_sc_pp As G3dPunto(), m_sc_np As G3dVettore()
        'Analisi effetto barriere:
        Private m_rt_bip As Boolean 'Risultati alla barriera interni al profilo
        'Isoipse:
        Private m_il_ni As Integer
        'Coefficienti di sicurezza:
        Private m_ba_fs As FsBarriere
        Private m_im_fs As FsImpatti

        ''' <summary>
        ''' Gravity is Fis.gn multiplied by 100, matching the division by 100 that DatiMasso applies
        ''' to velocity components.
        ''' </summary>
        Public Sub New()
            m_sc_ns = New String() {}
            m_sc_pp = New G3dPunto() {}
            m_sc_np = New G3dVettore() {}
            'Impostazioni di base:
            m_ucp = True
            m_cpt = Nothing
            m_prec = 0.0000001
            m_g = Fis.gn * 100
            m_ts_tmin = 0.00001
            m_ts_smin = 0.5
            m_ts_vmin = 1
            m_arr_v = 0.5
            m_arr_e = 1
            m_max_t = 600
            m_max_e = 100
            m_buc_ne = 4
            m_buc_dmax = 0.1
            m_buc_tmax = 0.1
            m_dt_err = True
            m_dt_oli = True
            ' Generators start unseeded, matching m_cas_sem = Nothing.
            m_rnd = New Random()
            m_gng = New MatCasualeGaussiano(0, 1)
            m_cas_sem = Nothing
            m_cas_cor = TipoScarto.Nullo
            m_cas_dim = TipoScarto.Aleatorio
            m_cas_vim = TipoScarto.Aleatorio
            m_cas_rtt = TipoScarto.Aleatorio
            m_cas_rnt = TipoScarto.Aleatorio
            m_cas_det = TipoScarto.Aleatorio
            m_cas_srt = TipoScarto.Aleatorio
            m_scrn_v = False
            m_scrn_kv = 914
            m_scrn_m = False
            m_scrn_km = 500
            m_sc_ns = New String() {}
            m_sc_pp = New G3dPunto() {}
            m_sc_np = New G3dVettore() {}
            m_rt_bip = True
            m_il_ni = 10
            m_ba_fs = New FsBarriere()
            m_im_fs = New FsImpatti()
        End Sub

        Public Property CalcoloParallelo() As Boolean
            Get
                Return m_ucp
            End Get
            Set(ByVal value As Boolean)
                m_ucp = value
            End Set
        End Property
        Public Property TimeoutParallelo() As Integer?
            Get
                Return m_cpt
            End Get
            Set(ByVal value As Integer?)
                m_cpt = value
            End Set
        End Property

        Public Property Precisione() As Double
            Get
                Return m_prec
            End Get
            Set(ByVal value As Double)
                m_prec = value
            End Set
        End Property

        ''' <summary>
        ''' Restituisce o imposta il valore dell'accelerazione di gravità
        ''' </summary>
        Public Property Gn() As Double
            Get
                Return m_g
            End Get
            Set(ByVal value As Double)
                m_g = value
            End Set
        End Property

#Region "Terreno scivolamento"
        ''' <summary>
        ''' When set, ScivolaTmin also caps the result of PrecisioneTempoMoto. Nothing leaves only
        ''' Precisione.
        ''' </summary>
        Public Property ScivolaTmin() As Double?
            Get
                Return m_ts_tmin
            End Get
            Set(ByVal value As Double?)
                m_ts_tmin = value
            End Set
        End Property
        Public Property ScivolaSmin() As Double?
            Get
                Return m_ts_smin
            End Get
            Set(ByVal value As Double?)
                m_ts_smin = value
            End Set
        End Property
        Public Property ScivolaVmin() As Double?
            Get
                Return m_ts_vmin
            End Get
            Set(ByVal value As Double?)
                m_ts_vmin = value
            End Set
        End Property

#End Region

#Region "Rimbalzo"

        Public Property VelocitaArresto() As Double
            Get
                Return m_arr_v
            End Get
            Set(ByVal value As Double)
                m_arr_v = value
            End Set
        End Property
        Public Property EnergiaArresto() As Double
            Get
                Return m_arr_e
            End Get
            Set(ByVal value As Double)
                m_arr_e = value
            End Set
        End Property
        Public Property MaxTempo() As Double
            Get
                Return m_max_t
            End Get
            Set(ByVal value As Double)
                m_max_t = value
            End Set
        End Property
        Public Property MaxEventi() As Integer
            Get
                Return m_max_e
            End Get
            Set(ByVal value As Integer)
                m_max_e = value
            End Set
        End Property

#End Region

#Region "Buche"
        Public Property BucaNumEventi() As Integer
            Get
                Return m_buc_ne
            End Get
            Set(ByVal value As Integer)
                m_buc_ne = value
            End Set
        End Property
        Public Property BucaDMax() As Double
            Get
                Return m_buc_dmax
            End Get
            Set(ByVal value As Double)
                m_buc_dmax = value
            End Set
        End Property
        Public Property BucaTMax() As Double
            Get
                Return m_buc_tmax
            End Get
            Set(ByVal value As Double)
                m_buc_tmax = value
            End Set
        End Property
#End Region

#Region "Disattivazione traiettoria"
        Public Property DisattivaTrPerErrore() As Boolean
            Get
                Return m_dt_err
            End Get
            Set(ByVal value As Boolean)
                m_dt_err = value
            End Set
        End Property
        Public Property DisattivaTrPerLimiti() As Boolean
            Get
                Return m_dt_oli
            End Get
            Set(ByVal value As Boolean)
                m_dt_oli = value
            End Set
        End Property
#End Region

#Region "Scartamenti casuali"

        ''' <summary>
        ''' New vector each call, pointing down along -z with length equal to the gravity setting.
        ''' </summary>
        Public ReadOnly Property VettoreGn() As G3dVettore
            Get
                Dim gv As New G3dVettore(0, 0, -m_g)
                Return gv
            End Get
        End Property
        ''' <summary>
        ''' Each assignment recreates both generators, so setting the same seed again restarts the
        ''' same sequence. Nothing switches back to unseeded generators.
        ''' </summary>
        Public Property SemeNumeriCasuali() As Int32?
            Get
                Return m_cas_sem
            End Get
            Set(ByVal value As Int32?)
                m_cas_sem = value
                If m_cas_sem.HasValue Then
                    m_rnd = New Random(m_cas_sem.Value)
                    m_gng = New MatCasualeGaussiano(0, 1, m_cas_sem.Value)
                Else
                    m_rnd = New Random()
                    m_gng = New MatCasualeGaussiano(0, 1)
                End If
            End Set
        End Property
        Public Property ScartoOrigineMassi() As TipoScarto
            Get
                Return m_cas_cor
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_cor = value
            End Set
        End Property

        Public Property ScartoDiametroMassi() As TipoScarto
            Get
                Return m_cas_dim
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_dim = value
            End Set
        End Property
        Public Property ScartoVelocitaMassi() As TipoScarto
            Get
                Return m_cas_vim
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_vim = value
            End Set
        End Property
        Public Property ScartoRtTerreno() As TipoScarto
            Get
                Return m_cas_rtt
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_rtt = value
            End Set
        End Property
        Public Property ScartoRnTerreno() As TipoScarto
            Get
                Return m_cas_rnt
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_rnt = value
            End Set
        End Property
        Public Property ScartoDeltaTerreno() As TipoScarto
            Get
                Return m_cas_det
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_det = value
            End Set
        End Property
        Public Property ScartoSrTerreno() As TipoScarto
            Get
                Return m_cas_srt
            End Get
            Set(ByVal value As TipoScarto)
                m_cas_srt = value
            End Set
        End Property

        Public Property ScalaRnPerV() As Boolean
            Get
                Return m_scrn_v
            End Get
            Set(ByVal value As Boolean)
                m_scrn_v = value
            End Set
        End Property
        ''' <summary>
        ''' Velocità in cm/s alla quale Rtn = Rn / 2
        ''' </summary>
        Public Property ScalaRnPerVCoef() As Double
            Get
                Return m_scrn_kv
            End Get
            Set(ByVal value As Double)
                m_scrn_kv = value
            End Set
        End Property
        Public Property ScalaRnPerM() As Boolean
            Get
                Return m_scrn_m
            End Get
            Set(ByVal value As Boolean)
                m_scrn_m = value
            End Set
        End Property
        ''' <summary>
        ''' Massa in kg alla quale Rtn = Rn / 2
        ''' </summary>
        Public Property ScalaRnPerMCoef() As Double
            Get
                Return m_scrn_km
            End Get
            Set(ByVal value As Double)
                m_scrn_km = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Restituisce o imposta i nomi dei piani di campionamento, riferiti all'origine dei traveers
        ''' </summary>
        Public Property CampionamentoNome() As String()
            Get
                Return m_sc_ns
            End Get
            Set(ByVal value As String())
                m_sc_ns = value
            End Set
        End Property

        ''' <summary>
        ''' Restituisce o imposta un punto del piano di campionamento
        ''' </summary>
        Public Property CampionamentoPuntoPiani() As G3dPunto()
            Get
                Return m_sc_pp
            End Get
            Set(ByVal value As G3dPunto())
                m_sc_pp = value
            End Set
        End Property

        ''' <summary>
        ''' Restituisce o imposta il versore normale al piano di campionamento
        ''' </summary>
        Public Property CampionamentoVersorePiani() As G3dVettore()
            Get
                Return m_sc_np
            End Get
            Set(ByVal value As G3dVettore())
                m_sc_np = value
            End Set
        End Property

        Public Property RisultatiBarriereSuVersante() As Boolean
            Get
                Return m_rt_bip
            End Get
            Set(ByVal value As Boolean)
                m_rt_bip = value
            End Set
        End Property

#Region "Isoipse"

        ''' <summary>
        ''' Restituisce o imposta il numero di linee di livello per definire le isoipse, se &gt;0, o l'intervallo tra tali linee di livello, se &lt;0
        ''' </summary>
        Public Property IsolineeNumInt() As Integer
            Get
                Return m_il_ni
            End Get
            Set(ByVal value As Integer)
                m_il_ni = value
            End Set
        End Property

#End Region

#Region "Coefficienti di sicurezza"
        Public Property BarriereFs() As FsBarriere
            Get
                Return m_ba_fs
            End Get
            Set(ByVal value As FsBarriere)
                m_ba_fs = value
            End Set
        End Property
        Public Property ImpattiFs() As FsImpatti
            Get
                Return m_im_fs
            End Get
            Set(ByVal value As FsImpatti)
                m_im_fs = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Smaller of Precisione and one hundredth of ScivolaTmin. With the defaults, 1e-7 vs
        ''' 1e-5/100 = 1e-7 gives 1e-7.
        ''' </summary>
        Friend Function PrecisioneTempoMoto() As Double
            If (m_ts_tmin.HasValue) Then Return Min(m_prec, m_ts_tmin.Value / 100)
            Return m_prec
        End Function

        ''' <summary>
        ''' Precisione times 100, clamped to between 0.001 and 0.01. The default 1e-7 gives 1e-5,
        ''' raised to 0.001. A Precisione of 5e-5 gives 0.005.
        ''' </summary>
        Friend Function PrecisioneVertici() As Double
            Dim p As Double = Max(m_prec * 100, 0.001)
            Return Min(p, 0.01)
        End Function

        ''' <summary>
        ''' Random.NextDouble under the shared lock, giving a value in [0, 1).
        ''' </summary>
        Friend Function CasualeUniforme() As Double
            SyncLock m_rnd_lock
                Return m_rnd.NextDouble()
            End SyncLock
        End Function
        ''' <summary>
        ''' Draws from the generator built with parameters (0, 1) under its own shared lock,
        ''' separate from the uniform one.
        ''' </summary>
        Friend Function CasualeGauss() As Double
            SyncLock m_gng_lock
                Return m_gng.GeneraValore()
            End SyncLock
        End Function

    End Class 'OpzioniCalcolo

    ''' <summary>
    ''' Eight barrier safety factors. Unitari and the parameterless constructor both give a fresh
    ''' object with every factor set to 1.
    ''' </summary>
    Public NotInheritable Class FsBarriere

        Private m_grt, m_gdb, m_gvb, m_gpb, m_gmo, m_gei, m_gba, m_gbr As Double
        Public Shared Function Unitari() As FsBarriere
            Return New FsBarriere()
        End Function
        Public Sub New()
            m_grt = 1
            m_gdb = 1
            m_gvb = 1
            m_gpb = 1
            m_gmo = 1
            m_gei = 1
            m_gba = 1
            m_gbr = 1
        End Sub
        ''' <summary>
        ''' Copies all eight factors from fs. A Nothing argument fails on the first field read.
        ''' </summary>
        Public Sub New(ByVal fs As FsBarriere)
            m_grt = fs.m_grt
            m_gdb = fs.m_gdb
            m_gvb = fs.m_gvb
            m_gpb = fs.m_gpb
            m_gmo = fs.m_gmo
            m_gei = fs.m_gei
            m_gba = fs.m_gba
            m_gbr = fs.m_gbr
        End Sub
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Rt (Resistenza tangenziale) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaRt() As Double
            Get
                Return m_grt
            End Get
            Set(ByVal value As Double)
                m_grt = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Db (Dimensione minima della barriera per bloccare il masso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaDb() As Double
            Get
                Return m_gdb
            End Get
            Set(ByVal value As Double)
                m_gdb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Vb (Velocità limite per bloccaggio masso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaVb() As Double
            Get
                Return m_gvb
            End Get
            Set(ByVal value As Double)
                m_gvb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Pb (Posizione del punto di impatto sulla barriera) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaPb() As Double
            Get
                Return m_gpb
            End Get
            Set(ByVal value As Double)
                m_gpb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Mo (Massa) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaMo() As Double
            Get
                Return m_gmo
            End Get
            Set(ByVal value As Double)
                m_gmo = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Ei (Energia in ingresso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaEi() As Double
            Get
                Return m_gei
            End Get
            Set(ByVal value As Double)
                m_gei = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Ba (Inclinazione in ingresso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaBa() As Double
            Get
                Return m_gba
            End Get
            Set(ByVal value As Double)
                m_gba = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Br (Inclinazione in ritorno) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaBr() As Double
            Get
                Return m_gbr
            End Get
            Set(ByVal value As Double)
                m_gbr = value
            End Set
        End Property

    End Class 'FsBarriere



    ''' <summary>
    ''' Six impact safety factors, built the same way as FsBarriere: all 1 by default, or copied one
    ''' by one.
    ''' </summary>
    Public NotInheritable Class FsImpatti

        Private m_grt, m_gdb, m_gvb, m_gpb, m_gmo, m_gvi As Double
        Public Shared Function Unitari() As FsImpatti
            Return New FsImpatti()
        End Function
        Public Sub New()
            m_grt = 1
            m_gdb = 1
            m_gvb = 1
            m_gpb = 1
            m_gmo = 1
            m_gvi = 1
        End Sub
        ''' <summary>
        ''' Copies all six factors from fs, reading its private fields directly.
        ''' </summary>
        Public Sub New(ByVal fs As FsImpatti)
            m_grt = fs.m_grt
            m_gdb = fs.m_gdb
            m_gvb = fs.m_gvb
            m_gpb = fs.m_gpb
            m_gmo = fs.m_gmo
            m_gvi = fs.m_gvi
        End Sub
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Rt (Resistenza tangenziale) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaRt() As Double
            Get
                Return m_grt
            End Get
            Set(ByVal value As Double)
                m_grt = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Db (Dimensione minima della barriera per bloccare il masso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaDb() As Double
            Get
                Return m_gdb
            End Get
            Set(ByVal value As Double)
                m_gdb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Vb (Velocità limite per bloccaggio masso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaVb() As Double
            Get
                Return m_gvb
            End Get
            Set(ByVal value As Double)
                m_gvb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Pb (Posizione del punto di impatto sulla barriera) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaPb() As Double
            Get
                Return m_gpb
            End Get
            Set(ByVal value As Double)
                m_gpb = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Mo (Massa) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaMo() As Double
            Get
                Return m_gmo
            End Get
            Set(ByVal value As Double)
                m_gmo = value
            End Set
        End Property
        ''' <summary>
        ''' Restituisce o impone il coefficiente di sicurezza Vi (Velocità in ingresso) previsto dal masso al momento della caduta.
        ''' </summary>
        Public Property GammaVi() As Double
            Get
                Return m_gvi
            End Get
            Set(ByVal value As Double)
                m_gvi = value
            End Set
        End Property

    End Class 'FsImpatti

    ''' <summary>
    ''' A spherical block: origin kind and indices are fixed at construction, while density,
    ''' diameter and deviation can be changed only from inside the assembly.
    ''' </summary>
    Public NotInheritable Class DatiMasso

        Private m_o As TipoOrigine, m_io, m_im As Integer
        Private m_de, m_di, m_dev As Double

        ''' <summary>
        ''' Default block: origin Nullo, both indices -1, and zero density, diameter and deviation,
        ''' so its mass is zero.
        ''' </summary>
        Friend Sub New()
            Me.New(TipoOrigine.Nullo, -1, -1, 0, 0, 0)
        End Sub

        Friend Sub New(ByVal o As TipoOrigine, ByVal io As Integer, ByVal im As Integer, ByVal de As Double, ByVal di As Double, ByVal dev As Double)
            m_o = o
            m_io = io
            m_im = im
            m_de = de
            m_di = di
            m_dev = dev
        End Sub

        Public ReadOnly Property Origine() As TipoOrigine
            Get
                Return m_o
            End Get
        End Property
        Public ReadOnly Property IndiceOrigine() As Integer
            Get
                Return m_io
            End Get
        End Property
        ''' <summary>
        ''' Restituisce l'indice del masso.
        ''' </summary>
        Public ReadOnly Property IndiceMasso() As Integer
            Get
                Return m_im
            End Get
        End Property
        Public Property Densita() As Double
            Get
                Return m_de
            End Get
            Friend Set(ByVal value As Double)
                m_de = value
            End Set
        End Property
        Public Property Diametro() As Double
            Get
                Return m_di
            End Get
            Friend Set(ByVal value As Double)
                m_di = value
            End Set
        End Property
        Public Property Deviazione() As Double
            Get
                Return m_dev
            End Get
            Friend Set(ByVal value As Double)
                m_dev = value
            End Set
        End Property
        ''' <summary>
        ''' Sphere volume from the diameter. Example: diameter 2 gives r=1 and 4π/3 ≈ 4.18879.
        ''' </summary>
        Public ReadOnly Property Volume() As Double
            Get
                Dim r As Double = 0.5 * m_di
                Return 4 * PI * r * r * r / 3
            End Get
        End Property
        ''' <summary>
        ''' Density times volume. A zero diameter or density gives zero mass.
        ''' </summary>
        Public ReadOnly Property Massa() As Double
            Get
                Return m_de * Me.Volume
            End Get
        End Property
        ''' <summary>
        ''' Each component is divided by 100 before squaring. Example: v=(300,400,0) gives
        ''' v2=3²+4²=25, and with mass 2 the energy is 25.
        ''' </summary>
        Friend Function EnergiaCineticaTraslazionale(ByVal v As G3dVettore) As Double
            Dim m As Double = Me.Massa
            Dim v2 As Double
            Dim x As Double = v.u / 100
            Dim y As Double = v.v / 100
            Dim z As Double = v.w / 100
            v2 = x * x + y * y + z * z
            Return 0.5 * m * v2
        End Function
        ''' <summary>
        ''' Inverse of EnergiaCineticaTraslazionale, scaled back up by 100. Example: energy 25 and
        ''' mass 2 give sqrt(25)*100=500. Zero mass gives Infinity, or NaN if the energy is also
        ''' zero.
        ''' </summary>
        Friend Function VelocitaTraslazionale(ByVal ect As Double) As Double
            Dim m As Double = Me.Massa
            Dim v2 As Double, v As Double
            v2 = 2 * ect / m
            v = Sqrt(v2) * 100
            Return v
        End Function
        ''' <summary>
        ''' Sets d's squared length to 2E/m times 10000, the same scaling as the scalar overload,
        ''' and returns d.
        ''' </summary>
        Friend Function VelocitaTraslazionale(ByVal ect As Double, ByVal d As G3dVettore) As G3dVettore
            Dim m As Double = Me.Massa
            Dim v2 As Double = 2 * ect / m
            d.Modulo2 = v2 * 10000
            Return d
        End Function

    End Class 'DatiMasso

End Class 'GeoCadutaMassi3D
