' Stores SdcSestettoSol values in a four-level nesting and saves or loads that nesting as XML.
' EstPlintiAzioni keeps one EstPlintiAzioniPuntoMaglia per ipm index, each of those keeps one
' EstPlintiAzioniPlinto per icc index, and each plinto keeps a single EstPlintiAzioniCaso plus one
' more per ipa index, each caso being an indexed list of SdcSestettoSol. Sizes are set top-down
' through the Imposta methods, except that EstPlintiAzioniPuntoMaglia creates its plinti unsized.
' ConvertiInXml writes one element per class with a versione attribute of 1.0 and nests the
' children through XmlConv. ConvertiDaXml reads the same layout back in the same order and throws
' when an element name, the versione attribute or its value does not match.
Imports System.Xml

Namespace Plinti
''' <summary>
''' Innermost level: an indexed list of SdcSestettoSol, read and written through the default
''' property Azioni(ist) and sized only by Imposta.
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiAzioniCaso
   Implements IXmlConvertibile

   'dati
   Private m_azp As SDaTBuffer(Of SdcSestettoSol)

   '
   Public Sub New()
      m_azp = New SDaTBuffer(Of SdcSestettoSol)()
   End Sub
   '
   Public Sub New(ByVal nst As Integer)
      ' The count is passed as the buffer's initial size, then Imposta sets the real count and
      ' fills every slot, so no index below nst is ever left without an object.
      m_azp = New SDaTBuffer(Of SdcSestettoSol)(nst)
      '
      Call Imposta(nst)
   End Sub
   '
   Default Public Property Azioni(ByVal ist As Integer) As SdcSestettoSol
      Get
         Return m_azp.Item(ist)
      End Get
      Set(ByVal Value As SdcSestettoSol)
         m_azp.Item(ist) = Value
      End Set
   End Property
   '
   Public Sub Imposta(ByVal nst As Integer)
      ' Sets the count to nst and puts a fresh SdcSestettoSol in each slot, replacing any objects
      ' already held; with nst = 0 the list ends up empty.
      Dim ist As Integer
      '
      m_azp.Numero = nst
      For ist = 0 To nst - 1
         m_azp.Item(ist) = New SdcSestettoSol()
      Next
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiAzioniCaso", ns_uri)
      ' The reader demands exactly "1.0" in this attribute, so the two strings must be changed
      ' together.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_azp)
      
      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiAzioniCaso" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiAzioniCaso", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiAzioniCaso", "versione")
      ' MoveToFirstAttribute means versione has to be the first attribute of the element, not just
      ' present; names are matched on LocalName only, so the namespace is not checked here.
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiAzioniCaso", rdr.Value)
      '
      ' ritorno sull'elemento radice e mi preparo a leggere gli elementi interni
      ' Se EmptyElement = True non ci sono elementi interni da leggere, quindi mi fermo subito
      rdr.MoveToElement()
      ' Depth of the root is kept so any later node at that depth or shallower means the element
      ' is finished. For example, with the root at depth 2 its children sit at depth 3; if Read
      ' lands on depth 2 or less, the element was self-closing or the reader has already left it.
      nodo_depth = rdr.Depth
      rdr.Read()
      If rdr.Depth <= nodo_depth Then Exit Sub

      ' leggo gli elementi interni
      Do
         ' Whitespace, comments and other non-element nodes before the first child are skipped one
         ' by one; reaching the end tag exits and leaves m_azp unchanged.
         If rdr.NodeType <> XmlNodeType.Element Then
            rdr.Read()
            If rdr.Depth <= nodo_depth Then Exit Do
         Else
            ' The buffer is emptied only once a child element is actually found, so loaded items
            ' replace the old ones, while an element with no child keeps whatever the object held
            ' before.
            m_azp.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_azp)

            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)

            ' Only the first child element is read here; the loop is left straight after it.
            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' Builds a name with an optional prefix, for example "p" gives "p:EstPlintiAzioniCaso",
      ' while Nothing or "" gives the bare name.
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiAzioniCaso"
      Else
         Return ns_prefix & ":" & "EstPlintiAzioniCaso"
      End If
   End Function

End Class
''' <summary>
''' Middle level: one stand-alone EstPlintiAzioniCaso reached through the default property
''' AzioniPlinto(ist), plus a list of further casi reached through AzioniPalo(ist, ipa).
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiAzioniPlinto
   Implements IXmlConvertibile

   'dati
   Private m_az As EstPlintiAzioniCaso
   ''' <summary>
   ''' One EstPlintiAzioniCaso per ipa index, each normally sized with the same nst as m_az.
   ''' </summary>
   Private m_azp As SDaTBuffer(Of EstPlintiAzioniCaso)

   '
   Public Sub New()
      m_az = New EstPlintiAzioniCaso()
      m_azp = New SDaTBuffer(Of EstPlintiAzioniCaso)()
   End Sub
   '
   Public Sub New(ByVal nst As Integer, ByVal npp As Integer)
      m_az = New EstPlintiAzioniCaso()
      ' npp is the initial size of the per-ipa list and nst is handed on to Imposta for every
      ' caso.
      m_azp = New SDaTBuffer(Of EstPlintiAzioniCaso)(npp)
      '
      Call Imposta(nst, npp)
   End Sub
   '
   Default Public Property AzioniPlinto(ByVal ist As Integer) As SdcSestettoSol
      Get
         Return m_az.Azioni(ist)
      End Get
      Set(ByVal Value As SdcSestettoSol)
         m_az.Azioni(ist) = Value
      End Set
   End Property
   '
   Public Property AzioniPalo(ByVal ist As Integer, ByVal ipa As Integer) As SdcSestettoSol
      Get
         ' ipa picks the caso in the list and ist the item inside it; for example AzioniPalo(2, 0)
         ' is item 2 of the first caso. Both indexes must be inside the sizes set by Imposta.
         Return m_azp.Item(ipa).Azioni(ist)
      End Get
      Set(ByVal Value As SdcSestettoSol)
         m_azp.Item(ipa).Azioni(ist) = Value
      End Set
   End Property
   '
   Public Sub Imposta(ByVal nst As Integer, ByVal npp As Integer)
      Dim ipp As Integer
      '
      m_az.Imposta(nst)
      '
      m_azp.Numero = npp
      For ipp = 0 To npp - 1
         ' Each per-ipa caso gets its own new object with nst items, so they share no
         ' SdcSestettoSol with m_az or with each other.
         m_azp.Item(ipp) = New EstPlintiAzioniCaso(nst)
      Next
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiAzioniPlinto", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' The single caso is written before the list, and ConvertiDaXml reads in that same order, so
      ' the two calls must not be swapped.
      m_az.ConvertiInXml(wrt, ns_uri)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_azp)

      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiAzioniPlinto" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiAzioniPlinto", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiAzioniPlinto", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiAzioniPlinto", rdr.Value)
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
            m_az.ConvertiDaXml(rdr, ns_uri)
            ' Moves past non-element nodes between the two children; if the end of the element
            ' comes first, the method returns at once, leaving m_azp as it was and skipping
            ' XmlEsciDaElemento.
            Do While rdr.NodeType <> XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= nodo_depth Then Exit Sub
            Loop
            '
            m_azp.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_azp)

            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)

            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiAzioniPlinto"
      Else
         Return ns_prefix & ":" & "EstPlintiAzioniPlinto"
      End If
   End Function
End Class
''' <summary>
''' Level holding one EstPlintiAzioniPlinto per icc index, reached through the default property
''' AzioniCaso(icc).
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiAzioniPuntoMaglia
   Implements IXmlConvertibile

   'dati
   Private m_azp As SDaTBuffer(Of EstPlintiAzioniPlinto)

   '
   Public Sub New()
      m_azp = New SDaTBuffer(Of EstPlintiAzioniPlinto)()
   End Sub
   '
   Public Sub New(ByVal ncc As Integer)
      m_azp = New SDaTBuffer(Of EstPlintiAzioniPlinto)(ncc)
      '
      Call Imposta(ncc)
   End Sub
   '
   Default Public Property AzioniCaso(ByVal icc As Integer) As EstPlintiAzioniPlinto
      Get
         Return m_azp.Item(icc)
      End Get
      Set(ByVal Value As EstPlintiAzioniPlinto)
         m_azp.Item(icc) = Value
      End Set
   End Property
   '
   Public Sub Imposta(ByVal ncc As Integer)
      Dim icc As Integer
      '
      m_azp.Numero = ncc
      For icc = 0 To ncc - 1
         ' Entries are built with the parameterless constructor, so each plinto starts with no
         ' items and its own Imposta must be called before AzioniPlinto or AzioniPalo can index
         ' into it.
         m_azp.Item(icc) = New EstPlintiAzioniPlinto()
      Next
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiAzioniPuntoMaglia", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_azp)

      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiAzioniPuntoMaglia" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiAzioniPuntoMaglia", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiAzioniPuntoMaglia", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiAzioniPuntoMaglia", rdr.Value)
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
            m_azp.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_azp)

            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)

            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiAzioniPuntoMaglia"
      Else
         Return ns_prefix & ":" & "EstPlintiAzioniPuntoMaglia"
      End If
   End Function
