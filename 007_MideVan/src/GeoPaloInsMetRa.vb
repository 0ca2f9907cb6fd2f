Imports System.Diagnostics.CodeAnalysis
Imports System.Xml

''' <summary>
''' Informazioni inserite dall'utente sul metodo di calcolo per la resistenza dell'ancoraggio
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloInsMetRa
  Implements ICloneable
  Implements IErrAutoDiagnosi
  Implements IXmlConvertibile

#Region "Attributi"

  ''' <summary>
  ''' Metodo attivo per il calcolo.
  ''' </summary>
  Private m_ra_met As Geo.MCalPaloRa

  ''' <summary>
  ''' Metodo del raggio di ancoraggio assegnato.
  ''' </summary>
  Private m_ra_asseg As GeoPaloMetRaAssegnato

  ''' <summary>
  ''' Metodo del raggio di ancoraggio di Meyerhof e Adams
  ''' </summary>
  Private m_ra_meyad As GeoPaloMetRaMeyerhofAdams

  ''' <summary>
  ''' Metodo del raggio di ancoraggio di Ghaly e Clémence
  ''' </summary>
  Private m_ra_ghaly As GeoPaloMetRaGhaly

  ''' <summary>
  ''' Curve di trasferimento per palo
  ''' </summary>
  Private m_ct As CurveTrasferimento

#End Region

#Region "Costruttori"

  ''' <summary>
  ''' Costruttore di default; tutti i valori dell'oggetto sono impostati con 
  ''' i valori di default.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    '
    Me.m_ra_met = Geo.MCalPaloRa.Disattiva
    ' All three method objects and the curve set are created even though no method is active.
    ' This way, changing MetAttivo finds data ready to use. The copy constructor and
    ' ConvertiInXml call into every one of these fields without a Nothing check, so the setters
    ' must not be given Nothing.
    Me.m_ra_asseg = New GeoPaloMetRaAssegnato()
    Me.m_ra_meyad = New GeoPaloMetRaMeyerhofAdams()
    Me.m_ra_ghaly = New GeoPaloMetRaGhaly()
    Me.m_ct = New CurveTrasferimento()
  End Sub

  ''' <summary>
  ''' Costruttore.
  ''' </summary>
  ''' <param name="m">Oggetto origine</param>
  Public Sub New(m As GeoPaloInsMetRa)
    MyBase.New()
    ' 
    Me.m_ra_met = m.m_ra_met
    ' Each sub-object is a new instance built from the source's, so the copy does not share the
    ' same method or curve-set instances with the source. Clone relies on this. m_ra_met is an
    ' enum and is copied by value.
    Me.m_ra_asseg = New GeoPaloMetRaAssegnato(m.m_ra_asseg)
    Me.m_ra_meyad = New GeoPaloMetRaMeyerhofAdams(m.m_ra_meyad)
    Me.m_ra_ghaly = New GeoPaloMetRaGhaly(m.m_ra_ghaly)
    Me.m_ct = New CurveTrasferimento(m.m_ct)
  End Sub

#End Region

#Region "Proprieta'"

  ''' <summary>
  ''' Metodo attualmente attivo per il calcolo.
  ''' </summary>
  Public Property MetAttivo() As Geo.MCalPaloRa
    Get
      Return m_ra_met
    End Get
    Set(ByVal value As Geo.MCalPaloRa)
      ' Setting MetAttivo only selects which stored data are used. Unlike Imposta, it neither
      ' fills nor resets those data.
      m_ra_met = value
    End Set
  End Property

  ''' <summary>
  ''' Dati per il metodo del raggio di ancoraggio assegnato.
  ''' </summary>
  Public Property MetAssegnatoDati() As GeoPaloMetRaAssegnato
    Get
      Return m_ra_asseg
    End Get
    Set(ByVal value As GeoPaloMetRaAssegnato)
      m_ra_asseg = value
    End Set
  End Property

  ''' <summary>
  ''' Dati per il metodo del raggio di ancoraggio di Meyerhof e Adams.
  ''' </summary>
  Public Property MetMeyerhofAdamsDati() As GeoPaloMetRaMeyerhofAdams
    Get
      Return m_ra_meyad
    End Get
    Set(ByVal value As GeoPaloMetRaMeyerhofAdams)
      m_ra_meyad = value
    End Set
  End Property

  ''' <summary>
  ''' Dati per il metodo del raggio di ancoraggio di Ghaly e Clémence.
  ''' </summary>
  Public Property MetGhalyDati() As GeoPaloMetRaGhaly
    Get
      Return m_ra_ghaly
    End Get
    Set(ByVal value As GeoPaloMetRaGhaly)
      m_ra_ghaly = value
    End Set
  End Property

  ''' <summary>
  ''' Curve di trasferimento per palo.
  ''' </summary>
  Friend Property CTrCurve() As CurveTrasferimento
    Get
      ' Every CTr property below forwards to m_ct. Replacing the set here therefore changes what
      ' all of them read and write.
      Return m_ct
    End Get
    Set(ByVal value As CurveTrasferimento)
      m_ct = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali infissi in terre granulari grosse
  ''' </summary>
  Public Property CTrNonInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonInf = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali trivellati in terre granulari grosse
  ''' </summary>
  Public Property CTrNonTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonTri = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali ad elica continua in terre granulari grosse
  ''' </summary>
  Public Property CTrNonEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonEli = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per micropali in terre granulari grosse
  ''' </summary>
  Public Property CTrNonMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonMic = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali avvitati in terre granulari grosse
  ''' </summary>
  Public Property CTrNonAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonAvv = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali infissi in terre granulari fini
  ''' </summary>
  Public Property CTrCoeInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeInf = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali trivellati in terre granulari fini
  ''' </summary>
  Public Property CTrCoeTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeTri = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali ad elica continua in terre granulari fini
  ''' </summary>
  Public Property CTrCoeEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeEli = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per micropali in terre granulari fini
  ''' </summary>
  Public Property CTrCoeMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeMic = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali avvitati in terre granulari fini
  ''' </summary>
  Public Property CTrCoeAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeAvv = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali infissi in roccia
  ''' </summary>
  Public Property CTrRocInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocInf = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali trivellati in roccia
  ''' </summary>
  Public Property CTrRocTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocTri = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali ad elica continua in roccia
  ''' </summary>
  Public Property CTrRocEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocEli = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per micropali in roccia
  ''' </summary>
  Public Property CTrRocMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocMic = value
    End Set
  End Property

  ''' <summary>
  ''' Curva di trasferimento assegnata per pali avvitati in roccia
  ''' </summary>
  Public Property CTrRocAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocAvv = value
    End Set
  End Property

