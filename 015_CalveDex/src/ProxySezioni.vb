''' <summary>
''' Two proxies derived from PrxSezione expose a stored section's vertices for interactive editing
''' and draw the section with its dimensions, cast part and data. Each proxy keeps a working copy of
''' the vertices in m_v. PcImposta changes that copy using a rounded point and, when pdef is True,
''' commits it to the stored section. PrxSezLRovescia commits through ImpostaVertici only if its
''' position checks pass. PrxSezPoligonale writes into the database arrays and then rereads them.
''' Drawing uses the working copy, so uncommitted moves are visible, and Limiti repeats the
''' drawing's dimension layout to compute the bounds it occupies.
''' </summary>
Friend Class PrxSezLRovescia
    Inherits PrxSezione

    ''' <summary>
    ''' Working copy of the six vertices of contour 0, edited by PcImposta and drawn by
    ''' DisegnaElemento; it can differ from the stored Vertice values until a commit. In index
    ''' order, edges 0-1, 2-3 and 4-5 are horizontal and edges 1-2, 3-4 and 5-0 are vertical, which
    ''' SpostaVertice preserves.
    ''' </summary>
    Private m_v(5) As MideVan.G2dPunto

    ''' ------------------------------------------------------------------------
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean,
                   ByVal dgc As Boolean)
        MyBase.New(db, psez, dquo, ddat, dgc)

        ' non è un contorno reale: costruisco l'insieme dei vertici se così si può dire
        For i As Integer = 0 To m_v.Length - 1
            ' Only contour 0 is read, and the array size fixes the count at six vertices.
            m_v(i) = Vertice(0, i)
        Next
    End Sub

    ''' ------------------------------------------------------------------------
    Private Function SpostaVertice(ByVal i As Integer, ByVal p As MideVan.G2dPunto) As Boolean
        ' Moving one vertex also changes one coordinate of each neighbour so every edge stays
        ' axis-parallel. Example: moving vertex 0 to (10, 50) sets vertex 1's y to 50 and vertex
        ' 5's x to 10. An index outside 0 to 5 returns False and leaves m_v untouched.
        Select Case i
            Case 0
                m_v(0) = p
                m_v(1).y = m_v(0).y
                m_v(5).x = m_v(0).x
            Case 1
                m_v(1) = p
                m_v(0).y = m_v(1).y
                m_v(2).x = m_v(1).x
            Case 2
                m_v(2) = p
                m_v(1).x = m_v(2).x
                m_v(3).y = m_v(2).y
            Case 3
                m_v(3) = p
                m_v(2).y = m_v(3).y
                m_v(4).x = m_v(3).x
            Case 4
                m_v(4) = p
                m_v(3).x = m_v(4).x
                m_v(5).y = m_v(4).y
            Case 5
                m_v(5) = p
                m_v(0).x = m_v(5).x
                m_v(4).y = m_v(5).y
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' ------------------------------------------------------------------------
    Private Function ControllaVertici() As Boolean
        ' The working vertices are compared with the stored ones from Vertice, not with each
        ' other, so the limits are the positions from before the edit. All six groups of tests
        ' run, and any single failure makes the result False.
        Dim res As Boolean = True

        ' Vertex 0 must stay strictly left of and strictly above stored vertex 3.
        If m_v(0).x >= Vertice(0, 3).x Then
            res = False
        ElseIf m_v(0).y <= Vertice(0, 3).y Then
            res = False
        End If

        If m_v(1).x < Vertice(0, 3).x Then
            res = False
        ElseIf m_v(1).y <= Vertice(0, 2).y Then
            res = False
        End If

        If m_v(2).x < Vertice(0, 3).x Then
            res = False
        ElseIf m_v(2).y >= Vertice(0, 1).y Then
            res = False
        ElseIf m_v(2).y < Vertice(0, 4).y Then
            res = False
        End If

        ' Vertex 3 must have x in the range (stored v0.x, stored v2.x] and y in the range [stored
        ' v4.y, stored v1.y).
        If m_v(3).x <= Vertice(0, 0).x Then
            res = False
        ElseIf m_v(3).x > Vertice(0, 2).x Then
            res = False
        ElseIf m_v(3).y >= Vertice(0, 1).y Then
            res = False
        ElseIf m_v(3).y < Vertice(0, 4).y Then
            res = False
        End If

        If m_v(4).x <= Vertice(0, 5).x Then
            res = False
        ElseIf m_v(4).x > Vertice(0, 2).x Then
            res = False
        ElseIf m_v(4).y > Vertice(0, 3).y Then
            res = False
        End If

        If m_v(5).x >= Vertice(0, 4).x Then
            res = False
        ElseIf m_v(5).y > Vertice(0, 3).y Then
            res = False
        End If

        Return res
    End Function

#Region "Implementazione astratti"
    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PcNum As Integer
        Get
            ' The same count serves for control points and for midpoints, because the closed
            ' contour has one edge per vertex.
            Return m_v.Length
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Default Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As MideVan.G2dPunto
        Get
            ' Returns the stored vertex, not m_v, so a tentative move made with pdef False does
            ' not show here.
            Return Vertice(0, i)
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As MideVan.G2dPunto,
                                        ByVal pdef As Boolean) As Boolean
        ' The point is rounded with Arrotondato(2) before the move. An invalid index returns False
        ' before any check or commit.
        If Not SpostaVertice(i, pc.Arrotondato(2)) Then Return False

        Dim ris As Boolean = ControllaVertici()

        ' With pdef True, a valid shape is written through ImpostaVertici and an invalid one makes
        ' m_v revert to storage. With pdef False, m_v keeps the move either way, so the next call
        ' starts from this tentative shape while the checks still use stored vertices.
        If pdef Then
            If ris Then
                Me.ImpostaVertici(0, m_v)
            Else
                For j As Integer = 0 To m_v.Length - 1
                    m_v(j) = Vertice(0, j)
                Next
            End If
        End If

        Return ris
    End Function

    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PmNum As Integer
        Get
            Return m_v.Length
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As MideVan.G2dPunto
        Get
            ' Returns the midpoint of edge i to i+1, wrapping the last index to vertex 0; for
            ' example, i = 5 gives the midpoint of vertices 5 and 0. It reads stored vertices.
            If i + 1 <= PmNum - 1 Then
                Return MideVan.G2d.PuntoMedio(Vertice(0, i), Vertice(0, i + 1), 0.5)
            Else
                Return MideVan.G2d.PuntoMedio(Vertice(0, i), Vertice(0, 0), 0.5)
            End If
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides Function Limiti(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf,
                                     ByVal ist As MideVan.CadInsStili) As MideVan.G2dRett
        Dim ing As MideVan.G2dRett = Me.Ingombro

        ' vs is (Base + Altezza) / 16, so a 40 by 60 footprint gives 3.125. Here it only serves to
        ' return an empty rectangle for a zero-size section.
        Dim vs As Double = 0.5 * (ing.Base + ing.Altezza) / 8
        If vs <= 0 Then Return MideVan.G2dRett.Nullo

        Dim stq As New MideVan.CadStileQuota
        CadImpostaStileQuota(stq)

        ' lim starts as the footprint transformed by tr_rf, and the extent of each dimension,
        ' computed with the same tr_rf, is merged into it.
        ing.Trasforma(tr_rf)
        Dim lim As MideVan.G2dRett = ing

        If m_dquo Then
            ' These four dimensions mirror DisegnaElemento and are taken from the working copy:
            ' bottom width 5 to 4, height 5 to 0, top width 0 to 1, and step 1 to 2.
            Dim dh As Double = m_v(4).x - m_v(5).x
            Dim ts As String = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ing = MideVan.Cad.LimitiQuota(dis, m_v(5), m_v(4), m_v(4), MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SottoCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)

            dh = m_v(0).y - m_v(5).y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ing = MideVan.Cad.LimitiQuota(dis, m_v(5), m_v(0), m_v(0), MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)

            dh = m_v(1).x - m_v(0).x
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ing = MideVan.Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(1), MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)

            dh = m_v(1).y - m_v(2).y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ing = MideVan.Cad.LimitiQuota(dis, m_v(1), m_v(2), m_v(2), MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SottoCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)
        End If

        If m_dgc Then LimitiGetto(dis, tr_rf, ist, lim)

        ' The data block is offset by twice the dimension text height, the same value
        ' DisegnaElemento passes, so the bounds match the drawing.
        If m_ddat Then LimitiDati(dis, tr_rf, ist, lim, 2 * stq.Testo.Altezza)

        Return lim
    End Function

    ''' ------------------------------------------------------------------------
    Protected Overrides Sub DisegnaElemento(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf,
                                            ByVal tr_fd As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili,
                                            ByVal opzd As MideVan.Cad.OpzDisegno)
        Dim ing As MideVan.G2dRett = Me.Ingombro

        ' The polygon is built from the working copy, so uncommitted moves are drawn.
        Dim cnt As New MideVan.G2dPoligono(m_v.Length)
        For i As Integer = 0 To m_v.Length - 1
            cnt.Vertice(i) = m_v(i)
        Next

        Dim vs As Double = 0.5 * (ing.Base + ing.Altezza) / 8
        If vs <= 0 Then Return

        Dim stt As New MideVan.CadStileTratto
        CadImpostaStileTratto(stt)

        Dim str As New MideVan.CadStileRetino
        CadImpostaStileRetinoSezione(str)

        Dim stq As New MideVan.CadStileQuota
        CadImpostaStileQuota(stq)

        'GETTO
        If m_dgc Then EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)

        'CONTORNO
        MideVan.Cad.DisegnaPoligono(dis, cnt, tr_rf, tr_fd, Color.Black, stt, str, opzd)

        'QUOTE

        If m_dquo Then
            ' These are the same four dimensions that Limiti measures; change both places together
            ' or the bounds will not cover the drawing.
            Dim dh As Double = m_v(4).x - m_v(5).x
            Dim ts As String = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, m_v(5), m_v(4), m_v(4), ts, MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, stq, opzd)

            dh = m_v(0).y - m_v(5).y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, m_v(5), m_v(0), m_v(0), ts, MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)

            dh = m_v(1).x - m_v(0).x
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(1), ts, MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)

            dh = m_v(1).y - m_v(2).y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, m_v(1), m_v(2), m_v(2), ts, MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, stq, opzd)
        End If

        'DATI
        If m_ddat Then EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, 2 * stq.Testo.Altezza)
    End Sub

    ''' ------------------------------------------------------------------------
    Public Overrides Function Clone() As MideVan.CadElemento
        ' The clone rereads vertices from the database, so tentative edits held in m_v are not
        ' carried over.
        Return New PrxSezLRovescia(m_db, m_psez, m_dquo, m_ddat, m_dgc)
    End Function
#End Region

End Class

''' <summary>
''' Proxy sezione poligonale
''' </summary>
Friend Class PrxSezPoligonale
    Inherits PrxSezione

    ''' <summary>
    ''' Holds one vertex array per contour, filled by LeggiVertici. It is the working copy that
    ''' PcImposta edits and drawing uses, while PcVal reads stored values.
    ''' </summary>
    Private m_v()() As MideVan.G2dPunto

    ''' ------------------------------------------------------------------------
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean,
                   ByVal dgc As Boolean)
        MyBase.New(db, psez, dquo, ddat, dgc)

        LeggiVertici()
    End Sub

    ''' ------------------------------------------------------------------------
    Private Sub LeggiVertici()
        'leggo l'ultimo contorno solo se è un foro: non ammesso inserire una sezione con un contorno 
        'inserito come foro  (fatto in open point)
        Dim nc As Integer = m_db.se2_ncon(m_psez)
        If nc > 1 Then
            ' When there is more than one contour, the last one is dropped if its material is CA,
            ' so it is neither edited nor drawn. A single contour is always kept.
            If m_db.se2_pmat(m_psez, nc - 1) = TipoMaterialeContorno.CA Then nc -= 1
        End If


        'alloco i vertici
        If m_v Is Nothing OrElse m_v.Length <> nc Then ReDim m_v(nc - 1)

        'copio i valori
        For i As Integer = 0 To m_v.Length - 1
            ' An inner array is reallocated when its size differs from the stored vertex count;
            ' with zero contours the outer array is empty and nothing is read.
            If m_v(i) Is Nothing OrElse m_v(i).Length <> m_db.se2_nver(m_psez, i) Then
                Dim ver(m_db.se2_nver(m_psez, i) - 1) As MideVan.G2dPunto
                m_v(i) = ver
            End If

            'assegno i valori
            For j As Integer = 0 To m_v(i).Length - 1
                m_v(i)(j) = Vertice(i, j)
            Next
        Next
    End Sub

    ''' ------------------------------------------------------------------------
    Private Sub ScriviVertici()
        'riassegno i valori
        For i As Integer = 0 To m_v.Length - 1
            For j As Integer = 0 To m_v(i).Length - 1
                ' x goes to se2_zver and y goes to se2_yver. Every vertex of every kept contour is
                ' written, not only the one that changed.
                m_db.se2_zver(m_psez, i, j) = m_v(i)(j).x
                m_db.se2_yver(m_psez, i, j) = m_v(i)(j).y
            Next
        Next

        'rileggo i dati della sezione
        m_db.se3_reimposta_ca_in_opera(m_psez, False)
        ' After the write, the section data is recomputed and LeggiVertici rereads it, so m_v
        ' follows any change the database makes, including a change in contour count.
        m_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

        LeggiVertici()
    End Sub

    ''' ------------------------------------------------------------------------
    Private Function NumeroVerticiTotali() As Integer
        Dim res As Integer = 0

        For i As Integer = 0 To m_v.Length - 1
            res += m_v(i).Length
        Next

        Return res
    End Function

    ''' ------------------------------------------------------------------------
    Private Sub ContornoDaVertice(ByVal i As Integer, ByRef icon As Integer, ByRef iver As Integer)
        ' Maps a flat index to a contour and a vertex. Example: with contours of 4 and 3 vertices,
        ' i = 5 falls past the first contour (cum = 4), giving icon = 1 and iver = 1. A negative
        ' index or one at or beyond the total leaves both at -1.
        icon = -1
        iver = -1

        Dim cum As Integer = 0
        For j As Integer = 0 To m_v.Length - 1
            If i >= cum AndAlso i < cum + m_v(j).Length Then
                icon = j
                iver = i - cum
                Return
            Else
                cum += m_v(j).Length
            End If
        Next
    End Sub

#Region "Implementazione astratti"
    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PcNum As Integer
        Get
            Return NumeroVerticiTotali()
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Default Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As MideVan.G2dPunto
        Get
            Dim icon, iver As Integer
            ContornoDaVertice(i, icon, iver)

            ' An out-of-range index returns Zero instead of raising an error.
            If icon >= 0 Then Return Vertice(icon, iver)

            Return MideVan.G2dPunto.Zero
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As MideVan.G2dPunto,
                                        ByVal pdef As Boolean) As Boolean
        Dim icon, iver As Integer
        ContornoDaVertice(i, icon, iver)
        If icon < 0 OrElse iver < 0 Then Return False

        ' No geometric check is made. With pdef False the point lives only in m_v; with pdef True
        ' every vertex is written and reread. A valid index always returns True.
        m_v(icon)(iver) = pc.Arrotondato(2)

        If pdef Then ScriviVertici()

        Return True
    End Function

    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PmNum As Integer
        Get
            Return NumeroVerticiTotali()
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As MideVan.G2dPunto
        Get
            Dim icon, iver As Integer
            ContornoDaVertice(i, icon, iver)
            If icon < 0 OrElse iver < 0 Then Return MideVan.G2dPunto.Zero

            ' Returns the midpoint of the edge within the same contour; the last vertex wraps to
            ' that contour's first vertex, not to the next contour. Unlike PcVal, it reads m_v.
            If iver < m_v(icon).Length - 1 Then
                Return MideVan.G2d.PuntoMedio(m_v(icon)(iver), m_v(icon)(iver + 1), 0.5)
            Else
                Return MideVan.G2d.PuntoMedio(m_v(icon)(iver), m_v(icon)(0), 0.5)
            End If
        End Get
    End Property

    ''' ------------------------------------------------------------------------
    Public Overrides Function Limiti(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf,
                                     ByVal ist As MideVan.CadInsStili) As MideVan.G2dRett
        Dim ing As MideVan.G2dRett = Me.Ingombro

        Dim vs As Double = 0.5 * (ing.Base + ing.Altezza) / 8
        If vs <= 0 Then Return MideVan.G2dRett.Nullo

        Dim stq As New MideVan.CadStileQuota
        CadImpostaStileQuota(stq)

        ' p0 and p1 are taken before the transform, so the overall dimensions are given in section
        ' coordinates.
        Dim p0 As MideVan.G2dPunto = ing.PMin
        Dim p1 As MideVan.G2dPunto = ing.PMax

        ing.Trasforma(tr_rf)
        Dim lim As MideVan.G2dRett = ing

        If m_dquo Then
            Dim ts As String

            For i As Integer = 0 To m_v.Length - 1
                For j As Integer = 0 To m_v(i).Length - 2
                    Dim dist As Double = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(m_v(i)(j), m_v(i)(j + 1)))
                    ' Edges shorter than 20 get no dimension; the closing edge below uses the same
                    ' threshold.
                    If dist < 20 Then Continue For
                    ts = g_dp.UnitaMisura.TestoNumero(dist, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
                    ing = MideVan.Cad.LimitiQuota(dis, m_v(i)(j), m_v(i)(j + 1), m_v(i)(j), MideVan.Cad.TipoQuota.Allineata, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
                    lim.Includi(ing.PMin)
                    lim.Includi(ing.PMax)
                Next

                ' The loop stops at Length - 2, so the closing edge from the last vertex back to
                ' the first is handled here.
                If m_v(i).Length > 1 Then
                    Dim dist As Double = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(m_v(i)(m_v(i).Length - 1), m_v(i)(0)))
                    If dist >= 20 Then
                        ts = g_dp.UnitaMisura.TestoNumero(dist, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
                        ing = MideVan.Cad.LimitiQuota(dis, m_v(i)(m_v(i).Length - 1), m_v(i)(0), m_v(i)(m_v(i).Length - 1), MideVan.Cad.TipoQuota.Allineata, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
                        lim.Includi(ing.PMin)
                        lim.Includi(ing.PMax)
                    End If
                End If
            Next

            ' Only the two overall dimensions are measured with DisegnaSoloTesto set to False.
            ' Edge dimensions use the style as CadImpostaStileQuota left it, and the flag is then
            ' set to True.
            stq.DisegnaSoloTesto = False

            Dim dh As Double = p1.y - p0.y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ' Overall height runs along the right side at p1.x and is placed vs to the right.
            ' Overall width runs along the bottom from p0 and is placed vs below.
            ing = MideVan.Cad.LimitiQuota(dis, p1, New MideVan.G2dPunto(p1.x, p0.y), p1.Traslato(vs, 0), MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)

            dh = p1.x - p0.x
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            ing = MideVan.Cad.LimitiQuota(dis, p0, New MideVan.G2dPunto(p1.x, p0.y), p0.Traslato(0, -vs), MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SopraCentro, ts, tr_rf, stq)
            lim.Includi(ing.PMin)
            lim.Includi(ing.PMax)

            stq.DisegnaSoloTesto = True
        End If

        If m_dgc Then LimitiGetto(dis, tr_rf, ist, lim)

        ' The data offset adds vs to clear the overall dimensions; DisegnaElemento passes the same
        ' value.
        If m_ddat Then LimitiDati(dis, tr_rf, ist, lim, vs + 2 * stq.Testo.Altezza)

        Return lim
    End Function

    ''' ------------------------------------------------------------------------
    Protected Overrides Sub DisegnaElemento(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf,
                                            ByVal tr_fd As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili,
                                            ByVal opzd As MideVan.Cad.OpzDisegno)
        Dim ing As MideVan.G2dRett = Me.Ingombro

        Dim vs As Double = 0.5 * (ing.Base + ing.Altezza) / 8
        If vs <= 0 Then Return

        Dim stt As New MideVan.CadStileTratto
        CadImpostaStileTratto(stt)

        Dim str, strf As New MideVan.CadStileRetino
        CadImpostaStileRetinoSezione(str)
        CadImpostaStileRetinoForo(strf)

        Dim stq As New MideVan.CadStileQuota
        CadImpostaStileQuota(stq)

        'GETTO
        If m_dgc Then EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)

        'CONTORNI

        For i As Integer = 0 To m_v.Length - 1
            Dim cnt As New MideVan.G2dPoligono(m_v(i).Length)
            For j As Integer = 0 To m_v(i).Length - 1
                cnt.Vertice(j) = m_v(i)(j)
            Next

            ' Counterclockwise contours get the hole hatch, and all others get the section hatch.
            If cnt.Antiorario Then
                MideVan.Cad.DisegnaPoligono(dis, cnt, tr_rf, tr_fd, Color.Black, stt, strf, opzd)
            Else
                MideVan.Cad.DisegnaPoligono(dis, cnt, tr_rf, tr_fd, Color.Black, stt, str, opzd)
            End If
        Next

        Dim p0 As MideVan.G2dPunto = ing.PMin
        Dim p1 As MideVan.G2dPunto = ing.PMax


        'QUOTE
        If m_dquo Then
            Dim ts As String

            ' This is the same dimension pass as in Limiti; keep the threshold of 20, the closing
            ' edge and the placements in sync.
            For i As Integer = 0 To m_v.Length - 1
                For j As Integer = 0 To m_v(i).Length - 2
                    Dim dist As Double = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(m_v(i)(j), m_v(i)(j + 1)))
                    If dist < 20 Then Continue For
                    ts = g_dp.UnitaMisura.TestoNumero(dist, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
                    MideVan.Cad.DisegnaQuota(dis, m_v(i)(j), m_v(i)(j + 1), m_v(i)(j), ts, MideVan.Cad.TipoQuota.Allineata, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)
                Next

                If m_v(i).Length > 1 Then
                    Dim dist As Double = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(m_v(i)(m_v(i).Length - 1), m_v(i)(0)))
                    If dist >= 20 Then
                        ts = g_dp.UnitaMisura.TestoNumero(dist, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
                        MideVan.Cad.DisegnaQuota(dis, m_v(i)(m_v(i).Length - 1), m_v(i)(0), m_v(i)(m_v(i).Length - 1), ts, MideVan.Cad.TipoQuota.Allineata, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)
                    End If
                End If
            Next

            stq.DisegnaSoloTesto = False

            Dim dh As Double = p1.y - p0.y
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, p1, New MideVan.G2dPunto(p1.x, p0.y), p1.Traslato(vs, 0), ts, MideVan.Cad.TipoQuota.Verticale, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)

            dh = p1.x - p0.x
            ts = g_dp.UnitaMisura.TestoNumero(dh, MideVan.UMisConvenzioni.Tipologia.Lunghezze, MideVan.UMis.OpzTesto.Predefinito.OpzioniNumero)
            MideVan.Cad.DisegnaQuota(dis, p0, New MideVan.G2dPunto(p1.x, p0.y), p0.Traslato(0, -vs), ts, MideVan.Cad.TipoQuota.Orizzontale, MideVan.G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stq, opzd)

            stq.DisegnaSoloTesto = True
        End If

        'DATI
        If m_ddat Then EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, vs + 2 * stq.Testo.Altezza)
    End Sub

    ''' ------------------------------------------------------------------------
    Public Overrides Function Clone() As MideVan.CadElemento
        ' The clone rereads from the database, so edits made only in m_v are lost.
        Return New PrxSezPoligonale(m_db, m_psez, m_dquo, m_ddat, m_dgc)
    End Function
#End Region

End Class
