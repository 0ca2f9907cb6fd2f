Imports System.Xml

Namespace GeoMassi
''' <summary>
''' Classe generica per contenere un tipo suolo di foresta
''' </summary>
Public Class EstGeoMassiDatiTipoForesta : Implements IXmlConvertibile

  ''' <summary>
  ''' Nome del tipo di foresta
  ''' </summary>
  Public Property Descrizione As String
  ''' <summary>
  ''' Colore
  ''' </summary>
  Public Property Colore As Color
  ''' <summary>
  ''' Altezza media degli alberi
  ''' </summary>
  Public Property Hz As Double
  ''' <summary>
  ''' Deviazione standard dell'altezza media degli alberi
  ''' </summary>
  Public Property HzSdev As Double
  ''' <summary>
  ''' Media del coeff smorzam orizzont della foresta
  ''' </summary>
  Public Property Mux As Double
  ''' <summary>
  ''' Deviazione standard coeff smorzam orizzont della foresta
  ''' </summary>
  Public Property MuxSdev As Double
  ''' <summary>
  ''' Media del coeff smorzam orizzont della foresta
  ''' </summary>
  Public Property Muy As Double
  ''' <summary>
  ''' Deviazione standard del coeff. smorzam orizzont. della foresta
  ''' </summary>
  Public Property MuySdev As Double
  ''' <summary>
  ''' Media del coeff smorzam verticale della foresta
  ''' </summary>
  Public Property Muz As Double
  ''' <summary>
  ''' Deviazione standard del coeff. smorzam verticale della foresta
  ''' </summary>
  Public Property MuzSdev As Double
  ''' <summary>
  ''' Diametro trasversale medio del tronco degli alberi
  ''' </summary>
  Public Property Dtg As Integer

  Public Sub New()

  End Sub
  ''' <summary>
  ''' Scrive l'elemento corrente XML nel writer
  ''' </summary>
  ''' <param name="wrt">Il writer su cui scrivere, giÃ  posizionato sull'elemento da scrivere</param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

    ' This name must match the one checked in ConvertiDaXml and the one returned by
    ' NomeElementoXml.
    wrt.WriteStartElement("EstGeoMassiDatiTipoForesta", ns_uri)
    ' Must stay the first attribute written, or ConvertiDaXml rejects the element.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("descrizione", ns_uri, _Descrizione)
    ' The colour is stored as its ARGB integer. A known colour such as Color.Red comes back as an
    ' unnamed colour with the same ARGB. Color.Empty (ARGB 0) comes back as transparent black, not
    ' as Empty.
    wrt.WriteAttributeString("colore", ns_uri, XmlConvert.ToString(_Colore.ToArgb))
    ' XmlConvert writes the invariant format, so files read the same under any culture.
    wrt.WriteAttributeString("hz", ns_uri, XmlConvert.ToString(_Hz))
    ' The deviations are written as "hzsdev", "muxdev", "muydev" and "muzdev". These names are the
    ' file format, and renaming one stops existing files from setting that property.
    wrt.WriteAttributeString("hzsdev", ns_uri, XmlConvert.ToString(_HzSdev))
    wrt.WriteAttributeString("mux", ns_uri, XmlConvert.ToString(_Mux))
    wrt.WriteAttributeString("muxdev", ns_uri, XmlConvert.ToString(_MuxSdev))
    wrt.WriteAttributeString("muy", ns_uri, XmlConvert.ToString(_Muy))
    wrt.WriteAttributeString("muydev", ns_uri, XmlConvert.ToString(_MuySdev))
    wrt.WriteAttributeString("muz", ns_uri, XmlConvert.ToString(_Muz))
    wrt.WriteAttributeString("muzdev", ns_uri, XmlConvert.ToString(_MuzSdev))
    ' Dtg is an Integer, so the attribute holds a whole number. A value such as "0.5" makes
    ' ToInt32 throw on reading.
    wrt.WriteAttributeString("dtg", ns_uri, XmlConvert.ToString(_Dtg))
    wrt.WriteEndElement()

  End Sub
  ''' <summary>
  ''' Legge i dati dell'elemento corrente dall'Xml
  ''' </summary>
  ''' <param name="rdr">Il reader posizionato sull'elemento da convertire</param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    ' The reader must be on the start tag itself, not on an attribute or on whitespace before it.
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiTipoForesta" Then
      Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiTipoForesta", rdr.LocalName)
    End If

    ' The version must be the first attribute of the element. MoveToFirstAttribute is checked by
    ' name, so a file with "versione" in any other position is rejected as if it were missing.
    ' ConvertiInXml writes it first for this reason.
    If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
      ' Only "1.0" is accepted and any other value throws. A new version string written by
      ' ConvertiInXml needs its own case here.
      Select Case rdr.Value
        Case "1.0"

        Case Else
          Throw New ErrXmlConvVersioneException("EstGeoMassiDatiTipoForesta", rdr.Value)
      End Select
    Else
      Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiTipoForesta", "versione")
    End If
    ' The loop starts on the "versione" attribute, which matches no case and is passed over.
    ' Unknown attributes are ignored. Absent attributes leave the property as it was, so a file
    ' lacking one still loads and keeps the current value. If a conversion throws, the attributes
    ' read before it are already assigned.
    Do
      Select Case rdr.LocalName
        Case "descrizione" : _Descrizione = rdr.Value
        Case "colore" : _Colore = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "hz" : _Hz = XmlConvert.ToDouble(rdr.Value)
        ' Both spellings set HzSdev. The writer only produces "hzsdev".
        Case "hzdev", "hzsdev" : _HzSdev = XmlConvert.ToDouble(rdr.Value)
        Case "mux" : _Mux = XmlConvert.ToDouble(rdr.Value)
        Case "muxdev" : _MuxSdev = XmlConvert.ToDouble(rdr.Value)
        Case "muy" : _Muy = XmlConvert.ToDouble(rdr.Value)
        Case "muydev" : _MuySdev = XmlConvert.ToDouble(rdr.Value)
        Case "muz" : _Muz = XmlConvert.ToDouble(rdr.Value)
        Case "muzdev" : _MuzSdev = XmlConvert.ToDouble(rdr.Value)
        Case "dtg" : _Dtg = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute

    ' Skip called on an attribute moves past the whole element, including any content, so the
    ' caller finds the reader on the node after it.
    rdr.Skip()
  End Sub
  ''' <summary>
  ''' Restituisce il nome xml dell'elemento
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

    ' A null or empty prefix gives the unqualified name. Otherwise the prefix is joined with a
    ' colon.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "EstGeoMassiDatiTipoForesta"
    Else
      Return ns_prefix & ":EstGeoMassiDatiTipoForesta"
    End If

  End Function

