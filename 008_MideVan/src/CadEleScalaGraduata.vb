' Represents a graduated scale: a bar segment between two endpoints with labels placed along it.
' The value range comes from stored bounds, or for the AutomaticaReale type from 0 to the segment
' length. Every query that depends on appearance first computes a mean text spacing, then the
' label points and values, then a four-corner box around each label. It then tests the edges of
' those boxes and, unless the style draws text only, the bar itself. The label layout is
' recomputed on each call rather than stored, so it always follows the current segment, alignment,
' angle and style. Overloads without a drawer or transform reduce the element to its bare segment.
Imports MideVan, MideVan.Cad

#Region " CadEleScalaGraduata "
<System.Serializable()> _
Friend NotInheritable Class CadEleScalaGraduata
  Inherits CadElementoPred
  ' Geometria
  Private m_seg As G2dSegmento
  ''' <summary>
  ''' Label alignment, passed to every layout, bounds and drawing routine; Trasforma does not change
  ''' it.
  ''' </summary>
  Private m_all As G2d.Allineamento
  ''' <summary>
  ''' Label angle, passed unchanged to the layout, bounds and drawing routines and compared exactly
  ''' in Equals.
  ''' </summary>
  Private m_ang As Double
  ''' <summary>
  ''' Selects how the value range is obtained; only AutomaticaReale is tested, in ScalaV0 and
  ''' ScalaV1.
  ''' </summary>
  Private m_tsg As Cad.TipoScalaGraduata
  ''' <summary>
  ''' Passed as is to the label-point calculation, the bounds routine and the drawing routine.
  ''' </summary>
  Private m_ps As Double
  ''' <summary>
  ''' Stored start of the range, used only when m_tsg is not AutomaticaReale but always copied and
  ''' compared.
  ''' </summary>
  Private m_v0 As Double
  ''' <summary>
  ''' Stored end of the range, under the same rule as m_v0.
  ''' </summary>
  Private m_v1 As Double
  ' Stile
  Private m_ssg As Integer
#Region " Creazione "
  ' -------------------------------------------------------------------------------------- 
  ' Costruttore.
  ' -------------------------------------------------------------------------------------- 
  Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                 ByVal all As G2d.Allineamento, ByVal ang As Double, _
                 ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, _
                 ByVal v0 As Double, ByVal v1 As Double, _
                 ByVal info As String)
    MyBase.New(info)
    ' The segment is built from the two endpoints, which become control points 0 and 1; the scale
    ' style index starts at 0.
    m_seg = New G2dSegmento(p0, p1)
    m_all = all
    m_ang = ang
    m_tsg = tsg
    m_ps = ps
    m_v0 = v0
    m_v1 = v1
    ' Stile
    m_ssg = 0
  End Sub
  Friend Sub New(ByVal e As CadEleScalaGraduata)
    MyBase.New(e)
    ' The segment is duplicated through Clone and every other field is copied, so a new field must
    ' be added here and in Equals to survive cloning.
    m_seg = e.m_seg.Clone()
    m_all = e.m_all
    m_ang = e.m_ang
    m_tsg = e.m_tsg
    m_ps = e.m_ps
    m_v0 = e.m_v0
    m_v1 = e.m_v1
    ' Stile
    m_ssg = e.m_ssg
  End Sub
#End Region
#Region " Informazioni "
  ' -------------------------------------------------------------------------------------- 
  ' Descrizione tipo elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides ReadOnly Property Nome() As String
    Get
      Return "ScalaGraduata"
    End Get
  End Property
#End Region
#Region " Geometria "
  Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      ' Unlike the infinite line, the scale always reports finite limits, whatever fog is.
      Return True
    End Get
  End Property
