Option Explicit On
Imports System.Math
Imports System.Xml
Imports IS_Risorse
Public Module G3d
#Region " Enumerati "
	''' <summary>Enumera le posizioni relative ortogonali rispetto ad un centro</summary>
	<System.Serializable()> Public Enum AllinProf As Integer
		Dietro = -1
		Centro = 0
		Davanti = 1
	End Enum
	''' <summary>Un oggetto grafico 3D nel "box" deve essere allineato per
	''' poter essere orientato</summary>
	<System.Serializable()> Public Structure Allineamento
		Implements System.ICloneable
		Implements IXmlConvertibile
		Implements IEquatable(Of Allineamento)

		''' <summary>
		''' Default value is Centro on all three axes, the same as Centrato.
		''' </summary>
		Private m_ao As AllinOriz
		Private m_av As AllinVert
		Private m_ap As AllinProf

		Public Sub New(ao As AllinOriz, av As AllinVert, ap As AllinProf)
			m_ao = ao
			m_av = av
			m_ap = ap
		End Sub

		Property AllinOr As AllinOriz
			Get
				Return m_ao
			End Get
			Set
				m_ao = Value
			End Set
		End Property

		Property AllinVe As AllinVert
			Get
				Return m_av
			End Get
			Set
				m_av = Value
			End Set
		End Property

		Property AllinPr As AllinProf
			Get
				Return m_ap
			End Get
			Set
				m_ap = Value
			End Set
		End Property

		Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
			Return Clone()
		End Function

		Public Function Clone() As Allineamento
			Return New Allineamento(m_ao, m_av, m_ap)
		End Function

		Public Overrides Function Equals(obj As Object) As Boolean
			If Not TypeOf obj Is Allineamento Then Return False
			Return Equals(DirectCast(obj, Allineamento))
		End Function

		Public Overloads Function Equals(a As Allineamento) As Boolean Implements IEquatable(Of Allineamento).Equals
			' Equal only when all three positions match.
			If Me.m_ao <> a.m_ao Then Return False
			If Me.m_av <> a.m_av Then Return False
			If Me.m_ap <> a.m_ap Then Return False
			Return True
		End Function

		Public Overloads Shared Operator =(a As Allineamento, b As Allineamento) As Boolean
			Return a.Equals(b)
		End Operator

		Public Overloads Shared Operator <>(a As Allineamento, b As Allineamento) As Boolean
			Return Not (a = b)
		End Operator

		Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri as String) Implements IXmlConvertibile.ConvertiInXml
			wrt.WriteStartElement("G3d_Allineamento", ns_uri)
			wrt.WriteAttributeString("versione", ns_uri, "1.0")
			wrt.WriteAttributeString("ao", ns_uri, XmlConvert.ToString(CInt(m_ao)))
			wrt.WriteAttributeString("av", ns_uri, XmlConvert.ToString(CInt(m_av)))
			wrt.WriteAttributeString("ap", ns_uri, XmlConvert.ToString(CInt(m_ap)))
			wrt.WriteEndElement()
		End Sub
		Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri as String) Implements IXmlConvertibile.ConvertiDaXml
			If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G3d_Allineamento" Then Throw New ErrXmlConvNomeElementoException("G3d_Allineamento", rdr.LocalName)
			' versione must be the first attribute. If it is present but comes later, the
			' missing-attribute exception is raised.
			If (rdr.MoveToFirstAttribute) AndAlso rdr.LocalName = "versione" Then
				If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3d_Allineamento", rdr.Value)
			Else
				Throw New ErrXmlConvAttributoMancanteException("G3d_Allineamento", "versione")
			End If
			' Attributes are matched by local name only. Unknown ones are ignored, and missing ao,
			' av or ap keep their current values. Integers are cast to the enums without a range
			' check.
			Do While rdr.MoveToNextAttribute
				Select Case rdr.LocalName
					Case "ao" : m_ao = CType(XmlConvert.ToInt32(rdr.Value), AllinOriz)
					Case "av" : m_av = CType(XmlConvert.ToInt32(rdr.Value), AllinVert)
					Case "ap" : m_ap = CType(XmlConvert.ToInt32(rdr.Value), AllinProf)
				End Select
			Loop
			' Moves past the whole element so the caller's reader continues after it.
			rdr.Skip()
		End Sub
		Public Shared Function NomeElementoXml(ns_prefix as String) As String
			' Builds the qualified name with the prefix, or the bare name when the prefix is null
			' or empty.
			If String.IsNullOrEmpty(ns_prefix) Then
				Return "G3d_Allineamento" 
			Else
				Return ns_prefix & ":G3d_Allineamento"
			End If
		End Function

		Public Shared ReadOnly Property Centrato As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Centro, AllinProf.Centro)
			End Get
		End Property

		Public Shared ReadOnly Property CentroSinistraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Centro, AllinProf.Davanti)
			End Get
		End Property

		Public Shared ReadOnly Property CentroDestraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Centro, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SopraCentroDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sopra, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SopraSinistraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sopra, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SopraDestraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sopra, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SottoCentroDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sotto, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SottoSinistraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sotto, AllinProf.Davanti)
			End Get
		End Property
		Public Shared ReadOnly Property SottoDestraDavanti As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sotto, AllinProf.Davanti)
			End Get
		End Property


		Public Shared ReadOnly Property CentroSinistraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Centro, AllinProf.Dietro)
			End Get
		End Property

		Public Shared ReadOnly Property CentroDestraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Centro, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraCentroDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sopra, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraSinistraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sopra, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraDestraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sopra, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoCentroDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sotto, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoSinistraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sotto, AllinProf.Dietro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoDestraDietro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sotto, AllinProf.Dietro)
			End Get
		End Property


		Public Shared ReadOnly Property CentroSinistraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Centro, AllinProf.Centro)
			End Get
		End Property

		Public Shared ReadOnly Property CentroDestraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Centro, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraCentroCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sopra, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraSinistraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sopra, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SopraDestraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sopra, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoCentroCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Centro, AllinVert.Sotto, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoSinistraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sotto, AllinProf.Centro)
			End Get
		End Property
		Public Shared ReadOnly Property SottoDestraCentro As Allineamento
			Get
				Return New Allineamento(AllinOriz.Destra, AllinVert.Sotto, AllinProf.Centro)
			End Get
		End Property
	End Structure

