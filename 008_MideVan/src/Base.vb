Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' Tipo di trappola per il cursore nel CAD
''' </summary>
<Serializable()>
Public Enum CadTipoTrappola As Integer
    ''' <summary>
    ''' The values are set explicitly and the type is Serializable, so each mode keeps its number if
    ''' members are added or reordered. Stored or compared values depend on this, so give new modes
    ''' the next free number instead of renumbering.
    ''' </summary>
    EleNodi = 0
    ElePuntiMedi = 1
    EleVicino = 2
    EleIntersezione = 3
    ElePerpendicolare = 4
    Griglia = 5
    GrigliaIntEle = 6
    GrigliaIntCos = 7
    GrigliaIntPro = 8
    Ortogonale = 9
    OrtogonaleIntEle = 10
    OrtogonaleIntGri = 11
    CosNodi = 12
    CosVicino = 13
    CosIntersezione = 14
    CosPerpendicolare = 15
    ProIntersezione = 16
    ProPerpendicolare = 17
End Enum

''' <summary>
''' Delegati di uso comune
''' </summary>
Public Module Deleg

    Public Delegate Function FunG2dPunto(ByVal p As G2dPunto) As G2dPunto
    ''' <summary>
    ''' SubCadDoubleClick, SubCadMouseClick and SubCadMouseMove have the same signature but are
    ''' distinct delegate types. A method converts to any of them, but an instance of one cannot be
    ''' assigned to a variable of another without wrapping it. The same holds for SubDoubleClick and
    ''' SubTextChanged, and for the four MouseEventArgs delegates.
    ''' </summary>
    Public Delegate Sub SubCadDoubleClick(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
    Public Delegate Sub SubCadMouseClick(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
    Public Delegate Sub SubCadMouseMove(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
    Public Delegate Sub SubDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub SubKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Delegate Sub SubMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub SubMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub SubMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub SubMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub SubStr(ByVal s As String)
    Public Delegate Sub SubStrStr(ByVal s0 As String, ByVal s1 As String)
    Public Delegate Sub SubStrStrStr(ByVal s0 As String, ByVal s1 As String, ByVal s2 As String)
    Public Delegate Sub SubTextChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub SubVoid()

End Module

''' <summary>
''' Oggetto convertibile in formato binario
''' </summary>
Public Interface IBinConvertibile

    ''' <summary>
    ''' BinaryReader has no field names or markers. ConvertiDaBin must read exactly the values,
    ''' types and order that ConvertiInBin wrote, and a field added to only one side shifts every
    ''' later read.
    ''' </summary>
    Sub ConvertiInBin(ByVal wrt As System.IO.BinaryWriter)
    Sub ConvertiDaBin(ByVal rdr As System.IO.BinaryReader)

End Interface

''' <summary>
''' Oggetto convertibile in formato XML
''' </summary>
Public Interface IXmlConvertibile

    ''' <summary>
    ''' The caller supplies the namespace URI. Pass the same ns_uri for reading as for writing so
    ''' that the namespace-qualified element names match.
    ''' </summary>
    Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

End Interface

''' <summary>
''' Gestore degli errori
''' </summary>
Public Interface IErrAscoltatore

    ''' <summary>
    ''' Riporta un errore presente nel programma con indicazione del livello di gravità
    ''' </summary>
    ''' <param name="testo">Testo del messaggio</param>
    ''' <param name="liv">Livello di gravità</param>
    ''' <remarks>testo e liv sono gli stessi dei restanti campi della classe Err</remarks>
    Sub Errore(ByVal testo As String, Optional ByVal liv As Err.LivelloErrore = Err.LivelloErrore.Normale)

    ''' <summary>
    ''' Riporta un errore presente nel programma con indicazione del livello di gravità e del titolo
    ''' </summary>
    ''' <param name="testo">Testo del messaggio</param>
    ''' <param name="titolo">Titolo del messaggio</param>
    ''' <param name="liv">Livello di gravità</param>
    ''' <remarks>testo, titolo e liv sono gli stessi dei restanti campi della classe Err</remarks>
    Sub Errore(ByVal testo As String, ByVal titolo As String, ByVal liv As Err.LivelloErrore)


    ReadOnly Property NumeroErrori() As Integer

    Sub AzzeraErrori()