#End Region
#Region " Stile "
  ' -------------------------------------------------------------------------------------- 
  ' Proprieta` Stile
  ' -------------------------------------------------------------------------------------- 
  Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
    Get
      Select Case ts
        Case CadStile.TipologiaStile.ScalaGraduata : Return m_ssg
      End Select
      ' Only the graduated-scale style category is served; any other category reads as -1, and
      ' writes to it are ignored.
      Return -1
    End Get
    Set(ByVal Value As Integer)
      Select Case ts
        Case CadStile.TipologiaStile.ScalaGraduata : m_ssg = Value
      End Select
    End Set
  End Property
#End Region
#Region " Caratteristiche specifiche "
  Public Overrides Property Allineamento() As G2d.Allineamento
    Get
      ' Alignment is public and writable, and a change moves every label box on the next query
      ' because the layout is recomputed each time.
      Return m_all
    End Get
    Set(ByVal value As G2d.Allineamento)
      m_all = value
    End Set
  End Property
#End Region
#Region " Punti Notevoli "
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      ' The two segment endpoints are the control points, at indices 0 and 1.
      Return 2
    End Get
  End Property
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        Case 0 : Return m_seg.p0
        Case 1 : Return m_seg.p1
      End Select
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return 1
    End Get
  End Property
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        ' The single middle point is derived from both endpoints with factor 0.5 on every read, so
        ' it follows any PcImposta change; indices other than 0 throw.
        Case 0 : Return G2d.PuntoMedio(m_seg.p0, m_seg.p1, 0.5)
      End Select
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property
  Public Overrides ReadOnly Property PtTraAttivo() As Boolean
    Get
      Return True
    End Get
  End Property
  Public Overrides ReadOnly Property PtRotAttivo() As Boolean
    Get
      Return True
    End Get
  End Property
  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Select Case i
      ' Each index moves one endpoint only and the other end stays fixed; with AutomaticaReale
      ' this also changes the range end from ScalaV1, because that end is the segment length.
      Case 0 : m_seg.p0 = pc
      Case 1 : m_seg.p1 = pc
      Case Else : Throw New ErrIndiceInadattoException(i)
    End Select
    ' Imposta Punto
    Return True
  End Function
#End Region
#Region " Limiti "
  ' -------------------------------------------------------------------------------------- 
  ' Determina il rettangolo di ingombro senza considerare il tratteggio.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Limiti() As G2dRett
    ' The unstyled box covers only the bar segment and ignores the labels.
    Return m_seg.Limiti()
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Determina il rettangolo di ingombro tenendo conto del tratteggio.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                   ByVal ist As CadInsStili) As G2dRett
    Dim v0 As Double
    Dim v1 As Double
    Dim ssg As CadStileScalaGraduata

    v0 = ScalaV0()
    v1 = ScalaV1()
    ssg = ist.StileScalaGraduata(m_ssg)
    ' The styled box is computed by Cad.LimitiScalaGraduata from the effective range, m_ps, the
    ' segment, alignment, angle, transform and the resolved style.
    Return Cad.LimitiScalaGraduata(dis, v0, v1, m_ps, m_seg, m_all, m_ang, tr_rf, ssg)
  End Function
