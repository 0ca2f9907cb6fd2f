Imports System.Xml
Imports MideVan.UMis
Imports MideVan.UMisConvenzioni

''' <summary>
''' Metodo per il calcolo del coefficiente di sottobinamento:
''' metodo proposto da Palmer e Thompson (1948),
''' nel quale il valore del modulo di reazione orizzontale varia con la quota,
''' in funzione del suo valore alla base del palo (kl) e di un esponente n 
''' compreso usualmente fra 0 e 1 (argille: 0-0.15, sabbie: 1).
''' </summary>
<Serializable> _
Public NotInheritable Class GeoPaloMetKsPalmerThompson : Inherits GeoPaloMetKs

    ''' <summary>
    ''' Tipo di metodo: valore assegnato o indicativo.
    ''' </summary>
    <Serializable> _
    Public Enum MetodoKl
        ''' <summary>
        ''' Saved in XML as its integer value (attribute "mkl"), so these numbers must not
        ''' change once files exist.
        ''' </summary>
        Assegnato = 0
        DaClassificazione = 1
    End Enum

    ''' <summary>
    ''' Modo di calcolo del modulo di reazione alla base del palo: 
    ''' valore assegnato o indicativo.
    ''' </summary>
    Private m_mkl As MetodoKl

    ''' <summary>
    ''' Modulo di reazione alla base dello strato di terreno considerato, Kl.
    ''' </summary>
    Private m_kl As Double

    ''' <summary>
    ''' Tipo di metodo: valore assegnato o indicativo.
    ''' </summary>
    <Serializable> _
    Public Enum MetodoN
        ''' <summary>
        ''' Saved in XML as its integer value (attribute "men"), so these numbers must not
        ''' change once files exist.
        ''' </summary>
        Assegnato = 0
        DaClassificazione = 1
    End Enum

    ''' <summary>
    ''' Modo di calcolo dell'esponente: 
    ''' valore assegnato o indicativo.
    ''' </summary>
    Private m_men As MetodoN

    ''' <summary>
    ''' Esponente nella formula di Palmer e Thompson, En.
    ''' </summary>
    Private m_en As Double

#Region " Proprieta' generali "

    ''' <summary>
    ''' Nome del metodo.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Palmer e Thompson"
    End Function

    ''' <summary>
    ''' Descrizione del metodo (a "prima vista").
    ''' </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "Metodo proposto da Palmer e Thompson (1948)."
    End Function

    ''' <summary>
    ''' Descrizione del metodo (specifica).
    ''' </summary>
    ''' <param name="rl">Rilegatura per l'inserimento degli elementi</param>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim rp As New RelEParagrafo(rl)
        rp.Inserisci("Metodo proposto da Palmer e Thompson (1948). ")
        rp.Inserisci("Il valore del modulo di reazione orizzontale varia con la quota, ")
        rp.Inserisci("in funzione del suo valore alla base del palo (kl) e di un esponente n ")
        rp.Inserisci("compreso usualmente fra 0 e 1 (argille: 0-0.15, sabbie: 1).")
    End Sub

    ''' <summary>
    ''' Indica se il metodo e' da indicare per il tipo di palo e la classe 
    ''' del terreno assegnati.
    ''' </summary>
    ''' <param name="ms">Modalita' di esecuzione del palo</param>
    ''' <param name="ct">Classe del terreno considerata</param>
    Public Overloads Shared Function Indicato( _
        ByVal ms As Geo.ModEsecPalo, _
        ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.Indicato
    End Function

    ''' <summary>
    ''' Indica se il metodo e' da indicare per il tipo di palo e la classe 
    ''' della roccia assegnati.
    ''' </summary>
    ''' <param name="ms">Modalita' di esecuzione del palo</param>
    ''' <param name="ct">Classe della roccia considerata</param>
    Public Overloads Shared Function Indicato( _
        ByVal ms As Geo.ModEsecPalo, _
        ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        ' Rock is not indicated for this method, unlike the linear one. The instance Indicato
        ' below consults only the soil class and never calls this overload.
        Return Geo.MCalIndicazione.NonIndicato
    End Function

#End Region

#Region " Costruttori "

    ''' <summary>
    ''' Costruttore di default.
    ''' </summary>
    Public Sub New()
        ' Default: assigned Kl = 5 and n = 0.5.
        Me.New(5, 0.5)
    End Sub

    ''' <summary>
    ''' Costruttore da parametri assegnati.
    ''' </summary>
    ''' <param name="kl">Modulo di reazione Kl</param>
    ''' <param name="en">Esponente En</param>
    Public Sub New(ByVal kl As Double, ByVal en As Double)
        m_mkl = MetodoKl.Assegnato
        m_kl = kl
        m_men = MetodoN.Assegnato
        m_en = en
    End Sub

    ''' <summary>
    ''' Costruttore di copia.
    ''' </summary>
    ''' <param name="m">Metodo da cui copiare</param>
    Public Sub New(ByVal m As GeoPaloMetKsPalmerThompson)
        ' Every field must be copied here, compared in Equals, and written and read in XML. A
        ' field added in only one of these places makes clones compare unequal or be lost on
        ' save.
        MyBase.New(m)
        m_mkl = m.m_mkl
        m_kl = m.m_kl
        m_men = m.m_men
        m_en = m.m_en
    End Sub

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Metodo per il calcolo del coefficiente Kl.
    ''' </summary>
    Public Property MetKl() As MetodoKl
        Get
            Return m_mkl
        End Get
        Set(ByVal value As MetodoKl)
            m_mkl = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di reazione alla base dello strato assegnato, Kl.
    ''' Unita' di misura: JDE_FORZA/JDE_LUNGHEZZA**3.
    ''' </summary>
    Public Property ModuloKl() As Double
        Get
            Return m_kl
        End Get
        Set(ByVal value As Double)
            m_kl = value
        End Set
    End Property

    ''' <summary>
    ''' Metodo per il calcolo dell'esponente En.
    ''' </summary>
    Public Property MetN() As MetodoN
        Get
            Return m_men
        End Get
        Set(ByVal value As MetodoN)
            m_men = value
        End Set
    End Property

    ''' <summary>
    ''' Esponente nella formula di Palmer e Thompson, En.
    ''' </summary>
    Public Property EspN() As Double
        Get
            Return m_en
        End Get
        Set(ByVal value As Double)
            m_en = value
        End Set
    End Property

#End Region

#Region " Funzioni per GeoPaloMetKs "

    ''' <summary>
    ''' Calcola il modulo di reazione orizzontale del terreno.
    ''' </summary> 
    ''' <param name="dp">Dati del palo</param>
    ''' <param name="ida">Indice della combinazione delle
    ''' azioni da considerare</param>
    ''' <param name="iqc">Indice della punta da considerare</param>
    ''' <param name="fsic">Opzioni di calcolo</param>
    ''' <param name="orel">Opzioni relazione (ignorate se nulle)</param>
    ''' <param name="eer">Ascoltatore per la notifica degli errori</param>
    Protected Overrides Function CalcolaKs( _
        ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean

        'Initialize values
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Zero is stored before any check so that the early returns below leave 0 here,
            ' not a value from an earlier combination. A negative layer index cannot address
            ' KsDati, hence the guard.
            dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = 0.0
        End If

        ' Controllo dati sufficienti
        If Not ControllaDatiPerKs(dp, ida, iqc, orel, eer) Then
            Return False
        End If

        ' Controllo se terreno soggetto a liquefazione
        If Not dp.QcLiqOk(iqc) Then
            If Not orel Is Nothing Then
                Dim rp As New RelEParagrafo(orel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' Liquefiable soil counts as success with zero resistance. The 0 comes from the
            ' reset at the top, so that reset must stay ahead of this return.
            Return True
        End If

        ' Calcola modulo di reazione alla base
        Dim kl As Double, en As Double, ks As Double
        Dim clt As Double, clr As Double
        Dim z0 As Double = dp.QcZ(iqc).Coordinata
        ' z0 is the elevation of the point and zf the ground level. The depth below ground is
        ' zf - z0.
        Dim zf As Double = dp.PaTerZ0

        'NOTA: il valore assegnato al palo non viene fatto variare col livello
        kl = 0.0
        en = 0.0
        ks = 0.0
        ' At or above ground level Kl, n and ks all stay 0, and no tabulated value is looked
        ' up.
        If zf > z0 Then
            Select Case m_mkl
                Case MetodoKl.DaClassificazione
                    Select Case dp.QcStrato(iqc).Tipo
                        Case Geo.TipoTerreno.Terreno
                            Geo.KsoPaloIndicativo(dp.QcStrato(iqc).ClasseTerreno, clr, clt)
                            ' In this mode Kl is half the sum of the two tabulated values,
                            ' i.e. their mean, with a fixed 0.5 that does not depend on any
                            ' safety level. m_kl is ignored.
                            kl = 0.5 * (clr + clt)
                        Case Geo.TipoTerreno.Roccia
                            Geo.KsoPaloIndicativo(dp.QcStrato(iqc).ClasseRoccia, clr, clt)
                            kl = 0.5 * (clr + clt)
                        Case Else
                            ' Other layer types give Kl = 0, and so ks = 0.
                            kl = 0.0
                    End Select
                Case Else
                    kl = m_kl
            End Select

            ' Calcola esponente n
            Select Case m_men
                Case MetodoN.DaClassificazione
                    Select Case dp.QcStrato(iqc).Tipo
                        Case Geo.TipoTerreno.Terreno
                            Select Case dp.QcStrato(iqc).ClasseTerreno.Categoria
                                Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                                    ' 0.075 is the middle of the 0 to 0.15 clay range in the
                                    ' class summary. Coarse-grained and all other categories
                                    ' use 1, as do rock and other layer types. m_en is ignored
                                    ' in this mode.
                                    en = 0.075
                                Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                                    en = 1.0
                                Case Else
                                    en = 1.0
                            End Select
                        Case Else
                            en = 1.0
                    End Select
                Case Else
                    en = m_en
            End Select

            ' Calcola e memorizza
            ks = 0.0
            ' A negative Kl or an n of zero or less leaves ks at 0 without an error here.
            ' Controlla flags an assigned n of zero or less beforehand.
            If kl >= 0.0 AndAlso en > 0 Then
                ' zi is PaTerZ1. The depth zf - zi is the reference depth at which ks equals
                ' Kl.
                Dim zi As Double = dp.PaTerZ1
                Dim app As Double = zf - z0
                Dim den As Double = zf - zi
                ' When zi is not below ground level the ratio has no meaning, and ks stays 0.
                If den > 0 Then
                    ' Example: zf = 0, z0 = -5, zi = -10, n = 0.5 and Kl = 5 give ks = 5 * (5
                    ' / 10)^0.5 ≈ 3.54. With n = 1 the variation is linear, and ks reaches Kl
                    ' where the depth equals zf - zi.
                    ks = kl * (app / den) ^ en
                End If
            End If
        End If
        ' Written on every path past the checks, including a zero result, so the reset value
        ' is always replaced.
        dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = ks
        If Not orel Is Nothing Then
            Dim ou As OpzTesto = OpzTesto.Predefinito
            Dim rp As New RelEParagrafo(orel.Relazione)
            If zf > z0 Then
                rp.Inserisci("L'approfondimento vale ")
                rp.Inserisci(zf - z0, Tipologia.Lunghezze, orel.UMConvenzioni, ou)
                rp.Inserisci(". ")
            End If
            rp.Inserisci("Il modulo di reazione orizzontale calcolato vale ")
            rp.Inserisci(ks, Tipologia.CoefficientiDiWinkler, orel.UMConvenzioni, ou)
            rp.Inserisci(".")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Calcola il modulo di reazione orizzontale medio.
    ''' </summary>
    ''' <param name="dp">Dati del palo</param>
    ''' <param name="ist">Indice dello strato in terreno da considerare</param>
    ''' <param name="ocal">Opzioni di calcolo (usate se non nulle)</param>
    ''' <param name="orel">Opzioni relazione (se non nulle)</param>
    ''' <param name="eer">Ascoltatore per la notifica degli errori</param>
    Public Overrides Function CalcolaKsMed( _
        ByVal dp As GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal ocal As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Calcola valore medio
        Return CalcolaKsMedio(dp, ist, Geo.MCalPaloKs.PalmerThompson, ocal, orel, eer)
    End Function

    ''' <summary>
    ''' Indica se il metodo e' indicato per i valori assegnati.
    ''' </summary>
    ''' <param name="dp">Dati del palo</param>
    ''' <param name="ist">Indice dello strato in terreno da considerare</param>
    ''' <param name="cdd">Se vero, calcolo per capacita' portante in fondazione,
    ''' altrimenti deformabilita' </param>
    ''' <param name="rl">Rilegatura per l'inserimento degli elementi</param>
    Public Overrides Function Indicato( _
        ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, _
        ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' Inserisce nome in relazione
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ' Verifica valore assegnato
        Dim t As GeoTerreno = dp.StTerreno(ist)
        ' A missing soil makes the method not indicated. The message numbers layers from 1,
        ' while ist starts at 0.
        If t Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore("Terreno non definito per lo strato " _
                & (ist + 1).ToString & ".", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Indicazione generica
        Dim ris As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
        ' Depends only on the soil class, and the static soil overload always returns
        ' Indicato, so a defined soil always gives Indicato here.
        GeoPalo.AggiungiTestoRelIdoneita(ris, rl)
        Return ris
    End Function

    ''' <summary>
    ''' Imposta il calcolo ai valori indicativi di default.
    ''' </summary>
    ''' <param name="dp">Dati del palo</param>
    ''' <param name="ist">Indice dello strato in terreno da considerare</param>
    ''' <param name="liv">Livello rischio/sicurezza desiderato</param>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
        ByVal liv As Util.Scala5Valori)
        ' Both inputs switch to classification. liv, dp and ist are not read, so the safety
        ' level has no effect here. The values 5 and 0.5 only matter if a mode is set back to
        ' assigned.
        m_mkl = MetodoKl.DaClassificazione
        m_kl = 5.0
        m_men = MetodoN.DaClassificazione
        m_en = 0.5
    End Sub

#End Region

#Region " Funzioni per IDatiXml "

    ''' <summary>
    ''' Nome del metodo.
    ''' </summary>
    ''' <param name="ns">Se falso, restituisce il nome preceduto
    ''' dalla parola "Metodo"</param>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then Return Me.Nome()
        Return "Metodo """ & Me.Nome() & """."
    End Function

    ''' <summary>
    ''' Descrizione del metodo.
    ''' </summary>
    ''' <param name="ino">Se vero, include il nome del metodo</param>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then Return Me.Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    ''' <summary>
    ''' Esegue un controllo di validita' della classe.
    ''' </summary>
    ''' <param name="aee">Bersaglio finale della segnalazione
    ''' degli errori e delle eccezzioni</param>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        ' Inizializza conteggio errori
        Dim ne As Integer = aee.NumeroErrori

        ' Controllo dati
        If m_kl < 0 Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "modulo di reazione alla base del palo negativo", Nothing, aee)
        ' Reported because CalcolaKs yields zero for n of zero or less. Kl = 0 is accepted.
        ' The return value counts only the errors raised by this call.
        If m_en <= 0 Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "esponente negativo o nullo", Nothing, aee)

        ' Ritorna numero errori rilevati
        Return aee.NumeroErrori - ne
    End Function

    ''' <summary>
    ''' Copia la classe.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetKs
        Return New GeoPaloMetKsPalmerThompson(Me)
    End Function

#End Region

#Region " Funzioni per GeoPaloMetKsPalmerThompson "

    ''' <summary>
    ''' Indica se un altro oggetto e' uguale a questo.
    ''' </summary>
    ''' <param name="obj">Altro metodo di calcolo</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base fields are compared first. The type test then makes any other method type
        ' compare unequal.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetKsPalmerThompson Then Return False
        Dim a As GeoPaloMetKsPalmerThompson = CType(obj, GeoPaloMetKsPalmerThompson)
        If Me.m_mkl <> a.m_mkl Then Return False
        If Me.m_kl <> a.m_kl Then Return False
        If Me.m_men <> a.m_men Then Return False
        If Me.m_en <> a.m_en Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoPaloMetKsPalmerThompson, ByVal b As GeoPaloMetKsPalmerThompson) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoPaloMetKsPalmerThompson, ByVal b As GeoPaloMetKsPalmerThompson) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region " Funzioni per IXmlConvertibile "

    ''' <summary>
    ''' Converte in Xml.
    ''' </summary>
    ''' <param name="wrt">Scrittore Xml da utilizzare; deve essere aperto
    ''' su un documento correttamente formato o frammento di testo ben formato</param>
    ''' <param name="ns_uri">Uri per il namespace relativo all'elemento</param>
    Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)

        ' Scrive intestazione elemento
        wrt.WriteStartElement("GeoPaloMetKsPalmerThompson", ns_uri)
        ' Written first because ConvertiDaXml requires "versione" to be the first attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Scrive dati direttamente
        wrt.WriteAttributeString("mkl", ns_uri, XmlConvert.ToString(CType(m_mkl, Integer)))
        ' XmlConvert writes numbers independent of culture. All attributes must precede
        ' MyBase.ConvertiInXml, because the reader takes the base data from the first child
        ' element.
        wrt.WriteAttributeString("kl", ns_uri, XmlConvert.ToString(m_kl))
        wrt.WriteAttributeString("men", ns_uri, XmlConvert.ToString(CType(m_men, Integer)))
        wrt.WriteAttributeString("en", ns_uri, XmlConvert.ToString(m_en))

        ' Scrive classe base
        MyBase.ConvertiInXml(wrt, ns_uri)

        ' Chiude intestazione elemento
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Crea da Xml.
    ''' </summary>
    ''' <param name="rdr">Lettore Xml da utilizzare; all'uscita 
    ''' il cursore deve essere riposizionato sullo stesso nodo 
    ''' sul quale si trovava all'inizio</param>
    ''' <param name="ns_uri">Uri per il namespace relativo all'elemento</param>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

        ' Controlla che il reader sia posizionato su un elemento Xml adatto
        If Not (rdr.NodeType = XmlNodeType.Element _
                AndAlso rdr.LocalName = "GeoPaloMetKsPalmerThompson") Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetKsPalmerThompson", rdr.LocalName)
        End If

        ' Controlla versione (unico attributo)
        If Not rdr.MoveToFirstAttribute _
           OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetKsPalmerThompson", "versione")
        End If
        ' Any version other than "1.0" throws before any field is changed.
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetKsPalmerThompson", rdr.Value)
        End If

        ' Legge dati direttamente dagli attributi (solo se diversi dal default)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                ' Attributes after the version may come in any order. A missing attribute
                ' leaves its field at the current value. Unknown names are ignored.
                Case "mkl" : m_mkl = CType(XmlConvert.ToInt32(rdr.Value), MetodoKl)
                Case "kl" : m_kl = XmlConvert.ToDouble(rdr.Value)
                Case "men" : m_men = CType(XmlConvert.ToInt32(rdr.Value), MetodoN)
                Case "en" : m_en = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        ' Imposta di nuovo in posizione di elemento
        rdr.MoveToElement()

        ' Legge dati other-line (solo se diversi dal default)
        Dim ne As Integer = rdr.Depth
        rdr.Read()
        ' An element with no content has no base-class child, and the base data are left as
        ' they are.
        If rdr.Depth <= ne Then Exit Sub
        Do
            ' Whitespace and other non-element nodes are skipped. Only the first child element
            ' goes to the base class, and then the loop ends.
            If rdr.NodeType = XmlNodeType.Element Then

                ' Legge classe base
                MyBase.ConvertiDaXml(rdr, ns_uri)

                ' Controlla avanzamento
                XmlConv.XmlEsciDaElemento(rdr, ne)
                Exit Do
            Else
                rdr.Read()
            End If
        Loop While rdr.Depth > ne
    End Sub

    ''' <summary>
    ''' Restituisce il nome del nodo relativo all'elemento utilizzato
    ''' nella conversione Xml (compreso il prefisso di namespace).
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso Xml da utilizzare,
    ''' se nullo non viene utilizzato il prefisso 
    ''' standard utilizzato dalla classe</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            ' Must match the element name written and checked by the XML methods above.
            Return "GeoPaloMetKsPalmerThompson"
        Else
            Return ns_prefix & ":" & "GeoPaloMetKsPalmerThompson"
        End If
    End Function

#End Region

End Class
