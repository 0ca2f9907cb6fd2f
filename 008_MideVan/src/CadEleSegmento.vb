' Defines two drawing elements, a straight segment between two control points and a text string
' anchored at one point, both derived from CadElementoPred and answering the same queries: bounds,
' intersections, distance, nearest point, projection, transformation, drawing and DXF export. The
' segment answers queries from its G2dSegmento, first mapping its ends through tr_rf when a
' reference transform is given. The text keeps only an anchor, so its intersection, distance and
' nearest-point queries that take a drawer first build a four-corner outline through QuadriCirc,
' using the drawer and the text style from ist, and then test that outline edge by edge. Each
' element keeps one style index, resolved in the CadInsStili passed in at measure, draw or export
' time.
Imports System.Drawing.Drawing2D

''' <summary>
''' Tipologia disegno Segmento
''' </summary>
<Serializable()> _
Friend NotInheritable Class CadEleSegmento
  Inherits CadElementoPred

  ''' <summary>
  ''' Geometry of the element; its two ends are the control points 0 and 1 exposed by PcVal and
  ''' changed by PcImposta.
  ''' </summary>
  Private m_seg As G2dSegmento
  ''' <summary>
  ''' Index of the line style, resolved through ist.StileTratto when bounding, drawing or exporting;
  ''' it starts at 0 and is read or written only through Stile for the Tratteggio kind.
  ''' </summary>
  Private m_str As Integer

  '-----------------------------------------------------------------------------
  Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal info As String)
    ' The base receives the info string; a new segment always starts with style index 0.
    MyBase.New(info)
    m_seg = New G2dSegmento(p0, p1)
    m_str = 0
  End Sub

  Friend Sub New(ByVal e As CadEleSegmento)
    MyBase.New(e)
    ' The segment is taken through its Clone, while the style index is an Integer and is copied by
    ' value.
    m_seg = e.m_seg.Clone
    m_str = e.m_str
  End Sub

#Region "Implmentazione CadElemento"
  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property Nome() As String
    Get
      Return "Segmento"
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      ' Reports bounds for either value of fog; the flag is not consulted.
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
    Get
      ' Only the Tratteggio kind maps to a field; any other kind reads as -1.
      Select Case ts
        Case CadStile.TipologiaStile.Tratteggio
          Return m_str
        Case Else
          Return -1
      End Select
    End Get
    Set(ByVal Value As Integer)
      ' Writes for any kind other than Tratteggio are ignored, so setting a text style on a
      ' segment leaves m_str unchanged.
      Select Case ts
        Case CadStile.TipologiaStile.Tratteggio
          m_str = Value
        Case Else
          Return
      End Select
    End Set
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return 2
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      ' Indices 0 and 1 are the only valid ones, matching PcNum = 2; any other, e.g. -1 or 2,
      ' raises ErrIndiceInadattoException.
      Select Case i
        Case 0
          Return m_seg.p0
        Case 1
          Return m_seg.p1
        Case Else
          Throw New ErrIndiceInadattoException(i)
      End Select
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return 1
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        Case 0
          ' The single middle point is computed on each read from the current ends with parameter
          ' 0.5, so it follows every PcImposta or Trasforma without any stored state.
          Return G2d.PuntoMedio(m_seg.p0, m_seg.p1, 0.5)
        Case Else
          Throw New ErrIndiceInadattoException(i)
      End Select
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtTraAttivo() As Boolean
    Get
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtRotAttivo() As Boolean
    Get
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides Function PcImposta(ByVal i As Integer, _
                                      ByVal pc As G2dPunto, _
                                      ByVal pdef As Boolean) As Boolean
    ' Moves one end in place and leaves the other untouched, so setting index 1 to the position of
    ' index 0 yields a zero-length segment; the result is True whenever no exception is thrown.
    Select Case i
      Case 0
        m_seg.p0 = pc
      Case 1
        m_seg.p1 = pc
      Case Else
        Throw New ErrIndiceInadattoException(i)
    End Select
    Return True
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Limiti() As G2dRett
    ' Bounds in the element's own coordinates, with neither tr_rf nor the stroke style; the
    ' overload below takes both into account.
    Return m_seg.Limiti
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, _
                                   ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    ' Delegates to Cad.LimitiSegmento with the drawer, the reference transform and the line style
    ' resolved from m_str.
    Return Cad.LimitiSegmento(dis, m_seg, tr_rf, ist.StileTratto(m_str))
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim p0i, p1i As G2dPunto
    Dim ns As Integer
    Dim pe0, pe1 As G2dPunto
    ' Stored ends are in the element's own space; mapping them through tr_rf puts them in the same
    ' frame as p0 and p1 before the test.
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    ns = G2d.IntersecaSegmenti(p0, p1, pe0, pe1, p0i, p1i)
    ' Any positive count from IntersecaSegmenti, one crossing or two points, counts as a hit.
    If ns > 0 Then
      Return True
    Else
      Return False
    End If
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim p0i, p1i As G2dPunto
    Dim ns As Integer
    Dim pe0, pe1 As G2dPunto
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    ns = G2d.IntersecaSegmenti(p0, p1, pe0, pe1, p0i, p1i)
    ' A count of 1 adds only p0i and 2 adds p0i then p1i; other counts add nothing, and the count
    ' is returned as is.
    Select Case ns
      Case 1
        ip.Aggiungi(p0i)
      Case 2
        ip.Aggiungi(p0i)
        ip.Aggiungi(p1i)
    End Select
    Return ns
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim pe0, pe1 As G2dPunto
    ' The line is tested against the transformed ends; the drawer and styles play no part for a
    ' bare segment.
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    Return lin.Interseca(pe0, pe1)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, _
                                      ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim pe0, pe1 As G2dPunto
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    Return lin.Interseca(pe0, pe1, ip)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim pe0, pe1 As G2dPunto
    ' Hands the transformed ends to the other element as a plain pair of points, so ele tests them
    ' against its own geometry in the same tr_rf frame.
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    Return ele.Interseca(pe0, pe1, dis, tr_rf, ist)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                      ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim pe0, pe1 As G2dPunto
    pe0 = tr_rf.Trasforma(m_seg.p0)
    pe1 = tr_rf.Trasforma(m_seg.p1)
    ' Same as above but collecting the points into ip; the returned count is whatever ele reports.
    Return ele.Interseca(pe0, pe1, ip, dis, tr_rf, ist)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' Overloads without a transform work on the stored coordinates directly, so both sides must
    ' already share one frame.
    Return m_seg.Interseca(lin)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, _
                                      ByVal ip As G2dInsPunti) As Integer
    Return m_seg.Interseca(lin, ip)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    ' Reverses the call so that ele tests itself against the stored segment.
    Return ele.Interseca(m_seg)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                      ByVal ip As G2dInsPunti) As Integer
    Return ele.Interseca(m_seg, ip)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, _
                                     ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
    Dim seg As G2dSegmento
    ' Trasforma changes the segment it is called on, as the Trasforma sub below relies on, so the
    ' transform is applied to the result of Clone rather than to m_seg.
    seg = m_seg.Clone
    seg.Trasforma(tr_rf)
    Return seg.Distanza(p0)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, _
                                        ByVal vf As G2dVettore, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
    Dim pes0, pes1 As G2dPunto
    Dim dp0, dp1 As Double
    pes0 = tr_rf.Trasforma(m_seg.p0)
    pes1 = tr_rf.Trasforma(m_seg.p1)
    ' Compares the two transformed ends by their DistanzaPuntoRetta2 value against the line
    ' through pf along vf; on a tie, e.g. both 4.0, dp0 < dp1 is false and the second end is
    ' returned.
    dp0 = G2d.DistanzaPuntoRetta2(pes0, pf, vf)
    dp1 = G2d.DistanzaPuntoRetta2(pes1, pf, vf)
    If dp0 < dp1 Then
      Return pes0
    Else
      Return pes1
    End If
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' Projection, its success flag and ppr all come from G2dSegmento.Proietta.
    Return m_seg.Proietta(p, ppr)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    ' Changes the stored ends permanently, unlike the queries above, which apply tr_rf only to
    ' temporary points.
    m_seg.Trasforma(tr)
  End Sub

  '-----------------------------------------------------------------------------
  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                          ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                          ByVal ist As CadInsStili, _
                                          ByVal opzd As Cad.OpzDisegno)
    ' Colour comes from the base element and the line style from m_str; the drawer receives both
    ' the reference and the drawing transform.
    Cad.DisegnaSegmento(dis, m_seg, tr_rf, tr_fd, MyBase.Colore, _
                        ist.StileTratto(m_str), opzd)

  End Sub

  '-----------------------------------------------------------------------------
  Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, _
                              ByVal opz As Cad.OpzEsportaDxf, _
                              ByVal tr_rf As G2dTrasf, _
                              ByVal ist As CadInsStili)
    ' Base export runs first, then the segment entity is written from the stored ends, with tr_rf
    ' passed along for the exporter to apply.
    MyBase.Esporta(sc, opz, tr_rf, ist)
    Cad.EsportaSegmento(sc, m_seg.p0, m_seg.p1, tr_rf, MyBase.Colore, _
                        ist.StileTratto(m_str))
  End Sub

  '-----------------------------------------------------------------------------
  Public Overrides Function Clone() As CadElemento
    ' Goes through the copy constructor, so the clone gets the base data, the style index and the
    ' segment taken through Clone.
    Return New CadEleSegmento(Me)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' The base comparison runs first; then the type, the style index and the segment must all
    ' match, with Object.Equals handling a segment that is Nothing on either side.
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If (TypeOf (obj) Is CadEleSegmento) = False Then Return False
    Dim e As CadEleSegmento
    e = obj
    If m_str <> e.m_str Then Return False
    If Object.Equals(m_seg, e.m_seg) = False Then Return False

    Return True

  End Function

#End Region

End Class

''' <summary>
''' Tipologia disegno testuale
''' </summary>
<Serializable()> _
Friend NotInheritable Class CadEleTesto
  Inherits CadElementoPred

  ''' <summary>
  ''' Anchor point: the only control point and the point moved by Trasforma.
  ''' </summary>
  Private m_p0 As G2dPunto
  Private m_txt As String
  ''' <summary>
  ''' Rotation of the text; Trasforma adds to it the angle of the transformed x direction.
  ''' </summary>
  Private m_ang As Double
  Private m_all As G2d.Allineamento
  ''' <summary>
  ''' Index of the text style, resolved through ist.StileTesto for bounds, outline, drawing and
  ''' export; written only through Stile for the Testo kind.
  ''' </summary>
  Private m_ste As Integer

  '-----------------------------------------------------------------------------
  Friend Sub New(ByVal p0 As G2dPunto, ByVal s As String, _
                 ByVal ang As Double, ByVal all As G2d.Allineamento, _
                 ByVal info As String)
    ' The base receives the info string; a new text always starts with style index 0.
    MyBase.New(info)
    m_p0 = p0
    m_txt = s
    m_all = all
    m_ang = ang
    m_ste = 0
  End Sub

  '-----------------------------------------------------------------------------
  Friend Sub New(ByVal e As CadEleTesto)
    MyBase.New(e)
    m_p0 = e.m_p0
    m_txt = e.m_txt
    m_ang = e.m_ang
    m_all = e.m_all
    m_ste = e.m_ste
  End Sub

