Imports System.Xml

Namespace GeoMassi
''' <summary>
''' Dati relativi ad un punto dell'asse del profilo o dell'asse del pendio
''' </summary>
Public Class EstGeoMassiDatiPuntoProfilo2D
    Implements IXmlConvertibile


    private _VertX as Double
	private _VertZ as Double
	private _Punter as Integer
	private _Punfor as Integer

	Public Property VertX() As Double
		Get
			Return _VertX
		End Get
		Set(value As Double)
			_VertX = value
		End Set
	End Property

	Public Property VertZ() As Double
		Get
			Return _VertZ
		End Get
		Set(value As Double)
			_VertZ = value
		End Set
	End Property

	Public Property Punter() As Integer
		Get
			Return _Punter
		End Get
		Set(value As Integer)
			_Punter = value
		End Set
	End Property

	Public Property Punfor() As Integer
		Get
			Return _Punfor
		End Get
		Set(value As Integer)
			_Punfor = value
		End Set
	End Property

	Public Sub New()

	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiPuntoProfilo2D", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteAttributeString("vertx", ns_uri, XmlConvert.ToString(_VertX))
		wrt.WriteAttributeString("vertz", ns_uri, XmlConvert.ToString(_VertZ))
		wrt.WriteAttributeString("punter", ns_uri, XmlConvert.ToString(_Punter))
		wrt.WriteAttributeString("punfor", ns_uri, XmlConvert.ToString(_Punfor))
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiPuntoProfilo2D") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiPuntoProfilo2D", rdr.LocalName)
		' The version must be the first attribute. ConvertiInXml guarantees this by writing it
		' right after the start tag. If any other attribute comes first, the element is rejected
		' as missing the version, even when "versione" appears later.
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiPuntoProfilo2D", "versione")
		' This is an exact string match: "1.0" passes, while "1", "1.00" or "2.0" throw.
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiPuntoProfilo2D", rdr.Value)
		' The loop starts on "versione", which no case matches, then walks the remaining
		' attributes. They are matched by local name only, so their namespace is not checked.
		' Unknown attributes are ignored, and a missing one leaves its field at the value it
		' already had.
		Do
			Select Case rdr.LocalName
				Case "vertx"
					' XmlConvert reads the culture-invariant text that ConvertiInXml writes,
					' including "NaN" and "INF". Text that is not a number throws FormatException
					' and leaves the remaining fields unread.
					_VertX = XmlConvert.ToDouble(rdr.Value)
				Case "vertz"
					_VertZ = XmlConvert.ToDouble(rdr.Value)
				Case "punter"
					_Punter = XmlConvert.ToInt32(rdr.Value)
				Case "punfor"
					_Punfor = XmlConvert.ToInt32(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' Skip on an attribute acts on its owning element. The reader therefore ends after this
		' element, on the following node, and any child content is discarded.
		rdr.Skip()
	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		' For example, prefix "geo" gives "geo:EstGeoMassiDatiPuntoProfilo2D", while Nothing or ""
		' gives the bare name. The text must stay equal to the name written and checked by the two
		' conversion methods.
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiPuntoProfilo2D"
		Return ns_prefix & ":" & "EstGeoMassiDatiPuntoProfilo2D"
	End Function

End Class
''' <summary>
''' Dati relativi ad un profilo o ad un pendio
''' </summary>
Public Class EstGeoMassiDatiProfilo2D
	Implements IXmlConvertibile

	private m_pt As SDaTBuffer(Of EstGeoMassiDatiPuntoProfilo2D)

	''' <summary>
	'''  Accesso ai punti del profilo o del pendio
	''' </summary>
	''' <param name="i">Indice da 0 a <see cref="NumeroPunti"></see> 0/></param>
	<Runtime.CompilerServices.IndexerName("Punto")>
	Default Public Property Punto(i As Integer) As EstGeoMassiDatiPuntoProfilo2D
		Get
			Return m_pt(i)
		End Get
		Set(value As EstGeoMassiDatiPuntoProfilo2D)
			m_pt(i) = value
		End Set
	End Property
	''' <summary>
	''' Numero dei punti del profilo o del pendio
	''' </summary>
	Public ReadOnly Property NumeroPunti() As Integer
		Get
			Return m_pt.Numero
		End Get
	End Property
	''' <summary>
	''' Modifica il numero dei punti del profilo o del pendio
	''' </summary>
	''' <param name="ntt">nuovo numero di punti</param>
	Public Sub Imposta(ntt As Integer)
		' This replaces the buffer rather than resizing it. Every earlier point is dropped, and
		' the list then holds ntt new points with all values at zero; ntt = 0 gives an empty
		' profile. References taken earlier through Punto still point to the old objects, which
		' are no longer in the list.
		m_pt = New SDaTBuffer(Of EstGeoMassiDatiPuntoProfilo2D)(ntt)
		For i As Integer = 0 To ntt - 1
			m_pt.Aggiungi(New EstGeoMassiDatiPuntoProfilo2D)
		Next
	End Sub


	Public Sub New()
		' Starting with an empty buffer makes NumeroPunti 0 and gives ConvertiDaXml a buffer to
		' call Svuota on.
		m_pt = New SDaTBuffer(Of EstGeoMassiDatiPuntoProfilo2D)
	End Sub
	Public Sub New(npt As Integer)
		Imposta(npt)
	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiProfilo2D", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		' The version attribute has to be written before the items, because XmlWriter does not
		' accept attributes after child content.
		XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_pt)
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiProfilo2D") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiProfilo2D", rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiProfilo2D", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiProfilo2D", rdr.Value)
		' Depth must be taken on the element, not on an attribute. An attribute is one level
		' deeper, so the first child would not compare as deeper and the method would return
		' without reading anything.
		rdr.MoveToElement()
		Dim profondita_elemento As Integer = rdr.Depth
		rdr.Read()
		' A depth not greater than the element's means there is no content. For a self-closing
		' element the reader is already on the following node; for an empty start and end pair it
		' stays on the end tag. Either way the method returns before Svuota, so the points already
		' held are kept.
		If rdr.Depth <= profondita_elemento Then Return
		' Text, whitespace and comments before the first child are passed over. Reaching the
		' element's own end means there is no child element, with the same effect as the empty
		' case above.
		Do While rdr.NodeType <> Xml.XmlNodeType.Element
			rdr.Read()
			If rdr.Depth <= profondita_elemento Then Return
		Loop
		' The buffer is emptied only once a child element has been found, so the points read
		' replace the current ones instead of being added after them.
		m_pt.Svuota()
		XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_pt)
		XmlConv.XmlEsciDaElemento(rdr, profondita_elemento)

	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiProfilo2D"
		Return ns_prefix & ":" & "EstGeoMassiDatiProfilo2D"
	End Function

End Class
''' <summary>
''' Coefficienti per le zone di esattezza delle barriere o per i lembi superiori 
''' </summary>
Public Class EstGeoMassiDatiCoeffBarriera
	Implements IXmlConvertibile


	Private _Descrizione As String
	Private _Dp As Double
	Private _Rb As Double
	Private _Vo As Double
	Private _Ga As Double
	Private _Tr As Double
	Private _R As Double
	Private _H As Double
	Private _E As Double
	''' <summary>
	''' Descrizione della zona di un coefficiente
	''' </summary>
	Public Property Descrizione() As String
		Get
			Return _Descrizione
		End Get
		Set(value As String)
			_Descrizione = value
		End Set
	End Property

	Public Property Dp() As Double
		Get
			Return _Dp
		End Get
		Set(value As Double)
			_Dp = value
		End Set
	End Property

	''' <summary>
	''' Raggio della bocca della perforazione
	''' </summary>
	Public Property Rb() As Double
		Get
			Return _Rb
		End Get
		Set(value As Double)
			_Rb = value
		End Set
	End Property
	''' <summary>
	''' Velocità dell'acciaio di perforazione
	''' </summary>
	Public Property Vo() As Double
		Get
			Return _Vo
		End Get
		Set(value As Double)
			_Vo = value
		End Set
	End Property

	''' <summary>
	''' Angolo di Ga
	''' </summary>
	Public Property Ga() As Double
		Get
			Return _Ga
		End Get
		Set(value As Double)
			_Ga = value
		End Set
	End Property

	''' <summary>
	''' Resistenza tangenziale del terreno
	''' </summary>
	Public Property Tr() As Double
		Get
			Return _Tr
		End Get
		Set(value As Double)
			_Tr = value
		End Set
	End Property

	''' <summary>
	''' Perimetrale Circolare di esattezza Raggio di Rigidezza
	''' </summary>
	Public Property R() As Double
		Get
			Return _R
		End Get
		Set(value As Double)
			_R = value
		End Set
	End Property

	''' <summary>
	''' Perimetrale Circolare di esattezza altezza
	''' </summary>
	Public Property H() As Double
		Get
			Return _H
		End Get
		Set(value As Double)
			_H = value
		End Set
	End Property

	''' <summary>
	'''  Perimetrale Circolare di esattezza Quota punto piu elevato
	''' </summary>
	Public Property E() As Double
		Get
			Return _E
		End Get
		Set(value As Double)
			_E = value
		End Set
	End Property

	Public Sub New()

	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiCoeffBarriera", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		' A Nothing description is written as an empty attribute, so it reads back as an empty
		' string, not Nothing.
		wrt.WriteAttributeString("descrizione", ns_uri, _Descrizione)
		wrt.WriteAttributeString("dp", ns_uri, XmlConvert.ToString(_Dp))
		wrt.WriteAttributeString("rb", ns_uri, XmlConvert.ToString(_Rb))
		wrt.WriteAttributeString("vo", ns_uri, XmlConvert.ToString(_Vo))
		wrt.WriteAttributeString("ga", ns_uri, XmlConvert.ToString(_Ga))
		wrt.WriteAttributeString("tr", ns_uri, XmlConvert.ToString(_Tr))
		wrt.WriteAttributeString("r", ns_uri, XmlConvert.ToString(_R))
		wrt.WriteAttributeString("h", ns_uri, XmlConvert.ToString(_H))
		wrt.WriteAttributeString("e", ns_uri, XmlConvert.ToString(_E))
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiCoeffBarriera") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiCoeffBarriera", rdr.LocalName)
		' The same rules as for the profile point apply: the version must be the first attribute
		' and must be exactly "1.0".
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiCoeffBarriera", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiCoeffBarriera", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "descrizione"
					' The description is taken as written, with no conversion, so any text is
					' accepted.
					_Descrizione = rdr.Value
				Case "dp"
					_Dp = XmlConvert.ToDouble(rdr.Value)
				Case "rb"
					_Rb = XmlConvert.ToDouble(rdr.Value)
				Case "vo"
					_Vo = XmlConvert.ToDouble(rdr.Value)
				Case "ga"
					_Ga = XmlConvert.ToDouble(rdr.Value)
				Case "tr"
					_Tr = XmlConvert.ToDouble(rdr.Value)
				Case "r"
					_R = XmlConvert.ToDouble(rdr.Value)
				Case "h"
					_H = XmlConvert.ToDouble(rdr.Value)
				Case "e"
					_E = XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		rdr.Skip()
	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiCoeffBarriera"
		Return ns_prefix & ":" & "EstGeoMassiDatiCoeffBarriera"
	End Function