#End Region

#Region "Interfaccia pubblica"

  ''' <summary>
  ''' Verifica se il metodo specificato e' attivo.
  ''' </summary>
  ''' <param name="m">Metodo richiesto</param>
  Public Function Attivo(m As Geo.MCalPaloRa) As Boolean
    ' 
    Return (m = m_ra_met)
  End Function

  ''' <summary>
  ''' Oggetto con i dati sul metodo per il calcolo del raggio di 
  ''' ancoraggio specificato.
  ''' </summary>
  ''' <param name="mc">
  ''' Metodo di calcolo richiesto; se disattivato 
  ''' o non supportato, viene restituito Nothing
  ''' </param>
  Public Function DatiMetodoRa(mc As Geo.MCalPaloRa) As GeoPaloMetRa
    ' 
    Select Case mc
      ' Disattiva, and any value not listed here, return Nothing. Every caller in this class
      ' treats Nothing as "no method active".
      Case Geo.MCalPaloRa.Assegnato
        Return m_ra_asseg
      Case Geo.MCalPaloRa.MeyerhofAdams
        Return m_ra_meyad
      Case Geo.MCalPaloRa.GhalyClemence
        Return m_ra_ghaly
      Case Else
        Return Nothing
    End Select
  End Function

  ''' <summary>
  ''' Restituisce le opzioni sulla curva di trasferimento per il palo e lo stato indicati.
  ''' </summary>
  ''' <param name="dp">Dati sul palo</param>
  ''' <param name="ist">Indice dello stato richiesto</param>
  Public Function DatiCurvaTrasferimento(ByVal dp As GeoDatiPalo, ByVal ist As Integer) _
                                        As GeoPaloCurvaTrasf
    ' 
    Return Me.DatiCurvaTrasferimento(dp.Palo.Tipo, dp.StTerreno(ist))
  End Function

  ''' <summary>
  ''' Restituisce le opzioni sulla curva di trasferimento in base al tipo di
  ''' esecuzione e allo stratigrafico.
  ''' </summary>
  ''' <param name="tp">Tipo del palo</param>
  ''' <param name="dt">Dati dello stratigrafico</param>
  Public Function DatiCurvaTrasferimento(ByVal tp As Geo.ModEsecPalo, _
                                         ByVal dt As GeoTerreno) As GeoPaloCurvaTrasf
    ' 
    Select Case dt.Tipo
      ' dt must not be Nothing, because its Tipo is read without a check, unlike in Imposta. For
      ' Terreno, the curve depends on both the soil category and the pile type. Any other soil
      ' type, category or pile type falls through to the final Return Nothing.
      Case Geo.TipoTerreno.Terreno
        Select Case dt.ClasseTerreno.Categoria
          Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
            Select Case tp
              Case Geo.ModEsecPalo.Infisso
                Return m_ct.CurvaNonInf
              Case Geo.ModEsecPalo.Trivellato
                Return m_ct.CurvaNonTri
              Case Geo.ModEsecPalo.ElicaContinua
                Return m_ct.CurvaNonEli
              Case Geo.ModEsecPalo.Micropalo
                Return m_ct.CurvaNonMic
              Case Geo.ModEsecPalo.Avvitato
                Return m_ct.CurvaNonAvv
            End Select
          Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
            Select Case tp
              Case Geo.ModEsecPalo.Infisso
                Return m_ct.CurvaCoeInf
              Case Geo.ModEsecPalo.Trivellato
                Return m_ct.CurvaCoeTri
              Case Geo.ModEsecPalo.ElicaContinua
                Return m_ct.CurvaCoeEli
              Case Geo.ModEsecPalo.Micropalo
                Return m_ct.CurvaCoeMic
              Case Geo.ModEsecPalo.Avvitato
                Return m_ct.CurvaCoeAvv
            End Select
        End Select
      ' For rock the soil category is not consulted, and the curve depends only on the pile
      ' type.
      Case Geo.TipoTerreno.Roccia
        ' 
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_ct.CurvaRocInf
          Case Geo.ModEsecPalo.Trivellato
            Return m_ct.CurvaRocTri
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_ct.CurvaRocEli
          Case Geo.ModEsecPalo.Micropalo
            Return m_ct.CurvaRocMic
          Case Geo.ModEsecPalo.Avvitato
            Return m_ct.CurvaRocAvv
        End Select
    End Select
    '
    Return Nothing
  End Function

  ''' <summary>
  ''' Calcola la resistenza di ancoraggio (rAat) e inserisce il 
  ''' risultato nei dati del palo.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="iaat">Indice degli ancoraggi da calcolare</param>
  ''' <param name="osic">Opzioni sul calcolo del palo</param>
  ''' <param name="orel">Opzioni sulla relazione di calcolo</param>
  Public Function CalcolaRaat(ByVal dp As GeoDatiPalo, iaat As Integer, _
                              ByVal osic As GeoPalo.OpzCalcolo, _
                              ByVal orel As GeoPalo.OpzRelazione) As Boolean
    ' 
    Return Me.CalcolaRaat(dp, iaat, osic, orel, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Calcola la resistenza di ancoraggio (rAat) e inserisce il 
  ''' risultato nei dati del palo.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="iaat">Indice degli ancoraggi da calcolare</param>
  ''' <param name="osic">Opzioni sul calcolo del palo</param>
  ''' <param name="orel">Opzioni sulla relazione di calcolo</param>
  ''' <param name="eer">Gestore degli errori</param>
  Public Function CalcolaRaat(ByVal dp As GeoDatiPalo, iaat As Integer, _
                              ByVal osic As GeoPalo.OpzCalcolo, _
                              ByVal orel As GeoPalo.OpzRelazione, _
                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' 
    If (m_ra_met = Geo.MCalPaloRa.Disattiva) Then Return Me.CalcolaRaatNessuno(dp, iaat, osic, orel, eer)
    '
    Return Me.CalcolaRaatUno(m_ra_met, dp, iaat, osic, orel, eer)
  End Function

  ''' <summary>
  ''' Verifica se nei dati inseriti dall'utente viene esplicitamente
  ''' indicata la resistenza di ancoraggio nei confronti di uno stato.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="ist">Indice dello stato da valutare</param>
  Public Function Indicato(ByVal dp As GeoDatiPalo, ist As Integer) As Geo.MCalIndicazione
    ' 
    Dim p As GeoPaloMetRa = Me.DatiMetodoRa(m_ra_met)
    ' 
    If p Is Nothing Then Return Geo.MCalIndicazione.Indicato

    ' The Nothing case above covers Disattiva, for which CalcolaRaatNessuno sets the resistance
    ' to zero. That case reports Indicato without asking any method object.
    Return p.Indicato(dp, ist, False)
  End Function

  ''' <summary>
  ''' Imposta i dati per il calcolo basandosi sulle informazioni
  ''' fornite dai dati di sottosuolo
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="ist">Indice dello stratigrafico a cui riferirsi</param>
  ''' <param name="liv">Grado di cautela</param>
  ''' <param name="rl">Relazione</param>
  Public Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, liv As Util.Scala5Valori, _
                     ByVal rl As IRelInsElementi)
    ' 
    If Not dp.StTerreno(ist) Is Nothing Then
      ' The method is chosen from the soil at index ist. Fine-grained soil selects
      ' MeyerhofAdams, coarse-grained soil selects GhalyClemence, and rock or any other type or
      ' category selects Disattiva. Assegnato is never chosen here.
      Dim tpo As Geo.TipoTerreno = dp.StTerreno(ist).Tipo
      '
      If tpo = Geo.TipoTerreno.Terreno Then
        Select Case dp.StTerreno(ist).ClasseTerreno.Categoria
          ' The method's data are filled from the subsoil before m_ra_met switches to it, so the
          ' active method never points at data left from another stratigraphy.
          Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
            ' 
            m_ra_meyad.Imposta(dp, ist, liv)
            '
            m_ra_met = Geo.MCalPaloRa.MeyerhofAdams
          Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
            m_ra_ghaly.Imposta(dp, ist, liv)
            ' 
            m_ra_met = Geo.MCalPaloRa.GhalyClemence
          ' Falling back to Disattiva leaves the data of all three methods as they were. If a
          ' method is selected again later, its data reappear unchanged.
          Case Else
            ' Terreni non trattati: riporta l'impostazione di base
            m_ra_met = Geo.MCalPaloRa.Disattiva
        End Select
      Else
        ' Terreni non trattati: riporta l'impostazione di base
        m_ra_met = Geo.MCalPaloRa.Disattiva
      End If
    Else
      ' Dato inesistente: riporta l'impostazione di base
      m_ra_met = Geo.MCalPaloRa.Disattiva
    End If
    '
  End Sub

  ''' <summary>
  ''' Restituisce un paragrafo che descrive il metodo per la resistenza di ancoraggio.
  ''' </summary>
  ''' <param name="ino">Se Vero, nella descrizione sono inseriti i valori indicati 
  ''' esplicitamente dall'utente</param>
  Public Function Descrizione(ino As Boolean) As String
    ' 
    Dim p As GeoPaloMetRa = Me.DatiMetodoRa(m_ra_met)
    ' 
    If p Is Nothing Then Return "La resistenza dell'ancoraggio viene trascurata, posta pari a 0."

    ' ino is passed on unchanged, and the whole text comes from the active method's object.
    Return p.Descrizione(ino)
  End Function

  ''' <summary>
  ''' Restituisce il nome del metodo per il calcolo della resistenza
  ''' di ancoraggio attivo
  ''' </summary>
  Public Function NomeMetodoAttivo() As String
    ' 
    Return GeoPalo.RaNome(m_ra_met)
  End Function

#End Region

#Region "Implementazione privata"

  ''' <summary>
  ''' Calcola la resistenza di ancoraggio senza metodi attivi.
  ''' </summary>
  ''' <param name="dp">Dati sul palo</param>
  ''' <param name="iaat">Indice degli ancoraggi richiesto</param>
  ''' <param name="fsic">Opzioni per il calcolo</param>
  ''' <param name="rel">Paragrafo sulla relazione di calcolo (se fornita)</param>
  ''' <param name="eer">Gestore degli errori</param>
  Private Function CalcolaRaatNessuno(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
                                      ByVal fsic As GeoPalo.OpzCalcolo, _
                                      ByVal rel As GeoPalo.OpzRelazione, _
                                      eer As IErrAscoltatoreEsteso) As Boolean
    ' Imposta a 0 la resistenza dell'ancoraggio
    dp.Portate.RaatParz(iaat) = 0.0
    ' Both values at index iaat are set to zero, so a result left there by an earlier run with
    ' an active method does not remain.
    dp.Portate.RaatSDtParz(iaat) = 0.0
    '
    If Not rel Is Nothing Then
      ' Spiega perche' la resistenza di ancoraggio e' trascurata
      Dim rp As New RelEParagrafo(rel.Relazione)
      ' The paragraph is built only when report options are supplied. When rel is Nothing, the
      ' zero result is stored without any text and the method still returns True.
      rp.Inserisci("La resistenza di ancoraggio " & _
                   "dell'allargamento anulare viene trascurata, " & _
                   "posta pari a 0.")
    End If
    ' 
    Return True
  End Function

  ''' <summary>
  ''' Calcola la resistenza di ancoraggio utilizzando uno specifico
  ''' metodo.
  ''' </summary>
  ''' <param name="mc">Metodo di calcolo per la resistenza di ancoraggio</param>
  ''' <param name="dp">Dati sul palo</param>
  ''' <param name="iaat">Indice degli ancoraggi da calcolare</param>
  ''' <param name="fsic">Opzioni per il calcolo</param>
  ''' <param name="rel">Paragrafo sulla relazione di calcolo (se fornita)</param>
  ''' <param name="eer">Gestore degli errori</param>
  Private Function CalcolaRaatUno(ByVal mc As Geo.MCalPaloRa, ByVal dp As GeoDatiPalo, _
                                  ByVal iaat As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                                  ByVal rel As GeoPalo.OpzRelazione, _
                                  eer As IErrAscoltatoreEsteso) As Boolean
    ' 
    Dim ra As GeoPaloMetRa = Me.DatiMetodoRa(mc)
    ' 
    Return GeoPalo.CalcolaAncoraggio(ra, dp, iaat, fsic, rel, eer)
    '
  End Function

#End Region

#Region "IErrAutoDiagnosi"

  ''' <summary>
  ''' Diagnostica degli errori.
  ''' </summary>
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    ' 
    Dim ne As ErrAscoltaEccezione = New ErrAscoltaEccezione(Nothing, False)
    ' 
    Return Me.Controlla(ne)
    '
  End Function

  ''' <summary>
  ''' Diagnostica degli errori.
  ''' </summary>
  ''' <param name="aee">Gestione degli errori</param>
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    ' 
    Dim err0 As Integer, p As GeoPaloMetRa
    ' 
    err0 = aee.NumeroErrori
    ' 
    p = Me.DatiMetodoRa(m_ra_met)
    '
    If Not p Is Nothing Then p.Controlla(aee)
    '
    Return (aee.NumeroErrori - err0)
  End Function

#End Region

#Region "ICloneable"

  ''' <summary>
  ''' Crea una nuova copia di questo oggetto.
  ''' </summary>
  Private Function CloneICloneable() As Object Implements ICloneable.Clone
    '
    Return Me.Clone
    '
  End Function

  ''' <summary>
  ''' Crea una nuova copia di questo oggetto.
  ''' </summary>
  Public Shadows Function Clone() As GeoPaloInsMetRa
    '
    Return New GeoPaloInsMetRa(Me)
    '
  End Function

#End Region

#Region "IEquatable (di Object)"

  ''' <summary>
  ''' Test di identicita'.
  ''' </summary>
  ''' <param name="obj">Oggetto con cui e' richiesto il confronto</param>
  <SuppressMessage("Microsoft.Usage", "CA2218:OverrideGetHashCodeOnOverridingEquals")> _
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' 
    If obj Is Nothing Then Return False
    ' The class is NotInheritable, so this test accepts only GeoPaloInsMetRa instances of
    ' exactly this type.
    If Not TypeOf (obj) Is GeoPaloInsMetRa Then Return False
    ' 
    Dim m As GeoPaloInsMetRa = CType(obj, GeoPaloInsMetRa)
    ' 
    If Me.m_ra_met <> m.m_ra_met Then Return False
    ' Object.Equals returns True when both sides are Nothing, and otherwise calls Equals on the
    ' left member. The result therefore depends on the Equals of each method class and of
    ' CurveTrasferimento.
    If Not Object.Equals(Me.m_ra_asseg, m.m_ra_asseg) Then Return False
    If Not Object.Equals(Me.m_ra_meyad, m.m_ra_meyad) Then Return False
    If Not Object.Equals(Me.m_ra_ghaly, m.m_ra_ghaly) Then Return False
    If Not Object.Equals(Me.m_ct, m.m_ct) Then Return False
    ' 
    Return True
    '
  End Function

  ''' <summary>
  ''' Test di identicita' (basato su referenza forte).
  ''' </summary>
  ''' <param name="a">Primo riferimento</param>
  ''' <param name="b">Secondo riferimento</param>
  Public Overloads Shared Operator =(ByVal a As GeoPaloInsMetRa, ByVal b As GeoPaloInsMetRa) As Boolean
    ' 
    If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
    '
    Return a.Equals(b)
    '
  End Operator

  ''' <summary>
  ''' Test di non uguaglianza (basato su referenza forte).
  ''' </summary>
  ''' <param name="a">Primo riferimento</param>
  ''' <param name="b">Secondo riferimento</param>
  Public Overloads Shared Operator <>(ByVal a As GeoPaloInsMetRa, ByVal b As GeoPaloInsMetRa) As Boolean
    '
    Return Not (a = b)
    '
  End Operator

#End Region

#Region "IXmlConvertibile"
  ''' <summary>
  ''' Scrive l'oggetto in formato XML nel <see cref="XmlWriter"/> specificato.
  ''' </summary>
  ''' <param name="wrt">Oggetto per la scrittura del file</param>
  ''' <param name="ns_uri">URI del namespace usato nella conversione</param>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, _
                           ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    '
    wrt.WriteStartElement("GeoPaloInsMetRa", ns_uri)
    '
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    '
    wrt.WriteAttributeString("ra_met", ns_uri, XmlConvert.ToString(CInt(m_ra_met)))
    '
    m_ra_asseg.ConvertiInXml(wrt, ns_uri)
    ' ConvertiDaXml reads the four children back by position. Reordering these calls without
    ' changing the reader loads each block into the wrong object. ra_met is saved as the integer
    ' value of the enum, so renumbering MCalPaloRa changes the meaning of files already saved.
    m_ra_meyad.ConvertiInXml(wrt, ns_uri)
    m_ra_ghaly.ConvertiInXml(wrt, ns_uri)
    m_ct.ConvertiInXml(wrt, ns_uri)
    ' 
    wrt.WriteEndElement()
    '
  End Sub

  ''' <summary>
  ''' Legge l'oggetto in formato XML dal <see cref="XmlReader"/> specificato.
  ''' </summary>
  ''' <param name="rdr">Oggetto per la lettura del file</param>
  ''' <param name="ns_uri">URI del namespace usato nella conversione</param>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, _
                           ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    '
    Dim d0 As Integer, vers As Double
    ' 
    If ((rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoPaloInsMetRa")) Then
      Throw New ErrXmlConvNomeElementoException( _
        "GeoPaloInsMetRa", rdr.LocalName)
    End If
    '
    ' Attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetRa", _
        "versione")
    ' The version must be the first attribute and must equal the exact string "1.0". A spelling
    ' such as "1" or "1.00" is rejected even though it stands for the same number.
    If (rdr.Value <> "1.0") Then Throw New _
      ErrXmlConvVersioneException("GeoPaloInsMetRa", rdr.Value)
    '
    vers = XmlConvert.ToDouble(rdr.Value)
    '
    While (rdr.MoveToNextAttribute())
      ' Attributes other than ra_met are ignored. If ra_met is absent, m_ra_met keeps its
      ' current value, which is Disattiva for a newly constructed object.
      Select Case rdr.LocalName
        Case "ra_met"
          ' The integer is cast without a range check. A value that matches no MCalPaloRa member
          ' is stored as it is. DatiMetodoRa then returns Nothing for it, so Descrizione,
          ' Indicato and Controlla act as they do for Disattiva. CalcolaRaat still takes the
          ' CalcolaRaatUno branch for it, because the value is not Disattiva.
          m_ra_met = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalPaloRa)
      End Select
    End While
    ' 
    rdr.MoveToElement()
    ' 
    d0 = rdr.Depth
    ' Read moves from the start tag to the first child. A depth at or below d0 means the element
    ' was empty or has already closed, so the method returns and every sub-object keeps the
    ' values it already had. In that case XmlEsciDaElemento is not reached, and the reader stays
    ' on the node that follows the element.
    rdr.Read()
    If (rdr.Depth <= d0) Then Exit Sub
    ' 
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If (rdr.Depth <= d0) Then Exit Sub
    End While
    ' If the element closes before all four children are found, the missing trailing ones keep
    ' their current values. For an object made by the default constructor, these are the
    ' defaults.
    m_ra_asseg.ConvertiDaXml(rdr, ns_uri)
    '
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If (rdr.Depth <= d0) Then Exit Sub
    End While
    m_ra_meyad.ConvertiDaXml(rdr, ns_uri)
    '
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If (rdr.Depth <= d0) Then Exit Sub
    End While
    m_ra_ghaly.ConvertiDaXml(rdr, ns_uri)
    '
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If (rdr.Depth <= d0) Then Exit Sub
    End While
    m_ct.ConvertiDaXml(rdr, ns_uri)
    ' 
    XmlEsciDaElemento(rdr, d0)
    '
  End Sub

  ''' <summary>
  ''' Nome dell'elemento "GeoPaloInsMetRa".
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso del namespace</param>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' 
    If String.IsNullOrEmpty(ns_prefix) Then Return ("GeoPaloInsMetRa")
    ' The name must stay the same as the local name written by ConvertiInXml and checked by
    ' ConvertiDaXml. An empty or Nothing prefix gives the bare name.
    Return (ns_prefix & ":GeoPaloInsMetRa")
    '
  End Function

#End Region

  ''' <summary>
  ''' Raccoglie le curve di trasferimento degli stratigrafici
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class CurveTrasferimento
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Attributi"

    ''' <summary>
    ''' In each group, suffixes 0 to 4 go with Infisso, Trivellato, ElicaContinua, Micropalo and
    ''' Avvitato. The constructors, the properties, CurvaNon, CurvaCoe, CurvaRoc, the Assegna
    ''' methods and both XML methods all rely on this same mapping. The coarse-grained properties
    ''' return the non fields, and the fine-grained properties return the coe fields.
    ''' </summary>
    Private m_ct_non0 As GeoPaloCurvaTrasf
    Private m_ct_non1 As GeoPaloCurvaTrasf
    Private m_ct_non2 As GeoPaloCurvaTrasf
    Private m_ct_non3 As GeoPaloCurvaTrasf
    Private m_ct_non4 As GeoPaloCurvaTrasf
    '
    Private m_ct_coe0 As GeoPaloCurvaTrasf
    Private m_ct_coe1 As GeoPaloCurvaTrasf
    Private m_ct_coe2 As GeoPaloCurvaTrasf
    Private m_ct_coe3 As GeoPaloCurvaTrasf
    Private m_ct_coe4 As GeoPaloCurvaTrasf
    '
    Private m_ct_roc0 As GeoPaloCurvaTrasf
    Private m_ct_roc1 As GeoPaloCurvaTrasf
    Private m_ct_roc2 As GeoPaloCurvaTrasf
    Private m_ct_roc3 As GeoPaloCurvaTrasf
    Private m_ct_roc4 As GeoPaloCurvaTrasf
    '
#End Region

#Region "Costruttori"

    Public Sub New()
      MyBase.New()
      '
      m_ct_non0 = New GeoPaloCurvaTrasf() : m_ct_non0.ImpostaRaNon(Geo.ModEsecPalo.Infisso)
      m_ct_non1 = New GeoPaloCurvaTrasf() : m_ct_non1.ImpostaRaNon(Geo.ModEsecPalo.Trivellato)
      m_ct_non2 = New GeoPaloCurvaTrasf() : m_ct_non2.ImpostaRaNon(Geo.ModEsecPalo.ElicaContinua)
      m_ct_non3 = New GeoPaloCurvaTrasf() : m_ct_non3.ImpostaRaNon(Geo.ModEsecPalo.Micropalo)
      m_ct_non4 = New GeoPaloCurvaTrasf() : m_ct_non4.ImpostaRaNon(Geo.ModEsecPalo.Avvitato)
      '
      m_ct_coe0 = New GeoPaloCurvaTrasf() : m_ct_coe0.ImpostaRaCoe(Geo.ModEsecPalo.Infisso)
      m_ct_coe1 = New GeoPaloCurvaTrasf() : m_ct_coe1.ImpostaRaCoe(Geo.ModEsecPalo.Trivellato)
      m_ct_coe2 = New GeoPaloCurvaTrasf() : m_ct_coe2.ImpostaRaCoe(Geo.ModEsecPalo.ElicaContinua)
      m_ct_coe3 = New GeoPaloCurvaTrasf() : m_ct_coe3.ImpostaRaCoe(Geo.ModEsecPalo.Micropalo)
      m_ct_coe4 = New GeoPaloCurvaTrasf() : m_ct_coe4.ImpostaRaCoe(Geo.ModEsecPalo.Avvitato)
      '
      m_ct_roc0 = New GeoPaloCurvaTrasf() : m_ct_roc0.ImpostaRaRoc(Geo.ModEsecPalo.Infisso)
      m_ct_roc1 = New GeoPaloCurvaTrasf() : m_ct_roc1.ImpostaRaRoc(Geo.ModEsecPalo.Trivellato)
      m_ct_roc2 = New GeoPaloCurvaTrasf() : m_ct_roc2.ImpostaRaRoc(Geo.ModEsecPalo.ElicaContinua)
      m_ct_roc3 = New GeoPaloCurvaTrasf() : m_ct_roc3.ImpostaRaRoc(Geo.ModEsecPalo.Micropalo)
      m_ct_roc4 = New GeoPaloCurvaTrasf() : m_ct_roc4.ImpostaRaRoc(Geo.ModEsecPalo.Avvitato)
    End Sub

    Public Sub New(ByVal m As CurveTrasferimento)
      MyBase.New()
      '
      m_ct_non0 = New GeoPaloCurvaTrasf(m.m_ct_non0)
      m_ct_non1 = New GeoPaloCurvaTrasf(m.m_ct_non1)
      m_ct_non2 = New GeoPaloCurvaTrasf(m.m_ct_non2)
      m_ct_non3 = New GeoPaloCurvaTrasf(m.m_ct_non3)
      m_ct_non4 = New GeoPaloCurvaTrasf(m.m_ct_non4)
      '
      m_ct_coe0 = New GeoPaloCurvaTrasf(m.m_ct_coe0)
      m_ct_coe1 = New GeoPaloCurvaTrasf(m.m_ct_coe1)
      m_ct_coe2 = New GeoPaloCurvaTrasf(m.m_ct_coe2)
      m_ct_coe3 = New GeoPaloCurvaTrasf(m.m_ct_coe3)
      m_ct_coe4 = New GeoPaloCurvaTrasf(m.m_ct_coe4)
      '
      m_ct_roc0 = New GeoPaloCurvaTrasf(m.m_ct_roc0)
      m_ct_roc1 = New GeoPaloCurvaTrasf(m.m_ct_roc1)
      m_ct_roc2 = New GeoPaloCurvaTrasf(m.m_ct_roc2)
      m_ct_roc3 = New GeoPaloCurvaTrasf(m.m_ct_roc3)
      m_ct_roc4 = New GeoPaloCurvaTrasf(m.m_ct_roc4)
    End Sub

#End Region

#Region "Proprieta'"

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali infissi in terre
    ''' a grana grossa.
    ''' </summary>
    Public Property CurvaNonInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non0 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali trivellati in terre
    ''' a grana grossa.
    ''' </summary>
    Public Property CurvaNonTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non1 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali ad elica continua in 
    ''' terre a grana grossa.
    ''' </summary>
    Public Property CurvaNonEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non2 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per micropali in terre
    ''' a grana grossa.
    ''' </summary>
    Public Property CurvaNonMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non3 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali avvitati in terre
    ''' a grana grossa.
    ''' </summary>
    Public Property CurvaNonAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non4 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali infissi in terre
    ''' a grana fine.
    ''' </summary>
    Public Property CurvaCoeInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe0 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali trivellati in terre
    ''' a grana fine.
    ''' </summary>
    Public Property CurvaCoeTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe1 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali ad elica continua in 
    ''' terre a grana fine.
    ''' </summary>
    Public Property CurvaCoeEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe2 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per micropali in terre
    ''' a grana fine.
    ''' </summary>
    Public Property CurvaCoeMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe3 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali avvitati in terre
    ''' a grana fine.
    ''' </summary>
    Public Property CurvaCoeAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe4 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali infissi in roccia.
    ''' </summary>
    Public Property CurvaRocInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc0 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali trivellati in roccia.
    ''' </summary>
    Public Property CurvaRocTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc1 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali ad elica continua 
    ''' in roccia.
    ''' </summary>
    Public Property CurvaRocEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc2 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per micropali in roccia.
    ''' </summary>
    Public Property CurvaRocMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc3 = value
      End Set
    End Property

    ''' <summary>
    ''' Ritorna o setta la curva di trasferimento per pali avvitati in roccia.
    ''' </summary>
    Public Property CurvaRocAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc4 = value
      End Set
    End Property
    '
#End Region

#Region "Metodi pubblici"

    ''' <summary>
    ''' Ritorna la curva di trasferimento nei terreni a grana grossa per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    Public Function CurvaNon(tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      '
      Select Case tp
        ' A pile type outside the five listed returns Nothing.
        Case Geo.ModEsecPalo.Infisso
          Return m_ct_non0
        Case Geo.ModEsecPalo.Trivellato
          Return m_ct_non1
        Case Geo.ModEsecPalo.ElicaContinua
          Return m_ct_non2
        Case Geo.ModEsecPalo.Micropalo
          Return m_ct_non3
        Case Geo.ModEsecPalo.Avvitato
          Return m_ct_non4
        Case Else
          Return Nothing
      End Select
      '
    End Function

    ''' <summary>
    ''' Assegna la curva di trasferimento nei terreni a grana grossa per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    ''' <param name="ct">Curva di trasferimento</param>
    Public Sub AssegnaCurvaNon(tp As Geo.ModEsecPalo, ct As GeoPaloCurvaTrasf)
      '
      Select Case tp
        ' A pile type outside the five listed is ignored, and no curve changes.
        Case Geo.ModEsecPalo.Infisso : m_ct_non0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_non1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_non2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_non3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_non4 = ct
      End Select
      '
    End Sub

    ''' <summary>
    ''' Ritorna la curva di trasferimento nei terreni a grana fine per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    Public Function CurvaCoe(tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      '
      Select Case tp
        Case Geo.ModEsecPalo.Infisso
          Return m_ct_coe0
        Case Geo.ModEsecPalo.Trivellato
          Return m_ct_coe1
        Case Geo.ModEsecPalo.ElicaContinua
          Return m_ct_coe2
        Case Geo.ModEsecPalo.Micropalo
          Return m_ct_coe3
        Case Geo.ModEsecPalo.Avvitato
          Return m_ct_coe4
        Case Else
          Return Nothing
      End Select
      '
    End Function

    ''' <summary>
    ''' Assegna la curva di trasferimento nei terreni a grana fine per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    ''' <param name="ct">Curva di trasferimento</param>
    Public Sub AssegnaCurvaCoe(tp As Geo.ModEsecPalo, ct As GeoPaloCurvaTrasf)
      '
      Select Case tp
        ' A pile type outside the five listed is ignored, and no curve changes.
        Case Geo.ModEsecPalo.Infisso : m_ct_coe0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_coe1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_coe2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_coe3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_coe4 = ct
      End Select
      '
    End Sub

    ''' <summary>
    ''' Ritorna la curva di trasferimento in roccia per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    Public Function CurvaRoc(ByVal tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      '
      Select Case tp
        Case Geo.ModEsecPalo.Infisso
          Return m_ct_roc0
        Case Geo.ModEsecPalo.Trivellato
          Return m_ct_roc1
        Case Geo.ModEsecPalo.ElicaContinua
          Return m_ct_roc2
        Case Geo.ModEsecPalo.Micropalo
          Return m_ct_roc3
        Case Geo.ModEsecPalo.Avvitato
          Return m_ct_roc4
        Case Else
          Return Nothing
      End Select
      '
    End Function

    ''' <summary>
    ''' Assegna la curva di trasferimento in roccia per il
    ''' modello d'esecuzione indicato. 
    ''' </summary>
    ''' <param name="tp">Modello d'esecuzione del palo</param>
    ''' <param name="ct">Curva di trasferimento</param>
    Public Sub AssegnaCurvaRoc(tp As Geo.ModEsecPalo, ct As GeoPaloCurvaTrasf)
      '
      Select Case tp
        ' A pile type outside the five listed is ignored, and no curve changes.
        Case Geo.ModEsecPalo.Infisso : m_ct_roc0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_roc1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_roc2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_roc3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_roc4 = ct
      End Select
      '
    End Sub
    '
#End Region

#Region "ICloneable"

    ''' <summary>
    ''' Crea una nuova copia di questo oggetto.
    ''' </summary>
    Private Function CloneICloneable() As Object Implements ICloneable.Clone
      '
      Return Me.Clone
      '
    End Function

    ''' <summary>
    ''' Crea una nuova copia di questo oggetto.
    ''' </summary>
    Public Shadows Function Clone() As CurveTrasferimento
      '
      Return New CurveTrasferimento(Me)
      '
    End Function
    '
#End Region

#Region "Object"

    ''' <summary>
    ''' Test di identicita'.
    ''' </summary>
    ''' <param name="obj">Oggetto con cui e' richiesto il confronto</param>
    <SuppressMessage("Microsoft.Usage", "CA2218:OverrideGetHashCodeOnOverridingEquals")> _
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' 
      If obj Is Nothing Then Return False
      If Not TypeOf (obj) Is CurveTrasferimento Then Return False
      ' 
      Dim m As CurveTrasferimento = CType(obj, CurveTrasferimento)
      ' 
      If Not Object.Equals(Me.m_ct_non0, m.m_ct_non0) Then Return False
      ' Equality holds only when all fifteen curves match pairwise in the same slot. The same
      ' curves placed in different slots compare as different.
      If Not Object.Equals(Me.m_ct_non1, m.m_ct_non1) Then Return False
      If Not Object.Equals(Me.m_ct_non2, m.m_ct_non2) Then Return False
      If Not Object.Equals(Me.m_ct_non3, m.m_ct_non3) Then Return False
      If Not Object.Equals(Me.m_ct_non4, m.m_ct_non4) Then Return False
      '
      If Not Object.Equals(Me.m_ct_coe0, m.m_ct_coe0) Then Return False
      If Not Object.Equals(Me.m_ct_coe1, m.m_ct_coe1) Then Return False
      If Not Object.Equals(Me.m_ct_coe2, m.m_ct_coe2) Then Return False
      If Not Object.Equals(Me.m_ct_coe3, m.m_ct_coe3) Then Return False
      If Not Object.Equals(Me.m_ct_coe4, m.m_ct_coe4) Then Return False
      '
      If Not Object.Equals(Me.m_ct_roc0, m.m_ct_roc0) Then Return False
      If Not Object.Equals(Me.m_ct_roc1, m.m_ct_roc1) Then Return False
      If Not Object.Equals(Me.m_ct_roc2, m.m_ct_roc2) Then Return False
      If Not Object.Equals(Me.m_ct_roc3, m.m_ct_roc3) Then Return False
      If Not Object.Equals(Me.m_ct_roc4, m.m_ct_roc4) Then Return False
      '
      Return True
      '
    End Function

    ''' <summary>
    ''' Test di identicita' (basato su referenza forte).
    ''' </summary>
    ''' <param name="a">Primo riferimento</param>
    ''' <param name="b">Secondo riferimento</param>
    Public Overloads Shared Operator =(ByVal a As CurveTrasferimento, ByVal b As CurveTrasferimento) As Boolean
      ' 
      If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
      '
      Return a.Equals(b)
      '
    End Operator

    ''' <summary>
    ''' Test di non uguaglianza (basato su referenza forte).
    ''' </summary>
    ''' <param name="a">Primo riferimento</param>
    ''' <param name="b">Secondo riferimento</param>
    Public Overloads Shared Operator <>(ByVal a As CurveTrasferimento, ByVal b As CurveTrasferimento) As Boolean
      '
      Return Not (a = b)
      '
    End Operator

#End Region

#Region "IXmlConvertibile"
    ''' <summary>
    ''' Scrive l'oggetto in formato XML nel <see cref="XmlWriter"/> specificato.
    ''' </summary>
    ''' <param name="wrt">Oggetto per la scrittura del file</param>
    ''' <param name="ns_uri">URI del namespace usato nella conversione</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      '
      wrt.WriteStartElement("GeoPaloInsMetRa_CurveTrasferimento", ns_uri)
      '
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      '
      m_ct_non0.ConvertiInXml(wrt, ns_uri)
      ' The fifteen curves are written in three groups: coarse-grained, then fine-grained, then
      ' rock. Within each group the order is Infisso, Trivellato, ElicaContinua, Micropalo,
      ' Avvitato. ConvertiDaXml reads them back in the same positions, so both lists must change
      ' together.
      m_ct_non1.ConvertiInXml(wrt, ns_uri)
      m_ct_non2.ConvertiInXml(wrt, ns_uri)
      m_ct_non3.ConvertiInXml(wrt, ns_uri)
      m_ct_non4.ConvertiInXml(wrt, ns_uri)
      '
      m_ct_coe0.ConvertiInXml(wrt, ns_uri)
      m_ct_coe1.ConvertiInXml(wrt, ns_uri)
      m_ct_coe2.ConvertiInXml(wrt, ns_uri)
      m_ct_coe3.ConvertiInXml(wrt, ns_uri)
      m_ct_coe4.ConvertiInXml(wrt, ns_uri)
      '
      m_ct_roc0.ConvertiInXml(wrt, ns_uri)
      m_ct_roc1.ConvertiInXml(wrt, ns_uri)
      m_ct_roc2.ConvertiInXml(wrt, ns_uri)
      m_ct_roc3.ConvertiInXml(wrt, ns_uri)
      m_ct_roc4.ConvertiInXml(wrt, ns_uri)
      ' 
      wrt.WriteEndElement()
      '
    End Sub

    ''' <summary>
    ''' Legge l'oggetto in formato XML dal <see cref="XmlReader"/> specificato.
    ''' </summary>
    ''' <param name="rdr">Oggetto per la lettura del file</param>
    ''' <param name="ns_uri">URI del namespace usato nella conversione</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      '
      Dim d0 As Integer, vers As Double
      ' 
      If ((rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoPaloInsMetRa_CurveTrasferimento")) Then
        Throw New ErrXmlConvNomeElementoException( _
          "GeoPaloInsMetRa_CurveTrasferimento", rdr.LocalName)
      End If
      '
      ' Attributi
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
        Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetRa_CurveTrasferimento", _
          "versione")
      ' As in the outer element, the version must be the first attribute and must equal the
      ' exact string "1.0". No other attribute of this element is read.
      If (rdr.Value <> "1.0") Then Throw New _
        ErrXmlConvVersioneException("GeoPaloInsMetRa_CurveTrasferimento", rdr.Value)
      '
      vers = XmlConvert.ToDouble(rdr.Value)
      ' 
      rdr.MoveToElement()
      ' 
      d0 = rdr.Depth
      ' Reading is positional here as in the outer element. An empty element, or one with fewer
      ' than fifteen children, leaves the remaining curves at their current values.
      rdr.Read()
      If (rdr.Depth <= d0) Then Exit Sub
      ' 
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_non0.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_non1.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_non2.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_non3.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_non4.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_coe0.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_coe1.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_coe2.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_coe3.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_coe4.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_roc0.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_roc1.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_roc2.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_roc3.ConvertiDaXml(rdr, ns_uri)
      '
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End While
      m_ct_roc4.ConvertiDaXml(rdr, ns_uri)
      ' 
      XmlEsciDaElemento(rdr, d0)
      '
    End Sub

    ''' <summary>
    ''' Nome dell'elemento "GeoPaloInsMetRa_CurveTrasferimento".
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' 
      If String.IsNullOrEmpty(ns_prefix) Then Return ("GeoPaloInsMetRa_CurveTrasferimento")
      ' The name must stay the same as the local name written by ConvertiInXml and checked by
      ' ConvertiDaXml. An empty or Nothing prefix gives the bare name.
      Return (ns_prefix & ":GeoPaloInsMetRa_CurveTrasferimento")
      '
    End Function

#End Region

  End Class
  '
End Class