#End Region
#Region " Intersezioni "
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e segmento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Boolean
    Dim dm As Double
    Dim i As Integer
    Dim pi As G2dPunto
    Dim pf As G2dPunto
    ' pt0 and vt start empty and are filled by CalcEleScalaGraduataCalcolaPunti below with the
    ' label points and values that QuadriCircTesto needs; pq is reused for the four corners of
    ' each box.
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    ' Label points come from the untransformed segment ends, the mean spacing dm, m_ps and the
    ' effective range v0 to v1; if no labels result, the loop does nothing and only the bar is
    ' tested.
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    pi = New G2dPunto(0, 0)
    pf = New G2dPunto(0, 0)
    For i = 0 To pt0.Length - 1
      ' Fills pq in place with the four corners of label i's box, computed with tr_rf so that they
      ' lie in the same space as p0 and p1.
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      ' Each box is tested as four edges in the order 0-1, 1-2, 2-3, 3-0, and the first edge with
      ' any crossing ends the search with True.
      If G2d.IntersecaSegmenti(pq(0), pq(1), p0, p1, pi, pf) > 0 Then Return True
      If G2d.IntersecaSegmenti(pq(1), pq(2), p0, p1, pi, pf) > 0 Then Return True
      If G2d.IntersecaSegmenti(pq(2), pq(3), p0, p1, pi, pf) > 0 Then Return True
      If G2d.IntersecaSegmenti(pq(3), pq(0), p0, p1, pi, pf) > 0 Then Return True
    Next
    ' Tratto il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto AndAlso _
       G2d.IntersecaSegmenti(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1), _
                             p0, p1, pi, pf) > 0 Then Return True

    ' Reaching here means no label edge crossed, and the bar was either skipped because the style
    ' draws text only or missed after being mapped through tr_rf.
    Return False
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e segmento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    Dim dm As Double
    Dim i As Integer
    Dim pi As G2dPunto
    Dim pf As G2dPunto
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim n As Integer
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    pi = New G2dPunto(0, 0)
    pf = New G2dPunto(0, 0)
    ' n counts the points appended to ip across all label edges and the bar; ip is only added to
    ' here and never cleared.
    n = 0
    For i = 0 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      Select Case G2d.IntersecaSegmenti(pq(0), pq(1), p0, p1, pi, pf)
        Case 1 : ip.Aggiungi(pi) : n += 1
        ' A result of 1 appends pi and adds 1; 2 appends pi and pf and adds 2; any other result
        ' adds nothing. Example: one box crossed on two edges plus one bar crossing gives n = 3.
        Case 2 : ip.Aggiungi(pi) : ip.Aggiungi(pf) : n += 2
      End Select
      Select Case G2d.IntersecaSegmenti(pq(1), pq(2), p0, p1, pi, pf)
        Case 1 : ip.Aggiungi(pi) : n += 1
        Case 2 : ip.Aggiungi(pi) : ip.Aggiungi(pf) : n += 2
      End Select
      Select Case G2d.IntersecaSegmenti(pq(2), pq(3), p0, p1, pi, pf)
        Case 1 : ip.Aggiungi(pi) : n += 1
        Case 2 : ip.Aggiungi(pi) : ip.Aggiungi(pf) : n += 2
      End Select
      Select Case G2d.IntersecaSegmenti(pq(3), pq(0), p0, p1, pi, pf)
        Case 1 : ip.Aggiungi(pi) : n += 1
        Case 2 : ip.Aggiungi(pi) : ip.Aggiungi(pf) : n += 2
      End Select
    Next
    ' Tratto il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto Then
      ' The bar, mapped through tr_rf, is counted the same way unless the style draws text only.
      Select Case G2d.IntersecaSegmenti(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1), _
                                        p0, p1, pi, pf)
        Case 1 : ip.Aggiungi(pi) : n += 1
        Case 2 : ip.Aggiungi(pi) : ip.Aggiungi(pf) : n += 2
      End Select
    End If

    ' No duplicates are removed, so a crossing that falls on a box corner shared by two edges can
    ' be counted on both edges.
    Return n
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e linea.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    Dim dm As Double
    Dim i As Integer
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    ' Here lin receives each box edge as a segment and answers itself; lin is not transformed, so
    ' it has to be in tr_rf space already.
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    For i = 0 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      If lin.Interseca(pq(0), pq(1)) Then Return True
      If lin.Interseca(pq(1), pq(2)) Then Return True
      If lin.Interseca(pq(2), pq(3)) Then Return True
      If lin.Interseca(pq(3), pq(0)) Then Return True
    Next
    ' Tratta il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto AndAlso _
       lin.Interseca(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1)) Then Return True

    ' False only when no label edge touches lin and the bar was either skipped by the style or
    ' missed.
    Return False
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e linea.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    Dim dm As Double
    Dim i As Integer
    Dim n As Integer
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    n = 0
    For i = 0 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      ' Each edge call returns the number of points lin adds to ip, and these counts are summed
      ' with the bar's below.
      n += lin.Interseca(pq(0), pq(1), ip)
      n += lin.Interseca(pq(1), pq(2), ip)
      n += lin.Interseca(pq(2), pq(3), ip)
      n += lin.Interseca(pq(3), pq(0), ip)
    Next
    ' Tratta il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto Then
      ' The bar contributes only when the style draws more than text.
      n += lin.Interseca(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1), ip)
    End If

    Return n
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Boolean
    Dim dm As Double
    Dim i As Integer
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    For i = 0 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      ' The other element tests each label edge as a segment in tr_rf space, through its own
      ' transformed-space overload with the same dis, tr_rf and ist.
      If ele.Interseca(pq(0), pq(1), dis, tr_rf, ist) Then Return True
      If ele.Interseca(pq(1), pq(2), dis, tr_rf, ist) Then Return True
      If ele.Interseca(pq(2), pq(3), dis, tr_rf, ist) Then Return True
      If ele.Interseca(pq(3), pq(0), dis, tr_rf, ist) Then Return True
    Next
    ' Tratta il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto AndAlso _
       ele.Interseca(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1), _
                     dis, tr_rf, ist) Then Return True

    Return False
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    Dim dm As Double
    Dim i As Integer
    Dim n As Integer
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Verifica le intersezione
    n = 0
    For i = 0 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      ' Counting form of the same swap: ele appends to ip for every edge and for the bar, and the
      ' returned counts add up in n.
      n += ele.Interseca(pq(0), pq(1), ip, dis, tr_rf, ist)
      n += ele.Interseca(pq(1), pq(2), ip, dis, tr_rf, ist)
      n += ele.Interseca(pq(2), pq(3), ip, dis, tr_rf, ist)
      n += ele.Interseca(pq(3), pq(0), ip, dis, tr_rf, ist)
    Next
    ' Tratta il segmento della scala grafica
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto Then
      n += ele.Interseca(tr_rf.Trasforma(m_seg.p0), tr_rf.Trasforma(m_seg.p1), _
                         ip, dis, tr_rf, ist)
    End If

    Return n
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione segmento-segmento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' The untransformed overloads reduce the scale to its bare segment in model coordinates, so
    ' labels and style play no part in them.
    Return m_seg.Interseca(lin)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione linea-segmento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
    Return m_seg.Interseca(lin, ip)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    ' The other element is asked about the raw segment, again without the labels.
    Return ele.Interseca(m_seg)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
    Return ele.Interseca(m_seg, ip)
  End Function