End Class
''' <summary>
''' Classe per contenere i tipi di foresta considerati nella geotecnica
''' </summary>
Public Class EstGeoMassiDatiTipiForesta : Implements IXmlConvertibile
  ''' <summary>
  ''' Variabili locali alla classe
  ''' </summary>
  Private m_dtt As SDaTBuffer(Of EstGeoMassiDatiTipoForesta)
  ''' <summary>
  ''' Costruisce una serie di tipi di foresta totalmente vuota
  ''' </summary>
  Public Sub New()

    m_dtt = New SDaTBuffer(Of EstGeoMassiDatiTipoForesta)

  End Sub
  ''' <summary>
  ''' Costruisce una serie di tipi di foresta, impostando il 
  ''' numero di tipi, ognuno caratterizzato da delle impostazioni
  ''' di default e poi da personalizzare
  ''' </summary>
  ''' <param name="ntt">Il numero di tipi di foresta da memorizzare</param>
  Public Sub New(ByVal ntt As Integer)

    ' Each of the ntt entries starts with default values: zero numbers, Nothing as description and
    ' an empty colour.
    Imposta(ntt)

  End Sub
  ''' <summary>
  ''' Accede all'i-mo tipo di foresta impostato
  ''' </summary>
  ''' <value>The tipo di foresta.</value>
  ''' <param name="i">Indice (0-based) del tipo di foresta da leggere.</param>
  ''' <returns>La classe contenente le caratteristiche dell'elemento</returns>
  Default Public Property TipoDiForesta(ByVal i As Integer) As EstGeoMassiDatiTipoForesta
    Get
      ' i is 0-based, from 0 to NumeroTipiDiForesta - 1.
      Return m_dtt(i)
    End Get
    Set(value As EstGeoMassiDatiTipoForesta)
      m_dtt(i) = value
    End Set
  End Property
  ''' <summary>
  ''' Restituisce il numero di tipi di foresta impostati
  ''' </summary>
  ''' <returns>Un valore maggiore di zero se ci sono almeno tipi di foresta disponibili
  ''' </returns>
  Public ReadOnly Property NumeroTipiDiForesta() As Integer
    Get
      Return m_dtt.Numero
    End Get
  End Property
  ''' <summary>
  ''' Imposta il numero di tipi di foresta da usarsi neel programma
  ''' </summary>
  ''' <param name="ntt">Il numero totale di tipi di foresta da impostare</param>
  Public Sub Imposta(ntt As Integer)

    ' Imposta replaces the buffer, so earlier entries are dropped from the collection. With ntt =
    ' 0 the collection is empty.
    m_dtt = New SDaTBuffer(Of EstGeoMassiDatiTipoForesta)(ntt)
    For i As Integer = 0 To ntt - 1
      ' Each slot gets its own instance, so editing one forest type does not change another.
      m_dtt.Aggiungi(New EstGeoMassiDatiTipoForesta)
    Next
  End Sub
  ''' <summary>
  ''' Scrive l'elemento corrente XML nel writer
  ''' </summary>
  ''' <param name="wrt">Il writer su cui scrivere, giÃ  posizionato sull'elemento da scrivere</param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ''' <summary>
    ''' Comincio a scrivere l'elemento, dichiarando la versione
    ''' </summary>
    wrt.WriteStartElement("EstGeoMassiDatiTipiForesta", ns_uri)
    ' Must stay the first attribute written, or ConvertiDaXml rejects the element.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ''' <summary>
    ''' Memorizzo ogni tipo di foresta
    ''' </summary>
    XmlTCollectionSalva(wrt, ns_uri, m_dtt)
    ''' <summary>
    ''' Concludo esplicitamente
    ''' </summary>
    wrt.WriteEndElement()

  End Sub
  ''' <summary>
  ''' Legge i dati dell'elemento corrente dall'Xml
  ''' </summary>
  ''' <param name="rdr">Il reader posizionato sull'elemento da convertire</param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ''' <summary>
    ''' Inizio controllando di avere il giusto nodo
    ''' </summary>
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiTipiForesta" Then
      Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiTipiForesta", rdr.LocalName)
    End If
    ''' <summary>
    ''' Controllo che abbia una versione che sto' gestendo
    ''' </summary>
    If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
      ' Only "1.0" is accepted and any other value throws. A new version string needs its own case
      ' here.
      Select Case rdr.Value
        Case "1.0"

        Case Else
          Throw New ErrXmlConvVersioneException("EstGeoMassiDatiTipiForesta", rdr.Value)
      End Select
    Else
      Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiTipiForesta", "versione")
    End If
    ''' <summary>
    ''' Torno sull'elemento
    ''' </summary>
    rdr.MoveToElement()
    ''' <summary>
    ''' Ricordo quale e' la profondita' dell'elemento da cui traggo la collection
    ''' e mi posiziono sul nodo seguente, che dovrebbe essere il suo primo figlio
    ''' </summary>
    Dim prof As Integer = rdr.Depth
    ''' <summary>
    ''' Per ogni figlio, se e' un elemento lo elaboro
    ''' </summary>
    rdr.Read()
    ' With no child nodes the next node is at depth prof or less, such as the end tag of an empty
    ' container. The method then returns without emptying the collection, so the previous forest
    ' types remain.
    If rdr.Depth <= prof Then Exit Sub
    Do
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        ''' <summary>
        ''' Svuoto la collezione e inizio a caricare i dati
        ''' </summary>
        m_dtt.Svuota()

        ' Only the first element child is handed over, and the method returns right after. Reading
        ' any further children is up to XmlTCollectionLeggi.
        XmlTCollectionLeggi(rdr, ns_uri, m_dtt)
        ''' <summary>
        ''' Esco
        ''' </summary>
        XmlEsciDaElemento(rdr, prof)
        Exit Sub

      End If
      rdr.Read()
      ''' <summary>
      ''' Il ciclo continua finche ci sono elementi fratelli nel reader
      ''' </summary>
    Loop While rdr.Depth > prof

  End Sub
  ''' <summary>
  ''' Restituisce il nome xml dell'elemento
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

    If String.IsNullOrEmpty(ns_prefix) Then
      Return "EstGeoMassiDatiTipiForesta"
    Else
      Return ns_prefix & ":EstGeoMassiDatiTipiForesta"
    End If

  End Function