End Interface

''' <summary>
''' Gestore di messaggi
''' </summary>
Public Interface IMsgAscoltatore

    ''' <summary>
    ''' Invia un messaggio
    ''' </summary>
    ''' <param name="testo">Testo del messaggio</param>
    ''' <param name="tipo">Tipo</param>
    ''' <remarks>testo e tipo sono gli stessi dei restanti campi della classe Msg</remarks>
    Sub Messaggio(ByVal testo As String, ByVal tipo As Msg.TipoMessaggio)

    ''' <summary>
    ''' Invia un messaggio con indicazione del tipo e del titolo
    ''' </summary>
    ''' <param name="testo">Testo del messaggio</param>
    ''' <param name="titolo">Titolo</param>
    ''' <param name="tipo">Tipo</param>
    ''' <remarks>testo e tipo sono gli stessi dei restanti campi della classe Msg</remarks>
    Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As Msg.TipoMessaggio)

End Interface

''' <summary>
''' Gestore del dialogo
''' </summary>
Public Interface IMsgDialogo
    Inherits IMsgAscoltatore

    ''' <summary>
    ''' Mette all'utente una domanda rispondibile con si o no
    ''' </summary>
    ''' <param name="testo">Testo dell'interrogazione</param>
    ''' <param name="tipodmd">Tipo dell'interrogazione</param>
    ''' <returns>Tipo della risposta</returns>
    ''' <remarks>Testo e tipo dell'interrogazione (nonchè la risposta) sono gli stessi della classe Msg</remarks>
    Function Domanda(ByVal testo As String,
                     ByVal tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta
    ''' <summary>
    ''' Mette all'utente una domanda rispondibile con si o no
    ''' </summary>
    ''' <param name="testo">Testo dell'interrogazione</param>
    ''' <param name="titolo">Titolo</param>
    ''' <param name="tipodmd">Tipo dell'interrogazione</param>
    ''' <returns>Tipo della risposta</returns>
    ''' <remarks>Titolo, testo e tipo dell'interrogazione (nonchè la risposta) sono gli stessi della classe Msg</remarks>
    Function Domanda(ByVal testo As String,
                     ByVal titolo As String,
                     ByVal tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta

End Interface

''' <summary>
''' Gestore dell'avanzamento
''' </summary>
Public Interface IMsgAvanzamento

    ''' <summary>
    ''' Indica il progredire dell'elaborazione e permette di capire se la cancellazione è stata richiesta
    ''' </summary>
    ''' <param name="np">Incremento percentuale (da specificare come intero da 0 a 100)</param>
    Sub Avanza(ByVal np As Integer)

    ''' <summary>
    ''' This is read-only here, so users of this interface can only observe a cancellation request,
    ''' not raise one. CancellazioneEffettuata is settable through the interface, so the side doing
    ''' the work can record that it actually stopped.
    ''' </summary>
    ReadOnly Property CancellazioneRichiesta() As Boolean
    Property CancellazioneEffettuata() As Boolean

End Interface

''' <summary>
''' Gestore dell'ultimazione dell'elaborazione
''' </summary>
Public Interface IMsgUltimazione
    Inherits IMsgAvanzamento

    ''' <summary>
    ''' Both properties are settable and independent of the percentage passed to Avanza. Nothing in
    ''' this contract keeps PassoAttuale within NumeroPassi, so whoever sets one must keep the other
    ''' consistent.
    ''' </summary>
    Property NumeroPassi() As Integer
    Property PassoAttuale() As Integer

End Interface

''' <summary>
''' Gestore della seriallizzazione
''' </summary>
Public Interface IMsgEsecuzione

#Region "Proprietà"
    ''' <summary>
    ''' IMsgDialogo inherits IMsgAscoltatore and IErrAscoltatoreEsteso inherits IErrAscoltatore, so
    ''' one object can be returned for both properties of each pair.
    ''' </summary>
    ReadOnly Property MsgAscoltatore() As IMsgAscoltatore
    ReadOnly Property MsgDialogo() As IMsgDialogo
    ReadOnly Property MsgAvanzamento() As IMsgAvanzamento
    ReadOnly Property MsgUltimazione() As IMsgUltimazione
    ReadOnly Property ErrAscoltatore() As IErrAscoltatore
    ReadOnly Property ErrAscoltatoreEsteso() As IErrAscoltatoreEsteso
#End Region

End Interface


''' <summary>
''' This inherits IErrAscoltatore, so any implementation must also provide the plain Errore
''' overloads, NumeroErrori and AzzeraErrori.
''' </summary>
Public Interface IErrAscoltatoreEsteso
    Inherits IErrAscoltatore

    ''' <summary>
    ''' Riporta un errore relativo ad un testo inadatto con indicazione del livello di gravità
    ''' </summary>
    ''' <param name="s">Testo inadatto</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreTestoInadatto(ByVal s As String, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' Riporta un errore relativo ad un testo inadatto con indicazione del livello di gravità e del titolo
    ''' </summary>
    ''' <param name="s">Testo inadatto</param>
    ''' <param name="titolo">Titolo del messaggio</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreTestoInadatto(ByVal s As String, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' Riporta un errore relativo ad un numero inadatto con indicazione del livello di gravità
    ''' </summary>
    ''' <param name="v">Numero inadatto</param>
    ''' <param name="g">Grandezza associata</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' Riporta un errore relativo ad un numero inadatto con indicazione del livello di gravità e del titolo
    ''' </summary>
    ''' <param name="v">Numero inadatto</param>
    ''' <param name="g">Grandezza associata</param>
    ''' <param name="titolo">Titolo del messaggio</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' Riporta un errore relativo ad un indice inadatto con indicazione del livello di gravità
    ''' </summary>
    ''' <param name="i">Indice inadatto</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' Riporta un errore relativo ad un indice inadatto con indicazione del livello di gravità e del titolo
    ''' </summary>
    ''' <param name="i">Indice inadatto</param>
    ''' <param name="titolo">Titolo del messaggio</param>
    ''' <param name="liv">Livello di gravità</param>
    Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal titolo As String, ByVal liv As Err.LivelloErrore)


    ''' <summary>
    ''' In every limit overload the offending value v comes first, then the bound, then the quantity
    ''' g. The titolo overload places the title just before liv, and the msg overloads add one
    ''' leading String. v and the bound are both Double, so passing them swapped, or passing a
    ''' minimum to the Sup overload, still compiles.
    ''' </summary>
    Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As Err.LivelloErrore)
    Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As Err.LivelloErrore)
    Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal liv As Err.LivelloErrore)
    Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, Optional ByVal liv As Err.LivelloErrore = Err.LivelloErrore.Normale)
    Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    ''' <summary>
    ''' vmin comes before vmax. Both are Double, so a swapped pair still compiles without warning.
    ''' </summary>
    Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As Err.LivelloErrore)
    Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, Optional ByVal liv As Err.LivelloErrore = Err.LivelloErrore.Normale)
    Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

End Interface

''' <summary>
''' Interfaccia dell'autodiagnosi
''' </summary>
Public Interface IErrAutoDiagnosi

    ''' <summary>
    ''' Avvia l'autodiagnosi
    ''' </summary>
    ''' <returns>Numero di errori trovati</returns>
    ''' <remarks>Nel caso in cui il gestore degli errori implementi IErrAscoltatoreEsteso
    ''' verrà chiamato ErrAscoltatoreEsteso.AzzeraErrori all'avvio e verranno
    ''' segnalati tutti gli errori trovati. Non viene attivato ErrAscoltatore.AzzeraErrori.</remarks>
    Function Controlla() As Integer

    ''' <summary>
    ''' This returns the same Integer result as Controlla(), but it reports to the listener passed
    ''' in by the caller.
    ''' </summary>
    Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

End Interface

''' <summary>
''' Figura piana
''' </summary>
Public Interface IG2dFigura
    Inherits ICloneable

    ''' <summary>
    ''' Trasla la figura di un vettore v
    ''' </summary>
    ''' <param name="v">Vettore di traslazione</param>
    Sub Trasla(ByVal v As G2dVettore)

    ''' <summary>
    ''' Ruota la figura di teta (in radianti) rispetto al punto (x0,y0)
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione (in radianti) misurato in senso antiorario</param>
    ''' <param name="x0">Prima coordinata del centro di rotazione</param>
    ''' <param name="y0">Seconda coordinata del centro di rotazione</param>
    Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double)

    ''' <summary>
    ''' Trasforma la figura secondo una trasformazione assegnata
    ''' </summary>
    ''' <param name="t">Trasformazione</param>
    ''' <remarks>La trasformazione è prodotta attraverso la classe G2dTrasf 
    ''' (verificare la corretta successione delle moltiplicazioni quando si usa l'associatività)</remarks>
    Sub Trasforma(ByVal t As G2dTrasf)


    ''' <summary>
    ''' Stabilisce se la figura sia limitata o meno
    ''' </summary>
    ReadOnly Property Limitato() As Boolean

    ''' <summary>
    ''' Legge il più piccolo rettangolo (con i lati paralleli agli assi)
    ''' che contiene strettamente la figura
    ''' </summary>
    ''' <returns>Riferimento al rettangolo ad esito positivo, Nothing in caso negativo</returns>
    ''' <remarks>Un esito negativo si verifica quando la figura non è limitata (ad esempio una semiretta)</remarks>
    Function Limiti() As G2dRett

End Interface

''' <summary>
''' Figura nello spazio
''' </summary>
Public Interface IG3dFigura
    Inherits ICloneable

    ''' <summary>
    ''' Trasla la figura di un vettore v
    ''' </summary>
    ''' <param name="v">Vettore di traslazione</param>
    Sub Trasla(ByVal v As G3dVettore)

    ''' <summary>
    ''' Trasforma la figura secondo una trasformazione assegnata
    ''' </summary>
    ''' <param name="t">Trasformazione</param>
    ''' <remarks>La trasformazione è prodotta attraverso la classe G3dTrasf 
    ''' (verificare la corretta successione delle moltiplicazioni quando si usa l'associatività)</remarks>
    Sub Trasforma(ByVal t As G3dTrasf)

    ''' <summary>
    ''' Stabilisce se la figura sia limitata o meno
    ''' </summary>
    ReadOnly Property Limitato() As Boolean

    ''' <summary>
    ''' Legge il più piccolo rettangolo (con i lati paralleli agli assi)
    ''' che contiene strettamente la figura
    ''' </summary>
    ''' <returns>Riferimento al rettangolo ad esito positivo, Nothing in caso negativo</returns>
    ''' <remarks>Un esito negativo si verifica quando la figura non è limitata (ad esempio una semiretta)</remarks>
    Function Limiti() As G3dRett

End Interface

''' <summary>
''' PcVal is the Default property, so lin(i) reads or writes the i-th point directly. PcNum gives
''' the number of points that i can address.
''' </summary>
Public Interface IG2dLinea
    Inherits IG2dFigura

    Function Punto(ByVal t As Double) As G2dPunto

    ReadOnly Property PcNum() As Integer
    Default Property PcVal(ByVal i As Integer) As G2dPunto

    Function Distanza(ByVal p As G2dPunto) As Double
    ''' <summary>
    ''' ppr is only an output. Check the Boolean result before using it.
    ''' </summary>
    Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean

    ''' <summary>
    ''' The Boolean overloads only test for an intersection. The Integer overloads also take ip, a
    ''' G2dInsPunti, to collect the points. Overloads are selected by parameter type: two points, a
    ''' point and a G2dVettore, or three points for the c overloads.
    ''' </summary>
    Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean
    Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer
    ''' <summary>
    ''' rag is Optional in an interface. Visual Basic compiles the default into each call site,
    ''' taken from the type the caller calls through. A different default declared in an
    ''' implementing class is ignored for calls made through IG2dLinea, and changing this False
    ''' requires the callers to be rebuilt.
    ''' </summary>
    Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                       Optional ByVal rag As Boolean = False) As Boolean
    Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                       ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer
    Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean
    Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer

    Function Interseca(ByVal lin As IG2dLinea) As Boolean
    Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer

