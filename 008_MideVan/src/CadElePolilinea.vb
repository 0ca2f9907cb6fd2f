''' <summary>
''' Wraps a G2dPolilinea as a drawing element that also keeps one style index for the Tratteggio
''' style kind, and hands the geometry work to the polyline and to Cad helpers. The vertices are the
''' control points, and the midpoint of each pair of consecutive vertices is a middle point. Queries
''' that take tr_rf run on the result of Clone after Trasforma has been applied to it, so m_pol
''' keeps its own frame. Overloads without tr_rf work on m_pol directly. Only Trasforma and
''' PcImposta change the stored geometry after construction.
''' </summary>
<Serializable()> Friend NotInheritable Class CadElePolilinea
 Inherits CadElementoPred

#Region "Dati privati"

 ''' <summary>
 ''' Geometry of the element. The copy constructor stores the result of e.m_pol.Clone here, not
 ''' e.m_pol itself.
 ''' </summary>
 Private m_pol As G2dPolilinea
 ''' <summary>
 ''' Style index used only for TipologiaStile.Tratteggio. Bounds, drawing and export pass it to
 ''' ist.StileTratto, and new elements start at 0.
 ''' </summary>
 Private m_str As Integer

#End Region ' Dati privati

#Region "Costruttori"

 Friend Sub New(ByVal pol As G2dPolilinea, ByVal info As String)

   Call MyBase.New(info)
   Me.m_pol = pol
   Me.m_str = 0

 End Sub

 Friend Sub New(ByVal e As CadElePolilinea)

   Call MyBase.New(e)
   Me.m_pol = e.m_pol.Clone
   Me.m_str = e.m_str

 End Sub

#End Region ' Costruttori

#Region "Attributi/Proprietà"

 Public Overrides ReadOnly Property Nome() As String
   Get

     Return "Polilinea"

   End Get
 End Property

#End Region ' Attributi/Proprietà

#Region "Stili/Colori"

 Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
   Get
     ' Bounds are reported whatever the value of fog.
     Return True
   End Get
 End Property

 Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
   Get
     ' Only the Tratteggio kind maps to m_str. Any other kind reads -1, and the setter below
     ' ignores it.
     Select Case ts
       Case CadStile.TipologiaStile.Tratteggio
         Return Me.m_str
       Case Else
         Return -1
     End Select
   End Get
   Set(ByVal Value As Integer)
     Select Case ts
       Case CadStile.TipologiaStile.Tratteggio
         Me.m_str = Value
     End Select
   End Set
 End Property

#End Region ' Stili/Colori

#Region "Punti notevoli"

 Public Overrides ReadOnly Property PcNum() As Integer
   Get
     ' Every vertex counts as a control point, and PcVal reads vertex i directly.
     Return Me.m_pol.NumVertici
   End Get
 End Property
 Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
   Get

     Return Me.m_pol(i)

   End Get
 End Property
 Public Overrides ReadOnly Property PmNum() As Integer
   Get
     ' There is one middle point per segment, so 4 vertices give 3. Math.Max turns 0 vertices into
     ' 0 instead of -1, and 1 vertex also gives 0.
     Return Math.Max(Me.m_pol.NumVertici - 1, 0)
   End Get
 End Property
 Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
   Get

     ' i must lie in 0 to PmNum - 1, because i + 1 must still be a vertex. The point is taken at
     ' factor 0.5 between the two ends of segment i.
     Dim p0 As G2dPunto = Me.m_pol(i)
     Dim p1 As G2dPunto = Me.m_pol(i + 1)
     Return G2d.PuntoMedio(p0, p1, 0.5)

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

   ' Moves vertex i in place on the stored polyline and always reports success.
   Me.m_pol(i) = pc
   Return True

 End Function

#End Region ' Punti notevoli

#Region "Operatori limiti"

 Public Overrides Function Limiti() As G2dRett

   Return Me.m_pol.Limiti

 End Function
 Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett

   ' Calcola e restituisce gli estremi del rettangolo contenitore
   Return Cad.LimitiPolilinea(dis, Me.m_pol, tr_rf, ist.StileTratto(Me.m_str))

 End Function

#End Region ' Operatori limiti

