Imports System.Xml

''' <summary>
''' Dati per una falda
''' </summary>
<Serializable>
Public Class CtlFalda
	Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

	''' <summary>
	''' Quota dello Strato in testa (quello superiore)
	''' </summary>
	Private m_z0 As Double

	''' <summary>
	''' Quota dello Strato in piede (quello inferiore)
	''' </summary>
	Private m_z1 As Double

	''' <summary>
	''' Peso dell'acqua
	''' </summary>
	Private m_gw As Double

	''' <summary>
	''' Flag se il peso dell'acqua è quello di default
	''' </summary>
	Private m_gw_def As Boolean

	''' <summary>
	''' Vero se si deve utilizzare zp per la quota dell'interfaccia tra la passiva e la falda.
	''' Falso se si deve utilizzare z0 del muro (default)
	''' </summary>
	Private m_up As Boolean

	''' <summary>
	''' Quota di interfaccia tra la passiva e la falda
	''' </summary>
	Private m_zp As Double

#Region "Costruttori, inizializzatori, ..."

	''' <summary>
	''' Costruttore di default
	''' </summary>
	Public Sub New()
		' The default bottom level sits below the top level, so a new instance passes the
		' level check in Controlla.
		Me.New(0.0R, -800.0R)
	End Sub

	''' <summary>
	''' Inizializza a partire dalle altezze delle campagne a monte e valle
	''' </summary>
	''' <param name="z0">Altezza della testa</param>
	''' <param name="z1">Altezza del piede</param>
	Public Sub New(ByVal z0 As Double, ByVal z1 As Double)
		m_z0 = z0
		m_z1 = z1
		' Same value as in ReimpostaDatiFluido; change both together.
		m_gw = 0.000981 '= PESO_VOLUME_ACQUA_CGS
		m_gw_def = True
		m_up = False
		' zp starts at z0, which matches UsaZp being False.
		m_zp = m_z0
	End Sub

	''' <summary>
	''' Inizializza una falda come copia di un'altra
	''' </summary>
	''' <param name="o">Oggetto da cui copiare</param>
	Public Sub New(ByVal o As CtlFalda)
		' The copy takes the same six fields that Equals compares and the XML writes; a new
		' field has to be added in all four places.
		m_z0 = o.m_z0
		m_z1 = o.m_z1

		m_gw = o.m_gw
		m_gw_def = o.m_gw_def

		m_up = o.m_up
		m_zp = o.m_zp
	End Sub

#End Region

#Region "Proprietà"

	''' <summary>
	''' Quota dello Strato in testa (quello superiore)
	''' </summary>
	''' <value>Quota dello Strato in testa (quello superiore)</value>
	Public Property z0() As Double
		Get
			Return m_z0
		End Get
		Set(ByVal Value As Double)
			m_z0 = Value
		End Set
	End Property

	''' <summary>
	''' Quota dello Strato in piede (quello inferiore)
	''' </summary>
	''' <value>Quota dello Strato in piede (quello inferiore)</value>
	Public Property z1() As Double
		Get
			Return m_z1
		End Get
		Set(ByVal Value As Double)
			m_z1 = Value
		End Set
	End Property

	''' <summary>
	''' Peso dell'acqua
	''' </summary>
	Public Property Gw() As Double
		Get
			Return m_gw
		End Get
		Set(ByVal Value As Double)
			m_gw = Value
			m_gw_def = True
		End Set
	End Property

	''' <summary>
	''' Flag se il peso dell'acqua è quello di default
	''' </summary>
	Public Property GwDef() As Boolean
		Get
			Return m_gw_def
		End Get
		Set(ByVal Value As Boolean)
			m_gw_def = Value
		End Set
	End Property

	''' <summary>
	''' Vero se si deve utilizzare zp per la quota dell'interfaccia tra la passiva e la falda.
	''' Falso se si deve utilizzare z0 del muro (default)
	''' </summary>
	Public Property UsaZp() As Boolean
		Get
			Return m_up
		End Get
		Set(ByVal Value As Boolean)
			m_up = Value
		End Set
	End Property

	''' <summary>
	''' Quota di interfaccia tra la falda e la passiva.
	''' Viene inclusa la presenza della falda nel peso della terra a partire da zp
	''' </summary>
	Public Property zp() As Double
		Get
			Return m_zp
		End Get
		Set(ByVal Value As Double)
			m_zp = Value
		End Set
	End Property