End Interface

Public Interface IG2dArea
    Inherits IG2dFigura

    Function Area() As Double
    Function Baricentro() As G2dPunto

    ''' <summary>
    ''' These methods return their results only through ByRef arguments. Pass variables or
    ''' properties, because Visual Basic discards the values written back to an expression.
    ''' </summary>
    Sub MomStatici(ByVal p0 As G2dPunto,
                   ByRef Sx As Double, ByRef Sy As Double)
    Sub MomInerziaCen(ByRef Jx As Double, ByRef Jy As Double, ByRef Jxy As Double)

    Function Contiene(ByVal p As G2dPunto) As Boolean

End Interface

''' <summary>
''' Unlike IG2dLinea, this has no point access and no Interseca. Code written against IG2dLinea
''' cannot be reused unchanged on 3D lines.
''' </summary>
Public Interface IG3dLinea
    Inherits IG3dFigura

    Function Punto(ByVal t As Double) As G3dPunto

    Function Lunghezza() As Double

    Function Distanza(ByVal p As G3dPunto) As Double
    ''' <summary>
    ''' ppr is only an output. Check the Boolean result before using it.
    ''' </summary>
    Function Proietta(ByVal p As G3dPunto, ByRef ppr As G3dPunto) As Boolean

End Interface

''' <summary>
''' Every element also inherits ICloneable and IXmlConvertibile, so besides Esegui it must be able
''' to copy itself and round-trip through XML with a given ns_uri.
''' </summary>
Public Interface IRelElemento
    Inherits ICloneable, IXmlConvertibile

    Sub Esegui(ByVal s As IRelScrittore, ByVal o As RelOpzRelazione, ByVal ops As RelOpzScrittore)

End Interface

Public Interface IRelInlinea
    Inherits ICloneable, IXmlConvertibile

    ReadOnly Property UsaTesto() As Boolean
    ReadOnly Property Testo() As RelTesto
    ReadOnly Property UsaImmagine() As Boolean
    ReadOnly Property Immagine() As RelImmagine
    ReadOnly Property UsaACapo() As Boolean

End Interface

Public Interface IRelInsACapo

    Sub ACapo()

End Interface

''' <summary>
''' Overloads are chosen at compile time by the static types of the trailing arguments. RelCarTipo
''' and RelPosTesto are separate enums, and OpzTestoSimbolo, OpzTestoNumero and OpzTesto distinguish
''' otherwise identical signatures. The style sti is always the last argument, so keep it last in
''' any new overload.
''' </summary>
Public Interface IRelInsTesti

    Sub Inserisci(ByVal t As RelTesto)

    Sub Inserisci(ByVal testo As String)
    Sub Inserisci(ByVal testo As String, ByVal sti As RelStileTes)
    Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo)
    Sub Inserisci(ByVal testo As String, ByVal pos As RelStileTes.RelPosTesto)
    Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo, ByVal pos As RelStileTes.RelPosTesto)

    Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema)
    Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal sti As RelStileTes)
    Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTestoSimbolo)
    Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTestoSimbolo,
                  ByVal sti As RelStileTes)

    Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTestoNumero)
    Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTestoNumero,
                  ByVal sti As RelStileTes)

    Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTesto)
    Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema,
                  ByVal opz As UMis.OpzTesto,
                  ByVal sti As RelStileTes)

    Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni)
    Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal sti As RelStileTes)
    Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTestoSimbolo)
    Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTestoSimbolo,
                  ByVal sti As RelStileTes)

    Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTestoNumero)
    Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTestoNumero,
                  ByVal sti As RelStileTes)

    Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTesto)
    Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni,
                  ByVal opz As UMis.OpzTesto,
                  ByVal sti As RelStileTes)

End Interface

Public Interface IRelInsImmagini
    Sub Immagine(ByVal nomefile As String,
                 ByVal f As RelImmagine.RelImgFormato)

    Sub Immagine(ByVal nomefile As String,
                 ByVal f As RelImmagine.RelImgFormato,
                 ByVal md As RelStileImm.RelDimImmagine,
                 ByVal bcm As Single, ByVal hcm As Single)

    Sub Immagine(ByVal nomefile As String,
                 ByVal f As RelImmagine.RelImgFormato,
                 ByVal sti As RelStileImm)

End Interface

Public Interface IRelInsInlinea
    Inherits IRelInsTesti, IRelInsImmagini, IRelInsACapo

    Function Estrai() As IRelInlinea
    Function Leggi(ByVal i As Integer) As IRelInlinea
    Sub Elimina(ByVal i As Integer)

End Interface

Public Interface IRelInsElementi

    Sub Aggiungi(ByVal e As IRelElemento)
    Function Rimuovi() As IRelElemento

    Function Leggi(ByVal i As Integer) As IRelElemento
    Sub Elimina(ByVal i As Integer)

End Interface

Public Interface IRelScrittore

    ReadOnly Property InfoLivTitolo() As Integer

    Sub PreparaStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore)
    Sub ApriCorpo(ByVal ops As RelOpzScrittore)
    Sub ScriviCopertina(ByVal c As RelCopertina, ByVal ops As RelOpzScrittore)
    Sub ScriviTitolo(ByVal t As RelETitolo, ByVal ops As RelOpzScrittore)
    Sub ScriviParagrafo(ByVal p As RelEParagrafo, ByVal ops As RelOpzScrittore)
    Sub ScriviTabella(ByVal t As RelETabella, ByVal ops As RelOpzScrittore)
    Sub ScriviImmagine(ByVal i As RelEImmagine, ByVal ops As RelOpzScrittore)
    Sub ChiudiCorpo(ByVal ops As RelOpzScrittore)

End Interface

Public Interface ICadBlocco
    ''' <summary>
    ''' Aggiunge un arco di cerchio al disegno (serie di segmenti)
    ''' </summary>
    ''' <param name="p0">Primo punto</param>
    ''' <param name="p1">Secondo punto intermedio</param>
    ''' <param name="p2">Terzo punto finale</param>
    ''' <param name="info">Informazioni</param>
    ''' <param name="col">Colore</param>
    ''' <remarks>Vengono create tante linee quanto prodotto dei livelli
    ''' di dettaglio vertice per stile del tratto; il tipo di tratto degli 
    ''' arco risultante è a linea continua (su disegno in carta e su disegno in "realtà)</remarks>
    Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto,
                     Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    ''' <summary>
    ''' Aggiunge un arco di cerchio al disegno (serie di segmenti) con stile di tratto definito
    ''' </summary>
    ''' <param name="p0">Primo punto</param>
    ''' <param name="p1">Secondo punto intermedio</param>
    ''' <param name="p2">Terzo punto finale</param>
    ''' <param name="info">Informazioni</param>
    ''' <param name="col">Colore</param>
    ''' <param name="isttr">Indice dello stile del tratto</param>
    Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto,
                     ByVal info As String, ByVal col As Color,
                     ByVal isttr As Integer)

    ''' <summary>
    ''' Aggiunge un cerchio al disegno (serie di segmenti)
    ''' </summary>
    ''' <param name="c">Centro del cerchio</param>
    ''' <param name="d">Diametro</param>
    ''' <param name="info">Informazioni</param>
    ''' <param name="col">Colore</param>
    ''' <remarks>Crea tante linee quanto prodotto dei livelli
    ''' di dettaglio vertice per stile del tratto; il tipo di tratto a questo punto
    ''' è a linea continua; nulla è ancora detto sul retino che deve riempire il
    ''' cerchio</remarks>
    Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double,
                        Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    ''' <summary>
    ''' Aggiunge un cerchio al disegno (serie di segmenti) con stili definiti
    ''' </summary>
    ''' <param name="c">Centro del cerchio</param>
    ''' <param name="d">Diametro</param>
    ''' <param name="info">Informazioni</param>
    ''' <param name="col">Colore</param>
    ''' <param name="isttr">Indice dello stile del tratto</param>
    ''' <param name="istre">Indice dello stile del retino</param>
    ''' <remarks>Modifica con l'aggiunta degli indici gli elementi inseriti
    ''' con AggiungiCerchio priva dei parametri con gli stili</remarks>
    Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double,
                        ByVal info As String, ByVal col As Color,
                        ByVal isttr As Integer, ByVal istre As Integer)

    ''' <summary>
    ''' Aggiunge un poligono al disegno
    ''' </summary>
    ''' <param name="pol">Poligono da aggiungere</param>
    ''' <param name="info">Informazioni</param>
    ''' <param name="col">Colore</param>
    ''' <remarks>(VEDI NOTE SU CADBLOCCO.AGGIUNGIARCO)</remarks>
    Sub AggiungiPoligono(ByVal pol As G2dPoligono,
                         Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    ''' <summary>
    ''' As in AggiungiCerchio, the overload with trailing Integer arguments takes style indices:
    ''' isttr for the stroke and istre for the hatch. Per the AggiungiArco remarks, the shorter
    ''' overload leaves the stroke as a continuous line.
    ''' </summary>
    Sub AggiungiPoligono(ByVal pol As G2dPoligono,
                         ByVal info As String, ByVal col As Color,
                         ByVal isttr As Integer, ByVal istre As Integer)

    Sub AggiungiPolilinea(ByVal pol As G2dPolilinea,
                          Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    ''' <summary>
    ''' Polylines are not closed areas, so only the stroke index isttr is accepted here, with no
    ''' hatch index.
    ''' </summary>
    Sub AggiungiPolilinea(ByVal pol As G2dPolilinea,
                          ByVal info As String, ByVal col As Color,
                          ByVal isttr As Integer)

    Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                         Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                         ByVal info As String, ByVal col As Color,
                         ByVal isttr As Integer)

    Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                      ByVal info As String, ByVal col As Color)

    Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                      ByVal info As String, ByVal col As Color,
                      ByVal isttr As Integer)

    Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String,
                      ByVal ang As Double, ByVal all As G2d.Allineamento,
                      Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String,
                      ByVal ang As Double, ByVal all As G2d.Allineamento,
                      ByVal info As String, ByVal col As Color,
                      ByVal istte As Integer)

    Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double,
                             ByVal txt As String, ByVal ang As Double,
                             ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento,
                             ByVal marg As G2d.MarginiRett,
                             ByVal info As String, ByVal col As Color)

    Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double,
                             ByVal txt As String, ByVal ang As Double,
                             ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento,
                             ByVal marg As G2d.MarginiRett,
                             ByVal info As String, ByVal col As Color,
                             ByVal istte As Integer)

    Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                      ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento,
                      Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                      ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento,
                      ByVal info As String, ByVal col As Color,
                      ByVal istqu As Integer)

    Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                      ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento,
                      Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto,
                      ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento,
                      ByVal info As String, ByVal col As Color,
                      ByVal istqu As Integer)

    Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                              ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal info As String, ByVal col As Color)

    Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                              ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal info As String, ByVal col As Color,
                              ByVal istqu As Integer)

    Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                              ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal info As String, ByVal col As Color)

    Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                              ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal info As String, ByVal col As Color,
                              ByVal istqu As Integer)

    Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean,
                        ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing)

    Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean,
                        ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color,
                        ByVal istve As Integer)

    Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean,
                        ByVal tes As String, ByVal all As G2d.Allineamento, Optional ByVal info As String = "",
                        Optional ByVal col As Color = Nothing)

    Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean,
                        ByVal tes As String, ByVal all As G2d.Allineamento, ByVal info As String,
                        ByVal col As Color, ByVal istve As Integer)

    Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double,
                              ByVal v0 As Double, ByVal v1 As Double,
                              ByVal info As String, ByVal col As Color)

    Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double,
                              ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double,
                              ByVal v0 As Double, ByVal v1 As Double,
                              ByVal info As String, ByVal col As Color,
                              ByVal istsg As Integer)

    Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color,
                             ByVal info As String, ByVal col As Color)

    Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color,
                             ByVal info As String, ByVal col As Color,
                             ByVal istim As Integer)

    Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color,
                              ByVal info As String, ByVal col As Color)

    Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color,
                              ByVal info As String, ByVal col As Color,
                              ByVal istim As Integer)

    Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double,
                          ByVal info As String, ByVal col As Color)

    Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double,
                          ByVal info As String, ByVal col As Color,
                          ByVal istim As Integer)

    Sub AggiungiElemento(ByVal ele As CadElemento)

End Interface

''' <summary>
''' Friend types are visible only inside this assembly, so these three can change without affecting
''' outside code. They cannot appear in the signature of any Public member.
''' </summary>
Friend Interface ICadCondizione

    ''' <summary>
    ''' Verifica, ICadOperazione.Esegui and ICadRicerca.Conclusa all receive the same triple: the
    ''' element, the index of its level and its index within that level.
    ''' </summary>
    Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean

End Interface

Friend Interface ICadOperazione

    ReadOnly Property Modifica() As Boolean

    Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer)

End Interface

Friend Interface ICadRicerca

    Function Conclusa(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean

    ReadOnly Property Numero() As Integer
    ''' <summary>
    ''' Read IndiceLivello and IndiceElemento with the same i to locate one found element. i is
    ''' bounded by Numero.
    ''' </summary>
    ReadOnly Property IndiceLivello(ByVal i As Integer) As Integer
    ReadOnly Property IndiceElemento(ByVal i As Integer) As Integer

    Sub Esegui(ByVal o As ICadOperazione)

End Interface

Public Interface ICadDisegno
    Inherits ICadBlocco

    Sub SvuotaLivelloAttivo()

    Sub SvuotaLivelli()

    Sub SvuotaLivelliEStili()

    ''' <summary>
    ''' soloele is an Optional parameter of an interface, so the False default is compiled into
    ''' callers and taken from ICadDisegno, not from the implementing class.
    ''' </summary>
    Sub SvuotaTutto(Optional ByVal soloele As Boolean = False)

    Function LunghezzaRealeDaFoglio(ByVal lf As Double) As Double

    Function LunghezzaFoglioDaReale(ByVal lr As Double) As Double

    Function LunghezzaRealeDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double

    Function LunghezzaFoglioDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double

    ReadOnly Property Stili() As ICadStili

    ReadOnly Property Livelli() As ICadLivelli

End Interface

Public Interface ICadDxf
    Inherits ICadDxfLivelli, ICadDxfDisegno

    Sub AvviaScrittura()

    Sub TerminaScrittura()

End Interface

Public Interface ICadDxfLivelli

    Sub AttivaLayer(ByVal lan As String)

    Sub ScriviLayer(ByVal lan As String)

End Interface

Public Interface ICadDxfDisegno

    ''' <summary>
    ''' Each Scrivi method receives the geometry and the transform tr_rf as separate arguments.
    ''' Styles are passed as objects (CadStileTratto, CadStileRetino and so on), not as the integer
    ''' indices that ICadBlocco takes.
    ''' </summary>
    Sub ScriviSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal tr_rf As G2dTrasf,
                       ByVal col As Color, ByVal csttr As CadStileTratto)

    Sub ScriviPolilinea(ByVal pol As G2dPolilinea, ByVal tr_rf As G2dTrasf,
                        ByVal col As Color, ByVal csttr As CadStileTratto)

    Sub ScriviPoligono(ByVal pol As G2dPoligono, ByVal tr_rf As G2dTrasf,
                       ByVal col As Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino)

    Sub ScriviArco(ByVal c As G2dPunto, ByVal r As Double,
                   ByVal ai As Double, ByVal af As Double,
                   ByVal tr_rf As G2dTrasf,
                   ByVal col As Color, ByVal csttr As CadStileTratto)

    ''' <summary>
    ''' This takes r. ICadBlocco.AggiungiCerchio takes the diameter d, so do not pass d through
    ''' unchanged between the two.
    ''' </summary>
    Sub ScriviCerchio(ByVal c As G2dPunto, ByVal r As Double,
                      ByVal tr_rf As G2dTrasf,
                      ByVal col As Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino)

    Sub ScriviTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
                    ByVal tr_rf As G2dTrasf,
                    ByVal col As Color, ByVal cstte As CadStileTesto)

    Sub ScriviQuota(ByVal pl0 As G2dPunto, ByVal pl1 As G2dPunto, ByVal ptes As G2dPunto, ByVal ta As Boolean,
                    ByVal s As String, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento,
                    ByVal tr_rf As G2dTrasf,
                    ByVal col As Color, ByVal cstqu As CadStileQuota)

End Interface
