' Two serializable containers each hold three parallel lists, m_dfs, m_dcp and m_dsc, where
' position i in every list describes the same foundation. The Friend Sol methods add, remove and
' clear all three lists together so their lengths stay equal, while the indexed properties replace
' one entry in one list only. The copy constructor, and so Clone, copies each element through its
' own Clone. Equals compares the lists element by element. ConvertiInXml writes the three lists in
' a fixed order, and ConvertiDaXml reads them back in that order, filling m_dsc with default
' entries when a version "1.0" element has no third list.
Imports System.Xml

<System.Serializable()> _
Public NotInheritable Class GeoDatiFondSupVerNonDrenRett
  Implements ICloneable, IXmlConvertibile

  '***************************************************
  '*                                                 *
  '*  DATI FONDAZIONE RETTANGOLARE VERIFICA NON DRE  *
  '*  NATA (ZATTERA) PER NTC                         *
  Private m_dfs As List(Of GeoDatiFondSupRettangolare)
  ''' <summary>
  ''' Parallel to m_dfs: entry i here belongs with m_dfs(i) when the lists are grown and shrunk only
  ''' through the Sol methods.
  ''' </summary>
  Private m_dcp As List(Of GeoDatiFondSupCapPortNonDrenata)
  Private m_dsc As List(Of GeoDatiFondSupResScorNonDrenata)

  '****************
  '*  COSTRUTTORI *
  Public Sub New()
    ' Starts with three empty lists, so DatiNumero is 0.
    m_dfs = New List(Of GeoDatiFondSupRettangolare)
    m_dcp = New List(Of GeoDatiFondSupCapPortNonDrenata)
    m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)
  End Sub
  Public Sub New(ByVal dfs As IList(Of GeoDatiFondSupRettangolare), ByVal dcp As IList(Of GeoDatiFondSupCapPortNonDrenata), ByVal dsc As IList(Of GeoDatiFondSupResScorNonDrenata))
    ' Adds the given items as they are, without calling Clone on them as the copy constructor
    ' does. The three input lengths are not checked against each other, and a Nothing list fails
    ' on Count.
    m_dfs = New List(Of GeoDatiFondSupRettangolare)(dfs.Count)
    m_dfs.AddRange(dfs)
    m_dcp = New List(Of GeoDatiFondSupCapPortNonDrenata)(dcp.Count)
    m_dcp.AddRange(dcp)
    m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)(dsc.Count)
    m_dsc.AddRange(dsc)
  End Sub
  Public Sub New(ByVal o As GeoDatiFondSupVerNonDrenRett)
    m_dfs = New List(Of GeoDatiFondSupRettangolare)(o.m_dfs.Count)
    ' Presizes each list to the source count, then adds a Clone of every element instead of
    ' sharing the source list.
    For i As Integer = 0 To o.m_dfs.Count - 1
      m_dfs.Add(o.m_dfs(i).Clone)
    Next
    m_dcp = New List(Of GeoDatiFondSupCapPortNonDrenata)(o.m_dcp.Count)
    For i As Integer = 0 To o.m_dcp.Count - 1
      m_dcp.Add(o.m_dcp(i).Clone)
    Next
    m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)(o.m_dsc.Count)
    For i As Integer = 0 To o.m_dsc.Count - 1
      m_dsc.Add(o.m_dsc(i).Clone)
    Next
  End Sub

  '************************
  '*  PROPRIETA' PUBBLICHE
  Default Public Property DatiFondazione(ByVal i As Integer) As GeoDatiFondSupRettangolare
    Get
      ' Index range is 0 to DatiNumero - 1; outside it List throws ArgumentOutOfRangeException.
      ' The setter replaces only this list's entry and leaves the matching m_dcp and m_dsc entries
      ' untouched.
      Return m_dfs(i)
    End Get
    Set(ByVal value As GeoDatiFondSupRettangolare)
      m_dfs(i) = value
    End Set
  End Property
  Public Property DatiCapPort(ByVal i As Integer) As GeoDatiFondSupCapPortNonDrenata
    Get
      Return m_dcp(i)
    End Get
    Set(ByVal value As GeoDatiFondSupCapPortNonDrenata)
      m_dcp(i) = value
    End Set
  End Property
  Public Property DatiResScor(ByVal i As Integer) As GeoDatiFondSupResScorNonDrenata
    Get
      Return m_dsc(i)
    End Get
    Set(ByVal value As GeoDatiFondSupResScorNonDrenata)
      m_dsc(i) = value
    End Set
  End Property
  Public ReadOnly Property DatiNumero() As Integer
    Get
      ' Counts m_dfs only and relies on the other two lists having the same length.
      Return m_dfs.Count
    End Get
  End Property

  '********************************
  '*  METODI PUBBLICI PER SOLUTORE
  Friend Sub SolAggiungi()
    ' Appends one default entry to each list, keeping the three lists aligned.
    SolAggiungi(New GeoDatiFondSupRettangolare, New GeoDatiFondSupCapPortNonDrenata, New GeoDatiFondSupResScorNonDrenata)
  End Sub
  Friend Sub SolAggiungi(ByVal dfs As GeoDatiFondSupRettangolare, ByVal dcp As GeoDatiFondSupCapPortNonDrenata, ByVal dsc As GeoDatiFondSupResScorNonDrenata)
    m_dfs.Add(dfs)
    m_dcp.Add(dcp)
    m_dsc.Add(dsc)
  End Sub
  ''' <summary>
  ''' Removes the same position from all three lists so later indices shift together.
  ''' </summary>
  Friend Sub SolElimina(ByVal i As Integer)
    m_dfs.RemoveAt(i)
    m_dcp.RemoveAt(i)
    m_dsc.RemoveAt(i)
  End Sub
  Friend Sub SolSvuota()
    m_dfs.Clear()
    m_dcp.Clear()
    m_dsc.Clear()
  End Sub

  '***************
  '*  INTERFACCE
  '  ICloneable
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    ' Returns the same copy as Clone, typed as Object for ICloneable.
    Return Clone()
  End Function
  Public Function Clone() As GeoDatiFondSupVerNonDrenRett
    Return New GeoDatiFondSupVerNonDrenRett(Me)
  End Function
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoDatiFondSupVerNonDrenRett Then Return False
    Dim o As GeoDatiFondSupVerNonDrenRett = DirectCast(obj, GeoDatiFondSupVerNonDrenRett)
    ' Lists must match in length, then element by element. Object.Equals treats two Nothing
    ' entries as equal and otherwise calls the element's Equals.
    If m_dfs.Count <> o.m_dfs.Count Then Return False
    For i As Integer = 0 To m_dfs.Count - 1
      If Not Object.Equals(m_dfs(i), o.m_dfs(i)) Then Return False
    Next
    If m_dcp.Count <> o.m_dcp.Count Then Return False
    For i As Integer = 0 To m_dcp.Count - 1
      If Not Object.Equals(m_dcp(i), o.m_dcp(i)) Then Return False
    Next
    If m_dsc.Count <> o.m_dsc.Count Then Return False
    For i As Integer = 0 To m_dsc.Count - 1
      If Not Object.Equals(m_dsc(i), o.m_dsc(i)) Then Return False
    Next
    Return True
  End Function
  Public Overloads Shared Operator =(ByVal a As GeoDatiFondSupVerNonDrenRett, ByVal b As GeoDatiFondSupVerNonDrenRett) As Boolean
    ' Two Nothing operands are equal; a Nothing on the right alone gives False through Equals.
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As GeoDatiFondSupVerNonDrenRett, ByVal b As GeoDatiFondSupVerNonDrenRett) As Boolean
    ' Defined through = so the two operators cannot disagree.
    Return Not a = b
  End Operator
  '  IXmlConvertibile
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoDatiFondSupVerNonDrenRett", ns_uri)
    ' Always writes version "2.0", the layout that includes m_dsc as a third collection.
    wrt.WriteAttributeString("versione", ns_uri, "2.0")
    ' Order matters: ConvertiDaXml expects m_dfs, then m_dcp, then m_dsc.
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dfs)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dcp)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dsc)
    wrt.WriteEndElement()
  End Sub
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' The reader must already be on this element, and its first attribute must be versione.
    ' Another attribute placed before it raises the missing-attribute exception.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupVerNonDrenRett" Then Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupVerNonDrenRett", rdr.LocalName)
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupVerNonDrenRett", "versione")
    Select Case rdr.Value
      Case "1.0", "2.0"
      Case Else
        Throw New ErrXmlConvVersioneException("GeoDatiFondSupVerNonDrenRett", rdr.Value)
    End Select
    Dim ver As Double = XmlConvert.ToDouble(rdr.Value)
    ' Moves back from the attribute to the element so Depth gives the element's own depth, di,
    ' which every loop below uses to detect leaving it.
    rdr.MoveToElement()
    Dim di As Integer = rdr.Depth
    rdr.Read()
    ' An element with no content leaves all three lists as they were before the call.
    If rdr.Depth <= di Then Exit Sub
    ' Skips whitespace, comments and text until the first child element. Reaching the element's
    ' end first returns with the lists unchanged.
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= di Then Exit Sub
    End While
    ' Cleared only once a child element is found, so the read entries replace the old ones rather
    ' than append to them.
    m_dfs.Clear()
    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dfs)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= di Then Exit Sub
    End While
    m_dcp.Clear()
    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dcp)
    ' A "1.0" element has no third collection. With 3 m_dcp entries read, m_dsc becomes 3 default
    ' entries, so m_dsc(i) exists for every m_dcp(i). The count follows m_dcp, not m_dfs.
    If ver < 2.0R Then
      m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)(m_dcp.Count)
      For i As Integer = 0 To m_dcp.Count - 1
        m_dsc.Add(New GeoDatiFondSupResScorNonDrenata)
      Next
    Else
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= di Then Exit Sub
      End While
      m_dsc.Clear()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dsc)
    End If
    ' Reached only on the full path; the early Exit Sub returns above skip this call.
    XmlConv.XmlEsciDaElemento(rdr, di)
  End Sub
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Gives the name ConvertiInXml writes, with an optional prefix: "g" gives
    ' "g:GeoDatiFondSupVerNonDrenRett", and Nothing or "" gives the bare name.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoDatiFondSupVerNonDrenRett"
    Else
      Return ns_prefix & ":" & "GeoDatiFondSupVerNonDrenRett"
    End If
  End Function

End Class
''' <summary>
''' Same structure and rules as GeoDatiFondSupVerNonDrenRett, with GeoDatiFondSupCircolare,
''' GeoDatiFondSupCapPortDrenata and GeoDatiFondSupResScorDrenata as element types and its own XML
''' element name.
''' </summary>
<System.Serializable()> _
Public NotInheritable Class GeoDatiFondSupVerDrenCirc
  Implements ICloneable, IXmlConvertibile

  '*************************************
  '*                                   *
  '*  DATI FONDAZIONI SUPERF. CIRCOLARI VER. DRENATA   *
  '*                Normativa: NTC 2008
  Private m_dfs As List(Of GeoDatiFondSupCircolare)
  ''' <summary>
  ''' Entry i pairs with m_dfs(i) and m_dsc(i); only the Sol methods change all three lengths
  ''' together.
  ''' </summary>
  Private m_dcp As List(Of GeoDatiFondSupCapPortDrenata)
  Private m_dsc As List(Of GeoDatiFondSupResScorDrenata)

  '****************
  '*  COSTRUTTORI *
  Public Sub New()
    m_dfs = New List(Of GeoDatiFondSupCircolare)
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)
  End Sub
  ''' <summary>
  ''' Items are added as given, with no Clone and no length check between the three inputs.
  ''' </summary>
  Public Sub New(ByVal dfs As IList(Of GeoDatiFondSupCircolare), ByVal dcp As IList(Of GeoDatiFondSupCapPortDrenata), ByVal dsc As IList(Of GeoDatiFondSupResScorDrenata))
    m_dfs = New List(Of GeoDatiFondSupCircolare)(dfs.Count)
    m_dfs.AddRange(dfs)
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)(dcp.Count)
    m_dcp.AddRange(dcp)
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(dsc.Count)
    m_dsc.AddRange(dsc)
  End Sub
  ''' <summary>
  ''' Each element is copied through its Clone, so the new lists are separate from the source lists.
  ''' </summary>
  Public Sub New(ByVal o As GeoDatiFondSupVerDrenCirc)
    m_dfs = New List(Of GeoDatiFondSupCircolare)(o.m_dfs.Count)
    For i As Integer = 0 To o.m_dfs.Count - 1
      m_dfs.Add(o.m_dfs(i).Clone)
    Next
    m_dcp = New List(Of GeoDatiFondSupCapPortDrenata)(o.m_dcp.Count)
    For i As Integer = 0 To o.m_dcp.Count - 1
      m_dcp.Add(o.m_dcp(i).Clone)
    Next
    m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(o.m_dsc.Count)
    For i As Integer = 0 To o.m_dsc.Count - 1
      m_dsc.Add(o.m_dsc(i).Clone)
    Next
  End Sub

  '************************
  '*  PROPRIETA' PUBBLICHE
  Default Public Property DatiFondazione(ByVal i As Integer) As GeoDatiFondSupCircolare
    Get
      Return m_dfs(i)
    End Get
    Set(ByVal value As GeoDatiFondSupCircolare)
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
  ''' <summary>
  ''' Only m_dfs is counted; the other lists are assumed to match it.
  ''' </summary>
  Public ReadOnly Property DatiNumero() As Integer
    Get
      Return m_dfs.Count
    End Get
  End Property

  '********************************
  '*  METODI PUBBLICI PER SOLUTORE
  Friend Sub SolAggiungi()
    SolAggiungi(New GeoDatiFondSupCircolare, New GeoDatiFondSupCapPortDrenata, New GeoDatiFondSupResScorDrenata)
  End Sub
  Friend Sub SolAggiungi(ByVal dfs As GeoDatiFondSupCircolare, ByVal dcp As GeoDatiFondSupCapPortDrenata, ByVal dsc As GeoDatiFondSupResScorDrenata)
    m_dfs.Add(dfs)
    m_dcp.Add(dcp)
    m_dsc.Add(dsc)
  End Sub
  ''' <summary>
  ''' One index is removed from every list, so positions stay paired.
  ''' </summary>
  Friend Sub SolElimina(ByVal i As Integer)
    m_dfs.RemoveAt(i)
    m_dcp.RemoveAt(i)
    m_dsc.RemoveAt(i)
  End Sub
  Friend Sub SolSvuota()
    m_dfs.Clear()
    m_dcp.Clear()
    m_dsc.Clear()
  End Sub

  '***************
  '*  INTERFACCE
  '  ICloneable
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  Public Function Clone() As GeoDatiFondSupVerDrenCirc
    Return New GeoDatiFondSupVerDrenCirc(Me)
  End Function
  ''' <summary>
  ''' Type, then each list's length, then each element are compared; the first difference returns
  ''' False.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoDatiFondSupVerDrenCirc Then Return False
    Dim o As GeoDatiFondSupVerDrenCirc = DirectCast(obj, GeoDatiFondSupVerDrenCirc)
    If m_dfs.Count <> o.m_dfs.Count Then Return False
    For i As Integer = 0 To m_dfs.Count - 1
      If Not Object.Equals(m_dfs(i), o.m_dfs(i)) Then Return False
    Next
    If m_dcp.Count <> o.m_dcp.Count Then Return False
    For i As Integer = 0 To m_dcp.Count - 1
      If Not Object.Equals(m_dcp(i), o.m_dcp(i)) Then Return False
    Next
    If m_dsc.Count <> o.m_dsc.Count Then Return False
    For i As Integer = 0 To m_dsc.Count - 1
      If Not Object.Equals(m_dsc(i), o.m_dsc(i)) Then Return False
    Next
    Return True
  End Function
  Public Overloads Shared Operator =(ByVal a As GeoDatiFondSupVerDrenCirc, ByVal b As GeoDatiFondSupVerDrenCirc) As Boolean
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As GeoDatiFondSupVerDrenCirc, ByVal b As GeoDatiFondSupVerDrenCirc) As Boolean
    Return Not a = b
  End Operator
  '  IXmlConvertibile
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoDatiFondSupVerDrenCirc", ns_uri)
    ' Version "2.0" is always written; together with the three collections below it, this is what
    ' ConvertiDaXml expects.
    wrt.WriteAttributeString("versione", ns_uri, "2.0")
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dfs)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dcp)
    XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_dsc)
    wrt.WriteEndElement()
  End Sub
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupVerDrenCirc" Then Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupVerDrenCirc", rdr.LocalName)
    ' Checks the element name and then requires versione as the first attribute before any content
    ' is read.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupVerDrenCirc", "versione")
    Select Case rdr.Value
      Case "1.0", "2.0"
      Case Else
        Throw New ErrXmlConvVersioneException("GeoDatiFondSupVerDrenCirc", rdr.Value)
    End Select
    Dim ver As Double = XmlConvert.ToDouble(rdr.Value)
    rdr.MoveToElement()
    Dim di As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth <= di Then Exit Sub
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= di Then Exit Sub
    End While
    m_dfs.Clear()
    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dfs)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= di Then Exit Sub
    End While
    m_dcp.Clear()
    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dcp)
    ' Version "1.0" elements stop after m_dcp, so m_dsc is filled with one default entry for each
    ' m_dcp entry read.
    If ver < 2.0R Then
      m_dsc = New List(Of GeoDatiFondSupResScorDrenata)(m_dcp.Count)
      For i As Integer = 0 To m_dcp.Count - 1
        m_dsc.Add(New GeoDatiFondSupResScorDrenata)
      Next
    Else
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= di Then Exit Sub
      End While
      m_dsc.Clear()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_dsc)
    End If
    ' The early returns above, taken when the element ends before all collections appear, do not
    ' reach this call.
    XmlConv.XmlEsciDaElemento(rdr, di)
  End Sub
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Nothing and "" both give the bare element name; any other prefix is joined with a colon.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoDatiFondSupVerDrenCirc"
    Else
      Return ns_prefix & ":" & "GeoDatiFondSupVerDrenCirc"
    End If
  End Function

End Class
