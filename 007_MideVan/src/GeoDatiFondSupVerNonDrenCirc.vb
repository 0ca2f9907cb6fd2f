''' <summary>
''' Dati relativi alla verifica delle fondazioni superficiali nei terreni argillosi (condizioni non drenate)
''' calcolata secondo la teoria della fondazione circolare "Pressione limite formula di Meyerhof"
''' </summary>
''' <history>
'''   <revision data = "11/01/2011" versione = "3.0.4">
'''     Aggiunto controllo nella procedura ConvertiDaXml e modifiche a clone, equals per
'''     renderla Serializable
'''   </revision>
''' </history>
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupVerNonDrenCirc
  Implements ICloneable, IXmlConvertibile


#Region "Campi privati"

  '''<summary>Dati</summary>
  Private m_dfs As List(Of GeoDatiFondSupCircolare)
  ''' <summary>
  ''' Together with m_dfs and m_dsc this list forms a set of parallel lists, where index i in each
  ''' of the three lists describes the same foundation, and the Sol* methods add, remove and clear
  ''' all three in step to keep their counts equal.
  ''' </summary>
  Private m_dcp As List(Of GeoDatiFondSupCapPortNonDrenata)
  Private m_dsc As List(Of GeoDatiFondSupResScorNonDrenata)

#End Region


#Region "Costruttori"

  ''' <summary>
  ''' Crea una Lista vuota di DatiFondazione
  ''' </summary>
  Public Sub New()
    m_dfs = New List(Of GeoDatiFondSupCircolare)
    m_dcp = New List(Of GeoDatiFondSupCapPortNonDrenata)
    m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)
  End Sub


  ''' <summary>
  ''' Crea una con copie delle Dati indicate in input
  ''' </summary>
  ''' <param name="dfs">Datiale di Dati</param>
  Public Sub New(ByVal dfs As IList(Of GeoDatiFondSupCircolare), ByVal dcp As IList(Of GeoDatiFondSupCapPortNonDrenata), ByVal dsc As IList(Of GeoDatiFondSupResScorNonDrenata))
    ' Builds new lists, so later changes to the caller's lists do not reach this object, but
    ' elements go to AddRange as they are, unlike the clone constructor, which calls Clone on
    ' each; a Nothing argument fails on Count.
    m_dfs = New List(Of GeoDatiFondSupCircolare)(dfs.Count)
    m_dfs.AddRange(dfs)

    m_dcp = New List(Of GeoDatiFondSupCapPortNonDrenata)(dcp.Count)
    m_dcp.AddRange(dcp)

    m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)(dsc.Count)
    m_dsc.AddRange(dsc)
  End Sub


  ''' <summary>
  ''' Costruttore per clone
  ''' </summary>
  Public Sub New(ByVal o As GeoDatiFondSupVerNonDrenCirc)
    '-- dati 
    m_dfs = New List(Of GeoDatiFondSupCircolare)(o.m_dfs.Count)
    ' Elements are cloned one by one, so the copy and the original never share list instances.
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

