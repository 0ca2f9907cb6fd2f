' Chooses and combines the methods that compute a pile layer's horizontal reaction modulus, the
' Winkler spring stiffness. The outer class holds five parts: a combination mode, on/off flags
' (MetAttivi), weights (MetCoefficienti) and one data object per method. CalcolaKs reads the
' active list, runs each active method through its data object, and writes the combined value into
' dp.Portate for layer ist, adding text to an optional report. Imposta rebuilds the flags and
' weights from the layer data, and Indicato summarises how suitable the active methods are. Clone,
' Equals and the Xml members all handle the same five parts.
Imports System.Xml
Imports ID = MideVan.Geo.MCalIndicazione

' Classe che contiene l'insieme di tutti i metodi di calcolo per la rigidezza della molla di winkler.
<System.Serializable()> _
Public NotInheritable Class GeoPaloInsMetKs
  Implements System.ICloneable, IErrAutoDiagnosi, IXmlConvertibile
  ' metodo calcolo
  Private m_mc As MetCalRigidezza = MetCalRigidezza.Media

  ' attivi e coefficienti
  Private m_mat As New MetAttivi()
  ''' <summary>
  ''' Per-method weights, all 1 by default. Only the weighted-mean mode and the public Coefficiente
  ''' accessors read them, so in the other modes they have no effect on the result.
  ''' </summary>
  Private m_mco As New MetCoefficienti()

  ' dati per i diversi metodi di calcolo
  Private m_ks_asseg As New GeoPaloMetKsAssegnato()
  ''' <summary>
  ''' One data object per method. DatiMetodoKs maps a method code to one of these three objects, and
  ''' each persists while its method is inactive, so switching a method off keeps its parameters.
  ''' </summary>
  Private m_ks_linea As New GeoPaloMetKsLineare()
  ''' <summary>
  ''' When sum is True, Imposta consults the Palmer-Thompson data for soil layers.
  ''' </summary>
  Private m_ks_palto As New GeoPaloMetKsPalmerThompson()

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Costanti.
  <Serializable()> _
  Public Enum MetCalRigidezza
    ''' <summary>
    ''' The four modes only matter when two or more methods are active. Media is the plain
    ''' arithmetic mean of the per-method results.
    ''' </summary>
    Media
    ''' <summary>
    ''' MediaPesata multiplies each result by its MetCoefficienti weight and divides by the sum of
    ''' the active methods' weights.
    ''' </summary>
    MediaPesata
    ''' <summary>
    ''' Minima keeps the single method result with the smallest KsoMed, together with that entry's
    ''' QcKso values.
    ''' </summary>
    Minima
    ''' <summary>
    ''' Massima keeps the single method result with the largest KsoMed, together with that entry's
    ''' QcKso values.
    ''' </summary>
    Massima
  End Enum

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Costruttori e duplicatori.
  Public Sub New()

  End Sub
  ''' <summary>
  ''' Copy constructor that deep-copies every part through each part's own copy constructor. The new
  ''' set shares no flags, weights or method data with m, and Clone relies on this.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloInsMetKs)
    m_mc = m.m_mc
    m_mat = New MetAttivi(m.m_mat)
    m_mco = New MetCoefficienti(m.m_mco)
    m_ks_asseg = New GeoPaloMetKsAssegnato(m.m_ks_asseg)
    m_ks_linea = New GeoPaloMetKsLineare(m.m_ks_linea)
    m_ks_palto = New GeoPaloMetKsPalmerThompson(m.m_ks_palto)
  End Sub

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Modo di calcolo della rigidezza del palo
  Public Property Metodo() As MetCalRigidezza
    Get
      Return m_mc
    End Get
    Set(ByVal value As MetCalRigidezza)
      ' There is no range check. When several methods are active, a value outside the four members
      ' sends CalcolaKs to its Case Else branch, which zeroes the stiffness. It also makes
      ' Descrizione return the neglected-stiffness text.
      m_mc = value
    End Set
  End Property

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Metodo assegnato.
  Public Property MetAssegnatoDati() As GeoPaloMetKsAssegnato
    Get
      Return m_ks_asseg
    End Get
    Set(ByVal value As GeoPaloMetKsAssegnato)
      ' Stores the given instance itself rather than a copy. Later changes made through the
      ' caller's reference act on this set, and DatiMetodoKs returns that same instance.
      m_ks_asseg = value
    End Set
  End Property

  ' seleziona metodo
  Public Property MetAssegnatoAttivo() As Boolean
    Get
      ' Reads the shared flag object m_mat, the same flag that ElencoMetodiAttivi and CalcolaKs
      ' consult.
      Return m_mat.MetAssegnatoAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAssegnatoAttivo = value
    End Set
  End Property

  ' coefficiente
  Public Property MetAssegnatoCoef() As Double
    Get
      ' The weight lives in m_mco; only the weighted mean reads it.
      Return m_mco.MetAssegnatoCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAssegnatoCoef = value
    End Set
  End Property

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Metodo lineare.
  Public Property MetLineareDati() As GeoPaloMetKsLineare
    Get
      Return m_ks_linea
    End Get
    Set(ByVal value As GeoPaloMetKsLineare)
      ' Stores the reference as given, the same way as MetAssegnatoDati.
      m_ks_linea = value
    End Set
  End Property

  ' seleziona metodo
  Public Property MetLineareAttivo() As Boolean
    Get
      Return m_mat.MetLineareAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetLineareAttivo = value
    End Set
  End Property

  ' coefficiente
  Public Property MetLineareCoef() As Double
    Get
      Return m_mco.MetLineareCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetLineareCoef = value
    End Set
  End Property

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Metodo Palmer-Thompson.
  Public Property MetPalmerThompsonDati() As GeoPaloMetKsPalmerThompson
    Get
      Return m_ks_palto
    End Get
    Set(ByVal value As GeoPaloMetKsPalmerThompson)
      ' Stores the reference as given, the same way as MetAssegnatoDati.
      m_ks_palto = value
    End Set
  End Property

  ' seleziona metodo
  Public Property MetPalmerThompsonAttivo() As Boolean
    Get
      Return m_mat.MetPalmerThompsonAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetPalmerThompsonAttivo = value
    End Set
  End Property

  ' coefficiente
  Public Property MetPalmerThompsonCoef() As Double
    Get
      Return m_mco.MetPalmerThompsonCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetPalmerThompsonCoef = value
    End Set
  End Property

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Ritorna vero se il metodo è attivo e falso altrimenti.
  Public Function Attivo(ByVal m As Geo.MCalPaloKs) As Boolean
    ' Codes that MetAttivi.Attivo does not handle, such as Disattiva, give False.
    Return m_mat.Attivo(m)
  End Function

  ' Ritorna il coefficiente relativo al metodo di calcolo indicato.
  Public Function Coefficiente(ByVal m As Geo.MCalPaloKs) As Double
    ' Returns 0 for codes that have no weight, such as Disattiva.
    Return m_mco.Coefficiente(m)
  End Function

  ' Attiva il metodo di calcolo indicato.
  Public Sub Attiva(ByVal m As Geo.MCalPaloKs, ByVal at As Boolean)
    m_mat.Attiva(m, at)
  End Sub
  ''' <summary>
  ''' Sets the flag and the weight in one call. For an unhandled code, both inner calls do nothing.
  ''' </summary>
  Public Sub Attiva(ByVal m As Geo.MCalPaloKs, ByVal at As Boolean, ByVal co As Double)
    m_mat.Attiva(m, at)
    m_mco.Assegna(m, co)
  End Sub

  ' Attiva o disattiva tutti i metodi.
  Public Sub AttivaTutti(ByVal at As Boolean)
    ' Switches all three flags together and leaves the weights unchanged.
    m_mat.AttivaTutti(at)
  End Sub

  ' Ritorna il numero di metodi attivi.
  Public Function NumeroMetodiAttivi() As Integer
    ' Counts the set flags, from 0 to 3. It always equals the length of ElencoMetodiAttivi, since
    ' both read the same three flags.
    Return m_mat.NumeroMetodiAttivi
  End Function

  ' Determina e restituisce la lista dei codici dei metodi attivi.
  Public Function ElencoMetodiAttivi() As Geo.MCalPaloKs()
    ' Returns a new array in the fixed order Assegnato, Lineare, PalmerThompson. That order sets
    ' the order of the report fragments and of the CalcolaKsElenco loop.
    Return m_mat.ElencoMetodiAttivi
  End Function

  ' Ritorna i dati relativi al metodo di calcolo Ks.
  Public Function DatiMetodoKs(ByVal mc As Geo.MCalPaloKs) As GeoPaloMetKs
    ' Maps a method code to its data object through the common base type GeoPaloMetKs. Any other
    ' code, for example Disattiva, yields Nothing, so callers must pass one of the three known
    ' codes.
    Select Case mc
      Case Geo.MCalPaloKs.Assegnato
        Return m_ks_asseg
      Case Geo.MCalPaloKs.Lineare
        Return m_ks_linea
      Case Geo.MCalPaloKs.PalmerThompson
        Return m_ks_palto
    End Select
    Return Nothing
  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Calcola il  modulo di reazione orizzontale relativo alla strato specificato in ingresso e in funzione impostata nel metodo di calcolo.
  ' Tutte le portate caratteristiche sono selezionate.
  Public Function CalcolaKs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    ' Convenience overload that sends errors to Err.PattumieraErroriEsteso.
    Return CalcolaKs(dp, ist, osic, orel, Err.PattumieraErroriEsteso)
  End Function
  ''' <summary>
  ''' Dispatches on the number of active methods first and only then on m_mc. With none, the layer
  ''' stiffness is zeroed; with one, that method runs alone whatever m_mc says; with two or more,
  ''' the chosen combination runs. Results go into dp.Portate for layer ist, not into this object,
  ''' and False means some per-method calculation failed.
  ''' </summary>
  Public Function CalcolaKs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' elenco metodi attivi
    Dim lma As Geo.MCalPaloKs() = ElencoMetodiAttivi()

    ' seleziona metodo
    If lma.Length <= 0 Then
      Return CalcolaKsNessuno(dp, ist, osic, orel, eer)
    ElseIf lma.Length = 1 Then
      ' Example: with only Lineare active and m_mc = Massima, the result is the plain linear one,
      ' with no maximum wording in the report.
      Return CalcolaKsUno(lma(0), dp, ist, osic, orel, eer)
    Else
      Select Case m_mc
        Case MetCalRigidezza.Media
          Return CalcolaKsMedio(lma, dp, ist, osic, orel, eer)
        Case MetCalRigidezza.MediaPesata
          Return CalcolaKsMedioPesato(lma, dp, ist, osic, orel, eer)
        Case MetCalRigidezza.Minima
          Return CalcolaKsMinimo(lma, dp, ist, osic, orel, eer)
        Case MetCalRigidezza.Massima
          Return CalcolaKsMassimo(lma, dp, ist, osic, orel, eer)
        ' For an unknown m_mc value, the stiffness is treated as neglected and the result is True.
        Case Else
          Return CalcolaKsNessuno(dp, ist, osic, orel, eer)
      End Select
    End If

  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Ritorna lo stato di indicazione dei metodi attivi.
  ' Ritorna:
  '   Indicato se almeno un mododo attivo è segnalato come indicato
  '   Cautela se almeno un mododo attivo è segnalato come poco indicato e nessuno come indicato
  '   NonIndicato se per tutti i modi attivi addirittura non viene indicato al modo caratteristico
  Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As Geo.MCalIndicazione

    ' determina elenco dei metodi attivi
    Dim lma As Geo.MCalPaloKs() = ElencoMetodiAttivi()
    ' Each IndicatiElenco call asks every active method again, so each method is evaluated three
    ' times. Each method lands in at most one of the three counts.
    Dim n_ni As Integer = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.NonIndicato)
    Dim n_pc As Integer = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.Cautela)
    Dim n_in As Integer = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.Indicato)

    ' determina indicazione
    If n_ni > 0 AndAlso n_pc <= 0 AndAlso n_in <= 0 Then
      Return Geo.MCalIndicazione.NonIndicato
    ElseIf n_pc > 0 AndAlso n_ni <= 0 AndAlso n_in <= 0 Then
      Return Geo.MCalIndicazione.Cautela
    ElseIf n_in > 0 AndAlso n_ni <= 0 AndAlso n_pc <= 0 Then
      Return Geo.MCalIndicazione.Indicato
    ElseIf (n_ni + n_pc + n_in) > 0 Then
      Return Geo.MCalIndicazione.Cautela
    Else
      ' Reached when no method is counted, including when no method is active at all.
      Return Geo.MCalIndicazione.Indicato
    End If

  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Imposta l'insieme dei metodi e dei vari parametri di manier che il metodo di calcolo sia quello indicato come caratteristico.
  Public Function Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal sum As Boolean, ByVal mcp As MetCalRigidezza, _
                          ByVal liv As Util.Scala5Valori, ByVal rl As IRelInsElementi) As Integer

    ' imposta metodo di calcolo predefinito
    m_mc = mcp

    ' disattiva tutti i metodi e azzera i pesi
    m_mat.AttivaTutti(False)
    ' Every call starts from a clean state: all flags off and all weights back to 1. Nothing from
    ' the previous configuration survives, and the return value counts the methods switched on by
    ' this call alone.
    m_mco.AssegnaTutti(1)

    ' imposta modi e metodi
    Dim n_it As Integer = 0
    ' With sum True, the layer's ground type picks at most one method. With sum False, every
    ' method code is tried.
    If sum Then

      ' A missing layer description leaves every method off and returns 0, which CalcolaKs later
      ' treats as neglected stiffness.
      If Not dp.StTerreno(ist) Is Nothing Then

        ' Ground types other than Terreno and Roccia match no case and leave n_it at 0.
        Select Case dp.StTerreno(ist).Tipo

          Case Geo.TipoTerreno.Terreno
            ' For a soil layer, Palmer-Thompson is switched on only when its own check answers
            ' Indicato. Cautela or NonIndicato leave the set empty, and the call returns 0.
            If m_ks_palto.Indicato(dp, ist, True, rl) = ID.Indicato Then
              m_ks_palto.Imposta(dp, ist, liv)
              m_mat.Attiva(Geo.MCalPaloKs.PalmerThompson, True)
              n_it = 1
            End If

          ' For a rock layer, the linear method is always chosen without a suitability check. Its
          ' mode is set to Indicativo after Imposta has run, so that is the mode it keeps whatever
          ' Imposta did.
          Case Geo.TipoTerreno.Roccia
            m_ks_linea.Imposta(dp, ist, liv)
            m_ks_linea.MetKs = GeoPaloMetKsLineare.MetodoKs.Indicativo
            m_mat.Attiva(Geo.MCalPaloKs.Lineare, True)
            n_it = 1

        End Select

      End If

    Else

      ' indicazione
      Dim lms As Geo.MCalPaloKs() = Geo.MCalPaloKs.GetValues(GetType(Geo.MCalPaloKs))
      ' Walks every value of the MCalPaloKs enumeration except Disattiva and Assegnato, so this
      ' branch never switches Assegnato on.
      For n_mt As Integer = 0 To lms.Length - 1
        Dim dmc As GeoPaloMetKs

        ' disattiva e diversi e per non assegnato
        If lms(n_mt) <> Geo.MCalPaloKs.Disattiva AndAlso _
           lms(n_mt) <> Geo.MCalPaloKs.Assegnato Then

          ' dati
          dmc = DatiMetodoKs(lms(n_mt))

          ' indicazione
          If dmc.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.Indicato Then

            ' imposta e attiva metodo
            dmc.Imposta(dp, ist, liv)
            ' Only methods whose check answers Indicato have their data filled through Imposta and
            ' get switched on. If several are switched on, CalcolaKs combines them using mcp.
            m_mat.Attiva(lms(n_mt), True)
            n_it += 1

          End If

        End If

      Next n_mt

    End If

    ' ok
    Return n_it

  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Restituisce la descrizione del metodo usato per il calcolo della rigidezza.
  Public Function Descrizione(ByVal ino As Boolean) As String

    ' lista dei metodi attivi
    Dim lma As Geo.MCalPaloKs() = ElencoMetodiAttivi()

    ' caso nessuno o un solo metodo attivo
    If lma.Length <= 0 Then
      ' With no active method, the text states that the modulus is neglected and set to 0.
      Return "Il modulo di reazione orizzontale viene trascurato, posta pari a 0."
    ElseIf lma.Length = 1 Then
      ' With one active method, the text comes from that method's own Descrizione with ino passed
      ' on, and m_mc plays no part.
      Dim dmc As GeoPaloMetKs = DatiMetodoKs(lma(0))
      Return dmc.Descrizione(ino)
    End If

    ' seleziona metodo
    Dim ss As New System.Text.StringBuilder()
    ' When ino is True, the word Selezione and a space go before the combination sentence.
    If ino Then
      ss.Append("Selezione")
      ss.Append(" ")
    End If
    Select Case m_mc
      Case MetCalRigidezza.Media
        ss.Append("Il modulo di reazione orizzontale viene calcolato come media dei seguenti metodi: ")
      Case MetCalRigidezza.MediaPesata
        ss.Append("Il modulo di reazione orizzontale viene calcolato come media pesata dei seguenti metodi: ")
      Case MetCalRigidezza.Minima
        ss.Append("Il modulo di reazione orizzontale viene calcolato come valore minimo tra i risultati dei seguenti metodi: ")
      Case MetCalRigidezza.Massima
        ss.Append("Il modulo di reazione orizzontale viene calcolato come valore massimo tra i risultati dei seguenti metodi: ")
      ' Unknown m_mc with several methods returns the neglected-stiffness text and no method list.
      Case Else
        Return "Il modulo di reazione orizzontale viene trascurato, posto pari a 0."
    End Select

    ' elenco metodi
    For n_mt As Integer = 0 To lma.Length - 1
      ss.Append(GeoPalo.KsNome(lma(n_mt)))
      If n_mt < lma.Length - 1 Then
        ss.Append(", ")
      Else
        ss.Append(".")
      End If
    Next n_mt

    ' ok
    Return ss.ToString

  End Function

  ' Restituisce la stringa che rappresenta l'insieme dei metodi attivi.
  Public Function NomiMetodiAttivi() As String

    ' lista dei metodi attivi
    Dim lma As Geo.MCalPaloKs() = ElencoMetodiAttivi()

    ' caso nessuno o un solo metodo attivo
    If lma.Length <= 0 Then
      ' Returns "Disattivo" when no method is on. A single method gives its bare name with no full
      ' stop, while two or more names end with one.
      Return "Disattivo"
    ElseIf lma.Length = 1 Then
      Return GeoPalo.KsNome(lma(0))
    End If

    ' elenco metodi
    Dim ss As New System.Text.StringBuilder()
    For n_mt As Integer = 0 To lma.Length - 1
      ss.Append(GeoPalo.KsNome(lma(n_mt)))
      If n_mt < lma.Length - 1 Then
        ss.Append(", ")
      Else
        ss.Append(".")
      End If
    Next n_mt

    ' ok
    Return ss.ToString

  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Calcola le rigidezze orizzontali relative allo strato in funzione del metodo impostato.
  Private Function CalcolaKsNessuno(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' trascura rigidezza orizzontale
    dp.Portate.KsoMed(ist) = 0
    ' Zeroes both the layer mean and every QcKso entry in the layer range StQc0..StQc1, so later
    ' readers find 0 rather than an earlier value.
    For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
      dp.Portate.QcKso(n_qc) = 0
    Next n_qc

    ' relazione
    If Not rel Is Nothing Then
      ' The report line is written only when a report target is given; the result is True either
      ' way.
      Dim r_cm As New RelEParagrafo(rel.Relazione)
      r_cm.Inserisci("Il modulo di reazione orizzontale viene trascurato, posto pari a 0.")
    End If

    ' ok
    Return True

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo un metodo di calcolo.
  Private Function CalcolaKsUno(ByVal mc As Geo.MCalPaloKs, ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' calcola
    Dim dmc As GeoPaloMetKs = DatiMetodoKs(mc)
    ' The single method's whole calculation, including writing dp.Portate and the report, is left
    ' to GeoPalo.CalcolaRigidezza with this method's data.
    Return GeoPalo.CalcolaRigidezza(dmc, dp, ist, fsic, rel, eer)

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo un modo di calcolo elenco.
  Private Function CalcolaKsElenco(ByVal mc As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' impostazioni
    Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' calcola moduli di reazione orizzontale per ogni metodo.
    Dim res As Boolean = True
    Dim rpp As RelEParagrafo = Nothing
    ' One paragraph collects all the per-method values. It exists only when rel is given, and each
    ' later use of rpp sits behind the same check.
    If Not rel Is Nothing Then rpp = New RelEParagrafo(rel.Relazione)
    ' Each method runs with Nothing as its report target, so only the fragments below appear. A
    ' failure does not stop the loop: every method still runs, and the result is False if any run
    ' failed or left no stored entry.
    For n_mc As Integer = 0 To mc.Length - 1

      ' dati
      Dim dmc As GeoPaloMetKs = DatiMetodoKs(mc(n_mc))

      ' esegue il calcolo
      Dim rcm As Boolean = dmc.CalcolaKsMed(dp, ist, fsic, Nothing, eer)

      ' indice del metodo
      Dim idm As Integer = dp.Portate.KsIndice(ist, mc(n_mc))

      ' relazione
      If Not rel Is Nothing Then
        ' Fragments are separated by ", ", and each starts with " name = ".
        If n_mc > 0 Then rpp.Inserisci(", ")
        rpp.Inserisci(String.Format(" {0} = ", dmc.Nome(True)))
        ' KsIndice gives the position of this method's stored entry for the layer, or a negative
        ' value when there is none. The value is printed only when the run succeeded and the entry
        ' exists; otherwise the word errore appears in red.
        If rcm AndAlso idm >= 0 Then
          rpp.Inserisci(dp.Portate.KsDati(ist, idm).KsoMed, UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, opt)
        Else
          rpp.Inserisci("errore", New RelStileTes(Drawing.Color.Red))
        End If
      End If

      ' verifica esito
      If Not rcm OrElse idm < 0 Then res = False

    Next n_mc

    ' ok
    Return res

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo il metodo medio.
  Private Function CalcolaKsMedio(ByVal lma As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                  ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' impostazioni
    Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' inizializza relazione
    Dim res As Boolean
    Dim rpp As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      rpp.Inserisci("Il modulo di reazione orizzontale è calcolato come media dei risultati ottenuti applicando i seguenti metodi: ")
    End If

    ' calcola moduli di reazione orizzontale per ogni metodo.
    res = CalcolaKsElenco(lma, dp, ist, fsic, rel, eer)

    ' verifica
    If Not (res AndAlso (dp.Portate.KsDatiNumero(ist) > 0) AndAlso (dp.Portate.KsDatiNumero(ist) = lma.Length)) Then

      ' non possibile determinare kso med: mette a zero
      dp.Portate.KsoMed(ist) = 0
      ' Reached when any run failed, no entry was stored, or the stored count differs from the
      ' number of active methods. The layer is then zeroed as in CalcolaKsNessuno, and the False
      ' result goes back to the caller.
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

    Else

      ' azzera valori
      dp.Portate.KsoMed(ist) = 0
      ' Clearing first matters because the loop below adds into these same slots with +=.
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

      ' calcola valori medi
      For n_kd As Integer = 0 To dp.Portate.KsDatiNumero(ist) - 1
        ' Sums the layer means. Each entry's QcKso values are added only over that entry's own
        ' QcIndice0..QcIndice1 range.
        dp.Portate.KsoMed(ist) += dp.Portate.KsDati(ist, n_kd).KsoMed
        For n_qc As Integer = dp.Portate.KsDati(ist, n_kd).QcIndice0 To dp.Portate.KsDati(ist, n_kd).QcIndice1
          dp.Portate.QcKso(n_qc) += dp.Portate.KsDati(ist, n_kd).QcKso(n_qc)
        Next n_qc
      Next n_kd
      ' Divides by the entry count, which the check above made equal to lma.Length and greater
      ' than zero. Example: KsoMed values 100 and 40 give (100 + 40) / 2 = 70.
      dp.Portate.KsoMed(ist) /= dp.Portate.KsDatiNumero(ist)
      ' Every QcKso in the layer range is divided by the same count, including positions that some
      ' entry's range did not cover.
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) /= dp.Portate.KsDatiNumero(ist)
      Next n_qc

    End If

    ' relazione
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      ' The summary quotes KsoMed(ist) together with the stored entry count; on failure a fixed
      ' error sentence is written instead.
      If res Then
        rpp.Inserisci("ks")
        rpp.Inserisci("o,med", RelStileTes.RelPosTesto.Pedice)
        rpp.Inserisci(String.Format(" medio, su {0} metodi, vale ", dp.Portate.KsDatiNumero(ist)))
        rpp.Inserisci(dp.Portate.KsoMed(ist), UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, opt)
        rpp.Inserisci(".")
      Else
        rpp.Inserisci("Non è possibile calcolare il modulo di reazione orizzontale medio, a causa degli errori.")
      End If
    End If

    ' ok
    Return res

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo il metodo medio pesato.
  Private Function CalcolaKsMedioPesato(ByVal lma As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' impostazioni
    Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' inizializza relazione
    Dim res As Boolean
    Dim rpp As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      rpp.Inserisci("Il modulo di reazione orizzontale è calcolato come media pesata dei risultati ottenuti applicando i seguenti metodi: ")
    End If

    ' calcola moduli di reazione orizzontale per ogni metodo.
    res = CalcolaKsElenco(lma, dp, ist, fsic, rel, eer)

    ' somma coefficienti
    Dim sco As Double = 0
    ' Sums the weights of the active methods, taken from lma rather than from the stored entries.
    ' Unhandled codes contribute 0.
    For n_mt As Integer = 0 To lma.Length - 1
      Dim co As Double = Coefficiente(lma(n_mt))
      sco += co
    Next n_mt

    ' verifica
    If Not (res AndAlso (dp.Portate.KsDatiNumero(ist) > 0) AndAlso (dp.Portate.KsDatiNumero(ist) = lma.Length) AndAlso (sco > 0)) Then

      ' non possibile determinare kso med: mette a zero
      dp.Portate.KsoMed(ist) = 0
      ' Same zeroing fallback as the plain mean, with one more trigger: a weight sum of 0 or less
      ' also leads here.
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

    Else

      ' azzera valori
      dp.Portate.KsoMed(ist) = 0
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

      ' calcola valori medi
      For n_kd As Integer = 0 To dp.Portate.KsDatiNumero(ist) - 1

        ' determina peso
        Dim co As Double = Coefficiente(dp.Portate.KsDati(ist, n_kd).Metodo)

        ' calcola a pesi
        dp.Portate.KsoMed(ist) += co * dp.Portate.KsDati(ist, n_kd).KsoMed
        ' Each entry's weight comes from Coefficiente applied to the method code stored with that
        ' entry (Metodo). The same weight scales its KsoMed and its QcKso values.
        For n_qc As Integer = dp.Portate.KsDati(ist, n_kd).QcIndice0 To dp.Portate.KsDati(ist, n_kd).QcIndice1
          dp.Portate.QcKso(n_qc) += co * dp.Portate.KsDati(ist, n_kd).QcKso(n_qc)
        Next n_qc

      Next n_kd
      ' Example: weights 2 for Lineare and 1 for PalmerThompson, with KsoMed values 100 and 40,
      ' give sums 200 + 40 = 240 and sco = 3, so the result is 80.
      dp.Portate.KsoMed(ist) /= sco
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) /= sco
      Next n_qc

    End If

    ' relazione
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      ' When res is True but sco is 0 or less, the report says the weight sum is zero. The method
      ' still returns True, after zeroing the layer above.
      If res Then
        If sco > 0 Then
          rpp.Inserisci("ks")
          rpp.Inserisci("o,med", RelStileTes.RelPosTesto.Pedice)
          rpp.Inserisci(String.Format(" medio pesato, su {0} metodi, vale ", dp.Portate.KsDatiNumero(ist)))
          rpp.Inserisci(dp.Portate.KsoMed(ist), UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, opt)
          rpp.Inserisci(".")
        Else
          rpp.Inserisci("Non è possibile calcolare il modulo di reazione orizzontale medio pesato, la somma dei pesi è uguale a 0.")
        End If
      Else
        rpp.Inserisci("Non è possibile calcolare il modulo di reazione orizzontale medio pesato, a causa degli errori.")
      End If
    End If

    ' ok
    Return res

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo il metodo minimo.
  Private Function CalcolaKsMinimo(ByVal lma As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' impostazioni
    Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' inizializza relazione
    Dim res As Boolean
    Dim rpp As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      rpp.Inserisci("Il modulo di reazione orizzontale è calcolato scegliendo il valore minimo fra i risultati ottenuti applicando i seguenti metodi: ")
    End If

    ' calcola moduli di reazione orizzontale per ogni metodo.
    res = CalcolaKsElenco(lma, dp, ist, fsic, rel, eer)

    ' indici dei valori minimo e massimo
    Dim ikma As Integer = -1
    Dim ikmi As Integer = -1

    ' verifica
    If Not (res AndAlso (dp.Portate.KsDatiNumero(ist) > 0) AndAlso (dp.Portate.KsDatiNumero(ist) = lma.Length)) Then

      ' non possibile determinare kso med: mette a zero
      dp.Portate.KsoMed(ist) = 0
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

    Else

      ' minimo e massimo
      ikma = 0
      ' Entry 0 seeds the layer values with its KsoMed and with the QcKso values in its own range.
      ikmi = 0
      dp.Portate.KsoMed(ist) = dp.Portate.KsDati(ist, 0).KsoMed
      For n_qc As Integer = dp.Portate.KsDati(ist, 0).QcIndice0 To dp.Portate.KsDati(ist, 0).QcIndice1
        dp.Portate.QcKso(n_qc) = dp.Portate.KsDati(ist, 0).QcKso(n_qc)
      Next n_qc
      ' A later entry replaces the current values only when strictly smaller, so on a tie the
      ' earlier entry wins. Example: KsoMed values 100, 40, 40 keep the second entry, 40.
      For n_kd As Integer = 1 To dp.Portate.KsDatiNumero(ist) - 1

        ' minimo
        If dp.Portate.KsoMed(ist) > dp.Portate.KsDati(ist, n_kd).KsoMed Then
          ' The chosen entry's QcKso values overwrite only its own QcIndice0..QcIndice1 range.
          dp.Portate.KsoMed(ist) = dp.Portate.KsDati(ist, n_kd).KsoMed
          For n_qc As Integer = dp.Portate.KsDati(ist, n_kd).QcIndice0 To dp.Portate.KsDati(ist, n_kd).QcIndice1
            dp.Portate.QcKso(n_qc) = dp.Portate.KsDati(ist, n_kd).QcKso(n_qc)
          Next n_qc
          ikma = n_kd
        End If

      Next n_kd

    End If

    ' relazione
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      ' The summary quotes the chosen KsoMed and the stored entry count.
      If res Then
        rpp.Inserisci("ks")
        rpp.Inserisci("o,med", RelStileTes.RelPosTesto.Pedice)
        rpp.Inserisci(String.Format(" minimo, su {0} metodi, vale ", dp.Portate.KsDatiNumero(ist)))
        rpp.Inserisci(dp.Portate.KsoMed(ist), UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, opt)
        rpp.Inserisci(".")
      Else
        rpp.Inserisci("Non è possibile calcolare il modulo di reazione orizzontale minimo, a causa degli errori.")
      End If
    End If

    ' ok
    Return res

  End Function

  ' Calcola le rigidezze orizzontali quando è attivo il metodo massimo.
  Private Function CalcolaKsMassimo(ByVal lma As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                    ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' impostazioni
    Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' inizializza relazione
    Dim res As Boolean
    Dim rpp As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      rpp.Inserisci("Il modulo di reazione orizzontale è calcolato scegliendo il valore massimo fra i risultati ottenuti applicando i seguenti metodi: ")
    End If

    ' calcola moduli di reazione orizzontale per ogni metodo.
    res = CalcolaKsElenco(lma, dp, ist, fsic, rel, eer)

    ' indici dei valori minimo e massimo
    Dim ikma As Integer = -1
    Dim ikmi As Integer = -1

    ' verifica
    If Not (res AndAlso (dp.Portate.KsDatiNumero(ist) > 0) AndAlso (dp.Portate.KsDatiNumero(ist) = lma.Length)) Then

      ' non possibile determinare kso med: mette a zero
      dp.Portate.KsoMed(ist) = 0
      For n_qc As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(n_qc) = 0
      Next n_qc

    Else

      ' minimo e massimo
      ikma = 0
      ikmi = 0
      dp.Portate.KsoMed(ist) = dp.Portate.KsDati(ist, 0).KsoMed
      For n_qc As Integer = dp.Portate.KsDati(ist, 0).QcIndice0 To dp.Portate.KsDati(ist, 0).QcIndice1
        dp.Portate.QcKso(n_qc) = dp.Portate.KsDati(ist, 0).QcKso(n_qc)
      Next n_qc
      ' Same scan as the minimum with the comparison reversed: a later entry wins only when
      ' strictly larger. Example: KsoMed values 40, 100, 70 end at 100 from the second entry.
      For n_kd As Integer = 1 To dp.Portate.KsDatiNumero(ist) - 1

        ' massimo
        If dp.Portate.KsoMed(ist) < dp.Portate.KsDati(ist, n_kd).KsoMed Then
          dp.Portate.KsoMed(ist) = dp.Portate.KsDati(ist, n_kd).KsoMed
          For n_qc As Integer = dp.Portate.KsDati(ist, n_kd).QcIndice0 To dp.Portate.KsDati(ist, n_kd).QcIndice1
            dp.Portate.QcKso(n_qc) = dp.Portate.KsDati(ist, n_kd).QcKso(n_qc)
          Next n_qc
          ikma = n_kd
        End If

      Next n_kd

    End If

    ' relazione
    If Not rel Is Nothing Then
      rpp = New RelEParagrafo(rel.Relazione)
      ' On success the report quotes the chosen maximum; otherwise it writes a fixed error
      ' sentence.
      If res Then
        rpp.Inserisci("ks")
        rpp.Inserisci("o,med", RelStileTes.RelPosTesto.Pedice)
        rpp.Inserisci(String.Format(" massimo, su {0} metodi, vale ", dp.Portate.KsDatiNumero(ist)))
        rpp.Inserisci(dp.Portate.KsoMed(ist), UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, opt)
        rpp.Inserisci(".")
      Else
        rpp.Inserisci("Non è possibile calcolare il modulo di reazione orizzontale massimo, a causa degli errori.")
      End If
    End If

    ' ok
    Return res

  End Function

  ' ******************************************************************************
  ' ******************************************************************************
  ' ******************************************************************************

  ' Restituisce il numero di metodi segnalati con l'indicazione i cui codici sono specificati in elenco.
  Private Function IndicatiElenco(ByVal mc As Geo.MCalPaloKs(), ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal i As Geo.MCalIndicazione) As Integer

    ' determina numero
    Dim ni As Integer = 0
    ' Counts the listed methods whose Indicato answer, asked with the flag False, equals i. An
    ' empty list gives 0.
    For n_mt As Integer = 0 To mc.Length - 1
      Dim dmc As GeoPaloMetKs = DatiMetodoKs(mc(n_mt))
      If dmc.Indicato(dp, ist, False) = i Then ni += 1
    Next n_mt

    ' ok
    Return ni

  End Function

  ' Controllo formale.
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    ' This parameterless form builds its own ErrAscoltaEccezione listener and delegates to the
    ' other overload.
    Dim aee As New ErrAscoltaEccezione(Nothing, False)
    Return Controlla(aee)

  End Function
  ''' <summary>
  ''' Returns only the errors added during this call, found by comparing the listener's count before
  ''' and after; errors already in aee are not counted.
  ''' </summary>
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

    ' numero iniziale errori
    Dim PrevErr As Integer = aee.NumeroErrori

    ' determina elenco metodi attivi
    Dim ame As Geo.MCalPaloKs() = ElencoMetodiAttivi()

    ' controllo metodi
    For n_ma As Integer = 0 To ame.Length - 1
      ' Only active methods are checked, so invalid parameters in an inactive method raise no
      ' error until it is switched on.
      Dim kso As GeoPaloMetKs = DatiMetodoKs(ame(n_ma))
      kso.Controlla(aee)
    Next n_ma


    ' ok
    Return aee.NumeroErrori - PrevErr

  End Function

  ' ******************************************************************************
  ' Clonazione e uguaglianza
  ' ******************************************************************************

  ' Restituisce una copia dell’oggetto.
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
  Public Function Clone() As GeoPaloInsMetKs
    ' Deep copy through the copy constructor.
    Return New GeoPaloInsMetKs(Me)
  End Function

  ' test di uguaglianza
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    ' verifica tipo
    If obj Is Nothing Then Return False
    ' The class is NotInheritable, so this type test admits only instances of this exact class.
    If Not TypeOf obj Is GeoPaloInsMetKs Then Return False

    ' determina uguaglianza
    Dim a2 As GeoPaloInsMetKs = CType(obj, GeoPaloInsMetKs)

    ' verifica uguaglianza
    If m_mc <> a2.m_mc Then Return False
    ' Nested parts are compared with Object.Equals, which uses each part's own Equals override and
    ' treats two Nothing parts as equal.
    If Not Object.Equals(m_mat, a2.m_mat) Then Return False
    If Not Object.Equals(m_mco, a2.m_mco) Then Return False
    If Not Object.Equals(m_ks_asseg, a2.m_ks_asseg) Then Return False
    If Not Object.Equals(m_ks_linea, a2.m_ks_linea) Then Return False
    If Not Object.Equals(m_ks_palto, a2.m_ks_palto) Then Return False

    ' ok
    Return True

  End Function
  Public Shared Operator =(ByVal a As GeoPaloInsMetKs, ByVal b As GeoPaloInsMetKs) As Boolean
    ' Two Nothing operands are equal. A Nothing on the right alone is caught by the first check
    ' inside Equals.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  Public Shared Operator <>(ByVal a As GeoPaloInsMetKs, ByVal b As GeoPaloInsMetKs) As Boolean
    ' Defined as the negation of =, so it shares the same Nothing handling.
    Return Not a = b
  End Operator

  ' ******************************************************************************
  ' Serializzazione e Xml
  ' ******************************************************************************

  ' Serializzazione: utilizza quella standard
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

    ' tag iniziale
    wrt.WriteStartElement("GeoPaloInsMetKs", ns_uri)

    ' attributo versione.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' attributi
    wrt.WriteAttributeString("mc", ns_uri, XmlConvert.ToString(CInt(m_mc)))

    ' salva metodi attivi
    m_mat.ConvertiInXml(wrt, ns_uri)

    ' salva coefficienti
    m_mco.ConvertiInXml(wrt, ns_uri)

    ' salva metodi
    m_ks_asseg.ConvertiInXml(wrt, ns_uri)
    ' Children are written in a fixed order: flags, weights, then the assigned, linear and
    ' Palmer-Thompson data. ConvertiDaXml reads them back in that same order.
    m_ks_linea.ConvertiInXml(wrt, ns_uri)
    m_ks_palto.ConvertiInXml(wrt, ns_uri)

    ' chiude tag
    wrt.WriteEndElement()

  End Sub

  ' Deserializzazione: utilizza quella standard
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    ' inizializzazione
    If Not rdr.NodeType = Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetKs" Then Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetKs", rdr.LocalName)

    ' attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetKs", "versione")
    ' The version must be the very first attribute and must equal 1.0; any other position or value
    ' throws.
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetKs", rdr.Value)
    ' Remaining attributes are matched by local name. Only mc is read, unknown names are ignored,
    ' and a missing mc leaves the current mode unchanged.
    Do While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        ' XmlConvert.ToInt32 throws on non-numeric text. A number outside the enum is stored as it
        ' is, because CType does not range-check enums.
        Case "mc" : m_mc = CType(XmlConvert.ToInt32(rdr.Value), MetCalRigidezza)
      End Select
    Loop
    ' Returns from the attributes to the element node, so the depth and Read below start from the
    ' element itself.
    rdr.MoveToElement()

    ' legge il primo tag.
    Dim dp As Integer = rdr.Depth
    ' dp holds the element's depth. After Read, a depth not greater than dp means the element had
    ' no children, so reading stops and every part keeps its current values.
    rdr.Read()
    If rdr.Depth <= dp Then Exit Sub

    ' salta nodi che non siano element.
    Do While Not rdr.NodeType = Xml.XmlNodeType.Element
      ' Skips whitespace, comments and other non-element nodes before each child.
      rdr.Read()
      ' Reaching the closing depth partway through returns early. Children not yet read keep their
      ' current values, so shorter documents load without error.
      If rdr.Depth <= dp Then Exit Sub
    Loop

    ' carica metodi attivi
    m_mat.ConvertiDaXml(rdr, ns_uri)

    ' carica coefficienti
    Do While Not rdr.NodeType = Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dp Then Exit Sub
    Loop
    ' MetCoefficienti checks its own element name and throws on a mismatch, so the children must
    ' appear in the written order.
    m_mco.ConvertiDaXml(rdr, ns_uri)

    ' carica metodi
    Do While Not rdr.NodeType = Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dp Then Exit Sub
    Loop
    m_ks_asseg.ConvertiDaXml(rdr, ns_uri)

    Do While Not rdr.NodeType = Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dp Then Exit Sub
    Loop
    m_ks_linea.ConvertiDaXml(rdr, ns_uri)

    Do While Not rdr.NodeType = Xml.XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dp Then Exit Sub
    Loop
    m_ks_palto.ConvertiDaXml(rdr, ns_uri)

    ' esce dall'elemento
    XmlConv.XmlEsciDaElemento(rdr, dp)

  End Sub

  ' Nome del tag xml.
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Returns the tag name, preceded by ns_prefix and a colon when a prefix is given.
    If System.String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloInsMetKs"
    Else
      Return ns_prefix + ":" + "GeoPaloInsMetKs"
    End If
  End Function

  ' ******************************************************************************
  ' Classi di servizio
  ' ******************************************************************************

  ' Classe che definisce il metodo attivo per il calcolo del Ks.
  <Serializable()> _
  Public NotInheritable Class MetAttivi
    Implements System.ICloneable, IXmlConvertibile

    ' flag per indicare quale metodo è attivo
    Private m_ks_asseg_at As Boolean = False
    ''' <summary>
    ''' All flags start False, so a new set has no active method, and CalcolaKs zeroes the stiffness
    ''' until one is switched on.
    ''' </summary>
    Private m_ks_linea_at As Boolean = False
    Private m_ks_palto_at As Boolean = False

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' Costruttori e duplicatori.
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the three flags; since they are plain Boolean values, the copy is fully independent.
    ''' </summary>
    Public Sub New(ByVal m As MetAttivi)
      m_ks_asseg_at = m.m_ks_asseg_at
      m_ks_linea_at = m.m_ks_linea_at
      m_ks_palto_at = m.m_ks_palto_at
    End Sub

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' metodo attivo
    Public Property MetAssegnatoAttivo() As Boolean
      Get
        Return m_ks_asseg_at
      End Get
      Set(ByVal value As Boolean)
        m_ks_asseg_at = value
      End Set
    End Property
    Public Property MetLineareAttivo() As Boolean
      Get
        Return m_ks_linea_at
      End Get
      Set(ByVal value As Boolean)
        m_ks_linea_at = value
      End Set
    End Property
    Public Property MetPalmerThompsonAttivo() As Boolean
      Get
        Return m_ks_palto_at
      End Get
      Set(ByVal value As Boolean)
        m_ks_palto_at = value
      End Set
    End Property

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' Ritorna vero se il metodo è attivo e falso altrimenti.
    Public Function Attivo(ByVal m As Geo.MCalPaloKs) As Boolean
      ' Codes other than the three methods, such as Disattiva, read as inactive.
      Select Case m
        Case Geo.MCalPaloKs.Assegnato
          Return m_ks_asseg_at
        Case Geo.MCalPaloKs.Lineare
          Return m_ks_linea_at
        Case Geo.MCalPaloKs.PalmerThompson
          Return m_ks_palto_at
      End Select
      Return False
    End Function

    ' Attiva il metodo di calcolo indicato.
    Public Sub Attiva(ByVal m As Geo.MCalPaloKs, ByVal at As Boolean)
      ' Unhandled codes are silently ignored, so Attiva(Disattiva, True) changes nothing.
      Select Case m
        Case Geo.MCalPaloKs.Assegnato
          m_ks_asseg_at = at
        Case Geo.MCalPaloKs.Lineare
          m_ks_linea_at = at
        Case Geo.MCalPaloKs.PalmerThompson
          m_ks_palto_at = at
      End Select
    End Sub

    ' Attiva o disattiva tutti i metodi.
    Public Sub AttivaTutti(ByVal at As Boolean)
      m_ks_asseg_at = at
      m_ks_linea_at = at
      m_ks_palto_at = at
    End Sub

    ' Ritorna il numero di metodi attivi.
    Public Function NumeroMetodiAttivi() As Integer
      ' Counts the set flags, from 0 to 3.
      Dim na As Integer = 0
      If m_ks_asseg_at Then na += 1
      If m_ks_linea_at Then na += 1
      If m_ks_palto_at Then na += 1
      Return na
    End Function

    ' Determina e restituisce la lista dei codici dei metodi attivi.
    Public Function ElencoMetodiAttivi() As Geo.MCalPaloKs()
      ' The order of these checks, not the order of activation, fixes the order of the returned
      ' list.
      Dim mta As New System.Collections.Generic.List(Of Geo.MCalPaloKs)
      If m_ks_asseg_at Then mta.Add(Geo.MCalPaloKs.Assegnato)
      If m_ks_linea_at Then mta.Add(Geo.MCalPaloKs.Lineare)
      If m_ks_palto_at Then mta.Add(Geo.MCalPaloKs.PalmerThompson)
      Return mta.ToArray
    End Function

    ' ******************************************************************************
    ' Clonazione e uguaglianza
    ' ******************************************************************************

    ' Restituisce una copia dell’oggetto.
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function
    Public Function Clone() As GeoPaloInsMetKs.MetAttivi
      Return New GeoPaloInsMetKs.MetAttivi(Me)
    End Function

    ' test di uguaglianza
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      ' verifica tipo
      If obj Is Nothing Then Return False
      ' Equality compares only the three flags.
      If Not TypeOf obj Is GeoPaloInsMetKs.MetAttivi Then Return False

      ' determina uguaglianza
      Dim ak As GeoPaloInsMetKs.MetAttivi = CType(obj, GeoPaloInsMetKs.MetAttivi)

      ' verifica uguaglianza
      If m_ks_asseg_at <> ak.m_ks_asseg_at Then Return False
      If m_ks_linea_at <> ak.m_ks_linea_at Then Return False
      If m_ks_palto_at <> ak.m_ks_palto_at Then Return False

      ' ok
      Return True

    End Function
    Public Shared Operator =(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      Return Not a = b
    End Operator

    ' ******************************************************************************
    ' Serializzazione e Xml
    ' ******************************************************************************

    ' Serializzazione: utilizza quella standard

    ' Xml
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ' tag iniziale
      wrt.WriteStartElement("GeoPaloInsMetKs_MetAttivi", ns_uri)

      ' attributo versione.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' attributi
      wrt.WriteAttributeString("ks_asseg_at", ns_uri, XmlConvert.ToString(Me.m_ks_asseg_at))
      ' Flags are written with XmlConvert as "true" or "false", text that XmlConvert.ToBoolean
      ' accepts on reading.
      wrt.WriteAttributeString("ks_linea_at", ns_uri, XmlConvert.ToString(Me.m_ks_linea_at))
      wrt.WriteAttributeString("ks_palto_at", ns_uri, XmlConvert.ToString(Me.m_ks_palto_at))

      ' chiude tag
      wrt.WriteEndElement()

    End Sub

    ' Deserializzazione: utilizza quella standard


    ' Xml
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ' inizializzazione
      If Not rdr.NodeType = Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetKs_MetAttivi" Then Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetKs_MetAttivi", rdr.LocalName)

      ' attributi
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetKs_MetAttivi", "versione")
      ' Same version rule as the outer element: versione must come first and equal 1.0.
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetKs_MetAttivi", rdr.Value)
      Do While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          ' Each flag attribute is optional, and a missing one keeps its current value.
          Case "ks_asseg_at" : Me.m_ks_asseg_at = XmlConvert.ToBoolean(rdr.Value)
          Case "ks_linea_at" : Me.m_ks_linea_at = XmlConvert.ToBoolean(rdr.Value)
          ' After the attributes, Skip moves the reader past this element. The outer loop then
          ' skips any non-element nodes before the next child.
          Case "ks_palto_at" : Me.m_ks_palto_at = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop

      ' salta il resto
      rdr.Skip()

    End Sub

    ' Nome del tag xml.
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' Returns the tag name, preceded by ns_prefix and a colon when a prefix is given.
      If System.String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetKs_MetAttivi"
      Else
        Return ns_prefix + ":" + "GeoPaloInsMetKs_MetAttivi"
      End If
    End Function

  End Class

  ' Classe che definisce il coefficiente di ciascun metodo nel caso di calcolo medio pesato.
  <Serializable()> _
  Public NotInheritable Class MetCoefficienti
    Implements System.ICloneable, IXmlConvertibile

    ' coefficiente
    Private m_ks_asseg_co As Double = 1
    ''' <summary>
    ''' All weights start at 1, so an untouched set gives the weighted mean the same result as the
    ''' plain mean.
    ''' </summary>
    Private m_ks_linea_co As Double = 1
    Private m_ks_palto_co As Double = 1

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' Costruttori e duplicatori.
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the three weights into an independent object.
    ''' </summary>
    Public Sub New(ByVal m As MetCoefficienti)
      m_ks_asseg_co = m.m_ks_asseg_co
      m_ks_linea_co = m.m_ks_linea_co
      m_ks_palto_co = m.m_ks_palto_co
    End Sub

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' coefficiente del metodo
    Public Property MetAssegnatoCoef() As Double
      Get
        Return m_ks_asseg_co
      End Get
      Set(ByVal value As Double)
        m_ks_asseg_co = value
      End Set
    End Property
    Public Property MetLineareCoef() As Double
      Get
        Return m_ks_linea_co
      End Get
      Set(ByVal value As Double)
        m_ks_linea_co = value
      End Set
    End Property
    Public Property MetPalmerThompsonCoef() As Double
      Get
        Return m_ks_palto_co
      End Get
      Set(ByVal value As Double)
        m_ks_palto_co = value
      End Set
    End Property

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' Ritorna il coefficiente relativo al metodo indicato.
    Public Function Coefficiente(ByVal m As Geo.MCalPaloKs) As Double
      ' Returns 0 for any code without a weight, so such a method would count with weight 0 in the
      ' weighted mean.
      Select Case m
        Case Geo.MCalPaloKs.Assegnato
          Return m_ks_asseg_co
        Case Geo.MCalPaloKs.Lineare
          Return m_ks_linea_co
        Case Geo.MCalPaloKs.PalmerThompson
          Return m_ks_palto_co
      End Select
      Return 0
    End Function

    ' ******************************************************************************
    ' ******************************************************************************
    ' ******************************************************************************

    ' Assegna un valore ad uno dei metodi.
    Public Sub Assegna(ByVal m As Geo.MCalPaloKs, ByVal co As Double)
      ' Unknown codes change nothing. There is no range check: 0 or negative weights are accepted,
      ' and only a total of 0 or less is caught, by the weighted mean.
      Select Case m
        Case Geo.MCalPaloKs.Assegnato
          m_ks_asseg_co = co
        Case Geo.MCalPaloKs.Lineare
          m_ks_linea_co = co
        Case Geo.MCalPaloKs.PalmerThompson
          m_ks_palto_co = co
      End Select
    End Sub

    ' Imposta tutti i coefficienti al valore indicato.
    Public Sub AssegnaTutti(ByVal co As Double)
      ' Imposta calls this with 1 to restore equal weights.
      m_ks_asseg_co = co
      m_ks_linea_co = co
      m_ks_palto_co = co
    End Sub

    ' ******************************************************************************
    ' Clonazione e uguaglianza
    ' ******************************************************************************

    ' Restituisce una copia dell’oggetto.
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function
    Public Function Clone() As GeoPaloInsMetKs.MetCoefficienti
      Return New GeoPaloInsMetKs.MetCoefficienti(Me)
    End Function

    ' test di uguaglianza
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      ' verifica tipo
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is GeoPaloInsMetKs.MetCoefficienti Then Return False

      ' determina uguaglianza
      Dim ak As GeoPaloInsMetKs.MetCoefficienti = CType(obj, GeoPaloInsMetKs.MetCoefficienti)

      ' verifica uguaglianza
      If m_ks_asseg_co <> ak.m_ks_asseg_co Then Return False
      If m_ks_linea_co <> ak.m_ks_linea_co Then Return False
      If m_ks_palto_co <> ak.m_ks_palto_co Then Return False

      ' ok
      Return True

    End Function
    Public Shared Operator =(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      Return Not a = b
    End Operator

    ' ******************************************************************************
    ' Serializzazione e Xml
    ' ******************************************************************************

    ' Serializzazione: utilizza quella standard

    ' Xml
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ' tag iniziale
      wrt.WriteStartElement("GeoPaloInsMetKs_MetCoefficienti", ns_uri)

      ' attributo versione.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' attributi
      wrt.WriteAttributeString("ks_asseg_co", ns_uri, XmlConvert.ToString(Me.m_ks_asseg_co))
      ' Weights are written through XmlConvert, which uses culture-invariant text, so a file reads
      ' back the same under any regional settings.
      wrt.WriteAttributeString("ks_linea_co", ns_uri, XmlConvert.ToString(Me.m_ks_linea_co))
      wrt.WriteAttributeString("ks_palto_co", ns_uri, XmlConvert.ToString(Me.m_ks_palto_co))

      ' chiude tag
      wrt.WriteEndElement()

    End Sub

    ' Deserializzazione: utilizza quella standard


    ' Xml
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ' inizializzazione
      If Not rdr.NodeType = Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetKs_MetCoefficienti" Then Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetKs_MetCoefficienti", rdr.LocalName)

      ' attributi
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetKs_MetCoefficienti", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetKs_MetCoefficienti", rdr.Value)
      Do While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "ks_asseg_co" : Me.m_ks_asseg_co = XmlConvert.ToDouble(rdr.Value)
          Case "ks_linea_co" : Me.m_ks_linea_co = XmlConvert.ToDouble(rdr.Value)
          Case "ks_palto_co" : Me.m_ks_palto_co = XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop

      ' salta il resto
      rdr.Skip()

    End Sub

    ' Nome del tag xml.
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' Returns the tag name, preceded by ns_prefix and a colon when a prefix is given.
      If System.String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetKs_MetCoefficienti"
      Else
        Return ns_prefix + ":" + "GeoPaloInsMetKs_MetCoefficienti"
      End If
    End Function

  End Class

End Class

' Fine namespace.
