' Wraps a circular arc defined by three points as a CAD element that can be drawn, picked and
' exported. The geometry lives in a G2dArco, and m_str holds a dash style index. Editing goes
' through three control points: start, middle and end. The middle point also serves as the single
' midpoint grip. Hit tests, distance and nearest-point queries work on a clone moved by the
' reference transform tr_rf, so the stored arc keeps its own coordinates and only Trasforma
' changes it. Drawing, screen bounds and DXF export first resolve m_str through the style set ist,
' then hand the arc to the Cad helpers.
Imports System

<Serializable()>
Friend NotInheritable Class CadEleArco
	Inherits CadElementoPred

	Private m_arc As G2dArco
	''' <summary>
	''' Index into the style set's dash styles, resolved with ist.StileTratto. It starts at 0 and is
	''' read or written only through Stile with TipologiaStile.Tratteggio.
	''' </summary>
	Private m_str As Int32

	Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal info As String)
		MyBase.New(info)
		Me.m_arc = New G2dArco(p0, p1, p2, False)
		Me.m_str = 0
	End Sub

	Friend Sub New(ByVal e As CadEleArco)
		MyBase.New(e)
		' Clone gives the copy its own G2dArco, so a later PcImposta or Trasforma on one element
		' leaves the other in place.
		Me.m_arc = e.m_arc.Clone
		Me.m_str = e.m_str
	End Sub

	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "ArcoCerchio"
		End Get
	End Property

	''' <summary>
	''' True for every value of fog, so an arc is always counted when bounds are gathered.
	''' </summary>
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			Return True
		End Get
	End Property

	Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Int32
		Get
			' Only the Tratteggio style kind applies here. Any other kind reads as -1, and the
			' setter ignores it.
			Select Case ts
				Case CadStile.TipologiaStile.Tratteggio : Return Me.m_str
			End Select
			Return -1
		End Get
		Set(ByVal Value As Int32)
			Select Case ts
				Case CadStile.TipologiaStile.Tratteggio : Me.m_str = Value
			End Select
		End Set
	End Property

	Public Overrides ReadOnly Property PcNum() As Int32
		Get
			Return 3
		End Get
	End Property

	Public Overrides ReadOnly Property PcVal(ByVal i As Int32) As G2dPunto
		Get
			' Indices 0, 1 and 2 map to the start, middle and end points, which matches the count
			' of 3 from PcNum. Any other index throws.
			Select Case i
				Case 0 : Return Me.m_arc.PuntoIniziale
				Case 1 : Return Me.m_arc.PuntoMedio
				Case 2 : Return Me.m_arc.PuntoFinale
				Case Else : Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	Public Overrides ReadOnly Property PmNum() As Int32
		Get
			Return 1
		End Get
	End Property

	Public Overrides ReadOnly Property PmVal(ByVal i As Int32) As G2dPunto
		Get
			Select Case i
				Case 0 : Return Me.m_arc.PuntoMedio
				Case Else : Throw New ErrIndiceInadattoException(i)
			End Select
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

	''' <summary>
	''' Moves one of the three defining points. pdef is not read, and the result is True whenever
	''' the index is valid.
	''' </summary>
	Public Overrides Function PcImposta(ByVal i As Int32, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		Select Case i
			Case 0 : Me.m_arc.PuntoIniziale = pc
			Case 1 : Me.m_arc.PuntoMedio = pc
			Case 2 : Me.m_arc.PuntoFinale = pc
			Case Else : Throw New ErrIndiceInadattoException(i)
		End Select
		Return True
	End Function

	Public Overrides Function Limiti() As G2dRett
		Return Me.m_arc.Limiti
	End Function

	''' <summary>
	''' Unlike the parameterless Limiti, which is purely geometric, this overload passes the drawer,
	''' the reference transform and the resolved dash style to Cad.LimitiArco.
	''' </summary>
	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		Return Cad.LimitiArco(dis, Me.m_arc, tr_rf, ist.StileTratto(Me.m_str))
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim arc As G2dArco
		' Cloning first keeps m_arc in element coordinates; transforming it directly would shift
		' the element on every hit test. The overloads below that take tr_rf follow the same
		' pattern.
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return arc.Interseca(p0, p1)
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return arc.Interseca(p0, p1, ip)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return arc.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return arc.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		' Double dispatch: the transformed arc goes to the other element, whose own Interseca
		' overload does the geometric test, and tr_rf is passed on with it.
		Return ele.Interseca(arc, dis, tr_rf, ist)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return ele.Interseca(arc, ip, dis, tr_rf, ist)
	End Function

	''' <summary>
	''' The overloads without tr_rf test the stored arc as it is.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Return Me.m_arc.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Int32
		Return Me.m_arc.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Return ele.Interseca(Me.m_arc)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Int32
		Return ele.Interseca(Me.m_arc, ip)
	End Function

	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		Dim arc As G2dArco
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		Return arc.Distanza(p0)
	End Function

	''' <summary>
	''' There are three candidates: the foot of the centre on the line (pf, vf) projected back onto
	''' the arc, the start point and the end point. The candidate with the smallest
	''' DistanzaPuntoRetta2 value wins, and because the test is a strict &lt;, a tie keeps the
	''' earlier candidate.
	''' </summary>
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		Dim arc As G2dArco
		Dim pr, best As G2dPunto
		Dim dist, bdist As Double
		arc = Me.m_arc.Clone
		arc.Trasforma(tr_rf)
		pr = arc.Centro
		G2d.ProiettaPuntoSuRetta(pf, vf, pr, pr)
		' pr is both the input and the output of each projection, so after these two calls it
		' holds a point on the arc.
		arc.Proietta(pr, pr)
		bdist = G2d.DistanzaPuntoRetta2(pr, pf, vf)
		best = pr
		dist = G2d.DistanzaPuntoRetta2(arc.PuntoIniziale, pf, vf)
		If dist < bdist Then
			bdist = dist
			best = arc.PuntoIniziale
		End If
		dist = G2d.DistanzaPuntoRetta2(arc.PuntoFinale, pf, vf)
		If dist < bdist Then
			bdist = dist
			best = arc.PuntoFinale
		End If
		Return best
	End Function

	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		Return Me.m_arc.Proietta(p, ppr)
	End Function

	''' <summary>
	''' Unlike the query methods, this changes m_arc itself.
	''' </summary>
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		Me.m_arc.Trasforma(tr)
	End Sub

	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		Cad.DisegnaArco(dis, Me.m_arc, tr_rf, tr_fd, Me.Colore, ist.StileTratto(Me.m_str), opzd)
	End Sub

	''' <summary>
	''' The base-class export runs first. The arc is then written as centre, radius and start and
	''' end angles, not as its three defining points.
	''' </summary>
	Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
		MyBase.Esporta(sc, opz, tr_rf, ist)
		sc.ScriviArco(Me.m_arc.Centro, Me.m_arc.Raggio, _
			Me.m_arc.AngoloIniziale, Me.m_arc.AngoloFinale, tr_rf, Me.Colore, ist.StileTratto(Me.m_str))
	End Sub

	Public Overrides Function Clone() As CadElemento
		Return New CadEleArco(Me)
	End Function

	Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
		Dim ea As CadEleArco
		' The base comparison runs before the null and type checks. The arcs are compared with
		' Object.Equals, so they must match under G2dArco's own Equals.
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		If Not (TypeOf obj Is CadEleArco) Then Return False
		ea = CType(obj, CadEleArco)
		If Me.m_str <> ea.m_str Then Return False
		If Not Object.Equals(Me.m_arc, ea.m_arc) Then Return False
		Return True
	End Function
End Class