#End Region
#Region " Distanza "
  ' -------------------------------------------------------------------------------------- 
  ' Determinazione della distanza dall'elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, _
                                     ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
    Dim dm As Double
    Dim i As Integer
    Dim dst As Double
    Dim dmt As Double
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Cerca il punto piu` vicino ai testi
    ' Testo in posizione 0
    dmt = Double.PositiveInfinity
    ' The first label box sets dmt from its first edge; with no labels dmt stays at positive
    ' infinity.
    If pt0.Length > 0 Then
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, 0, pq)
      ' Each edge distance is the square root of the squared point-to-segment distance, and the
      ' minimum is kept across all four edges.
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(0), pq(1))) : dmt = dst
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(1), pq(2))) : dmt = Math.Min(dst, dmt)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(2), pq(3))) : dmt = Math.Min(dst, dmt)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(3), pq(0))) : dmt = Math.Min(dst, dmt)
    End If
    ' Testi interi
    For i = 1 To pt0.Length - 1
      ' Labels from index 1 onward can only lower dmt; for example, edges at 4 and 3 and a bar at
      ' 5 give 3.
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(0), pq(1))) : dmt = Math.Min(dst, dmt)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(1), pq(2))) : dmt = Math.Min(dst, dmt)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(2), pq(3))) : dmt = Math.Min(dst, dmt)
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, pq(3), pq(0))) : dmt = Math.Min(dst, dmt)
    Next
    ' Determina il punto piu` vicino alla scala
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto Then
      ' The bar, mapped through tr_rf, enters the minimum only when the style draws more than
      ' text.
      dst = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, tr_rf.Trasforma(m_seg.p0), _
                                                 tr_rf.Trasforma(m_seg.p1)))
      dmt = Math.Min(dst, dmt)
    End If

    ' With no labels and a text-only style nothing lowers dmt, so positive infinity is returned.
    Return dmt
  End Function
