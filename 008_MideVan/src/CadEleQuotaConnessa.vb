' Models a connected (multiple) dimension: an origin point, a dimension-line point and an array of
' reference points, with the value's alignment, angle, either automatic or fixed text, and a style
' index. The text's enclosing quadrilateral, the dimension line and the text itself all come from
' routines in Cad that are fed the same fields. Each drawer-aware Interseca, Distanza and
' PuntoVicino overload walks the same pieces in the same order: the four text-box edges, the pt–pl
' segment, and then, unless the style draws only text, the dimension line and one leader from each
' reference point to its foot on that line. Overloads without a drawer look only at the pt–pl
' segment.
#If CAD Then
''' <summary>
''' Classe che rappresenta le quote multiple.
''' </summary>
''' <remarks>Rappresenta una quota con punto origine pt, punto linea pl e una serie di punti di riferimento pq.</remarks>
<Serializable()> _
Friend NotInheritable Class CadEleQuotaConnessa
  Inherits CadElementoPred

  '---------------------------------------------------------------------------
  Private m_pt As G2dPunto  ' punto origine quota
  Private m_pl As G2dPunto  ' punto linea quota
  ''' <summary>
  ''' The array is never checked for Nothing, and every method reads its Length. An empty array
  ''' leaves only pt and pl as control points.
  ''' </summary>
  Private m_pq() As G2dPunto ' punti di riferimento
  Private m_all As G2d.Allineamento ' allineamento del valore quotato
  Private m_ang As Double ' angolo
  ''' <summary>
  ''' Decides what TestoQuota returns: text computed from m_pq and the style when True, m_ts as
  ''' stored when False.
  ''' </summary>
  Private m_ta As Boolean ' true = automatico
  Private m_ts As String ' testo o suffisso
  ''' <summary>
  ''' Index into the style set given by CadInsStili.StileQuotaConnessa. It is read and written
  ''' through Stile only for the QuotaConnessa typology.
  ''' </summary>
  Private m_sqc As Integer ' indice stile
  '-

  '---------------------------------------------------------------------------
  Friend Sub New(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                 ByVal all As G2d.Allineamento, ByVal ang As Double, _
                 ByVal info As String)
    ' Automatic-text form: m_ta is True, m_ts is empty and the style index starts at 0.
    MyBase.New(CType(info, Object))
    m_pt = pt
    m_pl = pl
    ' The caller's array reference is kept, not copied, so PcImposta and Trasforma replace
    ' elements in the caller's array as well.
    m_pq = pq
    m_all = all
    m_ang = ang
    m_ta = True
    m_ts = String.Empty
    m_sqc = 0
  End Sub
  '-

  '---------------------------------------------------------------------------
  Friend Sub New(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                 ByVal tes As String, _
                 ByVal all As G2d.Allineamento, ByVal ang As Double, _
                 ByVal info As String)
    ' Fixed-text form: tes is shown as given, and the reference points are not used to build the
    ' text.
    MyBase.New(CType(info, Object))
    m_pt = pt
    m_pl = pl
    m_pq = pq
    m_all = all
    m_ang = ang
    m_ta = False
    m_ts = tes
    m_sqc = 0
  End Sub
  '-

  '---------------------------------------------------------------------------
  Friend Sub New(ByVal e As CadEleQuotaConnessa)
    MyBase.New(CType(e, CadElementoPred))
    m_pt = e.m_pt
    m_pl = e.m_pl
    ' Array.Clone gives a new array with the same element values, so PcImposta and Trasforma on
    ' the copy do not replace the original's elements.
    m_pq = CType(e.m_pq.Clone, G2dPunto())
    m_all = e.m_all
    m_ang = e.m_ang
    m_ta = e.m_ta
    m_ts = e.m_ts
    m_sqc = e.m_sqc
  End Sub
  '-

  '-----------------------------------------------------------------------------
  Public Overrides ReadOnly Property Nome() As String
    Get
      Return "QuotaConnessa"
    End Get
  End Property
  '-

  '-----------------------------------------------------------------------------
  Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      ' The element always reports limits, whatever fog is.
      Return True
    End Get
  End Property
  '-

