Imports System.Xml
Imports MideVan.UMis
Imports MideVan.UMisConvenzioni

''' <summary>
''' Metodo per il calcolo del coefficiente di sottobinamento:
''' il valore del modulo di reazione orizzontale varia linearmente con la quota.
''' </summary>
<Serializable> _
Public NotInheritable Class GeoPaloMetKsLineare : Inherits GeoPaloMetKs

    ''' <summary>
    ''' Tipo di metodo: valore assegnato o indicativo.
    ''' </summary>
    <Serializable> _
    Public Enum MetodoKs
        ''' <summary>
        ''' Saved in XML as its integer value (attribute "mks"), so these numbers must not
        ''' change once files exist.
        ''' </summary>
        Assegnato = 0
        Indicativo = 1
    End Enum

    ''' <summary>
    ''' Modo di calcolo del modulo di reazione orizzontale: 
    ''' valore assegnato o indicativo.
    ''' </summary>
    Private m_mks As MetodoKs

    ''' <summary>
    ''' Termine costante del metodo lineare, A.
    ''' </summary>
    Private m_ta As Double

    ''' <summary>
    ''' Coefficiente moltiplicatore della profondita', B.
    ''' </summary>
    Private m_cb As Double

    ''' <summary>
    ''' Coefficiente di intervallo del valore indicativo, Ki.
    ''' </summary>
    Private m_ki As Double