#End Region

	''' <summary>
	''' Reimposta ai valori di default i dati caratteristici dell'acqua
	''' </summary>
	Public Sub ReimpostaDatiFluido()
		m_gw = 0.000981
		m_gw_def = True
	End Sub

#Region "Metodi di controllo"

	''' <summary>
	''' Esegue il controllo di alcune caratteristiche minime qua definite
	''' </summary>
	''' <returns>Sempre 0; gli errori vengono segnalati al gestore</returns>
	Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
		' Errors are reported to a listener created here, which the caller cannot see.
		Dim aee As New ErrAscoltaEccezione(Nothing, False)
		Return Controlla(aee)
	End Function

	''' <summary>
	''' Esegue il controllo di alcune caratteristiche minime qua definite
	''' </summary>
	''' <param name="aee">Gestore dell'accumulo degli errori</param>
	''' <returns>Sempre 0; gli errori vengono segnalati ad aee</returns>
	Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

		' Equal levels also count as invalid. The reported value is z0 - z1, checked against a
		' lower limit of 0: for z0 = -100 and z1 = 50 it is -150.
		If Me.m_z1 >= Me.m_z0 Then
			aee.ErroreNumeroOltreLimiteInf("Altezza della falda non valida.", m_z0 - m_z1, 0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
		End If

		' A negative weight is reported only while GwDef is True.
		If m_gw_def AndAlso Me.m_gw < 0 Then
			aee.ErroreNumeroOltreLimiteInf("Peso di volume della falda non valido.", Me.m_gw, 0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
		End If
	End Function

#End Region

	''' <summary>
	''' Clona l'oggetto corrente
	''' </summary>
	''' <returns>Un oggetto clonato e scollegato dal precedente</returns>
	Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
		Return Clone()
	End Function

	''' <summary>
	''' Clona l'oggetto corrente
	''' </summary>
	''' <returns>Un oggetto clonato e scollegato dal precedente</returns>
	Public Function Clone() As CtlFalda
		Return New CtlFalda(Me)
	End Function

	''' <summary>
	''' Verifica se due <see cref="CtlFalda">falda</see> sono uguali
	''' </summary>
	''' <param name="obj">falda da controllare</param>
	''' <returns>True se le falda hanno tutte le proprietà uguali.</returns>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then Return False
		If Not TypeOf obj Is CtlFalda Then Return False
		Dim f = CType(obj, CtlFalda)

		' Doubles are compared exactly, so levels that differ only by rounding in a
		' calculation count as different.
		If Me.m_z0 <> f.m_z0 Then Return False
		If Me.m_z1 <> f.m_z1 Then Return False

		If Me.m_gw <> f.m_gw Then Return False
		If Me.m_gw_def <> f.m_gw_def Then Return False

		If Me.m_up <> f.m_up Then Return False
		If Me.m_zp <> f.m_zp Then Return False

		Return True
	End Function

	''' <summary>
	''' Verifica se due <see cref="CtlFalda">falda</see> sono uguali
	''' </summary>
	''' <param name="a">primo <see cref="CtlFalda">dato</see></param>
	''' <param name="b">secondo <see cref="CtlFalda">dato</see></param>
	Public Overloads Shared Operator =(ByVal a As CtlFalda, ByVal b As CtlFalda) As Boolean
		If CType(a, Object) Is Nothing Then Return CType(b, Object) Is Nothing
		Return a.Equals(b)
	End Operator

	''' <summary>
	''' Verifica se due <see cref="CtlFalda">falda</see> NON sono uguali
	''' </summary>
	''' <param name="a">primo <see cref="CtlFalda">dato</see></param>
	''' <param name="b">secondo <see cref="CtlFalda">dato</see></param>
	Public Overloads Shared Operator <>(ByVal a As CtlFalda, ByVal b As CtlFalda) As Boolean
		Return Not (a = b)
	End Operator


	''' <summary>
	''' Serializza l'oggetto in una stringa XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">namespace da usare</param>
	Friend Overloads Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)

		wrt.WriteStartElement("CtlFalda", ns_uri)
		' The version must be the first attribute written, because ConvertiDaXml rejects the
		' element when its first attribute is anything else.
		wrt.WriteAttributeString("versione", ns_uri, "1.0")

		wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(Me.m_z0))
		wrt.WriteAttributeString("z1", ns_uri, XmlConvert.ToString(Me.m_z1))

		wrt.WriteAttributeString("gw", ns_uri, XmlConvert.ToString(Me.m_gw))
		wrt.WriteAttributeString("gw_def", ns_uri, XmlConvert.ToString(Me.m_gw_def))

		wrt.WriteAttributeString("up", ns_uri, XmlConvert.ToString(Me.m_up))
		wrt.WriteAttributeString("zp", ns_uri, XmlConvert.ToString(Me.m_zp))

		wrt.WriteEndElement()

	End Sub

	Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		ConvertiInXml(wrt, ns_uri)
	End Sub

	''' <summary>
	''' Inizializza l'oggetto a partire da dalla stringa XML
	''' </summary>
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">namespace da utilizzare</param>
	Friend Overloads Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
		If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlFalda" Then
			Throw New ErrXmlConvNomeElementoException("CtlFalda", rdr.LocalName)
		End If

		Dim old_name As String = rdr.LocalName
		' The reader is now on the version attribute. The loop below starts on that same
		' attribute, which matches no case and is passed over.
		If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("CtlFalda", "versione")
		ElseIf rdr.Value <> "1.0" Then
			Throw New ErrXmlConvVersioneException("CtlFalda", rdr.Value)
		Else
			Do
				' After the version, attributes may come in any order. Unknown names are
				' ignored, and a missing attribute leaves the current field value as it is, so
				' an instance built with New keeps its defaults.
				Select Case rdr.LocalName
					' XmlConvert throws on text that is not a valid XML double or boolean.
					' Fields read before that attribute are already overwritten.
					Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
					Case "z1" : m_z1 = XmlConvert.ToDouble(rdr.Value)

					Case "gw" : m_gw = XmlConvert.ToDouble(rdr.Value)
					Case "gw_def" : m_gw_def = XmlConvert.ToBoolean(rdr.Value)

					Case "up" : m_up = XmlConvert.ToBoolean(rdr.Value)
					Case "zp" : m_zp = XmlConvert.ToDouble(rdr.Value)

				End Select
			Loop While rdr.MoveToNextAttribute()
		End If

		' This moves the reader past the CtlFalda element, so the caller can go on with the
		' next node.
		rdr.Skip()
	End Sub

	Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		ConvertiDaXml(rdr, ns_uri)
	End Sub

	''' <summary>
	''' Ritorna il nome dell'elemento xml che contiene i dati dell'oggetto
	''' </summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	Friend Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then
			Return "CtlFalda"
		Else
			' With the prefix "p" this gives "p:CtlFalda"; a null or empty prefix gives the
			' bare name.
			Return ns_prefix & ":CtlFalda"
		End If
	End Function
End Class 'CtlFalda
