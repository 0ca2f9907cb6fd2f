' Holds a named piecewise-line curve for a pile and rebuilds it from presets chosen by ground kind
' and execution mode. Each Imposta routine replaces the curve with a new one holding the origin
' and one point at (x, 1), sets the name and sets both end options to ValoreAdiacente.
' CalcolaCurvaReale reads the stored dimensionless curve at settlement/dmed and returns a copy
' scaled by dmed and by the limit pressure. The copy constructor, Equals and the XML pair all
' handle the same two fields, name and curve, and ConvertiDaXml reads the layout that
' ConvertiInXml writes.
Imports System.Xml

'<summary>
'Contiene i dati geometrici che definiscono una singola curva di trasferimento di pressione per un palo 
'</summary>
<Serializable()> _
Public NotInheritable Class GeoPaloCurvaTrasf
	Implements ICloneable
	Implements IXmlConvertibile

	'<summary>
	'Costruttore
	'</summary>
	Public Sub New()
		' Chains to the named constructor with an empty name, so a new object always has a
		' non-null curve.
		Me.New(String.Empty)
	End Sub

	'<summary>
	'Costruttore
	'</summary>
	Public Sub New(ByVal n As String)
		m_n = n
		m_pct = New MatFunLineaSpezzata
	End Sub

	'<summary>
	'Clona
	'</summary>
	Public Sub New(ByVal d As GeoPaloCurvaTrasf)
		m_n = d.m_n
		' Calls Clone on the curve instead of copying the reference, so later changes to one
		' object's curve object do not go through the other; the name is an immutable string and
		' can be shared.
		m_pct = d.m_pct.Clone
	End Sub

	''' <summary>
	''' Overwritten by every Imposta preset and by the n attribute when read from XML.
	''' </summary>
	Private m_n As String
	'<summary>
	'Nome della curva, univoco per oggetto
	'</summary>
	Public Property Nome() As String
		Get
			Return m_n
		End Get
		Set(ByVal Value As String)
			m_n = Value
		End Set
	End Property

	''' <summary>
	''' Replaced as a whole by each preset and by the public Curva setter. The copy constructor,
	''' CalcolaCurvaReale and both XML methods call into it with no null check, so it must be
	''' non-null when they run.
	''' </summary>
	Private m_pct As MatFunLineaSpezzata
	'<summary>
	'La curva del terreno
	'</summary>
	Public Property Curva() As MatFunLineaSpezzata
		Get
			Return m_pct
		End Get
		Set(ByVal Value As MatFunLineaSpezzata)
			m_pct = Value
		End Set
	End Property

	'<summary>
	'Imposta la qb - non coesivo
	'</summary>
	Public Sub ImpostaQbNon(ByVal tp As Geo.ModEsecPalo)
		' A new curve is built instead of clearing the old one, so a curve already handed out
		' through Curva keeps its points.
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
		' Any mode not named here, including micropiles, falls into Case Else. Driven and screwed
		' piles reach 1 at x = 0.1, drilled and continuous-flight piles at 0.3.
		Select Case tp
			Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Non Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.1, 1)
			Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Non Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.3, 1)
			Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Non Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.3, 1)
			Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Non Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.1, 1)
				'ESEMPIO MICROPALO
			Case Else : m_n = "Terreno Non Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.1, 1)
		End Select
		' The same pair of end options is set by every preset.
		m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
		m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la qb - coesivo
	'</summary>
	Public Sub ImpostaQbCoe(ByVal tp As Geo.ModEsecPalo)
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
		' Same break points as ImpostaQbNon; only the names change to cohesive ground.
		Select Case tp
			Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.1, 1)
			Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.3, 1)
			Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.3, 1)
			Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.1, 1)
				'ESEMPIO MICROPALO
			Case Else : m_n = "Terreno Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.1, 1)
		End Select
		m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
		m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la qb - roccia
	'</summary>
	Public Sub ImpostaQbRoc(ByVal tp As Geo.ModEsecPalo)
           'Da Norma
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
		' In rock every mode reaches 1 at x = 0.005, so the Select changes only the name.
		Select Case tp
			Case Geo.ModEsecPalo.Infisso : m_n = "Roccia - Palo Infisso" : m_pct.PuntoAggiungi(0.005, 1)
			Case Geo.ModEsecPalo.Trivellato : m_n = "Roccia - Palo Trivellato" : m_pct.PuntoAggiungi(0.005, 1)
			Case Geo.ModEsecPalo.ElicaContinua : m_n = "Roccia - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.005, 1)
			Case Geo.ModEsecPalo.Avvitato : m_n = "Roccia - Palo Avvitato" : m_pct.PuntoAggiungi(0.005, 1)
			Case Else : m_n = "Roccia - Micropalo" : m_pct.PuntoAggiungi(0.005, 1) 'microalo
		End Select
		m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
		m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la qs - terreno non coesivo
	'</summary>
	Public Sub ImpostaQsNon(ByVal tp As Geo.ModEsecPalo)
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
           ' Shaft break points are much smaller than base ones: 0.003 for driven and screwed,
           ' 0.005 for drilled and continuous flight, 0.004 for anything else.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Non Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.003, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Non Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Non Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Non Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.003, 1)
                   'ESEMPIO MICROPALO
               Case Else : m_n = "Terreno Non Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.004, 1)
           End Select
           m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
           m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la qs - coesivo
	'</summary>
	Public Sub ImpostaQsCoe(ByVal tp As Geo.ModEsecPalo)
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
           ' Same x values as ImpostaQsNon, with cohesive names.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.003, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.003, 1)
                   'ESEMPIO MICROPALO
               Case Else : m_n = "Terreno Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.004, 1)
           End Select
           m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
           m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la qs - roccia
	'</summary>
	Public Sub ImpostaQsRoc(ByVal tp As Geo.ModEsecPalo)
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
           ' Rock shaft curves reach 1 at x = 0.001 for every mode.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Roccia - Palo Infisso" : m_pct.PuntoAggiungi(0.001, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Roccia - Palo Trivellato" : m_pct.PuntoAggiungi(0.001, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Roccia - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.001, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Roccia - Palo Avvitato" : m_pct.PuntoAggiungi(0.001, 1)
               Case Else : m_n = "Roccia - Micropalo" : m_pct.PuntoAggiungi(0.001, 1)
           End Select
		m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
		m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
       End Sub

	'<summary>
	'Imposta la ra - non coesivo
	'</summary>
	Public Sub ImpostaRaNon(ByVal tp As Geo.ModEsecPalo)
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
           ' Uses the same x values as the base curve ImpostaQbNon: 0.1 or 0.3, and 0.1 in Case
           ' Else.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Non Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.1, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Non Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.3, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Non Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.3, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Non Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.1, 1)
                   'ESEMPIO MICROPALO
               Case Else : m_n = "Terreno Non Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.1, 1)
           End Select
           m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
           m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la ra - coesivo
	'</summary>
	Public Sub ImpostaRaCoe(ByVal tp As Geo.ModEsecPalo)
           'Da Norma Palo e Micropalo
		m_pct = New MatFunLineaSpezzata
		m_pct.PuntoAggiungi(0, 0)
           ' Same values as ImpostaRaNon, with cohesive names.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Terreno Coesivo - Palo Infisso" : m_pct.PuntoAggiungi(0.1, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Terreno Coesivo - Palo Trivellato" : m_pct.PuntoAggiungi(0.3, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Terreno Coesivo - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.3, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Terreno Coesivo - Palo Avvitato" : m_pct.PuntoAggiungi(0.1, 1)
                   'ESEMPIO MICROPALO
               Case Else : m_n = "Terreno Coesivo - Micropalo" : m_pct.PuntoAggiungi(0.1, 1)
           End Select
           m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
           m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
	End Sub

	'<summary>
	'Imposta la ra - roccia
	'</summary>
	Public Sub ImpostaRaRoc(ByVal tp As Geo.ModEsecPalo)
           m_pct = New MatFunLineaSpezzata
           m_pct.PuntoAggiungi(0, 0)
           ' Every mode gets x = 0.005, like ImpostaQbRoc.
           Select Case tp
               Case Geo.ModEsecPalo.Infisso : m_n = "Roccia - Palo Infisso" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.Trivellato : m_n = "Roccia - Palo Trivellato" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.ElicaContinua : m_n = "Roccia - Palo a Elica Continua" : m_pct.PuntoAggiungi(0.005, 1)
               Case Geo.ModEsecPalo.Avvitato : m_n = "Roccia - Palo Avvitato" : m_pct.PuntoAggiungi(0.005, 1)
               Case Else : m_n = "Roccia - Micropalo" : m_pct.PuntoAggiungi(0.005, 1)
           End Select
           m_pct.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
           m_pct.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.ValoreAdiacente
       End Sub

	'<summary>
	'Ritorna la curva traslata nei punti di pressione limite 
	'</summary>
	'''<param name="qmob">Pressione limite da utilizzare per la traslazione</param>
	'''<param name="ced">Cedimento al quale calcolare la pressione mobiltata</param>
	'''<param name="dmed">Dmed dell'oggetto palo che utilizza tale curva</param>
	'<remarks>Null in cas oche poutti non validi</remarks>
	Public Function CalcolaCurvaReale(ByVal qmob As Double, ByVal ced As Double, ByVal dmed As Double) As MatFunLineaSpezzata
		' Returns Nothing when qmob or ced is zero or negative or dmed is zero. A negative dmed is
		' not rejected here and gives a negative py.
		If qmob <= 0 OrElse ced <= 0 OrElse dmed = 0 Then Return Nothing
		' Settlement made dimensionless by dmed, in the same units as the curve's x axis; e.g. ced
		' 0.0015 with dmed 0.6 gives py 0.0025.
		Dim py As Double = ced / dmed
		'py = cedimento adimensionabile (cedimento/dmed)
		'recupera la pressione unitaria corrispondente
		Dim unit As Double = m_pct.Valore(py)
		' A NaN or non-positive reading cannot be used as a divisor, so the method returns Nothing
		' instead.
		If Double.IsNaN(unit) OrElse unit <= 0 Then Return Nothing
		'Adimensiona la curva e la pressione
		'ESEMPIO: PER QUESTO VIENE DIVISO unit 
		Return m_pct.MoltiplicataXY(dmed, qmob / unit)
	End Function

	'<summary>
	'Uguaglianza
	'</summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then Return False
		If Not TypeOf obj Is GeoPaloCurvaTrasf Then Return False
		Dim d As GeoPaloCurvaTrasf = CType(obj, GeoPaloCurvaTrasf)
		' VB string comparison treats Nothing and an empty string as equal, so an unnamed object
		' and a Nothing name compare equal.
		If m_n <> d.m_n Then Return False
		' Object.Equals returns True when both curves are Nothing and otherwise defers to the
		' curve's own Equals.
		If Not Object.Equals(m_pct, d.m_pct) Then Return False
		Return True
	End Function

	'<summary>
	'Clona
	'</summary>
	Private Function IS_Clone() As Object Implements ICloneable.Clone
		' The explicit ICloneable member returns the same typed copy as the public Clone.
		Return Clone()
	End Function

	'<summary>
	'Clona
	'</summary>
	Public Function Clone() As GeoPaloCurvaTrasf
		Return New GeoPaloCurvaTrasf(Me)
	End Function

	'<summary>
	'Scrive il dato in formato XML
	'</summary>
	Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		' Writes the element, then versione and n as attributes in that order, then the curve as
		' its only child element.
		wrt.WriteStartElement("GeoPaloCurvaTrasf", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteAttributeString("n", ns_uri, m_n)
		m_pct.ConvertiInXml(wrt, ns_uri)
		wrt.WriteEndElement()
	End Sub

	'<summary>
	'Legge il dato da formato XML
	'</summary>
	Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		' The reader must already be on the GeoPaloCurvaTrasf start element. Only LocalName is
		' checked, so the namespace written with ns_uri is not verified.
		If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloCurvaTrasf" Then Throw New ErrXmlConvNomeElementoException("GeoPaloCurvaTrasf", rdr.LocalName)
		' versione must be the first attribute, as ConvertiInXml writes it.
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloCurvaTrasf", "versione")
		' Only version 1.0 is accepted; any other value throws.
		Select Case rdr.Value
			Case "1.0"
			Case Else : Throw New ErrXmlConvVersioneException("GeoPaloCurvaTrasf", rdr.Value)
		End Select
		' Scans the other attributes and ignores unknown ones. If n is missing, the name keeps its
		' previous value.
		Do While rdr.MoveToNextAttribute()
			Select Case rdr.LocalName
				Case "n" : m_n = rdr.Value
			End Select
		Loop
		' Returns to the element node so Depth is the element's own depth and not an attribute's.
		rdr.MoveToElement()
		Dim depth As Integer = rdr.Depth
		' If the next node is not deeper, the element has no content and the current curve is kept
		' unchanged.
		rdr.Read() : If rdr.Depth <= depth Then Exit Sub
		Do
			' Only the first child element is passed to the curve's reader. XmlEsciDaElemento is
			' then given this element's depth and the loop ends.
			If rdr.NodeType = XmlNodeType.Element Then
				m_pct.ConvertiDaXml(rdr, ns_uri)
				XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Do
			End If
			' Skips non-element nodes such as whitespace or comments, and stops once the reader
			' leaves this element.
			rdr.Read() : If rdr.Depth <= depth Then Exit Do
		Loop
	End Sub

	'<summary>
	'Nome elemento xml
	'</summary>
	Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		' A null or empty prefix gives the bare element name; otherwise prefix:GeoPaloCurvaTrasf.
		If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloCurvaTrasf"
		Return ns_prefix & ":GeoPaloCurvaTrasf"
	End Function

End Class