#Region "Implementazione CadElemento"
  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property Nome() As String
    Get
      Return "Testo"
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
    Get
      ' Only the Testo kind maps to a field; other kinds read -1 and writes to them are ignored.
      Select Case ts
        Case CadStile.TipologiaStile.Testo
          Return m_ste
        Case Else
          Return -1
      End Select
    End Get
    Set(ByVal Value As Integer)
      Select Case ts
        Case CadStile.TipologiaStile.Testo
          m_ste = Value
        Case Else
          Return
      End Select
    End Set
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides Property Allineamento() As G2d.Allineamento
    Get
      Return m_all
    End Get
    Set(ByVal Value As G2d.Allineamento)
      m_all = Value
    End Set
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return 1
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        Case 0
          Return m_p0
        Case Else
          Throw New ErrIndiceInadattoException(i)
      End Select
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return 0
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      ' Throws for every index, consistent with PmNum = 0.
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtTraAttivo() As Boolean
    Get
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtRotAttivo() As Boolean
    Get
      Return True
    End Get
  End Property

  '-----------------------------------------------------------------------------
  Public Overrides Function PcImposta(ByVal i As Integer, _
                                      ByVal pc As G2dPunto, _
                                      ByVal pdef As Boolean) As Boolean
    ' Only index 0 is valid; it moves the anchor and the result is True.
    Select Case i
      Case 0
        m_p0 = pc
      Case Else
        Throw New ErrIndiceInadattoException(i)
    End Select
    Return True
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Limiti() As G2dRett
    ' Without a drawer and a style the extent of the glyphs cannot be measured, so the bounds
    ' collapse to a zero-size rectangle at the anchor.
    Return New G2dRett(m_p0, m_p0)
  End Function


  '-----------------------------------------------------------------------------
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, _
                                   ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    Dim st As CadStileTesto
    st = ist.StileTesto(m_ste)
    ' Measures the drawn extent from the drawer, string, alignment, angle, reference transform and
    ' resolved style.
    Return Cad.LimitiTesto(dis, m_p0, m_txt, m_all, m_ang, tr_rf, st)
  End Function


