' A CAD element built from an anchor point m_p, a vector m_v, the flag m_ac, an alignment and a
' label that is either computed from the vector's modulus or fixed text. Hit tests, distance and
' nearest-point queries rebuild two shapes on each call: a four-corner frame around the label from
' QuadriCircTesto, and a shaft segment from SegmentoAsta. Each query checks the frame's four edges
' in order 0-1, 1-2, 2-3, 3-0, then the shaft. Both shapes depend on the drawer, the transform and
' the style set, so the overloads that lack them return False or 0.
Option Strict On
Option Explicit On

<Serializable()>
Friend NotInheritable Class CadEleVettore
    Inherits CadElementoPred

    ''' <summary>
    ''' Anchor point; it is the only control point exposed through PcVal and PcImposta.
    ''' </summary>
    Private m_p As G2dPunto
    ''' <summary>
    ''' Vector whose modulus gives the automatic label; Trasforma maps it together with m_p.
    ''' </summary>
    Private m_v As G2dVettore

    ''' <summary>
    ''' Flag passed unchanged to every Cad drawing, extents and geometry helper.
    ''' </summary>
    Private m_ac As Boolean
    ''' <summary>
    ''' Alignment passed to the label-frame, extents and drawing helpers; it is readable and
    ''' settable through Allineamento.
    ''' </summary>
    Private m_all As G2d.Allineamento

    ''' <summary>
    ''' When True the label is recomputed from m_v on each call and m_ts is not used.
    ''' </summary>
    Private m_ta As Boolean
    ''' <summary>
    ''' Fixed label text, used only when m_ta is False.
    ''' </summary>
    Private m_ts As String

    ''' <summary>
    ''' Index into the style set, resolved through ist.StileVettore at each use; both constructors
    ''' start it at 0.
    ''' </summary>
    Private m_stv As Integer

    ' ****************************************************************
    ' ***************************   privato   ************************
    ' ****************************************************************

    Friend Sub New(p As G2dPunto, v As G2dVettore, daco As Boolean, all As G2d.Allineamento, info As String)
        ' This constructor sets m_ta and leaves m_ts empty, so the label always follows the
        ' current length of m_v.
        MyBase.new(info)
        m_p = p
        m_v = v
        m_all = all

        m_ac = daco

        m_ta = True
        m_ts = String.Empty

        m_stv = 0
    End Sub

    ''' <summary>
    ''' This constructor clears m_ta, so tes is shown as given even if m_v changes later.
    ''' </summary>
    Friend Sub New(p As G2dPunto, v As G2dVettore, daco As Boolean, tes As String, all As G2d.Allineamento, info As String)
        MyBase.new(info)
        m_p = p
        m_v = v
        m_all = all

        m_ac = daco

        m_ta = False
        m_ts = tes

        m_stv = 0
    End Sub

    ''' <summary>
    ''' Copies every field of e, including the style index and label mode, so that Clone and Equals
    ''' agree.
    ''' </summary>
    Friend Sub New(e As CadEleVettore)
        MyBase.new(e)

        m_p = e.m_p
        m_v = e.m_v

        m_ac = e.m_ac
        m_all = e.m_all

        m_ta = e.m_ta
        m_ts = e.m_ts

        m_stv = e.m_stv
    End Sub

    ' ****************************************************************
    ' ****************************   PUBBLICO   **********************
    ' ****************************************************************

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Vettore"
        End Get
    End Property

    ''' <summary>
    ''' The element reports extents whatever fog is.
    ''' </summary>
    Default Public Overrides ReadOnly Property HaLimiti(fog As Boolean) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only the Vettore style kind is stored. Reading any other kind gives -1, and writing one is
    ''' ignored.
    ''' </summary>
    Friend Overrides Property Stile(ts As CadStile.TipologiaStile) As Integer
        Get
            Select Case ts
                Case CadStile.TipologiaStile.Vettore
                    Return m_stv
                Case Else
                    Return -1
            End Select
        End Get
        Set(Value As Integer)
            Select Case ts
                Case CadStile.TipologiaStile.Vettore
                    m_stv = Value
            End Select
        End Set
    End Property

    Public Overrides Property Allineamento As G2d.Allineamento
        Get
            Return m_all
        End Get
        Set(value As G2d.Allineamento)
            m_all = value
        End Set
    End Property

    Public Overrides ReadOnly Property PcNum As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Index 0 is the only valid index, matching PcNum = 1. Any other index throws.
    ''' </summary>
    Public Overrides ReadOnly Property PcVal(i As Integer) As G2dPunto
        Get
            Select Case i
                Case 0
                    Return m_p
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' There are no other points, so PmVal throws for every index.
    ''' </summary>
    Public Overrides ReadOnly Property PmNum As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property PmVal(i As Integer) As G2dPunto
        Get
            Throw New ErrIndiceInadattoException(i)
        End Get
    End Property

    Public Overrides ReadOnly Property PtTraAttivo As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property PtRotAttivo As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only index 0 is accepted. It moves the anchor and always reports success.
    ''' </summary>
    Public Overrides Function PcImposta(i As Integer, pc As G2dPunto, pdef As Boolean) As Boolean
        Select Case i
            Case 0
                m_p = pc
            Case Else
                Throw New ErrIndiceInadattoException(i)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Returns a zero-size rectangle at the anchor, because the label and shaft size need a drawer
    ''' and styles. The overload below gives the full extents.
    ''' </summary>
    Public Overrides Function Limiti() As G2dRett
        Return New G2dRett(m_p, m_p)
    End Function

    ''' <summary>
    ''' Resolves the label and style here, so the extents follow the same text that DisegnaElemento
    ''' draws.
    ''' </summary>
    Public Overrides Function Limiti(dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As G2dRett
        Dim tes = TestoVettore(ist)
        Dim stv = ist.StileVettore(m_stv)
        Return Cad.LimitiVettore(dis, m_p, m_v, m_ac, m_all, tes, tr_rf, stv)
    End Function

    ''' <summary>
    ''' Returns on the first hit, testing the frame edges before the shaft. A segment that touches
    ''' only the shaft costs all five tests.
    ''' </summary>
    Public Overrides Function Interseca(p0 As G2dPunto, p1 As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Boolean
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        Dim pi0, pi1 As G2dPunto
        pi0 = New G2dPunto(0, 0)
        pi1 = New G2dPunto(0, 0)

        ' A result above 0 counts as a hit. pi0 and pi1 are only scratch space here.
        If G2d.IntersecaSegmenti(qcir(0), qcir(1), p0, p1, pi0, pi1) > 0 Then Return True
        If G2d.IntersecaSegmenti(qcir(1), qcir(2), p0, p1, pi0, pi1) > 0 Then Return True
        If G2d.IntersecaSegmenti(qcir(2), qcir(3), p0, p1, pi0, pi1) > 0 Then Return True
        If G2d.IntersecaSegmenti(qcir(3), qcir(0), p0, p1, pi0, pi1) > 0 Then Return True

        ' The shaft segment is passed through tr_rf.Trasforma before the test; every overload that
        ' uses SegmentoAsta repeats this same sequence.
        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        If segas.Interseca(p0, p1) Then Return True

        Return False

    End Function

    Public Overrides Function Interseca(p0 As G2dPunto, p1 As G2dPunto, ip As G2dInsPunti, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Integer
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        Dim nrq As Integer = 0
        Dim pi0, pi1 As G2dPunto
        pi0 = New G2dPunto(0, 0)
        pi1 = New G2dPunto(0, 0)
        ' A result of 1 adds pi0, and a result of 2 adds pi0 and pi1. For example, one crossing on
        ' edge 0-1 plus two points reported by the shaft gives nrq = 3. The points are appended to
        ' ip in edge order, then the shaft's.
        Select Case G2d.IntersecaSegmenti(qcir(0), qcir(1), p0, p1, pi0, pi1)
            Case 1
                ip.Aggiungi(pi0)
                nrq += 1
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
                nrq += 2
        End Select
        Select Case G2d.IntersecaSegmenti(qcir(1), qcir(2), p0, p1, pi0, pi1)
            Case 1
                ip.Aggiungi(pi0)
                nrq += 1
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
                nrq += 2
        End Select
        Select Case G2d.IntersecaSegmenti(qcir(2), qcir(3), p0, p1, pi0, pi1)
            Case 1
                ip.Aggiungi(pi0)
                nrq += 1
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
                nrq += 2
        End Select
        Select Case G2d.IntersecaSegmenti(qcir(3), qcir(0), p0, p1, pi0, pi1)
            Case 1
                ip.Aggiungi(pi0)
                nrq += 1
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
                nrq += 2
        End Select

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        nrq += segas.Interseca(p0, p1, ip)

        ' The count matches the number of points appended to ip by this call, provided
        ' segas.Interseca returns the number it adds.
        Return nrq
    End Function

    ''' <summary>
    ''' Same five tests as the point-pair overload, but delegated to lin, stopping at the first hit.
    ''' </summary>
    Public Overrides Function Interseca(lin As IG2dLinea, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Boolean
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        If lin.Interseca(qcir(0), qcir(1)) Then Return True
        If lin.Interseca(qcir(1), qcir(2)) Then Return True
        If lin.Interseca(qcir(2), qcir(3)) Then Return True
        If lin.Interseca(qcir(3), qcir(0)) Then Return True

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        If lin.Interseca(segas) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Sums lin's intersection counts over the four frame edges and the shaft, letting lin append
    ''' the points to ip.
    ''' </summary>
    Public Overrides Function Interseca(lin As IG2dLinea, ip As G2dInsPunti, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Integer
        Dim ns As Integer
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        ns = lin.Interseca(qcir(0), qcir(1), ip)
        ns += lin.Interseca(qcir(1), qcir(2), ip)
        ns += lin.Interseca(qcir(2), qcir(3), ip)
        ns += lin.Interseca(qcir(3), qcir(0), ip)

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        ns += lin.Interseca(segas, ip)

        Return ns
    End Function

    ''' <summary>
    ''' Each frame edge and the shaft are passed to ele as segments, so ele decides the geometry
    ''' using the same drawer, transform and styles.
    ''' </summary>
    Public Overrides Function Interseca(ele As CadElemento, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Boolean
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        If ele.Interseca(qcir(0), qcir(1), dis, tr_rf, ist) Then Return True
        If ele.Interseca(qcir(1), qcir(2), dis, tr_rf, ist) Then Return True
        If ele.Interseca(qcir(2), qcir(3), dis, tr_rf, ist) Then Return True
        If ele.Interseca(qcir(3), qcir(0), dis, tr_rf, ist) Then Return True

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        If ele.Interseca(segas, dis, tr_rf, ist) Then Return True

        Return False
    End Function

    Public Overrides Function Interseca(ele As CadElemento, ip As G2dInsPunti, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Integer
        Dim ns As Integer
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        ns = ele.Interseca(qcir(0), qcir(1), ip, dis, tr_rf, ist)
        ns += ele.Interseca(qcir(1), qcir(2), ip, dis, tr_rf, ist)
        ns += ele.Interseca(qcir(2), qcir(3), ip, dis, tr_rf, ist)
        ns += ele.Interseca(qcir(3), qcir(0), ip, dis, tr_rf, ist)

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        ns += ele.Interseca(segas, ip, dis, tr_rf, ist)

        Return ns
    End Function

    ''' <summary>
    ''' Without a drawer the label frame cannot be built, so these four overloads never report an
    ''' intersection.
    ''' </summary>
    Public Overrides Function Interseca(lin As IG2dLinea) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(lin As IG2dLinea, ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ele As CadElemento) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ele As CadElemento, ip As G2dInsPunti) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Gives the minimum distance from p0 to the four frame edges and the shaft. The edge helper's
    ''' results go through Sqrt before Math.Min, so they combine with segas.Distanza's value.
    ''' </summary>
    Public Overrides Function Distanza(p0 As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Double
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        Dim d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qcir(0), qcir(1)))

        Dim dx As Double = d
        d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qcir(1), qcir(2)))
        dx = Math.Min(d, dx)
        d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qcir(2), qcir(3)))
        dx = Math.Min(d, dx)
        d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qcir(3), qcir(0)))
        dx = Math.Min(d, dx)

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        d = segas.Distanza(p0)
        dx = Math.Min(d, dx)

        Return dx
    End Function

    ''' <summary>
    ''' Picks, among the four frame corners and the two shaft endpoints, the point closest to the
    ''' line through pf with direction vf. Only these six points are candidates, not points along
    ''' the edges.
    ''' </summary>
    Public Overrides Function PuntoVicino(pf As G2dPunto, vf As G2dVettore, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As G2dPunto
        Dim qcir(3) As G2dPunto
        QuadriCircTesto(dis, tr_rf, ist, qcir)

        Dim pv = qcir(0)
        Dim d = G2d.DistanzaPuntoRetta2(pv, pf, vf)
        ' A strict < keeps the earlier candidate on ties, so corner 0 wins if all distances are
        ' equal.
        For i = 1 To 3
            Dim dx As Double = G2d.DistanzaPuntoRetta2(qcir(i), pf, vf)
            If dx < d Then
                d = dx
                pv = qcir(i)
            End If
        Next

        Dim segas = SegmentoAsta(tr_rf, ist, True)
        segas.Trasforma(tr_rf)
        Dim dx1 As Double = G2d.DistanzaPuntoRetta2(segas.p0, pf, vf)
        If dx1 < d Then
            d = dx1
            pv = segas.p0
        End If
        dx1 = G2d.DistanzaPuntoRetta2(segas.p1, pf, vf)
        If dx1 < d Then
            d = dx1
            pv = segas.p1
        End If

        Return pv
    End Function

    ''' <summary>
    ''' Returns a clone of the anchor as the projection but always reports False.
    ''' </summary>
    Public Overrides Function Proietta(p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        ppr = m_p.Clone()
        Return False
    End Function

    ''' <summary>
    ''' Maps only m_p and m_v. The frame and shaft are rebuilt from them on every query, so no other
    ''' state needs updating.
    ''' </summary>
    Public Overrides Sub Trasforma(tr As G2dTrasf)
        m_p = tr.Trasforma(m_p)
        m_v = tr.Trasforma(m_v)
    End Sub

    ''' <summary>
    ''' Resolves the label and style at draw time, so changes to m_ta, m_ts or the style set show on
    ''' the next draw.
    ''' </summary>
    Protected Overrides Sub DisegnaElemento(dis As WGdiDisegnatore, tr_rd As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
        Dim tes = TestoVettore(ist)
        Dim stv = ist.StileVettore(m_stv)
        Cad.DisegnaVettore(dis, m_p, m_v, m_ac, tes, m_all, tr_rd, tr_fd, Colore, stv, opzd)
    End Sub

    ''' <summary>
    ''' The intero flag is passed through to Cad; every caller in this class passes True.
    ''' </summary>
    Private Function SegmentoAsta(tr_rf As G2dTrasf, ist As CadInsStili, intero As Boolean) As G2dSegmento
        Dim stv = ist.StileVettore(m_stv)
        Return Cad.CalcEleVettoreSegmentoAsta(m_p, m_v, m_ac, tr_rf, stv, intero)
    End Function

    ''' <summary>
    ''' With m_ta set, the text is computed from the modulus of m_v through the current style.
    ''' Otherwise the fixed m_ts is returned, even if it is empty.
    ''' </summary>
    Private Function TestoVettore(ist As CadInsStili) As String
        If m_ta Then
            Dim stv = ist.StileVettore(m_stv)
            Return Cad.CalcEleVettoreStringa(m_v.Modulo, stv)
        End If
        Return m_ts
    End Function

    ''' <summary>
    ''' Fills pq, which callers size as four elements, with the label frame corners, which callers
    ''' then treat as a closed outline.
    ''' </summary>
    Private Sub QuadriCircTesto(dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili, pq As G2dPunto())
        Dim tes = TestoVettore(ist)
        Dim stv = ist.StileVettore(m_stv)
        Cad.CalcEleVettoreQuadriCircTesto(dis, m_p, m_v, m_ac, m_all, tes, tr_rf, stv, pq)
    End Sub

    ''' <summary>
    ''' Built on the copy constructor, so every field, including the style index, carries over.
    ''' </summary>
    Public Overrides Function Clone() As CadElemento
        Return New CadEleVettore(Me)
    End Function

    ''' <summary>
    ''' Checks the base fields first, then compares every field of this class, so two elements
    ''' differing only in label mode or style index are not equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is CadEleVettore Then Return False

        Dim ele = CType(obj, CadEleVettore)

        If Not m_p.Equals(ele.m_p) Then Return False
        If Not m_v.Equals(ele.m_v) Then Return False
        If m_ac <> ele.m_ac Then Return False
        If Not m_all.Equals(ele.m_all) Then Return False
        If m_ta <> ele.m_ta Then Return False
        If m_ts <> ele.m_ts Then Return False
        If m_stv <> ele.m_stv Then Return False

        Return True
    End Function

End Class
