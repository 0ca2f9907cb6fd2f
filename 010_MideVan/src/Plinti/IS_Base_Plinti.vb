' Holds the geometry of a rectangular plinto, a rastremato socket and four column sections
' (square, rectangular, circular, free-form), and reads and writes each of them as XML. Each class
' keeps plain numeric fields behind properties and writes them as attributes of one element named
' after the class. That element always starts with versione="1.0". The reader needs the reader
' placed on that element and versione as its first attribute, then picks the other attributes by
' local name. EstPlintiDatiPlintoRettangolare and EstPlintiDatiPilastroFormaLibera also hold an
' SDaTBuffer; XmlConv writes it as child content and reads it back from the first child element.
Imports System.Xml

Namespace Plinti

''' <summary>
''' Keeps the eight rett_ dimensions described below plus a buffer of EstPlintiDatiPaloPlinto items,
''' which is written and read as child content of its XML element.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPlintoRettangolare

	Implements IXmlConvertibile
	
	'in realtà i punti coincidono con gli angoli per la geometria base
	'rett_A,rett_B = dimensione delle sezioni rettangolari (piante)
	'rett_c,rett_d,rett_e,rett_f = posizione delle sezioni rettangolari(metri)
	'rett_H,rett_i = dimensione del plinto (metri)
	
	Private m_rett_A, m_rett_B, m_rett_c, m_rett_d, m_rett_e, m_rett_f, m_rett_H, m_rett_i As Double
	
	'dati dei pali
	Private m_dpp As SDaTBuffer(Of EstPlintiDatiPaloPlinto)
	
	
	''' <summary>
	''' Creates the buffer but does not call Imposta, so no slot gets an instance here; use Imposta
	''' or load through ConvertiDaXml before indexing DatiPalo.
	''' </summary>
	Public Sub New()
		m_dpp = new SDaTBuffer(Of EstPlintiDatiPaloPlinto)
	End Sub
	
	''' <summary>
	''' Sizes the buffer first and then lets Imposta fill it, so New(3) sets Numero to 3 and puts a
	''' new EstPlintiDatiPaloPlinto in indices 0 to 2.
	''' </summary>
	Public Sub New(byval npp As Integer)
		m_dpp = new SDaTBuffer(Of EstPlintiDatiPaloPlinto)(npp)
		Imposta(npp)
	End Sub
	
	'property
	Public Property RettA As Double
		Get
			Return m_rett_A
		End Get
		Set(Byval value As Double)
			m_rett_A = value
		End Set
	End Property
	Public Property RettB As Double
		Get
			Return m_rett_B
		End Get
		Set(Byval value As Double)
			m_rett_B = value
		End Set
	End Property
	Public Property RettC As Double
		Get
			Return m_rett_c
		End Get
		Set(Byval value As Double)
			m_rett_c = value
		End Set
	End Property
	Public Property RettD As Double
		Get
			Return m_rett_d
		End Get
		Set(Byval value As Double)
			m_rett_d = value
		End Set
	End Property
	Public Property RettE As Double
		Get
			Return m_rett_e
		End Get
		Set(Byval value As Double)
			m_rett_e = value
		End Set
	End Property
	Public Property RettF As Double
		Get
			Return m_rett_f
		End Get
		Set(Byval value As Double)
			m_rett_f = value
		End Set
	End Property
	Public Property RettH As Double
		Get
			Return m_rett_H
		End Get
		Set(Byval value As Double)
			m_rett_H = value
		End Set
	End Property
	Public Property RettI As Double
		Get
			Return m_rett_i
		End Get
		Set(Byval value As Double)
			m_rett_i = value
		End Set
	End Property
	
	''' <summary>
	''' Reads the count directly from the buffer, so it follows Imposta and any reload done by
	''' ConvertiDaXml.
	''' </summary>
	Public ReadOnly Property NumeroPali As Integer
		Get
			Return m_dpp.Numero
		End Get
	End Property
	
	''' <summary>
	''' Default property, so an instance can be indexed directly as p(i); both get and set pass the
	''' index straight to the buffer's Item.
	''' </summary>
	Default Public Property DatiPalo(Byval ipp As Integer) As EstPlintiDatiPaloPlinto
		Get
			Return m_dpp.Item(ipp)
		End Get
		Set(Byval value As EstPlintiDatiPaloPlinto)
			m_dpp.Item(ipp) = value
		End Set
	End Property

	'met
	Public Sub Imposta(Byval npp As Integer)
		' Resizes the buffer to npp and overwrites every slot from 0 to npp-1 with a new
		' EstPlintiDatiPaloPlinto, so any pile data already held is discarded; with npp = 0 the
		' bound is -1 and the loop does not run.
		Dim i As Integer
		m_dpp.Numero=npp
		For i=0 to m_dpp.Numero-1
			m_dpp.Item(i)=new EstPlintiDatiPaloPlinto
		Next
	End Sub
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		' versione is written before any other attribute because the reader only accepts it in
		' first position; XmlConvert.ToString gives a culture-independent form, so 0.5 is written
		' as 0.5 whatever the system decimal separator is.
		wrt.WriteStartElement("EstPlintiDatiPlintoRettangolare",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		wrt.WriteAttributeString("rett_A",ns_uri,XmlConvert.ToString(m_rett_A))
		wrt.WriteAttributeString("rett_B",ns_uri,XmlConvert.ToString(m_rett_B))
		wrt.WriteAttributeString("rett_c",ns_uri,XmlConvert.ToString(m_rett_c))
		wrt.WriteAttributeString("rett_d",ns_uri,XmlConvert.ToString(m_rett_d))
		wrt.WriteAttributeString("rett_e",ns_uri,XmlConvert.ToString(m_rett_e))
		wrt.WriteAttributeString("rett_f",ns_uri,XmlConvert.ToString(m_rett_f))
		wrt.WriteAttributeString("rett_H",ns_uri,XmlConvert.ToString(m_rett_H))
		wrt.WriteAttributeString("rett_i",ns_uri,XmlConvert.ToString(m_rett_i))
		' The pile buffer goes inside the element, before WriteEndElement closes it, which is
		' where ConvertiDaXml looks for the first child element.
		XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dpp)
		wrt.WriteEndElement
	End Sub
	
	''' <summary>
	''' The reader must be positioned on the element itself; only LocalName is compared, so the
	''' element's namespace or prefix is not checked.
	''' </summary>
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
		If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiPlintoRettangolare" Then _
		 Throw new ErrXmlConvNomeElementoException("EstPlintiDatiPlintoRettangolare",rdr.LocalName)
		' Only the attribute that MoveToFirstAttribute lands on is tested, so a versione placed
		' after another attribute throws as if it were missing.
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiPlintoRettangolare","versione")
		' Only the exact text 1.0 is accepted; any other version throws.
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiPlintoRettangolare", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "rett_A"
					m_rett_A=XmlConvert.ToDouble(rdr.Value)
				Case "rett_B"
					m_rett_B=XmlConvert.ToDouble(rdr.Value)
				Case "rett_c"
					m_rett_c=XmlConvert.ToDouble(rdr.Value)
				Case "rett_d"
					m_rett_d=XmlConvert.ToDouble(rdr.Value)
				Case "rett_e"
					m_rett_e=XmlConvert.ToDouble(rdr.Value)
				Case "rett_f"
					m_rett_f=XmlConvert.ToDouble(rdr.Value)
				Case "rett_H"
					m_rett_H=XmlConvert.ToDouble(rdr.Value)
				Case "rett_i"
					m_rett_i=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' Goes back from the last attribute to the element so that Depth is the element's own
		' depth, used below as the limit when looking for children.
		rdr.MoveToElement
		Dim depth_el As Integer = rdr.Depth
		' For a self-closing element the next node is at the same or a lower depth, so the method
		' returns here and the pile buffer keeps its earlier content; with the element at depth 2,
		' a first child at depth 3 passes on to the loop.
		rdr.Read
		If rdr.Depth <= depth_el Then Return
		' Text and whitespace before the first child element are skipped. The first element found
		' is taken as the pile collection: Svuota empties the buffer just before
		' XmlTCollectionLeggi fills it, and XmlEsciDaElemento gets depth_el to leave this element.
		' If the depth falls back to depth_el without any child element, the buffer is not
		' touched.
		Do 
			If rdr.NodeType = XmlNodeType.Element then
				m_dpp.Svuota
				XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dpp)
				XmlConv.XmlEsciDaElemento(rdr,depth_el)
				Return
			End If
			rdr.Read
		Loop While rdr.Depth > depth_el
	End Sub
	
	''' <summary>
	''' Nothing or an empty prefix gives the bare element name; the prefix p gives
	''' p:EstPlintiDatiPlintoRettangolare.
	''' </summary>
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiPlintoRettangolare"
		Return ns_prefix & ":EstPlintiDatiPlintoRettangolare"
	End Function
End Class

''' <summary>
''' Nine rastr_ values and no collection, so its XML form is a single element with attributes only.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiBicchiereRastremato
	Implements IXmlConvertibile
	
	Private m_rastr_A, m_rastr_B, m_rastr_c, m_rastr_d, m_rastr_e, m_rastr_f As Double
	Private m_rastr_o, m_rastr_p, m_rastr_s As Double
	
	
	''' <summary>
	''' All fields keep their default of 0 until set through the properties or ConvertiDaXml.
	''' </summary>
	Public Sub New()
	
	End Sub
	
	'property
	Public Property RastrA As Double
		Get
			Return m_rastr_A
		End Get
		Set(Byval value As Double)
			m_rastr_A = value
		End Set
	End Property
	Public Property RastrB As Double
		Get
			Return m_rastr_B
		End Get
		Set(Byval value As Double)
			m_rastr_B = value
		End Set
	End Property
	Public Property RastrC As Double
		Get
			Return m_rastr_c
		End Get
		Set(Byval value As Double)
			m_rastr_c = value
		End Set
	End Property
	Public Property RastrD As Double
		Get
			Return m_rastr_d
		End Get
		Set(Byval value As Double)
			m_rastr_d = value
		End Set
	End Property
	Public Property RastrE As Double
		Get
			Return m_rastr_e
		End Get
		Set(Byval value As Double)
			m_rastr_e = value
		End Set
	End Property
	Public Property RastrF As Double
		Get
			Return m_rastr_f
		End Get
		Set(Byval value As Double)
			m_rastr_f = value
		End Set
	End Property
	Public Property RastrO As Double
		Get
			Return m_rastr_o
		End Get
		Set(Byval value As Double)
			m_rastr_o = value
		End Set
	End Property
	Public Property RastrP As Double
		Get
			Return m_rastr_p
		End Get
		Set(Byval value As Double)
			m_rastr_p = value
		End Set
	End Property
	Public Property RastrS As Double
		Get
			Return m_rastr_s
		End Get
		Set(Byval value As Double)
			m_rastr_s = value
		End Set
	End Property
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		' Same layout as the plinto writer: versione 1.0 first, then the nine values as attributes
		' in the ns_uri namespace.
		wrt.WriteStartElement("EstPlintiDatiBicchiereRastremato",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		wrt.WriteAttributeString("rastr_A",ns_uri,XmlConvert.ToString(m_rastr_A))
		wrt.WriteAttributeString("rastr_B",ns_uri,XmlConvert.ToString(m_rastr_B))
		wrt.WriteAttributeString("rastr_c",ns_uri,XmlConvert.ToString(m_rastr_c))
		wrt.WriteAttributeString("rastr_d",ns_uri,XmlConvert.ToString(m_rastr_d))
		wrt.WriteAttributeString("rastr_e",ns_uri,XmlConvert.ToString(m_rastr_e))
		wrt.WriteAttributeString("rastr_f",ns_uri,XmlConvert.ToString(m_rastr_f))
		wrt.WriteAttributeString("rastr_o",ns_uri,XmlConvert.ToString(m_rastr_o))
		wrt.WriteAttributeString("rastr_p",ns_uri,XmlConvert.ToString(m_rastr_p))
		wrt.WriteAttributeString("rastr_s",ns_uri,XmlConvert.ToString(m_rastr_s))
		wrt.WriteEndElement
	End Sub
	
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
	 ' Same element-name, first-attribute and version checks as the plinto reader, and the same
	 ' handling of unknown or missing attributes.
	 If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiBicchiereRastremato" Then _
	  Throw new ErrXmlConvNomeElementoException("EstPlintiDatiBicchiereRastremato",rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiBicchiereRastremato","versione")
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiBicchiereRastremato", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "rastr_A"
					m_rastr_A=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_B"
					m_rastr_B=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_c"
					m_rastr_c=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_d"
					m_rastr_d=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_e"
					m_rastr_e=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_f"
					m_rastr_f=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_o"
					m_rastr_o=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_p"
					m_rastr_p=XmlConvert.ToDouble(rdr.Value)
				Case "rastr_s"
					m_rastr_s=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' With no collection to read, Skip is called from the attribute position; this moves the
		' reader past the whole element and any content it has, leaving it on the following node
		' for the caller.
		rdr.Skip
	End Sub
	
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiBicchiereRastremato"
		Return ns_prefix & ":EstPlintiDatiBicchiereRastremato"
	End Function
End Class

''' <summary>
''' Holds only quad_A, so its element carries just versione and quad_A.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPilastroQuadrato
	Implements IXmlConvertibile
	
	'in realtà i punti coincidono con gli angoli della geometria base
	'quad_A = dimensione delle sezioni rettangolari (piante)
	
	Private m_quad_A As Double
	
	
	Public Sub New()
	
	End Sub
	
	'property
	Public Property QuadA As Double
		Get
			Return m_quad_A
		End Get
		Set(Byval value As Double)
			m_quad_A = value
		End Set
	End Property
	
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstPlintiDatiPilastroQuadrato",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		wrt.WriteAttributeString("quad_A",ns_uri,XmlConvert.ToString(m_quad_A))
		wrt.WriteEndElement
	End Sub
	
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
	 ' Checks and attribute loop follow the same pattern as the other attribute-only readers.
	 If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiPilastroQuadrato" Then _
	  Throw new ErrXmlConvNomeElementoException("EstPlintiDatiPilastroQuadrato",rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiPilastroQuadrato","versione")
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiPilastroQuadrato", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "quad_A"
					m_quad_A=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' Any child content is skipped without being read.
		rdr.Skip
	End Sub
	
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiPilastroQuadrato"
		Return ns_prefix & ":EstPlintiDatiPilastroQuadrato"
	End Function
End Class

''' <summary>
''' Uses the same rett_A and rett_B attribute names as the plinto class, but writes nothing inside
''' its element and reads only these two values.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPilastroRettangolare
	Implements IXmlConvertibile
	
	'in realtà i punti coincidono con gli angoli della geometria base
	'rett_A,rett_B = dimensione delle sezioni rettangolari (piante)
	
	Private m_rett_A, m_rett_B As Double
	
	
	Public Sub New()
	
	End Sub
	
	'property
	Public Property RettA As Double
		Get
			Return m_rett_A
		End Get
		Set(Byval value As Double)
			m_rett_A = value
		End Set
	End Property
	Public Property RettB As Double
		Get
			Return m_rett_B
		End Get
		Set(Byval value As Double)
			m_rett_B = value
		End Set
	End Property
	
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstPlintiDatiPilastroRettangolare",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		wrt.WriteAttributeString("rett_A",ns_uri,XmlConvert.ToString(m_rett_A))
		wrt.WriteAttributeString("rett_B",ns_uri,XmlConvert.ToString(m_rett_B))
		wrt.WriteEndElement
	End Sub
	
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
	 If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiPilastroRettangolare" Then _
	  Throw new ErrXmlConvNomeElementoException("EstPlintiDatiPilastroRettangolare",rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiPilastroRettangolare","versione")
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiPilastroRettangolare", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "rett_A"
					m_rett_A=XmlConvert.ToDouble(rdr.Value)
				Case "rett_B"
					m_rett_B=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' Skip passes over the element and any child content, as in the other column readers.
		rdr.Skip
	End Sub
	
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiPilastroRettangolare"
		Return ns_prefix & ":EstPlintiDatiPilastroRettangolare"
	End Function
End Class

''' <summary>
''' Holds the single value circ_A, stored and written like the other column classes.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPilastroCircolare
	Implements IXmlConvertibile
	
	'in realtà i punti coincidono con gli angoli della geometria base
	'circ_A
	Private m_circ_A As Double
	
	
	Public Sub New()
	
	End Sub
	
	'property
	Public Property CircA As Double
		Get
			Return m_circ_A
		End Get
		Set(Byval value As Double)
			m_circ_A = value
		End Set
	End Property
	
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstPlintiDatiPilastroCircolare",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		wrt.WriteAttributeString("circ_A",ns_uri,XmlConvert.ToString(m_circ_A))
		wrt.WriteEndElement
	End Sub
	
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
	 If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiPilastroCircolare" Then _
	  Throw new ErrXmlConvNomeElementoException("EstPlintiDatiPilastroCircolare",rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiPilastroCircolare","versione")
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiPilastroCircolare", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "circ_A"
					m_circ_A=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' Any content inside the element is skipped without being read.
		rdr.Skip
	End Sub
	
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiPilastroCircolare"
		Return ns_prefix & ":EstPlintiDatiPilastroCircolare"
	End Function
End Class

''' <summary>
''' Holds an Integer flib_regola, two Doubles flib_bas and flib_alt, and a buffer of G2dPoligono
''' contours; its XML handling follows the plinto class, with the contours in the place of the
''' piles.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPilastroFormaLibera
	Implements IXmlConvertibile
	
	
	Private m_flib_regola As Integer
	Private m_flib_Contorni As SDaTBuffer(Of G2dPoligono)
	Private m_flib_bas, m_flib_alt As Double
	
	
	''' <summary>
	''' Creates the contour buffer without filling any slot.
	''' </summary>
	Public Sub New()
		m_flib_Contorni = new SDaTBuffer(Of G2dPoligono)
	End Sub
	
	''' <summary>
	''' New(nco) sizes the buffer and then lets Imposta put a new G2dPoligono in each slot.
	''' </summary>
	Public Sub New(byval nco As Integer)
		m_flib_Contorni = new SDaTBuffer(Of G2dPoligono)(nco)
		Imposta(nco)
	End Sub
	
	'property
	Public Property FLibRegola As Integer
		Get
			Return m_flib_regola
		End Get
		Set(Byval value As Integer)
			m_flib_regola = value
		End Set
	End Property
	Public Property FLibBase As Double
		Get
			Return m_flib_bas
		End Get
		Set(Byval value As Double)
			m_flib_bas = value
		End Set
	End Property
	Public Property FLibAltezza As Double
		Get
			Return m_flib_alt
		End Get
		Set(Byval value As Double)
			m_flib_alt = value
		End Set
	End Property
	
	Public ReadOnly Property NumeroContorni As Integer
		Get
			Return m_flib_Contorni.Numero
		End Get
	End Property
	
	''' <summary>
	''' Default property over the contour buffer; the index goes straight to the buffer's Item for
	''' both get and set.
	''' </summary>
	Default Public Property DatiContorno(Byval ipp As Integer) As G2dPoligono
		Get
			Return m_flib_Contorni.Item(ipp)
		End Get
		Set(Byval value As G2dPoligono)
			m_flib_Contorni.Item(ipp) = value
		End Set
	End Property

	'met
	Public Sub Imposta(Byval nco As Integer)
		' As with the piles, resizing to nco replaces every contour with a new G2dPoligono, so
		' existing contours are lost.
		Dim i As Integer
		m_flib_Contorni.Numero=nco
		For i=0 to m_flib_Contorni.Numero-1
			m_flib_Contorni.Item(i)=new G2dPoligono
		Next
	End Sub
	
	
	'io
	Public Sub ConvertiInXml(Byval wrt As XmlWriter,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiInXml
		wrt.WriteStartElement("EstPlintiDatiPilastroFormaLibera",ns_uri)
		wrt.WriteAttributeString("versione",ns_uri,"1.0")
		' flib_regola is an Integer and is read back with ToInt32, so a fractional value such as
		' 1.5 in the file makes reading fail.
		wrt.WriteAttributeString("flib_regola",ns_uri,XmlConvert.ToString(m_flib_regola))
		wrt.WriteAttributeString("flib_bas",ns_uri,XmlConvert.ToString(m_flib_bas))
		wrt.WriteAttributeString("flib_alt",ns_uri,XmlConvert.ToString(m_flib_alt))
		' The contours are written as child content, where the reader expects the first child
		' element.
		XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_flib_Contorni)
		wrt.WriteEndElement
	End Sub
	
	Public Sub ConvertiDaXml(Byval rdr As XmlReader,Byval ns_uri As String) _
	 Implements IXmlConvertibile.ConvertiDaXml
		If rdr.NodeType<>XmlNodeType.Element OrElse rdr.LocalName<>"EstPlintiDatiPilastroFormaLibera" Then _
		 Throw new ErrXmlConvNomeElementoException("EstPlintiDatiPilastroFormaLibera",rdr.LocalName)
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName<>"versione" Then _
		 Throw new ErrXmlConvAttributoMancanteException("EstPlintiDatiPilastroFormaLibera","versione")
		If rdr.Value<>"1.0" Then _
		 Throw new ErrXmlConvVersioneException("EstPlintiDatiPilastroFormaLibera", rdr.Value)
		Do
			Select Case rdr.LocalName
				Case "flib_regola"
					m_flib_regola=XmlConvert.ToInt32(rdr.Value)
				Case "flib_bas"
					m_flib_bas=XmlConvert.ToDouble(rdr.Value)
				Case "flib_alt"
					m_flib_alt=XmlConvert.ToDouble(rdr.Value)
			End Select
		Loop While rdr.MoveToNextAttribute()
		' From here on the logic matches the plinto reader: a self-closing element returns early
		' and keeps the current contours, otherwise the first child element is read as the contour
		' collection after Svuota empties the buffer.
		rdr.MoveToElement
		Dim depth_el As Integer = rdr.Depth
		rdr.Read
		If rdr.Depth <= depth_el Then Return
		Do 
			If rdr.NodeType = XmlNodeType.Element then
				m_flib_Contorni.Svuota
				XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_flib_Contorni)
				XmlConv.XmlEsciDaElemento(rdr,depth_el)
				Return
			End If
			rdr.Read
		Loop While rdr.Depth > depth_el
	End Sub
	
	''' <summary>
	''' Builds the element name with an optional prefix; Nothing or an empty string gives the bare
	''' name.
	''' </summary>
	Public Shared Function NomeElementoXml(Byval ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then Return "EstPlintiDatiPilastroFormaLibera"
		Return ns_prefix & ":EstPlintiDatiPilastroFormaLibera"
	End Function
End Class

End Namespace
