''' <summary>
''' Metodo di calcolo della resistenza trasversale laterale: valore assegnato a priori
''' </summary>
<Serializable()>
Public NotInheritable Class GeoPaloMetTrAssegnato
    Inherits GeoPaloMetTr

#Region "Shared"

    ''' <summary>
    ''' Descrizione sintetica
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Assegnato"
    End Function

    ''' <summary>
    ''' Descrizione sintetica
    ''' </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "Il valore della resistenza trasversale laterale è assegnato a priori."
    End Function

    ''' <summary>
    ''' Aggiunge ad un Relazione Elaborato la descrizione del metodo
    ''' </summary>
    ''' <param name="rl">Relazione o paragrafo dove inserire il testo</param>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim rp As New RelEParagrafo(rl)
        rp.Inserisci("Il valore della resistenza trasversale laterale è assegnato a priori.")

    End Sub

    ''' <summary>
    ''' Determina se il metodo è indicato per la modalità di esecuzione e la classe di terreno
    ''' </summary>
    ''' <param name="ms">Modalitàdi esecuzione</param>
    ''' <param name="ct">Classe di terreno</param>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        Return Geo.MCalIndicazione.Indicato

    End Function

    ''' <summary>
    ''' Determina se il metodo è indicato per la modalità di esecuzione e la classe di terreno
    ''' </summary>
    ''' <param name="ms">Modalitàdi esecuzione</param>
    ''' <param name="ct">Classe di roccia</param>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        Return Geo.MCalIndicazione.Indicato

    End Function


