' Holds the lateral resistance settings of a pile: a settings object for each of four methods,
' their on/off flags (MetAttivi), their weights (MetCoefficienti) and a rule (MetCalResistenza)
' for combining results. CalcolaTr counts the active methods. With none it zeroes the stratum's
' values in dp.Portate, with one it hands the method to GeoPalo.CalcolaResistenza, and with
' several it runs each through CalcolaTrElenco and merges their stored results by mean, weighted
' mean, minimum or maximum. Imposta chooses flags from the ground data, Indicato and Descrizione
' summarise the choice, and cloning, equality and XML carry every field together.
Imports System.Xml

<Serializable> _
Public NotInheritable Class GeoPaloInsMetTr
  Implements ICloneable
  Implements IErrAutoDiagnosi
  Implements IXmlConvertibile

  '***************************
  '* METODI DI CALCOLO
  '***************************
  Public Enum MetCalResistenza
    ''' <summary>
    ''' These numeric values are what ConvertiInXml writes in the mc attribute and what
    ''' ConvertiDaXml casts back, so renumbering them changes how saved files load. A value read
    ''' back outside this set takes the Case Else branch in CalcolaTr and Descrizione, the same as
    ''' Nessuno.
    ''' </summary>
    Media = 0
    MediaPesata = 1
    Minima = 2
    Massima = 3
    ''' <summary>Nessuna combinazione: con più metodi attivi la resistenza è trascurata.</summary>
    Nessuno = 4
  End Enum

  ''' <summary>
  ''' Combination rule, consulted only when two or more methods are active; with zero or one active
  ''' method CalcolaTr never looks at it.
  ''' </summary>
  Private m_mc As MetCalResistenza
  ''' <summary>
  ''' Decides which of the four methods take part, and its fixed listing order decides the order in
  ''' which CalcolaTrElenco runs the methods and names them in the report.
  ''' </summary>
  Private m_mat As MetAttivi
  ''' <summary>
  ''' Per-method weights, read only by the weighted mean; a new set starts with every weight at 1.0,
  ''' so the weighted mean then gives the same value as the plain mean.
  ''' </summary>
  Private m_mco As MetCoefficienti
  ''' <summary>
  ''' Settings objects for each method, owned by this set: the copy constructor rebuilds them, and
  ''' DatiMetodoTr maps an MCalPaloTr value to the matching one.
  ''' </summary>
  Private m_pl_asseg As GeoPaloMetTrAssegnato
  Private m_pl_coesi As GeoPaloMetTrCoesivo
  Private m_pl_brhan As GeoPaloMetTrBrinchHansen
  Private m_pl_broms As GeoPaloMetTrBroms

  ''' <summary>
  ''' Starts with no method active, all weights at 1.0 and the plain mean as rule, so CalcolaTr on a
  ''' new set takes the no-method path and sets the resistance to zero.
  ''' </summary>
  Public Sub New()
    m_mc = MetCalResistenza.Media
    m_mat = New MetAttivi
    m_mco = New MetCoefficienti
    m_pl_asseg = New GeoPaloMetTrAssegnato
    m_pl_coesi = New GeoPaloMetTrCoesivo
    m_pl_brhan = New GeoPaloMetTrBrinchHansen
    m_pl_broms = New GeoPaloMetTrBroms
  End Sub

  ''' <summary>
  ''' Deep copy: every nested object is rebuilt through its own copy constructor, so changing flags,
  ''' weights or method settings on the copy leaves m untouched. Clone relies on this constructor.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloInsMetTr)
    m_mc = m.m_mc
    m_mat = New MetAttivi(m.m_mat)
    m_mco = New MetCoefficienti(m.m_mco)
    m_pl_asseg = New GeoPaloMetTrAssegnato(m.m_pl_asseg)
    m_pl_coesi = New GeoPaloMetTrCoesivo(m.m_pl_coesi)
    m_pl_brhan = New GeoPaloMetTrBrinchHansen(m.m_pl_brhan)
    m_pl_broms = New GeoPaloMetTrBroms(m.m_pl_broms)
  End Sub

  ''' <summary>
  ''' Read only by CalcolaTr and Descrizione when two or more methods are active; Imposta overwrites
  ''' it with its mcp argument.
  ''' </summary>
  Public Property Metodo() As MetCalResistenza
    Get
      Return m_mc
    End Get
    Set(ByVal value As MetCalResistenza)
      m_mc = value
    End Set
  End Property

  ''' <summary>
  ''' Returns the held instance itself, not a copy, so changes made through it alter this set; the
  ''' setter replaces the instance that CalcolaTr, Imposta, Controlla and the XML members use.
  ''' </summary>
  Public Property MetAssegnatoDati() As GeoPaloMetTrAssegnato
    Get
      Return m_pl_asseg
    End Get
    Set(ByVal value As GeoPaloMetTrAssegnato)
      m_pl_asseg = value
    End Set
  End Property

  ''' <summary>
  ''' The Attivo and Coef properties of each method only forward to m_mat and m_mco, so they share
  ''' state with Attivo, Attiva, AttivaTutti and Coefficiente.
  ''' </summary>
  Public Property MetAssegnatoAttivo() As Boolean
    Get
      Return m_mat.MetAssegnatoAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAssegnatoAttivo = value
    End Set
  End Property

  ''' <summary>
  ''' A weight changes results only under MediaPesata; the other rules ignore it.
  ''' </summary>
  Public Property MetAssegnatoCoef() As Double
    Get
      Return m_mco.MetAssegnatoCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAssegnatoCoef = value
    End Set
  End Property

  Public Property MetCoesivoDati() As GeoPaloMetTrCoesivo
    Get
      Return m_pl_coesi
    End Get
    Set(ByVal value As GeoPaloMetTrCoesivo)
      m_pl_coesi = value
    End Set
  End Property

  Public Property MetCoesivoAttivo() As Boolean
    Get
      Return m_mat.MetCoesivoAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetCoesivoAttivo = value
    End Set
  End Property

  Public Property MetCoesivoCoef() As Double
    Get
      Return m_mco.MetCoesivoCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetCoesivoCoef = value
    End Set
  End Property

  Public Property MetBrinchHansenDati() As GeoPaloMetTrBrinchHansen
    Get
      Return m_pl_brhan
    End Get
    Set(ByVal value As GeoPaloMetTrBrinchHansen)
      m_pl_brhan = value
    End Set
  End Property

  Public Property MetBrinchHansenAttivo() As Boolean
    Get
      Return m_mat.MetBrinchHansenAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetBrinchHansenAttivo = value
    End Set
  End Property

  Public Property MetBrinchHansenCoef() As Double
    Get
      Return m_mco.MetBrinchHansenCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetBrinchHansenCoef = value
    End Set
  End Property

  Public Property MetBromsDati() As GeoPaloMetTrBroms
    Get
      Return m_pl_broms
    End Get
    Set(ByVal value As GeoPaloMetTrBroms)
      m_pl_broms = value
    End Set
  End Property

  Public Property MetBromsAttivo() As Boolean
    Get
      Return m_mat.MetBromsAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetBromsAttivo = value
    End Set
  End Property

  Public Property MetBromsCoef() As Double
    Get
      Return m_mco.MetBromsCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetBromsCoef = value
    End Set
  End Property

  Public Function Attivo(ByVal m As MCalPaloTr) As Boolean
    Return m_mat.Attivo(m)
  End Function

  ''' <summary>
  ''' Returns 0.0 for any value other than the four methods, such as Disattiva.
  ''' </summary>
  Public Function Coefficiente(ByVal m As MCalPaloTr) As Double
    Return m_mco.Coefficiente(m)
  End Function

  Public Sub Attiva(ByVal m As MCalPaloTr, ByVal at As Boolean)
    m_mat.Attiva(m, at)
  End Sub

  ''' <summary>
  ''' Sets the flag and the weight together; for a value other than the four methods neither nested
  ''' object changes.
  ''' </summary>
  Public Sub Attiva(ByVal m As MCalPaloTr, ByVal at As Boolean, ByVal co As Double)
    m_mat.Attiva(m, at)
    m_mco.Assegna(m, co)
  End Sub

  Public Sub AttivaTutti(ByVal at As Boolean)
    m_mat.AttivaTutti(at)
  End Sub

  'Numero di metodi attivi.
  Public Function NumeroMetodiAttivi() As Integer
    Return m_mat.NumeroMetodiAttivi()
  End Function

  ''' <summary>
  ''' A fresh array on each call, in the fixed order of MetAttivi; its length, not m_mc, first
  ''' decides which path CalcolaTr takes.
  ''' </summary>
  Public Function ElencoMetodiAttivi() As MCalPaloTr()
    Return m_mat.ElencoMetodiAttivi()
  End Function

  ''' <summary>
  ''' Returns Nothing for MCalPaloTr values outside the four methods, for example Disattiva. The
  ''' callers here pass values from the active list, or in Imposta skip Disattiva and Assegnato
  ''' first.
  ''' </summary>
  Public Function DatiMetodoTr(ByVal mc As MCalPaloTr) As GeoPaloMetTr
    Select Case mc
      Case MCalPaloTr.Assegnato
        Return m_pl_asseg
      Case MCalPaloTr.Coesivo
        Return m_pl_coesi
      Case MCalPaloTr.BrinchHansen
        Return m_pl_brhan
      Case MCalPaloTr.Broms
        Return m_pl_broms
      Case Else
        Return Nothing
    End Select
  End Function

  ''' <summary>
  ''' Overload that sends errors to Err.PattumieraErroriEsteso.
  ''' </summary>
  Public Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                            ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaTr(dp, ist, osic, orel, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Writes the lateral resistance of stratum ist into dp.Portate, in TrcParz and in the stratum's
  ''' QcPlc positions, and returns True when the chosen path succeeded. The number of active methods
  ''' picks the path before m_mc is looked at. Zero active methods zero the values, one delegates
  ''' wholly to that method, and two or more run each method and then combine. Example: with Coesivo
  ''' and Broms active and m_mc = Minima, the smaller of the two divided results is kept.
  ''' </summary>
  Public Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                            ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                            ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim mt() As MCalPaloTr

    'Elenco metodi attivi e validi.
    mt = ElencoMetodiAttivi()

    'Assegnazione nessun metodo.
    If mt.Length <= 0 Then Return CalcolaTrNessuno(dp, ist, osic, orel, eer)

    'Assegnazione singola.
    If mt.Length = 1 Then Return CalcolaTrUno(mt(0), dp, ist, osic, orel, eer)

    '**************************
    '* AGGREGAZIONE VALORI
    '**************************
    Select Case m_mc
      Case MetCalResistenza.Media
        'Media semplice.
        Return CalcolaTrMedia(mt, dp, ist, osic, orel, eer)
      Case MetCalResistenza.MediaPesata
        'Media pesata.
        Return CalcolaTrMediaPesata(mt, dp, ist, osic, orel, eer)
      Case MetCalResistenza.Minima
        'Valore minimo.
        Return CalcolaTrMinima(mt, dp, ist, osic, orel, eer)
      Case MetCalResistenza.Massima
        'Valore massimo.
        Return CalcolaTrMassima(mt, dp, ist, osic, orel, eer)
      ' Nessuno and any unlisted value land here: with several methods active the resistance is
      ' zeroed rather than combined, and the return is True.
      Case Else
        'Nessuna
        Return CalcolaTrNessuno(dp, ist, osic, orel, eer)
    End Select
  End Function

  ''' <summary>
  ''' Summarises how suitable the active methods are for stratum ist. Each level is counted by
  ''' asking every active method through IndicatiElenco. A unanimous level is returned as it is, and
  ''' any mix is reported as Cautela. With no active methods all counts are zero, so the result is
  ''' Indicato. Example: one method NonIndicato and one Indicato give jn = 1 and ji = 1, so the
  ''' fourth test returns Cautela.
  ''' </summary>
  Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As MCalIndicazione
    Dim mc() As MCalPaloTr
    Dim ji, ja, jn As Integer

    ' considerati solo i metodi attivi.
    mc = ElencoMetodiAttivi()

    ' conta i metodi
    jn = IndicatiElenco(mc, dp, ist, MCalIndicazione.NonIndicato)
    ' Each call runs Indicato again on every active method, so each method is asked three times in
    ' all.
    ja = IndicatiElenco(mc, dp, ist, MCalIndicazione.Cautela)
    ji = IndicatiElenco(mc, dp, ist, MCalIndicazione.Indicato)

    If jn > 0 AndAlso ja <= 0 AndAlso ji <= 0 Then _
      Return MCalIndicazione.NonIndicato

    If ja > 0 AndAlso jn <= 0 AndAlso ji <= 0 Then _
      Return MCalIndicazione.Cautela

    If ji > 0 AndAlso jn <= 0 AndAlso ja <= 0 Then _
      Return MCalIndicazione.Indicato

    If jn + ja + ji > 0 Then _
      Return MCalIndicazione.Cautela

    Return MCalIndicazione.Indicato
  End Function

  ''' <summary>
  ''' Rebuilds the method choice from the ground data of stratum ist. It sets the rule to mcp, turns
  ''' every method off and resets every weight to 1.0. It then turns on the methods that pass their
  ''' Indicato check, after letting each fill its own settings through Imposta(dp, ist, liv).
  ''' Returns how many methods it turned on, or 0 when none qualifies. Earlier flags and weights are
  ''' lost even when nothing qualifies.
  ''' </summary>
  Public Function Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal sum As Boolean, ByVal mcp As MetCalResistenza, ByVal liv As Util.Scala5Valori, ByVal rl As IRelInsElementi) As Integer

    m_mc = mcp

    ' disattiva tutti i metodi.
    m_mat.AttivaTutti(False)

    ' default
    m_mco.AssegnaTutti(1.0)

    'Quanti metodi impostati e attivati.
    Imposta = 0

    ' With sum set, only Broms is considered and the stratum type decides. With sum cleared, every
    ' method except Disattiva and Assegnato is tested, so this method never switches Assegnato on.
    If sum Then

      ' A missing stratum, or a type other than Terreno or Roccia, leaves everything off and the
      ' return at 0.
      If (dp.StTerreno(ist) IsNot Nothing) Then

        Select Case dp.StTerreno(ist).Tipo
          ' On soil, Broms is set up and switched on only when its check, made with rl, returns
          ' Indicato.
          Case TipoTerreno.Terreno

            ' imposta "non coesivo" nel caso di terreno
            If (m_pl_broms.Indicato(dp, ist, True, rl) = MCalIndicazione.Indicato) Then
              m_pl_broms.Imposta(dp, ist, liv)
              m_mat.Attiva(MCalPaloTr.Broms, True)
              Imposta = 1
            End If

          ' On rock, Broms is set up and switched on without any check.
          Case TipoTerreno.Roccia

            ' imposta "non coesivo" nel caso di roccia.
            m_pl_broms.Imposta(dp, ist, liv)
            ' Assigned after Imposta so that this choice replaces whatever Imposta put in MetPl.
            m_pl_broms.MetPl = GeoPaloMetTrBroms.MetodoPl.TerrenoNonCoesivo
            m_mat.Attiva(MCalPaloTr.Broms, True)
            Imposta = 1

        End Select

      End If

    Else

      'Elenco di tutti i metodi disponibili. Considerare impostati i metodi 
      'per cui Indicato = True, per evidenziare compatibilita`.
      Dim lt() As MCalPaloTr
      ' Enum.GetValues returns every MCalPaloTr value sorted by value, so the candidate methods
      ' are tested and activated in that order.
      lt = CType([Enum].GetValues(GetType(MCalPaloTr)), MCalPaloTr())
      For ii As Integer = 0 To lt.Length - 1
        'Metodi validi per il calcolo.
        If lt(ii) <> MCalPaloTr.Disattiva AndAlso _
           lt(ii) <> MCalPaloTr.Assegnato Then
          'Metodo da verificare.
          Dim md As GeoPaloMetTr
          md = DatiMetodoTr(lt(ii))
          ' A method's settings are filled in only after its check passes, so methods that fail
          ' keep their previous settings and stay off.
          If md.Indicato(dp, ist, True, rl) = MCalIndicazione.Indicato Then
            'Imposta ed attiva
            md.Imposta(dp, ist, liv)
            m_mat.Attiva(lt(ii), True)
            'Conta i metodi.
            Imposta += 1
          End If

        End If
      Next

    End If

  End Function

  ''' <summary>
  ''' Builds a one-sentence account of the current choice. No active method gives the neglect
  ''' sentence, and one gives that method's own description. Several give a sentence naming the
  ''' rule, followed by the method names joined by commas and closed by a period, for example "A, B,
  ''' C." for three. With ino set, Selezione and a space go first, but not in the zero or one method
  ''' cases.
  ''' </summary>
  Public Function Descrizione(ByVal ino As Boolean) As String
    Dim mt() As MCalPaloTr

    'Elenco metodi attivi e validi.
    mt = ElencoMetodiAttivi()

    'Assegnazione nessun metodo.
    If mt.Length <= 0 Then _
      Return "La resistenza trasversale laterale viene trascurata, posta pari a 0."

    'Assegnazione singola. Usare descrizione del metodo.
    If mt.Length = 1 Then
      Dim m As GeoPaloMetTr
      m = DatiMetodoTr(mt(0))
      Return m.Descrizione(ino)
    End If

    Dim s As New Text.StringBuilder
    If ino Then
      s.Append("Selezione")
      s.Append(" ")
    End If

    '**************************
    '* AGGREGAZIONE VALORI
    '**************************
    Select Case m_mc
      Case MetCalResistenza.Media
        'Media semplice.
        s.Append("La resistenza trasversale laterale viene calcolata come media dei seguenti metodi: ")
      Case MetCalResistenza.MediaPesata
        'Media pesata.
        s.Append("La resistenza trasversale laterale viene calcolata come media pesata dei seguenti metodi: ")
      Case MetCalResistenza.Minima
        'Valore minimo.
        s.Append("La resistenza trasversale laterale viene calcolata come valore minimo tra i risultati dei seguenti metodi: ")
      Case MetCalResistenza.Massima
        'Valore massimo.
        s.Append("La resistenza trasversale laterale viene calcolata come valore massimo tra i risultati dei seguenti metodi: ")
      ' The prefix already appended is dropped here, because the fixed sentence is returned
      ' instead of s.
      Case Else
        'Nessuna
        Return "La resistenza trasversale laterale viene trascurata, posta pari a 0."
    End Select

    ' GeoPalo.TrNome supplies each display name; names follow the fixed active-list order.
    For ii As Integer = 0 To mt.Length - 1
      s.Append(GeoPalo.TrNome(mt(ii)))
      If ii < mt.Length - 1 Then
        s.Append(", ")
      Else
        s.Append(".")
      End If
    Next

    Return s.ToString()
  End Function

  ''' <summary>
  ''' Short label for the active set: "Disattivo" when none is active and the bare name for one.
  ''' Several names are joined by ", " and end with a period, so a single name carries no period but
  ''' a list does.
  ''' </summary>
  Public Function NomiMetodiAttivi() As String
    Dim mt() As MCalPaloTr

    'Elenco metodi attivi e validi.
    mt = ElencoMetodiAttivi()

    If mt.Length <= 0 Then _
      Return "Disattivo"

    If mt.Length = 1 Then
      Return GeoPalo.TrNome(mt(0))
    End If

    Dim s As New Text.StringBuilder

    For ii As Integer = 0 To mt.Length - 1
      s.Append(GeoPalo.TrNome(mt(ii)))
      If ii < mt.Length - 1 Then
        s.Append(", ")
      Else
        s.Append(".")
      End If
    Next

    Return s.ToString()
  End Function

  ''' <summary>
  ''' Path for no active method or the Nessuno rule. It sets TrcParz(ist) and every QcPlc position
  ''' of the stratum to zero and, when a report is requested, adds the neglect sentence. It always
  ''' returns True.
  ''' </summary>
  Private Function CalcolaTrNessuno(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                    ByVal fsic As GeoPalo.OpzCalcolo, _
                                    ByVal rel As GeoPalo.OpzRelazione, _
                                    ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim rp As RelEParagrafo

    'Indicazione nessun calcolo.
    dp.Portate.TrcParz(ist) = 0.0
    ' Both ends of StQc0..StQc1 are included; if StQc1 is below StQc0 the loop does nothing.
    For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
      dp.Portate.QcPlc(ii) = 0.0
    Next


    'Indicazione nessun calcolo, nella relazione.
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      rp.Inserisci("La resistenza trasversale laterale viene trascurata, posta pari a 0.")
    End If

    Return True
  End Function

  ''' <summary>
  ''' Single-method path: the method's settings object goes to GeoPalo.CalcolaResistenza with the
  ''' report options as given, so that call writes the result and any report text. This class does
  ''' no combining and no division by CoeffCuC here.
  ''' </summary>
  Private Function CalcolaTrUno(ByVal mc As MCalPaloTr, _
                                ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                ByVal rel As GeoPalo.OpzRelazione, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim m As GeoPaloMetTr

    'Recupera dati del metodo
    m = DatiMetodoTr(mc)

    'Prova a calcolare.
    Return GeoPalo.CalcolaResistenza(m, dp, ist, fsic, rel, eer)
  End Function

  ''' <summary>
  ''' Runs every listed method for stratum ist and checks that each left a stored result. Each
  ''' method gets Nothing as report options, so it writes no report of its own. Instead this method
  ''' writes "name = value" pairs, separated by commas, into one paragraph, showing Trc / CoeffCuC
  ''' or the word "errore" in red. A failure does not stop the loop, so every method is run and
  ''' listed. The return is True only if every method succeeded and has an index in dp.Portate.
  ''' </summary>
  Private Function CalcolaTrElenco(ByVal mc() As MCalPaloTr, _
                                   ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                   ByVal rel As GeoPalo.OpzRelazione, _
                                   ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    Dim r0 As Boolean
    Dim rp As RelEParagrafo
    Dim jt As Integer
    Dim m As GeoPaloMetTr
    Dim rr As Boolean

    'Inizializza ritorno.
    r0 = True

    'Inizializza relazione.
    rp = Nothing
    ' rp is created only when a report is requested, and every later use of rp sits behind the
    ' same test.
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
    End If

    'Calcola i valori della resistenza per ciascun metodo.
    For ii As Integer = 0 To mc.Length - 1
      m = DatiMetodoTr(mc(ii))
      ' The per-method result is also stored in dp.Portate; the combining methods read that stored
      ' entry, found next through TrIndice.
      rr = m.CalcolaTr(dp, ist, fsic, Nothing, eer)

      'Indice nelle portate.
      jt = dp.Portate.TrIndice(ist, mc(ii))

      'Segnala risultati nella relazione.
      If (rel IsNot Nothing) Then
        If ii > 0 Then
          rp.Inserisci(", ")
        End If
        rp.Inserisci(String.Format(" {0} = ", m.Nome(True)))
        ' A negative jt means the method left no stored entry for this stratum, so there is no
        ' value to show even when rr is True.
        If rr AndAlso jt >= 0 Then
          ' Shows the same quantity the combiners use, Trc / CoeffCuC, formatted as a line load in
          ' the report's units.
          rp.Inserisci(dp.Portate.TrDati(ist, jt).Trc / dp.Portate.TrDati(ist, jt).CoeffCuC, _
                       UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, opzt)
        Else
          rp.Inserisci("errore", New RelStileTes(System.Drawing.Color.Red))
        End If
      End If

      'Aggiorna ritorno.
      If rr = False OrElse jt < 0 Then
        ' Either failure marks the whole list as failed, which makes every combining method leave
        ' the result at zero.
        r0 = False
      End If
    Next

    Return r0
  End Function

  ''' <summary>
  ''' Plain mean of the stored results. After CalcolaTrElenco fills dp.Portate, each entry's Trc and
  ''' QcPlc values are divided by that entry's CoeffCuC, summed, and divided by the number of
  ''' entries. Example: Trc 40 with CoeffCuC 1 and Trc 60 with CoeffCuC 2 give (40 + 30) / 2 = 35.
  ''' The report gets an opening sentence, the list of per-method values and a closing sentence with
  ''' the mean.
  ''' </summary>
  Private Function CalcolaTrMedia(ByVal lma() As MCalPaloTr, _
                                  ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                  ByVal fsic As GeoPalo.OpzCalcolo, _
                                  ByVal rel As GeoPalo.OpzRelazione, _
                                  ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    Dim kp, ki As Integer
    Dim r0 As Boolean
    Dim rp As RelEParagrafo

    'Inizializza relazione.
    rp = Nothing
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      rp.Inserisci("La resistenza trasversale laterale è calcolata " & _
                   "come media dei risultati ottenuti applicando i seguenti metodi: ")
    End If

    'Calcola valore di resistenza trasversale.
    r0 = CalcolaTrElenco(lma, dp, ist, fsic, rel, eer)

    ' Combining requires success and exactly one stored entry per active method; otherwise the
    ' else branch leaves zero. The > 0 test also keeps the later divisions away from a zero count.
    If r0 AndAlso dp.Portate.TrDatiNumero(ist) > 0 AndAlso _
       dp.Portate.TrDatiNumero(ist) = lma.Length Then

      'MEDIA ARITMETICA.

      'Inizializza.
      dp.Portate.TrcParz(ist) = 0.0
      ' Zeroing first is needed because the loop below adds into these positions.
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

      'Somma delle portate.
      For kp = 0 To dp.Portate.TrDatiNumero(ist) - 1

        'Somma dei singoli contributi.
        dp.Portate.TrcParz(ist) += dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC
        ' Each entry adds only over its own QcIndice0..QcIndice1 range; positions outside that
        ' range get nothing from it but are still divided by the full count below.
        For ki = dp.Portate.TrDati(ist, kp).QcIndice0 To dp.Portate.TrDati(ist, kp).QcIndice1
          dp.Portate.QcPlc(ki) += dp.Portate.TrDati(ist, kp).QcPlc(ki) / dp.Portate.TrDati(ist, kp).CoeffCuC
        Next
      Next

      'Calcolo della media delle portate.
      dp.Portate.TrcParz(ist) /= dp.Portate.TrDatiNumero(ist)
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) /= dp.Portate.TrDatiNumero(ist)
      Next
    Else

      'Non valori validi.
      dp.Portate.TrcParz(ist) = 0.0
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

    End If

    'Relazione.
    If (rel IsNot Nothing) Then
      ' Opens another paragraph for the closing sentence; when r0 is True it states the number of
      ' entries and the value now in TrcParz(ist).
      rp = New RelEParagrafo(rel.Relazione)
      If r0 Then
        rp.Inserisci("R")
        rp.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(String.Format(" media, su {0} metodi, vale ", dp.Portate.TrDatiNumero(ist)))
        rp.Inserisci(dp.Portate.TrcParz(ist), UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, opzt)
        rp.Inserisci(".")
      Else
        rp.Inserisci("Non è possibile calcolare la resistenza trasversale " & _
                     "laterale media, a causa degli errori.")
      End If
    End If

    Return r0
  End Function

  ''' <summary>
  ''' Weighted mean, as in CalcolaTrMedia, except that each entry's divided values are multiplied by
  ''' its method's weight from Coefficiente. The total is then divided by the sum of the weights.
  ''' Example: divided values 40 and 30 with weights 1 and 3 give (1·40 + 3·30) / 4 = 32.5. With
  ''' every weight at 1.0 the result equals the plain mean.
  ''' </summary>
  Private Function CalcolaTrMediaPesata(ByVal lma() As MCalPaloTr, _
                                        ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal rel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    Dim uu, s As Double
    Dim jm, ki, kp As Integer
    Dim r0 As Boolean
    Dim rp As RelEParagrafo

    'Inizializza relazione.
    rp = Nothing
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      rp.Inserisci("La resistenza trasversale laterale è calcolata " & _
                   "come media pesata dei risultati ottenuti " & _
                   "applicando i seguenti metodi: ")
    End If

    'Calcola valore di resistenza trasversale.
    r0 = CalcolaTrElenco(lma, dp, ist, fsic, rel, eer)

    'Somma dei pesi.
    s = 0.0
    ' The weight sum is taken over the active list lma, while the loop below looks up each weight
    ' by the stored entry's Metodo. The two agree when there is one entry per active method, which
    ' the next test requires.
    For jm = 0 To lma.Length - 1
      uu = Coefficiente(lma(jm))
      s += uu
    Next

    ' A zero or negative weight sum leaves the result at zero, which also avoids dividing by zero.
    ' A single negative weight still passes as long as the total stays positive.
    If r0 AndAlso _
       dp.Portate.TrDatiNumero(ist) > 0 AndAlso _
       dp.Portate.TrDatiNumero(ist) = lma.Length AndAlso _
       s > 0.0 Then

      'MEDIA PESATA

      'Inizializza.
      dp.Portate.TrcParz(ist) = 0.0
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

      'Somma delle portate, pesata.
      For kp = 0 To dp.Portate.TrDatiNumero(ist) - 1

        'Peso del metodo.
        uu = Coefficiente(dp.Portate.TrDati(ist, kp).Metodo)

        'Somma dei singoli contributi.
        dp.Portate.TrcParz(ist) += uu * dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC
        For ki = dp.Portate.TrDati(ist, kp).QcIndice0 To dp.Portate.TrDati(ist, kp).QcIndice1
          dp.Portate.QcPlc(ki) += uu * dp.Portate.TrDati(ist, kp).QcPlc(ki) / dp.Portate.TrDati(ist, kp).CoeffCuC
        Next
      Next

      'Calcolo della media delle portate.
      dp.Portate.TrcParz(ist) /= s
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) /= s
      Next

    Else

      'Non valori validi.
      dp.Portate.TrcParz(ist) = 0.0
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

    End If

    'Relazione.
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      If r0 Then
        ' When r0 is True but the weights add up to zero, the report says so, and the method still
        ' returns True.
        If s > 0.0 Then
          rp.Inserisci("R")
          rp.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
          rp.Inserisci(String.Format(" media pesata, su {0} metodi, vale ", dp.Portate.TrDatiNumero(ist)))
          rp.Inserisci(dp.Portate.TrcParz(ist), UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, opzt)
          rp.Inserisci(".")
        Else
          rp.Inserisci("Non è possibile calcolare " & _
                       "la resistenza trasversale laterale media pesata" & _
                       ", la somma dei pesi è uguale a 0.")
        End If
      Else
        rp.Inserisci("Non è possibile calcolare " & _
                     "la resistenza trasversale laterale media pesata" & _
                     ", a causa degli errori.")
      End If
    End If

    Return r0
  End Function

  ''' <summary>
  ''' Keeps the smallest stored result. Starting from the first entry, each later entry whose Trc /
  ''' CoeffCuC is strictly smaller replaces TrcParz(ist) and copies in its QcPlc values. Ties keep
  ''' the earlier entry, so divided values 50, 30, 30 end with the second entry. QcPlc comes from
  ''' the entry that gave the resistance, not from a minimum taken position by position.
  ''' </summary>
  Private Function CalcolaTrMinima(ByVal lma() As MCalPaloTr, _
                                   ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                   ByVal rel As GeoPalo.OpzRelazione, _
                                   ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    Dim kpa, kpi As Integer
    Dim r0 As Boolean
    Dim rp As RelEParagrafo

    'Inizializza relazione.
    rp = Nothing
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      rp.Inserisci("La resistenza trasversale laterale è calcolata " & _
                   "scegliendo il valore minimo fra i risultati " & _
                   "ottenuti applicando i seguenti metodi: ")
    End If

    'Calcola valore di resistenza trasversale.
    r0 = CalcolaTrElenco(lma, dp, ist, fsic, rel, eer)

    'Inizializza i valori di portata e resistenza.
    kpa = -1
    kpi = -1

    'Determina il minimo valore di portata e resistenza.
    If r0 AndAlso _
       dp.Portate.TrDatiNumero(ist) > 0 AndAlso _
       dp.Portate.TrDatiNumero(ist) = lma.Length Then
      kpa = 0
      kpi = 0

      'Portata prima.
      dp.Portate.TrcParz(ist) = dp.Portate.TrDati(ist, 0).Trc / dp.Portate.TrDati(ist, 0).CoeffCuC
      ' Unlike the means, QcPlc is not zeroed first. Only the chosen entry's QcIndice0..QcIndice1
      ' positions are written, and each replacement overwrites its own range.
      For ii As Integer = dp.Portate.TrDati(ist, 0).QcIndice0 To dp.Portate.TrDati(ist, 0).QcIndice1
        dp.Portate.QcPlc(ii) = dp.Portate.TrDati(ist, 0).QcPlc(ii) / dp.Portate.TrDati(ist, 0).CoeffCuC
      Next

      'Confronto prossime portate.
      For kp As Integer = 1 To dp.Portate.TrDatiNumero(ist) - 1

        'Confronto singola resistenza.
        If dp.Portate.TrcParz(ist) > dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC Then

          'Assegna nuovo valore della portata e resistenza minima.
          dp.Portate.TrcParz(ist) = dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC
          For ii As Integer = dp.Portate.TrDati(ist, kp).QcIndice0 To dp.Portate.TrDati(ist, kp).QcIndice1
            dp.Portate.QcPlc(ii) = dp.Portate.TrDati(ist, kp).QcPlc(ii) / dp.Portate.TrDati(ist, kp).CoeffCuC
          Next

          'Assegna nuovo indice di portata minima.
          kpa = kp
        End If
      Next
    Else

      'Inizializza.
      dp.Portate.TrcParz(ist) = 0.0
      ' No valid set of results: the whole stratum range is zeroed, as in the other paths.
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

    End If

    'Relazione.
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      If r0 Then
        rp.Inserisci("R")
        rp.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(String.Format(" minima, su {0} metodi, vale ", dp.Portate.TrDatiNumero(ist)))
        rp.Inserisci(dp.Portate.TrcParz(ist), UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, opzt)
        rp.Inserisci(".")
      Else
        rp.Inserisci("Non è possibile calcolare " & _
                     "la resistenza trasversale laterale minima" & _
                     ", a causa degli errori.")
      End If
    End If

    Return r0
  End Function

  ''' <summary>
  ''' Mirror of CalcolaTrMinima with a strict greater-than test, so the largest Trc / CoeffCuC wins
  ''' and ties keep the earlier entry. QcPlc again follows the chosen entry. Example: divided values
  ''' 20, 45, 45 end with the second entry.
  ''' </summary>
  Private Function CalcolaTrMassima(ByVal lma() As MCalPaloTr, _
                                    ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                    ByVal fsic As GeoPalo.OpzCalcolo, _
                                    ByVal rel As GeoPalo.OpzRelazione, _
                                    ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    Dim kpa, kpi As Integer
    Dim r0 As Boolean
    Dim rp As RelEParagrafo

    'Inizializza relazione.
    rp = Nothing
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      rp.Inserisci("La resistenza trasversale laterale è calcolata " & _
                   "scegliendo il valore massimo fra i risultati " & _
                   "ottenuti applicando i seguenti metodi: ")
    End If

    'Calcola valore di resistenza trasversale.
    r0 = CalcolaTrElenco(lma, dp, ist, fsic, rel, eer)

    'Inizializza i valori di portata e resistenza.
    kpa = -1
    kpi = -1

    'Determina il massimo valore di resistenza.
    If r0 AndAlso _
       dp.Portate.TrDatiNumero(ist) > 0 AndAlso _
       dp.Portate.TrDatiNumero(ist) = lma.Length Then
      kpa = 0
      kpi = 0

      'Portata prima.
      dp.Portate.TrcParz(ist) = dp.Portate.TrDati(ist, 0).Trc / dp.Portate.TrDati(ist, 0).CoeffCuC
      For ii As Integer = dp.Portate.TrDati(ist, 0).QcIndice0 To dp.Portate.TrDati(ist, 0).QcIndice1
        dp.Portate.QcPlc(ii) = dp.Portate.TrDati(ist, 0).QcPlc(ii) / dp.Portate.TrDati(ist, 0).CoeffCuC
      Next

      'Confronto prossime portate.
      For kp As Integer = 1 To dp.Portate.TrDatiNumero(ist) - 1

        'Confronto singola resistenza.
        If dp.Portate.TrcParz(ist) < dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC Then

          'Assegna nuovo valore della portata e resistenza massima.
          dp.Portate.TrcParz(ist) = dp.Portate.TrDati(ist, kp).Trc / dp.Portate.TrDati(ist, kp).CoeffCuC
          For ii As Integer = dp.Portate.TrDati(ist, kp).QcIndice0 To dp.Portate.TrDati(ist, kp).QcIndice1
            dp.Portate.QcPlc(ii) = dp.Portate.TrDati(ist, kp).QcPlc(ii) / dp.Portate.TrDati(ist, kp).CoeffCuC
          Next

          'Assegna nuovo indice di portata massima.
          kpa = kp
        End If
      Next
    Else

      'Inizializza.
      dp.Portate.TrcParz(ist) = 0.0
      For ii As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(ii) = 0.0
      Next

    End If

    'Relazione.
    If (rel IsNot Nothing) Then
      rp = New RelEParagrafo(rel.Relazione)
      If r0 Then
        rp.Inserisci("R")
        rp.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(String.Format(" massima, su {0} metodi, vale ", dp.Portate.TrDatiNumero(ist)))
        rp.Inserisci(dp.Portate.TrcParz(ist), UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, opzt)
        rp.Inserisci(".")
      Else
        rp.Inserisci("Non è possibile calcolare " & _
                     "la resistenza trasversale laterale massima" & _
                     ", a causa degli errori.")
      End If
    End If

    Return r0
  End Function

  ''' <summary>
  ''' Counts how many of the given methods return level i from their Indicato(dp, ist, False)
  ''' overload; Indicato calls it once for each of three levels.
  ''' </summary>
  Private Function IndicatiElenco(ByVal mc() As MCalPaloTr,
                                  ByVal dp As GeoDatiPalo, ByVal ist As Integer,
                                  ByVal i As MCalIndicazione) As Integer
    Dim c As Integer
    Dim r As GeoPaloMetTr

    c = 0
    For ii As Integer = 0 To mc.Length - 1
      r = DatiMetodoTr(mc(ii))
      If r.Indicato(dp, ist, False) = i Then c += 1
    Next

    Return c
  End Function

  ''' <summary>
  ''' Parameterless form required by IErrAutoDiagnosi: it builds an ErrAscoltaEccezione with no
  ''' inner listener and returns the count from the overload below.
  ''' </summary>
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    Dim er As ErrAscoltaEccezione = New ErrAscoltaEccezione(CType(Nothing, IErrAscoltatoreEsteso), False)
    Return Controlla(CType(er, IErrAscoltatoreEsteso))
  End Function

  ''' <summary>
  ''' Only active methods are checked, so errors in the settings of a switched-off method are not
  ''' counted. The result is how much aee.NumeroErrori grew during this call, so errors aee held
  ''' before the call are excluded.
  ''' </summary>
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    Dim nerr As Integer
    Dim mc() As MCalPaloTr
    Dim md As GeoPaloMetTr

    'N. errori iniziali.
    nerr = aee.NumeroErrori

    'Verifica metodi attivi.
    mc = ElencoMetodiAttivi()
    For ii As Integer = 0 To mc.Length - 1
      md = DatiMetodoTr(mc(ii))
      md.Controlla(aee)
    Next

    Return aee.NumeroErrori - nerr
  End Function

  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' Shadows rather than overrides, so this typed Clone is chosen through the declared type, while
  ''' ICloneable.Clone reaches it through the private ICloneable_Clone bridge; both give a deep
  ''' copy.
  ''' </summary>
  Public Shadows Function Clone() As GeoPaloInsMetTr
    Return New GeoPaloInsMetTr(Me)
  End Function

  ''' <summary>
  ''' Two sets are equal when the rule matches and every nested object is equal by its own Equals;
  ''' Object.Equals counts two Nothing fields as equal and a single Nothing as different.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoPaloInsMetTr Then Return False

    Dim v As GeoPaloInsMetTr
    v = CType(obj, GeoPaloInsMetTr)

    If m_mc <> v.m_mc Then Return False
    If Not Object.Equals(m_mat, v.m_mat) Then Return False
    If Not Object.Equals(m_mco, v.m_mco) Then Return False
    If Not Object.Equals(m_pl_asseg, v.m_pl_asseg) Then Return False
    If Not Object.Equals(m_pl_coesi, v.m_pl_coesi) Then Return False
    If Not Object.Equals(m_pl_brhan, v.m_pl_brhan) Then Return False
    If Not Object.Equals(m_pl_broms, v.m_pl_broms) Then Return False

    Return True
  End Function

  Public Shared Operator =(ByVal a As GeoPaloInsMetTr, ByVal b As GeoPaloInsMetTr) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As GeoPaloInsMetTr, ByVal b As GeoPaloInsMetTr) As Boolean
    Return Not (a = b)
  End Operator

  ''' <summary>
  ''' Writes one element whose attributes carry the format version and the rule as an integer,
  ''' followed by six child elements in a fixed order. ConvertiDaXml reads them back by position in
  ''' that same order, so the two must change together.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoPaloInsMetTr", ns_uri)

    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteAttributeString("mc", ns_uri, XmlConvert.ToString(CType(m_mc, Integer)))

    m_mat.ConvertiInXml(wrt, ns_uri)

    m_mco.ConvertiInXml(wrt, ns_uri)

    m_pl_asseg.ConvertiInXml(wrt, ns_uri)

    m_pl_coesi.ConvertiInXml(wrt, ns_uri)

    m_pl_brhan.ConvertiInXml(wrt, ns_uri)

    m_pl_broms.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Reads the element written by ConvertiInXml. The reader must be on the GeoPaloInsMetTr element,
  ''' with versione as its first attribute equal to 1.0, or an exception is thrown. Attributes other
  ''' than mc are ignored, and a missing mc keeps the current rule. The children are then read by
  ''' position, not by name.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
       rdr.LocalName <> "GeoPaloInsMetTr" Then _
      Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetTr", rdr.LocalName)

    If Not rdr.MoveToFirstAttribute OrElse _
       rdr.LocalName <> "versione" Then _
       Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetTr", "versione")

    If rdr.Value <> "1.0" Then _
       Throw New ErrXmlConvVersioneException("GeoPaloInsMetTr", rdr.Value)

    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        ' XmlConvert.ToInt32 throws on text that is not an integer; an integer outside the defined
        ' values is stored as it is and later takes the Case Else path in CalcolaTr.
        Case "mc" : m_mc = CType(XmlConvert.ToInt32(rdr.Value), MetCalResistenza)
      End Select
    Loop

    rdr.MoveToElement()
    ' dep is the depth of this element; reaching a node at that depth or above means its content
    ' has ended.
    Dim dep As Integer = rdr.Depth
    rdr.Read()
    ' An empty element ends here, leaving every nested object with its previous contents.
    If rdr.Depth <= dep Then Exit Sub

    ' Each of these loops skips non-element nodes up to the next child. If the element closes
    ' first, the remaining children keep their previous contents. MetAttivi and MetCoefficienti
    ' check their element name and throw if a different element stands in their place.
    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_mat.ConvertiDaXml(rdr, ns_uri)

    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_mco.ConvertiDaXml(rdr, ns_uri)

    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_pl_asseg.ConvertiDaXml(rdr, ns_uri)

    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_pl_coesi.ConvertiDaXml(rdr, ns_uri)

    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_pl_brhan.ConvertiDaXml(rdr, ns_uri)

    Do Until rdr.NodeType = XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= dep Then Exit Sub
    Loop
    m_pl_broms.ConvertiDaXml(rdr, ns_uri)

    ' XmlConv.XmlEsciDaElemento receives the starting depth to finish reading this element.
    XmlConv.XmlEsciDaElemento(rdr, dep)
  End Sub

  ''' <summary>
  ''' Element name for lookups, with ns_prefix and a colon in front when a prefix is given; without
  ''' one it matches the local name written by ConvertiInXml.
  ''' </summary>
  Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloInsMetTr"
    Else
      Return ns_prefix & ":" & "GeoPaloInsMetTr"
    End If
  End Function

  '***************
  '* METODI ATTIVI
  '***************
  <Serializable> _
  Public NotInheritable Class MetAttivi
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' One flag per method, all False on creation, so a new set has no active method.
    ''' </summary>
    Private m_pl_asseg_at As Boolean
    Private m_pl_coesi_at As Boolean
    Private m_pl_brhan_at As Boolean
    Private m_pl_broms_at As Boolean

    Public Sub New()
      m_pl_asseg_at = False
      m_pl_coesi_at = False
      m_pl_brhan_at = False
      m_pl_broms_at = False
    End Sub

    Public Sub New(ByVal m As MetAttivi)
      m_pl_asseg_at = m.m_pl_asseg_at
      m_pl_coesi_at = m.m_pl_coesi_at
      m_pl_brhan_at = m.m_pl_brhan_at
      m_pl_broms_at = m.m_pl_broms_at
    End Sub

    Public Property MetAssegnatoAttivo() As Boolean
      Get
        Return m_pl_asseg_at
      End Get
      Set(ByVal value As Boolean)
        m_pl_asseg_at = value
      End Set
    End Property

    Public Property MetCoesivoAttivo() As Boolean
      Get
        Return m_pl_coesi_at
      End Get
      Set(ByVal value As Boolean)
        m_pl_coesi_at = value
      End Set
    End Property

    Public Property MetBrinchHansenAttivo() As Boolean
      Get
        Return m_pl_brhan_at
      End Get
      Set(ByVal value As Boolean)
        m_pl_brhan_at = value
      End Set
    End Property

    Public Property MetBromsAttivo() As Boolean
      Get
        Return m_pl_broms_at
      End Get
      Set(ByVal value As Boolean)
        m_pl_broms_at = value
      End Set
    End Property

    ''' <summary>
    ''' Any value other than the four methods, such as Disattiva, reads as inactive.
    ''' </summary>
    Public Function Attivo(ByVal m As MCalPaloTr) As Boolean
      Select Case m
        Case MCalPaloTr.Assegnato
          Return m_pl_asseg_at
        Case MCalPaloTr.Coesivo
          Return m_pl_coesi_at
        Case MCalPaloTr.BrinchHansen
          Return m_pl_brhan_at
        Case MCalPaloTr.Broms
          Return m_pl_broms_at
        Case Else
          Return False
      End Select
    End Function

    ''' <summary>
    ''' Values other than the four methods are ignored.
    ''' </summary>
    Public Sub Attiva(ByVal m As MCalPaloTr, ByVal at As Boolean)
      Select Case m
        Case MCalPaloTr.Assegnato
          m_pl_asseg_at = at
        Case MCalPaloTr.Coesivo
          m_pl_coesi_at = at
        Case MCalPaloTr.BrinchHansen
          m_pl_brhan_at = at
        Case MCalPaloTr.Broms
          m_pl_broms_at = at
      End Select
    End Sub

    Public Sub AttivaTutti(ByVal at As Boolean)
      m_pl_asseg_at = at
      m_pl_coesi_at = at
      m_pl_brhan_at = at
      m_pl_broms_at = at
    End Sub

    'Numero di metodi considerati attivi.
    Public Function NumeroMetodiAttivi() As Integer
      ' Counts the same four flags that ElencoMetodiAttivi lists, so it always equals the length
      ' of that array.
      Dim n As Integer
      n = 0
      If m_pl_asseg_at Then n += 1
      If m_pl_coesi_at Then n += 1
      If m_pl_brhan_at Then n += 1
      If m_pl_broms_at Then n += 1
      Return n
    End Function

    'Elenco dei metodi attivi.
    Public Function ElencoMetodiAttivi() As MCalPaloTr()
      ' Appends in a fixed order (Assegnato, Coesivo, BrinchHansen, Broms), whatever the order in
      ' which the flags were set.
      Dim ll As New Generic.List(Of MCalPaloTr)

      If m_pl_asseg_at Then ll.Add(MCalPaloTr.Assegnato)
      If m_pl_coesi_at Then ll.Add(MCalPaloTr.Coesivo)
      If m_pl_brhan_at Then ll.Add(MCalPaloTr.BrinchHansen)
      If m_pl_broms_at Then ll.Add(MCalPaloTr.Broms)

      Return ll.ToArray
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function

    Public Shadows Function Clone() As MetAttivi
      Return New MetAttivi(Me)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is MetAttivi Then Return False

      Dim v As MetAttivi
      v = CType(obj, MetAttivi)

      If m_pl_asseg_at <> v.m_pl_asseg_at Then Return False
      If m_pl_coesi_at <> v.m_pl_coesi_at Then Return False
      If m_pl_brhan_at <> v.m_pl_brhan_at Then Return False
      If m_pl_broms_at <> v.m_pl_broms_at Then Return False

      Return True
    End Function

    Public Shared Operator =(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      Return Not (a = b)
    End Operator

    ''' <summary>
    ''' All four flags go into attributes of a single element with no children, written by
    ''' XmlConvert as true or false.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("GeoPaloInsMetTr_MetAttivi", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("pl_asseg_at", ns_uri, XmlConvert.ToString(m_pl_asseg_at))

      wrt.WriteAttributeString("pl_coesi_at", ns_uri, XmlConvert.ToString(m_pl_coesi_at))

      wrt.WriteAttributeString("pl_brhan_at", ns_uri, XmlConvert.ToString(m_pl_brhan_at))

      wrt.WriteAttributeString("pl_broms_at", ns_uri, XmlConvert.ToString(m_pl_broms_at))

      wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The reader must be on this element, with versione first and equal to 1.0. Unknown attributes
    ''' are ignored, and absent flags keep their current value.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
         rdr.LocalName <> "GeoPaloInsMetTr_MetAttivi" Then _
        Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetTr_MetAttivi", rdr.LocalName)

      If Not rdr.MoveToFirstAttribute OrElse _
         rdr.LocalName <> "versione" Then _
         Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetTr_MetAttivi", "versione")

      If rdr.Value <> "1.0" Then _
         Throw New ErrXmlConvVersioneException("GeoPaloInsMetTr_MetAttivi", rdr.Value)

      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          Case "pl_asseg_at" : m_pl_asseg_at = XmlConvert.ToBoolean(rdr.Value)
          Case "pl_coesi_at" : m_pl_coesi_at = XmlConvert.ToBoolean(rdr.Value)
          Case "pl_brhan_at" : m_pl_brhan_at = XmlConvert.ToBoolean(rdr.Value)
          Case "pl_broms_at" : m_pl_broms_at = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop

      ' Skip moves the reader past this element, so the parent's loop continues from the node
      ' after it.
      rdr.Skip()
    End Sub

    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetTr_MetAttivi"
      Else
        Return ns_prefix & ":" & "GeoPaloInsMetTr_MetAttivi"
      End If
    End Function
  End Class

  '*********************
  '* METODI COEFFICIENTI
  '*********************
  <Serializable> _
  Public NotInheritable Class MetCoefficienti
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' One weight per method, each 1.0 on creation; only the weighted mean reads them.
    ''' </summary>
    Private m_pl_asseg_co As Double
    Private m_pl_coesi_co As Double
    Private m_pl_brhan_co As Double
    Private m_pl_broms_co As Double

    Public Sub New()
      m_pl_asseg_co = 1.0
      m_pl_coesi_co = 1.0
      m_pl_brhan_co = 1.0
      m_pl_broms_co = 1.0
    End Sub

    Public Sub New(ByVal m As MetCoefficienti)
      m_pl_asseg_co = m.m_pl_asseg_co
      m_pl_coesi_co = m.m_pl_coesi_co
      m_pl_brhan_co = m.m_pl_brhan_co
      m_pl_broms_co = m.m_pl_broms_co
    End Sub

    Public Property MetAssegnatoCoef() As Double
      Get
        Return m_pl_asseg_co
      End Get
      Set(ByVal value As Double)
        m_pl_asseg_co = value
      End Set
    End Property

    Public Property MetCoesivoCoef() As Double
      Get
        Return m_pl_coesi_co
      End Get
      Set(ByVal value As Double)
        m_pl_coesi_co = value
      End Set
    End Property

    Public Property MetBrinchHansenCoef() As Double
      Get
        Return m_pl_brhan_co
      End Get
      Set(ByVal value As Double)
        m_pl_brhan_co = value
      End Set
    End Property

    Public Property MetBromsCoef() As Double
      Get
        Return m_pl_broms_co
      End Get
      Set(ByVal value As Double)
        m_pl_broms_co = value
      End Set
    End Property

    ''' <summary>
    ''' Returns 0.0 for any other value, so such an entry adds nothing to a weighted sum or to the
    ''' weight total.
    ''' </summary>
    Public Function Coefficiente(ByVal m As MCalPaloTr) As Double
      Select Case m
        Case MCalPaloTr.Assegnato
          Return m_pl_asseg_co
        Case MCalPaloTr.Coesivo
          Return m_pl_coesi_co
        Case MCalPaloTr.BrinchHansen
          Return m_pl_brhan_co
        Case MCalPaloTr.Broms
          Return m_pl_broms_co
        Case Else
          Return 0.0
      End Select
    End Function

    Public Sub Assegna(ByVal m As MCalPaloTr, ByVal co As Double)
      Select Case m
        Case MCalPaloTr.Assegnato
          m_pl_asseg_co = co
        Case MCalPaloTr.Coesivo
          m_pl_coesi_co = co
        Case MCalPaloTr.BrinchHansen
          m_pl_brhan_co = co
        Case MCalPaloTr.Broms
          m_pl_broms_co = co
      End Select
    End Sub

    ''' <summary>
    ''' Imposta calls this with 1.0, so automatic setup always leaves equal weights.
    ''' </summary>
    Public Sub AssegnaTutti(ByVal co As Double)
      m_pl_asseg_co = co
      m_pl_coesi_co = co
      m_pl_brhan_co = co
      m_pl_broms_co = co
    End Sub

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function

    Public Shadows Function Clone() As MetCoefficienti
      Return New MetCoefficienti(Me)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is MetCoefficienti Then Return False

      Dim v As MetCoefficienti
      v = CType(obj, MetCoefficienti)

      ' Weights are compared exactly, so values that differ only by rounding make two sets
      ' unequal.
      If m_pl_asseg_co <> v.m_pl_asseg_co Then Return False
      If m_pl_coesi_co <> v.m_pl_coesi_co Then Return False
      If m_pl_brhan_co <> v.m_pl_brhan_co Then Return False
      If m_pl_broms_co <> v.m_pl_broms_co Then Return False

      Return True
    End Function

    Public Shared Operator =(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      Return Not (a = b)
    End Operator

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("GeoPaloInsMetTr_MetCoefficienti", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' XmlConvert formats the Double without regard to regional settings, so files read the same
      ' on every machine.
      wrt.WriteAttributeString("pl_asseg_co", ns_uri, XmlConvert.ToString(m_pl_asseg_co))

      wrt.WriteAttributeString("pl_coesi_co", ns_uri, XmlConvert.ToString(m_pl_coesi_co))

      wrt.WriteAttributeString("pl_brhan_co", ns_uri, XmlConvert.ToString(m_pl_brhan_co))

      wrt.WriteAttributeString("pl_broms_co", ns_uri, XmlConvert.ToString(m_pl_broms_co))

      wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
         rdr.LocalName <> "GeoPaloInsMetTr_MetCoefficienti" Then _
        Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetTr_MetCoefficienti", rdr.LocalName)

      If Not rdr.MoveToFirstAttribute OrElse _
         rdr.LocalName <> "versione" Then _
         Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetTr_MetCoefficienti", "versione")

      If rdr.Value <> "1.0" Then _
         Throw New ErrXmlConvVersioneException("GeoPaloInsMetTr_MetCoefficienti", rdr.Value)

      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          Case "pl_asseg_co" : m_pl_asseg_co = XmlConvert.ToDouble(rdr.Value)
          Case "pl_coesi_co" : m_pl_coesi_co = XmlConvert.ToDouble(rdr.Value)
          Case "pl_brhan_co" : m_pl_brhan_co = XmlConvert.ToDouble(rdr.Value)
          Case "pl_broms_co" : m_pl_broms_co = XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop

      rdr.Skip()
    End Sub

    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetTr_MetCoefficienti"
      Else
        Return ns_prefix & ":" & "GeoPaloInsMetTr_MetCoefficienti"
      End If
    End Function
  End Class

End Class
