#Region " Imports "

Imports XmlConv
#End Region

''' <summary>
''' Paragrafo di una relazione
''' </summary>
<XMLFactoryClass(GetType(RelEParagrafo))> _
Public NotInheritable Class RelEParagrafo
    Inherits Object
    Implements IRelElemento
    Implements ICloneable
    Implements IXMLConvertibile
    Implements IRelInsInlinea

#Region " Enumerativi "
    ''' <summary>
    ''' Indica il tipo dello stile
    ''' </summary>
    <Serializable()> _
    Public Enum RelStiParTipo
        ''' <summary>
        ''' Stile predefinito
        ''' </summary>
        PreDef

        ''' <summary>
        ''' Stile denominato (costruttore del paragrafo)
        ''' </summary>
        Nome
    End Enum
#End Region

#Region " Membri dati "
    Private m_stti As RelStiParTipo
    Private m_stno As String
    Private m_inl As RelInsInlinea
#End Region

#Region " Costruttori "
    ''' <summary>
    ''' Crea un nuovo paragrafo adottando lo stile predefinito
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_stti = RelStiParTipo.PreDef
        m_stno = String.Empty
        ' Every paragraph starts with its own empty inline set, so the insertion methods never
        ' meet a missing set.
        m_inl = New RelInsInlinea
    End Sub

    ''' <summary>
    ''' Crea un nuovo paragrafo, con stile predefinito, e lo aggiunge in coda al 
    ''' gruppo di elementi passato come operando
    ''' </summary>
    ''' <param name="rel">Punto dove inserire il paragrafo</param>
    ''' <remarks>Da preferirsi rispetto alla semplice istanza</remarks>
    Public Sub New(ByVal rel As IRelInsElementi)
        Me.New()

        ' Me.New() builds the paragraph fully before it is added to the group. rel must not be
        ' Nothing, or the call throws before the paragraph is added anywhere.
        rel.Aggiungi(Me)
    End Sub
#End Region