#End Region
#Region " Interrogazione "
  ' -------------------------------------------------------------------------------------- 
  ' Punto dell'elemento piu` vicino a un punto dato.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) _
                                        As G2dPunto
    Dim dm As Double
    Dim i As Integer
    Dim dst As Double
    Dim dmt As Double
    Dim pvi As G2dPunto
    Dim pt0 As G2dPunto() = New G2dPunto(-1) {}
    Dim pq As G2dPunto() = New G2dPunto(3) {}
    Dim vt As Double() = New Double(-1) {}
    Dim v0 As Double
    Dim v1 As Double

    ' Calcola la distanza media dei testi
    dm = DistMediaTesti(dis, tr_rf, ist)

    ' Calcola la scala nella sua interezza
    v0 = ScalaV0()
    v1 = ScalaV1()
    Cad.CalcEleScalaGraduataCalcolaPunti(dm, m_seg.p0, m_seg.p1, m_ps, v0, v1, pt0, vt)

    ' Cerca il punto piu` vicino ai testi
    ' Testo in posizione 0
    pvi = G2dPunto.Zero : dst = Double.PositiveInfinity
    ' The only candidates are box corners and bar endpoints, never interior edge points; the one
    ' with the smallest squared distance to the line through pf along vf is chosen.
    If pt0.Length > 0 Then
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, 0, pq)
      For i = 0 To 3
        ' Squared distances are compared directly, which keeps the order of the true distances
        ' because both are non-negative.
        dmt = G2d.DistanzaPuntoRetta2(pq(i), pf, vf)
        ' Strict less-than keeps the first candidate found when two are tied.
        If dmt < dst Then dst = dmt : pvi = pq(i)
      Next
    End If
    ' Testi interi
    For i = 1 To pt0.Length - 1
      QuadriCircTesto(dis, tr_rf, ist, pt0, vt, i, pq)
      For j As Integer = 0 To 3
        dmt = G2d.DistanzaPuntoRetta2(pq(j), pf, vf)
        If dmt < dst Then dst = dmt : pvi = pq(j)
      Next
    Next
    ' Determina il punto piu` vicino alla scala
    If Not ist.StileScalaGraduata(m_ssg).DisegnaSoloTesto Then
      ' The bar endpoints are candidates only when the style draws more than text, and each is
      ' mapped through tr_rf for both the test and the result.
      dmt = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(m_seg.p0), pf, vf)
      If dmt < dst Then dst = dmt : pvi = tr_rf.Trasforma(m_seg.p0)
      dmt = G2d.DistanzaPuntoRetta2(tr_rf.Trasforma(m_seg.p1), pf, vf)
      If dmt < dst Then dst = dmt : pvi = tr_rf.Trasforma(m_seg.p1)
    End If

    ' If there is no candidate at all, the G2dPunto.Zero set at the start is returned.
    Return pvi
  End Function
#End Region
#Region " Limiti "
  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' Projection uses the bare segment in model coordinates and ignores the labels.
    Return m_seg.Proietta(p, ppr)
  End Function
#End Region
#Region " Modifica "
  ' -------------------------------------------------------------------------------------- 
  ' Trasforma l'elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    ' Only the segment is transformed; m_all, m_ang, m_ps and the stored range stay as they are,
    ' while an AutomaticaReale range follows the new length.
    m_seg.Trasforma(tr)
  End Sub