#End Region

    ''' <summary>
    ''' Costruttore di default
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub

    ''' <summary>
    ''' Costruttore
    ''' <param name="plc">Pressione trasversale limite assegnata</param>
    ''' </summary>
    Public Sub New(ByVal plc As Double)
        m_plc = plc
    End Sub

    ''' <summary>
    ''' Costruttore di copia
    ''' <param name="m">Istanza da copiare</param>
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetTrAssegnato)
        MyBase.New(m)
        Me.m_plc = m.m_plc
    End Sub

    ''' <summary>
    ''' Proprietà: Resistenza trasversale laterale (tf/m2)
    ''' </summary>
    Public Property PressioneLim() As Double
        Get
            Return m_plc
        End Get
        Set(ByVal value As Double)
            m_plc = value
        End Set
    End Property
    Private m_plc As Double

    ''' <summary>
    ''' Stores the assigned limit pressure as the lateral resistance of penetrometric layer iqc
    ''' for alignment ida. Only column 0 of QcPlc is written, because this method has a single
    ''' value and reads no soil parameters. It always returns True, since a liquefied layer is
    ''' not treated as an error.
    ''' </summary>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer,
                                ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione,
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Azzeramento del valore
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Dati di trasmissione assegnato: c=c1 + HP/c2 e fi=90 o fi=c1 + HP/c2 dipendente dalla classe di terreno; 
            ' ma poichè fi=90 vuol dire blocco infinito e non ha molto senso, è stato omesso.
            ' Resta quindi solo il coefficiente correttivo che qui non è utilizzato
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc) = 0
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc) = 0
        End If

        ' Controllo liquefazione
        If Not dp.QcLiqOk(iqc) Then

            ' Emissione relazione
            If rel IsNot Nothing Then
                Dim rp As RelEParagrafo = New RelEParagrafo(rel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' Returning here keeps the zero written above, so a liquefied layer contributes no
            ' lateral resistance. True lets the following steps go on with it.
            Return True
        End If

        ' Valore noto
        If dp.QcStratoInd(iqc) >= 0 Then
            ' A negative layer index stores nothing, but the report below still quotes the
            ' assigned value.
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc) = m_plc
        End If

        ' Segnalazione nella relazione
        If rel IsNot Nothing Then
            Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            Dim rp As RelEParagrafo = New RelEParagrafo(rel.Relazione)

            rp.Inserisci("La pressione trasversale limite assegnata vale ")
            rp.Inserisci(m_plc, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
            rp.Inserisci(".")

        End If

        Return True

    End Function


#Region "IGeoMetodoPalo"

    ''' <summary>
    ''' Esegue i calcoli dei dati di trasmissione
    ''' </summary>
    ''' <param name="dp">Dati del palo cui si riferisce il metodo</param>
    ''' <param name="ist">Indice dell'allineamento (da 0 a NAllineamenti-1) </param>
    ''' <param name="fsic">Opzioni di calcolo dei dati penetrometrici</param>
    ''' <param name="orel">Opzioni inserimento relazione</param>
    ''' <param name="eer">Gestore errori</param>
    Public Overrides Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer,
                                        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Non serve il valore della pressione limite alla punta

        ' Calcola la pressione limite trasversale
        Dim ima As Integer = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.Assegnato, 0, fsic, orel, eer)
        ' A negative index from the first pass ends the calculation. The same index feeds the
        ' integration against the upper limit and then the unit value, so the three steps must
        ' run in this order. The 0 passed here is where Brinch Hansen passes 1.
        If ima < 0 Then Return False

        ' Calcola la pressione limite trasversale integrata lungo il palo confrontandola con il limite superiore
        If Not CalcolaTrConSommaPl2(dp, ist, ima, fsic, orel, eer) Then Return False

        ' Calcola la pressione limite trasversale unitaria
        Return CalcolaTrConSommaPl3(dp, ist, ima, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Indica se esguibile o meno, ed in che modo
    ''' <param name="dp">Dati del palo cui si riferisce il metodo</param>
    ''' <param name="ist">Indice dell'allineamento (da 0 a NAllineamenti-1) </param>
    ''' <param name="cdd">Vero per coefficienti di sicurezza parziali (D.M. 14/01/08), falso per opere esistenti (O.P.C.M. 3431)</param>
    ''' <param name="rl">Relazione di commento e diagnostica</param>
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean,
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' Segnala il metodo in esame
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        ' Terreno
        Dim geot As GeoTerreno = dp.StTerreno(ist)
        If geot Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Valuta la modalità esecutiva e la classe di roccia o terreno
        Dim cgm As Geo.MCalIndicazione
        ' Both shared overloads of Indicato return Indicato for every input, so the outcome
        ' depends only on the layer having a soil.
        cgm = Indicato(dp.Palo.Tipo, geot.ClasseTerreno)

        ' Comunica i risultati
        GeoPalo.AggiungiTestoRelIdoneita(cgm, rl)

        ' Restituisce il risultato
        Return cgm

    End Function

    ''' <summary>
    ''' Imposta un insieme di valori di default per i metodi in uno strato di terreno
    ''' <param name="dp">Dati del palo da impostare</param>
    ''' <param name="ist">Indice dello strato (da 0 a StratiNumero-1) </param>
    ''' <param name="liv">Livello di confidenza nell'insieme dei dati disponibili, da 1 a 5</param>
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

        ' Sceglie i valori di default
        m_plc = 0

    End Sub

    ''' <summary>
    ''' Nome del metodo
    ''' <param name="ns">Nome semplice</param>
    ''' </summary>
    Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then Return Nome()
        ' When ns is False the name is quoted and closed with a period, giving Metodo
        ' "Assegnato".
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    ''' <summary>
    ''' Descrizione del metodo
    ''' <param name="ino">Includi nome</param>
    ''' </summary>
    Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' When ino is True the description is prefixed with "Metodo Assegnato. ".
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    ''' <summary>
    ''' Controllo di validità dei dati: effettua tutti i controlli compatibili con lo stato di completamento dei dati. 
    ''' </summary>
    ''' <param name="aee">Errori di validità</param>
    ''' <returns>Numero di errori rilevati</returns>
    Public Overloads Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        ' Errors are counted against the listener's total at entry, so the result is the
        ' number this call added. Zero pressure is accepted and only a negative value is
        ' flagged.
        Dim nerr As Integer = aee.NumeroErrori

        ' Controlla che il valore della resistenza trasversale non sia negativo
        If m_plc < 0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True),
                                              "Pressione trasversale limite negativa", Nothing, aee)

        Return aee.NumeroErrori - nerr

    End Function

    ''' <summary>
    ''' Crea una copia di tipo GeoPaloMetTr dell'oggetto
    ''' </summary>
    ''' <returns>Copia creata</returns>
    Public Overrides Function Clone() As GeoPaloMetTr
        Return New GeoPaloMetTrAssegnato(Me)
    End Function

