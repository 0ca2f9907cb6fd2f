Imports MideVan, MideVan.Sdc, MideVan03

Namespace ProGeo

''' <summary>Dati per l'impostazione dei parametri di calcolo del portale</summary>
<Serializable()> _
Public NotInheritable Class DatiPortaPal
  Implements ICloneable, IXmlConvertibile

#Region " Tipi di dato "

  ''' <summary>Origine dei dati</summary>
  <Serializable()> _
  Public Enum OrigineDati
    ''' <summary>
    ''' The value is saved as an integer in the ori attribute, so renumbering members changes the
    ''' meaning of existing files.
    ''' </summary>
    Nessuna
    NodoPrinera
  End Enum

#End Region

#Region " Membri di istanza "

  ''' <summary>Origine dei dati</summary>
  Private m_ori As OrigineDati
  ''' <summary>Origine dati nodo Prinera: numero del nodo per la ricerca effettuata nel modulo dei portali di Pali.</summary>
  Private m_dwn_nnod As Integer

#End Region

#Region " Costruttori "

  ''' <summary>Costruttore di <c>DatiPortaPal</c> senza parametri.</summary>
  Public Sub New()
    m_ori = OrigineDati.Nessuna
    ' The value -1 marks that no node has been chosen.
    m_dwn_nnod = -1
  End Sub

  ''' <summary>Costruttore di copia di <c>DatiPortaPal</c>.</summary>
  Public Sub New(ByVal d As DatiPortaPal)
    m_ori = d.m_ori
    m_dwn_nnod = d.m_dwn_nnod
  End Sub

#End Region

#Region " Proprieta' "

  Public Property Origine() As OrigineDati
    Get
      Return m_ori
    End Get
    Set(ByVal Value As OrigineDati)
      m_ori = Value
    End Set
  End Property

  Public Property OriDWNodoNome() As Integer
    Get
      Return m_dwn_nnod
    End Get
    Set(ByVal Value As Integer)
      m_dwn_nnod = Value
    End Set
  End Property

#End Region

#Region " Metodi "

  Public Function OriDwDescFile() As String
    Select Case m_ori
      ' Only NodoPrinera gives a node description. Any other value gives an empty string, including
      ' an integer read from XML that lies outside the enum.
      Case OrigineDati.NodoPrinera : Return EstPLeggi3D.AltelinDescrizioneNodo(m_dwn_nnod)
      Case Else : Return String.Empty
    End Select
  End Function

#End Region

#Region " ICloneable "

  Private Function IClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>Clona l'oggetto.</summary>
  Public Function Clone() As DatiPortaPal
    Return New DatiPortaPal(Me)
  End Function

#End Region

#Region " Identificazione "

  ''' <summary>Determina se l'oggetto coincide con quello specificato.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is DatiPortaPal Then Return False
    Dim da2 As DatiPortaPal = CType(obj, DatiPortaPal)

    ' The node number is compared even when Origine is Nessuna, so instances that differ only in
    ' an unused node number are not equal.
    If m_ori <> da2.m_ori Then Return False
    If m_dwn_nnod <> da2.m_dwn_nnod Then Return False

    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali.</summary>
  Public Shared Operator =(ByVal a As DatiPortaPal, ByVal b As DatiPortaPal) As Boolean
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    Return a.Equals(b)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi.</summary>
  Public Shared Operator <>(ByVal a As DatiPortaPal, ByVal b As DatiPortaPal) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region " IXMLConvertibile "

  ''' <summary>Converte in XML</summary>
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("DatiPortaPal", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("ori", ns_uri, Xml.XmlConvert.ToString(CInt(m_ori)))
    ' The node is written even when it is unused, so -1 round-trips unchanged.
    wrt.WriteAttributeString("dwn_nnod", ns_uri, Xml.XmlConvert.ToString(m_dwn_nnod))
    wrt.WriteEndElement()
  End Sub

  ''' <summary>Converte da XML</summary>
  Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiPortaPal" Then
      Throw New ErrXmlConvNomeElementoException("DatiPortaPal", rdr.LocalName)
    End If

    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("DatiPortaPal", "versione")
    End If
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("DatiPortaPal", rdr.Value)

    'Scorre gli attributi
    While rdr.MoveToNextAttribute()
      ' Unknown attributes are ignored. A missing ori or dwn_nnod keeps the value already held,
      ' which on a new instance is the default.
      Select Case rdr.LocalName
        ' XmlConvert.ToInt32 throws FormatException on non-integer text. The cast to OrigineDati
        ' does not check the value against the members.
        Case "ori" : m_ori = CType(Xml.XmlConvert.ToInt32(rdr.Value), OrigineDati)
        Case "dwn_nnod" : m_dwn_nnod = Xml.XmlConvert.ToInt32(rdr.Value)
      End Select
    End While

    ' Skip called from an attribute node still consumes the whole element. The caller resumes at
    ' the element's next sibling.
    rdr.Skip()
  End Sub

  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "DatiPortaPal"
    Return ns_prefix & ":" & "DatiPortaPal"
  End Function

#End Region

End Class

End Namespace
