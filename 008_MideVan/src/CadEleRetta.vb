' Represents an unbounded straight line in the CAD model, stored as a G2dRetta built from a point
' and a direction vector, together with an index that selects a hatch style. Queries that take a
' drawer, a transform tr_rf and a style set work on a transformed copy of the line, so only
' Trasforma and PcImposta change the stored geometry. Queries without those arguments use the
' stored line directly in model coordinates. Bounds, hit tests and drawing pass the line and its
' hatch style, looked up in CadInsStili by index, to shared Cad routines.
Imports MideVan, MideVan.Cad

#Region " CadEleRetta "
<System.Serializable()> _
Friend NotInheritable Class CadEleRetta
  Inherits CadElementoPred
  ''' <summary>
  ''' Holds the line itself, and every geometric query, move and draw goes through this field; the
  ''' hatch style index beside it starts at 0 and is read only by Stile, the styled Limiti and
  ''' DisegnaElemento.
  ''' </summary>
  Private m_ret As G2dRetta
  ' Stile
  Private m_str As Integer
#Region " Creazione "
  ' -------------------------------------------------------------------------------------- 
  ' Costruttore.
  ' -------------------------------------------------------------------------------------- 
  Friend Sub New(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String)
    MyBase.New(info)
    ' The line is built from pr and vr. PcVal, PcImposta and PuntoVicino later read its p0, and
    ' PuntoVicino also reads its v0; the hatch style index starts at 0.
    m_ret = New G2dRetta(pr, vr)
    m_str = 0
  End Sub
  ' -------------------------------------------------------------------------------------- 
  ' New da CadEleRetta.
  ' -------------------------------------------------------------------------------------- 
  Friend Sub New(ByVal e As CadEleRetta)
    MyBase.New(e)
    ' The line is duplicated through its Clone, while the style index, a plain Integer, is copied
    ' by value; Clone below relies on this constructor.
    m_ret = e.m_ret.Clone()
    m_str = e.m_str
  End Sub
#End Region
#Region " Informazioni "
  ' -------------------------------------------------------------------------------------- 
  ' Descrizione tipo elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides ReadOnly Property Nome() As String
    Get
      ' Fixed type name for this element kind, independent of any instance data.
      Return "Retta"
    End Get
  End Property
#End Region
#Region " Geometria "
  ''' <summary>
  ''' An infinite line has no finite limits, so False is returned whatever fog is; this matches the
  ''' unstyled Limiti, which yields only a zero-size box at the base point.
  ''' </summary>
  Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
    Get
      Return False
    End Get
  End Property
#End Region
#Region " Stile "
  ' -------------------------------------------------------------------------------------- 
  ' Proprieta` Stile
  ' -------------------------------------------------------------------------------------- 
  Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
    Get
      ' Only the hatch category maps to the stored index; for any other TipologiaStile the getter
      ' falls through to -1.
      Select Case ts
        Case CadStile.TipologiaStile.Tratteggio : Return m_str
      End Select
      Return -1
    End Get
    Set(ByVal Value As Integer)
      Select Case ts
        ' Setting any category other than hatch is ignored, so another style type cannot change
        ' the index.
        Case CadStile.TipologiaStile.Tratteggio : m_str = Value
      End Select
    End Set
  End Property
#End Region
#Region " Punti Notevoli "
  ''' <summary>
  ''' The base point is the only control point, so callers that walk PcVal and PcImposta use index 0
  ''' alone.
  ''' </summary>
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return 1
    End Get
  End Property
  Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Select Case i
        Case 0 : Return m_ret.p0
      End Select
      ' Any index other than 0 throws, which is consistent with PcNum returning 1.
      Throw New ErrIndiceInadattoException(i)
    End Get
  End Property
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      ' An unbounded line has no middle points, so PmVal below throws for every index.
      Return 0
    End Get
  End Property
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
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
      ' Moving control point 0 replaces only the base point, so the line shifts parallel to itself
      ' and keeps its direction.
      Case 0 : m_ret.p0 = pc
      Case Else : Throw New ErrIndiceInadattoException(i)
    End Select
    ' False is returned after the move as well, and pdef is not consulted; the scale element
    ' returns True in the same situation.
    Return False
  End Function
#End Region
#Region " Limiti "
  ' -------------------------------------------------------------------------------------- 
  ' Determina il rettangolo di ingombro senza considerare il tratteggio.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Limiti() As G2dRett
    ' Without style information the box collapses to the single base point, because the line
    ' reports no limits.
    Return New G2dRett(m_ret.p0, m_ret.p0)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Determina il rettangolo di ingombro tenendo conto del tratteggio.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                   ByVal ist As CadInsStili) As G2dRett
    ' With style, Cad.LimitiRetta computes the box from the line, the reference transform and the
    ' hatch style found by index in ist, with dis passed through.
    Return Cad.LimitiRetta(dis, m_ret, tr_rf, ist.StileTratto(m_str))
  End Function
#End Region
#Region " Intersezioni "
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione segmento-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Boolean
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' Transforming a clone keeps m_ret in model coordinates; transforming m_ret here would move
    ' the element permanently on every hit test.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione della retta elementare con il segmento
    Return ret.Interseca(p0, p1)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione segmento-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                      ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' Same clone-then-transform step, and the Integer result of G2dRetta.Interseca, which also
    ' receives ip, is returned unchanged.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione della retta elementare con il segmento
    Return ret.Interseca(p0, p1, ip)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e linea.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, _
                                      ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' Only this element's copy is mapped by tr_rf, so lin has to be given already in the
    ' transformed space.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione della retta elementare con la linea
    Return ret.Interseca(lin)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e linea.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' As above, and the found points are handled by G2dRetta.Interseca together with ip.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione della retta elementare con la linea
    Return ret.Interseca(lin, ip)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Boolean
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' The roles are swapped here: the other element receives the transformed line together with
    ' dis, tr_rf and ist and runs the test itself.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione tra le geometrie
    Return ele.Interseca(ret, dis, tr_rf, ist)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione tra elemento e geometria.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, _
                                      ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                      ByVal ist As CadInsStili) As Integer
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' Same swap in counting form: the other element fills ip, and its count is returned.
    ret.Trasforma(tr_rf)
    ' Chiede l'intersezione tra le geometrie
    Return ele.Interseca(ret, ip, dis, tr_rf, ist)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione linea-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
    ' The untransformed overloads test the stored line directly in model coordinates, and no style
    ' is involved.
    Return m_ret.Interseca(lin)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione linea-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
    Return m_ret.Interseca(lin, ip)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione elemento-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
    ' The other element is given the raw stored line, so both take part in model coordinates.
    Return ele.Interseca(m_ret)
  End Function
  ' -------------------------------------------------------------------------------------- 
  ' Intersezione elemento-retta.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
    Return ele.Interseca(m_ret, ip)
  End Function
#End Region
#Region " Distanza "
  ' -------------------------------------------------------------------------------------- 
  ' Determinazione della distanza dall'elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Distanza(ByVal p0 As G2dPunto, _
                                     ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, _
                                     ByVal ist As CadInsStili) As Double
    ' Copia la retta trasformandola
    Dim ret As G2dRetta = m_ret.Clone()
    ' Distance is measured to the transformed copy, so p0 has to be in the space that tr_rf
    ' produces.
    ret.Trasforma(tr_rf)
    ' Calcola distanza retta-punto
    Return ret.Distanza(p0)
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
    Dim p As G2dPunto
    Dim v As G2dVettore
    Dim ris As Integer
    Dim pv As G2dPunto

    ' The base point and the direction are both mapped by tr_rf before the line is intersected
    ' with the probe line through pf along vf.
    p = tr_rf.Trasforma(m_ret.p0)
    v = tr_rf.Trasforma(m_ret.v0)
    ris = G2d.IntersecaRette(p, v, pf, vf, pv)
    ' Only when IntersecaRette returns 1 is pv used as the result; any other return value falls
    ' back to the transformed base point, so a point is always returned.
    If ris = 1 Then
      Return pv
    Else
      Return p
    End If
  End Function
#End Region
#Region " Limiti "
  Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
    ' Projection uses the stored line in model coordinates, and the Boolean and ppr come straight
    ' from G2dRetta.Proietta.
    Return m_ret.Proietta(p, ppr)
  End Function
#End Region
#Region " Modifica "
  ' -------------------------------------------------------------------------------------- 
  ' Trasforma l'elemento.
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    ' Applies tr permanently to the stored line and leaves the hatch index untouched.
    m_ret.Trasforma(tr)
  End Sub
#End Region
#Region " Disegno "
  ' -------------------------------------------------------------------------------------- 
  ' Disegna l'elemento.
  ' -------------------------------------------------------------------------------------- 
  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                          ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                          ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    ' Drawing hands both transforms, the element colour and the hatch style, resolved by index, to
    ' Cad.DisegnaRetta.
    Cad.DisegnaRetta(dis, m_ret, tr_rf, tr_fd, Colore, ist.StileTratto(m_str), opzd)
  End Sub
#End Region
#Region " Clone "
  ' -------------------------------------------------------------------------------------- 
  ' Cloning
  ' -------------------------------------------------------------------------------------- 
  Public Overrides Function Clone() As CadElemento
    ' Cloning goes through the copy constructor, so any new field must be copied there to survive
    ' Clone.
    Return New CadEleRetta(Me)
  End Function
#End Region
#Region " IEquatable(Of CadElemento) "
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Verifiche preliminari
    If Not MyBase.Equals(obj) Then Return False
    ' The Nothing and type checks keep the DirectCast below from failing; they run after the base
    ' comparison has already accepted obj.
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot CadEleRetta Then Return False
    Dim obj1 As CadEleRetta = DirectCast(obj, CadEleRetta)
    ' Verifica dei dati specifici
    If m_str <> obj1.m_str Then Return False
    ' Object.Equals handles a Nothing line on either side before it defers to the line's own
    ' Equals.
    If Not Object.Equals(m_ret, obj1.m_ret) Then Return False
    ' Ok, uguali
    Return True
  End Function
#End Region
End Class
#End Region