#End Region

	Public Function VettoreMedio(v0 As G3dVettore, v1 As G3dVettore, Optional ByVal r As Double = 0.5) As G3dVettore
		' r=0 gives v0 and r=1 gives v1. Other values interpolate, or extrapolate outside [0, 1].
		Return New G3dVettore(v0.u + (v1.u - v0.u) * r, v0.v + (v1.v - v0.v) * r, v0.w + (v1.w - v0.w) * r)
	End Function

	Public Function PuntoMedio(p0 As G3dPunto, p1 As G3dPunto, Optional ByVal c As Double = 0.5) As G3dPunto
		Return New G3dPunto(p0.x + (p1.x - p0.x) * c, p0.y + (p1.y - p0.y) * c, p0.z + (p1.z - p0.z) * c)
	End Function

	Public Function PosizionePuntoPiano(p As G3dPunto, p0p As G3dPunto, vp As G3dVettore) As Double
		' Signed: positive on the side vp points to, and scaled by |vp| unless vp is unit length.
		Return (p.x - p0p.x) * vp.u + (p.y - p0p.y) * vp.v + (p.z - p0p.z) * vp.w
	End Function

	''' <summary>Individua la posizione raggio/triangolo</summary>
	''' <param name="p">Punto di arrivo della trasversale</param>
	''' <param name="v">Vettore trasversale (il raggio)</param>
	''' <param name="p0t">Primo vertice del triangolo</param>
	''' <param name="p1t">Secondo vertice del triangolo</param>
	''' <param name="p2t">Terzo vertice del triangolo</param>
	''' <param name="vnp">Versore normale al piano del triangolo</param>
	''' <param name="pi">Punto di intersezione</param>
	''' <param name="prec">Precisione sulle coordinate</param>
	''' <returns>
	''' <para>-1 se il raggio non interseca il triangolo</para>
	''' <para> 0 se lo intersecano nel vertice 0</para>
	''' <para> 1 se lo intersecano nel vertice 1</para>
	''' <para> 2 se lo intersecano nel vertice 2</para>
	''' </returns>
	Public Function PosizioneRaggioTriangolo(p As G3dPunto, v As G3dVettore, _
																	p0t As G3dPunto, p1t As G3dPunto, p2t As G3dPunto, _
																	vnp As G3dVettore, ByRef pi As G3dPunto, prec As Double) As Integer
		Dim pn0 As G3dPunto, pn1 As G3dPunto, pn2 As G3dPunto
		Dim vpr As G3dVettore
		Dim r0 As Integer, r1 As Integer, r2 As Integer, s0 As Double, s1 As Double, s2 As Double

		' pi is set to p first, so every -1 return leaves pi equal to p. Other returns overwrite
		' it.
		pi = p

		'Piano ortogonale al piano triangolo e al raggio
		vpr = vnp.ProdVett(v)

		'Verifica terna compatta
		If vpr.Modulo2 <= prec Then Return -1
		vpr.Versore()

		'Intersegamenti dei lati con il piano perpendicolare
		r0 = G3d.IntersecaSegmentoPiano(p0t, p1t, p, vpr, pn0, prec)
		r1 = G3d.IntersecaSegmentoPiano(p1t, p2t, p, vpr, pn1, prec)
		r2 = G3d.IntersecaSegmentoPiano(p2t, p0t, p, vpr, pn2, prec)

		'No nessuna incidenza
		If r0 > 1 AndAlso r1 > 1 AndAlso r2 > 1 Then Return -1

		'Là incidenza su un lato
		'Se il raggio incide il lato allora incide solo quel lato
		If r0 = 2 Then
			s0 = v.ProdScal(p0t, p1t)
			If s0 < 0.0 Then pi = p0t Else pi = p1t
			Return 0
		ElseIf r1 = 2 Then
			s1 = v.ProdScal(p1t, p2t)
			If s1 < 0.0 Then pi = p1t Else pi = p2t
			Return 1
		ElseIf r2 = 2 Then
			s2 = v.ProdScal(p2t, p0t)
			If s2 < 0.0 Then pi = p2t Else pi = p0t
			Return 2
		End If

		'Intersezioni con 2 o 3 lati
		'Incide solo in quel lato che risponde quello con incidenza nel senso
		'del raggio (quindi l'unico prodotto scalare positivo)
		If r0 = 1 AndAlso r1 = 1 AndAlso r2 = 1 Then
			s0 = v.ProdScal(p, pn0)
			s1 = v.ProdScal(p, pn1)
			s2 = v.ProdScal(p, pn2)
			If s0 > s1 Then
				If s0 > s2 Then
					pi = pn0
					Return 0
				End If
				pi = pn2
				Return 2
			Else
				If s1 > s2 Then
					pi = pn1
					Return 1
				End If
				pi = pn2
				Return 2
			End If
		End If

		'Intersezioni con 2 lati: si può configurare solo se lo spigolo è antiorario
		'Inoltre una sola incidenza nel senso concorde, se c'è
		If r0 = 1 AndAlso r1 = 1 Then
			s0 = v.ProdScal(p, pn0)
			s1 = v.ProdScal(p, pn1)
			If s0 > s1 Then
				pi = pn0
				Return 0
			End If
			pi = pn1
			Return 1
		ElseIf r0 = 1 AndAlso r2 = 1 Then
			s0 = v.ProdScal(p, pn0)
			s2 = v.ProdScal(p, pn2)
			If s0 > s2 Then
				pi = pn0
				Return 0
			End If
			pi = pn2
			Return 2
		ElseIf r1 = 1 AndAlso r2 = 1 Then
			s1 = v.ProdScal(p, pn1)
			s2 = v.ProdScal(p, pn2)
			If s1 > s2 Then
				pi = pn1
				Return 1
			End If
			pi = pn2
			Return 2
		End If

		'Intersezione vertice
		'Si considera l'unica intersezione con positività non nulla con tolleranza
		If r0 = 1 Then
			s0 = v.ProdScal(p, pn0)
			If s0 >= (-prec) Then
				pi = pn0
				Return 0
			End If
		End If
		If r1 = 1 Then
			s1 = v.ProdScal(p, pn1)
			If s1 >= (-prec) Then
				pi = pn1
				Return 1
			End If
		End If

		If r2 = 1 Then
			s2 = v.ProdScal(p, pn2)
			If s2 >= (-prec) Then
				pi = pn2
				Return 2
			End If
		End If

		'All other cases
		Return -1
	End Function

	''' <summary>Individua la posizione rispetto ad uno spigolo triangolare</summary>
	''' <param name="p0t">Primo vertice del triangolo</param>
	''' <param name="p1t">Secondo vertice del triangolo</param>
	''' <param name="p2t">Terzo vertice del triangolo</param>
	''' <param name="po">Punto posto nello spigolo</param>
	''' <returns>
	''' <para>-1 Punto "dentro" lo spigolo, stò seguendo il flusso delle maglie</para>
	''' <para> 0 Punto sul bordo lo spigolo</para>
	''' <para> 1 Punto "fuori" lo spigolo, sto trascurando qualcosa nella sopra o modificando il bordo</para>
	''' </returns>
	Public Function OrientamentoTriangolo(p0t As G3dPunto, p1t As G3dPunto, p2t As G3dPunto, po As G3dPunto) As Integer
		'Verifica se il punto sta sopra o sotto al piano del triangolo
		'Variabili di calcolo dei parametri del piano: equazione parametrica
		Dim pr As Double
		'Coefficienti del problema parametrico
		Dim a1 As Double = p1t.x - p0t.x
		Dim a2 As Double
		Dim b1 As Double = p1t.y - p0t.y
		Dim b2 As Double
		Dim c1 As Double = p1t.z - p0t.z
		Dim c2 As Double
		'Vettore normale al piano del triangolo
		Dim vpr As G3dVettore
		'Inizializzazione piano
		a2 = p2t.x - p1t.x
		b2 = p2t.y - p1t.y
		c2 = p2t.z - p1t.z
		' (p1-p0)×(p2-p1) equals (p1-p0)×(p2-p0), the normal given by the vertex order. A positive
		' result means po lies on the side that normal points to.
		vpr = G3d.VetProdottoVettoriale(a1, b1, c1, a2, b2, c2)

		'Piano tratto: verifico l'orientamento
		If vpr.Nullo(double.Epsilon) Then Return 0
		pr = G3d.PosizionePuntoPiano(po, p0t, vpr)
		If Abs(pr) <= Double.Epsilon Then Return 0
		Return If(pr > 0, 1, - 1)
	End Function

	''' <summary>Individua se 2 triangoli tri-adiacenti</summary>
	''' <param name="p0">Punto di diagonale inferiore</param>
	''' <param name="p1">Punto di diagonale superiore</param>
	''' <param name="pt">Punti triangolari</param>
	''' <param name="il">Indice del lato adiacente</param>
	''' <param name="prec">Precisione di test</param>
	''' <returns>Vero se i punti appartengono ad un lato da 2 triangoli, falso altrimenti</returns>
	Public Function AdiacenzaTriangolo(p0 As G3dPunto, p1 As G3dPunto, pt As G3dPunto(), ByRef il As Integer, prec As Double) As Boolean
		Dim d2 As Double, d5 As Double
		il = -1
		For i As Integer = 0 To 2
			' prec is compared with squared distances. The first test matches side i in reverse
			' order and the second in the same order. il stays -1 when no side matches.
			d2 = G3d.DistanzaPuntoPunto2(p0, pt((i + 1) Mod 3))
			d5 = G3d.DistanzaPuntoPunto2(p1, pt(i))
			If d2 <= prec AndAlso d5 <= prec Then
				il = i
				Return True
			End If
			d2 = G3d.DistanzaPuntoPunto2(p0, pt(i))
			d5 = G3d.DistanzaPuntoPunto2(p1, pt((i + 1) Mod 3))
			If d2 <= prec AndAlso d5 <= prec Then
				il = i
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>Individua se 2 triangoli con indicazione dell'adiacenza</summary>
	''' <param name="pt0">Punti triangolari 0</param>
	''' <param name="il0">Indice del lato adiacente 0</param>
	''' <param name="pt1">Punti triangolari 1</param>
	''' <param name="il1">Indice del lato adiacente 1</param>
	''' <param name="prec">Precisione di test</param>
	''' <returns>Vero se i triangoli sono adiacenti, falso altrimenti</returns>
	Public Function AdiacenzaTriangoli(pt0 As G3dPunto(), pt1 As G3dPunto(), ByRef il0 As Integer, ByRef il1 As Integer, prec As Double) As Boolean
		Dim d2 As Double, d5 As Double
		il0 = -1
		il1 = -1
		For i0 As Integer = 0 To 2
			For i1 As Integer = 0 To 2
				' The first test pairs the sides in opposite order, as for two triangles with the
				' same winding. The second pairs them in the same order. The first match found
				' sets il0 and il1.
				d2 = G3d.DistanzaPuntoPunto2(pt0(i0), pt1((i1 + 1) Mod 3))
				d5 = G3d.DistanzaPuntoPunto2(pt0((i0 + 1) Mod 3), pt1(i1))
				If d2 <= prec AndAlso d5 <= prec Then
					il0 = i0
					il1 = i1
					Return True
				End If
				d2 = G3d.DistanzaPuntoPunto2(pt0(i0), pt1(i1))
				d5 = G3d.DistanzaPuntoPunto2(pt0((i0 + 1) Mod 3), pt1((i1 + 1) Mod 3))
				If d2 <= prec AndAlso d5 <= prec Then
					il0 = i0
					il1 = i1
					Return True
				End If
			Next
		Next
		Return False
	End Function

	''' <summary>Calcola l'angolo tra 2 vettori</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Il valore dell'angolo</returns>
	Public Function Angolo(v0 As G3dVettore, v1 As G3dVettore) As Double
		Angolo = G3d.Angolo(v0.u, v0.v, v0.w, v1.u, v1.v, v1.w)
	End Function

	''' <summary>Calcola l'angolo tra 2 vettori(o piani)</summary>
	''' <param name="u0">Prima componente del primo vettore</param>
	''' <param name="v0">Seconda componente del primo vettore</param>
	''' <param name="w0">Terza componente del primo vettore</param>
	''' <param name="u1">Prima componente del secondo vettore</param>
	''' <param name="v1">Seconda componente del secondo vettore</param>
	''' <param name="w1">Terza componente del secondo vettore</param>
	''' <returns>Il valore dell'angolo</returns>
	Public Function Angolo(u0 As Double, v0 As Double, w0 As Double, u1 As Double, v1 As Double, w1 As Double) As Double
		Dim ang As Double
		Dim vpr As G3dVettore, vtr As G3dVettore, cos As Double, sin As Double

		'Calcolo il prodotto vettoriale
		vpr = G3d.VetProdottoVettoriale(u0, v0, w0, u1, v1, w1)

		'I vettori sono paralleli
		If vpr.Nullo(Double.Epsilon) Then
			'Prodotto scalare nullo
			cos = G3d.VetProdottoScalare(u0, v0, w0, u1, v1, w1)
			If cos < 0.0 Then
				Return PI
			Else
				Return 0.0
			End If
		End If

		'Direzione trasversa a v0 nel piano dei vettori
		vtr = G3d.VetProdottoVettoriale(vpr.u, vpr.v, vpr.w, u0, v0, w0)

		'Componente longitudinale di w1
		cos = G3d.VetProdottoScalare(u0, v0, w0, u1, v1, w1)

		'Componente trasversa di w1
		sin = G3d.VetProdottoScalare(vtr.u, vtr.v, vtr.w, u1, v1, w1)

		'Angolo minimo tra v0 e v1
		'NOTA: la scelta di angolo acuto od ottuso è ambigua
		'chi decide qual'è il verso di vpr?
		ang = System.Math.Acos(cos / System.Math.Sqrt((u0 * u0 + v0 * v0 + w0 * w0) * (u1 * u1 + v1 * v1 + w1 * w1)))

		'Individua l'orientamento
		If cos > 0.0 Then
			If sin > 0.0 Then
				Return ang
			ElseIf sin < 0.0 Then
				Return 2 * PI - ang
			Else
				Return 0.0
			End If
		ElseIf cos < 0.0 Then
			If sin > 0.0 Then
				Return ang
			ElseIf sin < 0.0 Then
				Return 2 * PI - ang
			Else
				Return PI
			End If
		Else
			If sin > 0.0 Then
				Return PI / 2.0
			Else
				Return 3 * PI / 2.0
			End If
		End If
	End Function

	''' <summary>Calcola l'angolo minimo tra 2 vettori</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Valore dell'angolo</returns>
	Public Function AngoloMin(v0 As G3dVettore, v1 As G3dVettore) As Double
		Return G3d.AngoloMin(v0.u, v0.v, v0.w, v1.u, v1.v, v1.w)
	End Function

	''' <summary>Calcola l'angolo minimo tra 2 vettori</summary>
	''' <param name="u0">Prima componente del primo vettore</param>
	''' <param name="v0">Seconda componente del primo vettore</param>
	''' <param name="w0">Terza componente del primo vettore</param>
	''' <param name="u1">Prima componente del secondo vettore</param>
	''' <param name="v1">Seconda componente del secondo vettore</param>
	''' <param name="w1">Terza componente del secondo vettore</param>
	''' <returns>Valore dell'angolo</returns>
	Public Function AngoloMin(u0 As Double, v0 As Double, w0 As Double, u1 As Double, v1 As Double, w1 As Double) As Double
		' A zero-length vector gives 0.
		Dim l As Double = System.Math.Sqrt((u0 * u0 + v0 * v0 + w0 * w0) * (u1 * u1 + v1 * v1 + w1 * w1))
		Dim c As Double
		If l <= Double.Epsilon Then Return 0.0
		c = (u0 * u1 + v0 * v1 + w0 * w1) / l
		' Rounding can push c slightly outside [-1, 1], where Acos returns NaN, so the ends are
		' clamped. Example: (1,0,0) and (0,1,0) give c=0 and PI/2.
		If c >= 1.0 Then Return 0
		If c <= -1.0 Then Return PI
		Return System.Math.Acos(c)
	End Function

	''' <summary>Tracciatura "linea di livello" nel triangolo</summary>
	''' <param name="p0">Punto 0</param>
	''' <param name="v0">Valore zeta Punto 0 </param>
	''' <param name="p1">Punto 1</param>
	''' <param name="v1">Valore zeta Punto 1</param>
	''' <param name="p2">Punto 2</param>
	''' <param name="v2">Valore zeta Punto 2</param>
	''' <param name="v">Valore da tracciare</param>
	''' <param name="l0">Primo punto linea di livello</param>
	''' <param name="l1">Secondo punto linea di livello</param>
	Public Function IsolineaTri(p0 As G3dPunto, v0 As Double, p1 As G3dPunto, v1 As Double, p2 As G3dPunto, v2 As Double, v As Double, ByRef l0 As G3dPunto, ByRef l1 As G3dPunto) As Boolean
		' Bit 4 marks v0 above the level, bit 2 marks v1 and bit 1 marks v2. 0 and 7 mean all
		' vertices are on one side and no line is drawn. Values equal to v count as below.
		Dim kz As Integer = If(v0 > v, 4, 0)
		If v1 > v Then kz += 2
		If v2 > v Then kz += 1
		'Come i bit, il valore 1 determina il nº di zeri comunque è 2 mai 3
		Select Case kz
			' In each case the lone vertex is on the other side from the two it is divided
			' against, so no denominator can be zero. Example: v0=1, v1=3, v2=3, v=2 gives kz=3
			' and l0 at the midpoint of p0-p1.
			Case 3, 4 : l0 = p0 + (v - v0) / (v1 - v0) * (p1 - p0) : l1 = p0 + (v - v0) / (v2 - v0) * (p2 - p0)
			Case 2, 5 : l0 = p1 + (v - v1) / (v0 - v1) * (p0 - p1) : l1 = p1 + (v - v1) / (v2 - v1) * (p2 - p1)
			Case 1, 6 : l0 = p2 + (v - v2) / (v1 - v2) * (p1 - p2) : l1 = p2 + (v - v2) / (v0 - v2) * (p0 - p2)
			Case Else : l0 = G3dPunto.Zero : l1 = G3dPunto.Zero : Return False
		End Select
		Return True
	End Function

	''' <summary>Calcola il simmetrico rispetto ad una retta</summary>
	''' <param name="p">Punto da simmetrizzare (in forma visuale)</param>
	''' <param name="pr">Punto della retta</param>
	''' <param name="vr">Vettore della retta</param>
	''' <returns>Punto simmetrico</returns>
	Public Function PuntoSimmetrico(p As G3dPunto, pr As G3dPunto, vr As G3dVettore) As G3dPunto
		Dim tp As G3dPunto
		Dim tv As G3dVettore

		' The mirror point is 2*tp - p: the foot on the line plus the vector from p to the foot.
		Call G3d.ProiettaPuntoSuRetta(pr, vr, p, tp)
		tv = New G3dVettore(tp, p)
		tv.u = -tv.u : tv.v = -tv.v : tv.w = -tv.w
		Return tp.Traslato(tv)
	End Function

	''' <summary>Coordinate di un punto sul segmento data l'ascissa curvilinea</summary>
	''' <param name="p0">Primo punto del segmento</param>
	''' <param name="p1">Secondo punto del segmento</param>
	''' <param name="ac">Ascissa curvilinea</param>
	''' <returns>Punto del segmento</returns>
	Public Function PuntoSuSegmento(p0 As G3dPunto, p1 As G3dPunto, ac As Double) As G3dPunto
		' ac is a fraction of the segment, not a length: 0 gives p0, 1 gives p1 and values outside
		' extrapolate.
		Return G3d.PuntoMedio(p0, p1, ac)
	End Function

	''' <summary>Individua se 2 vettori sono paralleli e discordi</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <param name="toll">La tolleranza nel ritenerli tali</param>
	Public Function VetParalleli(v0 As G3dVettore, v1 As G3dVettore, Optional ByVal toll As Double = 0.0) As Boolean
		Return v0.ProdVett(v1).Nullo(toll)
	End Function

	''' <summary>Verifica la ortogonalità tra 2 vettori</summary>
	''' <param name="v0">1° vettore</param>
	''' <param name="v1">2° vettore</param>
	''' <param name="toll">tolleranza nel ritenerli ortogonali</param>
	''' <returns>true se sono ortogonali</returns>
	Public Function VetOrtogonali(v0 As G3dVettore, v1 As G3dVettore, Optional ByVal toll As Double = 0) As Boolean
		Dim s As Double = v0.ProdScal(v1)
		If Abs(s) <= toll Then Return True
		Return False
	End Function

	''' <summary>Verifica lo stato di complanarità con un risultato analogo al prodotto misto</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <param name="v2">Terzo vettore</param>
	''' <param name="toll">La tolleranza nel ritenerli paralleli</param>
	''' <returns>Vero se sono complanari</returns>
	Public Function VetComplanari(v0 As G3dVettore, v1 As G3dVettore, v2 As G3dVettore, Optional ByVal toll As Double = 0.0) As Boolean
		Dim i As Double = G3d.VetProdottoMisto(v0, v1, v2)
		If Abs(i) <= toll Then Return True
		Return False
	End Function

	''' <summary>Calcola il coseno direttore del lato tra i vettori</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Coseno direttore</returns>
	Public Function VetCoseno(v0 As G3dVettore, v1 As G3dVettore) As Double
		' Either vector of zero length gives 0 instead of dividing by zero.
		Dim t As Double = System.Math.Sqrt(v0.Modulo2 * v1.Modulo2)
		If t > Double.Epsilon Then
			Dim p As Double = v0.ProdScal(v1)
			Return p / t
		End If
		Return 0.0
	End Function

	''' <summary>Calcola il seno direttore del lato tra i vettori</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Seno direttore dell'angolo</returns>
	Public Function VetSeno(v0 As G3dVettore, v1 As G3dVettore) As Double
		Dim t As Double = System.Math.Sqrt(v0.Modulo2 * v1.Modulo2)
		If t > Double.Epsilon Then
			Dim p As G3dVettore = v0.ProdVett(v1)
			Return p.Modulo / t
		End If
		Return 0.0
	End Function

	''' <summary>Componente ortogonale di v0 rispetto a v1</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Valore della componente ortogonale</returns>
	Public Function VetCompOrto(v0 As G3dVettore, v1 As G3dVettore) As Double
		' Returns v0·v1/|v1|, the signed length of v0 along v1. It gives 0 when v1 is null.
		Dim d As Double = v1.Modulo
		If d > Double.Epsilon Then
			Dim p As Double = v0.ProdScal(v1)
			Return p / d
		End If
		Return 0.0
	End Function

	''' <summary>Componente vettoriale ortogonale di v0 rispetto a v1</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <returns>Vettore componente ortogonale</returns>
	Public Function VetVettOrto(v0 As G3dVettore, v1 As G3dVettore) As G3dVettore
		' f = v0·v1/|v1|², or 0 for a null v1. Example: v0 (2,2,0) and v1 (1,0,0) give f=2.
		Dim d As Double = v1.Modulo2, f As Double = 0.0, p As Double

		If d > Double.Epsilon Then
			p = v0.ProdScal(v1)
			f = p / d
		End If
		Return New G3dVettore(v1, f)
	End Function

	''' <summary>Calcola il prodotto scalare tra vettori</summary>
	''' <param name="u0">Prima componente del primo vettore</param>
	''' <param name="v0">Seconda componente del primo vettore</param>
	''' <param name="w0">Terza componente del primo vettore</param>
	''' <param name="u1">Prima componente del secondo vettore</param>
	''' <param name="v1">Seconda componente del secondo vettore</param>
	''' <param name="w1">Terza componente del secondo vettore</param>
	''' <returns>Valore prodotto scalare</returns>
	Public Function VetProdottoScalare(u0 As Double, v0 As Double, w0 As Double, u1 As Double, v1 As Double, w1 As Double) As Double
		Return u0 * u1 + v0 * v1 + w0 * w1
	End Function

	''' <summary>Calcola il prodotto vettoriale tra vettori</summary>
	''' <param name="u0">Prima componente del primo vettore</param>
	''' <param name="v0">Seconda componente del primo vettore</param>
	''' <param name="w0">Terza componente del primo vettore</param>
	''' <param name="u1">Prima componente del secondo vettore</param>
	''' <param name="v1">Seconda componente del secondo vettore</param>
	''' <param name="w1">Terza componente del secondo vettore</param>
	''' <returns>Vettore prodotto vettoriale</returns>
	Public Function VetProdottoVettoriale(u0 As Double, v0 As Double, w0 As Double, u1 As Double, v1 As Double, w1 As Double) As G3dVettore
		Return New G3dVettore(v0 * w1 - w0 * v1, w0 * u1 - u0 * w1, u0 * v1 - v0 * u1)
	End Function

	''' <summary>Calcola il prodotto misto tra vettori</summary>
	''' <param name="v0">Primo vettore</param>
	''' <param name="v1">Secondo vettore</param>
	''' <param name="v2">Terzo vettore</param>
	''' <returns>Valore prodotto misto</returns>
	Public Function VetProdottoMisto(v0 As G3dVettore, v1 As G3dVettore, v2 As G3dVettore) As Double
		' Determinant of the three vectors, equal to v0·(v1×v2). The unit axes in order give 1.
		Return (v0.u * v1.v * v2.w + v0.v * v1.w * v2.u + v0.w * v1.u * v2.v) _
				 - (v0.w * v1.v * v2.u + v0.u * v1.w * v2.v + v0.v * v1.u * v2.w)
	End Function

	''' <summary>Momento rispetto ad un punto</summary>
	''' <param name="v">Vettore applicato</param>
	''' <param name="p">Punto di applicazione</param>
	''' <param name="o">Centro di momento</param>
	''' <returns>Momento rispetto al centro</returns>
	Public Function MomentoPolare(v As G3dVettore, p As G3dPunto, o As G3dPunto) As G3dVettore
		Dim os As New G3dVettore(o, p)
		Return os.ProdVett(v)
	End Function

	''' <summary>Momento assiale rispetto ad una retta</summary>
	''' <param name="v">Vettore applicato</param>
	''' <param name="p">Punto di applicazione</param>
	''' <param name="vre">Vettore della retta</param>
	''' <param name="ore">Origine della retta</param>
	''' <returns>Momento rispetto alla retta</returns>
	Public Function MomentoAssiale(v As G3dVettore, p As G3dPunto, vre As G3dVettore, ore As G3dPunto) As Double
		Dim os As G3dVettore = New G3dVettore(ore, p)
		vre.Versore()
		' Scalar product of (p-ore)×v with the unit axis direction, which is the moment about the
		' axis.
		Return VetProdottoMisto(os, v, vre)
	End Function

	''' <summary>Calcola la distanza minima tra punti</summary>
	''' <param name="p0">Primo punto</param>
	''' <param name="p1">Secondo punto</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoPunto(p0 As G3dPunto, p1 As G3dPunto) As Double
		Dim d2 As Double = DistanzaPuntoPunto2(p0, p1)
		Return System.Math.Sqrt(d2)
	End Function

	''' <summary>Calcola la distanza al quadrato tra punti</summary>
	''' <param name="p0">Primo punto</param>
	''' <param name="p1">Secondo punto</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoPunto2(p0 As G3dPunto, p1 As G3dPunto) As Double
		Dim dx As Double = p0.x - p1.x, dy As Double = p0.y - p1.y, dz As Double = p0.z - p1.z
		Return dx * dx + dy * dy + dz * dz
	End Function

	''' <summary>Calcola la distanza minima punto/retta</summary>
	''' <param name="p">Punto</param>
	''' <param name="pr">Punto della retta</param>
	''' <param name="vr">Vettore della retta</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoRetta(p As G3dPunto, pr As G3dPunto, vr As G3dVettore) As Double
		Dim d As Double = G3d.DistanzaPuntoRetta2(p, pr, vr)
		Return System.Math.Sqrt(d)
	End Function

	''' <summary>Calcola la distanza minima punto/retta</summary>
	''' <param name="p">Punto</param>
	''' <param name="pr">Punto della retta</param>
	''' <param name="vr">Vettore della retta</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoRetta2(p As G3dPunto, pr As G3dPunto, vr As G3dVettore) As Double
		Dim ap As Double, p00 As G3dVettore, num As Double, den As Double, pi As G3dPunto

		p00 = New G3dVettore(pr, p)
		num = p00.ProdScal(vr)
		den = vr.ProdScal(vr)
		' vr must be non-zero. Otherwise den is 0 and the result is not finite.
		ap = num / den
		pi = pr.Clone()
		vr.MoltScal(ap)
		pi.Somma(vr)

		Return G3d.DistanzaPuntoPunto2(p, pi)
	End Function

	''' <summary>Calcola la distanza punto/segmento</summary>
	''' <param name="p">Punto</param>
	''' <param name="p0">Primo punto del segmento</param>
	''' <param name="p1">Secondo punto del segmento</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoSegmento(p As G3dPunto, p0 As G3dPunto, p1 As G3dPunto) As Double
		Dim d2 As Double = G3d.DistanzaPuntoSegmento2(p, p0, p1)
		Return System.Math.Sqrt(d2)
	End Function

	''' <summary>Calcola la distanza al quadrato punto/segmento</summary>
	''' <param name="p">Punto</param>
	''' <param name="p0">Primo punto del segmento</param>
	''' <param name="p1">Secondo punto del segmento</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoSegmento2(p As G3dPunto, p0 As G3dPunto, p1 As G3dPunto) As Double
		Dim ap As Double, s01 As G3dVettore, num As Double, den As Double, ppr As G3dPunto, s0p As G3dVettore

		s01 = New G3dVettore(p0, p1)
		s0p = New G3dVettore(p0, p)
		num = s0p.ProdScal(s01)
		' num <= 0 means the foot falls before p0, and den <= num means it falls past p1. Either
		' end distance is returned without dividing. A degenerate segment gives num=0 and so the
		' distance to p0.
		If num <= 0 Then Return DistanzaPuntoPunto2(p, p0)
		den = s01.ProdScal(s01)
		If den <= num Then Return DistanzaPuntoPunto2(p, p1)
		' Example: p0 (0,0,0), p1 (2,0,0) and p (1,1,0) give num=2, den=4, ap=0.5 and a squared
		' distance of 1.
		ap = num / den

		ppr = New G3dPunto(p0, s01, ap)
		Return DistanzaPuntoPunto2(p, ppr)
	End Function

	''' <summary>Calcola la distanza punto/piano</summary>
	''' <param name="p">Punto</param>
	''' <param name="p0p">Primo punto del piano</param>
	''' <param name="np">Normale al piano</param>
	''' <returns>Valore della distanza minima</returns>
	Public Function DistanzaPuntoPiano(p As G3dPunto, p0p As G3dPunto, np As G3dVettore) As Double
		' np must be unit length for a true distance. Otherwise the result is scaled by |np|.
		Dim dp As Double = (p.x - p0p.x) * np.u + (p.y - p0p.y) * np.v + (p.z - p0p.z) * np.w
		Return System.Math.Abs(dp)
	End Function

	''' <summary>Calcola la intersezione delle minime distanze tra 2 rette</summary>
	''' <param name="l1P1">Primo punto della prima retta</param>
	''' <param name="l1P2">Secondo punto della prima retta</param>
	''' <param name="l2P1">Primo punto della seconda retta</param>
	''' <param name="l2P2">Secondo punto della seconda retta</param>
	''' <param name="sP1">Punto di intersezione della retta trasversale e la prima retta</param>
	''' <param name="sP2">Punto di intersezione della retta trasversale e la seconda retta</param>
	''' <returns>Vero se il calcolo è stato possibile</returns>
	''' <remarks>Calcola il segmento di minima distanza tra due rette. Se le rette si intersecano il
	''' segmento e' nullo, ovvero i due punti estremi del segmento risultano coincidenti.</remarks>
	Public Function DistanzaRettaRetta(l1P1 As G3dPunto, l1P2 As G3dPunto, l2P1 As G3dPunto, l2P2 As G3dPunto, ByRef sP1 As G3dPunto, ByRef sP2 As G3dPunto) As Boolean
		' Minimises |l1P1 + g*l3 - (l2P1 + t2*l2)|². Setting both derivatives to zero gives g =
		' (b*d - a*e)/(c*e - d*d) and t2 = (b + d*g)/e.
		Dim l1 As G3dVettore, l2 As G3dVettore, l3 As G3dVettore, a As Double, b As Double, c As Double, d As Double, e As Double, f As Double, g As Double, h As Double, t2 As Double

		sP1 = G3dPunto.Zero
		sP2 = G3dPunto.Zero

		'Vettori della prima e seconda retta
		l1 = l1P1 - l2P1
		l2 = l2P2 - l2P1
		If l2.Modulo2 <= Double.Epsilon Then Return False
		l3 = l1P2 - l1P1
		If l3.Modulo2 <= Double.Epsilon Then Return False

		'Prodotti scalari
		b = l1.u * l2.u + l1.v * l2.v + l1.w * l2.w
		d = l2.u * l3.u + l2.v * l3.v + l2.w * l3.w
		a = l1.u * l3.u + l1.v * l3.v + l1.w * l3.w
		e = l2.u * l2.u + l2.v * l2.v + l2.w * l2.w
		c = l3.u * l3.u + l3.v * l3.v + l3.w * l3.w
		' f equals |l3 × l2|², which is zero only for parallel lines. In that case, and for a
		' degenerate line, False is returned and both out points stay at Zero.
		f = c * e - d * d
		If Abs(f) <= Double.Epsilon Then Return False
		h = b * d - a * e
		g = h / f
		t2 = (b + d * g) / e
		sP1.x = l1P1.x + g * l3.u : sP1.y = l1P1.y + g * l3.v : sP1.z = l1P1.z + g * l3.w
		sP2.x = l2P1.x + t2 * l2.u : sP2.y = l2P1.y + t2 * l2.v : sP2.z = l2P1.z + t2 * l2.w

		Return True
	End Function
		
	''' <summary>Calcola la intersezione di un segmento con un piano</summary>
	''' <param name="p0s">Primo punto del segmento</param>
	''' <param name="p1s">Secondo punto del segmento</param>
	''' <param name="p0p">Punto nel piano</param>
	''' <param name="vnp">Vettore normale al piano</param>
	''' <param name="pi">Punto di intersezione</param>
	''' <returns>0 non c'è alcuna intersezione (o parallelismo nullo), 1 c'è intersezione, 2 sono paralleli ed il punto non viene aggiornato</returns>
	Public Function IntersecaSegmentoPiano(p0s As G3dPunto, p1s As G3dPunto, p0p As G3dPunto, vnp As G3dVettore, ByRef pi As G3dPunto) As Integer
		Return IntersecaSegmentoPiano(p0s, p1s, p0p, vnp, pi, Double.Epsilon)
	End Function

	''' <summary>Calcola la intersezione di un segmento con un piano</summary>
	''' <param name="p0s">Primo punto del segmento</param>
	''' <param name="p1s">Secondo punto del segmento</param>
	''' <param name="p0p">Punto nel piano</param>
	''' <param name="vnp">Vettore normale al piano</param>
	''' <param name="pi">Punto di intersezione</param>
	''' <param name="prec">Precisione per il confronto col piano</param>
	''' <returns>0 non c'è alcuna intersezione (o parallelismo nullo), 1 c'è intersezione, 2 sono paralleli ed il punto non viene aggiornato</returns>
	Public Function IntersecaSegmentoPiano(p0s As G3dPunto, p1s As G3dPunto, p0p As G3dPunto, vnp As G3dVettore, ByRef pi As G3dPunto, prec as Double) As Integer
		Dim vr As G3dVettore, v0 As G3dVettore, a0 As Double, v1 As Double, u As Double

		'Calcolo la direzione della retta passante per due punti
		vr = New G3dVettore(p0s, p1s)

		'Calcolo il vettore punto del piano
		v0 = New G3dVettore(p0p, p0s)

		'Calcolo il parallelismo ed il punto d'intersezione
		a0 = vnp * vr : v1 = -(vnp * v0) : u = v1 / a0

		'Casi di parallelismo
		If (Abs(a0) <= prec) Then
			If Abs(v1) <= prec Then Return 2
			Return 0
		ElseIf u < -prec OrElse u > 1.0 + prec Then
			Return 0
		End If

		pi.x = p0s.x + u * vr.u : pi.y = p0s.y + u * vr.v : pi.z = p0s.z + u * vr.w
		Return 1
	End Function

	''' <summary>Calcola la intersezione di una retta con un piano</summary>
	''' <param name="p0r">Punto della retta</param>
	''' <param name="vr">Vettore della retta</param>
	''' <param name="p0p">Punto nel piano</param>
	''' <param name="vnp">Vettore normale al piano</param>
	''' <param name="pi">Punto di intersezione</param>
	''' <returns>0 non c'è alcuna intersezione (o parallelismo nullo), 1 c'è intersezione, 2 sono paralleli ed il punto non viene aggiornato</returns>
	Public Function IntersecaRettaPiano(p0r As G3dPunto, vr As G3dVettore, p0p As G3dPunto, vnp As G3dVettore, ByRef pi As G3dPunto) As Integer
		Return IntersecaRettaPiano(p0r, vr, p0p, vnp, pi, Double.Epsilon)
	End Function

	''' <summary>Calcola la intersezione di una retta con un piano</summary>
	''' <param name="p0r">Punto della retta</param>
	''' <param name="vr">Vettore della retta</param>
	''' <param name="p0p">Punto nel piano</param>
	''' <param name="vnp">Vettore normale al piano</param>
	''' <param name="pi">Punto di intersezione</param>
	''' <param name="prec">Precisione per il confronto col piano</param>
	''' <returns>0 non c'è alcuna intersezione (o parallelismo nullo), 1 c'è intersezione, 2 sono paralleli ed il punto non viene aggiornato</returns>
	Public Function IntersecaRettaPiano(p0r As G3dPunto, vr As G3dVettore, p0p As G3dPunto, vnp As G3dVettore, ByRef pi As G3dPunto, prec as Double) As Integer
		Dim v0 As G3dVettore, a0 As Double, v1 As Double, u As Double

		'Calcola il vettore punto del piano
		v0 = New G3dVettore(p0p, p0r)

		'Calcola il parallelismo ed il punto d'intersezione
		a0 = vnp * vr : v1 = -(vnp * v0) : u = v1 / a0

		'Casi di parallelismo
		If (Abs(a0) <= prec) Then
			If Abs(v1) <= prec Then Return 2
			Return 0
		End If
		pi.x = p0r.x + u * vr.u : pi.y = p0r.y + u * vr.v : pi.z = p0r.z + u * vr.w
		Return 1
	End Function

	''' <summary>Calcola l'intersezione di due piani</summary>
	''' <param name="p0p">Punto del piano 1</param>
	''' <param name="p0n">Versore normale al piano 1</param>
	''' <param name="p1p">Punto del piano 2</param>
	''' <param name="p1n">Versore normale al piano 2</param>
	''' <param name="rp">Punto della retta di intersezione (restituito solo se esiste)</param>
	''' <param name="rv">Vettore della retta di intersezione</param>
	''' <returns>0 Le normali non si intersecano perchè sono parallele
	''' , 1 Esistono rette unite di intersezione, 2 I piani sono coincidenti</returns>
	Public Function IntersecaPiani(p0p As G3dPunto, p0n As G3dVettore, p1p As G3dPunto, p1n As G3dVettore, ByRef rp As G3dPunto, ByRef rv As G3dVettore) As Integer
		Dim mu As Double, mv As Double, mw As Double, d0 As Double, d1 As Double, kb As Integer, v As G3dVettore

		'Calcolo di direzione della retta (vettore del fascio)
		rv = p1n.ProdVett(p0n)
		mu = Abs(rv.u) : mv = Abs(rv.v) : mw = Abs(rv.w)

		'Normali parallele
		If mu + mv + mw < Double.Epsilon Then
			'Verifico la posizione relativa di p0 rispetto al piano p1n
			v = New G3dVettore(p0p, p1p)
			If p0n.ProdScal(v) = 0.0 Then Return 2
			Return 0
		End If

		'Individuo la componente dominante della direzione:
		'il punto della retta si sceglie con quella coordinata nulla
		kb = 0
		If mu > mv Then
			If mu > mw Then
				kb = 1
			Else
				kb = 3
			End If
		ElseIf mv > mw Then
			kb = 2
		Else
			kb = 3
		End If

		' d0 and d1 are the constants of the plane equations n·x = d.
		d0 = G3d.VetProdottoScalare(p0n.u, p0n.v, p0n.w, p0p.x, p0p.y, p0p.z)
		d1 = G3d.VetProdottoScalare(p1n.u, p1n.v, p1n.w, p1p.x, p1p.y, p1p.z)

		Select Case kb
			Case 1 : rp.x = 0.0 : rp.y = (d1 * p0n.w - d0 * p1n.w) / rv.u : rp.z = (d0 * p1n.v - d1 * p0n.v) / rv.u
			Case 2 : rp.x = (d0 * p1n.w - d1 * p0n.w) / rv.v : rp.y = 0.0 : rp.z = (d1 * p0n.u - d0 * p1n.u) / rv.v
			Case 3 : rp.x = (d1 * p0n.v - d0 * p1n.v) / rv.w : rp.y = (d0 * p1n.u - d1 * p0n.u) / rv.w : rp.z = 0.0
		End Select

		Return 1
	End Function


	''' <summary>Calcola la minima circonferenza circoscritta approssimata</summary>
	''' <param name="v">Array dei punti</param>
	''' <param name="cc">Centro della circonferenza circoscritta</param>
	''' <param name="rc">Raggio della circonferenza circoscritta</param>
	Public Sub SferaCircoscrittaApprossimata(v As IList(Of G3dPunto), ByRef cc As G3dPunto, ByRef rc As Double)
		Dim d0 As G3dVettore, d1 As G3dVettore, d2 As G3dVettore, l0 As Double, l1 As Double, l2 As Double
		Dim o As Integer, p As Integer, q As Integer, r As Integer, s As Integer, t As Integer
		Dim xmin As Double, xmax As Double, ymin As Double, ymax As Double, zmin As Double, zmax As Double
		Dim l As Double, c As Double, u As Double, dv As G3dVettore, lv As Double, i As Integer

		' An empty list gives a Zero centre and radius 0. A single point gives that point and
		' radius 0.
		If v.Count <= 0 Then
			cc = G3dPunto.Zero
			rc = 0.0
			Return
		ElseIf v.Count = 1 Then
			cc = v(0) : rc = 0.0
			Return
		End If

		xmin = v(0).x : xmax = v(0).x : ymin = v(0).y : ymax = v(0).y : zmin = v(0).z : zmax = v(0).z
		o = 0 : p = 0 : q = 0 : r = 0 : s = 0 : t = 0
		' Records the index of the extreme point on each axis. On ties the earlier index is kept,
		' and all six start at 0, so a list of identical points gives a zero diameter.
		For i = 1 To v.Count - 1
			If v(i).x < xmin Then xmin = v(i).x : o = i
			If v(i).x > xmax Then xmax = v(i).x : p = i
			If v(i).y < ymin Then ymin = v(i).y : q = i
			If v(i).y > ymax Then ymax = v(i).y : r = i
			If v(i).z < zmin Then zmin = v(i).z : s = i
			If v(i).z > zmax Then zmax = v(i).z : t = i
		Next

		d0 = v(p) - v(o) : d1 = v(r) - v(q) : d2 = v(t) - v(s)
		l0 = d0.Modulo2 : l1 = d1.Modulo2 : l2 = d2.Modulo2

		' The axis pair farthest apart gives the first diameter. On equal lengths x wins over y
		' and z, and y wins over z.
		If l0 >= l1 Then
			If l0 >= l2 Then
				cc = v(o) + 0.5 * d0
				l = (v(p) - cc).Modulo2
			Else
				cc = v(s) + 0.5 * d2
				l = (v(t) - cc).Modulo2
			End If
		Else
			If l1 >= l2 Then
				cc = v(q) + 0.5 * d1
				l = (v(r) - cc).Modulo2
			Else
				cc = v(s) + 0.5 * d2
				l = (v(t) - cc).Modulo2
			End If
		End If

		rc = System.Math.Sqrt(l)
		' Single pass over all points. Every point ends up inside the sphere, but the result is
		' not the minimal one and depends on point order.
		For i = 0 To v.Count - 1
			dv = v(i) - cc : lv = dv.Modulo2
			If lv <= l Then Continue For
			c = lv : u = System.Math.Sqrt(c)
			rc = 0.5 * (rc + u) : l = rc * rc
			' Grows the sphere just enough to reach the outside point. The new radius is the mean
			' of the old radius and the point's distance, and the centre moves toward the point by
			' the difference. Example: centre 0, radius 1, point at distance 3 gives radius 2 and
			' a centre shift of 1, so the far side stays at -1.
			cc = cc + (u - rc) / u * dv
		Next
	End Sub
#Region " Calcolo di superfici/volumi "
	''' <summary>Calcola l'area volumetrica perpendicolare al piano XY di un triangolo</summary>
	''' <param name="p0">Primo punto del triangolo</param>
	''' <param name="p1">Secondo punto del triangolo</param>
	''' <param name="p2">Terzo punto del triangolo</param>
	''' <returns>Area</returns>
	Public Function AreaTriangolo2(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto) As Double
		' This is |(p1-p0)×(p2-p0)|, twice the triangle's area. Example: (0,0,0),(1,0,0),(0,1,0)
		' gives 1 for an area of 0.5.
		Return (New G3dVettore(p0, p1)).ProdVett(New G3dVettore(p0, p2)).Modulo
	End Function

	''' <summary>Calcola la superficie racchiusa da una poligonale</summary>
	''' <param name="p">Punti della poligonale</param>
	''' <param name="n">Numero di punti della poligonale (anche quello ripetuto)</param>
	''' <param name="np">Versore normale al piano della poligonale</param>
	''' <returns>Superficie</returns>
	Public Function AreaPoli(p As IList(Of G3dPunto), n As Integer, np As G3dVettore) As Double
		Dim i As Integer, s As Double = 0.0, u As Double, v As Double, w As Double, a As Integer

		' a selects the coordinate pair: 1 uses y,z, 2 uses x,z and 3 uses x,y. The planar sum is
		' then divided by twice the matching component of np, so np must be unit length and that
		' component must be non-zero.
		u = Abs(np.u) : v = Abs(np.v) : w = Abs(np.w)
		a = 3
		If u > v Then
			If u > w Then a = 1
		ElseIf v > w Then
			a = 2
		End If

		' Shoelace sum x_i*(y_(i+1) - y_(i-1)). The two terms after the loop close the ring
		' through indices n-1 and 0, and a repeated closing point adds nothing. n must be at least
		' 3.
		For i = 1 To n - 2
			Select Case a
				Case 1 : s += p(i).y * (p(i + 1).z - p(i - 1).z)
				Case 2 : s += p(i).x * (p(i + 1).z - p(i - 1).z)
				Case 3 : s += p(i).x * (p(i + 1).y - p(i - 1).y)
			End Select
		Next
		Select Case a
			Case 1 : s += p(n - 1).y * (p(0).z - p(n - 2).z) : s += p(0).y * (p(1).z - p(n - 1).z)
			Case 2 : s += p(n - 1).x * (p(0).z - p(n - 2).z) : s += p(0).x * (p(1).z - p(n - 1).z)
			Case 3 : s += p(n - 1).x * (p(0).y - p(n - 2).y) : s += p(0).x * (p(1).y - p(n - 1).y)
		End Select
		Select Case a
			Case 1 : s /= 2.0 * u
			Case 2 : s /= 2.0 * v
			Case 3 : s /= 2.0 * w
		End Select
		' The result is signed by winding and not made absolute. Example: the unit square
		' (0,0),(1,0),(1,1),(0,1) with np (0,0,1) gives s=2/2=1; the reverse order gives -1.
		Return s
	End Function

	''' <summary>Individua il volume racchiuso da un tetraedro</summary>
	''' <param name="p0">Punto 1</param>
	''' <param name="p1">Punto 2</param>
	''' <param name="p2">Punto 3</param>
	''' <param name="p3">Punto 4</param>
	''' <returns>Volume</returns>
	Public Function VolumeTetraedro(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto, p3 As G3dPunto) As Double
		Dim vp01 As G3dVettore = New G3dVettore(p0, p1), vp02 As G3dVettore = New G3dVettore(p0, p2), vp03 As G3dVettore = New G3dVettore(p0, p3)

		' The mixed product is six times the signed volume. Example: the origin and the three unit
		' axis points give 1/6.
		Dim v As Double = G3d.VetProdottoMisto(vp01, vp02, vp03) / 6.0
		Return Abs(v)
	End Function

	''' <summary>Individua il centroide di un tetraedro</summary>
	''' <param name="p0">Punto 1</param>
	''' <param name="p1">Punto 2</param>
	''' <param name="p2">Punto 3</param>
	''' <param name="p3">Punto 4</param>
	''' <returns>Punto centroide</returns>
	Public Function CentroideTetraedro(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto, p3 As G3dPunto) As G3dPunto
		Return New G3dPunto( _
				  (p0.x + p1.x + p2.x + p3.x) / 4.0, _
				  (p0.y + p1.y + p2.y + p3.y) / 4.0, _
				  (p0.z + p1.z + p2.z + p3.z) / 4.0)
	End Function

	''' <summary>Volume di un cilindro</summary>
	''' <param name="r">Raggio del cilindro</param>
	''' <param name="h">Altezza del cilindro</param>
	''' <returns>Volume del cilindro</returns>
	Public Function VolumeCilindro(r As Double, h As Double) As Double
		Return PI * r * r * h
	End Function

	''' <summary>Volume di un cono</summary>
	''' <param name="r">Raggio del cono</param>
	''' <param name="h">Altezza del cono</param>
	''' <returns>Volume del cono</returns>
	Public Function VolumeCono(r As Double, h As Double) As Double
		Return PI * r * r * h / 3.0
	End Function

	''' <summary>Volume di un tronco di cono</summary>
	''' <param name="rmag">Raggio maggiore del tronco di cono</param>
	''' <param name="rmin">Raggio minore del tronco di cono</param>
	''' <param name="h">L'altezza del tronco di cono</param>
	Public Function VolumeTroncoCono(rmag As Double, rmin As Double, h As Double) As Double
		Return PI * (rmag * rmag + rmin * rmin + rmag * rmin) * h / 3.0
	End Function

	''' <summary>Individua il volume racchiuso tra un triangolo e la sua proiezione sul piano XY</summary>
	''' <param name="x0">Coordinata x punto 0</param>
	''' <param name="y0">Coordinata y punto 0</param>
	''' <param name="h0">Coordinata z punto 0</param>
	''' <param name="x1">Coordinata x punto 1</param>
	''' <param name="y1">Coordinata y punto 1</param>
	''' <param name="h1">Coordinata z punto 1</param>
	''' <param name="x2">Coordinata x punto 2</param>
	''' <param name="y2">Coordinata y punto 2</param>
	''' <param name="h2">Coordinata z punto 2</param>
	''' <returns>Volume individuato</returns>
	Public Function VolumeSottoTriangolo(x0 As Double, y0 As Double, h0 As Double, x1 As Double, y1 As Double, h1 As Double, x2 As Double, y2 As Double, h2 As Double) As Double
		Return (h0 + h1 + h2) * G2d.AreaTriangolo2(x0, y0, x1, y1, x2, y2) / 6.0
	End Function

	''' <summary>Individua il volume racchiuso tra un triangolo e la sua proiezione sul piano XY</summary>
	''' <param name="p0">Coordinate punto 0</param>
	''' <param name="p1">Coordinate punto 1</param>
	''' <param name="p2">Coordinate punto 2</param>
	''' <returns>Volume individuato</returns>
	Public Function VolumeSottoTriangoloXY(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto) As Double
		' The doubled signed area in XY times the sum of the heights, over 6, is the area times
		' the mean height. The sign follows the winding in XY. Example: (0,0),(1,0),(0,1) all at
		' height 3 gives 9*1/6 = 1.5.
		Return (p0.z + p1.z + p2.z) * (p0.x * p1.y - p1.x * p0.y + p1.x * p2.y - p2.x * p1.y + p2.x * p0.y - p0.x * p2.y) / 6.0
	End Function

	''' <summary>Individua il volume racchiuso tra un triangolo e la sua proiezione su un piano</summary>
	''' <param name="p0">Coordinate punto 0</param>
	''' <param name="p1">Coordinate punto 1</param>
	''' <param name="p2">Coordinate punto 2</param>
	''' <param name="pn">Punto del piano</param>
	''' <param name="vn">Vettore del piano</param>
	''' <returns>Volume individuato</returns>
	Public Function VolumeSottoTriangolo(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto, pn As G3dPunto, vn As G3dVettore) As Double
		Dim a0 As Double, a1 As Double, a2 As Double, pn0 As G3dPunto, pn1 As G3dPunto, pn2 As G3dPunto, v As Double

		' The distances are signed and assume vn is unit length. AreaTriangolo2 gives twice the
		' area, so dividing by 6 yields the area times the mean distance.
		a0 = G3d.ProiettaPuntoSuPiano(p0, pn, vn, pn0)
		a1 = G3d.ProiettaPuntoSuPiano(p1, pn, vn, pn1)
		a2 = G3d.ProiettaPuntoSuPiano(p2, pn, vn, pn2)

		v = G3d.AreaTriangolo2(pn0, pn1, pn2)
		Return (a0 + a1 + a2) * v / 6.0
	End Function

	''' <summary>Individua il volume racchiuso tra 2 triangoli</summary>
	''' <param name="pa0">Coordinate punto A0</param>
	''' <param name="pa1">Coordinate punto A1</param>
	''' <param name="pa2">Coordinate punto A2</param>
	''' <param name="pb0">Coordinate punto B0</param>
	''' <param name="pb1">Coordinate punto B1</param>
	''' <param name="pb2">Coordinate punto B2</param>
	''' <returns>Volume individuato</returns>
	Public Function VolumeTraTriangoli(pa0 As G3dPunto, pa1 As G3dPunto, pa2 As G3dPunto, pb0 As G3dPunto, pb1 As G3dPunto, pb2 As G3dPunto) As Double
		' The prism between the two triangles is split into three tetrahedra. A0, A1 and A2 must
		' correspond to B0, B1 and B2. Each volume is absolute, so the sum is never negative.
		Dim v1 As Double = G3d.VolumeTetraedro(pa0, pa1, pa2, pb0)
		Dim v2 As Double = G3d.VolumeTetraedro(pa1, pa2, pb2, pb0)
		Dim v3 As Double = G3d.VolumeTetraedro(pa1, pb1, pb2, pb0)

		Return v1 + v2 + v3
	End Function

	''' <summary>Individua volume e centroide del solido racchiuso tra 2 triangoli (sezione di cilindro a base triangolare)</summary>
	''' <param name="pa0">Coordinate punto A0</param>
	''' <param name="pa1">Coordinate punto A1</param>
	''' <param name="pa2">Coordinate punto A2</param>
	''' <param name="pb0">Coordinate punto B0</param>
	''' <param name="pb1">Coordinate punto B1</param>
	''' <param name="pb2">Coordinate punto B2</param>
	''' <param name="c">Centroide del solido</param>
	''' <returns>Volume individuato</returns>
	Public Function CentroideSezioneCilindroTri(pa0 As G3dPunto, pa1 As G3dPunto, pa2 As G3dPunto, pb0 As G3dPunto, pb1 As G3dPunto, pb2 As G3dPunto, ByRef c As G3dPunto) As Double
		' The same three tetrahedra as VolumeTraTriangoli; the centroid is their volume-weighted mean.
		Dim t(,) As G3dPunto = {{pa0, pa1, pa2, pb0}, {pa1, pa2, pb2, pb0}, {pa1, pb1, pb2, pb0}}
		Dim v As Double = 0.0, x As Double = 0.0, y As Double = 0.0, z As Double = 0.0
		For i As Integer = 0 To 2
			Dim vi As Double = G3d.VolumeTetraedro(t(i, 0), t(i, 1), t(i, 2), t(i, 3))
			Dim ci As G3dPunto = G3d.CentroideTetraedro(t(i, 0), t(i, 1), t(i, 2), t(i, 3))
			v += vi : x += vi * ci.x : y += vi * ci.y : z += vi * ci.z
		Next
		If v > 0.0 Then
			c = New G3dPunto(x / v, y / v, z / v)
		Else
			' A flat solid has no volume to weight by: the mean of the six points is used.
			c = New G3dPunto((pa0.x + pa1.x + pa2.x + pb0.x + pb1.x + pb2.x) / 6.0, _
							 (pa0.y + pa1.y + pa2.y + pb0.y + pb1.y + pb2.y) / 6.0, _
							 (pa0.z + pa1.z + pa2.z + pb0.z + pb1.z + pb2.z) / 6.0)
		End If
		Return v
	End Function

	''' <summary>Individua il volume racchiuso tra 2 quadrilateri</summary>
	''' <param name="pa0">Coordinate punto A0</param>
	''' <param name="pa1">Coordinate punto A1</param>
	''' <param name="pa2">Coordinate punto A2</param>
	''' <param name="pa3">Coordinate punto A3</param>
	''' <param name="pb0">Coordinate punto B0</param>
	''' <param name="pb1">Coordinate punto B1</param>
	''' <param name="pb2">Coordinate punto B2</param>
	''' <param name="pb3">Coordinate punto B3</param>
	''' <returns>Volume individuato</returns>
	Public Function VolumeTraQuadrilateri(pa0 As G3dPunto, pa1 As G3dPunto, pa2 As G3dPunto, pa3 As G3dPunto, pb0 As G3dPunto, pb1 As G3dPunto, pb2 As G3dPunto, pb3 As G3dPunto) As Double
		' The quadrilaterals are split along diagonal 1-2, so corners 0 and 3 are opposite, as in
		' grid order.
		Dim v1 As Double = G3d.VolumeTraTriangoli(pa0, pa1, pa2, pb0, pb1, pb2)
		Dim v2 As Double = G3d.VolumeTraTriangoli(pa1, pa3, pa2, pb1, pb3, pb2)

		Return v1 + v2
	End Function
#End Region

#Region " Proiezione di punti "
	''' <summary>Proietta il punto sulla retta</summary>
	''' <param name="rp">Punto della retta</param>
	''' <param name="rv">Vettore della retta</param>
	''' <param name="p">Punto da proiettare</param>
	''' <param name="ppr">Punto proiettato</param>
	Public Sub ProiettaPuntoSuRetta(rp As G3dPunto, rv As G3dVettore, p As G3dPunto, ByRef ppr As G3dPunto)
		Dim vr As G3dVettore, pr As Double, d As Double, t As Double

		'Verifica sdoppiamento RP e P
		If rv.Modulo2 <= double.Epsilon Then
			ppr = rp.Clone()
			Return
		End If

		If rp.Equals(p) Then
			ppr = rp.Clone()
			Return
		End If

		vr = New G3dVettore(rp, p)
		pr = vr.ProdScal(rv)
		d = rv.ProdScal(rv)
		t = pr / d
		rv.MoltScal(t)
		ppr = rp.Clone()
		ppr.Somma(rv)
	End Sub

	''' <summary>Proietta il punto sulla retta</summary>
	''' <param name="s0">Primo punto del segmento</param>
	''' <param name="s1">Secondo punto del segmento</param>
	''' <param name="p">Punto da proiettare</param>
	''' <param name="ppr">Punto proiettato</param>
	''' <returns>Vero se il punto cade su di esso</returns>
	Public Function ProiettaPuntoSuSegmento(s0 As G3dPunto, s1 As G3dPunto, p As G3dPunto, ByRef ppr As G3dPunto) As Boolean
		Dim vr As G3dVettore, vr0 As G3dVettore, pr As Double, d As Double, t As Double

		'Traccia retta passante
		'Verifica sdoppiamento RP e P
		If s0.Equals(s1) Then
			ppr = s0.Clone()
			Return True
		End If
		If s0.Equals(p) Then
			ppr = s0.Clone()
			Return True
		End If
		If s1.Equals(p) Then
			ppr = s1.Clone()
			Return True
		End If

		vr = New G3dVettore(s0, s1)
		vr0 = New G3dVettore(s0, p)
		pr = vr0.ProdScal(vr)
		d = vr.ProdScal(vr)
		t = pr / d
		vr.MoltScal(t)
		ppr = s0.Clone()
		ppr.Somma(vr)
		' ppr is the projection on the infinite line and is never clamped. False only says that it
		' falls outside s0-s1.
		If pr < 0 Or d < pr Then
			Return False
		End If
		Return True
	End Function

	''' <summary>Proietta il punto sul piano</summary>
	''' <param name="p">Punto da proiettare</param>
	''' <param name="p0p">Punto del piano</param>
	''' <param name="np">Normale al piano</param>
	''' <param name="ppr">Punto proiettato</param>
	''' <returns>Distanza punto/piano</returns>
	Public Function ProiettaPuntoSuPiano(p As G3dPunto, p0p As G3dPunto, np As G3dVettore, ByRef ppr As G3dPunto) As Double
		' np must be unit length for dp to be a distance. dp is signed and positive on the side np
		' points to. Example: p (0,0,5), plane z=0 with normal (0,0,1) gives dp 5 and ppr (0,0,0).
		Dim dp As Double = (p.x - p0p.x) * np.u + (p.y - p0p.y) * np.v + (p.z - p0p.z) * np.w
		ppr.x = p.x - dp * np.u : ppr.y = p.y - dp * np.v : ppr.z = p.z - dp * np.w
		Return dp
	End Function


	''' <summary>Individua il punto più vicino ad un triangolo dato quello da proiettare</summary>
	''' <param name="p">Punto da prossimizzare</param>
	''' <param name="p0t">Coordinate punto 0 del triangolo</param>
	''' <param name="p1t">Coordinate punto 1 del triangolo</param>
	''' <param name="p2t">Coordinate punto 2 del triangolo</param>
	''' <param name="ppr">Punto più vicino</param>
	''' <param name="prec">Precisione di calcolo in confronti</param>
	''' <returns>Vero se interno al triangolo, falso altrimenti</returns>
	Public Function ProiettaPuntoSuTriangolo(p As G3dPunto, p0t As G3dPunto, p1t As G3dPunto, p2t As G3dPunto, ByRef ppr As G3dPunto, prec As Double) As Boolean
		Dim vt0 As G3dVettore, vt1 As G3dVettore, vr As G3dVettore
		Dim pt0 As G3dPunto, pt1 As G3dPunto, pt2 As G3dPunto
		Dim d0 As Double, d1 As Double, d2 As Double

		'Piano tratto
		vt0 = New G3dVettore(p0t, p1t) : vt1 = New G3dVettore(p0t, p2t)
		' The normal is made unit length because ProiettaPuntoSuPiano assumes a unit normal.
		vr = vt0.ProdVett(vt1) : vr.Versore()
		G3d.ProiettaPuntoSuPiano(p, p0t, vr, ppr)

		'Verifico l'interno del triangolo
		If G3d.PuntoInTriangolo(p0t, p1t, p2t, ppr, prec) Then Return True

		'Proietto il punto sui lati scelgo il più vicino
		G3d.ProiettaPuntoSuSegmento(p0t, p1t, p, pt0)
		d0 = G3d.DistanzaPuntoPunto2(p, pt0)
		G3d.ProiettaPuntoSuSegmento(p1t, p2t, p, pt1)
		d1 = G3d.DistanzaPuntoPunto2(p, pt1)
		G3d.ProiettaPuntoSuSegmento(p2t, p0t, p, pt2)
		d2 = G3d.DistanzaPuntoPunto2(p, pt2)

		' On equal distances the later side wins: pt1 over pt0, and pt2 over the others.
		If d0 < d1 Then
			If d0 < d2 Then
				ppr = pt0
			Else
				ppr = pt2
			End If
		Else
			If d1 < d2 Then
				ppr = pt1
			Else
				ppr = pt2
			End If
		End If

		Return False
	End Function

	''' <summary>Proietta il vettore sul piano (con normale)</summary>
	''' <param name="v">Vettore da proiettare</param>
	''' <param name="np">Vettore normale al piano</param>
	''' <returns>Vettore calcolato</returns>
	Public Function ProiettaVettoreSuPiano(v As G3dVettore, np As G3dVettore) As G3dVettore
		Dim pr As Double = v.ProdScal(np)
		' np must be unit length. Otherwise the removed part is scaled by |np|².
		Dim vs As G3dVettore = pr * np, vp As G3dVettore = v - vs
		Return vp
	End Function
