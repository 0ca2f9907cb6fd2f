Option Strict On
Option Explicit On
Option Infer Off
Imports System.Xml
Namespace ProGeo
''' <summary>
''' Dati specifici delle CedoGran
''' </summary>
<System.SerializableAttribute()> Public NotInheritable Class DatiCedoGran
  Implements ICloneable
  Implements IXmlConvertibile

  ' --- Indica l'origine dei dati
  <System.SerializableAttribute()> Public Enum OrigineDati
    ''' <summary>Nessuna origine, ovvero dati creati da utente</summary>
    Nessuna = 0
    ''' <summary>Dati importati dal nodo Prinera</summary>
    NodoPrinera = 1
    ''' <summary>Dati importati dalla travata Prinera</summary>
    TravataPrinera = 2
    ''' <summary>Dati importati dal macroguscio Prinera</summary>
    MacroguscioPrinera = 3
    ''' <summary>Dati importati da uno o piu gusci Prinera</summary>
    GusciPrinera = 4
  End Enum

  Private m_ori As OrigineDati

  ' --- Origine dati prinera
  Private m_dwn_nnod As Integer
  Private m_dwt_idtr As Integer
  Private m_dwt_detr As String
  Private m_dwm_idmg As Integer
  Private m_dwg_idgu() As Integer

  ''' <summary>
  ''' Costruttore di default
  ''' </summary>
  Public Sub New()
    ' The id array starts empty rather than Nothing, because Equals and the copy constructor read
    ' its Length.
    ReDim m_dwg_idgu(-1)
    m_ori = OrigineDati.Nessuna
    ' -1 marks an id as not set. Each id only matters for the origin named by m_ori.
    m_dwn_nnod = -1
    m_dwt_idtr = -1
    m_dwt_detr = String.Empty
    m_dwm_idmg = -1
  End Sub
  ''' <summary>
  ''' Costruttore di copia
  ''' </summary>
  Public Sub New(ByVal d As DatiCedoGran)
    ReDim m_dwg_idgu(-1)
    m_ori = d.m_ori
    m_dwn_nnod = d.m_dwn_nnod
    m_dwt_idtr = d.m_dwt_idtr
    m_dwt_detr = d.m_dwt_detr
    m_dwm_idmg = d.m_dwm_idmg
    ' The ids are copied one by one, so the clone does not share the array with d.
    ReDim m_dwg_idgu(d.m_dwg_idgu.Length - 1)
    For i As Integer = 0 To m_dwg_idgu.Length - 1
      m_dwg_idgu(i) = d.m_dwg_idgu(i)
    Next i
  End Sub

  ''' <summary>
  ''' Da dove provengono i dati
  ''' </summary>
  Public Property Origine() As OrigineDati
    Get
      Return m_ori
    End Get
    Set(ByVal value As OrigineDati)
      m_ori = value
    End Set
  End Property

  ''' <summary>
  ''' Id nodo prinera
  ''' </summary>
  Public Property OriDWNodoNome() As Integer
    Get
      Return m_dwn_nnod
    End Get
    Set(ByVal value As Integer)
      m_dwn_nnod = value
    End Set
  End Property

  ''' <summary>
  ''' Id travata prinera
  ''' </summary>
  Public Property OriDWTravataId() As Integer
    Get
      Return m_dwt_idtr
    End Get
    Set(ByVal value As Integer)
      m_dwt_idtr = value
    End Set
  End Property
  ''' <summary>
  ''' Desc travata prinera
  ''' </summary>
  Public Property OriDWTravataDesc() As String
    Get
      Return m_dwt_detr
    End Get
    Set(ByVal value As String)
      m_dwt_detr = value
    End Set
  End Property

  ''' <summary>
  ''' Id macroguscio prinera
  ''' </summary>
  Public Property OriDWMacroguscioId() As Integer
    Get
      Return m_dwm_idmg
    End Get
    Set(ByVal value As Integer)
      m_dwm_idmg = value
    End Set
  End Property

  ''' <summary>
  ''' Gusci prinera
  ''' </summary>
  Public Property OriDWGusciId() As Integer()
    Get
      ' This returns the stored array itself, so changing its elements changes this object. The
      ' setter must not be given Nothing.
      Return m_dwg_idgu
    End Get
    Set(ByVal value As Integer())
      m_dwg_idgu = value
    End Set
  End Property
  ''' <summary>
  ''' Descrizione del file dati DW usato
  ''' </summary>
  Public Function OriDwDescFile() As String
    ' Only NodoPrinera, TravataPrinera and MacroguscioPrinera have a description. Nessuna and
    ' GusciPrinera give an empty string.
    Select Case m_ori
      Case OrigineDati.NodoPrinera : Return EstPLeggi3D.AltelinDescrizioneNodo(m_dwn_nnod)
      Case OrigineDati.TravataPrinera : Return EstPLeggi3D.AltelinDescrizioneTravata(m_dwt_idtr, m_dwt_detr)
      Case OrigineDati.MacroguscioPrinera : Return EstPLeggi3D.AltelinDescrizioneMacroguscio(m_dwm_idmg)
    End Select
    Return String.Empty
  End Function
#Region "Interfaccia ICloneable"
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function
  Public Function Clone() As DatiCedoGran
    Return New DatiCedoGran(Me)
  End Function
#End Region

#Region "Overload funzioni condivise"
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not (TypeOf (obj) Is DatiCedoGran) Then Return False
    Dim d As DatiCedoGran = DirectCast(obj, DatiCedoGran)
    If m_ori <> d.m_ori Then Return False
    If m_dwn_nnod <> d.m_dwn_nnod Then Return False
    If m_dwt_idtr <> d.m_dwt_idtr Then Return False
    ' VB string comparison treats Nothing and "" as equal here.
    If m_dwt_detr <> d.m_dwt_detr Then Return False
    If m_dwm_idmg <> d.m_dwm_idmg Then Return False
    ' Ids must match in count and order, so the same ids in another order compare unequal.
    If m_dwg_idgu.Length <> d.m_dwg_idgu.Length Then Return False
    For i As Integer = 0 To m_dwg_idgu.Length - 1
      If m_dwg_idgu(i) <> d.m_dwg_idgu(i) Then Return False
    Next i
    Return True
  End Function
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Shared Operator =(ByVal a As DatiCedoGran, ByVal b As DatiCedoGran) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return (a.Equals(CType(b, Object)))
  End Operator
  Public Shared Operator <>(ByVal a As DatiCedoGran, ByVal b As DatiCedoGran) As Boolean
    Return Not (a = b)
  End Operator
#End Region

#Region "Interfaccia IXmlConvertibile"
  ''' <summary>
  ''' Converte l'oggetto in Xml
  ''' </summary>
  ''' <param name="wrt">Stream di scrittura xml</param>
  ''' <param name="ns_uri">Tutti gli elementi all'interno dei namespace
  ''' della classe madre che vengono scritti nello stream utilizzano il
  ''' namespace designato dalla stringa</param>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("DatiCedoGran", ns_uri)

    ' --- Versione formato
    wrt.WriteAttributeString("versione", ns_uri, "2.0")

    ' Version 2.0 adds the id array as a child element written after these attributes. Version 1.0
    ' documents have no child.
    wrt.WriteAttributeString("ori", ns_uri, XmlConvert.ToString(CInt(m_ori)))
    wrt.WriteAttributeString("dwn_nnod", ns_uri, XmlConvert.ToString(m_dwn_nnod))
    wrt.WriteAttributeString("dwt_idtr", ns_uri, XmlConvert.ToString(m_dwt_idtr))
    wrt.WriteAttributeString("dwt_detr", ns_uri, m_dwt_detr)
    wrt.WriteAttributeString("dwm_idmg", ns_uri, XmlConvert.ToString(m_dwm_idmg))
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_dwg_idgu)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Inizializza l'oggetto da Xml
  ''' </summary>
  ''' <param name="rdr">Stream di lettura xml</param>
  ''' <param name="ns_uri">Namespace da utilizzare</param>
  ''' <remarks>Alla fine della chiamata la posizione del reader
  ''' dev'essere la stessa di quando la funzione è stata chiamata</remarks>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiCedoGran" Then
      Throw New ErrXmlConvNomeElementoException("DatiCedoGran", rdr.LocalName)
    End If

    ' --- Versione formato
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("DatiCedoGran", "versione")
    End If
    ' Versions 1.0 and 2.0 are both read. Anything else throws.
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then
      Throw New ErrXmlConvVersioneException("DatiCedoGran", rdr.Value)
    End If
    ' XmlConvert parses independently of culture, so "1.0" gives 1 and "2.0" gives 2.
    Dim vers As Double = XmlConvert.ToDouble(rdr.Value)

    ' The remaining attributes may come in any order. Unknown ones are ignored, and missing ones
    ' keep their current value rather than the default.
    While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        ' The integer is cast without a range check, so an origin value outside the enum is kept
        ' as it is.
        Case "ori" : m_ori = CType(XmlConvert.ToInt32(rdr.Value), OrigineDati)
        Case "dwn_nnod" : m_dwn_nnod = XmlConvert.ToInt32(rdr.Value)
        Case "dwt_idtr" : m_dwt_idtr = XmlConvert.ToInt32(rdr.Value)
        Case "dwt_detr" : m_dwt_detr = rdr.Value
        Case "dwm_idmg" : m_dwm_idmg = XmlConvert.ToInt32(rdr.Value)
      End Select
    End While

    If vers > 1.0 Then
      ' This returns from the attributes to the element, so Depth is that of DatiCedoGran itself.
      rdr.MoveToElement()
      Dim depth As Integer = rdr.Depth
      rdr.Read()
      ' An element with no children, e.g. a self-closed one, leaves the reader already past it.
      ' The id array then keeps its current value.
      If rdr.Depth <= depth Then Return
      While rdr.Depth > depth
        ' Whitespace, comments and other non-element nodes before the array are stepped over.
        If rdr.NodeType <> System.Xml.XmlNodeType.Element Then
          rdr.Read()
          Continue While
        End If
        Select Case rdr.LocalName
          Case Else
            ' The first child element of any name is taken as the id array. Later children are not
            ' read here.
            m_dwg_idgu = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, depth)
            Exit While
        End Select
      End While
    Else
      ' Version 1.0 has no id array. Skip leaves the element from the attribute, and the array
      ' keeps its current value.
      rdr.Skip()
    End If
  End Sub

  ''' <summary>
  ''' Nome dell'elemento Xml corrispondente alla classe
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "DatiCedoGran"
    Else
      Return ns_prefix & ":DatiCedoGran"
    End If
  End Function
#End Region

End Class

End Namespace