#End Region
#Region " Disegno "
  ' -------------------------------------------------------------------------------------- 
  ' Disegna l'elemento.
  ' -------------------------------------------------------------------------------------- 
  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                          ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                          ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    ' The effective range is recomputed on each draw, so an AutomaticaReale scale is labelled up
    ' to the current segment length.
    Cad.DisegnaScalaGraduata(dis, m_seg.p0, m_seg.p1, m_all, m_ang, m_ps, _
                              ScalaV0(), ScalaV1(), tr_rf, tr_fd, Colore, _
                              ist.StileScalaGraduata(m_ssg), opzd)
  End Sub
#End Region
#Region " Funzioni di utilita` "
  ''' <summary>
  ''' With AutomaticaReale the range runs from 0 to the segment length, so endpoints (0,0) and
  ''' (30,40) give 0 to 50; other types use m_v0 and m_v1 as stored.
  ''' </summary>
  Private Function ScalaV0() As Double
    Select Case m_tsg
      Case Cad.TipoScalaGraduata.AutomaticaReale : Return 0
      Case Else : Return m_v0
    End Select
  End Function
  Private Function ScalaV1() As Double
    Select Case m_tsg
      ' This is the length of the untransformed segment, so scaling by tr_rf does not change the
      ' label values.
      Case Cad.TipoScalaGraduata.AutomaticaReale : Return m_seg.Lunghezza()
      Case Else : Return m_v1
    End Select
  End Function
  ''' <summary>
  ''' The mean label spacing is derived from the effective range, alignment, angle, transform and
  ''' resolved style; every transformed-space query calls this first and passes the result to the
  ''' point calculation.
  ''' </summary>
  Private Function DistMediaTesti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                    ByVal ist As CadInsStili) As Double
    Dim v0 As Double
    Dim v1 As Double
    Dim ssg As CadStileScalaGraduata

    v0 = ScalaV0()
    v1 = ScalaV1()
    ssg = ist.StileScalaGraduata(m_ssg)
    Return Cad.CalcEleScalaGraduataDistMediaTesti(dis, v0, v1, m_all, m_ang, tr_rf, ssg)
  End Function
  ''' <summary>
  ''' Writes the four corners of label ind into the caller's pq array in place, so pq needs room for
  ''' four points, and pt and vt must come from the same point calculation.
  ''' </summary>
  Private Sub QuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                              ByVal ist As CadInsStili, ByVal pt() As G2dPunto, _
                              ByVal vt() As Double, ByVal ind As Integer, ByVal pq() As G2dPunto)
    Dim ssg As CadStileScalaGraduata
    ssg = ist.StileScalaGraduata(m_ssg)
    Cad.CalcEleScalaGraduataQuadriCircTesto(dis, m_seg, m_all, m_ang, pt, vt, ind, _
                                            tr_rf, ssg, pq)
  End Sub
#End Region
#Region " Clone "
  ' -------------------------------------------------------------------------------------- 
  ' Cloning
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Clone() As CadElemento
    ' Clone goes through the copy constructor, so it copies exactly the fields that constructor
    ' copies.
    Return New CadEleScalaGraduata(Me)
  End Function
#End Region
#Region " IEquatable(Of CadElemento) "
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Verifiche preliminari
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot CadEleScalaGraduata Then Return False
    Dim obj1 As CadEleScalaGraduata = DirectCast(obj, CadEleScalaGraduata)
    ' Verifica dei dati specifici
    If Not Object.Equals(m_seg, obj1.m_seg) Then Return False
    ' After the base and type checks every field is compared, doubles by exact inequality, so
    ' values that differ only by rounding are unequal; the style index is compared as well.
    If Not m_all.Equals(obj1.m_all) Then Return False
    If m_ang <> obj1.m_ang Then Return False
    If m_tsg <> obj1.m_tsg Then Return False
    If m_ps <> obj1.m_ps Then Return False
    If m_v0 <> obj1.m_v0 Then Return False
    If m_v1 <> obj1.m_v1 Then Return False
    ' Stile
    If m_ssg <> obj1.m_ssg Then Return False
    ' Ok, uguali
    Return True
  End Function
#End Region
End Class
#End Region
