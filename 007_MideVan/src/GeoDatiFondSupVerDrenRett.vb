Option Strict On
Option Explicit On

Imports MideVanExtra

''' <summary>
''' Dati geometrici della fondazione superficiale rettangolare comprensivi
''' delle verifiche di resistenza allo scorrimento e della capacita' portante.
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiFondSupVerDrenRett
  Implements ICloneable
  Implements IXmlConvertibile

#Region "Variabili intere"
  ''' <summary>
  ''' The three lists run in parallel: index i in each list belongs to the same solution. DatiNumero
  ''' reads only m_dfs, so every change must keep the three counts equal.
  ''' </summary>
  Private m_dfs As List(Of GeoDatiFondSupRettangolare)
  Private m_dcp As List(Of GeoDatiFondSupCapPortDrenata)
  Private m_dsc As List(Of GeoDatiFondSupResScorDrenata)
#End Region

#Region "New"
  ''' <summary>
  ''' Costruttore senza parametri.
  ''' </summary>
  Public Sub New()
    m_dfs = New List(Of GeoDatiFondSupRettangolare)
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)
  End Sub
  Public Sub New(ByVal dfs As IList(Of GeoDatiFondSupRettangolare), _
                 ByVal dcp As IList(Of GeoDatiFondSupCapPortDrenata), _
                 ByVal dsc As IList(Of GeoDatiFondSupResScorDrenata))
    ' Elements are added as given, while the copy constructor stores a Clone of each one.
    m_dfs = New List(Of GeoDatiFondSupRettangolare)(dfs.Count)
    m_dfs.AddRange(dfs)
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)(dcp.Count)
    m_dcp.AddRange(dcp)
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(dsc.Count)
    m_dsc.AddRange(dsc)
  End Sub
  ''' <summary>
  ''' Costruttore di copia.
  ''' </summary>
  ''' <param name="o">Oggetto da copiare.</param>
  Public Sub New(ByVal o As GeoDatiFondSupVerDrenRett)
    m_dfs = New List(Of GeoDatiFondSupRettangolare)(o.m_dfs.Count)
    Dim i As Integer
    For i = 0 To o.m_dfs.Count - 1
      m_dfs.Add(o.m_dfs(i).Clone)
    Next i
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)(o.m_dcp.Count)
    For i = 0 To o.m_dcp.Count - 1
      m_dcp.Add(o.m_dcp(i).Clone)
    Next i
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(o.m_dsc.Count)
    For i = 0 To o.m_dsc.Count - 1
      m_dsc.Add(o.m_dsc(i).Clone)
    Next i
  End Sub
#End Region

#Region "Properties"
  Default Public Property DatiFondazione(ByVal i As Integer) As GeoDatiFondSupRettangolare
    Get
      Return m_dfs(i)
    End Get
    Set(ByVal value As GeoDatiFondSupRettangolare)
      ' Each setter replaces one entry in one list and leaves the other two lists untouched.
      m_dfs(i) = value
    End Set
  End Property
  Public Property DatiCapPort(ByVal i As Integer) As GeoDatiFondSupCapPortDrenata
    Get
      Return m_dcp(i)
    End Get
    Set(ByVal value As GeoDatiFondSupCapPortDrenata)
      m_dcp(i) = value
    End Set
  End Property
  Public Property DatiResScor(ByVal i As Integer) As GeoDatiFondSupResScorDrenata
    Get
      Return m_dsc(i)
    End Get
    Set(ByVal value As GeoDatiFondSupResScorDrenata)
      m_dsc(i) = value
    End Set
  End Property
  Public ReadOnly Property DatiNumero As Integer
    Get
      Return m_dfs.Count
    End Get
  End Property
#End Region

#Region "Friend"
  ''' <summary>
  ''' Aggiunge un gruppo di dati "vuoti".
  ''' </summary>
  Friend Sub SolAggiungi()
    ' Default instances give the new solution an entry in all three lists.
    SolAggiungi(New GeoDatiFondSupRettangolare, _
                New GeoDatiFondSupCapPortDrenata, _
                New GeoDatiFondSupResScorDrenata)
  End Sub
  ''' <summary>
  ''' Aggiunge un gruppo di dati.
  ''' </summary>
  ''' <param name="dfs">Geometria della fondazione.</param>
  ''' <param name="dcp">Capacita' portante.</param>
  ''' <param name="dsc">Resistenza allo scorrimento.</param>
  Friend Sub SolAggiungi(ByVal dfs As GeoDatiFondSupRettangolare, _
                         ByVal dcp As GeoDatiFondSupCapPortDrenata, _
                         ByVal dsc As GeoDatiFondSupResScorDrenata)
    m_dfs.Add(dfs)
    m_dcp.Add(dcp)
    m_dsc.Add(dsc)
  End Sub
  ''' <summary>
  ''' Elimina una soluzione.
  ''' </summary>
  ''' <param name="i">Indice della soluzione da eliminare.</param>
  Friend Sub SolElimina(ByVal i As Integer)
    m_dfs.RemoveAt(i)
    m_dcp.RemoveAt(i)
    m_dsc.RemoveAt(i)
  End Sub
  ''' <summary>
  ''' Toglie tutte le soluzioni.
  ''' </summary>
  Friend Sub SolSvuota()
    m_dfs.Clear()
    m_dcp.Clear()
    m_dsc.Clear()
  End Sub
#End Region

