Imports System.Xml

''' <summary>
''' Contiene i dati geometrici che definiscono la curva di mobilitazione della presssione terreno per un palo.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloCurvaDiMobilitazione
	Implements ICloneable
	Implements IXmlConvertibile

	'<summary>
	'Costruttore
	'</summary>
	Public Sub New()
		m_pcm = New MatFunLineaSpezzata
	End Sub

	'<summary>
	'Clona
	'</summary>
	Public Sub New(ByVal d As GeoDatiPaloCurvaDiMobilitazione)
		' Calls Clone on the source curve instead of copying the reference, so editing the
		' copy's points does not alter the source.
		m_pcm = d.m_pcm.Clone
	End Sub

	Private m_pcm As MatFunLineaSpezzata
	'<summary>
	'La curva del terreno porzione di mobilitazione
	'Py (= CED), Pres (=Q) adimensionali
	'CED adimensionale calolato rispetto a Dmed
	'</summary>
	Public Property Curva() As MatFunLineaSpezzata
		Get
			' Returns the stored instance itself, so point changes made through it affect this
			' object.
			Return m_pcm
		End Get
		Friend Set(ByVal Value As MatFunLineaSpezzata)
			m_pcm = Value
		End Set
	End Property

	'<summary>
	'Imposta la curva a (0,0)
	'</summary>
	Friend Sub AzzeraCurva()
		' Assigns a new curve instead of clearing the old one, so a reference obtained earlier
		' from Curva keeps its points.
		m_pcm = New MatFunLineaSpezzata
	End Sub

	'<summary>
	'Svuota la curva
	'</summary>
	Friend Sub Svuota()
		m_pcm = New MatFunLineaSpezzata
	End Sub

	'<summary>
	'Uguaglianza
	'</summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then Return False
		If Not TypeOf obj Is GeoDatiPaloCurvaDiMobilitazione Then Return False
		Dim d As GeoDatiPaloCurvaDiMobilitazione = CType(obj, GeoDatiPaloCurvaDiMobilitazione)
		If Not Object.Equals(m_pcm, d.m_pcm) Then Return False
		Return True
	End Function

	'<summary>
	'Clona
	'</summary>
	Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
		Return Clone()
	End Function

	'<summary>
	'Clona
	'</summary>
	Public Function Clone() As GeoDatiPaloCurvaDiMobilitazione
		Return New GeoDatiPaloCurvaDiMobilitazione(Me)
	End Function

	'<summary>
	'Scrive il dato in formato XML
	'</summary>
	Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("GeoDatiPaloCurvaDiMobilitazione", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		m_pcm.ConvertiInXml(wrt, ns_uri)
		wrt.WriteEndElement()
	End Sub

	'<summary>
	'Legge il dato da formato XML
	'</summary>
	Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloCurvaDiMobilitazione" Then Throw New ErrXmlConvNomeElementoException("GeoDatiPaloCurvaDiMobilitazione", rdr.LocalName)
		' The version must be the first attribute; if it is present but not first, the read
		' still fails.
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloCurvaDiMobilitazione", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiPaloCurvaDiMobilitazione", rdr.Value)
		rdr.MoveToElement()
		Dim depth As Integer = rdr.Depth
		' An element with no content leaves the current curve unchanged.
		rdr.Read() : If rdr.Depth <= depth Then Exit Sub
		Do
			If rdr.NodeType = XmlNodeType.Element Then
				' Only the first child element is read into the existing curve;
				' XmlEsciDaElemento is then given the outer depth.
				m_pcm.ConvertiDaXml(rdr, ns_uri)
				XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Do
			End If
			rdr.Read() : If rdr.Depth <= depth Then Exit Do
		Loop
	End Sub

	'<summary>
	'Nome elemento xml
	'</summary>
	Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "GeoDatiPaloCurvaDiMobilitazione"
		Return ns_prefix & ":GeoDatiPaloCurvaDiMobilitazione"
	End Function

End Class
