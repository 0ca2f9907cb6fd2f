' Converts objects to and from XML files with XmlTextWriter and XmlTextReader, and edits existing
' files by copying them node by node. Scalars become one element with a val attribute, arrays one
' element with an n count and v0, v1... attributes, and collections an element with n and one
' child per item, each written by the item's own ConvertiInXml. The scalar and array readers check
' the element name and attribute order, then leave the reader past the element, so consecutive
' reads follow the order in which the values were written. The file-level save and load wrap the
' object in a root element carrying a versione attribute. The Elimina, Sostituisci and Aggiungi
' helpers stream a file into a temporary file, change elements matching a name, prefix and depth,
' and copy the result back; collections of mixed types are read through a tipo attribute and a
' factory type named by XMLFactoryClassAttribute.
Imports System.Xml
Imports System.Text

''' <summary>
''' logica di conversione: 
''' le stringhe sono trattate come attributi
''' i valori numerici "semplici" (interi e reali) in elementi con attributo 
''' singolo tipo=valore
''' gli array sono rappresentati come un elemento con attributo n=<dimensione array>
''' e gli elementi dell'array sono rappresentati come attributi v0, v1, v2 ...
''' le collezioni generiche sono rappresentate da un elemento con un attributo n=<numero elementi>
''' e gli elementi della collezione sono su sottoliveli gerarchici
''' Le collezioni di tipi complessi implementano IXmlConvertibile per trattare in modo uniforme
''' il problema della serializzazione (eventualmente gerarchica)
''' </summary>
Public Module XmlConv

    ''' <summary>
    ''' genera definizione per un elemento senza contenuti
    ''' </summary>
    Public Function XmlDtdElementoVuoto(ByVal nomele As String, ByVal ns_prefix As String) As String
        ' Builds a DTD declaration for a prefixed element with no content; for example nomele
        ' "punto" and ns_prefix "p" give <!ELEMENT p:punto EMPTY>.
        Return "<!ELEMENT " & ns_prefix & ":" & nomele & " EMPTY>"
    End Function
    ''' <summary>
    ''' genera definizione per un elemento con contenuti di elenco
    ''' </summary>
    Public Function XmlDtdElementoElenco(ByVal nomele As String, ByVal elenco As String, ByVal ns_prefix As String) As String
        ' elenco is inserted verbatim between the parentheses, so it must already be a valid DTD
        ' content model such as "p:a, p:b*"; only the declared element name gets the prefix added,
        ' not the names inside elenco.
        Return "<!ELEMENT " & ns_prefix & ":" & nomele & " (" & elenco & ")>"
    End Function
    ''' <summary>
    ''' genera il testo per un attributo requisito di tipo stringa
    ''' </summary>
    Public Function XmlDtdAttrTestoNecessario(ByVal nomele As String, ByVal nomatt As String, ByVal ns_prefix As String) As String
        ' Both the element and the attribute are qualified with the same prefix; nomele "punto",
        ' nomatt "x" and prefix "p" give <!ATTLIST p:punto p:x CDATA #REQUIRED>.
        Return "<!ATTLIST " & ns_prefix & ":" & nomele & " " & ns_prefix & ":" & nomatt & " CDATA #REQUIRED>"
    End Function
    ''' <summary>
    ''' Shared by the save entry points and the rewrite helpers, so each writer opened here starts
    ''' with UTF-8, two-space indentation and double-quoted attributes; the rewrite helpers change
    ''' QuoteChar afterwards to mirror their input file.
    ''' </summary>
    Private Function XmlFileSalvaApriBase(ByVal nf As String) As XmlTextWriter
        ' apre lo scrittore base, UTF8, Indented 2
        Dim wrt As XmlTextWriter
        wrt = New XmlTextWriter(nf, Encoding.UTF8)
        wrt.Formatting = Formatting.Indented
        wrt.Indentation = 2
        wrt.QuoteChar = Chr(34)
        ' With Namespaces on, the writer checks prefixes and emits the xmlns declarations needed
        ' by the prefix and namespace arguments passed to it.
        wrt.Namespaces = True
        Return wrt
    End Function
    ''' <summary>
    ''' Standalone form for files without an external DTD; the caller writes the root element and
    ''' must end with XmlFileSalvaChiudi.
    ''' </summary>
    Public Function XmlFileSalvaApri(ByVal nf As String) As XmlTextWriter
        ' funzione per aprire lo scrittore XML con o senza DTD
        ' questa è l'apertura senza DTD
        Dim wrt As XmlTextWriter
        wrt = XmlFileSalvaApriBase(nf)
        ' attiva standalone 
        wrt.WriteStartDocument(True)
        Return wrt
    End Function
    Public Function XmlFileSalvaApri(ByVal nf As String, ByVal dt As String, ByVal nfds As String) As XmlTextWriter
        ' apre il file XML con definizione DTD
        Dim wrt As XmlTextWriter
        wrt = XmlFileSalvaApriBase(nf)
        ' non usa standalone perchè completo di riferimenti DTD
        wrt.WriteStartDocument(False)
        ' dt becomes the DOCTYPE root name and nfds its SYSTEM identifier, with no public
        ' identifier and no internal subset.
        wrt.WriteDocType(dt, Nothing, nfds, Nothing)
        Return wrt
    End Function
    ''' <summary>
    ''' WriteEndDocument closes every element still open, then Close flushes and releases the file;
    ''' both must run once for each writer returned by XmlFileSalvaApri.
    ''' </summary>
    Public Sub XmlFileSalvaChiudi(ByVal wrt As XmlTextWriter)
        wrt.WriteEndDocument()
        wrt.Close()
    End Sub
    ''' <summary>
    ''' Shared reader setup: with XmlResolver cleared no external DTD or entity referenced by the
    ''' file is fetched, Normalization normalizes line breaks and attribute values, and only
    ''' significant whitespace is reported, so the indentation written by the save functions does
    ''' not show up as nodes.
    ''' </summary>
    Public Function XmlFileApriBase(ByVal nf As String) As XmlTextReader
        Dim rdr As XmlTextReader
        rdr = New XmlTextReader(nf)
        rdr.XmlResolver = Nothing
        rdr.Normalization = True
        rdr.WhitespaceHandling = WhitespaceHandling.Significant
        Return rdr
    End Function
    ''' <summary>
    ''' Scans forward in document order and stops on the first element whose local name and prefix
    ''' both match; the prefix text is compared, not the namespace URI, so the file must use the
    ''' prefix it was saved with. When nothing matches, the reader is left at EOF and still open,
    ''' and the caller must close it.
    ''' </summary>
    Public Function XmlFileApriCerca(ByVal nf As String, ByVal nomele As String,
                               ByVal ns_prefix As String) As XmlTextReader
        ' apre la reader e si posiziona sull'elemento di nome nomele
        Dim rdr As XmlTextReader = XmlFileApriBase(nf)
        ' A parse error closes the file before rethrowing, because the caller never receives the
        ' reader in that case.
        Try
        Do While rdr.Read()
            If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = nomele AndAlso rdr.Prefix = ns_prefix Then
                Return rdr
            End If
        Loop
        Catch ex As Exception
            rdr.Close()
            Throw
        End Try
        ' non segnala errore, il test avviene nel chiamante
        Return rdr
    End Function
    ''' <summary>
    ''' Saves with a default root name, namespace and prefix; XmlFileApriOggetto with the same
    ''' defaults is the matching loader.
    ''' </summary>
    Public Sub XmlFileSalvaOggetto(ByVal fn As String, ByVal ele As IXmlConvertibile)
        XmlFileSalvaOggetto(fn, ele, "OggettoIXmlConvertibile", "http://www.fornitore.example/xmlns", "belneren")
    End Sub
    ''' <summary>
    ''' Writes a standalone document whose root element carries the prefix, the namespace and a
    ''' namespaced versione attribute of 1.0, then lets the object write its own content inside the
    ''' root; the loader checks exactly this attribute and value.
    ''' </summary>
    Public Sub XmlFileSalvaOggetto(ByVal fn As String, ByVal ele As IXmlConvertibile, ByVal nelebase As String,
                                   ByVal ns_uri As String, ByVal ns_pre As String)
        Dim wrt As XmlTextWriter
        wrt = XmlFileSalvaApri(fn)
        Try
        wrt.WriteStartElement(ns_pre, nelebase, ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ele.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
        Catch ex As Exception
            ' Only the file is released: Close would end the open elements and leave a
            ' well-formed file holding part of the object, which would then load without error.
            wrt.BaseStream.Close()
            Throw
        End Try
        XmlFileSalvaChiudi(wrt)
    End Sub
    ''' <summary>
    ''' Loads with the same default root name, namespace and prefix used by the short form of
    ''' XmlFileSalvaOggetto.
    ''' </summary>
    Public Sub XmlFileApriOggetto(ByVal fn As String, ByVal ele As IXmlConvertibile)
        XmlFileApriOggetto(fn, ele, "OggettoIXmlConvertibile", "http://www.fornitore.example/xmlns", "belneren")
    End Sub

    ''' <summary>
    ''' Finds the root by name and prefix, requires its versione attribute in ns_uri to equal 1.0,
    ''' then moves to the first child element and hands the reader to the object; an empty root, or
    ''' one holding only text, is reported as an unrecognized format.
    ''' </summary>
    Public Sub XmlFileApriOggetto(ByVal fn As String, ByVal ele As IXmlConvertibile, ByVal nelebase As String,
                                   ByVal ns_uri As String, ByVal ns_pre As String)
        Dim rdr As XmlTextReader
        Dim livello As Integer
        rdr = XmlFileApriCerca(fn, nelebase, ns_pre)
        ' EOF here means XmlFileApriCerca found no matching root element.
        If rdr.EOF Then
            rdr.Close()
            Throw New ApplicationException("Formato del file non riconosciuto.")
        End If
        If Not rdr.MoveToAttribute("versione", ns_uri) Then
            rdr.Close()
            Throw New ApplicationException("Versione del file non riconosciuta.")
        End If
        If rdr.Value <> "1.0" Then
            rdr.Close()
            Throw New ApplicationException("Versione del file non compatibile.")
        End If
        ' Returns from the attribute to the element, so that Depth and the following Read refer to
        ' the root element itself.
        rdr.MoveToElement()
        livello = rdr.Depth
        Try
        rdr.Read()
        ' After the first Read, a depth not greater than the root's means the root ended without
        ' any child.
        If rdr.Depth <= livello Then
            rdr.Close()
            Throw New ApplicationException("Formato del file non riconosciuto.")
        End If
        ' Skips text, comments or other non-element nodes between the root start tag and the
        ' object's element; reaching the root's end first is also an unrecognized format.
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= livello Then
                rdr.Close()
                Throw New ApplicationException("Formato del file non riconosciuto.")
            End If
        Loop
        ' The object reads starting on its first element; whatever follows that element inside the
        ' root is not examined here.
        ele.ConvertiDaXml(rdr, ns_uri)
        Catch ex As Exception
            rdr.Close()
            Throw
        End Try
        rdr.Close()
    End Sub
    ''' <summary>
    ''' Searches the whole subtree of the current element, at any depth below it, not only direct
    ''' children; on success the reader sits on the matching element. On failure it stops on the
    ''' first node at or above the starting depth, or at EOF, so the starting element has been
    ''' consumed either way.
    ''' </summary>
    Public Function XmlCercaElementoFiglio(ByVal rdr As XmlTextReader, ByVal nomele As String,
                                           ByVal ns_prefix As String) As Boolean
        Dim radice As Integer
        ' funzione per cercare un elemento di nome e prefisso namespace 
        ' specificato. Deve partire da una posizione "element" con i suoi 
        ' figli
        ' controllo sulla posizione corrente 
        If rdr.NodeType <> XmlNodeType.Element Then Return False
        radice = rdr.Depth
        ' la lettura termina quando abbiamo trovato e dopo che si è mosso più giù dell'elemento radice
        ' con EOF (Depth=0) ci si ferma comunque
        Do While rdr.Read() And rdr.Depth > radice
            ' test rapido per non mangiarsi i controlli sulle stringhe
            If rdr.NodeType = XmlNodeType.Element Then
                ' Prefix is compared as text, so the same namespace bound to a different prefix
                ' does not match.
                If rdr.LocalName = nomele And rdr.Prefix = ns_prefix Then Return True
            End If
        Loop
        ' se siamo qui non abbiamo trovato
        Return False
    End Function
    ''' <summary>
    ''' Same subtree scan as the overload above, but a candidate must also carry the attribute named
    ''' prefix:nomatt with value valatt. On success the reader is left on that attribute, not on the
    ''' element, so a caller needing the element must call MoveToElement; on a different value the
    ''' reader moves back to the element and the scan continues.
    ''' </summary>
    Public Function XmlCercaElementoFiglio(ByVal rdr As XmlReader, ByVal nomele As String,
                                           ByVal ns_prefix As String, ByVal nomatt As String,
                                           ByVal valatt As String) As Boolean
        Dim radice As Integer
        ' funzione per cercare un elemento con ns_prefix:nomatt=valatt  senza limitarsi ai figli diretti
        '  di nome e prefisso namespace specificato. Deve partire da un "element" con i suoi 
        ' figli
        ' controllo sulla posizione corrente 
        If rdr.NodeType <> XmlNodeType.Element Then Return False
        radice = rdr.Depth
        ' la lettura termina quando abbiamo trovato e dopo che si è mosso più giù dell'elemento radice
        ' con EOF (Depth=0) ci si ferma comunque
        ' non si può usare rdr.Skip che mangia tutti i figli
        Do While rdr.Read() And rdr.Depth > radice
            ' test rapido per non mangiarsi i controlli sulle stringhe
            If rdr.NodeType = XmlNodeType.Element Then
                ' AndAlso makes MoveToAttribute run only after the name and prefix tests pass, so
                ' the reader leaves the element only for real candidates.
                If rdr.LocalName = nomele And rdr.Prefix = ns_prefix _
                        AndAlso rdr.MoveToAttribute(ns_prefix & ":" & nomatt) Then
                    If rdr.Value = valatt Then Return True
                    rdr.MoveToElement()
                End If
            End If
        Loop
        ' se siamo qui non abbiamo trovato
        Return False
    End Function
    ''' <summary>
    ''' liv is the depth of the element being left: the loop reads to that element's end tag at the
    ''' same depth, then one node further. Example: on a child at depth 2 of a collection at depth
    ''' 1, XmlEsciDaElemento(rdr, 1) reaches the collection's EndElement and then moves to the node
    ''' after it. It returns False when the reader is already above liv or the input ends first.
    ''' </summary>
    Public Function XmlEsciDaElemento(ByVal rdr As XmlReader, ByVal liv As Integer) As Boolean
        ' esce dal livello corrente e si posiziona sull'elemento successivo
        ' al termine l'elemento di inizio è a liv-1
        If rdr.Depth < liv Then Return False
        Do Until rdr.NodeType = XmlNodeType.EndElement AndAlso rdr.Depth = liv
            If Not rdr.Read() Then Return False
        Loop
        ' legge il successivo
        Return rdr.Read()
    End Function
    ''' <summary>
    ''' A string becomes an element String in ns_uri with a single attribute val; XmlEleStringLeggi
    ''' expects val as the first attribute.
    ''' </summary>
    Public Sub XmlEleStringSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal s As String)
        wrt.WriteStartElement("String", ns_uri)
        wrt.WriteAttributeString("val", ns_uri, s)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Requires the reader on a String element whose first attribute is val; only local names are
    ''' compared, not namespaces. The value is taken from the attribute and Skip leaves the reader
    ''' on the node after the element, ready for the next value.
    ''' </summary>
    Public Function XmlEleStringLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As String
        Dim s As String
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "String" Then
            Throw New ErrXmlConvNomeElementoException("String", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "val" Then
            Throw New ErrXmlConvAttributoMancanteException("String", "val")
        End If
        s = rdr.Value
        rdr.Skip()
        Return s
    End Function
    ''' <summary>
    ''' "p" gives "p:String"; Nothing or an empty prefix gives the bare local name, as in the other
    ''' Nome functions.
    ''' </summary>
    Public Function XmlEleStringNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "String"
        Return ns_prefix & ":String"
    End Function

    ''' <summary>
    ''' The count goes first as n and each item follows as v0, v1... in index order; for {"a", "b"}
    ''' the element gets n="2" v0="a" v1="b". The reader depends on this exact order.
    ''' </summary>
    Public Sub XmlArrayStringSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal s() As String)
        Dim i As Integer
        wrt.WriteStartElement("ArrayOfString", ns_uri)
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(s.Length))
        For i = 0 To s.Length - 1
            wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, s(i))
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads n, then requires the following attributes to be exactly v0 to v(n-1) in order; a
    ''' missing or reordered attribute throws with the name that was expected.
    ''' </summary>
    Public Function XmlArrayStringLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As String()
        Dim s() As String
        Dim i, n As Integer
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ArrayOfString" Then
            Throw New ErrXmlConvNomeElementoException("ArrayOfString", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ArrayOfString", "n")
        End If
        n = XmlConvert.ToInt32(rdr.Value)
        ' The array is sized by the smaller of n and the number of attributes after n, so a large
        ' n cannot allocate more than the element holds. Example: n=5 with only n, v0 and v1
        ' present gives AttributeCount 3 and an array of 2; v0 and v1 fill it, and the search for
        ' v2 throws before any index goes out of range.
        ReDim s(Math.Min(n, rdr.AttributeCount - 1) - 1)
        For i = 0 To n - 1
            If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i) Then
                Throw New ErrXmlConvAttributoMancanteException("ArrayOfString", String.Format("v{0}", i))
            End If
            s(i) = rdr.Value
        Next
        ' rende attivo l'elemento e avanza al successivo
        rdr.Skip()
        Return s
    End Function
    Public Function XmlArrayStringNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ArrayOfString"
        Return ns_prefix & ":ArrayOfString"
    End Function
    ''' <summary>
    ''' XmlConvert writes culture-independent text, so the value reads back the same under any
    ''' regional settings.
    ''' </summary>
    Public Sub XmlEleIntegerSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal i As Integer)
        wrt.WriteStartElement("Integer", ns_uri)
        wrt.WriteAttributeString("val", ns_uri, XmlConvert.ToString(i))
        wrt.WriteEndElement()
    End Sub
    Public Function XmlEleIntegerLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Integer
        Dim i As Integer
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "Integer" Then
            Throw New ErrXmlConvNomeElementoException("Integer", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "val" Then
            Throw New ErrXmlConvAttributoMancanteException("Integer", "val")
        End If
        ' XmlConvert.ToInt32 throws on text that is not an integer or that is outside the Int32
        ' range.
        i = XmlConvert.ToInt32(rdr.Value)
        rdr.Skip()
        Return i
    End Function
    Public Function XmlEleIntegerNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "Integer"
        Return ns_prefix & ":Integer"
    End Function

    ''' <summary>
    ''' Same layout as the string array, with each value formatted by XmlConvert; {4, 7} gives n="2"
    ''' v0="4" v1="7".
    ''' </summary>
    Public Sub XmlArrayIntegerSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal v() As Integer)
        Dim i As Integer
        wrt.WriteStartElement("ArrayOfInteger", ns_uri)
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(v.Length))
        For i = 0 To v.Length - 1
            wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(v(i)))
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Same attribute walk and sizing as XmlArrayStringLeggi; each v attribute is also parsed, so a
    ''' non-numeric value throws from XmlConvert.
    ''' </summary>
    Public Function XmlArrayIntegerLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Integer()
        Dim v() As Integer
        Dim i, n As Integer
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ArrayOfInteger" Then
            Throw New ErrXmlConvNomeElementoException("ArrayOfInteger", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ArrayOfInteger", "n")
        End If
        n = XmlConvert.ToInt32(rdr.Value)
        ReDim v(Math.Min(n, rdr.AttributeCount - 1) - 1)
        For i = 0 To n - 1
            If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i) Then
                Throw New ErrXmlConvAttributoMancanteException("ArrayOfInteger", String.Format("v{0}", i))
            End If
            v(i) = XmlConvert.ToInt32(rdr.Value)
        Next
        ' rende attivo l'elemento e avanza al successivo
        rdr.Skip()
        Return v
    End Function
    Public Function XmlArrayIntegerNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ArrayOfInteger"
        Return ns_prefix & ":ArrayOfInteger"
    End Function
    Public Sub XmlEleDoubleSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal d As Double)
        wrt.WriteStartElement("Double", ns_uri)
        wrt.WriteAttributeString("val", ns_uri, XmlConvert.ToString(d))
        wrt.WriteEndElement()
    End Sub
    Public Function XmlEleDoubleLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Double
        Dim d As Double
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "Double" Then
            Throw New ErrXmlConvNomeElementoException("Double", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "val" Then
            Throw New ErrXmlConvAttributoMancanteException("Double", "val")
        End If
        d = XmlConvert.ToDouble(rdr.Value)
        rdr.Skip()
        Return d
    End Function
    Public Function XmlEleDoubleNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "Double"
        Return ns_prefix & ":Double"
    End Function

    ''' <summary>
    ''' Layout as in XmlArrayIntegerSalva, with each value formatted by XmlConvert.ToString(Double).
    ''' </summary>
    Public Sub XmlArrayDoubleSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal v() As Double)
        Dim i As Integer
        wrt.WriteStartElement("ArrayOfDouble", ns_uri)
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(v.Length))
        For i = 0 To v.Length - 1
            wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(v(i)))
        Next
        wrt.WriteEndElement()
    End Sub

    Public Function XmlArrayDoubleLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Double()
        Dim v() As Double
        Dim i, n As Integer
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ArrayOfDouble" Then
            Throw New ErrXmlConvNomeElementoException("ArrayOfDouble", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ArrayOfDouble", "n")
        End If
        n = XmlConvert.ToInt32(rdr.Value)
        ReDim v(Math.Min(n, rdr.AttributeCount - 1) - 1)
        For i = 0 To n - 1
            If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i) Then
                Throw New ErrXmlConvAttributoMancanteException("ArrayOfDouble", String.Format("v{0}", i))
            End If
            v(i) = XmlConvert.ToDouble(rdr.Value)
        Next
        ' rende attivo l'elemento e avanza al successivo
        rdr.Skip()
        Return v
    End Function
    Public Function XmlArrayDoubleNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ArrayOfDouble"
        Return ns_prefix & ":ArrayOfDouble"
    End Function
    ''' <summary>
    ''' XmlConvert writes true or false in lower case.
    ''' </summary>
    Public Sub XmlEleBooleanSalva(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal b As Boolean)
        wrt.WriteStartElement("Boolean", ns_uri)
        wrt.WriteAttributeString("val", ns_uri, XmlConvert.ToString(b))
        wrt.WriteEndElement()
    End Sub
    Public Function XmlEleBooleanLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Boolean
        Dim b As Boolean
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "Boolean" Then
            Throw New ErrXmlConvNomeElementoException("Boolean", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "val" Then
            Throw New ErrXmlConvAttributoMancanteException("Boolean", "val")
        End If
        ' ToBoolean accepts true, false, 1 and 0, with surrounding whitespace allowed, and throws
        ' on anything else, such as True.
        b = XmlConvert.ToBoolean(rdr.Value)
        rdr.Skip()
        Return b
    End Function
    Public Function XmlEleBooleanNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "Boolean"
        Return ns_prefix & ":Boolean"
    End Function
    ''' <summary>
    ''' Reads the rest of the input node by node and counts matches through XmlEleTest, which stops
    ''' accepting once nmax matches are counted; -1 means no limit, while 0 or a value below -1
    ''' returns 0 without reading. The loop keeps reading after the limit, so the reader always ends
    ''' at EOF.
    ''' </summary>
    Public Function XmlEleConta(ByVal rdr As XmlReader, ByVal sos_nome As String,
                             ByVal sos_ns_pre As String, ByVal sos_lvl As Integer, ByVal nmax As Integer) As Integer
        ' conta le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 Then Return 0
        Dim n As Integer = 0
        Do While rdr.Read()
            If XmlEleTest(rdr, sos_nome, sos_ns_pre, sos_lvl, nmax, n) Then
                n += 1
            End If
        Loop
        Return n
    End Function

    ''' <summary>
    ''' A missing file counts as 0 matches instead of raising, and the reader is closed on both the
    ''' normal and the error path.
    ''' </summary>
    Public Function XmlEleConta(ByVal nf As String, ByVal sos_nome As String,
                             ByVal sos_ns_pre As String, ByVal sos_lvl As Integer, ByVal nmax As Integer) As Integer
        ' conta le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 OrElse Not IO.File.Exists(nf) Then Return 0
        Dim rdr As XmlTextReader
        Dim n As Integer
        rdr = XmlFileApriBase(nf)
        n = 0
        Try
            n = XmlEleConta(rdr, sos_nome, sos_ns_pre, sos_lvl, nmax)
        Catch ex As Exception
            rdr.Close()
            Throw
        End Try
        rdr.Close()
        Return n
    End Function

    ''' <summary>
    ''' Streams the input to wrt, copying every node except matching elements, which Skip drops
    ''' together with their subtree. Elements are rebuilt from start tag and attributes rather than
    ''' copied whole, so their children are visited one by one and nested matches can be found; an
    ''' empty element is closed at once because no EndElement follows it. With nmax 2 and three
    ''' matches, two are removed and the third is copied, since n is no longer below 2.
    ''' </summary>
    Public Function XmlEleElimina(ByVal rdr As XmlReader, ByVal sos_nome As String,
                             ByVal sos_ns_pre As String, ByVal sos_lvl As Integer,
                             ByVal wrt As XmlWriter, ByVal nmax As Integer) As Integer
        ' elimina le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 Then Return 0
        Dim n As Integer = 0
        ' The first Read moves onto the first node; after that the loop advances only inside the
        ' branches, because WriteNode and Skip already move the reader.
        rdr.Read()
        Do While Not rdr.EOF
            If Not XmlEleTest(rdr, sos_nome, sos_ns_pre, sos_lvl, nmax, n) Then
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        wrt.WriteStartElement(rdr.Prefix, rdr.LocalName, rdr.NamespaceURI)
                        wrt.WriteAttributes(rdr, False)
                        If rdr.IsEmptyElement Then
                            wrt.WriteEndElement()
                        End If
                        rdr.Read()
                    Case XmlNodeType.EndElement
                        wrt.WriteEndElement()
                        rdr.Read()
                    Case Else
                        ' WriteNode copies text, comments, the XML declaration, a doctype and
                        ' similar nodes, and advances the reader past them.
                        wrt.WriteNode(rdr, False)
                End Select
            Else
                n += 1
                rdr.Skip()
            End If
        Loop
        Return n
    End Function
    ''' <summary>
    ''' elimina elementi dall'XML
    ''' </summary>
    ''' <param name="nf">file di riferimento</param>
    ''' <param name="sos_nome">nome elemento</param>
    ''' <param name="sos_ns_pre">prefisso namespace</param>
    ''' <param name="sos_lvl">livello nel file di input</param>
    ''' <param name="nmax">numero massimo eliminazioni, -1 infinito</param>
    ''' <returns>numero elementi eliminati</returns>
    Public Function XmlEleElimina(ByVal nf As String, ByVal sos_nome As String,
                             ByVal sos_ns_pre As String, ByVal sos_lvl As Integer, ByVal nmax As Integer) As Integer
        ' elimina le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 OrElse Not IO.File.Exists(nf) Then Return 0
        Dim rdr As XmlTextReader
        Dim wrt As XmlTextWriter = Nothing
        Dim ft As String
        Dim n As Integer
        rdr = XmlFileApriBase(nf)
        ft = String.Empty
        Try
            ' GetTempFileName already creates an empty file, so the cleanup below deletes it even
            ' when opening the writer fails.
            ft = IO.Path.GetTempFileName()
            wrt = XmlFileSalvaApriBase(ft)
            ' The input's quote character keeps attribute quoting as in the original file;
            ' indentation still comes from the writer settings, since the reader drops
            ' insignificant whitespace.
            wrt.QuoteChar = rdr.QuoteChar
        Catch ex As Exception
            rdr.Close()
            If wrt IsNot Nothing Then
                wrt.Close()
            End If
            If ft <> String.Empty Then
                IO.File.Delete(ft)
            End If
            Throw
        End Try
        n = 0
        Try
            n = XmlEleElimina(rdr, sos_nome, sos_ns_pre, sos_lvl, wrt, nmax)
        Catch ex As Exception
            wrt.Close()
            rdr.Close()
            IO.File.Delete(ft)
            Throw
        End Try
        ' The reader must be closed to release nf before it is overwritten, and the writer to
        ' flush the temporary file before it is copied.
        rdr.Close()
        wrt.Close()
        ' in caso di prima creazione potrebbe non esistere
        Try
            ' Overwrite is needed because nf exists; the Finally removes the temporary file
            ' whether or not the copy succeeds.
            IO.File.Copy(ft, nf, True)
        Finally
            IO.File.Delete(ft)
        End Try
        Return n
    End Function
    ''' <summary>
    ''' Same streaming copy as XmlEleElimina, but each matching element is replaced by the output of
    ''' ele.ConvertiInXml, with the same instance written for every match; the count of replacements
    ''' is limited by nmax as in the other editing functions.
    ''' </summary>
    Public Function XmlEleSostituisci(Of T As IXmlConvertibile) _
     (ByVal rdr As XmlReader, ByVal sos_nome As String,
      ByVal sos_ns_pre As String, ByVal sos_lvl As Integer,
      ByVal wrt As XmlWriter, ByVal ele As T, ByVal ele_ns_uri As String, ByVal nmax As Integer) As Integer
        ' sostituisce le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 Then Return 0
        Dim n As Integer = 0
        rdr.Read()
        Do While Not rdr.EOF
            If Not XmlEleTest(rdr, sos_nome, sos_ns_pre, sos_lvl, nmax, n) Then
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        wrt.WriteStartElement(rdr.Prefix, rdr.LocalName, rdr.NamespaceURI)
                        wrt.WriteAttributes(rdr, False)
                        If rdr.IsEmptyElement Then
                            wrt.WriteEndElement()
                        End If
                        rdr.Read()
                    Case XmlNodeType.EndElement
                        wrt.WriteEndElement()
                        rdr.Read()
                    Case Else
                        wrt.WriteNode(rdr, False)
                End Select
            Else
                n += 1
                ' The replacement is written before Skip, so it takes the matched element's place
                ' in document order; the matched element's attributes and children are not carried
                ' over.
                ele.ConvertiInXml(wrt, ele_ns_uri)
                rdr.Skip()
            End If
        Loop
        Return n
    End Function
    ''' <summary>
    ''' File form of the replacement, with the temporary file, error cleanup and copy back over nf
    ''' arranged as in XmlEleElimina.
    ''' </summary>
    Public Function XmlEleSostituisci(Of T As IXmlConvertibile) _
    (ByVal nf As String, ByVal sos_nome As String,
     ByVal sos_ns_pre As String, ByVal sos_lvl As Integer,
    ByVal ele As T, ByVal ele_ns_uri As String, ByVal nmax As Integer) As Integer
        ' sostituisce le occorrenze di elementi sos_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 OrElse Not IO.File.Exists(nf) Then Return 0
        Dim rdr As XmlTextReader
        Dim wrt As XmlTextWriter = Nothing
        Dim ft As String
        Dim n As Integer
        rdr = XmlFileApriBase(nf)
        ft = String.Empty
        Try
            ft = IO.Path.GetTempFileName()
            wrt = XmlFileSalvaApriBase(ft)
            wrt.QuoteChar = rdr.QuoteChar
        Catch ex As Exception
            rdr.Close()
            If wrt IsNot Nothing Then
                wrt.Close()
            End If
            If ft <> String.Empty Then
                IO.File.Delete(ft)
            End If
            Throw
        End Try
        n = 0
        Try
            n = XmlEleSostituisci(Of T)(rdr, sos_nome, sos_ns_pre, sos_lvl, wrt, ele, ele_ns_uri, nmax)
        Catch ex As Exception
            wrt.Close()
            rdr.Close()
            IO.File.Delete(ft)
            Throw
        End Try
        wrt.Close()
        rdr.Close()
        ' in caso di prima creazione potrebbe non esistere
        Try
            IO.File.Copy(ft, nf, True)
        Finally
            IO.File.Delete(ft)
        End Try
        Return n
    End Function
    ''' <summary>
    ''' Aggiunge elementi alle occorrenze di elementi agg_nome con prefisso e livello specificato
    ''' </summary>
    ''' <param name="rdr">lettore di input</param>
    ''' <param name="agg_nome">nome degli elementi contenitori</param>
    ''' <param name="agg_ns_pre">prefisso degli elementi contenitori</param>
    ''' <param name="agg_lvl">livello elementi contenitori</param>
    ''' <param name="wrt">scrittore di output</param>
    ''' <param name="ele">elemento da aggiungere come figlio</param>
    ''' <param name="ele_ns_uri">namespace dell'elemento aggiunto</param>
    ''' <param name="nmax">numero massimo aggiunte, -1 infinito</param>
    ''' <returns>numero elementi aggiunti</returns>
    Public Function XmlEleAggiungi(Of T As IXmlConvertibile) _
    (ByVal rdr As XmlReader, ByVal agg_nome As String,
     ByVal agg_ns_pre As String, ByVal agg_lvl As Integer,
    ByVal wrt As XmlWriter, ByVal ele As T, ByVal ele_ns_uri As String, ByVal nmax As Integer) As Integer
        ' aggiunge elementi alle occorrenze di elementi agg_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 Then Return 0
        ' Matching containers are copied with their attributes and receive ele as their new first
        ' child. For an empty container, start tag, ele and end tag are written together;
        ' otherwise the reader moves into its children, which are copied after ele, and the
        ' container's own EndElement closes it. Since children are still visited, a matching
        ' container nested inside another can also receive ele, within nmax.
        Dim n As Integer = 0
        rdr.Read()
        Do While Not rdr.EOF
            If Not XmlEleTest(rdr, agg_nome, agg_ns_pre, agg_lvl, nmax, n) Then
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        wrt.WriteStartElement(rdr.Prefix, rdr.LocalName, rdr.NamespaceURI)
                        wrt.WriteAttributes(rdr, False)
                        If rdr.IsEmptyElement Then
                            wrt.WriteEndElement()
                        End If
                        rdr.Read()
                    Case XmlNodeType.EndElement
                        wrt.WriteEndElement()
                        rdr.Read()
                    Case Else
                        wrt.WriteNode(rdr, False)
                End Select
            Else
                ' è l'elemento contenitore che riceve l'elemento in ingresso
                wrt.WriteStartElement(rdr.Prefix, rdr.LocalName, rdr.NamespaceURI)
                wrt.WriteAttributes(rdr, False)
                n += 1
                ele.ConvertiInXml(wrt, ele_ns_uri)
                ' ele is already written at this point, so an empty element such as <p:Lista/>
                ' becomes a container holding only ele.
                If rdr.IsEmptyElement Then
                    wrt.WriteEndElement()
                End If
                rdr.Read()
            End If
        Loop
        Return n
    End Function
    ''' <summary>
    ''' Aggiunge elementi di tipo T alla selezione corrente
    ''' </summary>
    ''' <typeparam name="T">tipo dell'elemento da aggiungere come nuovo figlio</typeparam>
    ''' <param name="nf">file di riferimento</param>
    ''' <param name="agg_nome">nome degli elementi contenitori</param>
    ''' <param name="agg_ns_pre">prefisso degli elementi contenitori</param>
    ''' <param name="agg_lvl">livello elementi contenitori</param>
    ''' <param name="ele">elemento da aggiungere come figlio</param>
    ''' <param name="ele_ns_uri">namespace dell'elemento aggiunto</param>
    ''' <param name="nmax">-1 tutti i match</param>
    ''' <returns>numero elementi aggiunti</returns>
    Public Function XmlEleAggiungi(Of T As IXmlConvertibile) _
    (ByVal nf As String, ByVal agg_nome As String,
     ByVal agg_ns_pre As String, ByVal agg_lvl As Integer,
    ByVal ele As T, ByVal ele_ns_uri As String, ByVal nmax As Integer) As Integer
        ' aggiunge elementi alle occorrenze di elementi agg_nome con prefisso e livello specificato
        If nmax = 0 OrElse nmax < -1 OrElse Not IO.File.Exists(nf) Then Return 0
        ' A missing file returns 0 rather than being created; otherwise the rewrite works as in
        ' XmlEleElimina.
        Dim rdr As XmlTextReader
        Dim wrt As XmlTextWriter = Nothing
        Dim ft As String
        Dim n As Integer
        rdr = XmlFileApriBase(nf)
        ft = String.Empty
        Try
            ft = IO.Path.GetTempFileName()
            wrt = XmlFileSalvaApriBase(ft)
            wrt.QuoteChar = rdr.QuoteChar
        Catch ex As Exception
            rdr.Close()
            If wrt IsNot Nothing Then
                wrt.Close()
            End If
            If ft <> String.Empty Then
                IO.File.Delete(ft)
            End If
            Throw
        End Try
        n = 0
        Try
            n = XmlEleAggiungi(Of T)(rdr, agg_nome, agg_ns_pre, agg_lvl, wrt, ele, ele_ns_uri, nmax)
        Catch ex As Exception
            wrt.Close()
            rdr.Close()
            IO.File.Delete(ft)
            Throw
        End Try
        wrt.Close()
        rdr.Close()
        ' in caso di prima creazione potrebbe non esistere
        Try
            IO.File.Copy(ft, nf, True)
        Finally
            IO.File.Delete(ft)
        End Try
        Return n
    End Function

    ''' <summary>
    ''' A node matches when nele is still below nmax, or nmax is -1, and it is an element with the
    ''' given local name and prefix text whose depth equals sos_lvl; a negative sos_lvl accepts any
    ''' depth, and the root element is at depth 0.
    ''' </summary>
    Private Function XmlEleTest(ByVal rdr As XmlReader, ByVal sos_nome As String,
                             ByVal sos_ns_pre As String, ByVal sos_lvl As Integer,
                             ByVal nmax As Integer, ByVal nele As Integer) As Boolean
        ' test di corrispondenza e limitazione numero elementi
        If (nmax = -1) OrElse (nele < nmax) Then
            If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = sos_nome Then
                If rdr.Prefix = sos_ns_pre Then
                    If sos_lvl < 0 OrElse rdr.Depth = sos_lvl Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Writes the item count as n, followed by one child per item, each produced by the item's own
    ''' ConvertiInXml in enumeration order.
    ''' </summary>
    Public Sub XmlTCollectionSalva(Of T As IXmlConvertibile) _
     (ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal v As ICollection(Of T))
        wrt.WriteStartElement("ICollectionOfT", ns_uri)
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(v.Count))
        Dim val As T
        For Each val In v
            val.ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Adds items to v without clearing it, creating each one with New T and letting it read
    ''' itself; ConvertiDaXml must move the reader past its own element, or the next pass would find
    ''' the same element again. Returns n, or the number of items read when the collection ends
    ''' first, for example 2 when n says 3 but only two children exist.
    ''' </summary>
    Public Function XmlTCollectionLeggi(Of T As {New, IXmlConvertibile}) _
        (ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal v As ICollection(Of T)) As Integer
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ICollectionOfT" Then
            Throw New ErrXmlConvNomeElementoException("ICollectionOfT", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ICollectionOfT", "n")
        End If
        Dim n, j As Integer
        Dim v1 As T
        n = XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        Dim livello = rdr.Depth
        rdr.Read()
        ' A collection element written for a count of zero is empty, so this Read lands on a node
        ' at or above its depth and nothing is read.
        If rdr.Depth <= livello Then Return 0
        For j = 0 To n - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= livello Then Return j
            Loop
            v1 = New T
            v1.ConvertiDaXml(rdr, ns_uri)
            v.Add(v1)
        Next
        ' Leaves the collection by reading to its end tag and one node beyond, also passing over
        ' any children after the first n.
        XmlEsciDaElemento(rdr, livello)
        Return n
    End Function
    ''' <summary>
    ''' Variant for value types that builds and returns an array instead of filling a collection.
    ''' The array grows by one slot per item, and ConvertiDaXml is called on the array slot itself,
    ''' so the structure's changes stay in the array rather than in a copy.
    ''' </summary>
    Public Function XmlTCollectionLeggi(Of T As {Structure, IXmlConvertibile}) _
        (ByVal rdr As XmlReader, ByVal ns_uri As String) As T()
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ICollectionOfT" Then
            Throw New ErrXmlConvNomeElementoException("ICollectionOfT", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ICollectionOfT", "n")
        End If
        Dim n, j As Integer
        Dim v1() As T
        n = XmlConvert.ToInt32(rdr.Value)
        ' Starting from an empty array makes ReDim Preserve v1(j - 1) below return exactly the j
        ' items read when the children run out early.
        ReDim v1(-1)
        rdr.MoveToElement()
        Dim livello = rdr.Depth
        rdr.Read()
        If rdr.Depth <= livello Then
            ReDim v1(-1)
            Return v1
        End If
        For j = 0 To n - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= livello Then
                    ReDim Preserve v1(j - 1)
                    Return v1
                End If
            Loop
            ReDim Preserve v1(j)
            v1(j).ConvertiDaXml(rdr, ns_uri)
        Next
        XmlEsciDaElemento(rdr, livello)
        Return v1
    End Function

    Public Function XmlTCollectionNome(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ICollectionOfT"
        Return ns_prefix & ":ICollectionOfT"
    End Function
    ''' <summary>
    ''' Marks a class with the type that builds its instances from XML; CreaIstanza finds that type
    ''' by reflection and calls its public static CreaIstanzaDaXml(XmlReader, String).
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public NotInheritable Class XMLFactoryClassAttribute
        Inherits Attribute
        Private m_ft As Type
        Public Sub New(ByVal ft As Type)
            m_ft = ft
        End Sub
        Public Property Factory() As Type
            Get
                Return m_ft
            End Get
            Set(ByVal value As Type)
                m_ft = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing instead of throwing when the reader is not on an element, when the first
        ''' two attributes are not versione then tipo, when itype lacks the attribute or a factory
        ''' type, or when no matching method exists. The reader is moved back to the element first,
        ''' so the factory starts from the element's start tag.
        ''' </summary>
        Public Shared Function CreaIstanza(ByVal itype As Type, ByVal rdr As XmlReader, ByVal ns_uri As String) As Object
            If Not rdr.NodeType = XmlNodeType.Element Then Return Nothing
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Return Nothing
            If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "tipo" Then Return Nothing
            rdr.MoveToElement()
            Dim attr As XMLFactoryClassAttribute = CType(Attribute.GetCustomAttribute(itype, GetType(XMLFactoryClassAttribute)), XMLFactoryClassAttribute)
            If attr Is Nothing Then Return Nothing
            Dim ft As Type = attr.Factory
            If ft Is Nothing Then Return Nothing
            Dim parms() As Type = {GetType(XmlReader), GetType(String)}
            ' Only a public static method with parameters exactly (XmlReader, String) is found;
            ' Invoke gets Nothing as its target because the method is static, and an exception
            ' thrown inside it arrives wrapped in TargetInvocationException.
            Dim nmi As System.Reflection.MethodInfo = ft.GetMethod("CreaIstanzaDaXml", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public, Nothing, parms, Nothing)
            If nmi Is Nothing Then Return Nothing
            Dim prms() As Object = {rdr, ns_uri}
            Return nmi.Invoke(Nothing, prms)
        End Function
    End Class
    ''' <summary>
    ''' legge un elemento solo se ha la descrizione di tipo. Quando accade 
    ''' cerca di creare una istanza del tipo originale usando le factories associate agli attributi
    ''' </summary>
    Public Function XmlEleFactoryLeggi(ByVal rdr As XmlReader, ByVal ns_uri As String) As Object
        ' Takes the type name from the tipo attribute and resolves it with Type.GetType without
        ' throwing; a name that is not assembly-qualified is searched only in this assembly and in
        ' mscorlib, and an unknown type yields Nothing.
        If rdr.NodeType <> XmlNodeType.Element Then Return Nothing
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Return Nothing
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "tipo" Then Return Nothing
        Dim typ_nme As String = rdr.Value
        rdr.MoveToElement()
        Dim vtype As Type = Type.GetType(typ_nme, False)
        If vtype Is Nothing Then Return Nothing
        Return XMLFactoryClassAttribute.CreaIstanza(vtype, rdr, ns_uri)
    End Function
    ''' <summary>
    ''' implementa il caso generale in cui esista l'istanza da cui partire
    ''' </summary>
    Public Function XmlTCollectionFactoryLeggi(Of T As IXmlConvertibile) _
        (ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal v As ICollection(Of T)) As Integer
        ' Collection reader whose items get their concrete type from the file, each child going
        ' through XmlEleFactoryLeggi. Children the factory path cannot build are skipped and not
        ' added, yet j still counts them, so with n=3 and an unreadable middle child v receives
        ' two items while 3 is returned. A built object that is not a T makes CType throw
        ' InvalidCastException.
        If Not rdr.NodeType = XmlNodeType.Element OrElse Not rdr.LocalName = "ICollectionOfT" Then
            Throw New ErrXmlConvNomeElementoException("ICollectionOfT", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("ICollectionOfT", "n")
        End If
        Dim n, j As Integer
        Dim v1 As T
        n = XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        Dim livello = rdr.Depth
        rdr.Read()
        If rdr.Depth <= livello Then Return 0
        For j = 0 To n - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= livello Then Return j
            Loop
            Dim o As Object = XmlEleFactoryLeggi(rdr, ns_uri)
            If o Is Nothing Then
                rdr.Skip()
            Else
                ' Nothing here advances the reader after a built item, so the factory method
                ' itself must move the reader past the element.
                v1 = CType(o, T)
                v.Add(v1)
            End If
        Next
        XmlEsciDaElemento(rdr, livello)
        Return n
    End Function
End Module