End Class
''' <summary>
''' Outermost level: one EstPlintiAzioniPuntoMaglia per ipm index, reached through the default
''' property AzioniPunto(ipm).
''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiAzioni
   Implements IXmlConvertibile

   'dati
   Private m_azp As SDaTBuffer(Of EstPlintiAzioniPuntoMaglia)

   '
   Public Sub New()
      m_azp = New SDaTBuffer(Of EstPlintiAzioniPuntoMaglia)()
   End Sub
   '
   Public Sub New(ByVal npm As Integer, ByVal ncc As Integer)
      m_azp = New SDaTBuffer(Of EstPlintiAzioniPuntoMaglia)(npm)
      '
      Call Imposta(npm, ncc)
   End Sub
   '
   Default Public Property AzioniPunto(ByVal ipm As Integer) As EstPlintiAzioniPuntoMaglia
      Get
         Return m_azp.Item(ipm)
      End Get
      Set(ByVal Value As EstPlintiAzioniPuntoMaglia)
         m_azp.Item(ipm) = Value
      End Set
   End Property
   '
   Public Sub Imposta(ByVal npm As Integer, ByVal ncc As Integer)
      Dim ipm As Integer
      '
      m_azp.Numero = npm
      For ipm = 0 To npm - 1
         ' Every punto gets ncc plinti; for npm = 2 and ncc = 3 that makes 6 plinti in all, each
         ' still unsized until its own Imposta runs.
         m_azp.Item(ipm) = New EstPlintiAzioniPuntoMaglia(ncc)
      Next
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiAzioni", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_azp)

      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiAzioni" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiAzioni", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiAzioni", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiAzioni", rdr.Value)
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
            ' Same pattern as the other levels: the old list is dropped only when a child element
            ' is there to replace it.
            m_azp.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_azp)

            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)

            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiAzioni"
      Else
         Return ns_prefix & ":" & "EstPlintiAzioni"
      End If
   End Function
End Class
End Namespace