#Region "Eredita da CadElementoPred"

  '-----------------------------------------------------------------------------
  Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
    Get
      ' Only the QuotaConnessa typology maps to m_sqc. Any other typology reads as -1, and the
      ' setter ignores it.
      Select Case ts
        Case CadStile.TipologiaStile.QuotaConnessa
          Return m_sqc
      End Select
      Return -1
    End Get
    Set(ByVal Value As Integer)
      Select Case ts
        Case CadStile.TipologiaStile.QuotaConnessa
          m_sqc = Value
      End Select
    End Set
  End Property
  '-

  '----------------------------------------------------------------------------
  Public Overrides Property Allineamento() As G2d.Allineamento
    Get
      Return m_all
    End Get
    Set(ByVal Value As G2d.Allineamento)
      m_all = Value
    End Set
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcNum() As Integer ' numero punti di controllo: pt e pl + pq
    Get
      ' For example, three reference points give 5 control points, indices 0 to 4.
      Return 2 + m_pq.Length
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto ' punto di controllo
    Get
      ' Index mapping shared with PcImposta: 0 is pt, 1 is pl, and 2 and up is m_pq(i-2). With
      ' three reference points, i = 4 returns m_pq(2) and i = 5 throws.
      If (i = 0) Then
        Return m_pt
      ElseIf (i = 1) Then
        Return m_pl
      ElseIf (i < 2 + m_pq.Length) Then
        Return m_pq(i - 2)
      End If
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmNum() As Integer ' numero punti di controllo medi: 0
    Get
      ' There are no mid control points, so PmVal throws for every index.
      Return 0
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto ' punto di controllo medio: non attivi
    Get
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtTraAttivo() As Boolean
    Get
      Return True
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides ReadOnly Property PtRotAttivo() As Boolean
    Get
      Return True
    End Get
  End Property
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    ' Uses the same index mapping as PcVal. pdef is not used, and the result is True unless the
    ' index throws.
    If (i = 0) Then
      m_pt = pc
    ElseIf (i = 1) Then
      m_pl = pc
    ElseIf (i < 2 + m_pq.Length) Then
      m_pq(i - 2) = pc
    Else
      Throw New ErrIndiceInadattoException(i)
    End If
    Return True ' ok
  End Function
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function Limiti() As G2dRett
    ' Starts from the box of pt and pl in model coordinates, made positive. The dimension line's
    ' ends and all reference points are added only when LineaQuota succeeds; otherwise the box
    ' covers pt and pl alone. The text is not included; the overload below covers it.
    Dim ptac As G2dPunto, pl As G2dPunto
    Dim r As New G2dRett(m_pt, m_pl)
    r.Positivo = True
    If LineaQuota(ptac, pl) Then
      r.Includi(ptac)
      r.Includi(pl)
      Dim n As Integer
      For n = 0 To m_pq.Length - 1
        r.Includi(m_pq(n))
      Next
    End If
    Return r
  End Function
  '-

  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    ' Delegates to Cad with the transform and resolved style, so the result covers the drawn text
    ' as well.
    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    Dim t As String = TestoQuota(sqc)
    Return Cad.LimitiQuotaConnessa(dis, m_pt, m_pl, m_pq, m_all, m_ang, t, tr_rf, sqc)
  End Function

  '---------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    ' q receives the text box corners already in transformed coordinates, because they are used as
    ' is while the element's own points go through tr_rf.Trasforma.
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    ' Only whether the count is greater than 0 matters here, so the points written to ipr0 and
    ' ipr1 are discarded.
    Dim ipr0 = New G2dPunto(0, 0), ipr1 = New G2dPunto(0, 0) ' intersezione reale
    If G2d.IntersecaSegmenti(q(0), q(1), p0, p1, ipr0, ipr1) > 0 Then Return True
    If G2d.IntersecaSegmenti(q(1), q(2), p0, p1, ipr0, ipr1) > 0 Then Return True
    If G2d.IntersecaSegmenti(q(2), q(3), p0, p1, ipr0, ipr1) > 0 Then Return True
    If G2d.IntersecaSegmenti(q(3), q(0), p0, p1, ipr0, ipr1) > 0 Then Return True

    ' The pt–pl segment is tested whatever the style.
    If G2d.IntersecaSegmenti(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl), p0, p1, ipr0, ipr1) > 0 Then Return True

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)

    ' With a text-only style, the dimension line and the leaders are not drawn, so they are not
    ' hit-tested.
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        If G2d.IntersecaSegmenti(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1), p0, p1, ipr0, ipr1) > 0 Then Return True

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          ' pb is the foot of the perpendicular from the reference point onto the line through
          ' ptac0 and ptac1. It is computed in model coordinates and transformed afterwards, like
          ' every piece tested.
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          If G2d.IntersecaSegmenti(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb), p0, p1, ipr0, ipr1) > 0 Then Return True
        Next
      End If
    End If

    Return False
  End Function
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    ' nr counts the points appended to ip. IntersecaSegmenti returns 0, 1 or 2, and for 2 both
    ' ipr0 and ipr1 are appended, so each piece adds 0 to 2.
    Dim nr As Integer = 0
    Dim ipr0 = New G2dPunto(0, 0), ipr1 = New G2dPunto(0, 0) ' intersezione reale
    Select Case G2d.IntersecaSegmenti(q(0), q(1), p0, p1, ipr0, ipr1)
      Case 1
        ip.Aggiungi(ipr0)
        nr = nr + 1
      Case 2
        ip.Aggiungi(ipr0)
        ip.Aggiungi(ipr1)
        nr = nr + 2
    End Select
    Select Case G2d.IntersecaSegmenti(q(1), q(2), p0, p1, ipr0, ipr1)
      Case 1
        ip.Aggiungi(ipr0)
        nr = nr + 1
      Case 2
        ip.Aggiungi(ipr0)
        ip.Aggiungi(ipr1)
        nr = nr + 2
    End Select
    Select Case G2d.IntersecaSegmenti(q(2), q(3), p0, p1, ipr0, ipr1)
      Case 1
        ip.Aggiungi(ipr0)
        nr = nr + 1
      Case 2
        ip.Aggiungi(ipr0)
        ip.Aggiungi(ipr1)
        nr = nr + 2
    End Select
    Select Case G2d.IntersecaSegmenti(q(3), q(0), p0, p1, ipr0, ipr1)
      Case 1
        ip.Aggiungi(ipr0)
        nr = nr + 1
      Case 2
        ip.Aggiungi(ipr0)
        ip.Aggiungi(ipr1)
        nr = nr + 2
    End Select

    Select Case G2d.IntersecaSegmenti(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl), p0, p1, ipr0, ipr1)
      Case 1
        ip.Aggiungi(ipr0)
        nr = nr + 1
      Case 2
        ip.Aggiungi(ipr0)
        ip.Aggiungi(ipr1)
        nr = nr + 2
    End Select

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)

    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        ' Same 1-or-2 handling as above, written on one line for the 2 case.
        Select Case G2d.IntersecaSegmenti(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1), p0, p1, ipr0, ipr1)
          Case 1
            ip.Aggiungi(ipr0)
            nr = nr + 1
          Case 2 : ip.Aggiungi(ipr0) : ip.Aggiungi(ipr1) : nr = nr + 2
        End Select

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          Select Case G2d.IntersecaSegmenti(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb), p0, p1, ipr0, ipr1)
            Case 1
              ip.Aggiungi(ipr0)
              nr = nr + 1
            Case 2
              ip.Aggiungi(ipr0)
              ip.Aggiungi(ipr1)
              nr = nr + 2

          End Select
        Next
      End If
    End If

    Return nr
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    ' Same pieces and order as the segment overload, with each edge handed to the line's own
    ' Interseca test.
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    If lin.Interseca(q(0), q(1)) Then Return True
    If lin.Interseca(q(1), q(2)) Then Return True
    If lin.Interseca(q(2), q(3)) Then Return True
    If lin.Interseca(q(3), q(0)) Then Return True

    If lin.Interseca(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl)) Then Return True

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        If lin.Interseca(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1)) Then Return True

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          If lin.Interseca(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb)) Then Return True
        Next
      End If
    End If

    Return False
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    Dim nr As Integer

    ' Each call appends its points to ip and returns how many it added, so nr is the total added
    ' by this element.
    nr = lin.Interseca(q(0), q(1), ip)
    nr += lin.Interseca(q(1), q(2), ip)
    nr += lin.Interseca(q(2), q(3), ip)
    nr += lin.Interseca(q(3), q(0), ip)

    nr += lin.Interseca(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl), ip)

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        nr += lin.Interseca(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1), ip)

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          nr += lin.Interseca(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb), ip)
        Next
      End If
    End If

    Return nr
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    ' Each piece is passed as a segment to the other element's Interseca, with the same drawer,
    ' transform and styles, so that element applies its own geometry to it.
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    If ele.Interseca(q(0), q(1), dis, tr_rf, ist) Then Return True
    If ele.Interseca(q(1), q(2), dis, tr_rf, ist) Then Return True
    If ele.Interseca(q(2), q(3), dis, tr_rf, ist) Then Return True
    If ele.Interseca(q(3), q(0), dis, tr_rf, ist) Then Return True

    If ele.Interseca(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl), dis, tr_rf, ist) Then Return True

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        If ele.Interseca(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1), dis, tr_rf, ist) Then Return True

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          If ele.Interseca(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb), dis, tr_rf, ist) Then Return True
        Next
      End If
    End If

    Return False
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    Dim nr As Integer

    ' Sums the other element's counts for each piece. Points go straight into ip through those
    ' calls.
    nr = ele.Interseca(q(0), q(1), ip, dis, tr_rf, ist)
    nr += ele.Interseca(q(1), q(2), ip, dis, tr_rf, ist)
    nr += ele.Interseca(q(2), q(3), ip, dis, tr_rf, ist)
    nr += ele.Interseca(q(3), q(0), ip, dis, tr_rf, ist)

    nr += ele.Interseca(tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl), ip, dis, tr_rf, ist)

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        nr += ele.Interseca(tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1), ip, dis, tr_rf, ist)

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          nr += ele.Interseca(tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb), ip, dis, tr_rf, ist)
        Next
      End If
    End If

    Return nr
  End Function
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' Without a drawer there is no text box or transform, so only the untransformed pt–pl segment
    ' is tested; the dimension line and leaders are ignored.
    Dim seg As New G2dSegmento(m_pt, m_pl)
    If seg.Interseca(lin) Then Return True

    Return False
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
    ' Same single segment as above; the count and the points come from G2dSegmento.
    Dim seg As New G2dSegmento(m_pt, m_pl)
    Return seg.Interseca(lin, ip)
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    ' The pt–pl segment is given to the other element to test.
    Dim seg As New G2dSegmento(m_pt, m_pl)
    If ele.Interseca(seg) Then Return True

    Return False
  End Function
  '-

  '-----------------------------------------------------------------------------
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
    Dim seg As New G2dSegmento(m_pt, m_pl)
    Return ele.Interseca(seg, ip)
  End Function
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) _
    As Double

    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    ' DistanzaPuntoSegmento2 is square-rooted each time, so r holds the true minimum distance. p0
    ' must be in the same transformed coordinates as q. For example, pieces at 3 and 5 give 3.
    Dim w As Double = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, q(0), q(1)))
    Dim r As Double = w
    w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, q(1), q(2)))
    r = Math.Min(w, r)
    w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, q(2), q(3)))
    r = Math.Min(w, r)
    w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, q(3), q(0)))
    r = Math.Min(w, r)

    w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, tr_rf.Trasforma(m_pt), tr_rf.Trasforma(m_pl)))
    r = Math.Min(w, r)

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    ' The text-only rule matches the Interseca overloads, so a point near a hidden leader does not
    ' pull the distance down.
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, tr_rf.Trasforma(ptac0), tr_rf.Trasforma(ptac1)))
        r = Math.Min(w, r)

        Dim n As Integer, pb As G2dPunto
        For n = 0 To m_pq.Length - 1
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(n), pb)
          w = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, tr_rf.Trasforma(m_pq(n)), tr_rf.Trasforma(pb)))
          r = Math.Min(w, r)
        Next
      End If
    End If

    Return r
  End Function
  '-

  '---------------------------------------------------------------------------
  Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) _
    As G2dPunto
    Dim q(3) As G2dPunto
    QuadriCircTesto(dis, tr_rf, ist, q)

    ' Candidates are the four text corners, pt and pl, the dimension line's ends, and each
    ' reference point with its foot on the line. The one with the smallest squared distance to the
    ' line through pf with direction vf wins. Because the test is a strict <, a tie keeps the
    ' earlier candidate, and the result is in transformed coordinates.
    Dim pb As G2dPunto = q(0)
    Dim d1 As Double = G2d.DistanzaPuntoRetta2(pb, pf, vf)
    Dim d2 As Double

    Dim n As Integer
    For n = 1 To 3
      d2 = G2d.DistanzaPuntoRetta2(q(n), pf, vf)
      If d2 < d1 Then
        d1 = d2
        pb = q(n)
      End If
    Next

    d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(m_pt), pf, vf)
    If d2 < d1 Then
      d1 = d2
      pb = tr_rf.Trasforma(m_pt)
    End If

    d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(m_pl), pf, vf)
    If d2 < d1 Then
      d1 = d2
      pb = tr_rf.Trasforma(m_pl)
    End If

    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    If Not sqc.DisegnaSoloTesto Then
      Dim ptac0 As G2dPunto, ptac1 As G2dPunto ' estremi della linea quota
      If LineaQuota(ptac0, ptac1) Then

        d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(ptac0), pf, vf)
        If d2 < d1 Then
          d1 = d2
          pb = tr_rf.Trasforma(ptac0)
        End If

        d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(ptac1), pf, vf)
        If d2 < d1 Then
          d1 = d2
          pb = tr_rf.Trasforma(ptac1)
        End If

        Dim i As Integer
        Dim pp As G2dPunto
        For i = 0 To m_pq.Length - 1
          ' pp is the foot in model coordinates; both it and the reference point are transformed
          ' before being measured.
          G2d.ProiettaPuntoSuRetta(ptac0, New G2dVettore(ptac0, ptac1), m_pq(i), pp)
          d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(m_pq(i)), pf, vf)
          If d2 < d1 Then
            d1 = d2
            pb = tr_rf.Trasforma(m_pq(i))
          End If
          d2 = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(pp), pf, vf)
          If d2 < d1 Then
            d1 = d2
            pb = tr_rf.Trasforma(pp)
          End If
        Next
      End If
    End If
    Return pb
  End Function
  '-

  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' Projects onto the untransformed pt–pl segment only, ignoring the text, the dimension line
    ' and the leaders.
    Dim s As New G2dSegmento(m_pt, m_pl)
    Return s.Proietta(p, ppr)
  End Function


  '---------------------------------------------------------------------------
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    ' Works in place. Because the array may be the one given to the constructor, its elements
    ' change for that holder too.
    m_pt = tr.Trasforma(m_pt)
    m_pl = tr.Trasforma(m_pl)
    Dim i As Integer
    For i = 0 To m_pq.Length - 1
      m_pq(i) = tr.Trasforma(m_pq(i))
    Next
  End Sub
  '-

