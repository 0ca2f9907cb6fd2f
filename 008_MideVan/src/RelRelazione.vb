' Models a document built from a cover, an ordered sequence of elements, three sets of named
' styles and two option sets. RelRelazione owns one instance of each part and ties them together.
' Esegui pushes the whole document through an IRelScrittore in a fixed order: styles, body
' opening, cover, elements, body closing. Incorpora appends another document's elements and
' styles, either by copying them or by taking them over. Every class writes itself as an XML
' element carrying a "versione" attribute of "1.0", and reads back with its children in the same
' fixed order they were written.
Imports MideVan.OMEGA
''' <summary>
''' Keeps paragraph, table and image styles in three vectors ordered by name. Every insertion goes
''' through a binary search, so that order is the invariant all lookups, Equals and positional reads
''' depend on.
''' </summary>
Public NotInheritable Class RelInsStili
    Implements ICloneable, IXmlConvertibile
    '   STILI PARAGRAFO
    Private m_sti_par As New SDaTVector(Of RelStilePar)
    ''' <summary>
    ''' Finds a paragraph style by name with a binary search and a name-only comparer, and returns
    ''' Nothing for an unknown name. Both StiPar overloads are default properties, so a set can be
    ''' indexed directly by name or by position.
    ''' </summary>
    Default Public ReadOnly Property StiPar(ByVal nid As String) As RelStilePar
        Get
            Dim i As Integer = m_sti_par.RicercaBinaria(New RelStilePar.ConfrontaPerNomeStringa(nid))
            If i < 0 Then
                Return Nothing
            Else
                Return m_sti_par(i)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for an out-of-range index instead of throwing. Indices 0 to StiParNumero - 1
    ''' visit the styles in the comparer's name order.
    ''' </summary>
    Default Public ReadOnly Property StiPar(ByVal i As Integer) As RelStilePar
        Get
            If i < 0 Or i >= m_sti_par.Numero Then
                Return Nothing
            Else
                Return m_sti_par(i)
            End If
        End Get
    End Property
    Public ReadOnly Property StiParNumero() As Integer
        Get
            Return m_sti_par.Numero
        End Get
    End Property
    ' STILI TABELLA
    Private m_sti_tab As New SDaTVector(Of RelStileTab)
    ''' <summary>
    ''' Unlike StiPar, this is not a default property, so table styles must be reached through
    ''' StiTab explicitly.
    ''' </summary>
    Public ReadOnly Property StiTab(ByVal nid As String) As RelStileTab
        Get
            Dim i As Integer = m_sti_tab.RicercaBinaria(New RelStileTab.ConfrontaPerNomeStringa(nid))
            If i < 0 Then
                Return Nothing
            Else
                Return m_sti_tab(i)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Out-of-range positions give Nothing, the same as for paragraph styles.
    ''' </summary>
    Public ReadOnly Property StiTab(ByVal i As Integer) As RelStileTab
        Get
            If i < 0 Or i >= m_sti_tab.Numero Then
                Return Nothing
            Else
                Return m_sti_tab(i)
            End If
        End Get
    End Property
    Public ReadOnly Property StiTabNumero() As Integer
        Get
            Return m_sti_tab.Numero
        End Get
    End Property
    ' STILI IMMAGINE
    Private m_sti_img As New SDaTVector(Of RelStileImg)
    ''' <summary>
    ''' Looks up by name the same way as StiPar, returning Nothing when the binary search misses.
    ''' </summary>
    Public ReadOnly Property StiImg(ByVal nid As String) As RelStileImg
        Get
            Dim i As Integer = m_sti_img.RicercaBinaria( _
                        New RelStileImg.ConfrontaPerNomeStringa(nid))
            If i < 0 Then
                Return Nothing
            Else
                Return m_sti_img(i)
            End If
        End Get
    End Property
    Public ReadOnly Property StiImg(ByVal i As Integer) As RelStileImg
        Get
            If i < 0 Or i >= m_sti_img.Numero Then
                Return Nothing
            Else
                Return m_sti_img(i)
            End If
        End Get
    End Property
    Public ReadOnly Property StiImgNumero() As Integer
        Get
            Return m_sti_img.Numero
        End Get
    End Property
    ' Stili paragrafo
    Public Function StiParEsiste(ByVal nid As String) As Boolean
        ' A negative search result means no style has this name.
        Dim i As Integer = m_sti_par.RicercaBinaria( _
                    New RelStilePar.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Refuses a style whose name is already present and returns False, leaving the existing style
    ''' in place. Otherwise it inserts the style at the position that keeps the vector sorted.
    ''' </summary>
    Public Function StiParInserisci(ByVal s As RelStilePar) As Boolean
        Dim i As Integer = m_sti_par.RicercaBinaria(s)
        If i >= 0 Then
            Return False
        End If
        ' A miss is returned as the complement of the insertion point. For example, a result of -3
        ' gives Not -3 = 2, so the style goes in at index 2, ahead of the former index 2.
        i = Not i
        m_sti_par.Inserisci(s, i)
        Return True
    End Function
    ''' <summary>
    ''' Returns False when the name is absent, so a caller can tell whether anything was removed.
    ''' </summary>
    Public Function StiParElimina(ByVal nid As String) As Boolean
        Dim i As Integer = m_sti_par.RicercaBinaria( _
                    New RelStilePar.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            m_sti_par.Elimina(i)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Checks the new name first, so a rename can never produce two styles with the same name.
    ''' Renaming a style to its current name also returns False, because that name already exists.
    ''' </summary>
    Public Function StiParRinomina(ByVal nid As String, ByVal nome As String) As Boolean
        If StiParEsiste(nome) Then
            Return False
        End If
        Dim i As Integer = m_sti_par.RicercaBinaria( _
                    New RelStilePar.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        End If
        Dim s As RelStilePar = m_sti_par(i)
        ' The style is taken out before its name changes, because the new name can belong at a
        ' different sorted position. Reinserting puts it there, and that insert cannot hit a
        ' duplicate because the target name was checked above.
        m_sti_par.Elimina(i)
        s.Nome = nome
        Return StiParInserisci(s)
    End Function
    ' Stili tabella
    Public Function StiTabEsiste(ByVal nid As String) As Boolean
        Dim i As Integer = m_sti_tab.RicercaBinaria( _
                    New RelStileTab.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Same duplicate-rejecting, order-keeping insert as StiParInserisci, applied to table styles.
    ''' </summary>
    Public Function StiTabInserisci(ByVal s As RelStileTab) As Boolean
        Dim i As Integer = m_sti_tab.RicercaBinaria(s)
        If i >= 0 Then
            Return False
        End If
        i = Not i
        m_sti_tab.Inserisci(s, i)
        Return True
    End Function
    Public Function StiTabElimina(ByVal nid As String) As Boolean
        Dim i As Integer = m_sti_tab.RicercaBinaria( _
                    New RelStileTab.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            m_sti_tab.Elimina(i)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Same order as StiParRinomina: check the target name, remove, rename, then reinsert at the
    ''' new sorted position.
    ''' </summary>
    Public Function StiTabRinomina(ByVal nid As String, ByVal nome As String) As Boolean
        If StiTabEsiste(nome) Then
            Return False
        End If
        Dim i As Integer = m_sti_tab.RicercaBinaria( _
                    New RelStileTab.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        End If
        Dim s As RelStileTab = m_sti_tab(i)
        m_sti_tab.Elimina(i)
        s.Nome = nome
        Return StiTabInserisci(s)
    End Function
    ' Stili immagine
    Public Function StiImgEsiste(ByVal nid As String) As Boolean
        Dim i As Integer = m_sti_img.RicercaBinaria( _
                    New RelStileImg.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Image-style insert. A duplicate name returns False, and a miss is inserted at the complement
    ''' of the search result.
    ''' </summary>
    Public Function StiImgInserisci(ByVal s As RelStileImg) As Boolean
        Dim i As Integer = m_sti_img.RicercaBinaria(s)
        If i >= 0 Then
            Return False
        End If
        i = Not i
        m_sti_img.Inserisci(s, i)
        Return True
    End Function
    Public Function StiImgElimina(ByVal nid As String) As Boolean
        Dim i As Integer = m_sti_img.RicercaBinaria( _
                    New RelStileImg.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        Else
            m_sti_img.Elimina(i)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Image-style rename. The style is reinserted under its new name so the vector stays sorted.
    ''' </summary>
    Public Function StiImgRinomina(ByVal nid As String, ByVal nome As String) As Boolean
        If StiImgEsiste(nome) Then
            Return False
        End If
        Dim i As Integer = m_sti_img.RicercaBinaria( _
                    New RelStileImg.ConfrontaPerNomeStringa(nid))
        If i < 0 Then
            Return False
        End If
        Dim s As RelStileImg = m_sti_img(i)
        m_sti_img.Elimina(i)
        s.Nome = nome
        Return StiImgInserisci(s)
    End Function
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As RelInsStili
        ' MemberwiseClone alone would leave both sets sharing the same three vectors. Each vector
        ' is therefore rebuilt with the source count and filled with per-style clones, which keeps
        ' the source's sorted order.
        Dim r As RelInsStili = MemberwiseClone()
        r.m_sti_par = New SDaTVector(Of RelStilePar)(m_sti_par.Numero)
        Dim i As Integer
        For i = 0 To m_sti_par.Numero - 1
            r.m_sti_par(i) = m_sti_par(i).Clone()
        Next
        r.m_sti_tab = New SDaTVector(Of RelStileTab)(m_sti_tab.Numero)
        For i = 0 To m_sti_tab.Numero - 1
            r.m_sti_tab(i) = m_sti_tab(i).Clone()
        Next
        r.m_sti_img = New SDaTVector(Of RelStileImg)(m_sti_img.Numero)
        For i = 0 To m_sti_img.Numero - 1
            r.m_sti_img(i) = m_sti_img(i).Clone()
        Next
        Return r
    End Function
    ' Object (override)
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot RelInsStili Then Return False
        Dim a As RelInsStili = obj
        ' Differing counts settle the result early. After that, styles are compared pairwise by
        ' position, which is meaningful because both sets are kept in name order.
        If m_sti_par.Numero <> a.m_sti_par.Numero OrElse m_sti_tab.Numero <> a.m_sti_tab.Numero OrElse m_sti_img.Numero <> a.m_sti_img.Numero Then Return False
        Dim i As Integer
        For i = 0 To m_sti_par.Numero - 1
            If Not Object.Equals(m_sti_par(i), a.m_sti_par(i)) Then Return False
        Next
        For i = 0 To m_sti_tab.Numero - 1
            If Not Object.Equals(m_sti_tab(i), a.m_sti_tab(i)) Then Return False
        Next
        For i = 0 To m_sti_img.Numero - 1
            If Not Object.Equals(m_sti_img(i), a.m_sti_img(i)) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' A null left operand makes = return True only when b is also null.
    ''' </summary>
    Public Shared Operator =(ByVal a As RelInsStili, ByVal b As RelInsStili) As Boolean
        If a Is Nothing Then Return b Is Nothing
        ' Any non-null left operand defers to Equals, which returns False for a null right
        ' operand.
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As RelInsStili, ByVal b As RelInsStili) As Boolean
        ' Not applies to the whole comparison, so <> is exactly the negation of =, including the
        ' cases with nulls.
        Return Not a = b
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelInsStili", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' The three collections are written in a fixed order (paragraph, table, image), and
        ' ConvertiDaXml reads them back in that same order.
        XmlConv.XmlTCollectionSalva(Of RelStilePar)(wrt, ns_uri, m_sti_par)
        XmlConv.XmlTCollectionSalva(Of RelStileTab)(wrt, ns_uri, m_sti_tab)
        XmlConv.XmlTCollectionSalva(Of RelStileImg)(wrt, ns_uri, m_sti_img)

        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Expects the reader on a RelInsStili start element whose first attribute is "versione" with
    ''' value "1.0", and throws otherwise.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelInsStili" Then
            Throw New ErrXmlConvNomeElementoException("RelInsStili", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelInsStili", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelInsStili", rdr.Value)
        End If
        ' Returns from the attributes to the element so its depth can be recorded. Any node found
        ' at that depth or shallower means the element's content has ended.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children ends here, leaving all three collections unchanged.
        If rdr.Depth <= depth Then Exit Sub
        ' Skips whitespace, comments and other non-element nodes until the next child element.
        ' Reaching the end of the content first stops the read, and any collection not yet reached
        ' keeps its current styles.
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        ' A collection is emptied only once its own child element has been found, so the styles
        ' read replace the old ones rather than being added to them.
        m_sti_par.Svuota()
        XmlConv.XmlTCollectionLeggi(Of RelStilePar)(rdr, ns_uri, m_sti_par)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_sti_tab.Svuota()
        XmlConv.XmlTCollectionLeggi(Of RelStileTab)(rdr, ns_uri, m_sti_tab)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_sti_img.Svuota()
        XmlConv.XmlTCollectionLeggi(Of RelStileImg)(rdr, ns_uri, m_sti_img)
        ' The recorded depth is passed on here. The early exits above already leave the reader at
        ' or above the element's own depth.
        XmlConv.XmlEsciDaElemento(rdr, depth)

    End Sub
End Class
''' <summary>
''' Holds document-level options that RelRelazione hands to each element while writing. Every field
''' is a value type, so a member-wise copy is a full copy.
''' </summary>
Public NotInheritable Class RelOpzRelazione
    Implements ICloneable, IXmlConvertibile
    Private m_insimg As Boolean = True
    Public Property InsImmagini() As Boolean
        Get
            Return m_insimg
        End Get
        Set(ByVal value As Boolean)
            m_insimg = value
        End Set
    End Property
    ''' <summary>
    ''' The column limit defaults to 10 but starts switched off. It only takes effect once it is set
    ''' or UsaMaxColTabelle is turned on.
    ''' </summary>
    Private m_maxncol As Integer = 10
    Private m_maxncol_def As Boolean = False
    Public Property MaxColTabelle() As Integer
        Get
            Return m_maxncol
        End Get
        Set(ByVal value As Integer)
            ' Assigning a limit also enables it. Switching UsaMaxColTabelle off afterwards keeps
            ' the stored value for later re-enabling.
            m_maxncol = value
            m_maxncol_def = True
        End Set
    End Property
    Public Property UsaMaxColTabelle() As Boolean
        Get
            Return m_maxncol_def
        End Get
        Set(ByVal value As Boolean)
            m_maxncol_def = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0.
    ''' </summary>
    Private m_modlivtit As Integer = 0
    Public Property ModLivTitoli() As Integer
        Get
            Return m_modlivtit
        End Get
        Set(ByVal value As Integer)
            m_modlivtit = value
        End Set
    End Property
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As RelOpzRelazione
        ' All four fields are Boolean or Integer, so MemberwiseClone leaves nothing shared between
        ' the copy and the original.
        Return MemberwiseClone()
    End Function
    ' Object (override)
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot RelOpzRelazione Then Return False
        Dim a As RelOpzRelazione = obj
        ' Both the limit and its enable flag are compared, so two objects with the same limit
        ' value but different enable flags are not equal.
        If m_insimg <> a.m_insimg Then Return False
        If m_maxncol <> a.m_maxncol Then Return False
        If m_maxncol_def <> a.m_maxncol_def Then Return False
        If m_modlivtit <> a.m_modlivtit Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As RelOpzRelazione, ByVal b As RelOpzRelazione) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As RelOpzRelazione, ByVal b As RelOpzRelazione) As Boolean
        Return Not a = b
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelOpzRelazione", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' XmlConvert writes the locale-independent forms, such as "true" and "10", that the
        ' reader's XmlConvert parsing accepts back.
        wrt.WriteAttributeString("insimg", ns_uri, Xml.XmlConvert.ToString(m_insimg))
        wrt.WriteAttributeString("maxncol", ns_uri, Xml.XmlConvert.ToString(m_maxncol))
        wrt.WriteAttributeString("maxncol_def", ns_uri, Xml.XmlConvert.ToString(m_maxncol_def))
        wrt.WriteAttributeString("modlivtit", ns_uri, Xml.XmlConvert.ToString(m_modlivtit))
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Validates the element name and the "versione" attribute, then reads options only from
    ''' attributes. The element is expected to have no child content that matters.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelOpzRelazione" Then
            Throw New ErrXmlConvNomeElementoException("RelOpzRelazione", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelOpzRelazione", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelOpzRelazione", rdr.Value)
        End If
        ' The loop starts on the "versione" attribute, which the Select ignores, along with any
        ' unknown names. Options with no attribute keep their current values, and a malformed
        ' value makes XmlConvert throw a FormatException.
        Do
            Select Case rdr.LocalName
                Case "insimg"
                    m_insimg = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "maxncol"
                    m_maxncol = Xml.XmlConvert.ToInt32(rdr.Value)
                Case "maxncol_def"
                    m_maxncol_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "modlivtit"
                    m_modlivtit = Xml.XmlConvert.ToInt32(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()
        ' Skip, called while the reader sits on an attribute, moves past the whole element to the
        ' next node after it.
        rdr.Skip()
    End Sub

End Class
''' <summary>
''' Holds options passed to every IRelScrittore call made by RelRelazione.Esegui: an inclusion flag,
''' a text and a summary flag.
''' </summary>
Public NotInheritable Class RelOpzScrittore
    Implements ICloneable, IXmlConvertibile
    Private m_inspub As Boolean = False
    Public Property InsPubblicita() As Boolean
        Get
            Return m_inspub
        End Get
        Set(ByVal value As Boolean)
            m_inspub = value
        End Set
    End Property
    ''' <summary>
    ''' Starts empty rather than Nothing, so it can be written straight into an XML attribute.
    ''' </summary>
    Private m_tespub As String = String.Empty
    Public Property Pubblicita() As String
        Get
            Return m_tespub
        End Get
        Set(ByVal value As String)
            m_tespub = value
        End Set
    End Property
    Private m_cresom As Boolean = False
    Public Property CreaSommario() As Boolean
        Get
            Return m_cresom
        End Get
        Set(ByVal value As Boolean)
            m_cresom = value
        End Set
    End Property
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As RelOpzScrittore
        ' The only reference field is a string, which is immutable in .NET, so sharing it does not
        ' link later changes between the copy and the original.
        Return MemberwiseClone()
    End Function
    ' Object (override)
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot RelOpzScrittore Then Return False
        Dim a As RelOpzScrittore = obj
        If m_inspub <> a.m_inspub Then Return False
        ' The VB string <> operator treats Nothing and an empty string as equal here.
        If m_tespub <> a.m_tespub Then Return False
        If m_cresom <> a.m_cresom Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As RelOpzScrittore, ByVal b As RelOpzScrittore) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As RelOpzScrittore, ByVal b As RelOpzScrittore) As Boolean
        Return Not a = b
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelOpzScrittore", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("inspub", ns_uri, Xml.XmlConvert.ToString(m_inspub))
        ' The text is written as a raw attribute value, and the XmlWriter handles the escaping.
        wrt.WriteAttributeString("tespub", ns_uri, m_tespub)
        wrt.WriteAttributeString("cresom", ns_uri, Xml.XmlConvert.ToString(m_cresom))
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Follows the same attribute-only protocol as RelOpzRelazione: version check, a pass over the
    ''' attributes with unknown names ignored, then Skip past the element.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelOpzScrittore" Then
            Throw New ErrXmlConvNomeElementoException("RelOpzScrittore", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelOpzScrittore", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelOpzScrittore", rdr.Value)
        End If
        ' Options with no attribute keep their current values. Boolean values that XmlConvert
        ' cannot parse throw.
        Do
            Select Case rdr.LocalName
                Case "inspub"
                    m_inspub = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "tespub"
                    m_tespub = rdr.Value
                Case "cresom"
                    m_cresom = Xml.XmlConvert.ToBoolean(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()
        ' Moves past the whole element from the current attribute, leaving the reader on the node
        ' that follows it.
        rdr.Skip()
    End Sub
End Class
''' <summary>
''' Combines the cover, the element sequence, the three style sets and the two option sets into one
''' document. It exposes the element sequence through IRelInsElementi, forwarding each call to
''' m_ele.
''' </summary>
Public NotInheritable Class RelRelazione
    Implements IRelInsElementi, ICloneable, IXmlConvertibile
    Public Sub New()
        ' Runs before any part is created, so an exception thrown here aborts construction before
        ' the parts exist.
        AsmControl.AsmStatusCheck(MyClass.GetType, Me, True)
        m_cop = New RelCopertina
        m_ele = New RelEInsElementi
        m_sti = New RelInsStili
        m_opr = New RelOpzRelazione
        m_ops = New RelOpzScrittore()
    End Sub
    Private m_cop As RelCopertina
    ''' <summary>
    ''' The cover can be replaced as a whole. The styles and both option sets are read-only
    ''' properties, so callers change them in place.
    ''' </summary>
    Public Property Copertina() As RelCopertina
        Get
            Return m_cop
        End Get
        Set(ByVal value As RelCopertina)
            m_cop = value
        End Set
    End Property
    '   Stili
    Private m_sti As RelInsStili
    Public ReadOnly Property Stili() As RelInsStili
        Get
            Return m_sti
        End Get
    End Property
    Private m_opr As RelOpzRelazione
    Public ReadOnly Property OpzioniRelazione() As RelOpzRelazione
        Get
            Return m_opr
        End Get
    End Property
    Private m_ops As RelOpzScrittore
    Public ReadOnly Property OpzioniScrittore() As RelOpzScrittore
        Get
            Return m_ops
        End Get
    End Property
    '   Sequenza degli elementi
    Private m_ele As RelEInsElementi
    Public ReadOnly Property EleNumero() As Integer
        Get
            Return m_ele.Numero
        End Get
    End Property
    ' Esegui
    Public Sub Esegui(ByVal s As IRelScrittore)
        ' The writer receives the style sets before the body opens, which lets it define styles
        ' ahead of any content that refers to them.
        s.PreparaStili(m_sti, m_ops)
        s.ApriCorpo(m_ops)
        ' An empty cover produces no ScriviCopertina call at all.
        If Not m_cop.Vuota Then
            s.ScriviCopertina(m_cop, m_ops)
        End If
        Dim i As Integer
        ' Elements are written in sequence order. Each one gets both option sets, so
        ' document-level settings such as the column limit reach every element.
        For i = 0 To m_ele.Numero - 1
            ' The bare Throw rethrows with the original stack trace. The exception still ends the
            ' loop, so ChiudiCorpo is not reached when an element fails.
            Try
                m_ele(i).Esegui(s, m_opr, m_ops)
            Catch ex As Exception
                Throw
            End Try
        Next
        s.ChiudiCorpo(m_ops)
    End Sub
    ' Inserisci relazione al termine
    Public Sub Incorpora(ByVal rel As RelRelazione, ByVal mlt As Integer, ByVal copia As Boolean)
        ' When copying, the cloned sequence is adjusted and appended as a single entry, leaving
        ' rel unchanged. For example, with mlt = 2, a cloned sequence whose ModLivTitoli was 1
        ' ends at 3 and is marked Modifica.
        If copia Then
            Dim ele As RelEInsElementi = rel.m_ele.Clone()
            ele.OpzLivTitoli = RelEInsElementi.OpzioneLivTitoli.Modifica
            ele.ModLivTitoli += mlt
            Me.m_ele.Aggiungi(ele)
        Else
            ' Without copying, rel's own sequence is adjusted and moved. rel then gets a new,
            ' empty sequence so that the two documents never share it.
            rel.m_ele.ModLivTitoli += mlt
            rel.m_ele.OpzLivTitoli = RelEInsElementi.OpzioneLivTitoli.Modifica
            Me.m_ele.Aggiungi(rel.m_ele)
            rel.m_ele = New RelEInsElementi
        End If
        Dim i As Integer
        ' Styles are merged by name through the Inserisci methods, whose False result is ignored
        ' here. On a name clash this document's existing style wins, and the incoming one is
        ' dropped.
        For i = 0 To rel.m_sti.StiParNumero - 1
            If copia Then
                ' Copying clones each style, so later edits to either document's styles do not
                ' show up in the other.
                Me.m_sti.StiParInserisci(rel.m_sti.StiPar(i).Clone)
            Else
                Me.m_sti.StiParInserisci(rel.m_sti.StiPar(i))
            End If
        Next
        For i = 0 To rel.m_sti.StiTabNumero - 1
            If copia Then
                Me.m_sti.StiTabInserisci(rel.m_sti.StiTab(i).Clone)
            Else
                Me.m_sti.StiTabInserisci(rel.m_sti.StiTab(i))
            End If
        Next
        For i = 0 To rel.m_sti.StiImgNumero - 1
            If copia Then
                Me.m_sti.StiImgInserisci(rel.m_sti.StiImg(i).Clone)
            Else
                Me.m_sti.StiImgInserisci(rel.m_sti.StiImg(i))
            End If
        Next
        ' After a move, rel's styles are replaced with a new, empty set. Without this, the moved
        ' style objects would stay reachable from both documents.
        If Not copia Then
            rel.m_sti = New RelInsStili
        End If
    End Sub
    ' Aggiungi oggetto al termine
    Public Sub Aggiungi( _
                ByVal e As IRelElemento _
                ) Implements IRelInsElementi.Aggiungi
        m_ele.Aggiungi(e)
    End Sub
    Public Function Rimuovi() As IRelElemento _
    Implements IRelInsElementi.Rimuovi
        ' The last element is read before removal so it can be returned to the caller.
        Dim r As IRelElemento = m_ele(m_ele.Numero - 1)
        m_ele.Rimuovi()
        Return r
    End Function
    Public Function Leggi(ByVal i As Integer) As IRelElemento _
    Implements IRelInsElementi.Leggi
        ' Positions follow the order of Aggiungi and Incorpora calls, not any sorting.
        Return m_ele(i)
    End Function
    Public Sub Elimina(ByVal i As Integer) _
    Implements IRelInsElementi.Elimina
        m_ele.Elimina(i)
    End Sub
    Public Sub ParApplicaStile(ByVal ns As String)
        ' The three ApplicaStile methods pass the style name straight on to the element sequence
        ' and do not check it against the style sets.
        m_ele.ParApplicaStile(ns)
    End Sub
    Public Sub TabApplicaStile(ByVal ns As String)
        m_ele.TabApplicaStile(ns)
    End Sub
    Public Sub ImgApplicaStile(ByVal ns As String)
        m_ele.ImgApplicaStile(ns)
    End Sub
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As RelRelazione
        ' Each of the five parts is replaced by its own Clone result, so the copy does not
        ' reference the original's part objects.
        Dim r As RelRelazione = MemberwiseClone()
        r.m_cop = m_cop.Clone
        r.m_ele = m_ele.Clone
        r.m_sti = m_sti.Clone
        r.m_opr = m_opr.Clone
        r.m_ops = m_ops.Clone
        Return r
    End Function
    ' Object (override)
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot RelRelazione Then Return False
        Dim a As RelRelazione = obj
        ' Object.Equals handles null parts on either side and otherwise calls each part's Equals.
        If Not Object.Equals(m_cop, a.m_cop) Then Return False
        If Not Object.Equals(m_ele, a.m_ele) Then Return False
        If Not Object.Equals(m_sti, a.m_sti) Then Return False
        If Not Object.Equals(m_opr, a.m_opr) Then Return False
        If Not Object.Equals(m_ops, a.m_ops) Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As RelRelazione, ByVal b As RelRelazione) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As RelRelazione, ByVal b As RelRelazione) As Boolean
        Return Not a = b
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Children are written as cover, elements, styles, relation options, then writer options,
        ' and ConvertiDaXml depends on this exact order.
        wrt.WriteStartElement("RelRelazione", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        m_cop.ConvertiInXml(wrt, ns_uri)
        m_ele.ConvertiInXml(wrt, ns_uri)
        m_sti.ConvertiInXml(wrt, ns_uri)
        m_opr.ConvertiInXml(wrt, ns_uri)
        m_ops.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads the five children by position, not by name. Before each one, non-element nodes are
    ''' skipped so that each part's ConvertiDaXml starts on its own start element.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelRelazione" Then
            Throw New ErrXmlConvNomeElementoException("RelRelazione", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelRelazione", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelRelazione", rdr.Value)
        End If
        ' Same depth-based end detection as RelInsStili: a node at or above this depth means the
        ' content is over.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' If the content ends early, the remaining parts keep their current values and the method
        ' returns without reaching the final exit call.
        If rdr.Depth <= depth Then Exit Sub
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        ' The parts read their children in place, so each part object keeps its identity and only
        ' its content is replaced from the XML.
        m_cop.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_ele.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_sti.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_opr.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_ops.ConvertiDaXml(rdr, ns_uri)
        ' The depth recorded at the start is passed on once all five parts have been read.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub
End Class