#Region "Interseca"
  '----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    ' Four corners filled in place by QuadriCirc; the edges 0-1, 1-2, 2-3 and 3-0 close the
    ' outline.
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    Dim p0i, p1i As G2dPunto
    ' Receivers for the intersection points of IntersecaSegmenti; only the returned counts decide
    ' the answer here.
    p0i = New G2dPunto(0, 0)
    p1i = New G2dPunto(0, 0)
    ' Stops at the first edge with any crossing, so only segments that meet the outline's edges
    ' count as a hit.
    If G2d.IntersecaSegmenti(pq(0), pq(1), p0, p1, p0i, p1i) > 0 Then Return True
    If G2d.IntersecaSegmenti(pq(1), pq(2), p0, p1, p0i, p1i) > 0 Then Return True
    If G2d.IntersecaSegmenti(pq(2), pq(3), p0, p1, p0i, p1i) > 0 Then Return True
    If G2d.IntersecaSegmenti(pq(3), pq(0), p0, p1, p0i, p1i) > 0 Then Return True
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    Dim c As Integer
    Dim p0i, p1i As G2dPunto
    c = 0
    p0i = New G2dPunto(0, 0)
    p1i = New G2dPunto(0, 0)
    ' Each edge is tested in turn and its 1 or 2 points are appended to ip while c sums them; e.g.
    ' a segment crossing edge 0-1 once and edge 2-3 once adds two points and returns 2.
    Select Case G2d.IntersecaSegmenti(pq(0), pq(1), p0, p1, p0i, p1i)
      Case 1
        ip.Aggiungi(p0i)
        c += 1
      Case 2
        ip.Aggiungi(p0i)
        ip.Aggiungi(p1i)
        c += 2
    End Select
    Select Case G2d.IntersecaSegmenti(pq(1), pq(2), p0, p1, p0i, p1i)
      Case 1
        ip.Aggiungi(p0i)
        c += 1
      Case 2
        ip.Aggiungi(p0i)
        ip.Aggiungi(p1i)
        c += 2
    End Select
    Select Case G2d.IntersecaSegmenti(pq(2), pq(3), p0, p1, p0i, p1i)
      Case 1
        ip.Aggiungi(p0i)
        c += 1
      Case 2
        ip.Aggiungi(p0i)
        ip.Aggiungi(p1i)
        c += 2
    End Select
    Select Case G2d.IntersecaSegmenti(pq(3), pq(0), p0, p1, p0i, p1i)
      Case 1
        ip.Aggiungi(p0i)
        c += 1
      Case 2
        ip.Aggiungi(p0i)
        ip.Aggiungi(p1i)
        c += 2
    End Select
    Return c
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Tests edge by edge and returns on the first edge the line reports as crossed.
    If lin.Interseca(pq(0), pq(1)) Then Return True
    If lin.Interseca(pq(1), pq(2)) Then Return True
    If lin.Interseca(pq(2), pq(3)) Then Return True
    If lin.Interseca(pq(3), pq(0)) Then Return True
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim c As Integer
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Each edge call appends its own points to ip and returns its own count; their sum is the
    ' total.
    c = lin.Interseca(pq(0), pq(1), ip)
    c += lin.Interseca(pq(1), pq(2), ip)
    c += lin.Interseca(pq(2), pq(3), ip)
    c += lin.Interseca(pq(3), pq(0), ip)
    Return c
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Asks ele to test each outline edge in the tr_rf frame, stopping at the first hit.
    If ele.Interseca(pq(0), pq(1), dis, tr_rf, ist) Then Return True
    If ele.Interseca(pq(1), pq(2), dis, tr_rf, ist) Then Return True
    If ele.Interseca(pq(2), pq(3), dis, tr_rf, ist) Then Return True
    If ele.Interseca(pq(3), pq(0), dis, tr_rf, ist) Then Return True
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim c As Integer
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Same summing as for a line: ele appends the points of each edge to ip and the four counts
    ' are added.
    c = ele.Interseca(pq(0), pq(1), ip, dis, tr_rf, ist)
    c += ele.Interseca(pq(1), pq(2), ip, dis, tr_rf, ist)
    c += ele.Interseca(pq(2), pq(3), ip, dis, tr_rf, ist)
    c += ele.Interseca(pq(3), pq(0), ip, dis, tr_rf, ist)
    Return c
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' Without a drawer and style there is no outline, so the frame-free overloads always report no
    ' intersection and add no points.
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
    Return 0
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
    Return 0
  End Function