#End Region


  ''' <summary>
  ''' Default indexer over m_dfs only; the setter replaces a single entry without touching the
  ''' matching entries of the other two lists, and an index outside 0..DatiNumero-1 makes the List
  ''' indexer throw.
  ''' </summary>
  Default Public Property DatiFondazione(ByVal i As Integer) As GeoDatiFondSupCircolare
    Get
      Return m_dfs(i)
    End Get
    Set(ByVal value As GeoDatiFondSupCircolare)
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
  ''' <summary>
  ''' Restituisce il numero di Dati
  ''' </summary>
  Public ReadOnly Property DatiNumero() As Integer
    Get
      ' Counts only m_dfs and relies on the three lists having equal lengths.
      Return m_dfs.Count
    End Get
  End Property


  Friend Sub SolAggiungi()
    ' Appends one new default object to each list, so all three counts grow by one.
    SolAggiungi(New GeoDatiFondSupCircolare, New GeoDatiFondSupCapPortNonDrenata, New GeoDatiFondSupResScorNonDrenata)
  End Sub
  Friend Sub SolAggiungi(ByVal dfs As GeoDatiFondSupCircolare, ByVal dcp As GeoDatiFondSupCapPortNonDrenata, ByVal dsc As GeoDatiFondSupResScorNonDrenata)
    m_dfs.Add(dfs)
    m_dcp.Add(dcp)
    m_dsc.Add(dsc)
  End Sub
  Friend Sub SolElimina(ByVal i As Integer)
    ' Removes the same index from all three lists, so later entries shift down together and stay
    ' aligned.
    m_dfs.RemoveAt(i)
    m_dcp.RemoveAt(i)
    m_dsc.RemoveAt(i)
  End Sub
  Friend Sub SolSvuota()
    m_dfs.Clear()
    m_dcp.Clear()
    m_dsc.Clear()
  End Sub


#Region "ICloneable"

  ''' <summary>
  ''' Crea un nuovo oggetto che è un clone dell'istanza corrente
  ''' </summary>
  ''' <returns>Il clone</returns>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Me.Clone
  End Function

  ''' <summary>
  ''' Crea un nuovo oggetto che è un clone dell'istanza corrente
  ''' </summary>
  ''' <returns>Il clone</returns>
  Public Function Clone() As GeoDatiFondSupVerNonDrenCirc
    Return New GeoDatiFondSupVerNonDrenCirc(Me)
  End Function

#End Region


#Region "Equals"

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If (obj Is Nothing) Then Return False

    If Not TypeOf obj Is GeoDatiFondSupVerNonDrenCirc Then Return False

    Dim other As GeoDatiFondSupVerNonDrenCirc = DirectCast(obj, GeoDatiFondSupVerNonDrenCirc)

    '-- controllo Dati
    If m_dfs.Count <> other.m_dfs.Count Then Return False
    For i As Integer = 0 To m_dfs.Count - 1
      ' Comparison is element by element in list order, so two objects holding the same items in
      ' different orders are not equal.
      If Not Object.Equals(m_dfs(i), other.m_dfs(i)) Then Return False
    Next

    If m_dcp.Count <> other.m_dcp.Count Then Return False
    For i As Integer = 0 To m_dcp.Count - 1
      If Not Object.Equals(m_dcp(i), other.m_dcp(i)) Then Return False
    Next

    If m_dsc.Count <> other.m_dsc.Count Then Return False
    For i As Integer = 0 To m_dsc.Count - 1
      If Not Object.Equals(m_dsc(i), other.m_dsc(i)) Then Return False
    Next

    Return True
  End Function
  Public Shared Operator =(ByVal a As GeoDatiFondSupVerNonDrenCirc, ByVal b As GeoDatiFondSupVerNonDrenCirc) As Boolean
    ' A Nothing left operand gives True only when b is also Nothing.
    If DirectCast(a, Object) Is Nothing Then Return DirectCast(b, Object) Is Nothing
    ' With a non-Nothing a, Equals returns False for a Nothing b.
    Return a.Equals(b)
  End Operator
  Public Shared Operator <>(ByVal a As GeoDatiFondSupVerNonDrenCirc, ByVal b As GeoDatiFondSupVerNonDrenCirc) As Boolean
    Return Not (a = b)
  End Operator

#End Region


