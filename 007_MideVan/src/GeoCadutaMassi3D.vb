' Simulates rockfall paths in 3D over a triangulated terrain with optional barriers. It draws each
' boulder's diameter, start point and start velocity, follows its arc under the acceleration
' opz.VettoreGn, and finds the earliest contact with the terrain, a barrier or the faces of the
' analysis box. Arc searches start from a DatiEvento (Punto, Velocita1, IndiceA) and return the
' contact time, plus the point and velocity found by evaluating the same trajectory at that time.
' Sliding on one terrain triangle is computed separately; it can end inside the triangle, across
' an edge onto the adjacent triangle, or against a barrier met on the straight path from the start
' to the slide's end point. Tolerances come from OpzioniCalcolo: Precisione for geometry,
' PrecisioneVertici for edge and segment lengths, and PrecisioneTempoMoto to discard contacts at
' the very start of an arc.
<Serializable>
Partial Public NotInheritable Class GeoCadutaMassi3D

    ''' <summary>
    ''' Label for a stop reason; any value not listed in the Select returns an empty string.
    ''' </summary>
    Public Shared Function TestoArresto(ta As TipoArresto) As String
        Select Case ta
            Case GeoCadutaMassi3D.TipoArresto.Errore
                Return "Errore"
            Case GeoCadutaMassi3D.TipoArresto.EnergiaMin
                Return "Energia Min"
            Case GeoCadutaMassi3D.TipoArresto.VelocitaMin
                Return "Velocità Min"
            Case GeoCadutaMassi3D.TipoArresto.OltreLimiti
                Return "Limiti Area Analisi"
            Case GeoCadutaMassi3D.TipoArresto.Buca
                Return "Masso in Buca"
            Case GeoCadutaMassi3D.TipoArresto.TempoMax
                Return "Superato Tempo Max"
            Case GeoCadutaMassi3D.TipoArresto.EventiMax
                Return "Superato Max Numero Eventi"
            Case Else
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Label for an event kind; only Profilo, Barriera and Limiti have text, and every other value
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function TestoEvento(te As TipoEvento) As String
        Select Case te
            Case GeoCadutaMassi3D.TipoEvento.Profilo
                Return "Terreno"
            Case GeoCadutaMassi3D.TipoEvento.Barriera
                Return "Barriera"
            Case GeoCadutaMassi3D.TipoEvento.Limiti
                Return "Limiti Area Analisi"
            Case Else
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Label for a barrier type; Nullo and any other unlisted value fall through to "Disattiva".
    ''' </summary>
    Public Shared Function TestoBarriera(tb As TipoBarriera) As String
        Select Case tb
            Case GeoCadutaMassi3D.TipoBarriera.Elastica
                Return "Elastica"
            Case GeoCadutaMassi3D.TipoBarriera.Anelastica
                Return "Anelastica"
            Case GeoCadutaMassi3D.TipoBarriera.Terreno
                Return "Terreno"
            Case Else
        End Select

        Return "Disattiva"
    End Function

    ''' <summary>
    ''' Builds boulder im of release point ipud and returns its data, start point and start velocity
    ''' through the ByRef arguments. One Gaussian draw u is shared by every "Fisso" option and
    ''' stored in DatiMasso, so in that mode the diameter, position and velocity offsets all move
    ''' together.
    ''' </summary>
    Private Shared Sub GeneraMasso(pud As IList(Of DatiPuntoDisgaggio), _
                                   ipud As Integer, _
                                   im As Integer, _
                                   opz As OpzioniCalcolo, _
                                   ByRef dm As DatiMasso, _
                                   ByRef p0 As G3dPunto, _
                                   ByRef v0 As G3dVettore)
        Dim t As Double
        Dim u As Double
        Dim d As Double
        Dim v As Double, w As Double, s As Double
        Dim p As G3dVettore

        u = opz.CasualeGauss()
        d = pud(ipud).Masso.Densita
        v = pud(ipud).Masso.Diametro

        ' Fisso shifts the diameter by the shared draw and Aleatorio by a fresh one; any other
        ' option keeps the nominal diameter. Example: diameter 1.0, DevDiametro 0.2, u = -1.5
        ' gives 0.7.
        If opz.ScartoDiametroMassi = TipoScarto.Fisso Then
            v += u * pud(ipud).Masso.DevDiametro
        ElseIf opz.ScartoDiametroMassi = TipoScarto.Aleatorio Then
            v += opz.CasualeGauss() * pud(ipud).Masso.DevDiametro
        End If

        ' A large negative draw can push the diameter below zero (u = -6 in the example above
        ' gives -0.2), so it is clamped to 0.
        If v < 0.0 Then v = 0.0

        dm = New DatiMasso(pud(ipud).Tipo, ipud, im, d, v, u)

        ' Only a Segmento origin spreads boulders along Punto0→Punto1; any other origin type
        ' starts every boulder at Punto0.
        If pud(ipud).Tipo = TipoOrigine.Segmento Then
            p = New G3dVettore(pud(ipud).Punto0, pud(ipud).Punto1)
            t = 0.5
            If opz.ScartoOrigineMassi = TipoScarto.Aleatorio Then
                t = opz.CasualeUniforme()
            ElseIf opz.ScartoOrigineMassi = TipoScarto.Fisso Then
                ' In Fisso mode the Gaussian draw is used unclamped as the fraction, so values
                ' outside 0..1 place the start on the segment's line beyond its ends.
                t = u
            ElseIf pud(ipud).NumeroMassi > 1 Then
                t = im * 1.0 / (pud(ipud).NumeroMassi - 1)
            Else
                t = 0.5
            End If

            p0 = pud(ipud).Punto0 + t * p
        Else
            p0 = pud(ipud).Punto0
        End If

        v0 = pud(ipud).Masso.Velocita

        ' Fisso scales the whole DevVelocita vector by the shared draw; Aleatorio draws a separate
        ' Gaussian for each component, with t reused here as scratch.
        If opz.ScartoVelocitaMassi = TipoScarto.Fisso Then
            v0 += u * pud(ipud).Masso.DevVelocita
        ElseIf opz.ScartoVelocitaMassi = TipoScarto.Aleatorio Then
            w = opz.CasualeGauss()
            t = opz.CasualeGauss()
            s = opz.CasualeGauss()
            v0.u += w * pud(ipud).Masso.DevVelocita.u
            v0.v += t * pud(ipud).Masso.DevVelocita.v
            v0.w += s * pud(ipud).Masso.DevVelocita.w
        End If
    End Sub

    ''' <summary>
    ''' Returns True with pv set to where segment p0–p1 meets triangle t0,t1,t2. The normal is unit
    ''' length before the plane test, so the test's tolerance is a distance.
    ''' </summary>
    Private Shared Function IntersecaSegmentoTriangolo(p0 As G3dPunto, _
                                                       p1 As G3dPunto, _
                                                       t0 As G3dPunto, _
                                                       t1 As G3dPunto, _
                                                       t2 As G3dPunto, _
                                                       ByRef pv As G3dPunto, _
                                                       opz As OpzioniCalcolo) As Boolean
        Dim r As Integer
        Dim e0v0 As G3dVettore, e0v1 As G3dVettore
        Dim n As G3dVettore
        Dim iv0 As G3dPunto, iv1 As G3dPunto, iv2 As G3dPunto
        Dim is0 As G3dPunto, is1 As G3dPunto, is2 As G3dPunto
        Dim v0 As Double, v1 As Double, v2 As Double
        Dim h As Double

        e0v0 = New G3dVettore(t0, t1)
        e0v1 = New G3dVettore(t0, t2)
        n = e0v0.ProdVett(e0v1)
        n.Versore()

        r = G3d.IntersecaSegmentoPiano(p0, p1, t0, n, pv, opz.Precisione)

        ' A result of 2 is handled as the segment lying in the triangle's plane. If p0 is inside
        ' the triangle, p0 itself is the hit; otherwise the nearest crossing with an edge is
        ' sought.
        If r = 2 Then
            If G3d.PuntoInTriangolo(t0, t1, t2, p0, opz.Precisione) Then
                pv = p0
                Return True
            End If

            v0 = Double.PositiveInfinity
            ' An edge counts only when the two lines come within Precisione of each other and the
            ' closest point is within Precisione of the edge segment. Its key is the squared
            ' distance from p0, and infinity marks no crossing.
            If G3d.DistanzaRettaRetta(p0, p1, t0, t1, iv0, is0) AndAlso _
               G3d.DistanzaPuntoPunto2(iv0, is0) <= opz.Precisione AndAlso _
               G3d.DistanzaPuntoSegmento2(iv0, t0, t1) <= opz.Precisione Then
                v0 = G3d.DistanzaPuntoPunto2(iv0, p0)
            End If

            v1 = Double.PositiveInfinity
            If G3d.DistanzaRettaRetta(p0, p1, t1, t2, iv1, is1) AndAlso _
               G3d.DistanzaPuntoPunto2(iv1, is1) <= opz.Precisione AndAlso _
               G3d.DistanzaPuntoSegmento2(iv1, t1, t2) <= opz.Precisione Then
                v1 = G3d.DistanzaPuntoPunto2(iv1, p0)
            End If

            v2 = Double.PositiveInfinity
            If G3d.DistanzaRettaRetta(p0, p1, t2, t0, iv2, is2) AndAlso _
               G3d.DistanzaPuntoPunto2(iv2, is2) <= opz.Precisione AndAlso _
               G3d.DistanzaPuntoSegmento2(iv2, t2, t0) <= opz.Precisione Then
                v2 = G3d.DistanzaPuntoPunto2(iv2, p0)
            End If

            ' Picks the smallest of the three keys. Ties go to the later edge, and if all three
            ' are infinite, h stays infinite and the function returns False.
            h = Double.PositiveInfinity
            If v0 < v1 Then
                If v0 < v2 Then
                    pv = iv0
                    h = v0
                Else
                    pv = iv2
                    h = v2
                End If
            ElseIf v1 < v2 Then
                pv = iv1
                h = v1
            Else
                pv = iv2
                h = v2
            End If

            If Not Double.IsInfinity(h) Then
                Return True
            End If
        ElseIf r = 1 Then
            If G3d.PuntoInTriangolo(t0, t1, t2, pv, opz.Precisione) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Scans every terrain triangle and keeps the hit closest to p0 by squared distance, so the
    ''' first contact along the segment wins. With no hit, itr is -1 and pv is Zero.
    ''' </summary>
    Private Shared Function IntersecaVersante(p0 As G3dPunto, _
                                              p1 As G3dPunto, _
                                              dpr As DatiProfilo, _
                                              ByRef itr As Integer, _
                                              ByRef pv As G3dPunto, _
                                              opz As OpzioniCalcolo) As Boolean
        Dim t As G3dPunto, t0 As G3dPunto, t1 As G3dPunto
        Dim d As Double
        Dim pvi As G3dPunto
        Dim di As Double
        Dim i As Integer

        itr = -1
        pv = G3dPunto.Zero
        d = 0.0
        For i = 0 To dpr.NumTriangoli - 1
            dpr.DatiTriangolo(i, t0, t1, t)
            If IntersecaSegmentoTriangolo(p0, p1, t0, t1, t, pvi, opz) Then
                di = G3d.DistanzaPuntoPunto2(pvi, p0)
                If itr < 0 OrElse d > di Then
                    itr = i
                    pv = pvi
                    d = di
                End If
            End If
        Next

        Return (itr >= 0)
    End Function

    ''' <summary>
    ''' Same nearest-hit search over every triangle of every active barrier; ib returns the barrier
    ''' and itr its triangle. With no hit, ib is -1, pb is Zero and itr is left unchanged.
    ''' </summary>
    Private Shared Function IntersecaBarriera(p0 As G3dPunto, _
                                              p1 As G3dPunto, _
                                              bar As IList(Of DatiBarriera), _
                                              ByRef ib As Integer, _
                                              ByRef itr As Integer, _
                                              ByRef pb As G3dPunto, _
                                              opz As OpzioniCalcolo) As Boolean
        Dim t As G3dPunto, t0 As G3dPunto, t1 As G3dPunto
        Dim d As Double
        Dim pbi As G3dPunto
        Dim di As Double
        Dim i As Integer, j As Integer

        ib = -1
        pb = G3dPunto.Zero
        d = 0.0
        For i = 0 To bar.Count - 1
            ' Barriers of type Nullo take no part in any contact search in this class.
            If bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                For j = 0 To bar(i).NumTriangoli - 1
                    bar(i).DatiTriangolo(j, t0, t1, t)
                    If IntersecaSegmentoTriangolo(p0, p1, t0, t1, t, pbi, opz) Then
                        di = G3d.DistanzaPuntoPunto2(pbi, p0)
                        If ib < 0 OrElse d > di Then
                            ib = i
                            itr = j
                            pb = pbi
                            d = di
                        End If
                    End If
                Next
            End If
        Next

        Return (ib >= 0)
    End Function

    ''' <summary>
    ''' Returns the sorted indices, without duplicates, of terrain triangles crossed by the
    ''' barrier's lower profile in plan view. The result is empty when there are none.
    ''' </summary>
    Private Shared Function IntersecaVersanteBarriera(bar As DatiBarriera, _
                                                      dpr As DatiProfilo, _
                                                      opz As OpzioniCalcolo) As Integer()
        Dim lit As New SdaVetInteri
        Dim i As Integer
        Dim l As Double
        Dim v As G3dVettore, vn As G3dVettore
        Dim pv1 As G3dPunto, pv2 As G3dPunto
        Dim pt0() As G3dPunto
        Dim j As Integer, k As Integer, r As Integer
        Dim pi As G3dPunto
        Dim d1 As Double, d2 As Double

        ' Each pair of consecutive vertices of ProfiloInf forms one segment, so a profile with n
        ' vertices gives n-1 segments.
        For i = 0 To bar.ProfiloInf.NumVertici - 2
            'assume proiezione su piano orizzontale
            pv1 = bar.ProfiloInf.Vertice(i)
            pv1.z = 0.0
            pv2 = bar.ProfiloInf.Vertice(i + 1)
            pv2.z = 0.0
            v = New G3dVettore(pv1, pv2)
            l = v.Modulo
            ' Segments shorter than PrecisioneVertici are skipped, so the division below never
            ' uses a near-zero length.
            If l > opz.PrecisioneVertici Then
                v *= 1.0 / l
                ' v × Kz is horizontal and perpendicular to the segment, so it is the normal of
                ' the vertical plane that contains the segment.
                vn = v.ProdVett(G3dVettore.VersoreKz)
                For j = 0 To dpr.NumTriangoli - 1
                    ReDim pt0(2)
                    dpr.DatiTriangolo(j, pt0)
                    k = 0
                    Do
                        ' Tests the three triangle edges (0-1, 1-2, 2-0, using Mod 3) against that
                        ' vertical plane.
                        r = G3d.IntersecaSegmentoPiano(pt0(k), pt0((k + 1) Mod 3), pv1, vn, pi, opz.PrecisioneVertici)

                        If r = 1 Then
                            d1 = G3d.PosizionePuntoPiano(pi, pv1, v)
                            d2 = G3d.PosizionePuntoPiano(pi, pv2, v)

                            ' The crossing point must lie strictly between the planes normal to v
                            ' at the two segment ends. Their signs differ only inside the span, so
                            ' a point exactly at an end (product 0) does not count.
                            If d1 * d2 < 0 Then
                                lit.Aggiungi(j)
                                Exit Do 'Ok, è già deciso che è intersecato
                            End If

                        End If

                        k += 1
                    Loop While k <= 2
                Next
            End If
        Next

        ' The same triangle can be added once per profile segment, so the list is sorted and then
        ' its duplicates are removed.
        lit.OrdCrescente()
        lit.OrdEliminaDoppi()

        Return lit.ToArray
    End Function

    ''' <summary>
    ''' Intersects the arc p(t) from p0 with velocity v0 and acceleration a with a triangle. Returns
    ''' how many roots land inside the triangle (0, 1 or 2). With 2 the roots come back ordered t0
    ''' &lt;= t1; with 1, both outputs hold the valid root.
    ''' </summary>
    Private Shared Function MotoUniAcceleratoIntersecaTriangolo(p0 As G3dPunto, _
                                                                v0 As G3dVettore, _
                                                                a As G3dVettore, _
                                                                pt0 As G3dPunto, _
                                                                pt1 As G3dPunto, _
                                                                pt2 As G3dPunto, _
                                                                ByRef t0 As Double, _
                                                                ByRef t1 As Double, _
                                                                prec As Double) As Integer
        Dim [is] As Integer
        Dim e0v0 As G3dVettore, e0v1 As G3dVettore, n As G3dVettore
        Dim p As G3dPunto
        Dim t0f As Boolean, t1f As Boolean
        Dim u0 As Double

        e0v0 = New G3dVettore(pt0, pt1)
        e0v1 = New G3dVettore(pt0, pt2)
        n = e0v0.ProdVett(e0v1)
        n.Versore()

        [is] = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, pt0, n, t0, t1, prec)
        ' With a single plane crossing, t0 is kept only if the point reached at that time is
        ' inside the triangle.
        If [is] = 1 Then
            p = Fis.MotoUniAccelerato(p0, v0, a, t0)
            If Not G3d.PuntoInTriangolo(pt0, pt1, pt2, p, prec) Then
                Return 0
            End If

            Return 1
        ElseIf [is] = 2 Then
            t0f = G3d.PuntoInTriangolo(pt0, pt1, pt2, Fis.MotoUniAccelerato(p0, v0, a, t0), prec)
            t1f = G3d.PuntoInTriangolo(pt0, pt1, pt2, Fis.MotoUniAccelerato(p0, v0, a, t1), prec)
            ' Both crossings are inside: the roots are swapped if needed so callers can rely on t0
            ' <= t1.
            If t0f AndAlso t1f Then
                If t0 > t1 Then
                    u0 = t0
                    t0 = t1
                    t1 = u0
                End If

                Return 2
            ElseIf t0f Then
                t1 = t0
                Return 1
            ElseIf t1f Then
                t0 = t1
                Return 1
            Else
                t0 = 0.0
                t1 = 0.0
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Earliest arc contact with the terrain after event e. It returns the time, triangle index,
    ''' point and velocity, and False if no triangle is hit.
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConVersante(e As DatiEvento, _
                                                            dpr As DatiProfilo, _
                                                            ByRef tiv As Double, _
                                                            ByRef iiv As Integer, _
                                                            ByRef piv As G3dPunto, _
                                                            ByRef viv As G3dVettore, _
                                                            opz As OpzioniCalcolo) As Boolean
        Dim i As Integer, ia As Integer
        Dim piv1 As G3dPunto
        Dim tiv1 As Double
        Dim viv1 As G3dVettore
        Dim itr As Boolean

        ' When the event is already on the terrain, its own triangle and then its up to three
        ' neighbours (negative adjacency means none) are tried first. The first of these that is
        ' hit is returned without comparing times with the rest of the surface.
        If e.Tipo = TipoEvento.Profilo Then
            If CalcolaIntersezioneConVersante(e, dpr, e.IndiceA, tiv, piv, viv, opz) Then
                iiv = e.IndiceA
                Return True
            End If

            For i = 0 To 2
                ia = dpr.DatiAdiacenza(e.IndiceA, i)
                If ia >= 0 Then
                    If CalcolaIntersezioneConVersante(e, dpr, ia, tiv, piv, viv, opz) Then
                        iiv = ia
                        Return True
                    End If
                End If
            Next
        End If

        ' Full scan: every triangle is tested and the smallest accepted time is kept. The outputs
        ' other than tiv are written only when a triangle is hit.
        itr = False
        tiv = 0
        For i = 0 To dpr.NumTriangoli - 1
            If CalcolaIntersezioneConVersante(e, dpr, i, tiv1, piv1, viv1, opz) Then
                If Not itr OrElse tiv1 < tiv Then
                    itr = True
                    tiv = tiv1
                    iiv = i
                    piv = piv1
                    viv = viv1
                End If
            End If
        Next

        Return itr
    End Function

    ''' <summary>
    ''' Arc test against a single terrain triangle itr. It starts from the event's point and
    ''' Velocita1 with acceleration VettoreGn.
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConVersante(e As DatiEvento, _
                                                           dpr As DatiProfilo, _
                                                           itr As Integer, _
                                                           ByRef tiv As Double, _
                                                           ByRef piv As G3dPunto, _
                                                           ByRef viv As G3dVettore, _
                                                           opz As OpzioniCalcolo) As Boolean
        Dim t0 As G3dPunto, t1 As G3dPunto, t2 As G3dPunto
        Dim p0 As G3dPunto, v0 As G3dVettore, a As G3dVettore
        Dim t0i As Double, t1i As Double
        Dim ir As Integer

        p0 = e.Punto
        v0 = e.Velocita1
        a = opz.VettoreGn
        dpr.DatiTriangolo(itr, t0, t1, t2)
        ir = MotoUniAcceleratoIntersecaTriangolo(p0, v0, a, t0, t1, t2, t0i, t1i, opz.Precisione)

        If ir = 0 Then Return False

        ' Any time at or below PrecisioneTempoMoto is rejected, including a negative single root.
        tiv = TempoIntersezione(ir, t0i, t1i, opz)

        If tiv <= opz.PrecisioneTempoMoto Then Return False

        ' Point and velocity come from the same trajectory evaluated at tiv, so they match the
        ' returned time.
        Fis.MotoUniAccelerato(p0, v0, a, tiv, piv, viv)
        Return True
    End Function

    ''' <summary>
    ''' Time of the crossing that ends an arc, from the ir roots t0 &lt;= t1; -1 with no root. With two
    ''' roots, a first root within PrecisioneTempoMoto is the starting contact itself, so the later
    ''' root is taken.
    ''' </summary>
    Private Shared Function TempoIntersezione(ir As Integer, t0 As Double, t1 As Double, opz As OpzioniCalcolo) As Double
        If ir = 1 Then Return t0
        ' Example with PrecisioneTempoMoto 1e-6: roots 1e-9 and 0.8 give 0.8, because the first is
        ' the starting contact; roots 0.3 and 0.8 give 0.3.
        If ir = 2 Then Return If(t0 <= opz.PrecisioneTempoMoto, t1, t0)
        Return -1
    End Function

    ''' <summary>
    ''' Earliest arc contact with any triangle of any active barrier. It returns the time, barrier
    ''' index, triangle index, point and velocity. The outputs are written only when there is a hit,
    ''' and the result is False otherwise.
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConBarriere(e As DatiEvento, _
                                                           bar As IList(Of DatiBarriera), _
                                                           ByRef tib As Double, _
                                                           ByRef iib As Integer, _
                                                           ByRef iibt As Integer, _
                                                           ByRef pib As G3dPunto, _
                                                           ByRef vib As G3dVettore, _
                                                           opz As OpzioniCalcolo) As Boolean
        Dim t0 As G3dPunto, t1 As G3dPunto, t2 As G3dPunto
        Dim p0 As G3dPunto, v0 As G3dVettore, a As G3dVettore
        Dim t0i As Double, t1i As Double
        Dim ir As Integer, ib As Boolean
        Dim tibi As Double
        Dim i As Integer, j As Integer

        p0 = e.Punto
        v0 = e.Velocita1
        a = opz.VettoreGn
        ib = False

        For i = 0 To bar.Count - 1
            If bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                For j = 0 To bar(i).NumTriangoli - 1
                    bar(i).DatiTriangolo(j, t0, t1, t2)
                    ir = MotoUniAcceleratoIntersecaTriangolo(p0, v0, a, t0, t1, t2, t0i, t1i, opz.Precisione)

                    If ir <> 0 Then
                        ' As in the slope test, except that a negative single root is discarded.
                        tibi = TempoIntersezione(ir, t0i, t1i, opz)
                        If ir = 1 AndAlso t0i < 0 Then tibi = -1

                        If tibi <= opz.PrecisioneTempoMoto Then
                            Continue For
                        End If

                        ' The first accepted hit seeds the minimum and later hits replace it only
                        ' when strictly earlier, so on equal times the first barrier and triangle
                        ' scanned are kept.
                        If Not ib Then
                            ib = True
                            tib = tibi
                            iib = i
                            iibt = j
                            Fis.MotoUniAccelerato(p0, v0, a, tibi, pib, vib)
                        ElseIf tibi < tib Then
                            tib = tibi
                            iib = i
                            iibt = j
                            Fis.MotoUniAccelerato(p0, v0, a, tibi, pib, vib)
                        End If
                    End If
                Next
            End If
        Next

        Return ib
    End Function

    ''' <summary>
    ''' Earliest arc crossing of the analysis box faces: 0 min x, 1 max x, 2 min y, 3 max y, 4 min
    ''' z. No max z face is tested. iil is -1 when nothing is hit; til, pil and vil are then left
    ''' unchanged.
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConLimiti(e As DatiEvento, _
                                                         lim As G3dRett, _
                                                         ByRef til As Double, _
                                                         ByRef iil As Integer, _
                                                         ByRef pil As G3dPunto, _
                                                         ByRef vil As G3dVettore, _
                                                         opz As OpzioniCalcolo) As Boolean
        Dim p0 As G3dPunto, v0 As G3dVettore, a As G3dVettore
        Dim il As Boolean
        Dim piano As G3dPunto, iip As Integer
        Dim t0 As Double, t1 As Double

        p0 = e.Punto
        v0 = e.Velocita1
        a = opz.VettoreGn

        il = False
        iil = -1

        'verifico le intersezioni con le facce dei limiti
        'assegnati nei parametri

        'minima x
        piano = New G3dPunto(lim.MinX, 0, 0)
        iip = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, piano, New G3dVettore(-1, 0, 0), t0, t1, opz.Precisione)
        If iip > 0 Then
            Dim pimp As G3dPunto
            Dim timp As Double

            timp = -1
            ' Each face takes its earliest non-negative root. Example: roots -0.3 and 1.2 give
            ' 1.2; two negative roots leave timp at -1.
            If iip = 1 AndAlso t0 >= 0 Then
                pimp = Fis.MotoUniAccelerato(p0, v0, a, t0)
                timp = t0
            ElseIf iip = 2 Then
                If t0 >= 0 AndAlso t1 >= 0 Then
                    timp = Math.Min(t0, t1)
                ElseIf t0 >= 0 Then
                    timp = t0
                ElseIf t1 >= 0 Then
                    timp = t1
                End If

            End If

            ' Unlike the terrain and barrier tests, a time exactly equal to PrecisioneTempoMoto is
            ' accepted here. If the earliest non-negative root is below it, the face is skipped
            ' without trying the later root.
            If timp >= opz.PrecisioneTempoMoto Then
                If Not il Then
                    il = True
                    til = timp
                    iil = 0
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                ElseIf timp < til Then
                    til = timp
                    iil = 0
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                End If
            End If
        End If

        'massima x
        piano = New G3dPunto(lim.MaxX, 0, 0)
        iip = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, piano, New G3dVettore(1, 0, 0), t0, t1, opz.Precisione)
        If iip > 0 Then
            Dim pimp As G3dPunto
            Dim timp As Double

            timp = -1
            If iip = 1 AndAlso t0 >= 0 Then
                pimp = Fis.MotoUniAccelerato(p0, v0, a, t0)
                timp = t0
            ElseIf iip = 2 Then
                If t0 >= 0 AndAlso t1 >= 0 Then
                    timp = Math.Min(t0, t1)
                ElseIf t0 >= 0 Then
                    timp = t0
                ElseIf t1 >= 0 Then
                    timp = t1
                End If
            End If

            If timp >= opz.PrecisioneTempoMoto Then
                If Not il Then
                    il = True
                    til = timp
                    iil = 1
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                ElseIf timp < til Then
                    til = timp
                    iil = 1
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                End If
            End If
        End If

        'minima y
        piano = New G3dPunto(0, lim.MinY, 0)
        iip = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, piano, New G3dVettore(0, -1, 0), t0, t1, opz.Precisione)
        If iip > 0 Then
            Dim pimp As G3dPunto
            Dim timp As Double

            timp = -1
            If iip = 1 AndAlso t0 >= 0 Then
                pimp = Fis.MotoUniAccelerato(p0, v0, a, t0)
                timp = t0
            ElseIf iip = 2 Then
                If t0 >= 0 AndAlso t1 >= 0 Then
                    timp = Math.Min(t0, t1)
                ElseIf t0 >= 0 Then
                    timp = t0
                ElseIf t1 >= 0 Then
                    timp = t1
                End If
            End If

            If timp >= opz.PrecisioneTempoMoto Then
                If Not il Then
                    il = True
                    til = timp
                    iil = 2
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                ElseIf timp < til Then
                    til = timp
                    iil = 2
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                End If
            End If
        End If

        'massima y
        piano = New G3dPunto(0, lim.MaxY, 0)
        iip = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, piano, New G3dVettore(0, 1, 0), t0, t1, opz.Precisione)
        If iip > 0 Then
            Dim pimp As G3dPunto
            Dim timp As Double

            timp = -1
            If iip = 1 AndAlso t0 >= 0 Then
                pimp = Fis.MotoUniAccelerato(p0, v0, a, t0)
                timp = t0
            ElseIf iip = 2 Then
                If t0 >= 0 AndAlso t1 >= 0 Then
                    timp = Math.Min(t0, t1)
                ElseIf t0 >= 0 Then
                    timp = t0
                ElseIf t1 >= 0 Then
                    timp = t1
                End If
            End If

            If timp >= opz.PrecisioneTempoMoto Then
                If Not il Then
                    il = True
                    til = timp
                    iil = 3
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                ElseIf timp < til Then
                    til = timp
                    iil = 3
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                End If
            End If
        End If

        'minima z
        piano = New G3dPunto(0, 0, lim.MinZ)
        iip = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, a, piano, New G3dVettore(0, 0, 1), t0, t1, opz.Precisione)
        If iip > 0 Then
            Dim pimp As G3dPunto
            Dim timp As Double

            timp = -1
            If iip = 1 AndAlso t0 >= 0 Then
                pimp = Fis.MotoUniAccelerato(p0, v0, a, t0)
                timp = t0
            ElseIf iip = 2 Then
                If t0 >= 0 AndAlso t1 >= 0 Then
                    timp = Math.Min(t0, t1)
                ElseIf t0 >= 0 Then
                    timp = t0
                ElseIf t1 >= 0 Then
                    timp = t1
                End If
            End If

            If timp >= opz.PrecisioneTempoMoto Then
                If Not il Then
                    il = True
                    til = timp
                    iil = 4
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                ElseIf timp < til Then
                    til = timp
                    iil = 4
                    Fis.MotoUniAccelerato(p0, v0, a, timp, pil, vil)
                End If
            End If
        End If

        Return il
    End Function

    ''' <summary>
    ''' Slides the event's boulder on its triangle IndiceA. Returns 0 when there is no slide. A
    ''' result of 3 means it leaves across an edge, with itri set to the adjacent triangle. A
    ''' negative value -ib-1 means it stops against barrier ib, so barrier 0 gives -1 and barrier 2
    ''' gives -3. Other values from the slide computation are passed through. psv, vsv and tsv give
    ''' the end point, velocity and time.
    ''' </summary>
    Private Shared Function CalcolaScorrimentoSuVersante(e As DatiEvento, _
                                                         dpr As DatiProfilo, _
                                                         bar As IList(Of DatiBarriera), _
                                                         dg As DatiAnalisiGeometria, _
                                                         ByRef itri As Integer, _
                                                         ByRef tsv As Double, _
                                                         ByRef psv As G3dPunto, _
                                                         ByRef vsv As G3dVettore, _
                                                         opz As OpzioniCalcolo) As Integer
        Dim t0 As G3dPunto, t1 As G3dPunto, t2 As G3dPunto
        Dim [is] As Integer
        Dim ib As Integer, itrb As Integer
        Dim pb As G3dPunto

        psv = G3dPunto.Zero
        vsv = G3dVettore.Zero
        tsv = 0
        itri = e.IndiceA

        'calcolo il versante su cui scivolare
        dpr.DatiTriangolo(e.IndiceA, t0, t1, t2)

        'calcolo il primo evento da gestire
        Dim pe As G3dPunto
        pe = e.Punto
        ' The start point is first moved onto the triangle; if that projection fails, no slide is
        ' reported.
        If Not G3d.ProiettaPuntoSuTriangolo(pe, t0, t1, t2, pe, opz.Precisione) Then Return 0

        [is] = Fis.MotoScorrimento(pe, e.Velocita1, opz.VettoreGn, t0, t1, t2, e.ParamDelta1, _
                                   psv, vsv, tsv, opz.Precisione)

        ' Results of 3 or more encode the edge left as [is]-3. It is used to read that edge and
        ' its neighbour, and then the code collapses to 3.
        If [is] >= 3 Then
            'non scorre sul triangolo ma esce da uno dei suoi lati
            Dim pl0 As G3dPunto, pl1 As G3dPunto
            Dim l As Double, dp As Double, prec As Double

            dpr.DatiLatoTriangolo(e.IndiceA, [is] - 3, pl0, pl1)
            l = G3d.DistanzaPuntoPunto(pl0, pl1)

            ' A degenerate edge gives no usable exit, so the slide is dropped.
            If l <= opz.Precisione Then Return 0

            dp = G3d.DistanzaPuntoPunto(pl0, psv)
            ' The exit point is kept away from the edge ends. Example: edge length 10 and
            ' PrecisioneVertici 0.001 give prec 0.01. A point closer than 0.01 to an end is moved
            ' to 0.01 from that end along the edge, so it does not sit exactly on a vertex.
            prec = l * opz.PrecisioneVertici

            If dp < prec Then
                psv = pl0 + opz.PrecisioneVertici * (pl1 - pl0)
            ElseIf dp > l - prec Then
                psv = pl1 + opz.PrecisioneVertici * (pl0 - pl1)
            End If

            ' The adjacency value is copied as is, so a negative index from DatiAdiacenza reaches
            ' the caller unchanged.
            itri = dpr.DatiAdiacenza(e.IndiceA, [is] - 3)
            [is] = 3
        End If

        If [is] = 0 Then
            Return [is]
        ElseIf G3d.DistanzaPuntoPunto2(pe, psv) <= opz.Precisione OrElse tsv < opz.PrecisioneTempoMoto Then
            Return [is]
        End If

        ib = -1
        itrb = -1
        pb = G3dPunto.Zero
        ' Barriers are tested against the straight chord from the projected start to the slide's
        ' end point, not the curved path.
        If IntersecaBarriera(pe, psv, bar, ib, itrb, pb, opz) Then
            Dim vet As Double
            Dim vsv0 As G3dVettore, vsv1 As G3dVettore, vsvd As G3dVettore, vsvn As G3dVettore
            Dim ds As Double
            Dim ts As Double
            Dim tsb As Double
            Dim td As Double, vd As Double

            vsv0 = G3dVettore.Zero
            vsv1 = G3dVettore.Zero
            vsvd = G3dVettore.Zero

            vsvn = dg.VersoreTriangolo(e.IndiceA)

            ' This overload returns three vectors. vsv1 is added into vsvd, and the sum becomes
            ' the along-path term used below.
            Fis.MotoScorrimento(e.Velocita1, opz.VettoreGn, vsvn, e.ParamDelta1, _
                                vsv0, vsv1, vsvd, _
                                opz.Precisione)

            vsvd += vsv1

            'Il verso scelto potrebbe non essere giusto perché la spinta potrebbe 
            'allontanare il masso dalla barriera
            Dim vsvv As G3dVettore
            vsvv = G3dVettore.Zero
            ' The path direction is vsv0 when its squared length reaches Precisione, otherwise
            ' vsvd; either is then made unit length.
            If vsv0.Modulo2 >= opz.Precisione Then
                vsvv = vsv0
            Else
                vsvv = vsvd
            End If
            vsvv.Versore()

            ' Both vectors are projected on the path direction, reducing the motion to one
            ' dimension. vet is the start speed and ts is the term passed where the 3D calls take
            ' the acceleration.
            vet = vsv0 * vsvv
            ts = vsvd * vsvv
            ds = G3d.DistanzaPuntoPunto(pe, pb)

            ' tsb is the time to cover the distance ds to the barrier point. An infinite result is
            ' read as never reaching it, and then the slide result computed above is kept.
            tsb = Fis.MotoUniAcceleratoPosizione(0, vet, ts, ds)
            If Not Double.IsInfinity(tsb) AndAlso tsb >= opz.PrecisioneTempoMoto Then
                Fis.MotoUniAccelerato(0, vet, ts, tsb, td, vd)
                psv = pb
                vsv = vsvv * vd
                tsv = tsb
                itri = itrb

                ' The barrier index is encoded as a negative value so it cannot be confused with
                ' the non-negative slide results.
                Return -ib - 1
            End If


        End If

        Return [is]
    End Function

    ''' <summary>
    ''' Checks whether p0 already lies on a surface other than the one given. It projects p0 on each
    ''' triangle's plane and needs the projection inside the triangle and closer than Precisione to
    ''' p0. The terrain is checked before the barriers, and the first match wins.
    ''' </summary>
    Private Shared Sub CalcolaSeRimbalza(p0 As G3dPunto, _
                                         v0 As G3dVettore, _
                                         dpr As DatiProfilo, _
                                         dpr_ie As Integer, _
                                         bar As IList(Of DatiBarriera), _
                                         bar_ie As Integer, _
                                         dg As DatiAnalisiGeometria, _
                                         ByRef tele As TipoEvento, _
                                         ByRef ielea As Integer, _
                                         ByRef ieleb As Integer, _
                                         ByRef fele As Integer, _
                                         ByRef p0pr As G3dPunto, _
                                         opz As OpzioniCalcolo)
        Dim pt0 As G3dPunto, pt0t1 As G3dPunto, pt0t2 As G3dPunto
        Dim v0pr As G3dPunto, n0pr As G3dVettore
        Dim b0vr As G3dPunto, b0t As G3dPunto, b1t As G3dPunto
        Dim bv0pr As G3dPunto, bn0pr As G3dVettore
        Dim i As Integer, j As Integer

        tele = TipoEvento.Nulla
        ielea = -1
        ieleb = -1
        p0pr = p0

        ' Only triangle dpr_ie is excluded from the terrain scan; every other triangle is tested.
        For i = 0 To dpr.NumTriangoli - 1
            If i <> dpr_ie Then
                dpr.DatiTriangolo(i, pt0, pt0t1, pt0t2)
                dg.PianoTriangolo(dpr, i, v0pr, n0pr)
                G3d.ProiettaPuntoSuPiano(p0, v0pr, n0pr, p0pr)
                If G3d.PuntoInTriangolo(pt0, pt0t1, pt0t2, p0pr, opz.Precisione) AndAlso G3d.DistanzaPuntoPunto(p0, p0pr) < opz.Precisione Then
                    tele = TipoEvento.Profilo
                    ielea = i

                    ' fele is the side of the face, taken from the position first and, if that is
                    ' undecided (0), from the velocity; if both are undecided, it defaults to 1.
                    fele = dpr.FacciaTriangolo(i, p0, 0)
                    If fele = 0 Then fele = dpr.FacciaTriangolo(i, v0, opz.Precisione)

                    If fele = 0 Then
                        fele = 1
                    Else
                        Return
                    End If

                    Return
                End If
            End If
        Next

        ' bar_ie excludes that whole barrier with all of its triangles, and Nullo barriers are
        ' skipped as everywhere else.
        For i = 0 To bar.Count - 1
            If i <> bar_ie AndAlso bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                For j = 0 To bar(i).NumTriangoli - 1
                    bar(i).DatiTriangolo(j, b0vr, b0t, b1t)
                    bar(i).PianoTriangolo(j, bv0pr, bn0pr)
                    G3d.ProiettaPuntoSuPiano(p0, bv0pr, bn0pr, p0pr)

                    If G3d.PuntoInTriangolo(b0vr, b0t, b1t, p0pr, opz.Precisione) _
                       AndAlso G3d.DistanzaPuntoPunto(p0, p0pr) < opz.Precisione Then

                        tele = TipoEvento.Barriera
                        ielea = i
                        ieleb = j

                        fele = bar(i).FacciaTriangolo(j, p0)
                        If fele = 0 Then fele = bar(i).FacciaTriangolo(j, v0, opz.Precisione)

                        If fele = 0 Then
                            fele = 1
                        Else
                            Return
                        End If

                        Return
                    End If
                Next
            End If
        Next

        ' With no match, tele stays Nulla, both indices stay -1 and p0pr is reset to p0, since the
        ' loops overwrite it with projections.
        p0pr = p0

        Return
    End Sub

    ''' <summary>
    ''' Decides whether the boulder can start moving again after the last event. de must not be
    ''' empty, because its last element is read.
    ''' </summary>
    Private Shared Function CalcolaSeRiparte(de As IList(Of DatiEvento), _
                                             dpr As DatiProfilo, _
                                             bar As IList(Of DatiBarriera), _
                                             dg As DatiAnalisiGeometria, _
                                             opz As OpzioniCalcolo) As Boolean
        Dim rs As Boolean, ri As Boolean

        ' Both checks always run. Restart is True only when CalcolaSeScorre returns True for the
        ' last event and CalcolaSeImbuto returns False for the whole list.
        rs = CalcolaSeScorre(de(de.Count - 1), dpr, bar, dg, opz)
        ri = CalcolaSeImbuto(de, dpr, bar, opz)

        If Not rs OrElse ri Then
            Return False
        End If

        Return True
    End Function
End Class