End Class
''' <summary>
''' Coefficienti per le zone di esattezza delle barriere o per i lembi superiori 
''' </summary>
Public Class EstGeoMassiDatiCoeffBarriere
	Implements IXmlConvertibile

	private m_coe As SDaTBuffer(Of EstGeoMassiDatiCoeffBarriera)

	''' <summary>
	'''  Accesso coefficienti
	''' </summary>
	''' <param name="i">Indice da 0 a <see cref="NumeroCoefficienti "></see> 0/></param>
	<Runtime.CompilerServices.IndexerName("Coefficienti")>
	Default Public Property Coefficienti(i As Integer) As EstGeoMassiDatiCoeffBarriera
		Get
			Return m_coe(i)
		End Get
		Set(value As EstGeoMassiDatiCoeffBarriera)
			m_coe(i) = value
		End Set
	End Property
	''' <summary>
	''' Numero dei Coefficienti
	''' </summary>
	Public ReadOnly Property NumeroCoefficienti() As Integer
		Get
			Return m_coe.Numero
		End Get
	End Property
	''' <summary>
	''' Modifica il numero dei coefficienti
	''' </summary>
	''' <param name="ntt">nuovo numero di Coefficienti</param>
	Public Sub Imposta(ntt As Integer)
		' This is the same as EstGeoMassiDatiProfilo2D.Imposta: earlier coefficients are discarded
		' and ntt new ones are created with zero values and no description.
		m_coe = New SDaTBuffer(Of EstGeoMassiDatiCoeffBarriera)(ntt)
		For i As Integer = 0 To ntt - 1
			m_coe.Aggiungi(New EstGeoMassiDatiCoeffBarriera)
		Next
	End Sub


	Public Sub New()
		m_coe = New SDaTBuffer(Of EstGeoMassiDatiCoeffBarriera)
	End Sub
	Public Sub New(ntt As Integer)
		Imposta(ntt)
	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiCoeffBarriere", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_coe)
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiCoeffBarriere") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiCoeffBarriere", rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiCoeffBarriere", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiCoeffBarriere", rdr.Value)
		' The depth is taken on the element for the same reason as in
		' EstGeoMassiDatiProfilo2D.ConvertiDaXml.
		rdr.MoveToElement()
		Dim profondita_elemento As Integer = rdr.Depth
		rdr.Read()
		' An element with no child element returns here and leaves the current coefficients in
		' place.
		If rdr.Depth <= profondita_elemento Then Return
		Do While rdr.NodeType <> Xml.XmlNodeType.Element
			rdr.Read()
			If rdr.Depth <= profondita_elemento Then Return
		Loop
		' Emptied only after a child element is found, so the loaded coefficients replace the
		' current ones.
		m_coe.Svuota()
		XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_coe)
		XmlConv.XmlEsciDaElemento(rdr, profondita_elemento)

	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiCoeffBarriere"
		Return ns_prefix & ":" & "EstGeoMassiDatiCoeffBarriere"
	End Function

