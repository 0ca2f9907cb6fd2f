' Holds a list of stratigraphies with, for each one, a test type and an integer, together with
' separate lists of SPT and CPT tests, and saves or loads all of them as XML. Imposta sizes the
' two per-stratigraphy arrays and the stratigraphy list with the same count and fills each list
' with new objects. ConvertiInXml writes five children in a fixed order, and ConvertiDaXml reads
' them back in that order, replacing each part only when its child element is reached.
Imports System.Xml
Imports MideVan.Geotecnica

Namespace Plinti
<Serializable()> _
Public NotInheritable Class EstPlintiDatiStratigrafie
   Implements IXmlConvertibile

   'dati
   Private m_str_tipopr() As TipoProva
   Private m_str_puntpr() As Integer
   Private m_str As SDaTBuffer(Of CtlStratigrafia)
   Private m_spt As SDaTBuffer(Of CtlProvaSpt)
   Private m_cpt As SDaTBuffer(Of CtlProvaCpt)
   '
   Public Enum TipoProva
      Nessuno
      SPT
      CPT
   End Enum
   '
   Public Sub New()
      ' Empty arrays instead of Nothing, so indexing fails with an index error rather than a null
      ' reference before Imposta is called.
      m_str_tipopr = New TipoProva() {}
      m_str_puntpr = New Integer() {}
      m_str = New SDaTBuffer(Of CtlStratigrafia)()
      m_spt = New SDaTBuffer(Of CtlProvaSpt)()
      m_cpt = New SDaTBuffer(Of CtlProvaCpt)()
   End Sub
   '
   Public Sub New(ByVal nstr As Integer, ByVal nspt As Integer, ByVal ncpt As Integer)
      m_str_tipopr = New TipoProva() {}
      m_str_puntpr = New Integer() {}
      m_str = New SDaTBuffer(Of CtlStratigrafia)(nstr)
      m_spt = New SDaTBuffer(Of CtlProvaSpt)(nspt)
      m_cpt = New SDaTBuffer(Of CtlProvaCpt)(ncpt)
      '
      Call Imposta(nstr, nspt, ncpt)
   End Sub
   '
   Default Public Property StrTipoProva(ByVal istr As Integer) As TipoProva
      Get
         ' istr must be below the size set by Imposta; the array is indexed directly with no
         ' checks.
         Return m_str_tipopr(istr)
      End Get
      Set(ByVal Value As TipoProva)
         m_str_tipopr(istr) = Value
      End Set
   End Property
   '
   Public Property StrIndiceProva(ByVal istr As Integer) As Integer
      Get
         Return m_str_puntpr(istr)
      End Get
      Set(ByVal Value As Integer)
         m_str_puntpr(istr) = Value
      End Set
   End Property
   '
   Public Property Stratigrafia(ByVal istr As Integer) As CtlStratigrafia
      Get
         Return m_str.Item(istr)
      End Get
      Set(ByVal Value As CtlStratigrafia)
         m_str.Item(istr) = Value
      End Set
   End Property
   '
   Public ReadOnly Property NumeroStratigrafie() As Integer
      Get
         Return m_str.Numero
      End Get
   End Property
   '
   Public Property ProvaSPT(ByVal ispt As Integer) As CtlProvaSpt
      Get
         Return m_spt.Item(ispt)
      End Get
      Set(ByVal Value As CtlProvaSpt)
         m_spt.Item(ispt) = Value
      End Set
   End Property
   '
   Public ReadOnly Property NumeroProveSPT() As Integer
      Get
         Return m_spt.Numero
      End Get
   End Property
   '
   Public Property ProvaCPT(ByVal icpt As Integer) As CtlProvaCpt
      Get
         Return m_cpt.Item(icpt)
      End Get
      Set(ByVal Value As CtlProvaCpt)
         m_cpt.Item(icpt) = Value
      End Set
   End Property
   '
   Public ReadOnly Property NumeroProveCPT() As Integer
      Get
         Return m_cpt.Numero
      End Get
   End Property
   '
   Public Sub Imposta(ByVal nstr As Integer, ByVal nspt As Integer, ByVal ncpt As Integer)
      Dim istr, ispt, icpt As Integer
      '
      ReDim m_str_tipopr(0 To nstr - 1)
      ' ReDim fills both arrays with zeros, so every stratigraphy starts as TipoProva.Nessuno with
      ' index 0; for nstr = 0 both become empty.
      ReDim m_str_puntpr(0 To nstr - 1)
      '
      m_str.Numero = nstr
      ' Existing stratigraphy objects are replaced, not reused.
      For istr = 0 To nstr - 1
         m_str.Item(istr) = New CtlStratigrafia()
      Next
      '
      m_spt.Numero = nspt
      For ispt = 0 To nspt - 1
         m_spt.Item(ispt) = New CtlProvaSpt()
      Next
      '
      m_cpt.Numero = ncpt
      For icpt = 0 To ncpt - 1
         m_cpt.Item(icpt) = New CtlProvaCpt()
      Next
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiDatiStratigrafie", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' The order of the five writes must match the order of the reads in ConvertiDaXml.
      XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_str_tipopr)
      XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_str_puntpr)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_str)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_spt)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_cpt)

      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiStratigrafie" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiDatiStratigrafie", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiStratigrafie", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiDatiStratigrafie", rdr.Value)
      '
      ' ritorno sull'elemento radice e mi preparo a leggere gli elementi interni
      ' Se EmptyElement = True non ci sono elementi interni da leggere, quindi mi fermo subito
      rdr.MoveToElement()
      nodo_depth = rdr.Depth
      rdr.Read()
      If rdr.Depth <= nodo_depth Then Exit Sub

      ' leggo gli elementi interni
      Do
         If rdr.NodeType <> XmlNodeType.Element Then
            rdr.Read()
            If rdr.Depth <= nodo_depth Then Exit Do
         Else
            '
            m_str_tipopr = CType(XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri), TipoProva())
            ' Moves past whitespace and other non-element nodes between children. If the element
            ' ends early, the method returns at once, so later parts keep their previous contents
            ' and XmlEsciDaElemento is not called.
            Do While rdr.NodeType <> XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= nodo_depth Then Exit Sub
            Loop
            m_str_puntpr = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= nodo_depth Then Exit Sub
            Loop

            ' Each buffer is emptied just before its own read, so a file that stops after, say,
            ' the stratigraphies empties and refills only m_str and leaves m_spt and m_cpt
            ' untouched.
            m_str.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_str)
            Do While rdr.NodeType <> XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= nodo_depth Then Exit Sub
            Loop
            m_spt.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_spt)
            Do While rdr.NodeType <> XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= nodo_depth Then Exit Sub
            Loop
            m_cpt.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_cpt)

            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)

            ' The loop is left after the fifth child; the last read is followed directly by
            ' XmlEsciDaElemento, without a skip.
            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiDatiStratigrafie"
      Else
         Return ns_prefix & ":" & "EstPlintiDatiStratigrafie"
      End If
   End Function
End Class

End Namespace