#End Region

#Region " Appartenenza forma "
	''' <summary>Verifica se il punto è all'interno di un triangolo</summary>
	''' <param name="p0">Primo vertice del triangolo</param>
	''' <param name="p1">Secondo vertice del triangolo</param>
	''' <param name="p2">Terzo vertice del triangolo</param>
	''' <param name="p">Punto da verificare</param>
	''' <returns>Vero se è interno al triangolo, falso altrimenti</returns>
	Public Function PuntoInTriangolo(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto, p As G3dPunto) As Boolean
		Return G3d.PuntoInTriangolo(p0, p1, p2, p, 0)
	End Function

	''' <summary>Verifica se il punto è all'interno di un triangolo</summary>
	''' <param name="p0">Primo vertice del triangolo</param>
	''' <param name="p1">Secondo vertice del triangolo</param>
	''' <param name="p2">Terzo vertice del triangolo</param>
	''' <param name="p">Punto da verificare</param>
	''' <param name="prec">La precisione delle coordinate</param>
	''' <returns>Vero se è interno al triangolo, falso altrimenti</returns>
	Public Function PuntoInTriangolo(p0 As G3dPunto, p1 As G3dPunto, p2 As G3dPunto, p As G3dPunto, prec As Double) As Boolean
		Dim v0 As G3dVettore, v1 As G3dVettore, v2 As G3dVettore
		Dim d00 As Double, d01 As Double, d02 As Double, d11 As Double, d12 As Double
		Dim den As Double, u As Double, v As Double

		'Calcola le coordinate baricentriche
		v0 = New G3dVettore(p0, p2)
		v1 = New G3dVettore(p0, p1)
		v2 = New G3dVettore(p0, p)
		d00 = v0 * v0
		d01 = v0 * v1
		d02 = v0 * v2
		d11 = v1 * v1
		d12 = v1 * v2
		' Barycentric solution: u is the weight of p2 and v is the weight of p1. A degenerate
		' triangle makes den non-finite.
		den = 1.0 / (d00 * d11 - d01 * d01)
		u = (d11 * d02 - d01 * d12) * den
		v = (d00 * d12 - d01 * d02) * den
		' prec is added to the weights, so it is a fraction of the triangle, not a length. With
		' prec = 0, points on sides p0-p1 and p0-p2 count as inside, but points on side p1-p2 do
		' not, because the last test is strict.
		Return (u >= -prec AndAlso v >= -prec AndAlso u + v < 1.0 + prec)
	End Function
#End Region

End Module