#Region "ICloneable"
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
  ''' <summary>
  ''' Clonazione dell'oggetto.
  ''' </summary>
  Public Function Clone() As GeoDatiFondSupVerDrenRett
    Return New GeoDatiFondSupVerDrenRett(Me)
  End Function
  ''' <summary>
  ''' Uguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="obj">Oggetto da confrontare.</param>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If (obj Is Nothing) Then Return False
    If (TypeOf obj Is GeoDatiFondSupVerDrenRett) = False Then Return False
    Dim o As GeoDatiFondSupVerDrenRett = CType(obj, GeoDatiFondSupVerDrenRett)
    If (m_dfs.Count <> o.m_dfs.Count) Then Return False
    Dim i As Integer
    For i = 0 To m_dfs.Count - 1
      ' Object.Equals accepts Nothing entries on either side.
      If (Object.Equals(m_dfs(i), o.m_dfs(i)) = False) Then Return False
    Next i
    If (m_dcp.Count <> o.m_dcp.Count) Then Return False
    For i = 0 To m_dcp.Count - 1
      If (Object.Equals(m_dcp(i), o.m_dcp(i)) = False) Then Return False
    Next i
    If (m_dsc.Count <> o.m_dsc.Count) Then Return False
    For i = 0 To m_dsc.Count - 1
      If (Object.Equals(m_dsc(i), o.m_dsc(i)) = False) Then Return False
    Next i
    Return True
  End Function
  ''' <summary>
  ''' Uguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="a">Primo oggetto.</param>
  ''' <param name="b">Secondo oggetto.</param>
  Public Shared Operator =(ByVal a As GeoDatiFondSupVerDrenRett, _
                           ByVal b As GeoDatiFondSupVerDrenRett) As Boolean
    ' A Nothing left operand gives True only when the right operand is also Nothing.
    If (a Is Nothing) Then Return (b Is Nothing)
    Return a.Equals(b)
  End Operator
  ''' <summary>
  ''' Disuguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="a">Primo oggetto.</param>
  ''' <param name="b">Secondo oggetto.</param>
  Public Shared Operator <>(ByVal a As GeoDatiFondSupVerDrenRett, _
                             ByVal b As GeoDatiFondSupVerDrenRett) As Boolean
    Return ((a = b) = False)
  End Operator
#End Region

#Region "IXmlConvertibile"
  ''' <summary>
  ''' Scrittura dell'oggetto in XML.
  ''' </summary>
  ''' <param name="ns_uri">Uri del namespace.</param>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoDatiFondSupVerDrenRett", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "2.0")
    ' The write order dfs, dcp, dsc is the order ConvertiDaXml expects.
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dfs)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dcp)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dsc)
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Lettura dell'oggetto da XML.
  ''' </summary>
  ''' <param name="ns_uri">Uri del namespace.</param>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupVerDrenRett") Then
      Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupVerDrenRett", rdr.LocalName)
    End If
    'Legge tutti gli attributi noti.
    If (rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione") Then
      Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupVerDrenRett", _
                                                     "versione")
    End If
    ' Version 1.0 files have no sliding-resistance collection; 2.0 files have all three
    ' collections.
    If (rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0") Then
      Throw New ErrXmlConvVersioneException("GeoDatiFondSupVerDrenRett", _
                                            rdr.Value)
    End If
    ' This is parsed only after the string check, so its value is 1.0 or 2.0.
    Dim ver As Double = Xml.XmlConvert.ToDouble(rdr.Value)
    'Legge tutti gli elementi contenuti
    rdr.MoveToElement()
    Dim d0 As Integer = rdr.Depth
    rdr.Read()
    If (rdr.Depth <= d0) Then Exit Sub
    Do
      'Rilevazione degli elementi
      If (rdr.NodeType = Xml.XmlNodeType.Element) Then
        'Lettura delle geometrie delle fondazioni rettangolari
        m_dfs.Clear()
        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dfs)
        'Lettura della capacita' portante.
        Do While (rdr.NodeType <> Xml.XmlNodeType.Element)
          ' Non-element nodes between collections are skipped. If the element ends first, reading
          ' stops and the lists not yet read keep their previous content.
          rdr.Read()
          If (rdr.Depth <= d0) Then Exit Sub
        Loop
        m_dcp.Clear()
        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dcp)
        'Eventuale aggiornamento dei valori "speciali"
        If (ver < 2.0#) Then
          ' Old files get one default sliding result per capacity entry, which keeps the lists
          ' aligned.
          m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(m_dcp.Count)
          For i As Integer = 0 To m_dcp.Count - 1
            m_dsc.Add(New GeoDatiFondSupResScorDrenata)
          Next i
          Exit Do
        End If
        'Lettura della resistenza allo scorrimento.
        Do While (rdr.NodeType <> Xml.XmlNodeType.Element)
          rdr.Read()
          If (rdr.Depth <= d0) Then Exit Sub
        Loop
        m_dsc.Clear()
        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dsc)
        Exit Do
      Else
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End If
    Loop
    XmlConv.XmlEsciDaElemento(rdr, d0)
  End Sub
  ''' <summary>
  ''' Nome dell'elemento XML.
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso del namespace.</param>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If (String.IsNullOrEmpty(ns_prefix) = True) Then
      Return "GeoDatiFondSupVerDrenRett"
    Else
      Return ns_prefix & ":" & "GeoDatiFondSupVerDrenRett"
    End If
  End Function
#End Region

End Class
