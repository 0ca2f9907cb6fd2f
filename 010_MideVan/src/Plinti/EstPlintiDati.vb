Imports System.Xml


Namespace Plinti

    ''' <summary>
    ''' Dati generali per la definizione delle Fondazione in Plinto
    ''' </summary>
Public Class EstPlintiDati
   Implements IXmlConvertibile

   '*******************************************************************
   '     dimensione dei dati
   '     -----------------------------------------------------------
   '     dati_nm.........................1+n
   '        titolo programma ....(string) 1+ 20 
   '        verione programma ...(string) 1+ 20


   '     dati_ntc18......................7
   '         - versione...........(string) 1+  3
   '         - combinazione.......(int)......1
   '         - rck................(int)......1
   '         - gammaC.............(double)...1
   '         - fyk................(int)......1
   '         - gammaS.............(double)...1
   '         - copriferro.........(int)......1

   '     dati_pq.........................1+(10+5)*ndimx = 1+15*ndimx
   '         - versione.....................(int)........1
   '         - gambo a.....................(reale)......1
   '         - gambo b.....................(reale)......1
   '         - base a......................(reale)......1
   '         - base b......................(reale)......1
   '         - gambo e_alt.................(reale)......1
   '         - gambo e_bas.................(reale)......1
   '         - gambo int...................(interv)....1
   '         - gambo asx...................(reale)......1
   '         - gambo asy...................(reale)......1
   '         - base h......................(reale)......1
   '         - base ist....................(reale)......1
   '         - base int....................(interv)....1
   '         - base asx....................(reale)......1
   '         - base asy....................(reale)......1

   '     dati_pr........................... 1+(10+8)*ndimx  = 1+18*ndimx
   '         - versione.....................(int)........1
   '         - gambo a.....................(reale)......1
   '         - gambo b.....................(reale)......1
   '         - base a......................(reale)......1
   '         - base b......................(reale)......1
   '         - gambo e_alt.................(reale)......1
   '         - gambo e_bas.................(reale)......1
   '         - gambo int...................(interv)....1
   '         - gambo asx...................(reale)......1
   '         - gambo asy...................(reale)......1
   '         - base h......................(reale)......1
   '         - base ist.......................(reale)......1
   '         - base intsx.....................(interv)......1
   '         - base intsy.....................(interv)......1
   '         - base asx.......................(reale)......1
   '         - base asy.......................(reale)......1

   '     dati_bi.........................1+(10+5) = 16
   '         - versione.....................(int)........1
   '         - lato a......................(reale)......1
   '         - lato b......................(reale)......1
   '         - altezza.....................(reale)......1
   '         - intermedio..................(interv)....1
   '         - asx.........................(reale)......1
   '         - asy.........................(reale)......1
   '         - lim___..................(reale)......1
   '         - lims___.................(reale)......1
   '         - forma mensola...............(logico).....1
   '         - versione ottagonale.........(logico).....1
   '         - lato___.....................(reale)......1
   '         - asx_o.......................(reale)......1
   '         - asy_o.......................(reale)......1

   '     dati_pq1........................1+(10+6)*ndimx  = 1+16*ndimx
   '         - versione.....................(int)........1
   '         - lato a......................(reale)......1
   '         - lato b......................(reale)......1
   '         - altezza.....................(reale)......1
   '         - intermedio..................(interv)....1
   '         - asx.........................(reale)......1
   '         - asy.........................(reale)......1
   '         - lim___....................(reale).....1
   '         - lims___.................(reale)......1
   '         - dimensione ___.................(reale)......1
   '         - forma mensola...............(logico).....1
   '         - versione ottagonale.........(logico).....1
   '         - lato___.....................(reale)......1
   '         - asx_o.......................(reale)......1
   '         - asy_o.......................(reale)......1
   '         - opzione forma angolari......(logico).....1


   '     dati_pr1........................ 1+(10+6)*ndimx  = 1+16*ndimx
   '         - versione.....................(int)........1
   '         - lato a......................(reale)......1
   '         - lato b......................(reale)......1
   '         - altezza.....................(reale)......1
   '         - intermedio..................(interv)....1
   '         - asx.........................(reale)......1
   '         - asy.........................(reale)......1
   '         - lim___....................(reale)......1
   '         - lims___.................(reale)......1
   '         - dimensione sblm.................(reale)......1
   '         - forma mensola...............(logico).....1
   '         - versione ottagonale.........(logico).....1
   '         - lato___.....................(reale)......1
   '         - asx_o.......................(reale)......1
   '         - asy_o.......................(reale)......1

   '     dati_ciotto..................... 1 +(10+8)*ndimx = 1+18*ndimx
   '         - versione.....................(int)........1
   '         - lato a......................(reale)......1
   '         - lato b......................(reale)......1
   '         - lato h......................(reale)......1
   '         - intermedio..................(interv)....1
   '         - asx.........................(reale)......1
   '         - asy.........................(reale)......1
   '         - lims___.................(reale)......1
   '         - diametro/lato__.................(reale)......1
   '         - incidenza__.....................(reale)......1
   '         - dimalt..........................(reale)......1
   '         - dimplint.......................(reale)......1
   '         - diametro a......................(reale)......1
   '         - diametro b......................(reale)......1
   '         - asz.........................(reale)......1

   '     dati_paf........................1+(10+2)*ndimx  = 1+12*ndimx
   '         - versione.....................(int)........1
   '         - inizio forma libera.........(logico).....1
   '         - fine forma libera...........(logico).....1
   '         - raggio gambo................(logico).....1
   '         - raggio base.................(logico).....1
   '         - lato___................(reale)......1
   '         - lims___.................(reale)......1
   '         - forma mensola...............(logico).....1
   '         - versione ottagonale.........(logico).....1
   '         - lato___.....................(reale)......1
   '         - asx_o.......................(reale)......1
   '         - asy_o.......................(reale)......1

   '     dati_tpal........................1+13  = 14
   '          - nome palo(string).............1+11
   '          - versione...........(int)...1
   '          - sigla tipo palo....(int)...1
   '          - diametro palo......(real)...1
   '          - fyk palo...........(int)...1
   '          - gammaS acciaio.....(real)...1
   '          - altezza gambo......(int)...1
   '          - distanza piedritto.(int)...1
   '          - numero piedritti...(int)...1
   '           diametro piedritto..(int)...1
   '          - rcdj tavola........(int)...1
   '          - delta coperf......(real)...1


   '     dati_str............ 3+n1*(8+(4+n2*16)) = 3+n1*(12+64)
   '          - versione........(int).............1
   '          - titolo.............(string)......8
   '          - n1 siti.....(int).............1
   '          - n2 punti prova......(int).............1
   '         record siti sondaggio:
   '          - nome del sito......(string).......8
   '          - numero punti prova.(int).............1
   '          -- inizio punto di prova n2> since ---------------------------------------
   '         |- coordinate x,y......(double,double)..2*2 = 4
   '         |- n. strati spt....(int).............1
   '         |- riga 10 valori spt..(int,n1*9+1)..16*1
   '         |- valore rocca/natura.(int).............1
   '          --------------------------------------------------------------------------


   '     dati_caso....................1+(6)*ndimx  = 1+6*ndimx
   '         - versione(int)......................1
   '         - sigla dataset(string)..............31
   '         - Caso vincolato.....(int)...1
   '         - direzione azione...(int)...1
   '         - direzione An.......(real)...1

   '     dati_pm.............. 1+ndimx*153
   '         - tipo di plinto (int).....................1
   '         - puntat al plinto (int)...................1
   '         - nome del plinto (string)...............33
   '         - Nodo3D al plinto (int)...................1
   '         - xyz del plinto (reali doppi)..............2 + 1
   '         - rotaz plinto e pilastro (real doppi)................2 + 2 = 4
   '         - tipo pilastro (int)......................1


   '      dati_azn....1 + (5+9+3)*ndimx*ndimc = 1 + 17*ndimx*ndimc
   '         - versione.................(int)..........1
   '         - ntipo azioni focus.......(int)..........1
   '         - np per focus.............(int)..........1
   '         - mofsa....................(real)......3*1
   '         - force....................(real)......3*1
   '         - devsde...................(real)......1*3*2
   '         - posdzl...................(real)......3*1
   '         - pesu.....................(real)......1*1
   '         - incn.....................(real)......3*1
   '         - mdz......................(real)......1*1
   '       ndimx = 1 + (max num puntimaglia)/2
   '       ndimc = max num casi
   '******************************************************************************


   '******************************************************************************
   '     dimensione dei dati totali: D
   '******************************************************************************
   '     ndimx = 1 + (max num puntimaglia)/2
   '     ndimc = max num casi
   ' 
   '                   D =       1+1+3+7             + 1+15*ndimx       + 1+18*ndimx        +17    +1+12*ndimx     +1+14+1+3+67+1+6*ndimx+1+177*ndimx+1+17*ndimx*ndimc
   '                     =               12                   +                   40400 + 1+12*ndimx  +   15+ 1 +3+67+   1 + 6*ndimx +   1+177*ndimx+1+17*ndimx*ndimc 
   '                     =                                                        40400           +  12*ndimx  +     97    +          6*ndimx +     177*ndimx +1+17*ndimx*ndimc

   '                     = 40400 + (24 + 6 + 177)*ndimx + 98 + 17*ndimx*ndimc

   '******************************************************************************
   '    D = 40400 + 207 * ndimx + 98 + 17*ndimx*ndimc  =   40498 +  207*ndimx  + 17* ndimx*ndimc
   '******************************************************************************


   Private m_titprg As String = String.Empty
   ''' <summary>
   ''' Both strings start empty, so ConvertiInXml writes titprg and verprg as empty attributes until
   ''' they are set.
   ''' </summary>
   Private m_verprg As String = String.Empty

   ''' <summary>
   ''' This is the only member created by an initializer, so both constructors get a norm object
   ''' without building one. ConvertiDaXml loads into this same instance rather than replacing it.
   ''' </summary>
   Private m_ntc18 As New EstPlintiDatiNormaNTC18

   ' catalogo elementi:
   Private m_ptqu As SDaTBuffer(Of EstPlintiDatiPlintoQuadrato)
   ''' <summary>
   ''' Each catalogue is its own buffer. ConvertiInXml writes them in this order, and ConvertiDaXml
   ''' reads them back by position, not by element name.
   ''' </summary>
   Private m_ptre As SDaTBuffer(Of EstPlintiDatiPlintoRettangolare)
   Private m_plbi As SDaTBuffer(Of EstPlintiDatiBicchiereRastremato)
   Private m_plqu As SDaTBuffer(Of EstPlintiDatiPilastroQuadrato)
   Private m_plre As SDaTBuffer(Of EstPlintiDatiPilastroRettangolare)
   Private m_plci As SDaTBuffer(Of EstPlintiDatiPilastroCircolare)
   Private m_plfl As SDaTBuffer(Of EstPlintiDatiPilastroFormaLibera)
   Private m_tpal As SDaTBuffer(Of EstPlintiDatiTipoPalo)

   ' stratigrafie:
   Private m_str As EstPlintiDatiStratigrafie

   ' dati caso:
   Private m_cas As SDaTBuffer(Of EstPlintiDatiCaso)

   ' dati plinto maglia:
   Private m_pm As SDaTBuffer(Of EstPlintiDatiPuntoMaglia)
   ''' <summary>
   ''' Actions are sized by the grid-point count and the case count together. They must be resized
   ''' whenever either count changes, and Imposta does this last.
   ''' </summary>
   Private m_az As EstPlintiAzioni
   '******************************************************************************

   Public Sub New()
      ' This constructor only creates empty containers and does not call Imposta. No catalogue,
      ' case or grid point entry exists until Imposta runs or a file is loaded.
      m_ptqu = New SDaTBuffer(Of EstPlintiDatiPlintoQuadrato)
      m_ptre = New SDaTBuffer(Of EstPlintiDatiPlintoRettangolare)
      m_plbi = New SDaTBuffer(Of EstPlintiDatiBicchiereRastremato)
      m_plqu = New SDaTBuffer(Of EstPlintiDatiPilastroQuadrato)
      m_plre = New SDaTBuffer(Of EstPlintiDatiPilastroRettangolare)
      m_plci = New SDaTBuffer(Of EstPlintiDatiPilastroCircolare)
      m_plfl = New SDaTBuffer(Of EstPlintiDatiPilastroFormaLibera)
      m_tpal = New SDaTBuffer(Of EstPlintiDatiTipoPalo)
      m_str = New EstPlintiDatiStratigrafie
      m_cas = New SDaTBuffer(Of EstPlintiDatiCaso)
      m_pm = New SDaTBuffer(Of EstPlintiDatiPuntoMaglia)
      m_az = New EstPlintiAzioni
   End Sub

   ''' <summary>
   ''' Costruttore standard
   ''' </summary>
   ''' <param name="nqu">Dimensione del buffer per le tipologie dei plinti quadrati</param>
   ''' <param name="nre">Dimensione del buffer per le tipologie dei plinti rettangolari</param>
   ''' <param name="nplbi">Dimensione del buffer per le tipologie dei bicchieri rastremati</param>
   ''' <param name="nplqu">Dimensione del buffer per le tipologie dei pilastri quadrati</param>
   ''' <param name="nplre">Dimensione del buffer per le tipologie dei pilastri rettangolari</param>
   ''' <param name="nplci">Dimensione del buffer per le tipologie dei pilastri circolari</param>
   ''' <param name="nplfl">Dimensione del buffer per le tipologie dei pilastri a forma libera</param>
   ''' <param name="ntpa">Dimensione del buffer per le tipologie dei pali coinvolti nel progetto</param>
   ''' <param name="nstr">Dimensione del buffer per il numero dei siti di sondaggio</param>
   ''' <param name="nspt">Dimensione del buffer dei punti di prova totali considerati nei siti di sondaggio</param>
   ''' <param name="ncpt">Numero massimo dei punti di prova rilevati disponibile in ogni sondaggio</param>
   ''' <param name="npm">Dimensione del buffer dei punti maglia</param>
   ''' <param name="ncc">Dimensione del buffer dei casi di calcolo simulati</param>
   Public Sub New(ByVal nqu As Integer, ByVal nre As Integer, ByVal nplbi As Integer, ByVal nplqu As Integer, ByVal nplre As Integer, ByVal nplci As Integer, ByVal nplfl As Integer, ByVal ntpa As Integer, ByVal nstr As Integer, ByVal nspt As Integer, ByVal ncpt As Integer, ByVal npm As Integer, ByVal ncc As Integer)
      ' Each buffer is created with its size first. Imposta, called at the end, then sets Numero
      ' and puts a default object in every slot.
      m_ptqu = New SDaTBuffer(Of EstPlintiDatiPlintoQuadrato)(nqu)
      m_ptre = New SDaTBuffer(Of EstPlintiDatiPlintoRettangolare)(nre)
      m_plbi = New SDaTBuffer(Of EstPlintiDatiBicchiereRastremato)(nplbi)
      m_plqu = New SDaTBuffer(Of EstPlintiDatiPilastroQuadrato)(nplqu)
      m_plre = New SDaTBuffer(Of EstPlintiDatiPilastroRettangolare)(nplre)
      m_plci = New SDaTBuffer(Of EstPlintiDatiPilastroCircolare)(nplci)
      m_plfl = New SDaTBuffer(Of EstPlintiDatiPilastroFormaLibera)(nplfl)
      m_tpal = New SDaTBuffer(Of EstPlintiDatiTipoPalo)(ntpa)
      ' Stratigraphy takes three sizes: survey sites, total test points, and the maximum number of
      ' test points per site.
      m_str = New EstPlintiDatiStratigrafie(nstr, nspt, ncpt)
      m_cas = New SDaTBuffer(Of EstPlintiDatiCaso)(ncc)
      m_pm = New SDaTBuffer(Of EstPlintiDatiPuntoMaglia)(npm)
      ' Actions receive the same npm and ncc here and again from Imposta, so their dimensions
      ' match NumeroPuntiMaglia and NumeroCasi from the start.
      m_az = New EstPlintiAzioni(npm, ncc)
      ' Without this call the sized buffers would hold no objects. Imposta gives each index from 0
      ' to n - 1 its own default instance.
      Me.Imposta(nqu, nre, nplbi, nplqu, nplre, nplci, nplfl, ntpa, nstr, nspt, ncpt, npm, ncc)
   End Sub

   ''' <summary>
   ''' Titolo di presentazione del programma
   ''' </summary>
   ''' <value>Imposta la stringa contenente il titolo del programma per l'uso futuro</value>
   ''' <returns>Il titolo di presentazione dello standard viene letto direttamente dal file di input o a cui stabilisce la presentazione ed il versionamento di tale applicativo
   ''' che viene costantemente aggiornato</returns>
   Public Property TitoloProg As String
      Get
         Return m_titprg
      End Get
      Set(ByVal value As String)
         m_titprg = value
      End Set
   End Property

   ''' <summary>
   '''  Versione di riferimento dell'applicativo
   ''' <para>Nelle successive versioni del programma si rende necessaria una sua identificazione soprattutto qualora
   ''' le versioni non siano compatibili tra loro</para>
   ''' </summary>
   ''' <value>Versione attuale dell'applicativo</value>
   ''' <returns>Restituisce la versione dell'applicativo per rendere unica validazione tra i programmi di input e quelli di output</returns>
   ''' <remarks>Le successive versioni del programma di gestione stratigrafia devono essere aggiornate
   ''' </remarks>
   Public Property VersioneProg As String
      Get
         Return m_verprg
      End Get
      Set(ByVal value As String)
         m_verprg = value
      End Set
   End Property

   ''' <summary>
   ''' Do not set this to Nothing. ConvertiInXml and ConvertiDaXml call into m_ntc18 directly and
   ''' would throw NullReferenceException.
   ''' </summary>
   Public Property NormaNTC18 As EstPlintiDatiNormaNTC18
      Get
         Return m_ntc18
      End Get
      Set(ByVal value As EstPlintiDatiNormaNTC18)
         m_ntc18 = value
      End Set
   End Property

   ''' <summary>
   ''' Numero Plinti quadrati
   ''' </summary>
   ''' <value>Numero di elementi disponibili</value>
   ''' <returns>Il numero di elementi disponibili per la tipologi di plinti quadrati</returns>
   ''' <remarks>Il numero dei plinti quadrati rappresenta l'ultima posizione dell'insieme dei plinti quadrati disponibili per le prove di calcolo</remarks>
   Public ReadOnly Property NumeroPlintiQuadrati As Integer
      Get
         ' Numero is the entry count, so after Imposta the valid indices run from 0 to Numero - 1.
         Return m_ptqu.Numero
      End Get
   End Property
   ''' <summary>
   ''' Lista dei plinti quadrati disponibili
   ''' </summary>
   ''' <param name="ipqu">Indice del plinto considerato</param>
   ''' <value>i valori assegnati vengono posti nella lista dei plinti quadrati</value>
   ''' <returns>Il plinto quadrato letto nella lista dei plinti quadrati</returns>
   Default Public Property PlintoQuadrato(ByVal ipqu As Integer) As EstPlintiDatiPlintoQuadrato
      Get
         ' This is the class's Default property, so dati(i) on an EstPlintiDati indexes the square
         ' footings. Every other list has to be reached through its property name.
         Return m_ptqu(ipqu)
      End Get
      Set(ByVal value As EstPlintiDatiPlintoQuadrato)
         Me.m_ptqu(ipqu) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei Plinti rettangolari disponibili per le successive scelte
   ''' </summary>
   ''' <value>E' il numero dei plinti rettangolari letti dal file utili per i successivi calcoli</value>
   ''' <returns>Numero dei plinti rettangolari inseriti nel modello dati dell'applicativo</returns>
   Public ReadOnly Property NumeroPlintiRettangolari As Integer
      Get
         Return m_ptre.Numero
      End Get
   End Property
   ''' <summary>
   ''' Assegna o legge la definizione dei plinti rettangolari disponibili per i futuri calcoli strutturali
   ''' </summary>
   ''' <param name="ipre">Identificativo numerico intero del plinto nell'elenco dei plinti di tipo rettangolare</param>
   ''' <value>Costituisce il valore da inserire nella lista dei plinti</value>
   ''' <returns>Restituisce l'oggetto plinto rettangolare definito interamente</returns>
   Public Property PlintoRettangolare(ByVal ipre As Integer) As EstPlintiDatiPlintoRettangolare
      Get
         Return m_ptre(ipre)
      End Get
      Set(ByVal value As EstPlintiDatiPlintoRettangolare)
         Me.m_ptre(ipre) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei bicchieri rastremati disponibili
   ''' </summary>
   ''' <value>Esprime il numero dei bicchieri rastremati disponibili per le scelte di progettazione</value>
   ''' <returns>Ritorna il conteggio dei bicchieri in memoria</returns>
   ''' <remarks>Di fatto questo numero indica la quantità di elementi della lista rispetto alla prima posizione del buffer e quindi copre la tipologia di bicchieri definiti</remarks>
   Public ReadOnly Property NumeroBicchieriRastremati As Integer
      Get
         Return m_plbi.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia degli elementi di tipo bicchiere rastremato riportati in elenco nel file di input del plinto
   ''' </summary>
   ''' <param name="ipil">Identificativo dell'elemento</param>
   ''' <value>La definizione del bicchiere rastremato attraverso l'oggetto [EstPlintiDatiBicchiereRastremato]</value>
   ''' <returns>Viene restituito l'oggetto contenente tutte le informazioni utili per i successivi usi richiesti dall'utente</returns>
   Public Property BicchiereRastremato(ByVal ipil As Integer) As EstPlintiDatiBicchiereRastremato
      Get
         Return m_plbi(ipil)
      End Get
      Set(ByVal value As EstPlintiDatiBicchiereRastremato)
         Me.m_plbi(ipil) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei pilastri quadrati disponibili
   ''' </summary>
   ''' <value>Esprime il numero dei pilastri quadrati disponibili per le scelte di progettazione</value>
   ''' <returns>Valore intero definente il numero dei pilastri inseriti in elenco</returns>
   ''' <remarks>Di fatto questo numero indica la quantità di elementi della lista rispetto alla prima posizione del buffer
   ''' e quindi indica il numero dei pilastri memorizzati all'interno della tabella</remarks>
   Public ReadOnly Property NumeroPilastriQuadrati As Integer
      Get
         Return m_plqu.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia degli elementi pilastri quadrati riportati in elenco nel file di input del plinto
   ''' </summary>
   ''' <param name="ipil">Indice che rappresenta l'identità di ciascun pilastro</param>
   ''' <value>Stabilisce l'insieme delle specificità di ciascun pilastro quadrato</value>
   ''' <returns>Ritorna l'insieme delle informazioni utili congiunte all'utilizzo del pilastro quadrato</returns>
   Public Property PilastroQuadrato(ByVal ipil As Integer) As EstPlintiDatiPilastroQuadrato
      Get
         Return m_plqu(ipil)
      End Get
      Set(ByVal value As EstPlintiDatiPilastroQuadrato)
         Me.m_plqu(ipil) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei pilastri rettangolari disponibili
   ''' </summary>
   ''' <value>Esprime il numero dei pilastri rettangolari disponibili per le scelte di progettazione</value>
   ''' <returns>Valore intero definente il numero dei pilastri rettangolari inseriti in elenco</returns>
   ''' <remarks>Di fatto questo numero indica la quantità di elementi della lista rispetto alla prima posizione del buffer
   ''' e quindi indica il numero dei pilastri memorizzati all'interno della tabella</remarks>
   Public ReadOnly Property NumeroPilastriRettangolari As Integer
      Get
         Return m_plre.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia degli elementi di tipo pilastro rettangolare riportati in elenco nel file di input del plinto
   ''' </summary>
   ''' <param name="ipil">Indice che rappresenta l'identità di ciascun pilastro rettangolare</param>
   ''' <value>Stabilisce l'insieme delle specificità di ciascun pilastro rettangolare</value>
   ''' <returns>Ritorna l'insieme delle informazioni utili congiunte all'utilizzo del pilastro rettangolare</returns>
   ''' <remarks>Viene effettuata una lettura generale degli elementi analizzati e rappresentati nel file di input</remarks>
   Public Property PilastroRettangolare(ByVal ipil As Integer) As EstPlintiDatiPilastroRettangolare
      Get
         Return m_plre(ipil)
      End Get
      Set(ByVal value As EstPlintiDatiPilastroRettangolare)
         Me.m_plre(ipil) = value
      End Set
   End Property
   ''' <summary>
   ''' Numero dei pilastri circolari disponibili
   ''' </summary>
   ''' <value>Esprime il numero dei pilastri circolari disponibili per le scelte di progettazione</value>
   ''' <returns>Valore intero definente il numero dei pilastri circolari inseriti in elenco</returns>
   ''' <remarks>Di fatto questo numero indica la quantità di elementi della lista rispetto alla prima posizione del buffer
   ''' e quindi indica il numero dei pilastri memorizzati all'interno della tabella</remarks>
   Public ReadOnly Property NumeroPilastriCircolari As Integer
      Get
         Return m_plci.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia degli elementi di tipo pilastro circolari riportati in elenco nel file di input del plinto
   ''' </summary>
   ''' <param name="ipil">Indice che rappresenta l'identità di ciascun pilastro circololare</param>
   ''' <value>Stabilisce l'insieme delle specificità di ciascun pilastro circolare</value>
   ''' <returns>Ritorna l'insieme delle informazioni utili congiunte all'utilizzo del pilastro circolare</returns>
   ''' <remarks>Viene effettuata una lettura generale degli elementi analizzati e rappresentati nel file di input</remarks>
   Public Property PilastroCircolare(ByVal ipil As Integer) As EstPlintiDatiPilastroCircolare
      Get
         Return m_plci(ipil)
      End Get
      Set(ByVal value As EstPlintiDatiPilastroCircolare)
         Me.m_plci(ipil) = value
      End Set
   End Property
   ''' <summary>
   ''' Numero dei pilastri a forma libera disponibili
   ''' </summary>
   ''' <value>Esprime il numero dei pilastri a forma libera disponibili per le scelte di progettazione</value>
   ''' <returns>Valore intero definente il numero dei pilastri a forma libari inseriti in elenco</returns>
   ''' <remarks>Di fatto questo numero indica la quantità di elementi della lista rispetto alla prima posizione del buffer
   ''' e quindi indica il numero dei pilastri memorizzati all'interno della tabella</remarks>
   Public ReadOnly Property NumeroPilastriFormaLibera As Integer
      Get
         Return m_plfl.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia degli elementi di tipo pilastro a forma libera riportati in elenco nel file di input del plinto
   ''' </summary>
   ''' <param name="ipil">Indice che rappresenta l'identità di ciascun pilastro</param>
   ''' <value>Stabilisce l'insieme delle specificità di ciascun pilastro a forma libera</value>
   ''' <returns>Ritorna l'insieme delle informazioni utili congiunte all'utilizzo del pilastro a forma libera</returns>
   ''' <remarks>Nonostante sia un plinto ottagonale l'unico parametro di interesse è la geometria del pilastro</remarks>
   Public Property PilastroFormaLibera(ByVal ipil As Integer) As EstPlintiDatiPilastroFormaLibera
      Get
         Return m_plfl(ipil)
      End Get
      Set(ByVal value As EstPlintiDatiPilastroFormaLibera)
         Me.m_plfl(ipil) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei tipi di Pali da inserire nei plinti
   ''' <para>Tale numero di fatto indica quanti sono disponibili per l'utilizzo</para>
   ''' </summary>
   ''' <value>Valore intero che indica il numero dei pali inseribili in plinto</value>
   ''' <returns>Numero effettivo dei pali disponibili</returns>
   ''' <remarks>Se nessuno, quindi =0, allora il plinto non è dotato di pali di fondazione</remarks>
   Public ReadOnly Property NumeroTipoPalo As Integer
      Get
         ' Zero means no pile types are defined for the project.
         Return m_tpal.Numero
      End Get
   End Property
   ''' <summary>
   ''' Tipologia del palo
   ''' <para>Essendo questi ultimi elementi strutturali indicanti le tipologie costruttive come attributi principali
   ''' si deve avere questo tipo di precisazione nella loro creazione in modo tale da riconoscere le caratteristiche principali dell'elemento</para>
   ''' </summary>
   ''' <param name="itpa">Identificativo intero che riconosce la tipologia di palo utilizzato all'interno del progetto</param>
   ''' <value>Riporta alla classificazione dell'oggetto [EstPlintiDatiTipoPalo]</value>
   ''' <returns>Ritorna la tipologia dell'oggetto [EstPlintiDatiTipoPalo]</returns>
   Public Property TipoPalo(ByVal itpa As Integer) As EstPlintiDatiTipoPalo
      Get
         Return m_tpal(itpa)
      End Get
      Set(ByVal value As EstPlintiDatiTipoPalo)
         Me.m_tpal(itpa) = value
      End Set
   End Property

   ''' <summary>
   ''' Stratigrafia Disponibile
   ''' <para>Lista delle stratigrafie inserite nel programma</para>
   ''' </summary>
   ''' <value>Insieme delle stratigrafie del progetto</value>
   ''' <returns>L'oggetto che raccoglie le stratigrafie disponibili</returns>
   Public Property Stratigrafie As EstPlintiDatiStratigrafie
      Get
         Return m_str
      End Get
      Set(ByVal value As EstPlintiDatiStratigrafie)
         ' A replacement object is what Imposta resizes and what the XML methods read and write.
         ' Nothing here makes both of them throw.
         m_str = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei casi stralcio associati al Plinto
   ''' </summary>
   ''' <value>Numero dei casi stralcio previsto per la corrente applicazione strutturale</value>
   ''' <returns>Esce il valore del numero dei casi immagazzinati in memoria</returns>
   Public ReadOnly Property NumeroCasi As Integer
      Get
         Return m_cas.Numero
      End Get
   End Property
   ''' <summary>
   ''' Assegnazione dei parametri di definizione del caso considerato
   ''' </summary>
   ''' <param name="itcc">Numero del caso considerato</param>
   ''' <value>I parametri di definizione del caso considerato</value>
   ''' <returns>Ritorna i parametri del caso precedentemente assegnati</returns>
   Public Property Caso(ByVal itcc As Integer) As EstPlintiDatiCaso
      Get
         Return m_cas(itcc)
      End Get
      Set(ByVal value As EstPlintiDatiCaso)
         Me.m_cas(itcc) = value
      End Set
   End Property

   ''' <summary>
   ''' Numero dei punti maglia considerato
   ''' </summary>
   ''' <value>Elabora e imposta il numero dei punti maglia tenuti in considerazione nel progetto</value>
   ''' <returns>Esprime il numero dei punti maglia tenuti in considerazione nel modello</returns>
   ''' <remarks>Infatti per ogni punto maglia bisogna fare riferimento si a parametri geometrici condivisi con elementi di muro
   ''' e a parametri geotecnici riferiti al punto maglia in cui si trova il plinto.</remarks>
   Public ReadOnly Property NumeroPuntiMaglia As Integer
      Get
         Return m_pm.Numero
      End Get
   End Property
   ''' <summary>
   ''' Dati del punto maglia indicato
   ''' </summary>
   ''' <param name="ipm">Indice numerico del punto maglia preso in considerazione</param>
   ''' <value>I dati da assegnare al punto maglia</value>
   ''' <returns>Viene restituito il dato del punto maglia al programma che richiama tali informazioni</returns>
   Public Property PuntoMaglia(ByVal ipm As Integer) As EstPlintiDatiPuntoMaglia
      Get
         Return m_pm(ipm)
      End Get
      Set(ByVal value As EstPlintiDatiPuntoMaglia)
         Me.m_pm(ipm) = value
      End Set
   End Property

   ''' <summary>
   ''' Azioni applicate al plinto Inidpendenti dal punto maglia
   ''' <para>Per punto maglia si intende l'insieme delle informazioni e soprattutto
   ''' delle forze mobilitate sul plinto in funzione della linea</para>
   ''' </summary>
   ''' <value>Riferito all'oggetto chiamante rappresenta il parametro da impostare nelle classi interne di storage dati</value>
   ''' <returns>Ritorna l'oggetto con tutte le informazioni relative alle azioni applicate al plinto</returns>
   Public Property Azioni As EstPlintiAzioni
      Get
         Return m_az
      End Get
      Set(ByVal value As EstPlintiAzioni)
         ' A replacement Azioni is not resized to NumeroPuntiMaglia and NumeroCasi until Imposta
         ' is called again. A Nothing value makes Imposta and both XML methods throw.
         m_az = value
      End Set
   End Property

   ''' <summary>
   ''' Modifica le dimensioni dei buffer interni dedicati alle varie tipolgie come indicato e imposta i dati
   ''' </summary>
   ''' <param name="nqu">Dimensioni del buffer per le tipologie dei plinti quadrati</param>
   ''' <param name="nre">Dimensioni del buffer per le tipologie dei plinti rettangolari</param>
   ''' <param name="nplbi">Dimensioni del buffer per le tipologie dei bicchieri rastremati</param>
   ''' <param name="nplqu">Dimensioni del buffer per le tipologie dei pilastri quadrati</param>
   ''' <param name="nplre">Dimensioni del buffer per le tipologie dei pilastri rettangolari</param>
   ''' <param name="nplci">Dimensioni del buffer per le tipologie dei pilastri circolari</param>
   ''' <param name="nplfl">Dimensioni del buffer per le tipologie dei pilastri a forma libera</param>
   ''' <param name="ntpa">Dimensione del buffer per le tipologie dei pali coinvolti nel progetto</param>
   ''' <param name="nstr">Dimensioni del buffer per il numero dei siti di sondaggio</param>
   ''' <param name="nspt">Dimensioni del buffer dei punti di prova totali considerati nei siti di sondaggio</param>
   ''' <param name="ncpt">Numero massimo dei punti di prova rilevati disponibile in ogni sondaggio</param>
   ''' <param name="npm">Dimensioni del buffer dei punti maglia</param>
   ''' <param name="ncc">Dimensioni del buffer dei casi di calcolo simulati</param>
   Public Sub Imposta(ByVal nqu As Integer, ByVal nre As Integer, ByVal nplbi As Integer, ByVal nplqu As Integer, ByVal nplre As Integer, ByVal nplci As Integer, ByVal nplfl As Integer, ByVal ntpa As Integer, ByVal nstr As Integer, ByVal nspt As Integer, ByVal ncpt As Integer, ByVal npm As Integer, ByVal ncc As Integer)

      ' PLINTO QUADRATO
      m_ptqu.Numero = nqu
      ' Every list follows the same pattern: Numero is set, then each index gets a new default
      ' object. Existing entries are therefore replaced, not kept. A count of 0 leaves the list
      ' with no entries, because the loop body never runs.
      For i As Integer = 0 To nqu - 1
         m_ptqu(i) = New EstPlintiDatiPlintoQuadrato
      Next
      ' PLINTO RETTANGOLARE
      m_ptre.Numero = nre
      For i As Integer = 0 To nre - 1
         m_ptre(i) = New EstPlintiDatiPlintoRettangolare
      Next
      ' BICCHIERE RASTREMATO
      m_plbi.Numero = nplbi
      For i As Integer = 0 To nplbi - 1
         m_plbi(i) = New EstPlintiDatiBicchiereRastremato
      Next
      ' PILASTRI QUADRATI
      m_plqu.Numero = nplqu
      For i As Integer = 0 To nplqu - 1
         m_plqu(i) = New EstPlintiDatiPilastroQuadrato
      Next
      ' PILASTRI RETTANGOLARI
      m_plre.Numero = nplre
      For i As Integer = 0 To nplre - 1
         m_plre(i) = New EstPlintiDatiPilastroRettangolare
      Next
      ' PILASTRI CIRCOLARI
      m_plci.Numero = nplci
      For i As Integer = 0 To nplci - 1
         m_plci(i) = New EstPlintiDatiPilastroCircolare
      Next
      ' PILASTRI FORMA LIBERA
      m_plfl.Numero = nplfl
      For i As Integer = 0 To nplfl - 1
         m_plfl(i) = New EstPlintiDatiPilastroFormaLibera
      Next
      ' TIPO PALO:
      m_tpal.Numero = ntpa
      For i As Integer = 0 To ntpa - 1
         m_tpal(i) = New EstPlintiDatiTipoPalo
      Next
      ' STRATIGRAFIA
      m_str.Imposta(nstr, nspt, ncpt)
      ' CASI
      m_cas.Numero = ncc
      ' Cases are rebuilt as defaults. Their count must equal the ncc passed to the actions below.
      For i As Integer = 0 To ncc - 1
         m_cas(i) = New EstPlintiDatiCaso
      Next
      ' PUNTI MAGLIA
      m_pm.Numero = npm
      ' Grid points come back with no footing, column or stratigraphy chosen. The actions are
      ' sized afterwards with this same npm.
      For i As Integer = 0 To npm - 1
         m_pm(i) = New EstPlintiDatiPuntoMaglia
      Next
      ' AZIONI:
      m_az.Imposta(npm, ncc)

   End Sub

   ''' <summary>
   ''' The element layout is versione and the two title attributes, then children in a fixed order:
   ''' norm, eight catalogues, stratigraphy, cases, grid points and actions. ConvertiDaXml reads by
   ''' this position. Adding, removing or moving a child here needs the same change there, and files
   ''' already written would no longer line up.
   ''' </summary>
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement([EstPlintiDati].NomeElementoXml(Nothing), ns_uri)
      ' This must remain the first attribute, because the reader rejects the element if any other
      ' attribute comes first.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("titprg", ns_uri, m_titprg)
      wrt.WriteAttributeString("verprg", ns_uri, m_verprg)

      m_ntc18.ConvertiInXml(wrt, ns_uri)

      ' The catalogue order is square footings, rectangular footings, tapered sockets, then
      ' square, rectangular and circular columns, free-form columns and pile types. This order
      ' must match the reading sequence below.
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_ptqu)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_ptre)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_plbi)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_plqu)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_plre)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_plci)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_plfl)
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_tpal)

      m_str.ConvertiInXml(wrt, ns_uri)

      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_cas)

      XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_pm)

      m_az.ConvertiInXml(wrt, ns_uri)

      wrt.WriteEndElement()
   End Sub

   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      ' Only the local name is checked here, not the namespace or prefix.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> [EstPlintiDati].NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException([EstPlintiDati].NomeElementoXml(Nothing), rdr.LocalName)

      ' Only version "1.0" loads. Anything else throws before any field, list or child object has
      ' changed.
      If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
         Select Case rdr.Value
            Case "1.0"
            Case Else
               Throw New ErrXmlConvVersioneException([EstPlintiDati].NomeElementoXml(Nothing), rdr.Value)
         End Select
      Else
         Throw New ErrXmlConvAttributoMancanteException([EstPlintiDati].NomeElementoXml(Nothing), "versione")
      End If

      ' Unknown attributes are ignored. A missing titprg or verprg keeps the value it held before
      ' the call.
      Do While (rdr.MoveToNextAttribute())
         Select Case rdr.LocalName
            Case "titprg" : m_titprg = rdr.Value
            Case "verprg" : m_verprg = rdr.Value
         End Select
      Loop

      ' leggo gli elementi figli:
      rdr.MoveToElement()

      ' The reader was returned from the last attribute to the element just above. That step
      ' matters because an attribute sits one level deeper than its element, and depth0 must be
      ' the element's own depth for the exit tests below.
      Dim depth0 As Integer = rdr.Depth

      rdr.Read()
      ' A self-closing element, or one with no child elements, ends the load here. Every list and
      ' child object is then left as it was before the call.
      If rdr.Depth <= depth0 Then Exit Sub

      ' ignoro eventuali commenti...
      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      ' This loads into the existing instance, so a caller already holding NormaNTC18 sees the
      ' loaded values.
      m_ntc18.ConvertiDaXml(rdr, ns_uri)

      ' Each child reader must leave rdr past its own element. If it stopped on the same start
      ' tag, this loop would not advance and the next reader would be handed that element. Every
      ' one of these loops also ends the load if the parent closes early, leaving all later lists
      ' untouched.
      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      ' Svuota runs only once the matching child element has been found. A list whose element is
      ' missing keeps its previous entries.
      m_ptqu.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_ptqu)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_ptre.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_ptre)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_plbi.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_plbi)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_plqu.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_plqu)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_plre.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_plre)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_plci.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_plci)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_plfl.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_plfl)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_tpal.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_tpal)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      ' Stratigraphy is read into the existing object and is not replaced or cleared here. Actions
      ' are handled the same way below.
      m_str.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_cas.Svuota()
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_cas)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_pm.Svuota()
      ' Grid points are read before actions, matching the write order. Their count is not compared
      ' here with the dimensions read into Azioni.
      XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_pm)

      Do While rdr.NodeType <> XmlNodeType.Element
         rdr.Read()
         If rdr.Depth <= depth0 Then Exit Sub
      Loop
      m_az.ConvertiDaXml(rdr, ns_uri)

      ' This call is reached only when every child was found. Each early exit above returns
      ' without it.
      XmlConv.XmlEsciDaElemento(rdr, depth0)
   End Sub

   ''' <summary>
   ''' For example, Nothing or "" gives "EstPlintiDati", and "p" gives "p:EstPlintiDati". Reading
   ''' always compares against the unprefixed form.
   ''' </summary>
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiDati"
      Else
         Return ns_prefix + ":" + "EstPlintiDati"
      End If
   End Function
End Class

End Namespace
