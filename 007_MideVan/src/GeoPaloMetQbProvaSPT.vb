Imports System.Math
Imports System.Xml
Imports Ateneo.Xml

''' <summary>
''' Metodo per il calcolo di Qb con la Prova SPT.
''' q-lim = a R N Nspt, dove: a funzione di Nspt, Nspt&lt;=15 MPa; R funzione di natura terreno.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbProvaSPT
  Inherits GeoPaloMetQb

#Region "Tipologia terreno"

  ''' <summary>
  ''' The integer value of each member is what ConvertiInXml saves and ConvertiDaXml reads back.
  ''' Reordering or inserting members changes the meaning of saved files.
  ''' </summary>
  <Serializable()> _
  Public Enum TipologiaTerreno
    ''' <summary>
    ''' With this value the soil type is derived from the layer's classification subgroup, through
    ''' TipologiaTerrenoDaClassificazione.
    ''' </summary>
    DaClassificazione          'Da Classificazione
    SabbiaFineOLimosa           'Sabbia fine e/o limosa
    SabbiaPulita                'Sabbia pulita
    GhiaiaImpermeabile          'Ghiaia impermeabile
    GhiaiaPermeabile            'Ghiaia permeabile
  End Enum
#End Region

#Region "Nome e descrizione"

  ''' <summary>
  ''' Nome del metodo.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overloads Shared Function Nome() As String
    Return "Prova SPT"
  End Function

  ''' <summary>
  ''' Descrizione del metodo.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overloads Shared Function Descrizione() As String
    Return "La portata di base viene ottenuta applicando al valore di Nspt due coefficienti che dipendono dalla natura del terreno. Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati (avendo cura di definire cedimenti appropriati)."
  End Function

  ''' <summary>
  ''' Componi la descrizione del metodo, il riferimento normativo e la formula impiegata.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim p As New RelEParagrafo(rl)
    p.Inserisci("La capacità portante in terreni sciolti può essere valutata in base ai risultati di prove penetrometrice dinamiche. La correlazione proposta è di natura empirica, ma considera dei coefficienti correttivi legati alla natura del terreno.")
    p.Inserisci("Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi (s/D~8÷10%) che per pali trivellati (s/D~25÷30%).")
    RelFormula(rl)
  End Sub

  ''' <summary>
  ''' Componi nel documento la formula di calcolo.
  ''' </summary>
  ''' <remarks></remarks>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim p As New RelEParagrafo
    Dim t As RelTesto

    'q
    t = New RelTesto
    t.Stringa = "q"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "lim"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    'Uguale
    t = New RelTesto
    t.Stringa = " = "
    p.Inserisci(t)
    'a
    t = New RelTesto
    t.Stringa = "a"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    'R N 
    t = New RelTesto
    t.Stringa = " R N"
    p.Inserisci(t)
    'N
    t = New RelTesto
    t.Stringa = "SPT"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    'minore (simbolo)
    t = New RelTesto
    t.Stringa = " < 15 MPa"
    p.Inserisci(t)
    rl.Aggiungi(p)
  End Sub

#End Region

#Region "Shared"

  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno, ByVal ts As TipologiaTerreno) As Geo.MCalIndicazione
    Select Case ms
      Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
        ' Here the subgroup is checked even when ts names an explicit type. A layer outside the
        ' gravel and sand subgroups is therefore NonIndicato whatever type was chosen.
        If Not TipologiaTerrenoDaClassificazione(ct.Sottogruppo, ts) Then
          Return Geo.MCalIndicazione.NonIndicato
        Else
          Return Geo.MCalIndicazione.Indicato
        End If
      ' Screwed piles and micropiles get Cautela without looking at the soil.
      Case Geo.ModEsecPalo.Avvitato, Geo.ModEsecPalo.Micropalo
        Return Geo.MCalIndicazione.Cautela
      Case Else
        Return Geo.MCalIndicazione.NonIndicato
    End Select
  End Function

  ''' <summary>
  ''' Rock classes are never indicated for this method.
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  '''<summary>
  '''Restituisce il valore del Coefficiente R in funzione della natura del terreno
  ''' </summary>
  ''' <returns>Coefficiente R</returns>
  ''' <remarks></remarks>
  Public Shared Function CalcolaErre(ByVal ts As TipologiaTerreno, ByVal sg As GeoClasseTerreno.SUSottoGruppo) As Double
    ' The mapping runs only when ts is DaClassificazione, because AndAlso stops first. An
    ' explicitly chosen type is never overridden by the subgroup. An unmapped subgroup gives R =
    ' 0, so q becomes 0.
    If ts = TipologiaTerreno.DaClassificazione AndAlso Not TipologiaTerrenoDaClassificazione(sg, ts) Then
      Return 0.0R
    End If
    Select Case ts
      Case TipologiaTerreno.SabbiaFineOLimosa
        Return 3.0R
      Case TipologiaTerreno.SabbiaPulita, TipologiaTerreno.GhiaiaImpermeabile, TipologiaTerreno.GhiaiaPermeabile
        Return 4.0R
      Case Else
        Return 0.0R
    End Select
  End Function

  '''<summary>
  '''Restituisce il valore del coefficiente a in funzione della natura del terreno e del numero di colpi della prova SPT
  ''' </summary>
  ''' <returns>Coefficiente a</returns>
  ''' <remarks></remarks>
  Public Shared Function CalcolaAlpha(ByVal nspt As Double, ByVal ts As TipologiaTerreno, ByVal sg As GeoClasseTerreno.SUSottoGruppo) As Double
    ' This is the same guard as in CalcolaErre. An unmapped subgroup with DaClassificazione
    ' gives a = 0.
    If ts = TipologiaTerreno.DaClassificazione AndAlso Not TipologiaTerrenoDaClassificazione(sg, ts) Then
      Return 0.0R
    End If
    Select Case ts
      Case TipologiaTerreno.SabbiaFineOLimosa, TipologiaTerreno.SabbiaPulita
        Return 1.0R
      Case TipologiaTerreno.GhiaiaImpermeabile
        Return CalcolaAWeltmanImp(nspt)
      Case TipologiaTerreno.GhiaiaPermeabile
        Return CalcolaAWeltmanPer(nspt)
      ' This branch also catches enum values outside the defined range, for example ones read
      ' from XML. They give a = 0.
      Case Else
        Return 0.0R
    End Select
  End Function

  '''<summary>
  '''Restituisce il valore del coefficiente a in funzione della natura del terreno e del numero di colpi della prova SPT
  ''' </summary>
  ''' <returns>Coefficiente a</returns>
  ''' <remarks></remarks>
  Private Shared Function CalcolaAWeltmanImp(ByVal nspt As Double) As Double
    If nspt <= 10.0R Then
      Return 1.0R
    ElseIf nspt <= 30.0R Then
      ' This falls linearly from 1 at N = 10 to 0.25 at N = 30 and meets both outer branches.
      ' For example, N = 20 gives 1 - 10 * 0.75 / 20 = 0.625.
      Return 1.0R + (nspt - 10.0R) * (-0.75R) / 20.0R
    Else
      Return 0.25R
    End If
  End Function
  ''' <summary>
  '''Restituisce il valore del coefficiente a in funzione della natura del terreno e del numero di colpi della prova SPT
  ''' </summary>
  ''' <returns>Coefficiente a</returns>
  ''' <remarks></remarks>
  Private Shared Function CalcolaAWeltmanPer(ByVal nspt As Double) As Double
    If nspt <= 10.0R Then
      Return 1.0R
    ElseIf nspt <= 50.0R Then
      ' This is the same line stretched to N = 50. For example, N = 30 gives 1 - 20 * 0.75 / 40
      ' = 0.625.
      Return 1.0R + (nspt - 10.0R) * (-0.75R) / 40.0R
    Else
      Return 0.25R
    End If
  End Function

  ''' <summary>
  ''' Maps the classification subgroup to a soil type and writes it into ts, which is passed
  ''' ByRef. GW and GP become permeable gravel, GM and GC impermeable gravel, SW and SP clean
  ''' sand, and SM silty sand. Any other subgroup resets ts to DaClassificazione and returns
  ''' False. Callers pass a local copy, so their Select Case on ts then sees the derived type.
  ''' </summary>
  Private Shared Function TipologiaTerrenoDaClassificazione(ByVal sg As GeoClasseTerreno.SUSottoGruppo, ByRef ts As TipologiaTerreno) As Boolean
    Select Case sg
      Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP
        ts = TipologiaTerreno.GhiaiaPermeabile
      Case GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
        ts = TipologiaTerreno.GhiaiaImpermeabile
      Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP
        ts = TipologiaTerreno.SabbiaPulita
      Case GeoClasseTerreno.SUSottoGruppo.SM
        ts = TipologiaTerreno.SabbiaFineOLimosa
      Case Else
        ts = TipologiaTerreno.DaClassificazione
        Return False
    End Select
    Return True
  End Function

#End Region

#Region "Campi"
  ''' <summary>Tipologia di terreno</summary>
  ''' <remarks></remarks>
  Private m_ts As TipologiaTerreno
#End Region

#Region "Costruttore"
  ''' <summary>
  ''' Costruisce un oggetto.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    Me.New(TipologiaTerreno.DaClassificazione)
  End Sub

  ''' <summary>
  ''' Costruisce un oggetto.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal ts As TipologiaTerreno)
    MyBase.New()
    m_ts = ts
  End Sub


  ''' <summary>
  ''' Crea un oggetto come copia di un altro.
  ''' </summary>
  ''' <param name="m">Metodo da copiare</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal m As GeoPaloMetQbProvaSPT)
    MyBase.New(m)
    Me.m_ts = m.m_ts
  End Sub


#End Region

#Region "Proprieta'"
  ''' <summary>
  ''' Tipologia del terreno.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property TipoTerreno() As TipologiaTerreno
    Get
      Return m_ts
    End Get
    Set(ByVal value As TipologiaTerreno)
      m_ts = value
    End Set
  End Property
#End Region

#Region "Calcolo Qb non corretta"
  ''' <summary>
  ''' Calcola la portata unitaria di base non corretta in un caso (terreno).
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="ida">Identificativo della combinazione di carico</param>
  ''' <param name="fsic">Fattori di sicurezza impliciti nei parametri geotecnici</param>
  ''' <param name="orel">Opzioni per le relazioni</param>
  ''' <param name="eer">Errori ed eccezioni</param>
  ''' <returns>True se riesce, False in caso di errore</returns>
  ''' <remarks>E' chiamato da CalcolaQb</remarks>
  Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim i As Integer
    'Determina il numero di colpi Nspt alla profondita z
    Dim vNspt() As Double
    'Determina il parametro R e a
    Dim vR As Double, vAlpha() As Double
    Dim fsa As Double
    Dim tr As GeoTerreno
    Dim vq() As Double
    Dim z As Double

    'Valore nullo in caso di errore 
    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      dp.Portate.QbDati(ida)(i) = 0.0R
    Next i
    If Not ControllaDatiPerQb(dp, ida, Geo.MCalPaloQb.ProvaSPT, orel, eer) Then
      Return False
    End If

    'Se il terreno e' soggetto a liquefazione, si pone la portata unitaria nulla
    If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
      If orel IsNot Nothing Then
        Dim p2 As New RelEParagrafo(orel.Relazione)
        p2.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    'Determina la quota e lo strato del terreno di imposta
    tr = dp.QcStrato(dp.PaQc1)
    z = dp.PaZ1

    'Calcola il numero di colpi Nspt
    ReDim vNspt(0 To dp.Portate.QbDati(ida).CuNumero - 1)
    'Calcola R per il terreno
    vR = CalcolaErre(TipoTerreno, tr.ClasseTerreno.Sottogruppo)
    ReDim vAlpha(0 To dp.Portate.QbDati(ida).CuNumero - 1)
    ReDim vq(0 To dp.Portate.QbDati(ida).CuNumero - 1)

    'Calcola i coefficienti
    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      'Determina il numero di colpi SPT
      vNspt(i) = dp.QcMedNSpt(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
      'La portata unitaria
      vAlpha(i) = CalcolaAlpha(vNspt(i), m_ts, tr.ClasseTerreno.Sottogruppo)
      ' This is q = N * R * a. For example, clean sand with N = 40 gives 40 * 4 * 1 = 160, which
      ' the next line caps to 150. Impermeable gravel with N = 20 gives 20 * 4 * 0.625 = 50,
      ' which is kept.
      vq(i) = vNspt(i) * vR * vAlpha(i)
      ' Only the capped value is stored. vq keeps the uncapped one so the report can show both.
      fsa = Min(150.0R, vq(i))
      dp.Portate.QbDati(ida)(i) = fsa
    Next i

    'Relazione
    If orel IsNot Nothing Then
      Dim uo As UMis.OpzTesto
      uo = UMis.OpzTesto.Predefinito
      Dim p As New RelEParagrafo(orel.Relazione)
      p.Inserisci("La base del palo si trova alla quota z")
      p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, uo)
      ' A single test gets a sentence with one value. Several tests get a comma-separated list
      ' with the count.
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        p.Inserisci(String.Format(", dove si ha un Nspt di {0} [colpi/piede]. ", vNspt(0)))
      Else
        p.Inserisci(", dove si riscontrano i seguenti valori di Nspt")
        p.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QbDati(ida).CuNumero))
        For j As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(String.Format("{0}", vNspt(j)))
        Next
        p.Inserisci(" [colpi/piede]. ")
      End If
      p.Inserisci("Data la natura del terreno")
      ' This switches on m_ts, not on the type derived from the subgroup. With DaClassificazione
      ' the report prints the subgroup description.
      Select Case m_ts
        Case TipologiaTerreno.DaClassificazione
          p.Inserisci(" (" & GeoClasseTerreno.DescrizioneSottoGruppo(tr.ClasseTerreno.Sottogruppo, True) & ") ")
        Case TipologiaTerreno.SabbiaFineOLimosa
          p.Inserisci(" (sabbia fine e/o limosa), ")
        Case TipologiaTerreno.SabbiaPulita
          p.Inserisci(" (sabbia pulita), ")
        Case TipologiaTerreno.GhiaiaImpermeabile
          p.Inserisci(" (ghiaia impermeabile), ")
        Case TipologiaTerreno.GhiaiaPermeabile
          p.Inserisci(" (ghiaia permeabile), ")
        Case Else
          p.Inserisci(", ")
      End Select
      p.Inserisci(String.Format("viene scelto un coefficiente di correlazione R = {0:N2} ", vR))
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        p.Inserisci("e un coefficiente correttivo ")
        p.Inserisci("a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(String.Format(" = {0:N3} (Weltman e Healy, 1978). ", vAlpha(0)))
      Else
        p.Inserisci("ed i seguenti coefficienti correttivi ")
        p.Inserisci("a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(" (Weltman e Healy, 1978): ")
        For j As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(String.Format("{0:N3}", vAlpha(j)))
        Next
        p.Inserisci(". ")
      End If
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        p.Inserisci("Il valore della capacità portante teorico è pari a ")
        p.Inserisci(vq(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo)
        p.Inserisci(" (Il valore massimo consentito è ")
        ' Only the number is printed here, because the unit follows the list in the multi-test
        ' branch.
        p.Inserisci(150.0R, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        p.Inserisci("). ")
        p.Inserisci("Il valore della capacità portante calcolato è pari a ")
        p.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo)
        p.Inserisci(".")
      Else
        p.Inserisci("I valori di capacità portante teorici calcolati sono: ")
        For j As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          ' The values are written as numbers only. The unit symbol is written once after the
          ' list.
          p.Inserisci(vq(j), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        Next
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniSimbolo)
        p.Inserisci("; il valore massimo consentito è ")
        p.Inserisci(150.0R, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        p.Inserisci(", perciò i valori utilizzati sono: ")
        For j As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(dp.Portate.QbDati(ida)(j), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        Next
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniSimbolo)
        p.Inserisci(".")
      End If
    End If

    Return True
  End Function

#End Region

#Region "Calcolo Qb"

  ''' <summary>
  ''' Calcola la portata di base di un palo.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="fsic">Fattori di sicurezza impliciti nei parametri geotecnici</param>
  ''' <param name="orel">Opzioni per le relazioni</param>
  ''' <param name="eer">Errori ed eccezioni</param>
  ''' <returns>True se riesce, False in caso di errore</returns>
  ''' <remarks>dp.Portate.QbDati() contiene i valori calcolati.</remarks>
  Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcolo della portata unitaria del terreno
    Dim ida As Integer
    ' A negative ida means failure. Otherwise ida identifies the load combination used by the
    ' next two steps.
    ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.ProvaSPT, Geo.CondCarHZ.CdcLungPrc, fsic, orel, eer)
    If ida < 0 Then
      Return False
    End If

    'Se ci sono piu' aree, correggi la portate in base all'inters. dei bulbi
    If Not CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then
      Return False
    End If
    ' The result of this step does not change the value returned.
    CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)
    Return True
  End Function

#End Region

#Region "Calcolo Qaac non corretta"
  ''' <summary>
  ''' Calcola la portata unitaria non corretta dell'allargamento anulare in un caso (terreno).
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="ida">Identificativo della combinazione di carico</param>
  ''' <param name="fsic">Fattori di sicurezza impliciti nei parametri geotecnici</param>
  ''' <param name="orel">Opzioni per le relazioni</param>
  ''' <param name="eer">Errori ed eccezioni</param>
  ''' <returns>True se riesce, False in caso di errore</returns>
  ''' <remarks>E' chiamato da CalcolaQaac</remarks>
  Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim i As Integer
    'Determina il numero di colpi Nspt alla profondita z
    Dim vNspt() As Double
    'Determina il parametro R e a
    Dim vR As Double, vAlpha() As Double
    Dim fsa As Double
    Dim tr As GeoTerreno
    Dim vq() As Double
    Dim z As Double

    'Valore nullo in caso di errore 
    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      dp.Portate.QaacDati(iaac, ida)(i) = 0.0R
    Next i
    If Not ControllaDatiPerQaac(dp, ida, iaac, Geo.MCalPaloQb.ProvaSPT, orel, eer) Then
      Return False
    End If

    'Controllo interferenza bulbo singolo
    If Not dp.QaacEf(iaac) Then
      If orel IsNot Nothing Then
        Dim p2 As New RelEParagrafo(orel.Relazione)
        p2.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    'Se il terreno e' soggetto a liquefazione, si pone la portata unitaria nulla
    If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
      If orel IsNot Nothing Then
        Dim p3 As New RelEParagrafo(orel.Relazione)
        p3.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    'Determina la quota e lo strato del terreno di imposta
    tr = dp.QcStrato(dp.QaacQc(iaac))
    z = dp.QaacZ(iaac)

    'Calcola il numero di colpi Nspt
    ReDim vNspt(0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    'Calcola R per il terreno
    vR = CalcolaErre(TipoTerreno, tr.ClasseTerreno.Sottogruppo)
    ReDim vAlpha(0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    ReDim vq(0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1)

    'Calcola i coefficienti
    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      'Determina il numero di colpi SPT
      vNspt(i) = dp.QcMedNSpt(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
      'La portata unitaria
      vAlpha(i) = CalcolaAlpha(vNspt(i), m_ts, tr.ClasseTerreno.Sottogruppo)
      ' This is the same q = N * R * a and the same cap of 150 as for the base.
      vq(i) = vNspt(i) * vR * vAlpha(i)
      fsa = Min(150.0R, vq(i))
      dp.Portate.QaacDati(iaac, ida)(i) = fsa
    Next i

    'Relazione
    If orel IsNot Nothing Then
      Dim uo As UMis.OpzTesto
      uo = UMis.OpzTesto.Predefinito
      Dim p As New RelEParagrafo(orel.Relazione)
      p.Inserisci("L'allargamento anulare si trova alla quota z")
      p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, uo)
      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        p.Inserisci(String.Format(", dove si ha un Nspt di {0} [colpi/piede]. ", vNspt(0)))
      Else
        p.Inserisci(", dove si riscontrano i seguenti valori di Nspt")
        p.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QaacDati(iaac, ida).CuNumero))
        For j As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(String.Format("{0}", vNspt(j)))
        Next
        p.Inserisci(" [colpi/piede]. ")
      End If
      p.Inserisci("Data la natura del terreno")
      Select Case m_ts
        Case TipologiaTerreno.DaClassificazione
          p.Inserisci(" (" & GeoClasseTerreno.DescrizioneSottoGruppo(tr.ClasseTerreno.Sottogruppo, True) & ") ")
        Case TipologiaTerreno.SabbiaFineOLimosa
          p.Inserisci(" (sabbia fine e/o limosa), ")
        Case TipologiaTerreno.SabbiaPulita
          p.Inserisci(" (sabbia pulita), ")
        Case TipologiaTerreno.GhiaiaImpermeabile
          p.Inserisci(" (ghiaia impermeabile), ")
        Case TipologiaTerreno.GhiaiaPermeabile
          p.Inserisci(" (ghiaia permeabile), ")
        Case Else
          p.Inserisci(", ")
      End Select
      p.Inserisci(String.Format("viene scelto un coefficiente di correlazione R = {0:N2} ", vR))
      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        p.Inserisci("e un coefficiente correttivo ")
        p.Inserisci("a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(String.Format(" = {0:N3} (Weltman e Healy, 1978). ", vAlpha(0)))
      Else
        p.Inserisci("ed i seguenti coefficienti correttivi ")
        p.Inserisci("a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(" (Weltman e Healy, 1978): ")
        For j As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(String.Format("{0:N3}", vAlpha(j)))
        Next
        p.Inserisci(". ")
      End If
      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        p.Inserisci("Il valore della capacità portante teorico è pari a ")
        p.Inserisci(vq(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo)
        p.Inserisci(" (Il valore massimo consentito è ")
        p.Inserisci(150.0R, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        p.Inserisci("). ")
        p.Inserisci("Il valore della capacità portante calcolato è pari a ")
        p.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo)
        p.Inserisci(".")
      Else
        p.Inserisci("I valori di capacità portante teorici calcolati sono: ")
        For j As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(vq(j), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        Next
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniSimbolo)
        p.Inserisci("; il valore massimo consentito è ")
        p.Inserisci(150.0R, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        p.Inserisci(", perciò i valori utilizzati sono: ")
        For j As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If j > 0 Then
            p.Inserisci(", ")
          End If
          p.Inserisci(dp.Portate.QaacDati(iaac, ida)(j), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniNumero)
        Next
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, uo.OpzioniSimbolo)
        p.Inserisci(".")
      End If
    End If

    Return True
  End Function

#End Region

#Region "Calcolo Qaac"

  ''' <summary>
  ''' Calcola la portata unitaria degli allargamenti alari.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="fsic">Fattori di sicurezza impliciti nei parametri geotecnici</param>
  ''' <param name="orel">Opzioni per le relazioni</param>
  ''' <param name="eer">Errori ed eccezioni</param>
  ''' <returns>True se riesce, False in caso di errore</returns>
  ''' <remarks>dp.Portate.QaacDati(ai,) contiene i valori calcolati.</remarks>
  Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer
    'Calcolo della portata unitaria del terreno
    ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.ProvaSPT, Geo.CondCarHZ.CdcLungPrc, fsic, orel, eer)
    If ida < 0 Then
      Return False
    End If

    'Se ci sono piu' aree, correggi la portate in base all'inters. dei bulbi
    If Not CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then
      Return False
    End If

    'Calcolo del carico limite unitario del terreno
    CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)
    Return True
  End Function

#End Region

#Region "Indicazione"
  ''' <summary>
  ''' Controlla se e' indicato l'utilizzo del metodo.
  ''' Alle relazioni si aggiungono solo le informazioni sull'indicazione del metodo.
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="ist">Strato per il quale confrontare il terreno, per tutti gli strati se Nothing</param>
  ''' <param name="cdd">Controlla la corrispondeza dei dati di indagine necessari</param>
  ''' <param name="rl">Relazione sulla scelta dei metodi. Se Nothing non inserisce la relazione</param>
  ''' <returns>Esito del controllo:
  ''' 0 indicazione negativa, 1 metodi sconsigliabile, 2 metodo indicato</returns>
  ''' <remarks></remarks>
  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    Dim smc As Geo.MCalIndicazione
    'Relazione
    GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

    'Dati manconti
    Dim t As GeoTerreno
    t = dp.StTerreno(ist)
    ' A missing layer is reported with a one-based number, ist + 1.
    If t Is Nothing Then
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    ' Rock and other non-soil layers are rejected here. ClasseTerreno is read only after this
    ' check.
    If t.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' The suitability text is added before the SPT data check. When cdd is set and no SPT tests
    ' exist, the report shows the suitability first and then the error, and the result becomes
    ' NonIndicato.
    smc = Indicato(dp.Palo.Tipo, t.ClasseTerreno, m_ts)
    GeoPalo.AggiungiTestoRelIdoneita(smc, rl)
    'Dati mancanti
    If cdd AndAlso dp.ProvaSPTNumero <= 0 Then
      GeoPalo.AggiungiTestoRelErrore("Non sono definite prove SPT.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    Return smc
  End Function
#End Region

#Region "Metodi Strumento"

  ''' <summary>
  ''' Imposta i parametri di calcolo.
  ''' </summary>
  ''' <param name="dp">Dati del palo al quale si riferiscono le impostazioni</param>
  ''' <param name="ist">Strato di riferimento</param>
  ''' <param name="liv">Livello di qualita'</param>
  ''' <remarks>Sovrascrive i parametri impostati in precedenza</remarks>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    ' dp, ist and liv are not used. Any explicit soil type is reset so that it is derived from
    ' the classification again.
    m_ts = TipologiaTerreno.DaClassificazione
  End Sub

  ''' <summary>Nome del metodo</summary>
  ''' <param name="ns">Nomi semplici</param>
  ''' <remarks></remarks>
  Public Overrides Function Nome(ByVal ns As Boolean) As String
    If ns Then
      ' The short form returns the bare name. The long form wraps it in quotes after "Metodo".
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", Nome())
    End If
  End Function

  ''' <summary>Descrizione del metodo</summary>
  ''' <param name="ino">Il nome e' gia' inserito nella frase</param>
  ''' <remarks></remarks>
  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return "Metodo " & Nome() & ". " & Descrizione()
    Else
      Return Descrizione()
    End If
  End Function

  ''' <summary>Controlla se un dato e' valido</summary>
  ''' <returns>Numero di errori</returns>
  ''' <remarks></remarks>
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' This class adds no data that can be invalid, so it always returns 0 errors.
    Return 0
  End Function

#End Region

#Region "Metodi Object"
  ''' <summary> Crea un clone. </summary>
  ''' <returns>Clone</returns>
  ''' <remarks></remarks>
  Public Overrides Function Clone() As GeoPaloMetQb
    ' The copy constructor copies the base data through MyBase.New(m) and then m_ts.
    Return New GeoPaloMetQbProvaSPT(Me)
  End Function

  ''' <summary>Determina se due oggetti sono uguali</summary>
  ''' <param name="obj">Con quale oggetto confrontare</param>
  ''' <returns>True se i due oggetti hanno tutte le proprieta' con lo stesso valore</returns>
  ''' <remarks></remarks>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    'Se base differente
    If Not MyBase.Equals(obj) Then
      Return False
    End If

    ' Se e' nullo o non e' dello stesso tipo
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is GeoPaloMetQbProvaSPT Then
      Return False
    End If

    Dim m As GeoPaloMetQbProvaSPT
    m = CType(obj, GeoPaloMetQbProvaSPT)

    'Confronta le variabili
    If m_ts <> m.m_ts Then
      Return False
    End If

    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali</summary>
  ''' <param name="a">Primo oggetto</param>
  ''' <param name="b">Secondo oggetto</param>
  ''' <returns>True se i due oggetti hanno tutte le proprieta' con lo stesso valore</returns>
  ''' <remarks></remarks>
  Public Overloads Shared Operator =(ByVal a As GeoPaloMetQbProvaSPT, ByVal b As GeoPaloMetQbProvaSPT) As Boolean
    ' Se il primo e' nullo
    If a Is Nothing Then
      Return b Is Nothing
    End If

    ' Equals compares base data and m_ts, not identity.
    Return a.Equals(b)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi</summary>
  ''' <param name="a">Primo oggetto</param>
  ''' <param name="b">Secondo oggetto</param>
  ''' <returns>True se i due oggetti NON hanno tutte le proprieta' con lo stesso valore</returns>
  ''' <remarks></remarks>
  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQbProvaSPT, ByVal b As GeoPaloMetQbProvaSPT) As Boolean
    ' This is defined as the negation of =, so it inherits its handling of Nothing.
    Return Not (a = b)
  End Operator

#End Region

#Region "XML"
  ''' <summary>
  ''' Converte l'oggetto in Xml.
  ''' </summary>
  ''' <param name="wrt">Scrittore di Xml</param>
  ''' <param name="ns_uri">Uri del namespace, non puo' essere Nothing or ""</param>
  ''' <remarks>L'eventuale prefisso del namespace lo decide chi chiama</remarks>
  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    ' The base writes its content inside this element. ConvertiDaXml therefore expects the base
    ' data as the first child element.
    wrt.WriteStartElement("GeoPaloMetQbProvaSPT", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' The enum is saved as its integer value. See the note on TipologiaTerreno.
    wrt.WriteAttributeString("ts", ns_uri, XmlConvert.ToString(CInt(m_ts)))

    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Crea un oggetto convertendolo da Xml.
  ''' </summary>
  ''' <param name="rdr">Lettore di Xml posizionato all'elemento</param>
  ''' <param name="ns_uri">Uri del namespace</param>
  ''' <remarks>Viene controllato il namespace</remarks>
  Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbProvaSPT" Then
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbProvaSPT", rdr.LocalName)
    End If
    ' "versione" must be the first attribute. The order of the remaining attributes does not
    ' matter.
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbProvaSPT", "versione")
    End If
    ' Only version 1.0 is accepted. Any other string throws, even if the content is otherwise
    ' readable.
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("GeoPaloMetQbProvaSPT", rdr.Value)
    End If

    ' Unknown attributes are ignored. If "ts" is missing, m_ts keeps its current value.
    While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "ts"
          ' XmlConvert.ToInt32 throws on text that is not an integer. CType does not check the
          ' range, so an undefined value is stored and gives R = 0 and a = 0.
          m_ts = CType(XmlConvert.ToInt32(rdr.Value), TipologiaTerreno)
      End Select
    End While
    rdr.MoveToElement()

    ' l is the depth of this element. After Read, a depth not greater than l means the element
    ' has no children, so the base data is skipped.
    Dim l As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth <= l Then
      Exit Sub
    End If

    ' Whitespace, comments and other non-element nodes before the base element are skipped.
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= l Then
        Exit Sub
      End If
    End While

    MyBase.ConvertiDaXml(rdr, ns_uri)

    XmlConv.XmlEsciDaElemento(rdr, l)
  End Sub

  ''' <summary>
  ''' Restituisce il nome dell'elemento Xml di riferimento.
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso, se richiesto</param>
  ''' <returns>Stringa con il nome</returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Both a Nothing and an empty prefix give the unqualified name.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQbProvaSPT"
    Else
      Return ns_prefix & ":GeoPaloMetQbProvaSPT"
    End If
  End Function
#End Region

End Class
