Option Strict On
Option Explicit On

Imports IRS.MideVan.Risorse

''' <summary>Rappresenta il contenuto testuale della copertina della relazione,
''' eventualmente diviso in titolo, sottotitolo ed altre informazioni.</summary>
''' <remarks>Non tutte le funzioni di elaborazione delle copertine prevedono
''' l'utilizzo di tutti i campi della copertina. I campi non utilizzati non
''' dovrebbero essere inizializzati.</remarks>
Public NotInheritable Class RelCopertina
    Implements ICloneable, IXmlConvertibile
    ''' <summary>Elenco dei paragrafi che compongono il titolo della copertina.</summary>
    Private m_tit As SDaTVector(Of RelEParagrafo) = New SDaTVector(Of RelEParagrafo)
    ''' <summary>Elenco dei paragrafi che compongono il sottotitolo della copertina.</summary>
    Private m_stit As SDaTVector(Of RelEParagrafo) = New SDaTVector(Of RelEParagrafo)
    ''' <summary>Eventuale immagine che compone la copertina.</summary>
    Private m_img As RelEImmagine = Nothing
    ''' <summary>Elenco dei paragrafi che compongono la parte testuale aggiuntiva
    ''' della copertina.</summary>
    Private m_tes As SDaTVector(Of RelEParagrafo) = New SDaTVector(Of RelEParagrafo)

    ''' <summary>Individua se la copertina non è utilizzata, e quindi non dovrebbe
    ''' venir considerata.</summary>
    ''' <value>Vero se la copertina non è utilizzata.</value>
    ''' <remarks>La verifica viene svolta controllando se, oltre all'eventuale immagine,
    ''' sono presenti dei testi in elenchi che vengono considerati utilizzabili,
    ''' quindi titolo, sottotitolo o testi aggiuntivi.</remarks>
    Public ReadOnly Property Vuota() As Boolean
        Get
            ' The image counts as content, so a cover holding only an image is not empty. A cover
            ' is empty only when there is no image and all three lists have zero paragraphs.
            Return Not (ImgUsa OrElse TitUsa OrElse STitUsa OrElse TesUsa)
        End Get
    End Property

    ''' <summary>Restituisce il numero di paragrafi inseriti nel titolo.</summary>
    ''' <value>Un intero non negativo che dà il numero di paragrafi inseriti nel titolo.</value>
    Public ReadOnly Property TitNumeroTesti() As Integer
        Get
            Return m_tit.Numero
        End Get
    End Property
    ''' <summary>Verifica se la copertina include un titolo.</summary>
    ''' <value>Vero se almeno un paragrafo di testo del titolo è utilizzato.</value>
    Public ReadOnly Property TitUsa() As Boolean
        Get
            Return If(m_tit.Numero = 0, False, True)
        End Get
    End Property

    ''' <summary>Restituisce il numero di paragrafi inseriti nel sottotitolo.</summary>
    ''' <value>Un intero non negativo che dà il numero di paragrafi inseriti nel
    ''' sottotitolo.</value>
    Public ReadOnly Property STitNumeroTesti() As Integer
        Get
            Return m_stit.Numero
        End Get
    End Property
    ''' <summary>Verifica se la copertina include un sottotitolo.</summary>
    ''' <value>Vero se almeno un paragrafo di testo del sottotitolo è utilizzato.</value>
    Public ReadOnly Property STitUsa() As Boolean
        Get
            Return If(m_stit.Numero = 0, False, True)
        End Get
    End Property

    ''' <summary>Definisce o legge l'eventuale immagine da inserire in copertina.</summary>
    ''' <value>Un oggetto immagine, se definito, o Nothing per precisare di non utilizzare
    ''' l'immagine in copertina.</value>
    Public Property ImgImmagine() As RelEImmagine
        Get
            Return m_img
        End Get
        Set(ByVal value As RelEImmagine)
            ' Assigning Nothing removes the image from the cover. ConvertiInXml then writes usaimg
            ' as false and omits the image element.
            m_img = value
        End Set
    End Property
    ''' <summary>Verifica se la copertina include un'immagine.</summary>
    ''' <value>Vero se l'immagine da utilizzare è stata definita.</value>
    ''' <remarks>La definizione si può ottenere impostando la proprietà ImgImmagine
    ''' ad un oggetto immagine.</remarks>
    Public ReadOnly Property ImgUsa() As Boolean
        Get
            Return If(m_img Is Nothing, False, True)
        End Get
    End Property

    ''' <summary>Restituisce il numero di paragrafi inseriti nei testi complementari.</summary>
    ''' <value>Un intero non negativo che dà il numero di paragrafi inseriti nei
    ''' testi complementari.</value>
    Public ReadOnly Property TesNumeroTesti() As Integer
        Get
            Return m_tes.Numero
        End Get
    End Property
    ''' <summary>Verifica se la copertina include dei testi aggiuntivi.</summary>
    ''' <value>Vero se almeno un paragrafo di testo aggiuntivo è utilizzato.</value>
    Public ReadOnly Property TesUsa() As Boolean
        Get
            Return If(m_tes.Numero = 0, False, True)
        End Get
    End Property

    ''' <summary>Svuota completamente tutti i dati memorizzati nella copertina.</summary>
    Public Sub Svuota()
        ' After this call Vuota is true, and ImgUsa, TitUsa, STitUsa and TesUsa are all false.
        m_tit.Svuota()
        m_stit.Svuota()
        m_img = Nothing
        m_tes.Svuota()
    End Sub

    ''' <summary>Utilizzata per inserire un paragrafo di testo all'elenco che
    ''' definisce il titolo della copertina.</summary>
    ''' <param name="t">Il paragrafo di testo da inserire nel titolo.</param>
    Public Sub TitInserisci(ByVal t As RelEParagrafo)
        ' Paragraphs are appended, so the insertion order is the index order used by TitLeggiInd
        ' and the order written to XML.
        m_tit.Aggiungi(t)
    End Sub
    ''' <summary>Utilizzata per individuare ed estrarre l'elenco di paragrafi
    ''' inseriti nel titolo.</summary>
    ''' <returns>Il paragrafo di testo richiesto se presente o Nothing se l'elenco
    ''' è vuoto.</returns>
    ''' <remarks>Tale elenco verrà cancellato al termine dell'operazione.</remarks>
    Public Function TitEstrai() As RelEParagrafo
        Dim res As RelEParagrafo

        ' Coda is read before Rimuovi is called, so the returned paragraph is the one held at Coda
        ' before the removal.
        res = m_tit.Coda
        m_tit.Rimuovi()

        Return res
    End Function
    ''' <summary>Utilizzata per individuare i paragrafi presenti nell'elenco che
    ''' definisce il titolo della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Il paragrafo richiesto o Nothing se l'indice non è corretto.</returns>
    Public Function TitLeggiInd(ByVal i As Integer) As RelEParagrafo
        ' Valid indices run from 0 to TitNumeroTesti - 1. Anything outside that range returns
        ' Nothing instead of throwing.
        If i < 0 Or i >= m_tit.Numero Then
            Return Nothing
        Else
            Return m_tit.Item(i)
        End If
    End Function
    ''' <summary>Consente di cancellare uno specifico paragrafo inserito nel titolo
    ''' della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Vero se il paragrafo è citato e stato cancellato.</returns>
    Public Function TitEliminaInd(ByVal i As Integer) As Boolean
        ' An index outside 0 to TitNumeroTesti - 1 returns False and leaves the list unchanged.
        If i < 0 Or i >= m_tit.Numero Then
            Return False
        Else
            m_tit.Elimina(i)
            Return True
        End If
    End Function

    ''' <summary>Utilizzata per inserire un paragrafo di testo all'elenco
    ''' che definisce il sottotitolo della copertina.</summary>
    ''' <param name="t">Il paragrafo di testo da inserire nel titolo.</param>
    Public Sub STitInserisci(ByVal t As RelEParagrafo)
        m_stit.Aggiungi(t)
    End Sub
    ''' <summary>Utilizzata per individuare ed estrarre l'elenco di paragrafi
    ''' inseriti nel sottotitolo.</summary>
    ''' <returns>Il paragrafo di testo richiesto se presente o Nothing se
    ''' l'elenco è vuoto.</returns>
    ''' <remarks>Tale elenco verrà cancellato al termine dell'operazione.</remarks>
    Public Function STitEstrai() As RelEParagrafo
        Dim res As RelEParagrafo

        ' Coda is read before Rimuovi is called, so the returned paragraph is the one held at Coda
        ' before the removal.
        res = m_stit.Coda
        m_stit.Rimuovi()

        Return res
    End Function
    ''' <summary>Utilizzata per individuare i paragrafi presenti nell'elenco che
    ''' definisce il sottotitolo della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Il paragrafo richiesto o Nothing se l'indice non è corretto.</returns>
    Public Function STitLeggiInd(ByVal i As Integer) As RelEParagrafo
        ' Valid indices run from 0 to STitNumeroTesti - 1. Anything outside that range returns
        ' Nothing instead of throwing.
        If i < 0 Or i >= m_stit.Numero Then
            Return Nothing
        Else
            Return m_stit.Item(i)
        End If
    End Function
    ''' <summary>Consente di cancellare uno specifico paragrafo inserito nel
    ''' sottotitolo della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Vero se il paragrafo è citato e stato cancellato.</returns>
    Public Function STitEliminaInd(ByVal i As Integer) As Boolean
        ' An index outside 0 to STitNumeroTesti - 1 returns False and leaves the list unchanged.
        If i < 0 Or i >= m_stit.Numero Then
            Return False
        Else
            m_stit.Elimina(i)
            Return True
        End If
    End Function

    ''' <summary>Utilizzata per inserire un paragrafo di testo all'elenco
    ''' che definisce i testi addizionali della copertina.</summary>
    ''' <param name="t">Il paragrafo di testo da inserire nei testi addizionali.</param>
    Public Sub TesInserisci(ByVal t As RelEParagrafo)
        m_tes.Aggiungi(t)
    End Sub
    ''' <summary>Utilizzata per individuare ed estrarre l'elenco di paragrafi
    ''' inseriti nei testi addizionali.</summary>
    ''' <returns>Il paragrafo di testo richiesto se presente o Nothing se l'elenco
    ''' è vuoto.</returns>
    ''' <remarks>Tale elenco verrà cancellato al termine dell'operazione.</remarks>
    Public Function TesEstrai() As RelEParagrafo
        Dim res As RelEParagrafo

        ' Coda is read before Rimuovi is called, so the returned paragraph is the one held at Coda
        ' before the removal.
        res = m_tes.Coda
        m_tes.Rimuovi()

        Return res
    End Function
    ''' <summary>Utilizzata per individuare i paragrafi presenti nell'elenco che
    ''' definisce i testi addizionali della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Il paragrafo richiesto o Nothing se l'indice non è corretto.</returns>
    Public Function TesLeggiInd(ByVal i As Integer) As RelEParagrafo
        ' Valid indices run from 0 to TesNumeroTesti - 1. Anything outside that range returns
        ' Nothing instead of throwing.
        If i < 0 Or i >= m_tes.Numero Then
            Return Nothing
        Else
            Return m_tes.Item(i)
        End If
    End Function
    ''' <summary>Consente di cancellare uno specifico paragrafo inserito nei
    ''' testi addizionali della copertina.</summary>
    ''' <param name="i">L'indice del paragrafo richiesto.</param>
    ''' <returns>Vero se il paragrafo è citato e stato cancellato.</returns>
    Public Function TesEliminaInd(ByVal i As Integer) As Boolean
        ' An index outside 0 to TesNumeroTesti - 1 returns False and leaves the list unchanged.
        If i < 0 Or i >= m_tes.Numero Then
            Return False
        Else
            m_tes.Elimina(i)
            Return True
        End If
    End Function

    ''' <summary>Consente di copiare l'istanza di copertina secondo la modalita'
    ''' supportata dalla classe relativa.</summary>
    ''' <returns>Una copia della classe su cui e' richiamato il metodo.</returns>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>Consente di copiare profondamente l'istanza di copertina secondo la
    ''' modalita' supportata dalla classe relativa.</summary>
    ''' <returns>Una copia della classe su cui e' richiamato il metodo.</returns>
    Public Function Clone() As RelCopertina
        Dim res As RelCopertina
        Dim i As Integer

        ' MemberwiseClone copies the field references. The lists are therefore replaced below, so
        ' the copy and the original never share a list.
        res = CType(Me.MemberwiseClone, RelCopertina)

        ' The new list is sized from the source count and then filled by index. Each paragraph is
        ' cloned, so editing one in the copy leaves the original untouched.
        res.m_tit = New SDaTVector(Of RelEParagrafo)(m_tit.Numero)
        For i = 0 To m_tit.Numero - 1
            res.m_tit(i) = m_tit(i).Clone
        Next

        res.m_stit = New SDaTVector(Of RelEParagrafo)(m_stit.Numero)
        For i = 0 To m_stit.Numero - 1
            res.m_stit(i) = m_stit(i).Clone
        Next

        ' When there is no image, MemberwiseClone has already copied Nothing, and the copy also
        ' has no image.
        If m_img IsNot Nothing Then res.m_img = m_img.Clone

        res.m_tes = New SDaTVector(Of RelEParagrafo)(m_tes.Numero)
        For i = 0 To m_tes.Numero - 1
            res.m_tes(i) = m_tes(i).Clone
        Next

        Return res
    End Function

    ''' <summary>Verifica se un certo parametro e' uguale all'istanza corrente.</summary>
    ''' <param name="obj">Un oggetto da confrontare per l'uguaglianza.</param>
    ''' <returns>Vero se l'oggetto e' uguale all'istanza su cui e' invocato il metodo,
    ''' falso se diverso.</returns>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim val As RelCopertina
        Dim i As Integer

        ' Both checks return False before the cast, so a Nothing or foreign object never reaches
        ' CType. The class is NotInheritable, so TypeOf matches the exact type only.
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is RelCopertina Then Return False

        val = CType(obj, RelCopertina)

        If m_tit.Numero <> val.m_tit.Numero Then Return False
        For i = 0 To m_tit.Numero - 1
            If Not Object.Equals(m_tit(i), val.m_tit(i)) Then Return False
        Next

        If m_stit.Numero <> val.m_stit.Numero Then Return False
        For i = 0 To m_stit.Numero - 1
            If Not Object.Equals(m_stit(i), val.m_stit(i)) Then Return False
        Next

        ' Object.Equals returns True when both images are Nothing and False when only one is.
        ' Otherwise it defers to RelEImmagine.Equals.
        If Not Object.Equals(m_img, val.m_img) Then Return False

        If m_tes.Numero <> val.m_tes.Numero Then Return False
        For i = 0 To m_tes.Numero - 1
            If Not Object.Equals(m_tes(i), val.m_tes(i)) Then Return False
        Next

        Return True
    End Function
    ''' <summary>Sovraccarica l'operatore di uguaglianza.</summary>
    ''' <param name="a">Un'istanza della classe.</param>
    ''' <param name="b">Un'altra istanza della classe.</param>
    ''' <returns>Vero se le due istanze hanno il medesimo valore, falso se
    ''' sono diverse.</returns>
    ''' <remarks>L'uguaglianza e' valutata con il medesimo criterio utilizzato
    ''' da Object.Equals.</remarks>
    Public Shared Operator =(ByVal a As RelCopertina, ByVal b As RelCopertina) As Boolean
        If a Is Nothing Then Return b Is Nothing

        Return a.Equals(b)
    End Operator
    ''' <summary>Sovraccarica l'operatore di disuguaglianza.</summary>
    ''' <param name="a">Un'istanza della classe.</param>
    ''' <param name="b">Un'altra istanza della classe.</param>
    ''' <returns>Vero se le due istanze hanno valore diverso, falso se
    ''' hanno lo stesso valore.</returns>
    Public Shared Operator <>(ByVal a As RelCopertina, ByVal b As RelCopertina) As Boolean
        ' Inequality is defined as the negation of =, so any change to the equality rule carries
        ' over here.
        Return Not (a = b)
    End Operator

    ''' <summary>Converte il dato corrente in XML.</summary>
    ''' <param name="wrt">Canale da utilizzare per la scrittura XML.</param>
    ''' <param name="ns_uri">Eventuale namespace da utilizzare.</param>
    ''' <remarks>Tutti i dati interni sono convertiti.</remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelCopertina", ns_uri)
        ' The version string must match the check in ConvertiDaXml. A file with any other value is
        ' rejected there.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The reader needs usaimg to know whether an image element sits between the subtitle and
        ' the additional text. It must stay true exactly when the image element is written below.
        wrt.WriteAttributeString("usaimg", ns_uri, System.Xml.XmlConvert.ToString(Not (m_img Is Nothing)))

        ' The reader takes these children by position, not by name: title, subtitle, optional
        ' image, then additional text. Any change to this order or count has to be matched in
        ' ConvertiDaXml, or the lists will load into the wrong fields.
        XmlTCollectionSalva(Of RelEParagrafo)(wrt, ns_uri, m_tit)
        XmlTCollectionSalva(Of RelEParagrafo)(wrt, ns_uri, m_stit)
        If m_img IsNot Nothing Then
            m_img.ConvertiInXml(wrt, ns_uri)
        End If
        XmlTCollectionSalva(Of RelEParagrafo)(wrt, ns_uri, m_tes)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>Carica il dato corrente da un flusso XML.</summary>
    ''' <param name="rdr">Canale da utilizzare per la lettura XML.</param>
    ''' <param name="ns_uri">Eventuale namespace da utilizzare.</param>
    ''' <remarks>Lettura completa di tipo distruttivo.</remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim prof As Integer
        Dim usaimg As Boolean

        '<RelCopertina versione="..." usaimg="true|false">
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelCopertina" Then _
           Throw New ErrXmlConvNomeElementoException("RelCopertina", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
           Throw New ErrXmlConvAttributoMancanteException("RelCopertina", "versione")
        If rdr.Value <> "1.0" Then _
           Throw New ErrXmlConvVersioneException("RelCopertina", rdr.Value)
        ' Attributes are checked by position. versione must be first and usaimg second, which
        ' matches the order ConvertiInXml writes them in. A file with the same attributes in a
        ' different order is rejected.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "usaimg" Then _
           Throw New ErrXmlConvAttributoMancanteException("RelCopertina", "usaimg")
        ' XmlConvert.ToBoolean accepts only true, false, 1 or 0 and throws FormatException for
        ' anything else.
        usaimg = System.Xml.XmlConvert.ToBoolean(rdr.Value)
        rdr.MoveToElement()
        ' prof is the depth of the opening RelCopertina tag. Any later node at this depth or above
        ' means the element has been left, so every loop below stops there.
        prof = rdr.Depth

        rdr.Read()
        ' An empty or self-closing RelCopertina returns here. The lists and the image then keep
        ' whatever they held before the call.
        If rdr.Depth <= prof Then Exit Sub

        'Titolo
        While True
            ' Non-element nodes such as whitespace or comments are skipped until the first child
            ' element, which is taken as the title collection.
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' The title list is emptied only once its element has been found, so the loaded
                ' paragraphs replace the previous ones instead of following them.
                m_tit.Svuota()
                XmlTCollectionLeggi(Of RelEParagrafo)(rdr, ns_uri, CType(m_tit, ICollection(Of RelEParagrafo)))
                Exit While
            End If
            rdr.Read()
            If rdr.Depth <= prof Then Exit Sub
        End While

        'Sottotitolo
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= prof Then Exit Sub
        End While
        m_stit.Svuota()
        XmlTCollectionLeggi(Of RelEParagrafo)(rdr, ns_uri, CType(m_stit, ICollection(Of RelEParagrafo)))

        'Immagine
        If usaimg Then
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= prof Then Exit Sub
            End While
            ' An existing image object is reused and overwritten in place, so a reference obtained
            ' earlier through ImgImmagine sees the loaded data. A new one is created only when
            ' none is held.
            If m_img Is Nothing Then m_img = New RelEImmagine
            m_img.ConvertiDaXml(rdr, ns_uri)
        Else
            ' With usaimg false any image held before loading is dropped, so ImgUsa afterwards
            ' reflects the file.
            m_img = Nothing
        End If

        'Testo
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= prof Then Exit Sub
        End While
        m_tes.Svuota()
        XmlTCollectionLeggi(Of RelEParagrafo)(rdr, ns_uri, CType(m_tes, ICollection(Of RelEParagrafo)))

        ' This is reached only when all four parts were found. The early Exit Sub paths have
        ' already moved the reader to a node at depth prof or above.
        XmlEsciDaElemento(rdr, prof)
    End Sub
End Class

<XmlConv.XMLFactoryClass(GetType(RelEImmagine))> _
Public NotInheritable Class RelEImmagine
    Implements IRelElemento
    Implements IRelInsInlinea

    ''' <summary>Definisce i possibili stili previsti per inserire un'immagine
    ''' all'interno del documento.</summary>
    <Serializable()> _
    Public Enum RelStiImgTipo
        ''' <summary>Lo stile da usare è uno stile descritto al proprio interno.</summary>
        PreDef = 0
        ''' <summary>Lo stile da usare è uno stile con un determinato nome, da definire
        ''' successivamente sul documento. Si usa la proprietà NomeStile per indicare lo
        ''' stile che dovrà essere utilizzato durante la trasformazione.</summary>
        Nome = 1
    End Enum

    ''' <summary>Contiene la descrizione dell'immagine da inserire.</summary>
    Private m_img As RelImmagine
    ''' <summary>Contiene la descrizione dell'inserimento dell'immagine
    ''' inline in un paragrafo. La descrizione dell'inserimento non può
    ''' contenere elementi (definiti da IRelElemento).</summary>
    Private m_inl As New RelInsInlinea
    ''' <summary>Contiene il tipo di gestione da applicare sugli stili,
    ''' definito come una dei possibili valori di RelStiImgTipo.</summary>
    Private m_stti As RelStiImgTipo = RelStiImgTipo.PreDef
    ''' <summary>Contiene il nome dello stile da applicare nel caso in cui
    ''' m_stti valga Nome.</summary>
    Private m_stno As String = String.Empty

    ''' <summary>Inizializza l'oggetto. L'immagine dovrà essere correttamente
    ''' definita successivamente, tramite le varie proprietà.</summary>
    Public Sub New()
        ' m_img is always created here, so ConvertiDaXml, Clone and ImgAssegna can call into it
        ' directly on a new instance.
        m_img = New RelImmagine
    End Sub
    ''' <summary>Crea un'immagine (ad esempio un'equazione) associando a
    ''' tale immagine il file indicato.</summary>
    ''' <param name="nomefile">Il nome della figura associata al file.</param>
    ''' <param name="f">Il formato del file da inserire.</param>
    Public Sub New(ByVal nomefile As String, _
                   ByVal f As RelImmagine.RelImgFormato)
        m_img = New RelImmagine(nomefile, f)
    End Sub
    ''' <summary>Crea un'immagine associando a tale immagine il file indicato.</summary>
    ''' <param name="nomefile">Il nome della figura associata al file.</param>
    ''' <param name="f">Il formato del file da inserire.</param>
    ''' <param name="md">Indica la modalita' di dimensionamento, con riferimento
    ''' ai soli vincoli di compatibilita' reciproca.</param>
    ''' <param name="bcm">Indica la base massima in cm (per RelDimBase),
    ''' l'altezza massima in cm (per RelDimAltezza), il vincolo in cm (per
    ''' RelDimBorHAlt o RelDimBasHAlt), il valore in percento (per RelDimScala).</param>
    ''' <param name="hcm">Indica l'altezza massima in cm (per RelDimBorHAlt o
    ''' RelDimBasHAlt), e' ignorato sugli altri casi.</param>
    Public Sub New(ByVal nomefile As String, _
                   ByVal f As RelImmagine.RelImgFormato, _
                   ByVal md As RelStileImm.RelDimImmagine, _
                   ByVal bcm As Single, ByVal hcm As Single)
        ' With md set to RelDimScala and bcm of 50, the image is sized at 50 percent and hcm is
        ' ignored. hcm is used only with RelDimBorHAlt or RelDimBasHAlt.
        m_img = New RelImmagine(nomefile, f, New RelStileImm(md, bcm, hcm))
    End Sub
    ''' <summary>Crea un'immagine e la inserisce nell'elenco di immagini
    ''' costituenti il documento.</summary>
    ''' <param name="nomefile">Il nome della figura associata al file.</param>
    ''' <param name="f">Il formato del file da inserire.</param>
    ''' <param name="rel">Elenco da utilizzare per l'inserimento.</param>
    Public Sub New(ByVal nomefile As String, _
                   ByVal f As RelImmagine.RelImgFormato, _
                   ByVal rel As IRelInsElementi)
        ' The constructor chain completes first, so the object is fully built before being added
        ' to rel. rel must not be Nothing.
        Me.New(nomefile, f)
        rel.Aggiungi(Me)
    End Sub
    ''' <summary>Crea un'immagine e la inserisce nell'elenco di immagini
    ''' costituenti il documento.</summary>
    ''' <param name="nomefile">Il nome della figura associata al file.</param>
    ''' <param name="f">Il formato del file da inserire.</param>
    ''' <param name="md">Indica la modalita' di dimensionamento, con riferimento
    ''' ai soli vincoli di compatibilita' reciproca.</param>
    ''' <param name="bcm">Indica la base massima in cm (per RelDimBase),
    ''' l'altezza massima in cm (per RelDimAltezza), il vincolo in cm (per
    ''' RelDimBorHAlt o RelDimBasHAlt), il valore in percento (per RelDimScala).</param>
    ''' <param name="hcm">Indica l'altezza massima in cm (per RelDimBorHAlt o
    ''' RelDimBasHAlt), e' ignorato sugli altri casi.</param>
    ''' <param name="rel">Elenco da utilizzare per l'inserimento.</param>
    Public Sub New(ByVal nomefile As String, _
                   ByVal f As RelImmagine.RelImgFormato, _
                   ByVal md As RelStileImm.RelDimImmagine, _
                   ByVal bcm As Single, ByVal hcm As Single, _
                   ByVal rel As IRelInsElementi)
        ' The constructor chain completes first, so the object is fully built before being added
        ' to rel. rel must not be Nothing.
        Me.New(nomefile, f, md, bcm, hcm)
        rel.Aggiungi(Me)
    End Sub

    ''' <summary>Definisce o legge il modo in cui lo stile da utilizzare
    ''' e' meglio conosciuto. Può assumere solo certi valori definiti in
    ''' RelStiImgTipo.</summary>
    ''' <value>Assume uno dei valori ammessi specificati nell'elenco
    ''' RelStiImgTipo.</value>
    Public Property TipoStile() As RelStiImgTipo
        Get
            Return m_stti
        End Get
        Set(ByVal value As RelStiImgTipo)
            m_stti = value
        End Set
    End Property
    ''' <summary>Definisce o legge il nome dello stile da utilizzare,
    ''' che prevalgono sugli stili specificati manualmente. La modifica
    ''' del valore corrente fa automaticamente impostare TipoStile a
    ''' RelStiImgTipo.Nome.</summary>
    ''' <value>Una stringa con il nome dello stile da utilizzare.</value>
    Public Property NomeStile() As String
        Get
            Return m_stno
        End Get
        Set(ByVal value As String)
            m_stno = value
            ' Setting NomeStile always forces TipoStile to Nome, so assigning NomeStile after
            ' TipoStile overrides a PreDef choice. To keep PreDef with a stored name, set
            ' TipoStile after NomeStile.
            m_stti = RelStiImgTipo.Nome
        End Set
    End Property

    ''' <summary>Restituisce il numero di elementi inline definiti in questo inserimento.</summary>
    ''' <value>Un intero non negativo che specifica la dimensione corrente della collezione
    ''' di oggetti che compongono gli elementi inline.</value>
    Public ReadOnly Property DidNumeroInlinea() As Integer
        Get
            Return m_inl.Numero
        End Get
    End Property
    ''' <summary>Verifica se l'inserimento include una definizione d'immagine o inline.</summary>
    ''' <value>Vero se almeno un elemento inline e' definito nella descrizione dell'inserimento.</value>
    Public ReadOnly Property DidUsa() As Boolean
        Get
            ' This is true as soon as one inline element of any kind exists, including a bare line
            ' break.
            Return If(m_inl.Numero = 0, False, True)
        End Get
    End Property
    ''' <summary>Definisce o legge la descrizione dell'immagine definita interamente nell'elemento.</summary>
    ''' <value>Il testo della relativa immagine.</value>
    Public Property ImgImmagine() As RelImmagine
        Get
            Return m_img
        End Get
        Set(ByVal value As RelImmagine)
            m_img = value
        End Set
    End Property

    ''' <summary>Inserisce il testo indicato sotto forma di IRelTesto. Il testo
    ''' sarà convertito in caratteri ammessi.</summary>
    ''' <param name="t">Il testo arbitrario da inserire.</param>
    Public Sub Inserisci(ByVal t As RelTesto) Implements IRelInsTesti.Inserisci
        m_inl.Aggiungi(t)
    End Sub

    ''' <summary>Inserisce il testo stringa indicato. La stringa sarà convertita
    ''' in caratteri ammessi.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    Public Sub DidInserisci(ByVal testo As String)
        m_inl.Aggiungi(testo)
    End Sub
    ''' <summary>Inserisce il testo stringa indicato. La stringa sarà convertita
    ''' in caratteri ammessi.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal testo As String) Implements IRelInsTesti.Inserisci
        ' The explicit interface members forward to the public DidInserisci overloads. Callers
        ' through IRelInsTesti and through the class therefore add the same elements to m_inl.
        DidInserisci(testo)
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile indicato.
    ''' La stringa sarà convertita in caratteri ammessi.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="sti">Lo stile da utilizzare.</param>
    Public Sub DidInserisci(ByVal testo As String, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        m_inl.Aggiungi(testo, sti)
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile richiesto.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="ct">Il carattere da utilizzare (elenco RelCarStili).</param>
    Public Sub DidInserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo)
        m_inl.Aggiungi(testo, New RelStileTes(ct))
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile richiesto.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="ct">Il carattere da utilizzare (elenco RelCarStili).</param>
    Private Sub IRelInsTesti_Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo) Implements IRelInsTesti.Inserisci
        DidInserisci(testo, ct)
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile richiesto.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="pos">La posizione del testo da utilizzare (elenco RelStiliPos).</param>
    Public Sub DidInserisci(ByVal testo As String, ByVal pos As RelStileTes.RelPosTesto)
        m_inl.Aggiungi(testo, New RelStileTes(pos))
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile richiesto.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="pos">La posizione del testo da utilizzare (elenco RelStiliPos).</param>
    Private Sub IRelInsTesti_Inserisci(ByVal testo As String, ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsTesti.Inserisci
        DidInserisci(testo, pos)
    End Sub
    ''' <summary>Inserisce il testo stringa indicato associando ad esso lo stile richiesto.</summary>
    ''' <param name="testo">La stringa da inserire.</param>
    ''' <param name="ct">Il carattere da utilizzare (elenco RelCarStili).</param>
    ''' <param name="pos">La posizione del testo da utilizzare (elenco RelStiliPos).</param>
    Public Sub Inserisci(ByVal testo As String, _
                         ByVal ct As RelStileTes.RelCarTipo, _
                         ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsTesti.Inserisci
        m_inl.Aggiungi(testo, New RelStileTes(ct, pos))
    End Sub

    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    Public Sub DidInserisci(ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema)
        ' The symbol text is appended to m_inl at the current end, so caption elements appear in
        ' the order of the calls.
        Rel.AggiungiTestoSimbolo(gr, sis, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    Private Sub IRelInsTesti_Inserisci(ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema) Implements IRelInsTesti.Inserisci
        DidInserisci(gr, sis)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Public Sub DidInserisci(ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoSimbolo(gr, sis, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(gr, sis, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema, _
                            ByVal opz As UMis.OpzTestoSimbolo)
        Rel.AggiungiTestoSimbolo(gr, sis, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema, _
                                       ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsTesti.Inserisci
        DidInserisci(gr, sis, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="gr">La grandezza di cui e' specificata l'unita' di
    ''' misura (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di unita' di misura da utilizzare per
    ''' la traduzione (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Public Sub Inserisci(ByVal gr As UMisGrandezza, _
                         ByVal sis As UMisSistema, _
                         ByVal opz As UMis.OpzTestoSimbolo, _
                         ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema, _
                            ByVal opz As UMis.OpzTestoNumero)
        ' The formatted number is appended to m_inl after any elements already present.
        Rel.AggiungiTestoNumero(val, gr, sis, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema, _
                                       ByVal opz As UMis.OpzTestoNumero) Implements IRelInsTesti.Inserisci
        DidInserisci(val, gr, sis, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Public Sub Inserisci(ByVal val As Double, _
                         ByVal gr As UMisGrandezza, _
                         ByVal sis As UMisSistema, _
                         ByVal opz As UMis.OpzTestoNumero, _
                         ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoNumero(val, gr, sis, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema, _
                            ByVal opz As UMis.OpzTesto)
        ' AggiungiTestoMisura is used for the value together with its unit symbol, unlike
        ' AggiungiTestoNumero, which is used for the bare value.
        Rel.AggiungiTestoMisura(val, gr, sis, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema, _
                                       ByVal opz As UMis.OpzTesto) Implements IRelInsTesti.Inserisci
        DidInserisci(val, gr, sis, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal gr As UMisGrandezza, _
                            ByVal sis As UMisSistema, _
                            ByVal opz As UMis.OpzTesto, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoMisura(val, gr, sis, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.
    ''' Questa funzione è un'alternativa a quella equivalente introdotta nel modulo
    ''' Rel.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="gr">La grandezza associata al valore da inserire (elenco UMisGrandezza).</param>
    ''' <param name="sis">Il sistema di elaborazione da utilizzare (elenco UMisSistema).</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal gr As UMisGrandezza, _
                                       ByVal sis As UMisSistema, _
                                       ByVal opz As UMis.OpzTesto, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(val, gr, sis, opz, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    Public Sub DidInserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni)
        Rel.AggiungiTestoSimbolo(tip, con, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni) Implements IRelInsTesti.Inserisci
        DidInserisci(tip, con)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Public Sub DidInserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoSimbolo(tip, con, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(tip, con, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTestoSimbolo)
        Rel.AggiungiTestoSimbolo(tip, con, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsTesti.Inserisci
        DidInserisci(tip, con, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Public Sub DidInserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTestoSimbolo, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoSimbolo(tip, con, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante il simbolo per l'unita' di misure
    ''' indicata secondo il sistema previsto.</summary>
    ''' <param name="tip">La tipologia della grandezza di cui
    ''' e' specificata l'unita' di misura.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile per il testo di base.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTestoSimbolo, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(tip, con, opz, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTestoNumero)
        Rel.AggiungiTestoNumero(val, tip, con, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTestoNumero) Implements IRelInsTesti.Inserisci
        DidInserisci(val, tip, con, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTestoNumero, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoNumero(val, tip, con, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTestoNumero, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(val, tip, con, opz, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTesto)
        Rel.AggiungiTestoMisura(val, tip, con, opz, m_inl)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTesto) Implements IRelInsTesti.Inserisci
        DidInserisci(val, tip, con, opz)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Public Sub DidInserisci(ByVal val As Double, _
                            ByVal tip As UMisConvenzioni.Tipologia, _
                            ByVal con As UMisConvenzioni, _
                            ByVal opz As UMis.OpzTesto, _
                            ByVal sti As RelStileTes)
        Rel.AggiungiTestoMisura(val, tip, con, opz, m_inl, sti)
    End Sub
    ''' <summary>Inserisce un testo indicante un valore numerico associato
    ''' ad una grandezza specificata, ottenuta adattandola ad un sistema
    ''' scelto, ed indica il simbolo dell'unita'.</summary>
    ''' <param name="val">Il valore numerico da utilizzare per il testo.</param>
    ''' <param name="tip">La tipologia della grandezza_da utilizzare.</param>
    ''' <param name="con">Le convenzioni da utilizzare per la
    ''' rappresentazione delle grandezze e delle unita' di misura.</param>
    ''' <param name="opz">Indica le opzioni da utilizzare nella elaborazione
    ''' del testo.</param>
    ''' <param name="sti">Lo stile da utilizzare per il valore inserito.</param>
    Private Sub IRelInsTesti_Inserisci(ByVal val As Double, _
                                       ByVal tip As UMisConvenzioni.Tipologia, _
                                       ByVal con As UMisConvenzioni, _
                                       ByVal opz As UMis.OpzTesto, _
                                       ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        DidInserisci(val, tip, con, opz, sti)
    End Sub

    ''' <summary>Inserisce un'immagine o equazione al paragrafo.
    ''' L'immagine non sara' caratterizzata da uno stile.</summary>
    ''' <param name="nomefile">Il nome (completo di percorso) e di estensione)
    ''' del file contenente l'immagine o l'equazione da inserire.</param>
    ''' <param name="f">Il formato del file da inserire (elenco RelImgFormato).</param>
    Public Sub Immagine(ByVal nomefile As String, _
                        ByVal f As RelImmagine.RelImgFormato) Implements IRelInsImmagini.Immagine
        ' This adds a new image to the caption elements. It does not touch m_img, which is the
        ' image this element itself represents.
        m_inl.Aggiungi(New RelImmagine(nomefile, f))
    End Sub
    ''' <summary>Inserisce un'immagine o equazione al paragrafo.</summary>
    ''' <param name="nomefile">Il nome (completo di percorso e di estensione)
    ''' del file contenente l'immagine o l'equazione da inserire.</param>
    ''' <param name="f">Il formato del file da inserire (elenco RelImgFormato).</param>
    ''' <param name="md">Indica la modalita' di dimensionamento, con riferimento
    ''' ai soli vincoli di compatibilita' reciproca (elenco RelDimImmagine).</param>
    ''' <param name="bcm">Indica la base massima in cm (per RelDimBase),
    ''' l'altezza massima in cm (per RelDimAltezza), il vincolo in cm (per
    ''' RelDimBorHAlt o RelDimBasHAlt), il valore in percento (per RelDimScala).</param>
    ''' <param name="hcm">Indica l'altezza massima in cm (per RelDimBorHAlt o
    ''' RelDimBasHAlt), e' ignorato sugli altri casi.</param>
    Public Sub Immagine(ByVal nomefile As String, _
                        ByVal f As RelImmagine.RelImgFormato, _
                        ByVal md As RelStileImm.RelDimImmagine, _
                        ByVal bcm As Single, _
                        ByVal hcm As Single) Implements IRelInsImmagini.Immagine
        ' The sizing arguments are packed into a RelStileImm and passed to the styled overload, so
        ' both paths add the same kind of element. For example, md RelDimBase with bcm 12 limits
        ' the base to 12 cm.
        Immagine(nomefile, f, New RelStileImm(md, bcm, hcm))
    End Sub
    ''' <summary>Inserisce un'immagine o equazione al paragrafo.</summary>
    ''' <param name="nomefile">Il nome (completo di percorso e di estensione)
    ''' del file contenente l'immagine o l'equazione da inserire.</param>
    ''' <param name="f">Il formato del file da inserire (elenco RelImgFormato).</param>
    ''' <param name="sti">Indica le modalita' di formattazione da impiegare
    ''' per la gestione dell'immagine.</param>
    Public Sub Immagine(ByVal nomefile As String, _
                        ByVal f As RelImmagine.RelImgFormato, _
                        ByVal sti As RelStileImm) Implements IRelInsImmagini.Immagine
        m_inl.Aggiungi(New RelImmagine(nomefile, f, sti))
    End Sub

    ''' <summary>Inserisce un salto di riga nel testo indicato.</summary>
    Public Sub ACapo() Implements IRelInsACapo.ACapo
        ' The line break is stored as an inline element, so it keeps its place among the text,
        ' symbols and images of the caption.
        m_inl.Aggiungi(New RelACapo)
    End Sub

    ''' <summary>Legge il testo successivo presente nell'elemento inline.</summary>
    ''' <returns>Il prossimo elemento.</returns>
    Public Function Estrai() As IRelInlinea Implements IRelInsInlinea.Estrai
        Return m_inl.Estrai()
    End Function
    ''' <summary>Utilizzata per individuare e leggere un'elemento inline presente nell'elemento.</summary>
    ''' <param name="i">L'indice dell'elemento richiesto.</param>
    ''' <returns>L'elemento richiesto o Nothing se l'indice non è corretto.</returns>
    Public Function Leggi(ByVal i As Integer) As IRelInlinea Implements IRelInsInlinea.Leggi
        Return m_inl(i)
    End Function
    ''' <summary>Consente di cancellare uno specifico elemento inline presente nella
    ''' relazione.</summary>
    ''' <param name="i">L'indice dell'elemento inline da cancellare.</param>
    Public Sub Elimina(ByVal i As Integer) Implements IRelInsInlinea.Elimina
        m_inl.Elimina(i)
    End Sub

    ''' <summary>Associa al tipo Immagini una immagine o equazione inline, che non andra'
    ''' quindi inserita in altro contenitore.</summary>
    ''' <param name="nomefile">Il nome (completo di percorso e di estensione)
    ''' del file contenente l'immagine o l'equazione da inserire.</param>
    ''' <param name="f">Il formato del file da inserire (elenco RelImgFormato).</param>
    Public Sub ImgAssegna(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato)
        ' The existing description is changed in place rather than replaced, so any style already
        ' set on it is not recreated here.
        m_img.Assegna(nomefile, f)
    End Sub

    ''' <summary>Scrive l'oggetto immagine rappresentato dalla descrizione contenuta in
    ''' questo oggetto, utilizzando lo stile richiesto.</summary>
    ''' <param name="s">Permette la scrittura fisica dell'oggetto.</param>
    ''' <param name="o">Contiene le opzioni di relazione.</param>
    ''' <param name="ops">Contiene le opzioni da utilizzare per la scrittura.</param>
    ''' <remarks>Il significato delle opzioni descritte in o è spiegato
    ''' in RelOpzRelazione.</remarks>
    Private Sub IRelElemento_Esegui(ByVal s As IRelScrittore, _
                                    ByVal o As RelOpzRelazione, _
                                    ByVal ops As RelOpzScrittore) Implements IRelElemento.Esegui
        ' The element is written only when the report option InsImmagini is on. Otherwise it
        ' produces no output at all.
        If o.InsImmagini Then s.ScriviImmagine(Me, ops)
    End Sub

    ''' <summary>Consente di copiare l'istanza di immagine secondo la modalita'
    ''' supportata dalla classe relativa.</summary>
    ''' <returns>Una copia della classe su cui e' richiamato il metodo.</returns>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>Consente di copiare profondamente l'istanza di immagine secondo la
    ''' modalita' supportata dalla classe relativa.</summary>
    ''' <returns>Una copia della classe su cui e' richiamato il metodo.</returns>
    Public Function Clone() As RelEImmagine
        Dim res As RelEImmagine

        ' m_stti and m_stno come over from MemberwiseClone. The style name needs no copy because
        ' strings are immutable.
        res = CType(Me.MemberwiseClone, RelEImmagine)
        ' The image description and the inline list are cloned, so the copy can be edited without
        ' affecting the original.
        res.m_img = m_img.Clone
        res.m_inl = m_inl.Clone

        Return res
    End Function

    ''' <summary>Verifica se un certo parametro e' uguale all'istanza corrente.</summary>
    ''' <param name="obj">Un oggetto da confrontare per l'uguaglianza.</param>
    ''' <returns>Vero se l'oggetto e' uguale all'istanza su cui e' invocato il metodo,
    ''' falso se diverso.</returns>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim val As RelEImmagine

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is RelEImmagine Then Return False

        val = CType(obj, RelEImmagine)
        ' Object.Equals returns True when both sides are Nothing and False when only one is.
        ' Otherwise it defers to the value's own Equals.
        If Not Object.Equals(m_img, val.m_img) Then Return False
        If Not Object.Equals(m_inl, val.m_inl) Then Return False
        If m_stti <> val.m_stti Then Return False
        ' VB string comparison treats Nothing and an empty string as equal, so an unset name and
        ' an empty name compare equal.
        If m_stno <> val.m_stno Then Return False

        Return True
    End Function
    ''' <summary>Sovraccarica l'operatore di uguaglianza.</summary>
    ''' <param name="a">Un'istanza della classe.</param>
    ''' <param name="b">Un'altra istanza della classe.</param>
    ''' <returns>Vero se le due istanze hanno il medesimo valore, falso se
    ''' sono diverse.</returns>
    ''' <remarks>L'uguaglianza e' valutata con il medesimo criterio utilizzato
    ''' da Object.Equals.</remarks>
    Public Shared Operator =(ByVal a As RelEImmagine, _
                             ByVal b As RelEImmagine) As Boolean
        If a Is Nothing Then Return b Is Nothing

        Return a.Equals(b)
    End Operator
    ''' <summary>Sovraccarica l'operatore di disuguaglianza.</summary>
    ''' <param name="a">Un'istanza della classe.</param>
    ''' <param name="b">Un'altra istanza della classe.</param>
    ''' <returns>Vero se le due istanze hanno valore diverso, falso se
    ''' hanno lo stesso valore.</returns>
    Public Shared Operator <>(ByVal a As RelEImmagine, _
                              ByVal b As RelEImmagine) As Boolean
        ' Inequality is defined as the negation of =, so any change to the equality rule carries
        ' over here.
        Return Not (a = b)
    End Operator

    ''' <summary>Converte il dato corrente in XML.</summary>
    ''' <param name="wrt">Canale da utilizzare per la scrittura XML.</param>
    ''' <param name="ns_uri">Eventuale namespace da utilizzare.</param>
    ''' <remarks>Tutti i dati interni sono convertiti.</remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelEImmagine", ns_uri)
        ' The version string must match the check in ConvertiDaXml, which rejects any other value.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("tipo", ns_uri, [GetType].FullName)

        ' The style kind is stored as its integer value. Renumbering RelStiImgTipo would change
        ' the meaning of files already written.
        wrt.WriteAttributeString("stti", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_stti)))
        ' The name is written even when the kind is PreDef, so a name set earlier survives a save
        ' and load.
        wrt.WriteAttributeString("stno", ns_uri, m_stno)

        ' The image description is written before the inline elements. ConvertiDaXml reads them
        ' back in this same order.
        m_img.ConvertiInXml(wrt, ns_uri)
        m_inl.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>Carica il dato corrente da un flusso XML.</summary>
    ''' <param name="rdr">Canale da utilizzare per la lettura XML.</param>
    ''' <param name="ns_uri">Eventuale namespace da utilizzare.</param>
    ''' <remarks>Lettura completa di tipo distruttivo.</remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim prof As Integer

        '<RelEImmagine versione="..." tipo="..." stti="..." stno="...">
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelEImmagine" Then _
           Throw New ErrXmlConvNomeElementoException("RelEImmagine", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
           Throw New ErrXmlConvAttributoMancanteException("RelEImmagine", "versione")
        If rdr.Value <> "1.0" Then _
           Throw New ErrXmlConvVersioneException("RelEImmagine", rdr.Value)
        ' Only the presence and position of tipo are checked here, as the second attribute. Its
        ' value, written from the runtime type name, is not read by this method.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "tipo" Then _
           Throw New ErrXmlConvAttributoMancanteException("RelEImmagine", "tipo")
        ' stti and stno are read by name in any order, and unknown attributes are ignored. A
        ' missing attribute leaves the current value, which on a new instance is PreDef and an
        ' empty name.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "stti"
                    ' Converting an integer to an enum does not check the range, so a stored value
                    ' other than 0 or 1 is kept as it is.
                    m_stti = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), RelStiImgTipo)
                Case "stno"
                    m_stno = rdr.Value
            End Select
        End While
        rdr.MoveToElement()
        ' prof is the depth of the opening RelEImmagine tag. Reaching that depth again means the
        ' element is finished.
        prof = rdr.Depth

        rdr.Read()
        ' A self-closing RelEImmagine returns here, leaving m_img and m_inl as they were.
        If rdr.Depth <= prof Then Exit Sub

        'Immagine
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= prof Then Exit Sub
        End While
        ' The first child element is always handed to the image description. The element is
        ' mandatory in position, even if the caption is empty.
        m_img.ConvertiDaXml(rdr, ns_uri)

        'Inserimento
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= prof Then Exit Sub
        End While
        ' The second child element carries the inline caption elements.
        m_inl.ConvertiDaXml(rdr, ns_uri)

        XmlEsciDaElemento(rdr, prof)
    End Sub

    ''' <summary>Crea un'istanza di RelEImmagine partendo dai dati XML.</summary>
    ''' <param name="rdr">Canale da utilizzare per la lettura XML.</param>
    ''' <param name="ns_uri">Eventuale namespace da utilizzare.</param>
    ''' <returns>Una nuova istanza di RelEImmagine, definita dal chiamante.</returns>
    ''' <remarks>Puo' essere utilizzata come funzione di creazione da XML.</remarks>
    Public Overloads Shared Function CreaIstanzaDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) As Object
        Dim res As RelEImmagine

        ' The parameterless constructor is used because it already creates the RelImmagine that
        ' ConvertiDaXml loads into.
        res = New RelEImmagine
        res.ConvertiDaXml(rdr, ns_uri)

        Return res
    End Function
End Class