#Region "Operatori interseca"

 Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim pol As G2dPolilinea

   ' Trasforma is applied to a clone so that tr_rf is never applied to m_pol. Every overload below
   ' that takes tr_rf follows the same pattern.
   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return pol.Interseca(p0, p1)

 End Function
 Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim pol As G2dPolilinea

   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return pol.Interseca(p0, p1, ip)

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim pol As G2dPolilinea

   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return pol.Interseca(lin)

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim pol As G2dPolilinea

   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return pol.Interseca(lin, ip)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim pol As G2dPolilinea

   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   ' The transformed polyline goes to the other element's own Interseca, so ele's code decides the
   ' result.
   Return ele.Interseca(pol, dis, tr_rf, ist)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim pol As G2dPolilinea

   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return ele.Interseca(pol, ip, dis, tr_rf, ist)

 End Function

 ''' <summary>
 ''' Overloads without a drawing context test m_pol in its stored coordinates, with no transform.
 ''' </summary>
 Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean

   Return Me.m_pol.Interseca(lin)

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer

   Return Me.m_pol.Interseca(lin, ip)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean

   Return ele.Interseca(Me.m_pol)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer

   Return ele.Interseca(Me.m_pol, ip)

 End Function

#End Region ' Operatori interseca

#Region "Operatori vicinanza"

 ' Restituisce la distanza dal punto
 Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double

   Dim pol As G2dPolilinea

   ' The distance is measured in the tr_rf frame, which is the frame p0 is compared in.
   pol = Me.m_pol.Clone
   pol.Trasforma(tr_rf)
   Return pol.Distanza(p0)

 End Function

 ' Restituisce il punto più vicino
 Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto

   Dim p, ppr As G2dPunto
   Dim d, dpr As Double
   Dim i As Integer

   ' An empty polyline returns G2dPunto.Zero, because there is no vertex to choose.
   If Me.m_pol.NumVertici <= 0 Then
     Return G2dPunto.Zero
   End If
   ' Each vertex is mapped through tr_rf and scored with DistanzaPuntoRetta2 against the line
   ' through pf along vf. The strict < keeps the earliest vertex on a tie: scores 4, 1, 1 pick
   ' vertex 1.
   ppr = tr_rf.Trasforma(Me.m_pol(0))
   dpr = G2d.DistanzaPuntoRetta2(ppr, pf, vf)
   For i = 1 To Me.m_pol.NumVertici - 1
     p = tr_rf.Trasforma(Me.m_pol(i))
     d = G2d.DistanzaPuntoRetta2(p, pf, vf)
     If d < dpr Then
       dpr = d
       ppr = p
     End If
   Next

   Return ppr

 End Function

 Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean

   ' Projects onto the untransformed polyline.
   Return Me.m_pol.Proietta(p, ppr)

 End Function

#End Region ' Operatori vicinanza

#Region "Operatori trasformazione"

 Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)

   ' Changes m_pol in place, unlike the queries above, which only transform a clone.
   Call Me.m_pol.Trasforma(tr)

 End Sub

#End Region ' Operatori trasformazione

#Region "Operatori disegno"

 Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)

   ' Disegna
   Cad.DisegnaPolilinea(dis, Me.m_pol, tr_rf, tr_fd, Me.Colore, ist.StileTratto(Me.m_str), opzd)

 End Sub

#End Region ' Operatori disegno

#Region "Operatori import/export"

 Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)

   ' The base export runs before the polyline is written.
   Call MyBase.Esporta(sc, opz, tr_rf, ist)
   Cad.EsportaPolilinea(sc, Me.m_pol, tr_rf, Me.Colore, ist.StileTratto(Me.m_str))

 End Sub

#End Region ' Operatori import/export

#Region "Clone/Equals"

 Public Overrides Function Clone() As CadElemento

   ' Goes through the copy constructor, which stores a Clone of the polyline and copies the style
   ' index.
   Return New CadElePolilinea(Me)

 End Function
 Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

   Dim ele As CadElePolilinea

   ' Base equality is checked first. The type test then guards the DirectCast.
   If Not MyBase.Equals(obj) Then
     Return False
   End If
   If obj Is Nothing Then
     Return False
   End If
   If Not TypeOf (obj) Is CadElePolilinea Then
     Return False
   End If
   ele = DirectCast(obj, CadElePolilinea)
   If Me.m_str <> ele.m_str Then
     Return False
   End If
   ' Object.Equals returns True when both polylines are Nothing and False when only one is, before
   ' calling the polyline's own Equals.
   If Not Object.Equals(Me.m_pol, ele.m_pol) Then
     Return False
   End If

   Return True

 End Function

#End Region ' Clone/Equals

End Class