#End Region

  '-----------------------------------------------------------------------------
  Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, _
                                     ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
    Dim d, d2 As Double
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Each DistanzaPuntoSegmento2 value goes through Math.Sqrt and the least is kept; e.g. edge
    ' values 9, 16, 25 and 4 give 3, 4, 5 and 2, so 2 is returned.
    d = G2d.DistanzaPuntoSegmento2(p0, pq(0), pq(1))
    d2 = Math.Sqrt(d)
    d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(1), pq(2)))
    d2 = Math.Min(d, d2)
    d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(2), pq(3)))
    d2 = Math.Min(d, d2)
    d = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(3), pq(0)))
    d2 = Math.Min(d, d2)
    Return d2
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, _
                                        ByVal vf As G2dVettore, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
    Dim d2 As Double
    Dim pt As G2dPunto
    Dim pq(3) As G2dPunto
    QuadriCirc(dis, tr_rf, ist, pq)
    ' Starts from corner 0 and replaces it only when a later corner has a strictly smaller value
    ' against the line through pf along vf, so ties keep the lower index.
    pt = pq(0)
    d2 = G2d.DistanzaPuntoRetta2(pt, pf, vf)
    Dim i As Integer
    Dim d As Double
    For i = 1 To 3
      d = G2d.DistanzaPuntoRetta2(pq(i), pf, vf)
      If d < d2 Then
        d2 = d
        pt = pq(i)
      End If
    Next
    Return pt
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' There is no curve to project onto: ppr is set from the anchor and the result is always
    ' False.
    ppr = m_p0.Clone
    Return False
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    Dim vf As G2dVettore

    ' The anchor is mapped as a point, so translation, rotation and scale of tr all move it.
    m_p0 = tr.Trasforma(m_p0)

    ' A unit x vector sent through tr carries its rotation; only the angle of the result is added
    ' to m_ang, so a transform that turns (1,0) into (0,1) adds a quarter turn.
    vf = New G2dVettore(1, 0)
    vf = tr.Trasforma(vf)
    m_ang = m_ang + vf.Angolo
  End Sub

  '-----------------------------------------------------------------------------
  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                          ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                          ByVal ist As CadInsStili, _
                                          ByVal opzd As Cad.OpzDisegno)

    ' Draws from anchor, string, angle and alignment, with the base colour and the text style
    ' resolved from m_ste.
    Cad.DisegnaTesto(dis, m_p0, m_txt, m_ang, m_all, tr_rf, tr_fd, _
                     MyBase.Colore, ist.StileTesto(m_ste), opzd)

  End Sub

  '-----------------------------------------------------------------------------
  Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, _
                              ByVal opz As Cad.OpzEsportaDxf, _
                              ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    ' Base export runs first, then the text entity from the stored anchor and angle, with tr_rf
    ' passed along for the exporter to apply.
    MyBase.Esporta(sc, opz, tr_rf, ist)
    Cad.EsportaTesto(sc, m_p0, m_txt, m_ang, m_all, tr_rf, _
                         MyBase.Colore, ist.StileTesto(m_ste))
  End Sub

  '-----------------------------------------------------------------------------
  Private Sub QuadriCirc(ByVal dis As WGdiDisegnatore, _
                         ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, _
                         ByVal pq As G2dPunto())
    ' The style is resolved on every call, so changing m_ste or the contents of ist changes the
    ' outline used by all the queries that rely on it.
    Dim st As CadStileTesto
    st = ist.StileTesto(m_ste)
    ' pq is an array reference, so the four corners written by CalcEleTestoQuadriCirc are seen by
    ' the caller.
    Cad.CalcEleTestoQuadriCirc(dis, m_p0, m_txt, m_all, m_ang, tr_rf, st, pq)
  End Sub

  '-----------------------------------------------------------------------------
  Public Overrides Function Clone() As CadElemento
    Return New CadEleTesto(Me)
  End Function

  '-----------------------------------------------------------------------------
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If (TypeOf (obj) Is CadEleTesto) = False Then Return False
    Dim e As CadEleTesto
    e = obj
    ' Text, anchor, angle, alignment and style index must all match; the angle is compared with
    ' <>, so any difference, however small, makes the elements unequal.
    If m_txt <> e.m_txt Then Return False
    If m_p0.Equals(e.m_p0) = False Then Return False
    If m_ang <> e.m_ang Then Return False
    If m_all.Equals(e.m_all) = False Then Return False
    If m_ste <> e.m_ste Then Return False
    Return True
  End Function

#End Region

End Class