#Region "IXmlConvertibile"

  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoDatiFondSupVerNonDrenCirc", ns_uri)
    ' Always writes version 2.0, which includes the third collection; ConvertiDaXml still accepts
    ' 1.0.
    wrt.WriteAttributeString("versione", ns_uri, "2.0")

    'elemento GeoDatiFondCircolare
    XmlConv.XmlTCollectionSalva(Of GeoDatiFondSupCircolare)(wrt, ns_uri, m_dfs)

    'elemento GeoDatiFondSupCapPortNonDrenata
    XmlConv.XmlTCollectionSalva(Of GeoDatiFondSupCapPortNonDrenata)(wrt, ns_uri, m_dcp)

    'elemento GeoDatiFondSupResScorNonDrenata
    XmlConv.XmlTCollectionSalva(Of GeoDatiFondSupResScorNonDrenata)(wrt, ns_uri, m_dsc)

    wrt.WriteEndElement()
  End Sub

  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' The reader must already be positioned on the start of this element; otherwise an exception
    ' is thrown before anything is read.
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupVerNonDrenCirc" Then
      Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupVerNonDrenCirc", rdr.LocalName)
    End If

    'attributo versione (se previsto)
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupVerNonDrenCirc", "versione")
    End If
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then
      Throw New ErrXmlConvVersioneException("GeoDatiFondSupVerNonDrenCirc", rdr.Value)
    End If
    ' XmlConvert parses with invariant rules, so "1.0" gives 1 and "2.0" gives 2, which the vers <
    ' 2 test below relies on.
    Dim vers As Double = Xml.XmlConvert.ToDouble(rdr.Value)

    'torno all'elemento
    rdr.MoveToElement()
    ' The element's depth marks its end: any node at this depth or shallower lies outside the
    ' element.
    Dim depth As Integer = rdr.Depth
    rdr.Read()

    ' A childless element, such as a self-closing one, puts the reader at the same depth or
    ' shallower after Read, so all three lists keep their previous contents.
    If rdr.Depth <= depth Then Exit Sub
    ' Non-element nodes such as whitespace are skipped until the first child element, which is
    ' read as the m_dfs collection; the three collections are expected in the order ConvertiInXml
    ' writes them.
    Do
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        m_dfs.Clear()
        XmlConv.XmlTCollectionLeggi(Of GeoDatiFondSupCircolare)(rdr, ns_uri, m_dfs)
        Exit Do
      Else
        rdr.Read()
        ' Leaving here ends reading early, leaves the remaining lists untouched and skips
        ' XmlEsciDaElemento.
        If rdr.Depth <= depth Then Exit Sub
      End If
    Loop

    Do
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        m_dcp.Clear()
        XmlConv.XmlTCollectionLeggi(Of GeoDatiFondSupCapPortNonDrenata)(rdr, ns_uri, m_dcp)
        Exit Do
      Else
        rdr.Read()
        If rdr.Depth <= depth Then Exit Sub
      End If
    Loop

    ' Version 1.0 data has no third collection, so one default entry is created per m_dcp entry to
    ' keep the lists aligned; for example, 3 entries in m_dcp give 3 default entries in m_dsc.
    If vers < 2 Then
      ' per gestire le versioni precedenti si istanziano
      ' gli oggetti dScor con i valori di default
      m_dsc = New List(Of GeoDatiFondSupResScorNonDrenata)(m_dcp.Count)
      For i As Integer = 0 To m_dcp.Count - 1
        m_dsc.Add(New GeoDatiFondSupResScorNonDrenata)
      Next
    Else
      Do
        If rdr.NodeType = Xml.XmlNodeType.Element Then
          m_dsc.Clear()
          XmlConv.XmlTCollectionLeggi(Of GeoDatiFondSupResScorNonDrenata)(rdr, ns_uri, m_dsc)
          Exit Do
        Else
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        End If
      Loop
    End If

    ' Runs only after all expected collections were found, with the depth recorded at the start of
    ' the element.
    XmlConv.XmlEsciDaElemento(rdr, depth)
  End Sub

  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' For example, prefix "geo" gives "geo:GeoDatiFondSupVerNonDrenCirc", while Nothing or ""
    ' gives the bare name.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoDatiFondSupVerNonDrenCirc"
    Else
      Return ns_prefix & ":GeoDatiFondSupVerNonDrenCirc"
    End If
  End Function

#End Region

End Class
