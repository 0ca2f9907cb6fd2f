' Builds the report documents shown by this control, and handles its input events. The documents
' cover Qs results, method suitability tables, data checks, the automatic method setup and method
' descriptions. Each Crea… function reads the shared state and returns a new RelRelazione: m_dp
' holds the pile and soil data, m_ist the layer index, m_mqs the method settings, and the tab
' checkboxes choose the content. Edit handlers write the new value into m_mqs, then call
' CreaRelazioneWebCtr and SegnalaDatoCambiato. m_eventoff mutes the handlers while code updates
' controls, and a timer delays the first CreaRelazioneWebCtr call until the control is visible.
Partial Public Class CtrPaloQs
  Inherits System.Windows.Forms.UserControl

#Region "Metodi privati"

  ''' <summary>
  ''' Returns a document on every path, since each branch creates rl. With no data or no layer, it
  ''' writes only general text: the m_mqs description if c_relpor_gen is checked, otherwise the
  ''' selected method's name and description. With data, m_dp.Calcola runs first, and a failure
  ''' yields one paragraph per listed entry. On success it writes an optional method and suitability
  ''' paragraph (c_relpor_int) and an optional summary (c_relpor_ria). The calculation with opz then
  ''' writes its details into the same rl.
  ''' </summary>
  Private Function CreaRelazionePortate() As RelRelazione
    Dim rl As RelRelazione = Nothing

    ' A negative m_ist means no layer has been chosen (the wizard report states this). OrElse
    ' keeps m_dp from being touched when it is Nothing.
    If m_dp Is Nothing OrElse m_ist < 0 Then
      ' sono richieste solo le informazioni generali
      If (c_relpor_gen.Checked) Then
        rl = New RelRelazione
        Dim ep As New RelEParagrafo(rl)
        ep.Inserisci(m_mqs.Descrizione(True))
      Else
        rl = New RelRelazione
        Dim ep As New RelEParagrafo(rl)
        Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
        GeoPalo.AggiungiTestoMetodo(GeoPalo.QsNome(mqs), ep, False)
        ep.Inserisci(". ")
        ep.Inserisci(GeoPalo.QsDescrizione(mqs))
      End If
    Else
      rl = New RelRelazione
      Dim elenco As New ErrAscoltaElenco
      ' Calcola must succeed before any method reads values from m_dp. Its messages gather in
      ' elenco and are printed one paragraph each.
      If Not (m_dp.Calcola(m_oc, elenco)) Then
        Dim ep As RelEParagrafo
        ep = New RelEParagrafo(rl)
        ep.Inserisci("Impossibile eseguire il calcolo.")
        For n As Integer = 0 To elenco.Numero - 1
          ep = New RelEParagrafo(rl)
          ep.Inserisci(elenco.Errore(n).Testo)
        Next
      Else
        ' opz is bound to rl, so calculations given opz add their text to this same report. Its
        ' UMConvenzioni also formats the summary values below.
        Dim opz As New GeoPalo.OpzRelazione(rl)
        Dim umt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        If (c_relpor_int.Checked) Then
          Dim ep As New RelEParagrafo(rl)
          If (c_relpor_gen.Checked) Then
            ' Writes every active method on one comma-separated line, each with its suitability
            ' for layer m_ist. For example, two active methods give "Metodi: A (x), B (y)", with
            ' the ", " added only before the second and later items.
            Dim mqs As Geo.MCalPaloQs() = m_mqs.ElencoMetodiAttivi
            ep.Inserisci("Metodi: ")
            For n As Integer = 0 To mqs.Length - 1
              If n > 0 Then ep.Inserisci(", ")
              GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mqs(n)).Nome(True), ep, True)
              ep.Inserisci(" (")
              Dim ind As Geo.MCalIndicazione = m_mqs.DatiMetodoQs(mqs(n)).Indicato(m_dp, m_ist, False)
              GeoPalo.AggiungiTestoIdoneita(ind, ep, True)
              ep.Inserisci(")")
            Next
          Else
            Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
            GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mqs).Nome(True), ep, False)
            Dim ind As Geo.MCalIndicazione = m_mqs.DatiMetodoQs(mqs).Indicato(m_dp, m_ist, False)
            ep.Inserisci(" ")
            GeoPalo.AggiungiTestoIdoneita(ind, ep, False)
          End If
        End If
        If (c_relpor_ria.Checked) Then
          Dim ep As New RelEParagrafo(rl)
          GeoPalo.AggiungiTestoPalo(m_dp.Palo.Tipo, ep, False)
          ep.Inserisci(" ")
          ' The layer's soil entry can be Nothing. A red "errore" word then stands in its place,
          ' so the summary paragraph is still produced.
          If Not (m_dp.StTerreno(m_ist) Is Nothing) Then
            GeoPalo.AggiungiTestoTerreno(m_dp.StTerreno(m_ist), ep, False)
          Else
            ep.Inserisci("errore", New RelStileTes(System.Drawing.Color.Red))
          End If
          ep = New RelEParagrafo(rl)
          ' Runs the calculation with Nothing in place of opz, so m_dp.Portate holds current
          ' values for the summary line below. The run with opz after this block is a separate
          ' second pass.
          If (c_relpor_gen.Checked) Then
            m_mqs.CalcolaQs(m_dp, m_ist, m_oc, Nothing)
          Else
            Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
            GeoPalo.CalcolaPortata(m_mqs.DatiMetodoQs(mqs), m_dp, m_ist, m_oc, Nothing, Err.PattumieraErroriEsteso)
          End If
          ep = New RelEParagrafo(rl)
          ' Reads the four partial values of layer m_ist from m_dp.Portate, which were filled by
          ' the calculation just above.
          GeoPalo.AggiungiTestoQs(m_dp.Portate.QscParz(m_ist), m_dp.Portate.QsSDcParz(m_ist), m_dp.Portate.QstParz(m_ist), m_dp.Portate.QsSDtParz(m_ist), opz.UMConvenzioni, ep, True, True)
        End If
        ' Same choice as in the summary: all active methods through m_mqs.CalcolaQs, or only the
        ' selected one through GeoPalo.CalcolaPortata. This time opz is passed, so the output goes
        ' into rl.
        If (c_relpor_gen.Checked) Then
          m_mqs.CalcolaQs(m_dp, m_ist, m_oc, opz)
        Else
          Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
          GeoPalo.CalcolaPortata(m_mqs.DatiMetodoQs(mqs), m_dp, m_ist, m_oc, opz, Err.PattumieraErroriEsteso)
        End If
      End If
    End If

    Return rl
  End Function

  ''' <summary>
  ''' Returns an error document when data are missing or the calculation fails. Otherwise it returns
  ''' one suitability table per active method (c_relido_gen) or one for the selected method. It
  ''' returns Nothing when the selected method is Disattiva, so callers must handle a missing
  ''' document.
  ''' </summary>
  Private Function CreaRelazioneIdoneita() As RelRelazione
    Dim rl As RelRelazione = Nothing
    Dim elenco As New ErrAscoltaElenco
    ' Because of OrElse, Calcola runs only when m_dp exists and m_ist is valid. In the other cases
    ' elenco stays empty and only the red headline is written.
    If m_dp Is Nothing OrElse m_ist < 0 OrElse Not m_dp.Calcola(m_oc, elenco) Then
      rl = New RelRelazione
      Dim ep As RelEParagrafo
      ep = New RelEParagrafo(rl)
      ep.Inserisci("Impossibile eseguire il calcolo.", New RelStileTes(System.Drawing.Color.Red))
      For n As Integer = 0 To elenco.Numero - 1
        ep = New RelEParagrafo(rl)
        ep.Inserisci(elenco.Errore(n).Testo, New RelStileTes(System.Drawing.Color.Red))
      Next
      Return rl
    Else
      If (c_relido_gen.Checked) Then
        rl = New RelRelazione
        Dim mqs As Geo.MCalPaloQs() = m_mqs.ElencoMetodiAttivi
        For n As Integer = 0 To mqs.Length - 1
          CreaRelazioneIdoneitaTabella(mqs(n), rl)
        Next
      Else
        Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
        ' With Disattiva selected, rl stays Nothing and is returned as is.
        If (mqs <> Geo.MCalPaloQs.Disattiva) Then
          rl = New RelRelazione
          CreaRelazioneIdoneitaTabella(mqs, rl)
        End If
      End If
      Return rl
    End If
  End Function

  ''' <summary>
  ''' Appends a five-row table for one method. The rows are a title row, a header of five execution
  ''' modes, then one row each for non-cohesive soil, cohesive soil and rock. Each result cell comes
  ''' from GeoPalo.QsIndicato for one representative class per row: ClasseSabbiaMedia,
  ''' ClasseArgillaMedia and ClasseRocciaMediaResistenza. The table does not depend on m_dp or
  ''' m_ist.
  ''' </summary>
  Private Sub CreaRelazioneIdoneitaTabella(ByVal mqs As Geo.MCalPaloQs, ByVal rl As RelRelazione)
    Dim ind As Geo.MCalIndicazione
    Dim et As New RelETabella(rl)
    Dim er As RelTabRiga
    Dim ec As RelTabCella

    ' Top-left corner cell: its top and left borders are removed and it is filled grey, so the
    ' row-label column has a blank header.
    er = New RelTabRiga(et)
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.RigaSup = False
    ec.Stile.RigaSin = False
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ' Spanning five columns puts the method name over all five execution-mode columns.
    ec.IntervalloColonne = 5
    GeoPalo.AggiungiTestoMetodo(GeoPalo.QsNome(mqs), ec, False)

    ' The header's column order (Infisso, Trivellato, ElicaContinua, Micropalo, Avvitato) must
    ' match the order of the QsIndicato calls in each row below.
    er = New RelTabRiga(et)
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.RigaSup = False
    ec.Stile.RigaSin = False
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec.Inserisci("Infisso")
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec.Inserisci("Trivellato")
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec.Inserisci("A elica continua")
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec.Inserisci("Micropalo")
    ec = New RelTabCella(er)
    ec.StileCrea()
    ec.Stile.SfoColore = Drawing.Color.LightGray
    ec.Inserisci("Avvitato")

    ' Each data row starts with a label cell followed by five result cells, in the same mode order
    ' as the header.
    er = New RelTabRiga(et)
    ec = New RelTabCella(er)
    ec.Inserisci("Non coesivo")
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseSabbiaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseSabbiaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseSabbiaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseSabbiaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseSabbiaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)

    er = New RelTabRiga(et)
    ec = New RelTabCella(er)
    ec.Inserisci("Coesivo")
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseArgillaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseArgillaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseArgillaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseArgillaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseArgillaMedia)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)

    ' The rock row passes a GeoClasseRoccia value where the other rows pass GeoClasseTerreno
    ' values.
    er = New RelTabRiga(et)
    ec = New RelTabCella(er)
    ec.Inserisci("Roccia")
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Infisso, GeoClasseRoccia.ClasseRocciaMediaResistenza)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Trivellato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.ElicaContinua, GeoClasseRoccia.ClasseRocciaMediaResistenza)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Micropalo, GeoClasseRoccia.ClasseRocciaMediaResistenza)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)
    ec = New RelTabCella(er)
    ind = GeoPalo.QsIndicato(mqs, Geo.ModEsecPalo.Avvitato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
    GeoPalo.AggiungiTestoIdoneita(ind, ec, True)

  End Sub

  ''' <summary>
  ''' Builds three sections in order. First the pile and soil data are checked through Calcola, then
  ''' the general settings through m_mqs.Controlla, then each active method in the fixed list below.
  ''' A single elenco is reused, and it is emptied before each check.
  ''' </summary>
  Private Function CreaRelazioneControllo() As RelRelazione
    Dim rl As New RelRelazione
    Dim elenco As New ErrAscoltaElenco
    Dim ep As RelEParagrafo

    ep = New RelEParagrafo(rl)
    ep.Inserisci("Controllo dati del palo e del terreno.", New RelStileTes(System.Drawing.Color.Blue, True, True))
    If (m_dp Is Nothing OrElse m_ist < 0) Then
      ep = New RelEParagrafo(rl)
      ep.Inserisci("Dati mancanti.", New RelStileTes(System.Drawing.Color.Red))
    Else
      ' The Boolean result of Calcola is ignored here. Only the entries it adds to elenco are
      ' reported.
      m_dp.Calcola(m_oc, elenco)
      If (elenco.NumeroErrori <= 0) Then
        ep = New RelEParagrafo(rl)
        ep.Inserisci("Nessun errore")
      Else
        ' The count is appended to the blue heading paragraph, unlike the general section, which
        ' opens a new one. The loop then prints elenco.Numero entries, while the text shows
        ' NumeroErrori.
        ep.Inserisci(String.Format("{0} errori", elenco.NumeroErrori))
        For n As Integer = 0 To elenco.Numero - 1
          ep = New RelEParagrafo(rl)
          ep.Inserisci(elenco.Errore(n).Testo, New RelStileTes(System.Drawing.Color.Red))
        Next
      End If
    End If

    ' Emptying the list stops the data-check entries from being counted again in the general
    ' check.
    elenco.Svuota()
    m_mqs.Controlla(elenco)

    ep = New RelEParagrafo(rl)
    ep.Inserisci("Controllo generale:", New RelStileTes(System.Drawing.Color.Blue, True, True))

    If (elenco.NumeroErrori <= 0) Then
      ep = New RelEParagrafo(rl)
      ep.Inserisci("Nessun errore")
    Else
      ep = New RelEParagrafo(rl)
      ep.Inserisci(String.Format("{0} errori", elenco.NumeroErrori))
      For n As Integer = 0 To elenco.NumeroErrori - 1
        ep = New RelEParagrafo(rl)
        ep.Inserisci(elenco.Errore(n).Testo, New RelStileTes(System.Drawing.Color.Red))
      Next
    End If

    ' This explicit list sets the order of the per-method sections. A method appears only if it is
    ' listed here and m_mqs.Attivo reports it active.
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Assegnato, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Generale, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Kulhavy, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Meyerhof, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.DeBeer, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Reese, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.ReeseONeill, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Meardi, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.MetodoAlfa, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.MetodoBeta, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.BustamanteDoix, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.AGI, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Roccia, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.Avvitato, rl, elenco)
    CreaRelazioneControlloSingolo(Geo.MCalPaloQs.BustamanteGianeselli, rl, elenco)

    Return rl
  End Function

  ''' <summary>
  ''' Inactive methods add nothing. The shared list is emptied first, so each section shows only the
  ''' current method's own entries.
  ''' </summary>
  Private Sub CreaRelazioneControlloSingolo(ByVal mqs As Geo.MCalPaloQs, ByVal rl As RelRelazione, ByVal e As ErrAscoltaElenco)
    If (m_mqs.Attivo(mqs)) Then
      e.Svuota()
      m_mqs.DatiMetodoQs(mqs).Controlla(e)
      Dim ep As New RelEParagrafo(rl)
      GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mqs).Nome(True), ep, False)
      If (e.NumeroErrori <= 0) Then
        ep = New RelEParagrafo(rl)
        ep.Inserisci("Nessun errore.")
      Else
        For n As Integer = 0 To e.NumeroErrori - 1
          ep = New RelEParagrafo(rl)
          ep.Inserisci(e.Errore(n).Testo, New RelStileTes(System.Drawing.Color.Red))
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Stops with a red message when data or the layer are missing, or after listing the Calcola
  ''' messages when it fails. Otherwise it maps c_wiz_liv to a level and explains it, then lets
  ''' m_mqs.Imposta activate methods for m_dp and m_ist. It reports how many methods were activated,
  ''' lists them, and appends the messages Imposta collected. Unlike the other builders, this one
  ''' changes m_mqs.
  ''' </summary>
  Private Function CreaRelazioneWizard() As RelRelazione
    Dim rl As New RelRelazione
    If m_dp Is Nothing Then
      Dim ep As New RelEParagrafo(rl)
      ep.Inserisci("Errore: dati del palo e del terreno mancanti.", New RelStileTes(System.Drawing.Color.Red))
      Return rl
    End If
    If m_ist < 0 Then
      Dim ep As New RelEParagrafo(rl)
      ep.Inserisci("Errore: non è stato indicato lo strato di interesse.", New RelStileTes(System.Drawing.Color.Red))
      Return rl
    End If

    Dim elenco As New ErrAscoltaElenco
    If Not (m_dp.Calcola(m_oc, elenco)) Then
      Dim ep As RelEParagrafo
      ep = New RelEParagrafo(rl)
      ep.Inserisci("Impossibile eseguire il calcolo.")
      For n As Integer = 0 To elenco.Numero - 1
        ep = New RelEParagrafo(rl)
        ep.Inserisci(elenco.Errore(n).Testo)
      Next
      Return rl
    End If

    ' LivelloMedio is kept for any index outside 0 to 4, for example -1 when nothing is selected.
    Dim lv As Util.Scala5Valori = Util.Scala5Valori.LivelloMedio
    Select Case c_wiz_liv.SelectedIndex
      Case 0
        lv = Util.Scala5Valori.LivelloMinimo
      Case 1
        lv = Util.Scala5Valori.LivelloBasso
      Case 2
        lv = Util.Scala5Valori.LivelloMedio
      Case 3
        lv = Util.Scala5Valori.LivelloAlto
      Case 4
        lv = Util.Scala5Valori.LivelloMassimo
    End Select

    Dim ep1 As New RelEParagrafo(rl)
    ep1.Inserisci("Si è scelto di impostare automaticamente i metodi di calcolo, secondo il tipo di palo e di terreno.")
    ep1.Inserisci(" I parametri che vanno definiti dal progettista, all'interno di un intervallo suggerito")
    ep1.Inserisci(" dalla letteratura tecnica, sono stati impostati")
    Select Case lv
      Case Util.Scala5Valori.LivelloMinimo
        ep1.Inserisci(" al valore minimo (massima cautela).")
      Case Util.Scala5Valori.LivelloBasso
        ep1.Inserisci(" ad un valore medio-basso (cautelativo).")
      Case Util.Scala5Valori.LivelloMedio
        ep1.Inserisci(" al valore medio.")
      Case Util.Scala5Valori.LivelloAlto
        ep1.Inserisci(" ad un valore medio alto (alta confidenza).")
      Case Util.Scala5Valori.LivelloMassimo
        ep1.Inserisci(" al valore massimo (massima confidenza).")
    End Select

    Dim err2 As New RelEInsElementi
    ' Imposta receives the pile data, layer, c_wiz_usm state, current method and chosen level, and
    ' fills err2. Its return value is shown as the number of activated methods.
    Dim num As Integer = m_mqs.Imposta(m_dp, m_ist, c_wiz_usm.Checked, m_mqs.Metodo, lv, err2)
    ep1 = New RelEParagrafo(rl)
    ' One method gets a singular sentence. Any other count, including 0, uses the plural format,
    ' for example "Sono stati attivati 3 metodi di calcolo."
    If (num = 1) Then
      ep1.Inserisci("E' stato attivato un solo metodo di calcolo.")
    Else
      ep1.Inserisci(String.Format("Sono stati attivati {0} metodi di calcolo.", num))
    End If
    ' Read after Imposta, so the list reflects the setup it has just made.
    Dim mq As Geo.MCalPaloQs() = m_mqs.ElencoMetodiAttivi
    ep1 = New RelEParagrafo(rl)
    ep1.Inserisci("Metodi attivi: ")
    For n As Integer = 0 To mq.Length - 1
      If n > 0 Then ep1.Inserisci(", ")
      GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mq(n)).Nome(True), ep1, True)
    Next
    ep1 = New RelEParagrafo(rl)
    If (err2.Numero <= 0) Then
      ep1.Inserisci("Impostazione automatica eseguita: nessun errore o indicazione.")
    Else
      ep1.Inserisci("Impostazione automatica eseguita: sono presenti errori o indicazioni.")
      ' err2 is added to the report as a whole block only when it holds entries.
      rl.Aggiungi(err2)
    End If

    Return rl
  End Function

  ''' <summary>
  ''' Requires both m_dp and a valid m_ist, even though only the name and suitability lines use
  ''' them. The text comes from GeoPalo.QsDescrizione, for every active method (c_reldes_gen) or for
  ''' the selected one. With c_reldes_int checked, each description is preceded by a paragraph with
  ''' the method name and its suitability for layer m_ist.
  ''' </summary>
  Private Function CreaRelazioneDescrizione() As RelRelazione
    Dim rl As New RelRelazione
    If m_dp Is Nothing OrElse m_ist < 0 Then
      Dim ep As New RelEParagrafo(rl)
      ep.Inserisci("Dati mancanti.", New RelStileTes(System.Drawing.Color.Red))
      Return rl
    End If

    If c_reldes_gen.Checked Then
      Dim mqs As Geo.MCalPaloQs() = m_mqs.ElencoMetodiAttivi
      For n As Integer = 0 To mqs.Length - 1
        If c_reldes_int.Checked Then
          Dim ep As New RelEParagrafo(rl)
          GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mqs(n)).Nome(True), ep, False)
          Dim ind As Geo.MCalIndicazione = m_mqs.DatiMetodoQs(mqs(n)).Indicato(m_dp, m_ist, False)
          ep.Inserisci(" ")
          GeoPalo.AggiungiTestoIdoneita(ind, ep, False)
        End If
        GeoPalo.QsDescrizione(mqs(n), rl)
      Next
    Else
      Dim mqs As Geo.MCalPaloQs = QsMetodoSelezionato
      If c_reldes_int.Checked Then
        Dim ep As New RelEParagrafo(rl)
        GeoPalo.AggiungiTestoMetodo(m_mqs.DatiMetodoQs(mqs).Nome(True), ep, False)
        Dim ind As Geo.MCalIndicazione = m_mqs.DatiMetodoQs(mqs).Indicato(m_dp, m_ist, False)
        ep.Inserisci(" ")
        GeoPalo.AggiungiTestoIdoneita(ind, ep, False)
      End If
      GeoPalo.QsDescrizione(mqs, rl)
    End If

    Return rl
  End Function

  ''' <summary>
  ''' Calls each subscriber of ISDatoCambiato one by one through the invocation list, with Me as
  ''' sender and EventArgs.Empty. It returns at once when there are none. An exception in one
  ''' handler leaves the later ones uncalled.
  ''' </summary>
  Private Sub SegnalaDatoCambiato()
    If ISDatoCambiatoEvent Is Nothing Then Return
    Dim dl As ISDatoCambiatoEventHandler

    For Each del As [Delegate] In ISDatoCambiatoEvent.GetInvocationList
      dl = DirectCast(del, ISDatoCambiatoEventHandler)
      dl(Me, EventArgs.Empty)
    Next
  End Sub

