''' <summary>
''' Risultati della modellazione "5.2.PortataPalificata".
''' </summary>
<Serializable()> _
Public NotInheritable Class ModPortaPalRisultati
  Inherits ModRisultati

  ''' <summary>
  ''' Dati del modello.
  ''' </summary>
  Private m_d As ModPortaPalDati

  ''' <summary>
  ''' Opzioni di modellazione.
  ''' </summary>
  Private m_o As ModPortaPalOpzioni

  ''' <summary>
  ''' Collezione delle portate ammissibili della palificata.
  ''' </summary>
  Private m_por As List(Of ModPortaPal.RisPortate)

  ''' <summary>
  ''' Collezione delle verifiche della palificata.
  ''' </summary>
  Private m_ver As List(Of ModPortaPal.RisVerifiche)

  ''' <summary>
  ''' Costruisce un oggetto <see cref="ModPortaPalRisultati"></see>
  ''' </summary>
  ''' <param name="d">Dati associati.</param>
  ''' <param name="o">Opzioni associate.</param>
  Friend Sub New(ByVal d As ModPortaPalDati, ByVal o As ModPortaPalOpzioni)
    ' Both lists start empty. Imposta or an XML read fills them, and every indexed property
    ' throws until then.
    m_d = d
    m_o = o
    m_por = New List(Of ModPortaPal.RisPortate)
    m_ver = New List(Of ModPortaPal.RisVerifiche)
  End Sub

  ''' <summary>
  ''' Restituisce o imposta i dati associati al modello dei risultati.
  ''' </summary>
  ''' <value>Dati associati al modello dei risultati.</value>
  ''' <returns><see cref="ModPortaPalDati"></see></returns>
  Friend Property Dati As ModPortaPalDati
    Get
      Return m_d
    End Get
    Set(ByVal value As ModPortaPalDati)
      m_d = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce o imposta le opzioni associati al modello dei risultati.
  ''' </summary>
  ''' <value>Opzioni associate al modello dei risultati.</value>
  ''' <returns><see cref="ModPortaPalOpzioni"></see></returns>
  Friend Property Opzioni As ModPortaPalOpzioni
    Get
      Return m_o
    End Get
    Set(ByVal value As ModPortaPalOpzioni)
      m_o = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce o imposta la portata associata al caso con indice assegnato.
  ''' </summary>
  Default Friend Property Portate(ByVal i As Integer) As ModPortaPal.RisPortate
    Get
      ' i must lie in 0 to PortNumero - 1, or List(Of T) throws ArgumentOutOfRangeException. All
      ' Port* properties and the XML writer go through here.
      Return m_por(i)
    End Get
    Set(ByVal value As ModPortaPal.RisPortate)
      m_por(i) = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce o imposta le verifiche associate al caso con indice assegnato.
  ''' </summary>
  Friend Property Verifiche(ByVal i As Integer) As ModPortaPal.RisVerifiche
    Get
      ' i must lie in 0 to VerNumero - 1, or List(Of T) throws ArgumentOutOfRangeException. All
      ' Ver* members go through here.
      Return m_ver(i)
    End Get
    Set(ByVal value As ModPortaPal.RisVerifiche)
      m_ver(i) = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce il numero di portate ammissibili della palificata.
  ''' </summary>
  ''' <returns>Numero intero</returns>
  Public ReadOnly Property PortNumero() As Integer
    Get
      Return m_por.Count
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la portata ammissibile allo Stato Limite di Servizio
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Portata</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortQsc(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.Qsc
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la portata ammissibile alla base
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Portata</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortQbc(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.Qbc
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la portata ammissibile allo Stato Limite Ultimo
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Portata</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortQtc(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.Qtc
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la portata che si stabilisce nel terreno allo Stato Limite di Servizio
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Portata</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortQst(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.Qst
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la portata che si stabilisce nel terreno allo Stato Limite Ultimo
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Portata</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortQtt(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.Qtt
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la traslazione orizzontale dell'ultimo concio stabile
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Traslazione in m</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortTrcTrasl(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.TrcTrasl
    End Get
  End Property

  ''' <summary>
  ''' Restituisce la rotazione dell'ultimo concio stabile
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Rotazione in rad</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property PortTrcRotaz(ByVal i As Integer) As Double
    Get
      Return Portate(i).Portate.TrcRotaz
    End Get
  End Property

  ''' <summary>
  ''' Restituisce il numero di determinazioni di verifica eseguite.
  ''' </summary>
  ''' <returns>Numero intero</returns>
  Public ReadOnly Property VerNumero() As Integer
    Get
      Return m_ver.Count
    End Get
  End Property

  ''' <summary>
  ''' Restituisce il numero di valutazioni di verifica eseguite per la palificata "i".
  ''' </summary>
  ''' <returns>Numero intero</returns>
  Public ReadOnly Property VerNumeroDati(ByVal i As Integer) As Integer
    Get
      Return Verifiche(i).DatiNumero
    End Get
  End Property

  ''' <summary>
  ''' Restituisce l'esecuzione della verifica allo Stato Limite di Capacità portante
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Falso se la verifica non è stata eseguita, vero se è stata eseguita</value>
  ''' <returns>Valore booleano</returns>
  Public ReadOnly Property VerCapPorEseguita(ByVal i As Integer) As Boolean
    Get
      Return Verifiche(i).VerCapPorEseguita
    End Get
  End Property

  ''' <summary>
  ''' Restituisce lo stato di una verifica allo Stato Limite di Capacità portante
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <param name="j">Indice dato</param>
  ''' <value>Falso se la verifica non è stata superata, vero se è stata superata</value>
  ''' <returns>Valore booleano</returns>
  Public ReadOnly Property VerCapPorSuperata(ByVal i As Integer, ByVal j As Integer) As Boolean
    Get
      ' i picks the case in m_ver and j picks the data item inside it, so j is expected below
      ' VerNumeroDati(i).
      Return Verifiche(i)(j).VerCapPorSuperata
    End Get
  End Property

  ''' <summary>
  ''' Restituisce il valore del coefficiente di sicurezza nei confronti della verifica 
  ''' allo stato limite di capacità portante della palificata. 
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <param name="j">Indice dato</param>
  ''' <value>Coefficiente adimensionale</value>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property VerCapPorFs(ByVal i As Integer, ByVal j As Integer) As Double
    Get
      Return Verifiche(i)(j).VerCapPorFs
    End Get
  End Property

  ''' <summary>
  ''' Restituisce l'esecuzione della verifica allo Stato Limite di Cedimento Ammissibile
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <value>Falso se la verifica non è stata eseguita, vero se è stata eseguita</value>
  ''' <returns>Valore booleano</returns>
  Public ReadOnly Property VerCedAmmEseguita(ByVal i As Integer) As Boolean
    Get
      Return Verifiche(i).VerCedAmmEseguita
    End Get
  End Property

  ''' <summary>
  ''' Restituisce lo stato di una verifica allo Stato Limite di Cedimento Ammissibile
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <param name="j">Indice dato</param>
  ''' <value>Falso se la verifica non è stata superata, vero se è stata superata</value>
  ''' <returns>Valore booleano</returns>
  Public ReadOnly Property VerCedAmmSuperata(ByVal i As Integer, ByVal j As Integer) As Boolean
    Get
      Return Verifiche(i)(j).VerCedAmmSuperata
    End Get
  End Property

  ''' <summary>
  ''' Restituisce il valore della tensione normale nella palificata
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <param name="j">Indice dato</param>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property VerSolNor(ByVal i As Integer, ByVal j As Integer) As Double
    Get
      Return Verifiche(i)(j).SolNor
    End Get
  End Property

  ''' <summary>
  ''' Restituisce il valore del cedimento
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <param name="j">Indice dato</param>
  ''' <returns>Numero reale</returns>
  Public ReadOnly Property VerCedimento(ByVal i As Integer, ByVal j As Integer) As Double
    Get
      Return Verifiche(i)(j).Cedimento
    End Get
  End Property

  ''' <summary>
  ''' Restituisce l'esito della verifica allo Stato Limite di Capacità portante.
  ''' </summary>
  ''' <param name="i">Indice caso</param>
  ''' <returns>Vero se è stata verificata per ogni calcolo dati, falso altrimenti.</returns>
  Public Function VerCapPorTutteSuperate(ByVal i As Integer) As Boolean
    Return Verifiche(i).VerCapPorTutteSuperate()
  End Function

  ''' <summary>
  ''' Restituisce l'esito della verifica allo Stato Limite di Capacità portante per tutti i casi assegnati.
  ''' </summary>
  ''' <returns>Vero se è stata verificata per ogni calcolo dati, falso altrimenti.</returns>
  Public Function VerCapPorTutteSuperate() As Boolean
    ' With no cases the loop does not run and the result is True.
    For i As Integer = 0 To VerNumero - 1
      If Not Verifiche(i).VerCapPorTutteSuperate() Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo del coefficiente di sicurezza eseguito 
  ''' nei confronti della verifica allo Stato Limite di Capacità portante
  ''' </summary>
  Public Function VerCapPorFsMin(ByVal i As Integer) As Double
    Dim fs As Double
    ' Returns 1.0 when the case has no data or the check was not run. Only otherwise is the
    ' first data item read.
    If VerNumeroDati(i) <= 0 OrElse Not VerCapPorEseguita(i) Then Return 1.0
    fs = VerCapPorFs(i, 0)
    ' For example, factors 1.8, 1.2 and 2.5 give 1.2.
    For j As Integer = 1 To VerNumeroDati(i) - 1
      fs = Math.Min(VerCapPorFs(i, j), fs)
    Next
    Return fs
  End Function

  ''' <summary>
  ''' Restituisce l'esito della verifica allo Stato Limite di Cedimento ammissibile
  ''' </summary>
  ''' <returns>Vero se è stata verificata per ogni dato di calcolo, falso altrimenti.</returns>
  Public Function VerCedAmmTutteSuperate(ByVal i As Integer) As Boolean
    Return Verifiche(i).VerCedAmmTutteSuperate()
  End Function

  ''' <summary>
  ''' Restituisce l'esito della verifica allo Stato Limite di Cedimento ammissibile per tutti i casi assegnati.
  ''' </summary>
  ''' <returns>Vero se è stata verificata per ogni calcolo dati, falso altrimenti.</returns>
  Public Function VerCedAmmTutteSuperate() As Boolean
    ' With no cases the loop does not run and the result is True.
    For i As Integer = 0 To VerNumero - 1
      If Not Verifiche(i).VerCedAmmTutteSuperate() Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Restituisce il valore massimo dei cedimenti
  ''' Le grandezze sono tutte espresse secondo le unità di base
  ''' </summary>
  Public Function VerCedimentoMax(ByVal i As Integer) As Double
    Dim ced As Double
    ' Returns 0.0 when the case has no data or the settlement check was not run.
    If VerNumeroDati(i) <= 0 OrElse Not VerCedAmmEseguita(i) Then Return 0.0
    ' For example, settlements 0.01, 0.03 and 0.02 give 0.03.
    ced = VerCedimento(i, 0)
    For j As Integer = 1 To VerNumeroDati(i) - 1
      ced = Math.Max(VerCedimento(i, j), ced)
    Next
    Return ced
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza 
  ''' terreno-palificata nell'intervallo fra i-esimo e (i-1)-esimo strato in funzione dell'indice "i"
  ''' di tutte le portate ammissibili calcolate. 
  ''' Le Q(i) risultanti sono sopportate fra il (i-1)-esimo e ma palificata "i"-esima.
  ''' </summary>
  ''' <param name="ist">Indice strato.</param>
  ''' <param name="qspc_min">Restituisce la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qspc_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qspt_min">Restituisce la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <param name="qspt_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <returns>Falso se non ci sono calcoli eseguiti oppure non è implementato il calcolo della portata nell'intervallo
  ''' degli strati di interesse oppure tutte le portate sono nulle, vero se vi sono calcoli eseguiti e almeno
  ''' uno di essi non ha portata nulla.</returns>
  Public Function MinMaxQsParz(ByVal ist As Integer, _
                               ByRef qspc_min As Double, ByRef qspc_max As Double, _
                               ByRef qspt_min As Double, ByRef qspt_max As Double) As Boolean
    Dim ic_qspc_min As Integer
    Dim ic_qspc_max As Integer
    Dim ic_qspt_min As Integer
    Dim ic_qspt_max As Integer
    ' The case indices are computed and then dropped; only the values reach the caller.
    Return MinMaxQsParz(ist, qspc_min, qspc_max, qspt_min, qspt_max, ic_qspc_min, ic_qspc_max, ic_qspt_min, ic_qspt_max)
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza 
  ''' terreno-palificata nell'intervallo fra i-esimo e (i-1)-esimo strato in funzione dell'indice "i"
  ''' di tutte le portate ammissibili calcolate.
  ''' Le Q(i) risultanti sono sopportate fra il (i-1)-esimo e ma palificata "i"-esima.
  ''' </summary>
  ''' <param name="ist">Indice strato.</param>
  ''' <param name="qspc_min">Restituisce la minima portata assorbita dell'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qspc_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qspt_min">Restituisce la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <param name="qspt_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <param name="ic_qspc_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata assorbita dell'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qspc_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qspt_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <param name="ic_qspt_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite Ultimo.</param>
  ''' <returns>Falso se non ci sono calcoli eseguiti oppure non è implementato il calcolo della portata nell'intervallo
  ''' degli strati di interesse oppure tutte le portate sono nulle, vero se vi sono calcoli eseguiti e almeno
  ''' uno di essi non ha portata nulla.</returns>
  Public Function MinMaxQsParz(ByVal ist As Integer, _
                               ByRef qspc_min As Double, ByRef qspc_max As Double, _
                               ByRef qspt_min As Double, ByRef qspt_max As Double, _
                               ByRef ic_qspc_min As Integer, ByRef ic_qspc_max As Integer, _
                               ByRef ic_qspt_min As Integer, ByRef ic_qspt_max As Integer) As Boolean
    ' Outputs are reset before any early return, so a False result always comes with zeros and
    ' indices of -1.
    qspc_min = 0.0 : qspc_max = 0.0
    qspt_min = 0.0 : qspt_max = 0.0
    ic_qspc_min = -1 : ic_qspc_max = -1
    ic_qspt_min = -1 : ic_qspt_max = -1
    ' The guards run in this order, so m_d.CasNumero is read only when Validi holds.
    If Not Validi Then Return False
    If m_d.CasNumero = 0 Then Return False
    If Me.PortNumero <= 0 Then Return False

    ' The first case seeds both extremes and their indices, so the loop starts at 1.
    Dim rp As ModPortaPal.RisPortate = Me.Portate(0)
    qspc_min = rp.Portate.QscParz(ist)
    qspc_max = rp.Portate.QscParz(ist)
    qspt_min = rp.Portate.QstParz(ist)
    qspt_max = rp.Portate.QstParz(ist)
    ic_qspc_min = 0 : ic_qspc_max = 0
    ic_qspt_min = 0 : ic_qspt_max = 0
    For ic As Integer = 1 To Me.PortNumero - 1
      rp = Me.Portate(ic)
      ' Strict comparisons keep the earliest case index on ties. With values 5, 3, 3 the minimum
      ' index is 1, not 2.
      If qspc_min > rp.Portate.QscParz(ist) Then
        qspc_min = rp.Portate.QscParz(ist)
        ic_qspc_min = ic
      End If
      If qspc_max < rp.Portate.QscParz(ist) Then
        qspc_max = rp.Portate.QscParz(ist)
        ic_qspc_max = ic
      End If

      If qspt_min > rp.Portate.QstParz(ist) Then
        qspt_min = rp.Portate.QstParz(ist)
        ic_qspt_min = ic
      End If
      If qspt_max < rp.Portate.QstParz(ist) Then
        qspt_max = rp.Portate.QstParz(ist)
        ic_qspt_max = ic
      End If
    Next
    ' The result is False only when all four extremes are zero or negative. One case with
    ' QscParz = 2 and the rest 0 still returns True.
    If qspc_min <= 0.0 AndAlso qspc_max <= 0.0 AndAlso _
       qspt_min <= 0.0 AndAlso qspt_max <= 0.0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza 
  ''' terreno-palificata nell'intervallo fra i-esimo e (i-1)-esimo strato in funzione dell'indice "i"
  ''' di tutte le portate ammissibili calcolate.
  ''' Le Q(i) risultanti sono sopportate fra il (i-1)-esimo e ma palificata "i"-esima.
  ''' </summary>
  ''' <param name="ist">Indice strato.</param>
  ''' <param name="qbc_min">Restituisce la minima portata allo Stato Limite di Servizio.</param>
  ''' <param name="qbc_max">Restituisce la massima portata allo Stato Limite di Servizio.</param>
  ''' <returns>Falso se non ci sono calcoli eseguiti oppure non è implementato il calcolo della portata nell'intervallo
  ''' degli strati di interesse oppure tutte le portate sono nulle, vero se vi sono calcoli eseguiti e almeno
  ''' uno di essi non ha portata nulla.</returns>
  Public Function MinMaxQb(ByVal ist As Integer, ByRef qbc_min As Double, ByRef qbc_max As Double) As Boolean
    Dim ic_qbc_min As Integer
    Dim ic_qbc_max As Integer
    ' The case indices are computed and then dropped; only the values reach the caller.
    Return MinMaxQb(ist, qbc_min, qbc_max, ic_qbc_min, ic_qbc_max)
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza 
  ''' terreno-palificata nell'intervallo fra i-esimo e (i-1)-esimo strato in funzione dell'indice "i"
  ''' di tutte le portate ammissibili calcolate.
  ''' Le Q(i) risultanti sono sopportate fra il (i-1)-esimo e ma palificata "i"-esima.
  ''' </summary>
  ''' <param name="ist">Indice strato.</param>
  ''' <param name="qbc_min">Restituisce la minima portata allo Stato Limite di Servizio.</param>
  ''' <param name="qbc_max">Restituisce la massima portata allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qbc_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qbc_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata allo Stato Limite di Servizio.</param>
  ''' <returns>Falso se non ci sono calcoli eseguiti oppure non è implementato il calcolo della portata nell'intervallo
  ''' degli strati di interesse oppure tutte le portate sono nulle, vero se vi sono calcoli eseguiti e almeno
  ''' uno di essi non ha portata nulla.</returns>
  Public Function MinMaxQb(ByVal ist As Integer, ByRef qbc_min As Double, ByRef qbc_max As Double, _
                               ByRef ic_qbc_min As Integer, ByRef ic_qbc_max As Integer) As Boolean
    qbc_min = 0.0 : qbc_max = 0.0
    ic_qbc_min = -1 : ic_qbc_max = -1
    ' The guards run in this order, so m_d.CasNumero is read only when Validi holds.
    If Not Validi Then Return False
    If m_d.CasNumero = 0 Then Return False
    If Me.PortNumero <= 0 Then Return False

    ' The first case seeds both extremes, so the loop starts at 1.
    Dim rp As ModPortaPal.RisPortate = Me.Portate(0)
    ' The stratum range is accepted only when the first case has a PaQc1 that is not negative
    ' and the stratum recorded at that index equals ist. The other cases are not checked against
    ' ist.
    If rp.Valori.PaQc1 < 0 OrElse _
       rp.Valori.QcStratoInd(rp.Valori.PaQc1) <> ist Then Return False
    qbc_min = rp.Portate.Qbc
    qbc_max = rp.Portate.Qbc
    ic_qbc_min = 0 : ic_qbc_max = 0
    For ic As Integer = 1 To Me.PortNumero - 1
      rp = Me.Portate(ic)
      ' Strict comparisons keep the earliest case index on ties. With Qbc values 4, 2, 2 the
      ' minimum index stays 1.
      If qbc_min > rp.Portate.Qbc Then
        qbc_min = rp.Portate.Qbc
        ic_qbc_min = ic
      End If
      If qbc_max < rp.Portate.Qbc Then
        qbc_max = rp.Portate.Qbc
        ic_qbc_max = ic
      End If
    Next
    ' False when every base capacity is zero or negative, for example when all cases have Qbc =
    ' 0.
    If qbc_min <= 0.0 AndAlso qbc_max <= 0.0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza palificata-terreno
  ''' in funzione dell'indice "i" che individua l'i-esimo calcolo eseguito.
  ''' </summary>
  ''' <param name="qbc_min">Restituisce la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qbc_max">Restituisce la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qsc_min">Restituisce la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qsc_max">Restituisce la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qst_min">Restituisce la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qst_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  Public Sub MinMaxPort(ByRef qbc_min As Double, ByRef qbc_max As Double, _
                        ByRef qsc_min As Double, ByRef qsc_max As Double, _
                        ByRef qst_min As Double, ByRef qst_max As Double)
    Dim ic_qbc_min As Integer, ic_qbc_max As Integer
    Dim ic_qsc_min As Integer, ic_qsc_max As Integer
    Dim ic_qst_min As Integer, ic_qst_max As Integer
    ' The case indices are computed and then dropped; only the values reach the caller.
    MinMaxPort(qbc_min, qbc_max, qsc_min, qsc_max, qst_min, qst_max, ic_qbc_min, ic_qbc_max, ic_qsc_min, ic_qsc_max, ic_qst_min, ic_qst_max)
  End Sub

  ''' <summary>
  ''' Restituisce il valore minimo e massimo delle portate assorbite dall'aderenza palificata-terreno
  ''' in funzione dell'indice "i" che individua l'i-esimo calcolo eseguito.
  ''' </summary>
  ''' <param name="qbc_min">Restituisce la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qbc_max">Restituisce la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qsc_min">Restituisce la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qsc_max">Restituisce la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="qst_min">Restituisce la minima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="qst_max">Restituisce la massima portata assorbita dall'aderenza terreno-pali allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qbc_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qbc_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qsc_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qsc_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata ammissibile allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qst_min">Restituisce l'indice del calcolo a cui corrisponde la minima portata che si stabilisce nel terreno allo Stato Limite di Servizio.</param>
  ''' <param name="ic_qst_max">Restituisce l'indice del calcolo a cui corrisponde la massima portata che si stabilisce nel terreno allo Stato Limite di Servizio.</param>
  Public Sub MinMaxPort(ByRef qbc_min As Double, ByRef qbc_max As Double, _
                        ByRef qsc_min As Double, ByRef qsc_max As Double, _
                        ByRef qst_min As Double, ByRef qst_max As Double, _
                        ByRef ic_qbc_min As Integer, ByRef ic_qbc_max As Integer, _
                        ByRef ic_qsc_min As Integer, ByRef ic_qsc_max As Integer, _
                        ByRef ic_qst_min As Integer, ByRef ic_qst_max As Integer)
    ' There is no return value here. When nothing was scanned, the caller sees zeros with
    ' indices left at -1.
    qbc_min = 0.0 : qbc_max = 0.0
    qsc_min = 0.0 : qsc_max = 0.0
    qst_min = 0.0 : qst_max = 0.0
    ic_qbc_min = -1 : ic_qbc_max = -1
    ic_qsc_min = -1 : ic_qsc_max = -1
    ic_qst_min = -1 : ic_qst_max = -1
    If Not Validi Then Return
    If m_d.CasNumero = 0 Then Return
    If Me.PortNumero <= 0 Then Return

    Dim rp As ModPortaPal.RisPortate = Me.Portate(0)
    qbc_min = rp.Portate.Qbc
    qbc_max = rp.Portate.Qbc
    qsc_min = rp.Portate.Qsc
    qsc_max = rp.Portate.Qsc
    qst_min = rp.Portate.Qst
    qst_max = rp.Portate.Qst
    ic_qbc_min = 0 : ic_qbc_max = 0
    ic_qsc_min = 0 : ic_qsc_max = 0
    ic_qst_min = 0 : ic_qst_max = 0
    ' Unlike MinMaxQsParz and MinMaxQb, all-zero extremes are not rejected. Zero values with
    ' indices of 0 still mean the cases were scanned.
    For ic As Integer = 1 To Me.PortNumero - 1
      rp = Me.Portate(ic)
      If qbc_min > rp.Portate.Qbc Then
        qbc_min = rp.Portate.Qbc
        ic_qbc_min = ic
      End If
      If qbc_max < rp.Portate.Qbc Then
        qbc_max = rp.Portate.Qbc
        ic_qbc_max = ic
      End If

      If qsc_min > rp.Portate.Qsc Then
        qsc_min = rp.Portate.Qsc
        ic_qsc_min = ic
      End If
      If qsc_max < rp.Portate.Qsc Then
        qsc_max = rp.Portate.Qsc
        ic_qsc_max = ic
      End If

      If qst_min > rp.Portate.Qst Then
        qst_min = rp.Portate.Qst
        ic_qst_min = ic
      End If
      If qst_max < rp.Portate.Qst Then
        qst_max = rp.Portate.Qst
        ic_qst_max = ic
      End If
    Next
  End Sub

  ''' <summary>
  ''' Alloca dello spazio per memorizzare delle portate ammissibili della palificata.
  ''' </summary>
  ''' <param name="n">Numero <see cref="System.Int32"></see> di portate.</param>
  Friend Sub Imposta(ByVal n As Integer)
    ' Both lists are emptied and refilled with n fresh entries. Afterwards PortNumero and
    ' VerNumero both equal n, and all earlier results are lost. n = 0 leaves both lists empty.
    Dim i As Integer
    m_por.Clear()
    ' Capacity is set after Clear. A negative n throws ArgumentOutOfRangeException here.
    m_por.Capacity = n
    For i = 0 To n - 1
      m_por.Add(New ModPortaPal.RisPortate)
    Next i

    m_ver.Clear()
    m_ver.Capacity = n
    For i = 0 To n - 1
      m_ver.Add(New ModPortaPal.RisVerifiche)
    Next i
  End Sub

#Region "Implementazione di IXmlConvertibile"

  ''' <summary>
  ''' Restituisce il nome dell'elemento xml associato al modello dati.
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso del namespace. Valore nullo o stringa
  ''' vuota se senza prefisso.</param>
  ''' <returns><see cref="System.String">stringa</see> contenente il nome.</returns>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModPortaPalRisultati"
    Else
      Return ns_prefix & ":" & "ModPortaPalRisultati"
    End If
  End Function

  ''' <summary>
  ''' Restituisce i dati associati ai risultati.
  ''' </summary>
  Protected Overrides ReadOnly Property DatiCollegati() As ModDati
    Get
      Return m_d
    End Get
  End Property

  ''' <summary>
  ''' Restituisce le opzioni associate ai risultati.
  ''' </summary>
  Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
    Get
      Return m_o
    End Get
  End Property

  ''' <summary>
  ''' Restituisce un clone dell'oggetto.
  ''' </summary>
  Public Overrides Function Clone() As ModRisultati
    Dim ris_clone As ModPortaPalRisultati
    Dim i As Integer

    'Copia tutti i campi
    ris_clone = DirectCast(Me.MemberwiseClone(), ModPortaPalRisultati)

    'Copia in profondità dei campi oggetto
    ris_clone.m_por = New List(Of ModPortaPal.RisPortate)(m_por.Count)
    ' Each list is rebuilt with cloned entries, so the clone and this object never hold the same
    ' list instance. What each entry's Clone copies is up to its own type.
    For i = 0 To PortNumero - 1
      ris_clone.m_por.Add(m_por(i).Clone())
    Next
    ris_clone.m_ver = New List(Of ModPortaPal.RisVerifiche)(m_ver.Count)
    For i = 0 To VerNumero - 1
      ris_clone.m_ver.Add(m_ver(i).Clone())
    Next

    'Annulla i riferimenti
    ris_clone.m_d = Nothing
    ' The clone keeps no link to data or options, since m_d is cleared just above as well. Dati
    ' and Opzioni must be set before calling anything that reads them, such as the MinMax
    ' methods once Validi holds.
    ris_clone.m_o = Nothing

    'Restituisce il valore
    Return ris_clone
  End Function

  ''' <summary>
  ''' Scrive in un <see cref="System.Xml.XmlWriter"></see> gli attributi e gli elementi
  ''' che rappresentano i campi della classe derivata.
  ''' </summary>
  ''' <param name="wrt"><see cref="System.Xml.XmlWriter">Oggetto</see> su 
  ''' cui scrivere gli attributi e gli elementi della classe.</param>
  ''' <param name="ns_uri">Namespace uri da associare ai tag.</param>
  ''' <param name="c">Oggetto <see cref="ModRisultati.Campi"></see> contenente i campi
  ''' della classe base.</param>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
    Dim i As Integer

    'Scrittura del nodo iniziale
    wrt.WriteStartElement("ModPortaPalRisultati", ns_uri)

    'Scrittura degli attributi
    wrt.WriteAttributeString("versione", ns_uri, "2.0")
    ' Attribute order is part of the format. The reader walks the attributes by position with
    ' MoveToFirstAttribute and MoveToNextAttribute, so versione, np and nv must stay in this
    ' order.
    wrt.WriteAttributeString("np", ns_uri, System.Xml.XmlConvert.ToString(m_por.Count))
    wrt.WriteAttributeString("nv", ns_uri, System.Xml.XmlConvert.ToString(m_ver.Count))

    'Scrittura dei campi nella classe base
    c.ConvertiInXml(wrt, ns_uri)

    'Scrittura dei campi della classe derivata
    For i = 0 To m_por.Count - 1
      ' Child elements follow the base fields block in a fixed order: all np portate, then all
      ' nv verifiche. ConvertiDerivataDaXml reads them back in the same order.
      Me(i).ConvertiInXml(wrt, ns_uri)
    Next
    For i = 0 To m_ver.Count - 1
      Verifiche(i).ConvertiInXml(wrt, ns_uri)
    Next

    'Scrittura del nodo finale
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Imposta i campi della classe derivata leggendoli da
  ''' un <see cref="System.Xml.XmlReader"></see>.
  ''' </summary>
  ''' <param name="rdr"><see cref="System.Xml.XmlReader">Oggetto</see> da 
  ''' cui leggere gli attributi e gli elementi della classe.</param>
  ''' <param name="ns_uri">Namespace uri associato ai tag.</param>
  ''' <param name="c">Oggetto <see cref="ModRisultati.Campi"></see> in cui impostare
  ''' i campi della classe base.</param>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
    Dim depth As Integer
    Dim np As Integer
    Dim nv As Integer
    Dim i As Integer
    Dim versione As Double

    'Controlla di essere posizionato su un elemento valido
    If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse _
       rdr.LocalName <> "ModPortaPalRisultati" Then
      ' The reader must sit on the start tag itself. Only the local name is checked, so any
      ' prefix is accepted.
      Throw New ErrXmlConvNomeElementoException("ModPortaPalRisultati", rdr.LocalName)
    End If
    'Legge gli attributi
    If Not rdr.MoveToFirstAttribute OrElse _
       rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("ModPortaPalRisultati", "versione")
    End If
    ' Only 1.0 and 2.0 are accepted. Version 1.0 carries no nv attribute and no verifiche
    ' children.
    If rdr.Value <> "1.0" AndAlso _
       rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException("ModPortaPalRisultati", rdr.Value)
    ' The version string becomes a number so later steps can compare it; "2.0" gives 2.
    versione = System.Xml.XmlConvert.ToDouble(rdr.Value)
    ' np must be the attribute right after versione; any other name here throws.
    If Not rdr.MoveToNextAttribute OrElse _
       rdr.LocalName <> "np" Then
      Throw New ErrXmlConvAttributoMancanteException("ModPortaPalRisultati", "np")
    End If
    ' A value that is not an integer makes XmlConvert.ToInt32 throw a FormatException.
    np = System.Xml.XmlConvert.ToInt32(rdr.Value)

    nv = np
    ' The nv attribute is read only from version 2 onward. For 1.0, nv keeps the value of np.
    If versione >= 2 Then
      If Not rdr.MoveToNextAttribute OrElse _
         rdr.LocalName <> "nv" Then
        Throw New ErrXmlConvAttributoMancanteException("ModPortaPalRisultati", "nv")
      End If
      nv = System.Xml.XmlConvert.ToInt32(rdr.Value)
    End If
    'Si riposiziona sull'elemento
    rdr.MoveToElement()
    'Memorizza la profondità dell'elemento
    depth = rdr.Depth
    'Si posiziona sul primo elemento figlio
    rdr.Read()
    ' An element with no children leaves the stored depth on the first Read, so both lists stay
    ' as they were.
    If rdr.Depth <= depth Then Return

    'Legge i campi nella classe base
    Do
      ' Non-element nodes such as whitespace are skipped. The first child element is taken as
      ' the base class fields.
      If rdr.NodeType = System.Xml.XmlNodeType.Element Then
        c.ConvertiDaXml(rdr, ns_uri)
        Exit Do
      End If
      rdr.Read()
      If rdr.Depth <= depth Then Return
    Loop

    'Legge i dati della classe derivata
    m_por.Clear()
    ' The list is cleared first, so a read replaces the portate instead of appending to them.
    m_por.Capacity = np
    ' np drives the count; np = 0 reads no portate.
    For i = 0 To np - 1
      'Legge i dati del nuovo oggetto 
      Do
        If rdr.NodeType = System.Xml.XmlNodeType.Element Then
          Dim rp As New ModPortaPal.RisPortate()
          rp.ConvertiDaXml(rdr, ns_uri)
          m_por.Add(rp)
          Exit Do
        End If
        rdr.Read()
        ' If the children run out before np portate are read, the method returns with only the
        ' entries read so far and skips the final XmlEsciDaElemento step.
        If rdr.Depth <= depth Then Return
      Loop
    Next

    ' For version 1.0 this block is skipped, so m_ver keeps whatever it held before the read.
    If versione >= 2.0 Then
      m_ver.Clear()
      m_ver.Capacity = np
      For i = 0 To nv - 1
        Do
          If rdr.NodeType = System.Xml.XmlNodeType.Element Then
            Dim ver As New ModPortaPal.RisVerifiche()
            ver.ConvertiDaXml(rdr, ns_uri)
            m_ver.Add(ver)
            Exit Do
          End If
          rdr.Read()
          If rdr.Depth <= depth Then Return
        Loop
      Next
    End If

    'Si posiziona all'elemento di chiusura del padre
    XmlConv.XmlEsciDaElemento(rdr, depth)
  End Sub
#End Region

#Region "Metodi generati automaticamente per l'overriding"

  ''' <summary>
  ''' Restituisce un valore che indica se l'oggetto è uguale a quello specificato.
  ''' </summary>
  ''' <param name="obj">Oggetto di cui fare il confronto.</param>
  ''' <returns>Vero se gli oggetti sono uguali, falso altrimenti.</returns>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim ris As ModPortaPalRisultati
    'Controlla di essere nella stessa classe base
    If Not MyBase.Equals(obj) Then Return False
    'Controlla che l'altro oggetto non sia nothing.
    If obj Is Nothing Then Return False
    'Controlla che l'altro oggetto sia dello stesso tipo
    If Not (TypeOf (obj) Is ModPortaPalRisultati) Then Return False
    'Promozione al tipo corretto
    ris = DirectCast(obj, ModPortaPalRisultati)
    'Controllo che contengano lo stesso numero di dati
    If m_por.Count <> ris.m_por.Count Then Return False
    ' Entries are compared pairwise in order, so the same contents in a different order count as
    ' different. Object.Equals also treats two Nothing entries as equal.
    For i As Integer = 0 To m_por.Count - 1
      If Not Object.Equals(Me(i), ris(i)) Then Return False
    Next
    ' Verifiche counts are compared only after all portate have matched.
    If m_ver.Count <> ris.m_ver.Count Then Return False
    For i As Integer = 0 To m_ver.Count - 1
      If Not Object.Equals(Verifiche(i), ris.Verifiche(i)) Then Return False
    Next
    'Uguali
    Return True
  End Function
#End Region

End Class