#End Region

    ''' <summary>
    ''' Controllo di eguglianza
    ''' </summary>
    ''' <param name="obj">Oggetto da confrontare</param>
    ''' <returns>Vero se eguali</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Uguaglianza fondamentale
        If Not MyBase.Equals(obj) Then Return False

        ' Controllo di nullo e classe
        If obj Is Nothing Then Return False
        ' Equality requires the same concrete type and an exactly equal m_plc, with no
        ' tolerance on the double.
        If Not (TypeOf obj Is GeoPaloMetTrAssegnato) Then Return False

        ' Cast
        Dim mo As GeoPaloMetTrAssegnato = CType(obj, GeoPaloMetTrAssegnato)

        ' Uguaglianza
        If m_plc <> mo.m_plc Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Controllo di uguaglianza
    ''' </summary>
    ''' <param name="a">Primo oggetto da confrontare</param>
    ''' <param name="b">Secondo oggetto da confrontare</param>
    ''' <returns>Vero se i due oggetti sono uguali</returns>
    Public Shared Operator =(ByVal a As GeoPaloMetTrAssegnato, ByVal b As GeoPaloMetTrAssegnato) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Controllo di diversità
    ''' </summary>
    ''' <param name="a">Primo oggetto da confrontare</param>
    ''' <param name="b">Secondo oggetto da confrontare</param>
    ''' <returns>Vero se i due oggetti sono diversi</returns>
    Public Shared Operator <>(ByVal a As GeoPaloMetTrAssegnato, ByVal b As GeoPaloMetTrAssegnato) As Boolean
        Return Not (a = b)
    End Operator

#Region "Xml"
    ''' <summary>
    ''' Scrive in un XmlWriter le informazioni relative al oggetto
    ''' </summary>
    ''' <param name="wrt">Oggetto su cui scrivere</param>
    ''' <param name="ns_uri">Namespace di riferimento</param>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("GeoPaloMetTrAssegnato", ns_uri)
        ' versione must be written as the first attribute, because the reader rejects the
        ' element unless its first attribute is versione.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' XmlConvert writes the double independently of culture, so the value reads back the
        ' same under any regional setting.
        wrt.WriteAttributeString("plc", ns_uri, Xml.XmlConvert.ToString(m_plc))

        ' The base data follow the attributes, and the reader hands the first child element it
        ' meets to the base class.
        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub


    ''' <summary>
    ''' Legge da un XmlReader le informazioni relative al oggetto
    ''' </summary>
    ''' <param name="rdr">Oggetto da cui leggere</param>
    ''' <param name="ns_uri">Namespace di riferimento</param>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        ' Osserva se è un oggetto gestibile
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTrAssegnato" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetTrAssegnato", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTrAssegnato", "versione")
        ' Only version 1.0 is accepted, and any other value throws.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTrAssegnato", rdr.Value)
        ' The loop starts on versione, which the Select ignores, as it does any unknown
        ' attribute. A missing plc leaves the value held before the call.
        Do
            Select Case rdr.LocalName
                Case "plc"
                    m_plc = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute

        ' Moving back to the element makes Depth the element's own depth. After Read, a depth
        ' not greater than d means there are no children, so the base part is not read.
        rdr.MoveToElement()
        Dim d As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
        Do

            ' Text, whitespace and comments between children are skipped, and leaving depth d
            ' ends the read.
            If rdr.NodeType <> Xml.XmlNodeType.Element Then
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
                Continue Do
            End If
            ' Only the first child element is passed to the base class, and then the loop
            ' ends.
            MyBase.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, d)
            Exit Do

        Loop

    End Sub

    ''' <summary>
    ''' Il nome dell'elemento XML corrispondente a questa classe
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace relazionato all'Uri</param>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name, and a prefix "g" gives
        ' "g:GeoPaloMetTrAssegnato".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetTrAssegnato"
        Return ns_prefix & ":" & "GeoPaloMetTrAssegnato"
    End Function

#End Region

End Class