#Region " Proprieta` "
    ''' <summary>
    ''' Tipo di stile da adottare per questo paragrafo
    ''' </summary>
    Public Property TipoStile() As RelStiParTipo
        Get
            Return m_stti
        End Get
        Set(ByVal value As RelStiParTipo)
            m_stti = value
        End Set
    End Property

    ''' <summary>
    ''' Nome dello stile da applicare al paragrafo, se <see cref="TipoStile"/> e` impostato su <c><see cref="RelStiParTipo.Nome">Nome</see></c>
    ''' </summary>
    Public Property NomeStile() As String
        Get
            Return m_stno
        End Get
        Set(ByVal value As String)
            ' Any assignment switches the paragraph to a named style, even an empty name. To
            ' return to PreDef, set TipoStile after NomeStile, because the reverse order
            ' leaves Nome.
            m_stno = value
            m_stti = RelStiParTipo.Nome
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il numero di inlinee
    ''' </summary>
    Public ReadOnly Property NumeroInlinea() As Integer
        Get
            Return m_inl.Numero
        End Get
    End Property
#End Region

#Region " Metodi di inserimento "

    ''' <summary>
    ''' Aggiunge un testo in coda
    ''' </summary>
    ''' <param name="t">Testo da aggiungere</param>
    ''' <remarks>Da preferirsi rispetto alla semplice istanza di un testo</remarks>
    Public Sub Inserisci(ByVal t As RelTesto) Implements IRelInsInlinea.Inserisci
        m_inl.Aggiungi(t)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, con stile predefinito
    ''' </summary>
    ''' <param name="testo">Testo da inserire</param>
    Public Sub Inserisci(ByVal testo As String) Implements IRelInsInlinea.Inserisci
        m_inl.Aggiungi(testo)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, con lo stile indicato
    ''' </summary>
    ''' <param name="testo">Testo da inserire</param>
    ''' <param name="sti">Stile da adottare per il testo</param>
    Public Sub Inserisci(ByVal testo As String, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        m_inl.Aggiungi(testo, sti)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, indicando il carattere
    ''' </summary>
    ''' <param name="testo">Testo da inserire</param>
    ''' <param name="ct">Tipo carattere per il testo</param>
    Public Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo) Implements IRelInsInlinea.Inserisci
        ' The character type alone is wrapped in a new RelStileTes. The position and the
        ' combined overloads below do the same with their arguments.
        m_inl.Aggiungi(testo, New RelStileTes(ct))
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, indicando la posizione
    ''' </summary>
    ''' <param name="testo">Testo da inserire</param>
    ''' <param name="pos">Posizione da applicare al testo</param>
    Public Sub Inserisci(ByVal testo As String, ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsInlinea.Inserisci
        m_inl.Aggiungi(testo, New RelStileTes(pos))
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, indicando il carattere e la posizione
    ''' </summary>
    ''' <param name="testo">Testo da inserire</param>
    ''' <param name="ct">Tipo carattere per il testo</param>
    ''' <param name="pos">Posizione da applicare al testo</param>
    Public Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo, ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsInlinea.Inserisci
        m_inl.Aggiungi(testo, New RelStileTes(ct, pos))
    End Sub


    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema) Implements IRelInsInlinea.Inserisci
        ' The measurement overloads pass this paragraph's inline set as the target to the Rel
        ' helpers, so every measurement is appended at the end like plain text.
        Rel.AggiungiTestoSimbolo(gr, sis, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato simbolo
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, m_inl, sti)
    End Sub


    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato simbolo
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al simbolo</param>
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato simbolo
    ''' </summary>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al simbolo</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoSimbolo, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, opz, m_inl, sti)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato numerico
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al valore numerico</param>
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoNumero) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoNumero(val, gr, sis, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato numerico
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al valore numerico</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoNumero, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoNumero(val, gr, sis, opz, m_inl, sti)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato numerico e/o simbolo
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare alla misura</param>
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTesto) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoMisura(val, gr, sis, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una misura in formato numerico e/o simbolo
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="gr">Grandezza della misura</param>
    ''' <param name="sis">Sistema di misura da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare alla misura</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTesto, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoMisura(val, gr, sis, opz, m_inl, sti)
    End Sub


    ''' <summary>
    ''' Aggiunge un testo in coda, contente una convenzione di una misura in formato simbolo
    ''' </summary>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni) Implements IRelInsInlinea.Inserisci
        ' The convention overloads follow the same pattern, passing the typology and the
        ' convention instead of a quantity and a system.
        Rel.AggiungiTestoSimbolo(tip, con, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una convenzione di una misura in formato simbolo
    ''' </summary>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, m_inl, sti)
    End Sub


    ''' <summary>
    ''' Aggiunge un testo in coda, contente una convenzione di una misura in formato simbolo
    ''' </summary>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al simbolo</param>
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente una convenzione di una misura in formato simbolo
    ''' </summary>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al simbolo</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoSimbolo, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, opz, m_inl, sti)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente la convenzione di una misura in formato numerico
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al valore numerico</param>
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoNumero) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoNumero(val, tip, con, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contene la convenzione di una misura in formato numerico
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare al valore numerico</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoNumero, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoNumero(val, tip, con, opz, m_inl, sti)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente la convenzione di una misura in formato numerico e/o simbolo
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare alla misura</param>
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTesto) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoMisura(val, tip, con, opz, m_inl)
    End Sub

    ''' <summary>
    ''' Aggiunge un testo in coda, contente la convenzione di una misura in formato numerico e/o simbolo
    ''' </summary>
    ''' <param name="val">Valore della misura</param>
    ''' <param name="tip">Tipologia delle misure da utilizzare</param>
    ''' <param name="con">Unita` delle misure da utilizzare</param>
    ''' <param name="opz">Opzioni da applicare alla misura</param>
    ''' <param name="sti">Stile da applicare al testo</param>
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTesto, ByVal sti As RelStileTes) Implements IRelInsInlinea.Inserisci
        Rel.AggiungiTestoMisura(val, tip, con, opz, m_inl, sti)
    End Sub

#End Region

#Region " Immagine "
    ''' <summary>
    ''' Aggiunge un'immagine in coda
    ''' </summary>
    ''' <param name="nomefile">Nome file immagine</param>
    ''' <param name="f">Formato immagine</param>
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato) Implements IRelInsInlinea.Immagine
        ' Without a style argument the image gets whatever defaults RelImmagine applies.
        m_inl.Aggiungi(New RelImmagine(nomefile, f))
    End Sub

    ''' <summary>
    ''' Aggiunge un'immagine in coda
    ''' </summary>
    ''' <param name="nomefile">Nome file immagine</param>
    ''' <param name="f">Formato immagine</param>
    ''' <param name="md">Modalita` di impostazione dimensione immagine</param>
    ''' <param name="bcm">Valore della base in centimetri</param>
    ''' <param name="hcm">Valore dell'altezza in centimetri</param>
    ''' <remarks>A seconda del valore di <c>md</c>, verranno considerato uno, nessuno o entrambi i valori base e altezza</remarks>
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato, ByVal md As RelStileImm.RelDimImmagine, ByVal bcm As Single, ByVal hcm As Single) Implements IRelInsInlinea.Immagine
        ' The size mode and dimensions become an image style, and the call goes through the
        ' overload that takes RelStileImm. Both paths therefore create the image the same way.
        Immagine(nomefile, f, New RelStileImm(md, bcm, hcm))
    End Sub

    ''' <summary>
    ''' Aggiunge un'immagine in coda
    ''' </summary>
    ''' <param name="nomefile">Nome file immagine</param>
    ''' <param name="f">Formato immagine</param>
    ''' <param name="sti">Stile immagine da applicare ad essa</param>
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato, ByVal sti As RelStileImm) Implements IRelInsInlinea.Immagine
        m_inl.Aggiungi(New RelImmagine(nomefile, f, sti))
    End Sub
#End Region

#Region " A capo "
    ''' <summary>
    ''' Aggiunge un'indicazione di a capo in coda
    ''' </summary>
    Public Sub ACapo() Implements IRelInsInlinea.ACapo
        ' The line break is stored as an inline of its own, in order with text and images.
        m_inl.Aggiungi(New RelACapo)
    End Sub
#End Region

#Region " Estrazione/Elementi "
    ''' <summary>
    ''' Estrae l'ultima inlinea inserita
    ''' </summary>
    Public Function Estrai() As IRelInlinea Implements IRelInsInlinea.Estrai
        Return m_inl.Estrai()
    End Function

    ''' <summary>
    ''' Restituisce l'inlinea i-esima
    ''' </summary>
    ''' <param name="i">Indice dell'inlinea</param>
    Public Function Leggi(ByVal i As Integer) As IRelInlinea Implements IRelInsInlinea.Leggi
        Return m_inl(i)
    End Function

    ''' <summary>
    ''' Rimuove l'inlinea i-esima
    ''' </summary>
    ''' <param name="i">Indice dell'inlinea</param>
    Public Sub Elimina(ByVal i As Integer) Implements IRelInsInlinea.Elimina
        m_inl.Elimina(i)
    End Sub
#End Region

#Region " Metodi di IRelElemento "
    Private Sub Esegui(ByVal s As IRelScrittore, ByVal o As RelOpzRelazione, ByVal ops As RelOpzScrittore) Implements IRelElemento.Esegui
        ' Output is left entirely to the writer, which receives the whole paragraph together
        ' with the writer options.
        s.ScriviParagrafo(Me, ops)
    End Sub
#End Region

#Region " Clone "
    Private Function CloneObj() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Shadows Function Clone() As RelEParagrafo
        Dim obj As RelEParagrafo

        ' MemberwiseClone copies the style type and name. The name string can be shared
        ' because .NET strings are immutable.
        obj = DirectCast(MemberwiseClone(), RelEParagrafo)

        ' Without this the copy would share the inline set, and adding or removing inlines in
        ' one paragraph would change the other.
        obj.m_inl = m_inl.Clone() 'Per strutture annidate

        Return obj
    End Function

#End Region

#Region " Metodi strutturali "
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If IsNothing(obj) Then Return False
        If Not TypeOf obj Is RelEParagrafo Then Return False

        Dim par As RelEParagrafo = DirectCast(obj, RelEParagrafo)
        ' Paragraphs are equal only when style type, style name and inlines all match. The
        ' name is compared even under PreDef, and VB string comparison treats Nothing and an
        ' empty name as equal.
        If m_stti <> par.m_stti Then Return False
        If m_stno <> par.m_stno Then Return False
        ' Object.Equals is True when both are the same reference or both are Nothing;
        ' otherwise it calls m_inl.Equals. Inline comparison therefore follows RelInsInlinea's
        ' own Equals.
        If Not Object.Equals(m_inl, par.m_inl) Then Return False

        Return True
    End Function

    Public Shared Operator =(ByVal a As RelEParagrafo, ByVal b As RelEParagrafo) As Boolean
        ' A Nothing left operand gives True only when the right operand is Nothing too.
        ' A Nothing right operand is handled by Equals, which returns False.
        If IsNothing(a) Then Return IsNothing(b)

        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As RelEParagrafo, ByVal b As RelEParagrafo) As Boolean
        ' This is defined as the negation of =, so the Nothing cases above give the opposite result here.
        Return Not (a = b)
    End Operator
#End Region

#Region " IXMLConvertibile "
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXMLConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelEParagrafo", ns_uri)

        ' Informazioni di versione e tipo
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' versione and tipo must stay the first two attributes, in this order, for
        ' ConvertiDaXml.
        wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.FullName)

        ' Attributi
        wrt.WriteAttributeString("stti", ns_uri, Xml.XmlConvert.ToString(CInt(m_stti)))
        ' The name is written even under PreDef, so a name set earlier survives a save and
        ' load.
        wrt.WriteAttributeString("stno", ns_uri, m_stno)

        ' Scrive inline della relazione
        Me.m_inl.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXMLConvertibile.ConvertiDaXml
        Dim dep As Integer

        ' The reader must be on the RelEParagrafo start element. versione and tipo are read by
        ' position and must be the first two attributes, in the order ConvertiInXml writes
        ' them.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelEParagrafo" Then Throw New ErrXmlConvNomeElementoException("RelEParagrafo", rdr.LocalName)

        ' Lettura versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelEParagrafo", "versione")
        ' Only version "1.0" is accepted; any other value throws.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelEParagrafo", rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "tipo" Then Throw New ErrXmlConvAttributoMancanteException("RelEParagrafo", "tipo")

        ' Lettura degli altri attributi (nessuno dei quali obbligatorio)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "stti"
                    ' Fields are set directly, not through NomeStile, so the stored stti
                    ' survives whatever order stti and stno have in the XML.
                    m_stti = CType(Xml.XmlConvert.ToInt32(rdr.Value), RelStiParTipo)
                Case "stno"
                    m_stno = rdr.Value
            End Select
        End While

        ' Depth and Read must start from the element, not from its last attribute.
        rdr.MoveToElement() 'Forza il posizionamento sull'elemento
        dep = rdr.Depth
        rdr.Read() 'Elemento RelEParagrafo

        ' A self-closing element has no inlines, so the paragraph keeps the inlines it already
        ' had.
        If rdr.Depth <= dep Then
            Exit Sub
        End If

        'Lettura dell'inline
        While rdr.NodeType <> Xml.XmlNodeType.Element
            ' Whitespace and comments before the inline set are skipped. If the paragraph
            ' closes first, the inlines are left as they were.
            rdr.Read()
            If rdr.Depth <= dep Then Exit Sub
        End While
        ' Only the first child element is read, and it is read into the existing inline set
        ' rather than into a new one.
        m_inl.ConvertiDaXml(rdr, ns_uri)

        XmlConv.XmlEsciDaElemento(rdr, dep)
    End Sub

    ''' <summary>
    ''' A default paragraph is created first, so attributes missing from the XML keep the
    ''' constructor defaults.
    ''' </summary>
    Public Shared Function CreaIstanzaDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) As Object
        Dim obj As New RelEParagrafo
        obj.ConvertiDaXml(rdr, ns_uri)
        Return obj
    End Function
#End Region

End Class
