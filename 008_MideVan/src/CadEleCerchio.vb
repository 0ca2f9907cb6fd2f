' Wraps a circle, built from a centre c and a size value d, as a CAD element that can be drawn,
' picked and exported. The geometry lives in a G2dCerchio, alongside a dash style index m_str and
' a hatch style index m_sre. The centre is the single control point, and there are no midpoint
' grips. As with the arc, queries that take tr_rf work on a transformed clone, and only Trasforma
' changes the stored circle. Bounds, drawing and export resolve both style indices through ist.
' Export can swap the hatch style depending on opz.EsportaRetini.
Imports System

<Serializable()>
Friend NotInheritable Class CadEleCerchio
	Inherits CadElementoPred

	Private m_cer As G2dCerchio
	''' <summary>
	''' Dash style index, resolved with ist.StileTratto. It starts at 0.
	''' </summary>
	Private m_str As Int32
	''' <summary>
	''' Hatch style index, resolved with ist.StileRetino. It starts at 0.
	''' </summary>
	Private m_sre As Int32

	Friend Sub New(ByVal c As G2dPunto, ByVal d As Double, ByVal info As String)
		MyBase.New(info)
		Me.m_cer = New G2dCerchio(c, d)
		Me.m_str = 0
		Me.m_sre = 0
	End Sub

	Friend Sub New(ByVal e As CadEleCerchio)
		MyBase.New(e)
		' Clone gives the copy its own G2dCerchio, so the two elements can be moved independently.
		Me.m_cer = e.m_cer.Clone
		Me.m_str = e.m_str
		Me.m_sre = e.m_sre
	End Sub

	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "Cerchio"
		End Get
	End Property

	''' <summary>
	''' True for every value of fog.
	''' </summary>
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			Return True
		End Get
	End Property

	Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Int32
		Get
			' Two style kinds apply here, Tratteggio and Retino. Any other kind reads as -1, and
			' the setter ignores it.
			Select Case ts
				Case CadStile.TipologiaStile.Tratteggio : Return Me.m_str
				Case CadStile.TipologiaStile.Retino : Return Me.m_sre
			End Select
			Return -1
		End Get
		Set(ByVal Value As Int32)
			Select Case ts
				Case CadStile.TipologiaStile.Tratteggio : Me.m_str = Value
				Case CadStile.TipologiaStile.Retino : Me.m_sre = Value
			End Select
		End Set
	End Property

	Public Overrides ReadOnly Property PcNum() As Int32
		Get
			Return 1
		End Get
	End Property

	''' <summary>
	''' The centre is the only control point, and PcImposta changes nothing but Centro.
	''' </summary>
	Public Overrides ReadOnly Property PcVal(ByVal i As Int32) As G2dPunto
		Get
			Select Case i
				Case 0 : Return Me.m_cer.Centro
				Case Else : Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	Public Overrides ReadOnly Property PmNum() As Int32
		Get
			Return 0
		End Get
	End Property

	''' <summary>
	''' With PmNum at 0 there are no midpoint grips, so every index throws.
	''' </summary>
	Public Overrides ReadOnly Property PmVal(ByVal i As Int32) As G2dPunto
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

	''' <summary>
	''' pdef is not read, and the result is True whenever the index is 0.
	''' </summary>
	Public Overrides Function PcImposta(ByVal i As Int32, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		Select Case i
			Case 0 : Me.m_cer.Centro = pc
			Case Else : Throw New ErrIndiceInadattoException(i)
		End Select
		Return True
	End Function

	Public Overrides Function Limiti() As G2dRett
		Return Me.m_cer.Limiti
	End Function

	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		' Both the dash style and the hatch style go to Cad.LimitiCerchio, along with the drawer
		' and the reference transform.
		Return Cad.LimitiCerchio(dis, Me.m_cer, tr_rf, ist.StileTratto(Me.m_str), ist.StileRetino(Me.m_sre))
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim cer As G2dCerchio
		' Cloning before the transform keeps m_cer in element coordinates. The overloads below
		' that take tr_rf follow the same pattern.
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return cer.Interseca(p0, p1)
	End Function

	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return cer.Interseca(p0, p1, ip)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return cer.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return cer.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		' Double dispatch: the transformed circle goes to the other element, which performs the
		' geometric test itself.
		Return ele.Interseca(cer, dis, tr_rf, ist)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Int32
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return ele.Interseca(cer, ip, dis, tr_rf, ist)
	End Function

	''' <summary>
	''' The overloads without tr_rf test the stored circle as it is.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Return Me.m_cer.Interseca(lin)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Int32
		Return Me.m_cer.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Return ele.Interseca(Me.m_cer)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Int32
		Return ele.Interseca(Me.m_cer, ip)
	End Function

	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		Dim cer As G2dCerchio
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		Return cer.Distanza(p0)
	End Function

	''' <summary>
	''' Projects the centre onto the line (pf, vf), then projects that foot back onto the circle.
	''' Unlike the arc, there are no endpoints to compare, so this single point is returned without
	''' any distance check.
	''' </summary>
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		Dim cer As G2dCerchio
		Dim pr As G2dPunto
		Dim best As G2dPunto
		cer = Me.m_cer.Clone
		cer.Trasforma(tr_rf)
		pr = cer.Centro
		G2d.ProiettaPuntoSuRetta(pf, vf, pr, pr)
		cer.Proietta(pr, pr)
		best = pr
		Return best
	End Function

	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		Return Me.m_cer.Proietta(p, ppr)
	End Function

	''' <summary>
	''' Unlike the query methods, this changes m_cer itself.
	''' </summary>
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		Me.m_cer.Trasforma(tr)
	End Sub

	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		Cad.DisegnaCerchio(dis, Me.m_cer, tr_rf, tr_fd, Me.Colore, ist.StileTratto(Me.m_str), ist.StileRetino(Me.m_sre), opzd)
	End Sub

	Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
		MyBase.Esporta(sc, opz, tr_rf, ist)
		' When opz.EsportaRetini is False, the hatch style at index 1 of ist replaces m_sre.
		' Centre, radius, transform, colour and dash style are the same in both branches.
		If opz.EsportaRetini Then
			Cad.EsportaCerchio(sc, Me.m_cer.Centro, Me.m_cer.Raggio, _
				tr_rf, Me.Colore, ist.StileTratto(Me.m_str), ist.StileRetino(Me.m_sre))
		Else
			Cad.EsportaCerchio(sc, Me.m_cer.Centro, Me.m_cer.Raggio, _
				tr_rf, Me.Colore, ist.StileTratto(Me.m_str), ist.StileRetino(1))
		End If
	End Sub

	Public Overrides Function Clone() As CadElemento
		Return New CadEleCerchio(Me)
	End Function

	Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
		Dim ec As CadEleCerchio
		' The base comparison runs before the null and type checks. Both style indices must match,
		' and the circles are compared with Object.Equals.
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		If Not (TypeOf obj Is CadEleCerchio) Then Return False
		ec = CType(obj, CadEleCerchio)
		If Me.m_str <> ec.m_str Then Return False
		If Me.m_sre <> ec.m_sre Then Return False
		If Not Object.Equals(Me.m_cer, ec.m_cer) Then Return False
		Return True
	End Function
End Class