End Class
''' <summary>
''' Dati relativi ad una barriera di geosintetico
''' </summary>
Public Class EstGeoMassiDatiBarriera2D
	Implements IXmlConvertibile

	private _Attiva as Boolean
	private _X0 as Double
	private _Z0 as Double
	private _X1 as Double
	private _Z1 as Double
	private _Sel as Double
	private _Mel as Double
	private _ZonaSup as Double
	private _CoeSup0 as Double
	private _CoeSup1 as Double
	private _Verifica as Integer
	Private _IndCoeff As Integer
	Private _Descrizione As String

	''' <summary>
	''' Flag per l'uso della barriera nelle verifiche
	''' </summary>
	Public Property Attiva() As Boolean
		Get
			Return _Attiva
		End Get
		Set(value As Boolean)
			_Attiva = value
		End Set
	End Property
	'''<summary>
	'''ascissa locale dell'ancoraggio esterno
	'''</summary>
	Public Property X0() As Double
		Get
			Return _X0
		End Get
		Set(value As Double)
			_X0 = value
		End Set
	End Property
	'''<summary>
	'''cota delll'ancoraggio esterno
	'''</summary>
	Public Property Z0() As Double
		Get
			Return _Z0
		End Get
		Set(value As Double)
			_Z0 = value
		End Set
	End Property
	'''<summary>
	''' ascissa dell'ancoraggio interno
	'''</summary>
	Public Property X1() As Double
		Get
			Return _X1
		End Get
		Set(value As Double)
			_X1 = value
		End Set
	End Property
	'''<summary>
	''' quota dell'ancoraggio interno
	'''</summary>
	Public Property Z1() As Double
		Get
			Return _Z1
		End Get
		Set(value As Double)
			_Z1 = value
		End Set
	End Property
	'''<summary>
	''' distanza tra la barriera e l'asse del terrapieno
	'''</summary>
	Public Property Sel() As Double
		Get
			Return _Sel
		End Get
		Set(value As Double)
			_Sel = value
		End Set
	End Property
	'''<summary>
	''' Modifica la distanza tra la barriera e il paramento della gabbionata
	'''</summary>
	Public Property Mel() As Double
		Get
			Return _Mel
		End Get
		Set(value As Double)
			_Mel = value
		End Set
	End Property
	'''<summary>
	''' lunghezza della superficie di distacco della zona superiore
	'''</summary>
	Public Property ZonaSup() As Double
		Get
			Return _ZonaSup
		End Get
		Set(value As Double)
			_ZonaSup = value
		End Set
	End Property
	'''<summary>
	''' coefficiente sup0
	'''</summary>
	Public Property CoeSup0() As Double
		Get
			Return _CoeSup0
		End Get
		Set(value As Double)
			_CoeSup0 = value
		End Set
	End Property
	''' <summary>
	''' coefficiente sup1
	''' </summary>
	Public Property CoeSup1() As Double
		Get
			Return _CoeSup1
		End Get
		Set(value As Double)
			_CoeSup1 = value
		End Set
	End Property
	''' <summary>
	'''Tipo di Verifica d/delta
	''' </summary>
	Public Property Verifica() As Integer
		Get
			Return _Verifica
		End Get
		Set(value As Integer)
			_Verifica = value
		End Set
	End Property
	''' <summary>
	''' Indice che permette di identificare il corretto coefficente
	''' delle zone di esattezza
	''' </summary>
	Public Property IndCoeff() As Integer
		Get
			Return _IndCoeff
		End Get
		Set(value As Integer)
			_IndCoeff = value
		End Set
	End Property
	''' <summary>
	''' Commento della barriera
	''' </summary>
	Public Property Descrizione() As String
		Get
			Return _Descrizione
		End Get
		Set(value As String)
			_Descrizione = value
		End Set
	End Property
	Public Sub New()

	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiBarriera2D", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteAttributeString("attiva", ns_uri, XmlConvert.ToString(_Attiva))
		wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(_X0))
		wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(_Z0))
		wrt.WriteAttributeString("x1", ns_uri, XmlConvert.ToString(_X1))
		wrt.WriteAttributeString("z1", ns_uri, XmlConvert.ToString(_Z1))
		wrt.WriteAttributeString("sel", ns_uri, XmlConvert.ToString(_Sel))
		wrt.WriteAttributeString("mel", ns_uri, XmlConvert.ToString(_Mel))
		wrt.WriteAttributeString("zonasup", ns_uri, XmlConvert.ToString(_ZonaSup))
		wrt.WriteAttributeString("coesup0", ns_uri, XmlConvert.ToString(_CoeSup0))
		wrt.WriteAttributeString("coesup1", ns_uri, XmlConvert.ToString(_CoeSup1))
		wrt.WriteAttributeString("verifica", ns_uri, XmlConvert.ToString(_Verifica))
		' The attribute for IndCoeff is named "ifs", not after the property, and the same name is
		' read back below. Renaming it on one side only would make saved values load unchanged,
		' which is 0 on a new object.
		wrt.WriteAttributeString("ifs", ns_uri, XmlConvert.ToString(_IndCoeff))
		' As with the coefficients, a Nothing comment is saved as an empty attribute and reads
		' back as an empty string.
		wrt.WriteAttributeString("descrizione", ns_uri, _Descrizione)
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiBarriera2D") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiBarriera2D", rdr.LocalName)
		' The version must be the first attribute and exactly "1.0"; the attributes that follow
		' may come in any order.
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiBarriera2D", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiBarriera2D", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "attiva"
					' XmlConvert writes "true" or "false" for this flag; on reading, "1" and "0"
					' are accepted as well.
					_Attiva = XmlConvert.ToBoolean(rdr.Value)
				Case "x0"
					_X0 = XmlConvert.ToDouble(rdr.Value)
				Case "z0"
					_Z0 = XmlConvert.ToDouble(rdr.Value)
				Case "x1"
					_X1 = XmlConvert.ToDouble(rdr.Value)
				Case "z1"
					_Z1 = XmlConvert.ToDouble(rdr.Value)
				Case "sel"
					_Sel = XmlConvert.ToDouble(rdr.Value)
				Case "mel"
					_Mel = XmlConvert.ToDouble(rdr.Value)
				Case "zonasup"
					_ZonaSup = XmlConvert.ToDouble(rdr.Value)
				Case "coesup0"
					_CoeSup0 = XmlConvert.ToDouble(rdr.Value)
				Case "coesup1"
					_CoeSup1 = XmlConvert.ToDouble(rdr.Value)
				Case "verifica"
					_Verifica = XmlConvert.ToInt32(rdr.Value)
				Case "ifs"
					_IndCoeff = XmlConvert.ToInt32(rdr.Value)
				Case "descrizione"
					_Descrizione = rdr.Value
			End Select
		Loop While rdr.MoveToNextAttribute()
		rdr.Skip()
	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiBarriera2D"
		Return ns_prefix & ":" & "EstGeoMassiDatiBarriera2D"
	End Function

End Class
''' <summary>
''' Dati relativi ad una barriera di geosintetico
''' </summary>
Public Class EstGeoMassiDatiBarriere2D
	Implements IXmlConvertibile

	private m_bar As SDaTBuffer(Of EstGeoMassiDatiBarriera2D)

	''' <summary>
	'''  Accesso alle barriere
	''' </summary>
	''' <param name="i">Indice da 0 a <see cref="NumeroBarriere "></see> 0/></param>
	<Runtime.CompilerServices.IndexerName("Barriera")>
	Default Public Property Barriera(i As Integer) As EstGeoMassiDatiBarriera2D
		Get
			Return m_bar(i)
		End Get
		Set(value As EstGeoMassiDatiBarriera2D)
			m_bar(i) = value
		End Set
	End Property
	''' <summary>
	''' Numero delle barriere
	''' </summary>
	Public ReadOnly Property NumeroBarriere() As Integer
		Get
			Return m_bar.Numero
		End Get
	End Property
	''' <summary>
	''' Modifica il numero delle barriere
	''' </summary>
	''' <param name="ntt">nuovo numero di barriere</param>
	Public Sub Imposta(ntt As Integer)
		' Earlier barriers are discarded and ntt new ones are created, inactive and with all
		' values at zero.
		m_bar = New SDaTBuffer(Of EstGeoMassiDatiBarriera2D)(ntt)
		For i As Integer = 0 To ntt - 1
			m_bar.Aggiungi(New EstGeoMassiDatiBarriera2D)
		Next
	End Sub


	Public Sub New()
		m_bar = New SDaTBuffer(Of EstGeoMassiDatiBarriera2D)
	End Sub
	Public Sub New(ntt As Integer)
		Imposta(ntt)
	End Sub


	''' <summary>
	'''  Converte in XML
	''' </summary>
	''' <param name="wrt">Writer da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstGeoMassiDatiBarriere2D", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_bar)
		wrt.WriteEndElement()
	End Sub
	''' <summary>Converte da XML</summary>	
	''' <param name="rdr">Reader da utilizzare</param>
	''' <param name="ns_uri">Namespace</param>
	Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiBarriere2D") Then Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiBarriere2D", rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiBarriere2D", "versione")
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstGeoMassiDatiBarriere2D", rdr.Value)
		' The depth is taken on the element, not on the version attribute, so that the checks
		' below compare against the element's own level.
		rdr.MoveToElement()
		Dim profondita_elemento As Integer = rdr.Depth
		rdr.Read()
		' An element with no child element returns here and keeps the barriers already held.
		If rdr.Depth <= profondita_elemento Then Return
		Do While rdr.NodeType <> Xml.XmlNodeType.Element
			rdr.Read()
			If rdr.Depth <= profondita_elemento Then Return
		Loop
		' Emptied only after a child element is found, so the loaded barriers replace the current
		' ones.
		m_bar.Svuota()
		XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_bar)
		XmlConv.XmlEsciDaElemento(rdr, profondita_elemento)

	End Sub
	''' <summary>Nome Elemento Xml</summary>
	''' <param name="ns_prefix">Prefisso del namespace</param>
	''' <returns>Il nome dell'elemento</returns>
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstGeoMassiDatiBarriere2D"
		Return ns_prefix & ":" & "EstGeoMassiDatiBarriere2D"
	End Function

End Class
End Namespace