#Region " Proprieta' generali "

    ''' <summary>
    ''' Nome del metodo.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Lineare"
    End Function

    ''' <summary>
    ''' Descrizione del metodo (a "prima vista").
    ''' </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "Il valore del modulo di reazione orizzontale varia linearmente con la quota."
    End Function

    ''' <summary>
    ''' Descrizione del metodo (specifica).
    ''' </summary>
    ''' <param name="rl">Rilegatura per l'inserimento degli elementi</param>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim rp As New RelEParagrafo(rl)
        rp.Inserisci("Il valore del modulo di reazione orizzontale varia linearmente con la quota, ")
        rp.Inserisci("e viene calcolato come somma di un termine costante (A) ")
        rp.Inserisci("piu' un coefficiente (B) moltiplicato per l'approfondimento (z) sotto il piano campagna.")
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
        Return Geo.MCalIndicazione.Indicato
    End Function

#End Region

#Region " Costruttori "

    ''' <summary>
    ''' Costruttore di default.
    ''' </summary>
    Public Sub New()
        ' Default: assigned mode with A = 5 and B = 0, which means a modulus of 5 at every
        ' depth below ground level.
        Me.New(5, 0)
    End Sub

    ''' <summary>
    ''' Costruttore da parametri assegnati.
    ''' </summary>
    ''' <param name="a">Costante A</param>
    ''' <param name="b">Coefficiente B</param>
    Public Sub New(ByVal a As Double, ByVal b As Double)
        ' New instances start in assigned mode. Ki defaults to 0.5, so switching to indicative
        ' mode gives the mean of the two tabulated values.
        m_mks = MetodoKs.Assegnato
        m_ta = a
        m_cb = b
        m_ki = 0.5
    End Sub

    ''' <summary>
    ''' Costruttore di copia.
    ''' </summary>
    ''' <param name="m">Metodo da cui copiare</param>
    Public Sub New(ByVal m As GeoPaloMetKsLineare)
        ' Every field must be copied here, compared in Equals, and written and read in XML. A
        ' field added in only one of these places makes clones compare unequal or be lost on
        ' save.
        MyBase.New(m)
        m_mks = m.m_mks
        m_ta = m.m_ta
        m_cb = m.m_cb
        m_ki = m.m_ki
    End Sub

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Metodo per il calcolo del modulo di reazione orizzontale.
    ''' </summary>
    Public Property MetKs() As MetodoKs
        Get
            Return m_mks
        End Get
        Set(ByVal value As MetodoKs)
            m_mks = value
        End Set
    End Property

    ''' <summary>
    ''' Termine costante del metodo lineare, A.
    ''' Unita' di misura: JDE_FORZA/JDE_LUNGHEZZA**3.
    ''' </summary>
    Public Property TermA() As Double
        Get
            Return m_ta
        End Get
        Set(ByVal value As Double)
            m_ta = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente moltiplicatore della profondita' del metodo lineare, B.
    ''' Unita' di misura: JDE_FORZA/JDE_LUNGHEZZA**4.
    ''' </summary>
    Public Property CoeffB() As Double
        Get
            Return m_cb
        End Get
        Set(ByVal value As Double)
            m_cb = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di intervallo del valore indicativo delle costanti Kl e En.
    ''' </summary>
    Public Property CoeffKi() As Double
        Get
            Return m_ki
        End Get
        Set(ByVal value As Double)
            m_ki = value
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

        ' Calcola grandezze
        Dim clt As Double, clr As Double
        ' z is the elevation of the point and zf the ground level. The depth below ground is
        ' zf - z, and it is positive only when the point lies below ground.
        Dim z As Double = dp.QcZ(iqc).Coordinata
        Dim zf As Double = dp.PaTerZ0

        'Calcola e memorizza
        Select Case m_mks
            Case MetodoKs.Indicativo
                'NOTA: il valore assegnato al palo non viene fatto variare col livello
                If zf > z Then
                    Select Case dp.QcStrato(iqc).Tipo
                        Case Geo.TipoTerreno.Terreno
                            Geo.KsoPaloIndicativo(dp.QcStrato(iqc).ClasseTerreno, clr, clt)
                        Case Geo.TipoTerreno.Roccia
                            Geo.KsoPaloIndicativo(dp.QcStrato(iqc).ClasseRoccia, clr, clt)
                        Case Else
                            clr = 0.0
                            clt = 0.0
                    End Select
                Else
                    ' At or above ground level both values are zero, so ks is 0 whatever Ki
                    ' is.
                    clr = 0.0
                    clt = 0.0
                End If
                ' Ki interpolates between the two tabulated values. With Ki = 0.5 and values 10
                ' and 30, ks = 10 + 0.5 * 20 = 20. Ki does not change with depth, and Controlla
                ' accepts it only within 0..1.
                Dim ks As Double = clr + Me.m_ki * (clt - clr)
                ' Keeps ks at zero or above even when Ki or a tabulated value is negative.
                ks = Math.Max(ks, 0.0)
                dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = ks
                If Not orel Is Nothing Then
                    Dim ou As OpzTesto = OpzTesto.Predefinito
                    Dim rp As New RelEParagrafo(orel.Relazione)
                    If zf > z Then
                        rp.Inserisci("L'approfondimento vale ")
                        rp.Inserisci(zf - z, Tipologia.Lunghezze, orel.UMConvenzioni, ou)
                        rp.Inserisci(". ")
                    End If
                    rp.Inserisci("Il modulo di reazione orizzontale calcolato vale ")
                    rp.Inserisci(ks, Tipologia.CoefficientiDiWinkler, orel.UMConvenzioni, ou)
                    rp.Inserisci(".")
                End If
            Case Else
                ' Above ground level ks stays 0, not A: the constant term applies only below
                ' ground.
                Dim ks As Double = 0.0
                If zf > z Then
                    ' Example: A = 5, B = 2 and a depth of 3 give ks = 5 + 2 * 3 = 11. A
                    ' negative B can drive the sum below zero at depth, so the clamp on the
                    ' next line keeps ks at zero or above.
                    ks = m_ta + m_cb * (zf - z)
                    ks = Math.Max(ks, 0.0)
                End If
                dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = ks
                If Not orel Is Nothing Then
                    Dim ou As OpzTesto = OpzTesto.Predefinito
                    Dim rp As New RelEParagrafo(orel.Relazione)
                    If zf > z Then
                        rp.Inserisci("L'approfondimento vale ")
                        rp.Inserisci(zf - z, Tipologia.Lunghezze, orel.UMConvenzioni, ou)
                        rp.Inserisci(". ")
                    End If
                    rp.Inserisci("Il modulo di reazione orizzontale calcolato vale ")
                    rp.Inserisci(ks, Tipologia.CoefficientiDiWinkler, orel.UMConvenzioni, ou)
                    rp.Inserisci(".")
                End If
        End Select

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
        Return CalcolaKsMedio(dp, ist, Geo.MCalPaloKs.Lineare, ocal, orel, eer)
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
        ' Only Ki depends on the safety level, with bounds 0 and 1 matching the range
        ' Controlla accepts. A and B are reset but not used in indicative mode, and dp and ist
        ' are not read.
        Me.m_mks = MetodoKs.Indicativo
        Me.m_ta = 5
        Me.m_cb = 0.0
        Me.m_ki = Util.CalcolaLivello(0.0, 1.0, liv)
    End Sub

#End Region

#Region " Funzioni per IDatiXml "

    ''' <summary>
    ''' Nome del metodo.
    ''' </summary>
    ''' <param name="ns">Se falso, restituisce il nome preceduto
    ''' dalla parola "Metodo"</param>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' True returns the bare name, which is used as the prefix of error messages. False
        ' wraps it as Metodo "Lineare".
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
        If m_ta < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), _
            "termine costante del modulo di reazione orizzontale negativo", Nothing, aee)
        ' Only A and Ki are validated. A negative B is accepted and handled by the clamp in
        ' CalcolaKs. The return value counts only the errors raised by this call.
        If m_ki < 0 OrElse m_ki > 1 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), _
            "coefficiente per intervallo indicativo non valido", Nothing, aee)

        ' Ritorna numero errori rilevati
        Return aee.NumeroErrori - ne
    End Function

    ''' <summary>
    ''' Copia la classe.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetKs
        Return New GeoPaloMetKsLineare(Me)
    End Function

