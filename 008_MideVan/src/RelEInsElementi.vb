Imports XmlConv

''' <summary>
''' Gruppo di elementi, per esempio le sezioni componenti il capitolo
''' </summary>
<XMLFactoryClass(GetType(RelEInsElementi))> _
Public NotInheritable Class RelEInsElementi
    Inherits Object
    Implements IRelInsElementi
    Implements System.ICloneable
    Implements IXmlConvertibile
    Implements IRelElemento

    Private m_ele As Generic.List(Of IRelElemento)
    Private m_opzlivtit As OpzioneLivTitoli
    Private m_modlivtit As Integer

    ''' <summary>
    ''' Opzioni per il livello dei titoli
    ''' </summary>
    <Serializable()> _
    Public Enum OpzioneLivTitoli
        ''' <summary>
        ''' Usa l'indicazione del <see cref="IRelInsElementi">gruppo di elementi</see> solo come raggruppamento
        ''' </summary>
        Nessuna

        ''' <summary>
        ''' Applica le modifiche indicate in questo blocco
        ''' </summary>
        Modifica

        ''' <summary>
        ''' Fissa il livello di base in base al valore determinato dallo <see cref="IRelScrittore">scrittore della relazione</see>
        ''' </summary>
        DaScrittore
    End Enum

    ''' <summary>
    ''' Crea il gruppo di elementi ed indica che non si vogliono modificare impostazioni
    ''' </summary>
    Sub New()
        Me.New(OpzioneLivTitoli.Nessuna, 0)
    End Sub

    ''' <summary>
    ''' Crea il gruppo di elementi impostando le modifiche al livello dei titoli
    ''' </summary>
    ''' <param name="olt">Opzione del livello titoli</param>
    ''' <param name="mlt">Modificatore di livello per i titoli</param>
    Sub New(ByVal olt As OpzioneLivTitoli, ByVal mlt As Integer)
        MyBase.New()
        m_ele = New Generic.List(Of IRelElemento)
        m_opzlivtit = olt
        m_modlivtit = mlt
    End Sub

    ''' <summary>
    ''' Restituisce il numero degli elementi cotenuti
    ''' </summary>
    Public ReadOnly Property Numero() As Integer
        Get
            Return m_ele.Count
        End Get
    End Property

    ''' <summary>
    ''' Restituisce l'elemento i-esimo nel gruppo
    ''' </summary>
    ''' <param name="i">Indice dell'elemento</param>
    Default Public Property Elemento(ByVal i As Integer) As IRelElemento
        Get
            ' i must be between 0 and Numero - 1. The setter replaces an existing element and
            ' cannot append.
            Return m_ele(i)
        End Get
        Set(ByVal value As IRelElemento)
            m_ele(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Opzione per la modifica dei livelli dei titoli
    ''' 
    ''' Se l'opzione è <c><see cref="OpzioneLivTitoli">Modifica</see></c>, al
    ''' passaggio dall'esterno verso il gruppo di elementi, il livello dei titoli contenuti
    ''' verrà modificato
    ''' </summary>
    Public Property OpzLivTitoli() As OpzioneLivTitoli
        Get
            Return m_opzlivtit
        End Get
        Set(ByVal value As OpzioneLivTitoli)
            m_opzlivtit = value
        End Set
    End Property

    ''' <summary>
    ''' Indica quanto va modificato il livello dei titoli: se positivo, i livelli 
    ''' verranno aumentati di quanto contenuto in questo modificatore.
    ''' 
    ''' Per applicarlo, l'opzione deve essere impostata a <c><see cref="OpzioneLivTitoli">Modifica</see></c>
    ''' </summary>
    Public Property ModLivTitoli() As Integer
        Get
            Return m_modlivtit
        End Get
        Set(ByVal value As Integer)
            m_modlivtit = value
        End Set
    End Property

    ''' <summary>
    ''' Determina il livello minimo dei titoli presenti nel gruppo di elementi
    ''' </summary>
    ''' <returns>Valore numerico del livello più basso presente tra i titoli contenuti.
    ''' Restituisce zero se non ci sono titoli contenuti in questo gruppo</returns>
    Public Function LivelloMinTitoli() As Integer
        Dim ret As Integer = 0

        For i As Integer = 0 To m_ele.Count - 1
            Dim o As Object = m_ele(i)

            If TypeOf o Is RelETitolo Then
                Dim tit As RelETitolo = DirectCast(o, RelETitolo)

                ' Zero doubles as the "no title seen yet" marker, so the first title always
                ' sets the result.
                If ret = 0 OrElse tit.Livello < ret Then
                    ret = tit.Livello
                End If
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Determina il livello massimo dei titoli presenti nel gruppo di elementi
    ''' </summary>
    ''' <returns>Valore numerico del livello più alto presente tra i titoli contenuti.
    ''' Restituisce zero se non ci sono titoli contenuti in questo gruppo</returns>
    Public Function LivelloMaxTitoli() As Integer
        Dim ret As Integer = 0

        For i As Integer = 0 To m_ele.Count - 1
            Dim o As Object = m_ele(i)

            If TypeOf o Is RelETitolo Then
                Dim tit As RelETitolo = DirectCast(o, RelETitolo)

                ' As in LivelloMinTitoli, zero marks that no title has been seen yet.
                If ret = 0 OrElse tit.Livello > ret Then
                    ret = tit.Livello
                End If
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Imposta il livello base dei titoli contenuti in questo gruppo di elementi, preservando la loro
    ''' struttura gerarchica
    ''' </summary>
    ''' <param name="livbas">Nuovo livello base per il primo livello di titoli</param>
    Public Sub ImpostaLivelloBaseTitoli(ByVal livbas As Integer)
        Dim livmin As Integer = Me.LivelloMinTitoli()
        ' Zero means no title was found, so there is nothing to shift.
        If livmin <= 0 Then Exit Sub

        ' A base level below 1 is raised to 1.
        livbas = Math.Max(1, livbas)

        For i As Integer = 0 To m_ele.Count - 1
            Dim o As Object = m_ele(i)

            If TypeOf o Is RelETitolo Then
                Dim tit As RelETitolo = DirectCast(o, RelETitolo)

                ' Every top-level title moves by the same amount, so the gaps between levels
                ' are kept. For example, levels 2, 3, 2 with livbas 1 become 1, 2, 1. Titles
                ' inside nested groups are not moved.
                tit.Livello += (livbas - livmin)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Aggiunge un elemento in coda
    ''' </summary>
    ''' <param name="e">Elemento</param>
    Public Sub Aggiungi(ByVal e As IRelElemento) Implements IRelInsElementi.Aggiungi
        m_ele.Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'ultimo elemento
    ''' </summary>
    ''' <returns>Elemento rimosso</returns>
    ''' <remarks>L'eccezione se il gruppo è già vuoto</remarks>
    Public Function Rimuovi() As IRelElemento Implements IRelInsElementi.Rimuovi
        Dim e As IRelElemento

        ' Throws ArgumentOutOfRangeException when the group is empty.
        e = m_ele(m_ele.Count - 1)
        m_ele.RemoveAt(m_ele.Count - 1)

        Return e
    End Function

    ''' <summary>
    ''' Legge l'elemento i-esimo
    ''' </summary>
    ''' <param name="i">Indice dell'elemento</param>
    ''' <returns>Elemento letto</returns>
    Public Function Leggi(ByVal i As Integer) As IRelElemento Implements IRelInsElementi.Leggi
        Return m_ele(i)
    End Function

    ''' <summary>
    ''' Elimina l'elemento i-esimo
    ''' </summary>
    ''' <param name="i">Posizione dell'elemento</param>
    Public Sub Elimina(ByVal i As Integer) Implements IRelInsElementi.Elimina
        ' Later elements move down one place.
        m_ele.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Applica uno stile a tutti i paragrafi contenuti in questo gruppo e in eventuali altri gruppi 
    ''' contenuti
    ''' </summary>
    ''' <param name="ns">Nome ad uno stile di paragrafo</param>
    Public Sub ParApplicaStile(ByVal ns As String)
        For Each o As Object In m_ele
            If TypeOf o Is RelEParagrafo Then
                Dim par As RelEParagrafo = DirectCast(o, RelEParagrafo)

                ' Setting NomeStile also switches the paragraph to a named style. Nested
                ' groups are walked recursively, so the whole subtree is restyled.
                par.NomeStile = ns
            ElseIf TypeOf o Is RelEInsElementi Then
                Dim ie As RelEInsElementi = DirectCast(o, RelEInsElementi)

                ie.ParApplicaStile(ns)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applica uno stile a tutte le tabelle contenute in questo gruppo e in eventuali altri gruppi
    ''' contenuti 
    ''' </summary>
    ''' <param name="ns">Nome ad uno stile di tabella</param>
    Public Sub TabApplicaStile(ByVal ns As String)
        For Each o As Object In m_ele
            If TypeOf o Is RelETabella Then
                Dim tab As RelETabella = DirectCast(o, RelETabella)

                tab.NomeStile = ns
            ElseIf TypeOf o Is RelEInsElementi Then
                Dim ie As RelEInsElementi = DirectCast(o, RelEInsElementi)

                ie.TabApplicaStile(ns)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applica uno stile a tutte le immagini contenute in questo gruppo e in eventuali altri gruppi contenuti 
    ''' </summary>
    ''' <param name="ns">Nome ad uno stile di immagine</param>
    Public Sub ImgApplicaStile(ByVal ns As String)
        For Each o As Object In m_ele
            If TypeOf o Is RelEImmagine Then
                Dim img As RelEImmagine = DirectCast(o, RelEImmagine)

                img.NomeStile = ns
            ElseIf TypeOf o Is RelEInsElementi Then
                Dim ie As RelEInsElementi = DirectCast(o, RelEInsElementi)

                ie.ImgApplicaStile(ns)
            End If
        Next
    End Sub

    Private Sub Esegui(ByVal s As IRelScrittore, ByVal o As RelOpzRelazione, ByVal ops As RelOpzScrittore) Implements IRelElemento.Esegui
        Dim ModTmp As Integer = 0, i As Integer

        ' With Nessuna no case matches and ModTmp stays 0, so the group only groups its
        ' elements. DaScrittore takes the shift from the writer, and ModLivTitoli is ignored.
        Select Case m_opzlivtit
            Case OpzioneLivTitoli.Modifica
                ModTmp = m_modlivtit

            Case OpzioneLivTitoli.DaScrittore
                ModTmp = s.InfoLivTitolo
        End Select

        ' Shifts add up through nesting and are undone on the way out, so siblings and the
        ' parent see the level unchanged. For example, an outer group with Modifica 1 holding
        ' an inner group with Modifica 2 gives the inner children +3. After the inner group
        ' returns, the remaining outer children see +1 again.
        o.ModLivTitoli += ModTmp
        For i = 0 To m_ele.Count - 1
            m_ele(i).Esegui(s, o, ops)
        Next
        o.ModLivTitoli -= ModTmp
    End Sub

    Private Function CloneObj() As Object Implements ICloneable.Clone
        ' ICloneable gets the same copy as Clone, typed as Object.
        Return Clone()
    End Function

    Friend Function Clone() As RelEInsElementi
        Dim nuo As New RelEInsElementi

        nuo.m_opzlivtit = m_opzlivtit
        nuo.m_modlivtit = m_modlivtit

        nuo.m_ele.Capacity = m_ele.Count
        For i As Integer = 0 To m_ele.Count - 1
            ' Each child is copied through its own Clone method, not added by reference.
            nuo.m_ele.Add(DirectCast(m_ele(i).Clone, IRelElemento))
        Next

        Return nuo
    End Function

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelInsElementi", ns_uri)

        ' The reader expects versione, tipo and n as the first three attributes, in this
        ' order.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.FullName)

        ' The count lets the reader size the list and tells it how many children to read.
        wrt.WriteAttributeString("n", ns_uri, Xml.XmlConvert.ToString(m_ele.Count))
        wrt.WriteAttributeString("opzlivtit", ns_uri, Xml.XmlConvert.ToString(CType(m_opzlivtit, Integer)))
        wrt.WriteAttributeString("modlivtit", ns_uri, Xml.XmlConvert.ToString(m_modlivtit))

        For i As Integer = 0 To m_ele.Count - 1
            m_ele(i).ConvertiInXml(wrt, ns_uri)
        Next

        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim n As Integer

        ' The reader must sit on the RelInsElementi start element. versione, tipo and n are
        ' read by position and must come first, in the order ConvertiInXml writes them. Only
        ' version "1.0" is accepted.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelInsElementi" Then Throw New ErrXmlConvNomeElementoException("RelInsElementi", rdr.LocalName)

        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelInsElementi", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelInsElementi", rdr.Value)

        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "tipo" Then Throw New ErrXmlConvAttributoMancanteException("RelInsElementi", "tipo")

        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then Throw New ErrXmlConvAttributoMancanteException("RelInsElementi", "n")
        n = Xml.XmlConvert.ToInt32(rdr.Value)

        ' opzlivtit and modlivtit are optional and may come in any order. When one is absent
        ' the current value stays, which for CreaIstanzaDaXml means Nessuna and 0. Unknown
        ' attributes are ignored.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "opzlivtit"
                    m_opzlivtit = CType(Xml.XmlConvert.ToInt32(rdr.Value), OpzioneLivTitoli)
                Case "modlivtit"
                    m_modlivtit = Xml.XmlConvert.ToInt32(rdr.Value)
            End Select
        End While

        ' Depth and Read must start from the element, not from its last attribute.
        rdr.MoveToElement() 'Forza il posizionamento sull’elemento
        Dim dep As Integer = rdr.Depth

        rdr.Read() 'Elemento RelInsElementi

        ' An empty element has no children, so the method returns here and the existing
        ' elements are kept.
        If rdr.Depth <= dep Then
            Exit Sub
        End If

        ' Loaded children replace the list; they are not appended to it.
        m_ele.Clear()
        m_ele.Capacity = n
        For i As Integer = 0 To n - 1
            Dim ele As IRelElemento

            ' Whitespace, comments and other non-element nodes between children are skipped.
            ' If the group closes before n children are read, the method returns with the ones
            ' read so far.
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= dep Then Exit Sub
            End While

            ' The factory chooses the class from the XML element, and the new object then
            ' reads its own content.
            ele = CType(XmlConv.XmlEleFactoryLeggi(rdr, ns_uri), IRelElemento)
            ele.ConvertiDaXml(rdr, ns_uri)

            m_ele.Add(ele)
        Next
        XmlConv.XmlEsciDaElemento(rdr, dep)
    End Sub

    Public Shared Function CreaIstanzaDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) As Object
        Dim obj As New RelEInsElementi
        obj.ConvertiDaXml(rdr, ns_uri)
        Return obj
    End Function
End Class