#End Region

  ''' <summary>
  ''' When the control becomes visible and the timer is idle, this arms a 500 ms one-shot timer.
  ''' CreaRelazioneWebCtr then runs after the control is shown rather than during the visibility
  ''' change.
  ''' </summary>
  Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
    MyBase.OnVisibleChanged(e)
    If Me.c_tim.Enabled Then Return
    If Me.Visible Then
      Me.c_tim.Interval = 500
      Me.c_tim.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' The early return leaves the timer enabled while m_eventoff is set, so it ticks again 500 ms
  ''' later. Once it has run, the timer disables itself.
  ''' </summary>
  Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tim.Tick
    If m_eventoff Then Return
    ' The check skips CreaRelazioneWebCtr when c_web has already been disposed.
    If Not c_web.IsDisposed Then
      CreaRelazioneWebCtr()
    End If
    c_tim.Enabled = False
  End Sub

  Private Sub c_tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
    If m_eventoff Then Return
    CreaRelazioneWebCtr()
  End Sub

  ''' <summary>
  ''' m_eventoff is raised while CtrAggiornaAttivi and CtrAggiornaSemafori run, so control changes
  ''' they make do not re-enter these handlers. It is cleared again before CreaRelazioneWebCtr and
  ''' the change notification.
  ''' </summary>
  Private Sub c_asseg_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_tit.CheckedChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoAttivo = c_asseg_tit.Checked
    m_eventoff = True
    CtrAggiornaAttivi()
    CtrAggiornaSemafori()
    m_eventoff = False
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Value and numeric-text handlers follow one pattern: ignore the event when m_eventoff is set,
  ''' store the value in m_mqs, call CreaRelazioneWebCtr, then raise ISDatoCambiato.
  ''' </summary>
  Private Sub c_asseg_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_coe.ValueChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoCoef = CDbl(c_asseg_coe.Value)
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Negative input is refused before it reaches NumValore, and zero is accepted. While m_eventoff
  ''' is set, ConsentiModifica is left as it is.
  ''' </summary>
  Private Sub c_asseg_fsc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_fsc.ISNumTextChanging
    If m_eventoff Then Return
    If e.ValoreNuovo < 0 Then
      e.ConsentiModifica = False
    Else
      e.ConsentiModifica = True
    End If
  End Sub

  Private Sub c_asseg_fsc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_fsc.ISNumTextChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoDati.AttritoCompLim = c_asseg_fsc.NumValore
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  Private Sub c_asseg_sdc_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_sdc.ValueChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoDati.RapportoSDCompLim = CDbl(c_asseg_sdc.Value)
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Same rule as the compression field: negative values are refused and zero is accepted.
  ''' </summary>
  Private Sub c_asseg_fst_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_fst.ISNumTextChanging
    If m_eventoff Then Return
    If e.ValoreNuovo < 0 Then
      e.ConsentiModifica = False
    Else
      e.ConsentiModifica = True
    End If
  End Sub

  Private Sub c_asseg_fst_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_fst.ISNumTextChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoDati.AttritoTrazLim = c_asseg_fst.NumValore
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  Private Sub c_asseg_sdt_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_sdt.ValueChanged
    If m_eventoff Then Return
    m_mqs.MetAssegnatoDati.RapportoSDTrazLim = CDbl(c_asseg_sdt.Value)
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Same sequence as the c_asseg_tit toggle, applied to MetGeneraleAttivo.
  ''' </summary>
  Private Sub c_gener_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_tit.CheckedChanged
    If m_eventoff Then Return
    m_mqs.MetGeneraleAttivo = c_gener_tit.Checked
    m_eventoff = True
    CtrAggiornaAttivi()
    CtrAggiornaSemafori()
    m_eventoff = False
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  Private Sub c_gener_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_coe.ValueChanged
    If m_eventoff Then Return
    m_mqs.MetGeneraleCoef = CDbl(c_gener_coe.Value)
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Index 0 selects Assegnato and enables c_gener_d. Any other index selects DaCoefFi and enables
  ''' c_gener_d1 instead, so only one of the two inputs can be edited at a time.
  ''' </summary>
  Private Sub c_gener_md_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_md.SelectedIndexChanged
    If m_eventoff Then Return
    If c_gener_md.SelectedIndex = 0 Then
      m_mqs.MetGeneraleDati.MetAttritoPaloTerreno = GeoPaloMetQsGenerale.TipoDelta.Assegnato
      c_gener_d.Enabled = True
      c_gener_d1.Enabled = False
    Else
      m_mqs.MetGeneraleDati.MetAttritoPaloTerreno = GeoPaloMetQsGenerale.TipoDelta.DaCoefFi
      c_gener_d.Enabled = False
      c_gener_d1.Enabled = True
    End If
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Accepts 0 to 90 inclusive: for example, 90 passes while 95 and -1 are refused.
  ''' </summary>
  Private Sub c_gener_d_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gener_d.ISNumTextChanging
    If m_eventoff Then Return
    If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 90 Then
      e.ConsentiModifica = False
    Else
      e.ConsentiModifica = True
    End If
  End Sub

  Private Sub c_gener_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_d.ISNumTextChanged
    If m_eventoff Then Return
    m_mqs.MetGeneraleDati.AttritoPaloTerreno = c_gener_d.NumValore
    CreaRelazioneWebCtr()
    SegnalaDatoCambiato()
  End Sub

  ''' <summary>
  ''' Only negative values are refused. For other values ConsentiModifica is not set here, so it
  ''' keeps whatever the event argument already held.
  ''' </summary>
  Private Sub c_gener_d1_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_gener_d1.ISGriTextChanging
    If m_eventoff Then Return
    If e.ValoreNumeroNuovo < 0 Then
      e.ConsentiModifica = False
    End If
  End Sub

End Class
