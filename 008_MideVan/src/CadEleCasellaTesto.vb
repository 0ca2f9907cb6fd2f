' Represents a text box with an anchor point m_p0, a width m_bas, a height m_alt and a rotation
' m_ang, plus the text, its alignment, fit mode, margins and a text style index. The outline is
' rebuilt from anchor, width, height and angle whenever it is needed. Every hit, distance,
' nearest-point and projection query works on that quadrilateral, moved by tr_rf when one is
' given. The anchor is the one control point, and four midpoint grips sit on the sides of the
' outline. Trasforma rewrites the stored parameters, since there is no geometry object to move.
' Drawing and DXF export pass all of them, with the resolved text style, to the Cad helpers.
Imports System

<Serializable()>
Friend NotInheritable Class CadEleCasellaTesto
	Inherits CadElementoPred

	Private m_p0 As G2dPunto
	Private m_bas As Double
	Private m_alt As Double
	Private m_txt As String
	''' <summary>
	''' Rotation of the box. Trasforma adds the angle of the transformed x axis to it.
	''' </summary>
	Private m_ang As Double
	Private m_all As G2d.Allineamento
	Private m_ada As Cad.MCAdattamento
	''' <summary>
	''' Margins are scaled by Trasforma and used only in drawing, export and Equals, never in the
	''' outline.
	''' </summary>
	Private m_marg As G2d.MarginiRett
	''' <summary>
	''' Index into the style set's text styles, resolved with ist.StileTesto. It is read and written
	''' only through Stile with TipologiaStile.Testo.
	''' </summary>
	Private m_ste As Int32

	Friend Sub New(ByVal p0 As G2dPunto, _
		ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, _
		ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, _
		ByVal info As String)
		MyBase.New(info)
		Me.m_p0 = p0
		Me.m_bas = bas
		Me.m_alt = alt
		Me.m_txt = txt
		Me.m_all = all
		Me.m_ada = ada
		Me.m_ang = ang
		Me.m_marg = marg
		Me.m_ste = 0
	End Sub

	Friend Sub New(ByVal e As CadEleCasellaTesto)
		MyBase.New(e)
		Me.m_p0 = e.m_p0
		Me.m_bas = e.m_bas
		Me.m_alt = e.m_alt
		Me.m_txt = e.m_txt
		Me.m_all = e.m_all
		Me.m_ada = e.m_ada
		Me.m_marg = e.m_marg
		Me.m_ang = e.m_ang
		Me.m_ste = e.m_ste
	End Sub

	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "CasellaTesto"
		End Get
	End Property

	''' <summary>
	''' True for any fog, so the box always contributes to bounds.
	''' </summary>
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			Return True
		End Get
	End Property

	Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Int32
		Get
			' Only the Testo style kind applies here. Other kinds read as -1 and are ignored on
			' write.
			Select Case ts
				Case CadStile.TipologiaStile.Testo : Return Me.m_ste
			End Select
			Return -1
		End Get
		Set(ByVal Value As Int32)
			Select Case ts
				Case CadStile.TipologiaStile.Testo : Me.m_ste = Value
			End Select
		End Set
	End Property

	''' <summary>
	''' Changing the alignment affects drawing, export and Equals, but not the outline used for
	''' picking and bounds.
	''' </summary>
	Public Overrides Property Allineamento() As G2d.Allineamento
		Get
			Return Me.m_all
		End Get
		Set(ByVal Value As G2d.Allineamento)
			Me.m_all = Value
		End Set
	End Property

	Public Overrides ReadOnly Property PcNum() As Int32
		Get
			Return 1
		End Get
	End Property

	''' <summary>
	''' The anchor is the only control point, so moving it through PcImposta shifts the box without
	''' resizing or rotating it.
	''' </summary>
	Public Overrides ReadOnly Property PcVal(ByVal i As Int32) As G2dPunto
		Get
			Select Case i
				Case 0 : Return Me.m_p0
				Case Else : Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	Public Overrides ReadOnly Property PmNum() As Int32
		Get
			Return 4
		End Get
	End Property

	''' <summary>
	''' Midpoint grips are computed in the box's own axes as offsets from m_p0: (bas/2, 0), (bas,
	''' alt/2), (bas/2, alt) and (0, alt/2). For example, with bas = 10 and alt = 4, index 1 gives
	''' m_p0 + (10, 2) before the transform.
	''' </summary>
	Public Overrides ReadOnly Property PmVal(ByVal i As Int32) As G2dPunto
		Get
			Dim p As G2dPunto
			Dim tr_rf As G2dTrasf
			Select Case i
				Case 0 : p = Me.m_p0.Traslato(0.5 * Me.m_bas, 0.0)
				Case 1 : p = Me.m_p0.Traslato(Me.m_bas, 0.5 * Me.m_alt)
				Case 2 : p = Me.m_p0.Traslato(0.5 * Me.m_bas, Me.m_alt)
				Case 3 : p = Me.m_p0.Traslato(0.0, 0.5 * Me.m_alt)
				Case Else : Throw New ErrIndiceInadattoException(i)
			End Select
			' The offset point then goes through a G2dTrasf built from m_ang and the anchor's
			' coordinates, so the grips follow the box's rotation.
			tr_rf = New G2dTrasf(Me.m_ang, Me.m_p0.X, Me.m_p0.Y)
			Return tr_rf.Trasforma(p)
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
	''' pdef is not read, and 0 is the only index accepted.
	''' </summary>
	Public Overrides Function PcImposta(ByVal i As Int32, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		Select Case i
			Case 0 : Me.m_p0 = pc
			Case Else : Throw New ErrIndiceInadattoException(i)
		End Select
		Return True
	End Function

	''' <summary>
	''' These bounds come from the outline's corners, so a rotated box gets a wider rectangle than
	''' bas by alt.
	''' </summary>
	Public Overrides Function Limiti() As G2dRett
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return quad.Limiti
	End Function

	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		Return Cad.LimitiCasellaTesto(dis, Me.m_p0, Me.m_bas, Me.m_alt, Me.m_ang, tr_rf, ist.StileTesto(Me.m_ste))
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		' Only this local outline is transformed; the stored fields stay in element coordinates.
		quad.Trasforma(tr_rf)
		Return quad.Interseca(p0, p1)
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		Return quad.Interseca(p0, p1, ip)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		Return quad.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		Return quad.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		' Double dispatch: the transformed outline goes to the other element, which performs the
		' test itself.
		Return ele.Interseca(quad, dis, tr_rf, ist)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		Return ele.Interseca(quad, ip, dis, tr_rf, ist)
	End Function

	''' <summary>
	''' The overloads without tr_rf use the outline in element coordinates.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return quad.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Int32
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return quad.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return ele.Interseca(quad)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Int32
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return ele.Interseca(quad, ip)
	End Function

	''' <summary>
	''' Returns the smallest of three distances: to the outline, to the segment joining corners 0
	''' and 2, and to the segment joining corners 1 and 3. A point inside the box that lies far from
	''' every edge but near one of those segments therefore still gets a small distance.
	''' </summary>
	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		Dim d1, d2, d3 As Double
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		d1 = quad.Distanza(p0)
		d2 = G2d.DistanzaPuntoSegmento(p0, quad(0), quad(2))
		d3 = G2d.DistanzaPuntoSegmento(p0, quad(1), quad(3))
		Return System.Math.Min(System.Math.Min(d1, d2), d3)
	End Function

	''' <summary>
	''' Only the four corners are candidates. Starting from corner 0, the corner with the smallest
	''' DistanzaPuntoRetta2 value to the line (pf, vf) wins, and the strict &lt; keeps the lower
	''' index on ties.
	''' </summary>
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		Dim quad As G2dQuadrilatero
		Dim p As G2dPunto
		Dim i As Int32
		Dim d, db As Double
		Dim pb As G2dPunto
		quad = Me.QuadrilateroContorno
		quad.Trasforma(tr_rf)
		pb = quad(0)
		db = G2d.DistanzaPuntoRetta2(pb, pf, vf)
		For i = 1 To 3
			p = quad(i)
			d = G2d.DistanzaPuntoRetta2(p, pf, vf)
			If d < db Then
				db = d
				pb = p
			End If
		Next
		Return pb
	End Function

	''' <summary>
	''' Projection uses the outline untransformed.
	''' </summary>
	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		Dim quad As G2dQuadrilatero
		quad = Me.QuadrilateroContorno
		Return quad.Proietta(p, ppr)
	End Function

	''' <summary>
	''' Each stored parameter is updated in turn. The anchor is transformed directly, and the angle
	''' grows by the direction of the transformed unit x vector. The margins are scaled by
	''' tr.MatScalaMediata, and the new width and height are the lengths of the transformed vectors
	''' (bas, 0) and (0, alt). For example, a uniform scale by 2 with bas = 10 and alt = 4 gives a
	''' width of 20 and a height of 8, while m_ang is unchanged.
	''' </summary>
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		Dim v As G2dVettore
		Me.m_p0 = tr.Trasforma(Me.m_p0)
		v = New G2dVettore(1.0, 0.0)
		v = tr.Trasforma(v)
		Me.m_ang = Me.m_ang + v.Angolo
		Me.m_marg.Scala(tr.MatScalaMediata)
		v = New G2dVettore(Me.m_bas, 0.0)
		v = tr.Trasforma(v)
		Me.m_bas = v.Modulo
		v = New G2dVettore(0.0, Me.m_alt)
		v = tr.Trasforma(v)
		Me.m_alt = v.Modulo
	End Sub

	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		Cad.DisegnaCasellaTesto(dis, Me.m_p0, Me.m_bas, Me.m_alt, Me.m_txt, Me.m_ang, Me.m_all, _
			Me.m_ada, Me.m_marg, tr_rf, tr_fd, Me.Colore, ist.StileTesto(Me.m_ste), opzd)
	End Sub

	Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
		' The base-class export runs first, then Cad.EsportaCasellaTesto receives the same
		' parameters used for drawing.
		MyBase.Esporta(sc, opz, tr_rf, ist)
		Cad.EsportaCasellaTesto(sc, Me.m_p0, Me.m_bas, Me.m_alt, Me.m_txt, Me.m_ang, Me.m_all, Me.m_ada, Me.m_marg, _
			tr_rf, Me.Colore, ist.StileTesto(Me.m_ste))
	End Sub

	''' <summary>
	''' Fills pp with the outline's corner points, built from the same four parameters as
	''' QuadrilateroContorno.
	''' </summary>
	Private Sub PuntiContorno(ByRef pp() As G2dPunto)
		Cad.CalcEleCasellaTestoPuntiContorno(Me.m_p0, Me.m_bas, Me.m_alt, Me.m_ang, pp)
	End Sub

	''' <summary>
	''' Builds the outline from anchor, width, height and angle only; text, alignment, fit mode and
	''' margins have no effect on it.
	''' </summary>
	Private Function QuadrilateroContorno() As G2dQuadrilatero
		Return Cad.CalcEleCasellaTestoQuadrilateroContorno(Me.m_p0, Me.m_bas, Me.m_alt, Me.m_ang)
	End Function

	Public Overrides Function Clone() As CadElemento
		Return New CadEleCasellaTesto(Me)
	End Function

	Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
		Dim et As CadEleCasellaTesto
		' The base comparison comes first, then every field is checked. m_p0 and m_all are
		' compared with Equals; the other fields use <>.
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		If Not (TypeOf obj Is CadEleCasellaTesto) Then Return False
		et = CType(obj, CadEleCasellaTesto)
		If Not Me.m_p0.Equals(et.m_p0) Then Return False
		If Me.m_bas <> et.m_bas Then Return False
		If Me.m_alt <> et.m_alt Then Return False
		If Me.m_txt <> et.m_txt Then Return False
		If Me.m_ang <> et.m_ang Then Return False
		If Me.m_ada <> et.m_ada Then Return False
		If Not Me.m_all.Equals(et.m_all) Then Return False
		If Me.m_marg <> et.m_marg Then Return False
		If Me.m_ste <> et.m_ste Then Return False
		Return True
	End Function
End Class