#End Region

#Region " Funzioni per GeoPaloMetKsLineare "

    ''' <summary>
    ''' Indica se un altro oggetto e' uguale a questo.
    ''' </summary>
    ''' <param name="obj">Altro metodo di calcolo</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base fields are compared first. The type test then makes any other method type
        ' compare unequal.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetKsLineare Then Return False
        Dim a As GeoPaloMetKsLineare = CType(obj, GeoPaloMetKsLineare)
        If Me.m_mks <> a.m_mks Then Return False
        If Me.m_ta <> a.m_ta Then Return False
        If Me.m_cb <> a.m_cb Then Return False
        If Me.m_ki <> a.m_ki Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoPaloMetKsLineare, ByVal b As GeoPaloMetKsLineare) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoPaloMetKsLineare, ByVal b As GeoPaloMetKsLineare) As Boolean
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
        wrt.WriteStartElement("GeoPaloMetKsLineare", ns_uri)
        ' Written first because ConvertiDaXml requires "versione" to be the first attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Scrive dati direttamente
        wrt.WriteAttributeString("mks", ns_uri, XmlConvert.ToString(CType(m_mks, Integer)))
        ' XmlConvert writes numbers independent of culture, so a file reads back the same on
        ' any locale. All attributes must come before MyBase.ConvertiInXml, because the reader
        ' takes the base data from the first child element.
        wrt.WriteAttributeString("ta", ns_uri, XmlConvert.ToString(m_ta))
        wrt.WriteAttributeString("cb", ns_uri, XmlConvert.ToString(m_cb))
        wrt.WriteAttributeString("ki", ns_uri, XmlConvert.ToString(m_ki))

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
                AndAlso rdr.LocalName = "GeoPaloMetKsLineare") Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetKsLineare", rdr.LocalName)
        End If

        ' Controlla versione (unico attributo)
        If Not rdr.MoveToFirstAttribute _
           OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetKsLineare", "versione")
        End If
        ' Any version other than "1.0" throws before any field is changed.
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetKsLineare", rdr.Value)
        End If

        ' Legge dati direttamente dagli attributi (solo se diversi dal default)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                ' Attributes after the version may come in any order. A missing attribute
                ' leaves its field at the current value, usually the constructor default.
                ' Unknown names are ignored.
                Case "mks" : m_mks = CType(XmlConvert.ToInt32(rdr.Value), MetodoKs)
                Case "ta" : m_ta = XmlConvert.ToDouble(rdr.Value)
                Case "cb" : m_cb = XmlConvert.ToDouble(rdr.Value)
                Case "ki" : m_ki = XmlConvert.ToDouble(rdr.Value)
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
            Return "GeoPaloMetKsLineare"
        Else
            Return ns_prefix & ":" & "GeoPaloMetKsLineare"
        End If
    End Function

#End Region

End Class