End Class
''' <summary>
''' Classe per contenere le opzioni del calcolo di propagazione dei massi
''' </summary>
''' <remarks>Includendo questa classe nell'impostazione della propagazione,
''' si evita di dovere scrivere separatamente le singole caratteristiche.
''' La serializzazione/de-serializzazione dei dati e'
''' quindi gestita automaticamente dalla classe, senza dover fare ulteriori 
''' operazioni specializzate.
''' </remarks>
Public Class EstGeoMassiDatiOpzioniCalcolo : Implements IXmlConvertibile
  ''' <summary>
  ''' Precisione della propagazione
  ''' </summary>
  ''' <returns>
  ''' Il numero di soli metri sotto il quale si assume che la
  ''' quota di un punto 3D corrente corrisponda alla proiezione nel
  ''' piano del DTM
  ''' </returns>
  Public Property Precisione As Double
  ''' <summary>
  ''' Tmin per i limiti del DTM usati nella verifica della caduta nel 
  ''' suolo esterno 
  ''' </summary>
  ''' <returns> Per ogni passo i-mo del DTM, e' il tempo minimo di 
  ''' attraversamento, entro il quale devono avvenire le interseczioni 
  ''' della traiettoria con i limiti per attribuirle al caso di impatto
  ''' sul suolo esterno </returns>
  Public Property TminIntersezionePerLimiti As Double
  ''' <summary>
  ''' Tmin per lo stesso elemento
  ''' </summary>
  ''' <returns>Per ogni passo i-mo del DTM, tempo minimo di attraversamento
  ''' di due punti contigui della traiettoria effittizia, definita da due
  ''' identici punti calcolati della traiettoria (cosi' per evitare possibili
  ''' intersezioni spurie)</returns>
  Public Property TminIntersezioneStessoElemento As Double
  ''' <summary>
  ''' Tmin per altri elementi
  ''' </summary>
  ''' <returns>Per ogni passo i-mo del DTM, tempo minimo di attraversamento
  ''' di due punti contigui della traiettoria che intersecano lati diversi del
  ''' passo corrente</returns>
  Public Property TminIntersezioneAltroElemento As Double
  ''' <summary>
  ''' Attivazione seme random
  ''' </summary>
  ''' <returns>True se si intende impostare un seme casuale fisso,
  ''' false se si intende usare ogni volta un seme casuale nuovo</returns>
  Public Property UsaSemeFisso As Boolean
  ''' <summary>
  '''Valore per il seme random
  ''' </summary>
  ''' <returns>Il seme casuale da impostare se il flag 
  ''' corrispondente e' true</returns>
  Public Property ValoreSemeFisso As Integer
  ''' <summary>
  ''' Flag scarto minimo
  ''' </summary>
  ''' <returns>True se si intende forzare uno scarto minimo laterale,
  ''' False altrimenti</returns>
  Public Property UsaScartoMinimo As Boolean
  ''' <summary>
  ''' Scarto laterale minimo
  ''' </summary>
  ''' <returns>Il valore minimo di scarto laterale da adottarsi, 
  ''' anche a costo di sforare l'area di scarto</returns>
  Public Property ValoreScartoMinimo As Double
  ''' <summary>
  ''' Flag scarto massimo
  ''' </summary>
  ''' <returns>True se si intende forzare uno scarto massimo laterale,
  ''' False altrimenti</returns>
  Public Property UsaScartoMassimo As Boolean
  ''' <summary>
  ''' Scarto massimo laterale
  ''' </summary>
  ''' <returns>Il valore massimo di scarto laterale da adottarsi, 
  ''' anche a costo di sforare l'area di scarto</returns>
  Public Property ValoreScartoMassimo As Double
  ''' <summary>
  ''' Statistica
  ''' </summary>
  ''' <returns>
  ''' 0 per complessiva,
  ''' 1 per cosinusoidale
  ''' 2 per uniforme
  ''' </returns>
  Public Property Statistica As Integer
  ''' <summary>
  ''' Impostazione per lo scivolamento in caso di tempo minimo
  ''' </summary>
  ''' <returns> La durata di attraversament (in s) al di sotto della
  '''  quale si accetta lo scivolamento del masso</returns>
  Public Property ScivolaSeTmin As Double
  ''' <summary>
  ''' Impostazione per lo scivolamento in caso di distanza minima
  ''' </summary>
  ''' <returns>La distanza (in m) al di sotto della
  ''' quale si accetta lo scivolamento del masso</returns>
  Public Property ScivolaSeDmin As Double
  ''' <summary>
  ''' Velocita' normale minima al suolo
  ''' </summary>
  ''' <returns>Il valore minimo della velocita' normale al suolo [m/s]
  ''' al def\ disopra del quale si considera che il masso possa scivolare</returns>
  Public Property ScivolaSeVnmin As Double
  ''' <summary>
  ''' Condizione di stop
  ''' </summary>
  ''' <returns>0 per valori indipendenti
  ''' 1 per valori congiunti</returns>
  Public Property StopSe As Integer
  ''' <summary>
  ''' Velocita' minima sotto al quale il movimento si arresta
  ''' </summary>
  Public Property StopVmin As Double
  ''' <summary>
  ''' Energia minima sotto la quale il movimento si arresta
  ''' </summary>
  ''' <returns>Il valore minimo in joule dell'energia 
  ''' al def\ disotto del quale il masso si arresta</returns>
  Public Property StopEmin As Double
  ''' <summary>
  ''' Modello di rimbalzo
  ''' </summary>
  ''' <returns>0 se si modella il rimbalzo come 
  ''' urto inelastico,
  ''' 1 se si modella il rimbalzo attraverso
  ''' il COR</returns>
  Public Property ModelloRimbalzo As Integer
  ''' <summary>
  ''' Attivazione correzione velocita'
  ''' </summary>
  ''' <returns>True se si intende correggere
  ''' la velocita' restituita con la scala
  ''' condizionata dalla dipendenza dalla velocita'</returns>
  Public Property ScalaRnV As Boolean
  ''' <summary>
  ''' Coefficiente per la correzione di velocita'
  ''' </summary>
  ''' <returns>Valore del coefficiente di determinazione statistica, 
  ''' compreso tra 0 e 1</returns>
  Public Property ScalaRnKv As Double
  ''' <summary>
  ''' Attivazione della correzione della massa
  ''' </summary>
  Public Property ScalaRnM As Boolean
  ''' <summary>
  ''' Coefficiente di determinazione per la massa
  ''' </summary>
  Public Property ScalaRnKm As Double
  ''' <summary>
  ''' Coefficiente di attrito radente
  ''' </summary>
  ''' <returns>Multiplo del coefficiente di attrito che esplica 
  ''' l'accelerazione di scivolamento</returns>
  Public Property CrspCoefF As Double
  ''' <summary>
  ''' Coefficiente di attrito statico
  ''' </summary>
  ''' <returns>Multiplo del coefficiente di attrito statico che
  ''' deve essere uguale o superato per dare luogo allo scivolamento del masso</returns>
  Public Property CrspCoeSF As Double
  ''' <summary>
  ''' Fattore di riduzione della velocita' normale al suolo
  ''' </summary>
  ''' <returns>valore compreso tra 0 e 1 che definisce quanto la
  ''' velocita' normale al suolo venga preservata nel movimento rettolineo</returns>
  Public Property CrspCoeVn As Double
  ''' <summary>
  ''' Modello di rotolamento/scivolamento
  ''' </summary>
  ''' <returns>0 per colline
  ''' 1 per colline con ostacoli
  ''' 2 per pianeggiante</returns>
  Public Property ModelloRotoScivolamento As Integer
  ''' <summary>
  ''' Modello di simulamento del rotolamento dovuto allo scivolamento
  ''' </summary>
  Public Property SimulaRotolamentoDaScorrimento As Boolean

  Public Sub New()

  End Sub
  ''' <summary>
  ''' Scrive l'elemento corrente XML nel writer
  ''' </summary>
  ''' <param name="wrt">Il writer su cui scrivere, giÃ  posizionato sull'elemento da scrivere</param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("EstGeoMassiDatiOpzioniCalcolo", ns_uri)
    ' Must stay the first attribute written, or ConvertiDaXml rejects the element.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("precisione", ns_uri, XmlConvert.ToString(_Precisione))
    wrt.WriteAttributeString("tminintersezioneperlimiti", ns_uri, XmlConvert.ToString(_TminIntersezionePerLimiti))
    wrt.WriteAttributeString("tminintersezionestessoelemento", ns_uri, XmlConvert.ToString(_TminIntersezioneStessoElemento))
    wrt.WriteAttributeString("tminintersezionealtroelemento", ns_uri, XmlConvert.ToString(_TminIntersezioneAltroElemento))
    ' Booleans are written as "true" or "false". XmlConvert.ToBoolean also accepts "1" and "0" on
    ' reading.
    wrt.WriteAttributeString("usasemefisso", ns_uri, XmlConvert.ToString(_UsaSemeFisso))
    wrt.WriteAttributeString("valoresemefisso", ns_uri, XmlConvert.ToString(_ValoreSemeFisso))
    wrt.WriteAttributeString("usascartominimo", ns_uri, XmlConvert.ToString(_UsaScartoMinimo))
    wrt.WriteAttributeString("valorescartominimo", ns_uri, XmlConvert.ToString(_ValoreScartoMinimo))
    wrt.WriteAttributeString("usascartomassimo", ns_uri, XmlConvert.ToString(_UsaScartoMassimo))
    wrt.WriteAttributeString("valorescartomassimo", ns_uri, XmlConvert.ToString(_ValoreScartoMassimo))
    wrt.WriteAttributeString("statistica", ns_uri, XmlConvert.ToString(_Statistica))
    wrt.WriteAttributeString("scivolasetmin", ns_uri, XmlConvert.ToString(_ScivolaSeTmin))
    wrt.WriteAttributeString("scivolasedmin", ns_uri, XmlConvert.ToString(_ScivolaSeDmin))
    wrt.WriteAttributeString("scivolasevnmin", ns_uri, XmlConvert.ToString(_ScivolaSeVnmin))
    wrt.WriteAttributeString("stopse", ns_uri, XmlConvert.ToString(_StopSe))
    wrt.WriteAttributeString("stopvmin", ns_uri, XmlConvert.ToString(_StopVmin))
    wrt.WriteAttributeString("stopemin", ns_uri, XmlConvert.ToString(_StopEmin))
    wrt.WriteAttributeString("modellorimbalzo", ns_uri, XmlConvert.ToString(_ModelloRimbalzo))
    wrt.WriteAttributeString("scalarnv", ns_uri, XmlConvert.ToString(_ScalaRnV))
    wrt.WriteAttributeString("scalarnkv", ns_uri, XmlConvert.ToString(_ScalaRnKv))
    wrt.WriteAttributeString("scalarnm", ns_uri, XmlConvert.ToString(_ScalaRnM))
    wrt.WriteAttributeString("scalarnkm", ns_uri, XmlConvert.ToString(_ScalaRnKm))
    wrt.WriteAttributeString("crspcoeff", ns_uri, XmlConvert.ToString(_CrspCoefF))
    wrt.WriteAttributeString("crspcoesf", ns_uri, XmlConvert.ToString(_CrspCoeSF))
    wrt.WriteAttributeString("crspcoevn", ns_uri, XmlConvert.ToString(_CrspCoeVn))
    wrt.WriteAttributeString("modellorotoscivolamento", ns_uri, XmlConvert.ToString(_ModelloRotoScivolamento))
    ' This reads the property rather than the backing field, which gives the same value for an
    ' auto property.
    wrt.WriteAttributeString("simularotolamentodascorrimento", ns_uri, XmlConvert.ToString(Me.SimulaRotolamentoDaScorrimento))
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Legge i dati dell'elemento corrente dall'Xml
  ''' </summary>
  ''' <param name="rdr">Il reader posizionato sull'elemento da convertire.
  ''' Verra' controllato che il nodo abbia impostato il proprio nomme e anche il nome
  ''' corretto della versione.
  ''' </param>
  ''' <param name="ns_uri">I namespace definiti esternamente all'elemento e da impiegare</param>
  Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ''' <summary>
    ''' Inizio controllando di avere il giusto nodo
    ''' </summary>
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiOpzioniCalcolo" Then
      Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiOpzioniCalcolo", rdr.LocalName)
    End If
    ''' <summary>
    ''' Controllo che abbia una versione che sto' gestendo
    ''' </summary>
    If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
      ' Only "1.0" is accepted and any other value throws. A new version string needs its own case
      ' here.
      Select Case rdr.Value
        Case "1.0"

        Case Else
          Throw New ErrXmlConvVersioneException("EstGeoMassiDatiOpzioniCalcolo", rdr.Value)
      End Select
    Else
      Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiOpzioniCalcolo", "versione")
    End If

    ' Absent attributes keep the current value and unknown ones are ignored. A conversion error
    ' leaves the attributes already read assigned.
    Do
      Select Case rdr.LocalName
        Case "precisione" : _Precisione = XmlConvert.ToDouble(rdr.Value)
        Case "tminintersezioneperlimiti" : _TminIntersezionePerLimiti = XmlConvert.ToDouble(rdr.Value)
        Case "tminintersezionestessoelemento" : _TminIntersezioneStessoElemento = XmlConvert.ToDouble(rdr.Value)
        Case "tminintersezionealtroelemento" : _TminIntersezioneAltroElemento = XmlConvert.ToDouble(rdr.Value)
        Case "usasemefisso" : _UsaSemeFisso = XmlConvert.ToBoolean(rdr.Value)
        Case "valoresemefisso" : _ValoreSemeFisso = XmlConvert.ToInt32(rdr.Value)
        Case "usascartominimo" : _UsaScartoMinimo = XmlConvert.ToBoolean(rdr.Value)
        Case "valorescartominimo" : _ValoreScartoMinimo = XmlConvert.ToDouble(rdr.Value)
        Case "usascartomassimo" : _UsaScartoMassimo = XmlConvert.ToBoolean(rdr.Value)
        Case "valorescartomassimo" : _ValoreScartoMassimo = XmlConvert.ToDouble(rdr.Value)
        ' No range check is made: any Int32 is stored, even outside the 0 to 2 listed for
        ' Statistica. The same holds for stopse, modellorimbalzo and modellorotoscivolamento.
        Case "statistica" : _Statistica = XmlConvert.ToInt32(rdr.Value)
        Case "scivolasetmin" : _ScivolaSeTmin = XmlConvert.ToDouble(rdr.Value)
        Case "scivolasedmin" : _ScivolaSeDmin = XmlConvert.ToDouble(rdr.Value)
        Case "scivolasevnmin" : _ScivolaSeVnmin = XmlConvert.ToDouble(rdr.Value)
        Case "stopse" : _StopSe = XmlConvert.ToInt32(rdr.Value)
        Case "stopvmin" : _StopVmin = XmlConvert.ToDouble(rdr.Value)
        Case "stopemin" : _StopEmin = XmlConvert.ToDouble(rdr.Value)
        Case "modellorimbalzo" : _ModelloRimbalzo = XmlConvert.ToInt32(rdr.Value)
        Case "scalarnv" : _ScalaRnV = XmlConvert.ToBoolean(rdr.Value)
        Case "scalarnkv" : _ScalaRnKv = XmlConvert.ToDouble(rdr.Value)
        Case "scalarnm" : _ScalaRnM = XmlConvert.ToBoolean(rdr.Value)
        Case "scalarnkm" : _ScalaRnKm = XmlConvert.ToDouble(rdr.Value)
        Case "crspcoeff" : _CrspCoefF = XmlConvert.ToDouble(rdr.Value)
        Case "crspcoesf" : _CrspCoeSF = XmlConvert.ToDouble(rdr.Value)
        Case "crspcoevn" : _CrspCoeVn = XmlConvert.ToDouble(rdr.Value)
        Case "modellorotoscivolamento" : _ModelloRotoScivolamento = XmlConvert.ToInt32(rdr.Value)
        Case "simularotolamentodascorrimento" : _SimulaRotolamentoDaScorrimento = XmlConvert.ToBoolean(rdr.Value)
      End Select

    Loop While rdr.MoveToNextAttribute
    ' Skip called on an attribute moves past the whole element, leaving the reader on the
    ' following node for the caller.
    rdr.Skip()

  End Sub
  ''' <summary>
  ''' Restituisce il nome xml dell'elemento
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

    If String.IsNullOrEmpty(ns_prefix) Then
      Return "EstGeoMassiDatiOpzioniCalcolo"
    Else
      Return ns_prefix & ":EstGeoMassiDatiOpzioniCalcolo"
    End If

  End Function


End Class
End Namespace