#End Region

  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    ' The text is rebuilt from the style on every draw, so automatic values follow moved reference
    ' points without being stored.
    Cad.DisegnaQuotaConnessa(dis, m_pt, m_pl, m_pq, TestoQuota(ist.StileQuotaConnessa(m_sqc)), m_all, m_ang, tr_rf, tr_fd, Colore, ist.StileQuotaConnessa(m_sqc), opzd)
  End Sub

  Private Function TestoQuota(ByVal sqc As CadStileQuotaConnessa) As String
    ' m_ta picks the source: the Cad routine derives the string from the reference points and the
    ' style, or the fixed m_ts is returned.
    If m_ta Then
      Return Cad.CalcEleQuotaConnessaStringa(m_pq, sqc)
    Else
      Return m_ts
    End If
  End Function


  Private Function LineaQuota(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean
    ' False means Cad could not build a dimension line from these points. Callers then skip the
    ' line and the leaders, and Limiti adds only pt and pl.
    Return Cad.CalcEleQuotaConnessaCalcolaLinea(m_pt, m_pl, m_pq, p0, p1)
  End Function

  Private Function PuntiTacca(ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, ByVal ipq As Integer, ByRef ptac() As G2dPunto) As Boolean
    Return Cad.CalcEleQuotaConnessaPuntiTacca(m_pt, m_pl, m_pq, ipq, tr_rf, ist.StileQuotaConnessa(m_sqc), ptac)
  End Function

  ''' <summary>
  ''' Callers pass a four-element array (Dim q(3)) whose slots the Cad routine fills with the
  ''' corners. They then walk the edges 0-1, 1-2, 2-3 and 3-0.
  ''' </summary>
  Private Sub QuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                              ByVal ist As CadInsStili, ByVal ptes() As G2dPunto)
    Dim sqc As CadStileQuotaConnessa = ist.StileQuotaConnessa(m_sqc)
    Dim t As String = TestoQuota(sqc)
    Cad.CalcEleQuotaConnessaQuadriCircTesto(dis, m_pt, m_pl, m_pq, m_all, m_ang, t, tr_rf, sqc, ptes)
  End Sub

  Public Overrides Function Clone() As CadElemento
    ' Goes through the copy constructor, so the clone gets its own reference-point array.
    Return New CadEleQuotaConnessa(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' The base comparison runs first; only then are the type and fields checked.
    If Not MyBase.Equals(obj) Then Return False

    If obj Is Nothing Then Return False
    If Not (TypeOf obj Is CadEleQuotaConnessa) Then Return False

    Dim o As CadEleQuotaConnessa = CType(obj, CadEleQuotaConnessa)
    If Not (m_pt.Equals(o.m_pt)) Then Return False
    If Not m_pl.Equals(o.m_pl) Then Return False
    ' The lengths are compared before the loop so that indexing o.m_pq stays in range. The points
    ' are compared in order, so the same points in a different order are unequal.
    If (m_pq.Length <> o.m_pq.Length) Then Return False
    Dim i As Integer
    For i = 0 To m_pq.Length - 1
      If Not m_pq(i).Equals(o.m_pq(i)) Then Return False
    Next
    If Not m_all.Equals(o.m_all) Then Return False
    ' The angle is compared exactly, with no tolerance.
    If m_ang <> o.m_ang Then Return False
    If m_ta <> o.m_ta Then Return False
    ' The VB string <> treats Nothing and an empty string as equal.
    If m_ts <> o.m_ts Then Return False
    If m_sqc <> o.m_sqc Then Return False
    Return True
  End Function
End Class

#End If
