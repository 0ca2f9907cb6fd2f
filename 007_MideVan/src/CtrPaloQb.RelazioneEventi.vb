' Builds the report documents for this pile panel and routes every input control's change into the
' shared method settings held in m_mqb. The report builders read pile and soil data from m_dp,
' collect messages in ErrAscoltaElenco lists and append RelEParagrafo paragraphs to a new
' RelRelazione, which they return. Each input handler follows one sequence: exit while m_eventoff
' is set, copy the control value into m_mqb, call CreaRelazioneWebCtr, then raise ISDatoCambiato
' through SegnalaDatoCambiato. m_eventoff is the shared guard that keeps handlers from reacting to
' control changes the code itself makes, and c_tim delays a CreaRelazioneWebCtr call until 500 ms
' after the control becomes visible.
Partial Public Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

#Region "Routine generazione Relazione"
    ''' <summary>
    ''' Produces the check report in three stages: pile and soil data through m_dp.Calcola, the
    ''' general method settings through m_mqb.Controlla, then one section per method. A single
    ''' ErrAscoltaElenco is reused by every stage and emptied between them, so each section reports
    ''' only its own messages.
    ''' </summary>
    Private Function CreaRelazioneControllo() As RelRelazione
        Dim relaz As RelRelazione
        Dim par As RelEParagrafo
        Dim erre As ErrAscoltaElenco
        Dim i As Integer
        Dim j As Integer

        relaz = New RelRelazione
        erre = New ErrAscoltaElenco

        ' Each section heading is a bold blue paragraph. Every later New RelEParagrafo starts a
        ' new paragraph in relaz, and the heading text itself is the first thing written.
        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        par.Inserisci("Controllo dati del palo e del terreno.", New RelStileTes(System.Drawing.Color.Blue, True, True))
        ' With no data the report still continues to the general and per-method checks below; only
        ' this first section is replaced by the red message.
        If m_dp Is Nothing Then
            ' n.b. l'errore non dovrebbe apparire mai
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Dati mancanti.", New RelStileTes(System.Drawing.Color.Red))
        Else
            ' The Boolean result of Calcola is not used here; the outcome is judged only by the
            ' error count that erre collected.
            m_dp.Calcola(m_oc, erre)
            If erre.NumeroErrori <= 0 Then
                par = New RelEParagrafo(CType(relaz, IRelInsElementi))
                par.Inserisci("Nessun errore")
            Else
                ' The count is written into the heading paragraph, because par is not replaced
                ' before this call. Each message listed below then gets its own red paragraph.
                par.Inserisci(String.Format("{0} errori", erre.NumeroErrori))
                ' The loop runs over erre.Numero entries, so it lists every entry held in the
                ' list, whatever number was printed as the count just above.
                For i = 0 To erre.Numero - 1 Step 1
                    par = New RelEParagrafo(CType(relaz, IRelInsElementi))
                    par.Inserisci(erre.Errore(i).Testo, New RelStileTes(System.Drawing.Color.Red))
                Next
            End If
        End If

        ' Without this reset, errors from m_dp.Calcola would be counted again in the general
        ' section.
        erre.Svuota()
        m_mqb.Controlla(erre)
        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        par.Inserisci("Controllo generale:", New RelStileTes(System.Drawing.Color.Blue, True, True))
        If erre.NumeroErrori <= 0 Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Nessun errore")
        Else
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci(String.Format("{0} errori", erre.NumeroErrori))
            ' Writes one red paragraph per error, indices 0 to NumeroErrori - 1; with three errors
            ' that gives the count line followed by three message lines.
            For j = 0 To erre.NumeroErrori - 1 Step 1
                par = New RelEParagrafo(CType(relaz, IRelInsElementi))
                par.Inserisci(erre.Errore(j).Testo, New RelStileTes(System.Drawing.Color.Red))
            Next
        End If

        ' Calls are made in a fixed order, which is also the order of the sections in the report.
        ' A method that is not active writes nothing, so only active methods appear, and erre is
        ' passed on to be reused.
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Assegnato, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Vesic, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.ProvaSPT, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.ProvaCPT, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.JamiolkowskiLancellotta, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.ReeseONeill, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Berezantzev, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Coesivo, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.AGI, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Roccia, relaz, erre)
        CreaRelazioneControlloSingolo(Geo.MCalPaloQb.Avvitato, relaz, erre)

        Return relaz
    End Function

    ''' <summary>
    ''' Writes the check section of one method. It returns at once when the method is not active in
    ''' m_mqb. Otherwise it empties the shared list e, asks that method's data object to check
    ''' itself, writes the method name, then writes either "Nessun errore." or one red line per
    ''' error. No error count is printed here.
    ''' </summary>
    Private Sub CreaRelazioneControlloSingolo(ByVal mqb As Geo.MCalPaloQb, ByVal rl As RelRelazione, ByVal e As ErrAscoltaElenco)
        Dim par As RelEParagrafo
        Dim i As Integer

        If Not m_mqb.Attivo(mqb) Then Exit Sub

        e.Svuota()
        m_mqb.DatiMetodoQb(mqb).Controlla(e)

        par = New RelEParagrafo(CType(rl, IRelInsElementi))
        ' The name paragraph is always written before the result, so each section opens with the
        ' method it belongs to.
        GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(mqb).Nome(True), par, False)
        If e.NumeroErrori <= 0 Then
            par = New RelEParagrafo(CType(rl, IRelInsElementi))
            par.Inserisci("Nessun errore.")
        Else
            For i = 0 To e.NumeroErrori - 1 Step 1
                par = New RelEParagrafo(CType(rl, IRelInsElementi))
                par.Inserisci(e.Errore(i).Testo, New RelStileTes(System.Drawing.Color.Red))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs the automatic method setup and reports what it did. Three guards return a report that
    ''' holds only one red message. Then the pile is calculated, the wizard level is read,
    ''' m_mqb.Imposta is run, and the report lists the activated methods and any messages the setup
    ''' produced.
    ''' </summary>
    Private Function CreaRelazioneWizard() As RelRelazione
        Dim relaz As RelRelazione
        Dim par As RelEParagrafo
        Dim i As Integer
        Dim err As ErrAscoltaElenco
        Dim rmqb() As Geo.MCalPaloQb
        Dim ncm As Integer
        Dim imp As Util.Scala5Valori
        Dim ier As RelEInsElementi

        relaz = New RelRelazione

        If m_dp Is Nothing Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Errore: dati del palo e del terreno mancanti.", New RelStileTes(System.Drawing.Color.Red))
            Return relaz
        End If

        ' A negative PaQc1 is reported as "not calculated". This check must come before the next
        ' one, which uses PaQc1 as an index into QcStratoInd.
        If m_dp.PaQc1 < 0 Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Errore: dati del palo non calcolati.", New RelStileTes(System.Drawing.Color.Red))
            Return relaz
        End If

        ' A negative stratum index for the base is reported as the base not resting in any soil
        ' layer. That stratum index is what Imposta receives below.
        If m_dp.QcStratoInd(m_dp.PaQc1) < 0 Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Errore: la base del palo non immorsa in uno strato di terreno.", New RelStileTes(System.Drawing.Color.Red))
            Return relaz
        End If

        ' calcola preventivamente i valori
        err = New ErrAscoltaElenco
        ' Unlike the check report, a failed Calcola stops here. Every collected entry is written
        ' as plain text under the failure line, and no method setup is run.
        If Not m_dp.Calcola(m_oc, err) Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Impossibile eseguire il calcolo.")
            For i = 0 To err.Numero - 1 Step 1
                par = New RelEParagrafo(CType(relaz, IRelInsElementi))
                par.Inserisci(err.Errore(i).Testo)
            Next
            Return relaz
        End If

        ' imposta il livello in base al wizard
        imp = Util.Scala5Valori.LivelloMedio
        ' Combo positions 0 to 4 map in order from the lowest to the highest level. Any other
        ' index, for example -1 when nothing is selected, keeps the LivelloMedio default set just
        ' above.
        Select Case c_wiz_liv.SelectedIndex
            Case 0
                imp = Util.Scala5Valori.LivelloMinimo
            Case 1
                imp = Util.Scala5Valori.LivelloBasso
            Case 2
                imp = Util.Scala5Valori.LivelloMedio
            Case 3
                imp = Util.Scala5Valori.LivelloAlto
            Case 4
                imp = Util.Scala5Valori.LivelloMassimo
        End Select

        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        par.Inserisci("Si è scelto di impostare automaticamente i metodi di calcolo, secondo il tipo di palo e di terreno.")
        par.Inserisci(" I parametri che vanno definiti dal progettista, all'interno di un intervallo suggerito")
        par.Inserisci(" dalla letteratura tecnica, sono stati impostati")
        ' Finishes the sentence begun in the two previous Inserisci calls. imp always holds one of
        ' the five levels, so exactly one ending is appended.
        Select Case imp
            Case Util.Scala5Valori.LivelloMinimo
                par.Inserisci(" al valore minimo (massima cautela).")
            Case Util.Scala5Valori.LivelloBasso
                par.Inserisci(" ad un valore medio-basso (cautelativo).")
            Case Util.Scala5Valori.LivelloMedio
                par.Inserisci(" al valore medio.")
            Case Util.Scala5Valori.LivelloAlto
                par.Inserisci(" ad un valore medio alto (alta confidenza).")
            Case Util.Scala5Valori.LivelloMassimo
                par.Inserisci(" al valore massimo (massima confidenza).")
        End Select

        ' ier collects the errors and notes produced by Imposta. It is attached to the report only
        ' when it is not empty.
        ier = New RelEInsElementi
        ' Imposta receives the pile data, the stratum index under the base, the c_wiz_usm flag,
        ' the current m_mqb.Metodo and the chosen level. The count it returns is printed as the
        ' number of activated methods.
        ncm = m_mqb.Imposta(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), c_wiz_usm.Checked, m_mqb.Metodo, imp, ier)

        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        ' Only a count of exactly 1 uses the singular wording. Zero falls into the plural branch,
        ' giving "Sono stati attivati 0 metodi di calcolo.".
        If ncm = 1 Then
            par.Inserisci("E' stato attivato un solo metodo di calcolo.")
        Else
            par.Inserisci(String.Format("Sono stati attivati {0} metodi di calcolo.", ncm))
        End If

        ' The list is read after Imposta, so it shows the methods as the wizard left them. A comma
        ' goes before every name but the first, so three methods A, B and C print as "A, B, C".
        rmqb = m_mqb.ElencoMetodiAttivi()
        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        par.Inserisci("Metodi attivi: ")
        For i = 0 To rmqb.Length - 1 Step 1
            If i > 0 Then par.Inserisci(", ")
            GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(rmqb(i)).Nome(True), par, True)
        Next

        par = New RelEParagrafo(CType(relaz, IRelInsElementi))
        If ier.Numero <= 0 Then
            par.Inserisci("Impostazione automatica eseguita: nessun errore o indicazione.")
        Else
            par.Inserisci("Impostazione automatica eseguita: sono presenti errori o indicazioni.")
            ' The whole message collection is inserted as one element after the summary paragraph,
            ' so its entries follow the line that announces them.
            relaz.Aggiungi(CType(ier, IRelElemento))
        End If

        Return relaz
    End Function

    ''' <summary>
    ''' Writes method descriptions. When c_reldes_gen is checked it covers every active method in
    ''' ElencoMetodiAttivi order; otherwise it covers only QbMetodoSelezionato. When c_reldes_int is
    ''' checked, each description is preceded by a paragraph holding the method name and its
    ''' suitability for the soil under the pile base.
    ''' </summary>
    Private Function CreaRelazioneDescrizione() As RelRelazione
        Dim relaz As RelRelazione
        Dim par As RelEParagrafo
        Dim i As Integer
        Dim mqb() As Geo.MCalPaloQb
        Dim ind As Geo.MCalIndicazione
        Dim m As Geo.MCalPaloQb
        Dim par2 As RelEParagrafo
        Dim ind2 As Geo.MCalIndicazione

        ' n.b. non serve listare gli errori perché essi
        ' sono già evidenziati nel controllo e nel resto della relazione

        relaz = New RelRelazione

        ' Without pile data no description is written at all, not even for the selected method.
        If m_dp Is Nothing Then
            par = New RelEParagrafo(CType(relaz, IRelInsElementi))
            par.Inserisci("Dati mancanti.", New RelStileTes(System.Drawing.Color.Red))
            Return relaz
        End If

        If c_reldes_gen.Checked Then
            ' scrive la descrizione di tutti i metodi attivi

            mqb = m_mqb.ElencoMetodiAttivi()
            ' With no active methods the loop does not run, and the report stays empty.
            For i = 0 To mqb.Length - 1 Step 1
                If c_reldes_int.Checked Then
                    ' scrive il nome del metodo e la sua indicazione

                    par2 = New RelEParagrafo(CType(relaz, IRelInsElementi))
                    GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(mqb(i)).Nome(True), par2, False)
                    par2.Inserisci(" ")
                    ' Same two conditions as the wizard guards: PaQc1 must be calculated and the
                    ' base must lie in a stratum, because Indicato needs that stratum index. If
                    ' either fails, a bold red "errore" replaces the suitability text, but the
                    ' description is still written.
                    If (m_dp.PaQc1 >= 0) AndAlso (m_dp.QcStratoInd(m_dp.PaQc1) >= 0) Then
                        ind = m_mqb.DatiMetodoQb(mqb(i)).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                        GeoPalo.AggiungiTestoIdoneita(ind, par2, False)
                    Else
                        par2.Inserisci("errore", New RelStileTes(System.Drawing.Color.Red, True, True))
                    End If
                End If

                ' scrive la descrizione del metodo
                GeoPalo.QbDescrizione(mqb(i), CType(relaz, IRelInsElementi))
            Next
        Else
            ' In single mode the method is described even when it is not active.
            m = QbMetodoSelezionato

            If c_reldes_int.Checked Then
                ' scrive il nome del metodo e la sua indicazione

                par2 = New RelEParagrafo(CType(relaz, IRelInsElementi))
                GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(m).Nome(True), par2, False)
                par2.Inserisci(" ")
                ' Same guard as in the loop above; the suitability text is written only when the
                ' base stratum index can be read.
                If (m_dp.PaQc1 >= 0) AndAlso (m_dp.QcStratoInd(m_dp.PaQc1) >= 0) Then
                    ind2 = m_mqb.DatiMetodoQb(m).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    GeoPalo.AggiungiTestoIdoneita(ind2, par2, False)
                Else
                    par2.Inserisci("errore", New RelStileTes(System.Drawing.Color.Red, True, True))
                End If
            End If

            ' scrive la descrizione del metodo
            GeoPalo.QbDescrizione(m, CType(relaz, IRelInsElementi))
        End If

        Return relaz
    End Function

#End Region

#Region "Eventi generici"

    ''' <summary>
    ''' Raises ISDatoCambiato by calling each subscribed handler in turn with this control as sender
    ''' and EventArgs.Empty.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' controllo la presenza di eventi
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        Dim d As ISDatoCambiatoEventHandler
        Dim dl As System.Delegate()
        Dim i As Integer

        ' Taking the invocation list lets each handler be invoked separately, in subscription
        ' order. An exception thrown by one handler leaves this loop, so later handlers are not
        ' called.
        dl = ISDatoCambiatoEvent.GetInvocationList
        For i = 0 To dl.Length - 1 Step 1
            d = CType(dl(i), ISDatoCambiatoEventHandler)
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' The base call comes first, so VisibleChanged subscribers run before the refresh is
    ''' scheduled. When the timer is already running the method returns, so a pending refresh keeps
    ''' its original delay instead of being restarted.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)

        ' aggiorna la relazione in differita
        If c_tim.Enabled Then Exit Sub

        ' Hiding the control schedules nothing; only a change to visible arms the 500 ms one-shot
        ' timer handled by c_tim_Tick.
        If Visible Then
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' While m_eventoff is set the timer is left enabled, so it fires again every 500 ms until the
    ''' flag clears and the refresh can run.
    ''' </summary>
    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        If m_eventoff Then Exit Sub

        ' c_web is checked before calling CreaRelazioneWebCtr. The timer is switched off
        ' afterwards in either case, so each arming causes at most one refresh.
        If Not c_web.IsDisposed Then CreaRelazioneWebCtr()
        c_tim.Enabled = False
    End Sub

    ''' <summary>
    ''' Changing tab calls CreaRelazioneWebCtr at once, without the timer delay used for visibility
    ''' changes.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
#End Region

#Region "Assegnato per via geotecnica"

    ''' <summary>
    ''' Turning a method on or off also updates other controls. m_eventoff is held True around
    ''' CtrAggiornaAttivi and CtrAggiornaSemafori so that the control changes they make do not
    ''' re-enter these handlers. It is cleared before the final call to CreaRelazioneWebCtr and the
    ''' change notification.
    ''' </summary>
    Private Sub c_asseg_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoAttivo = c_asseg_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The NumericUpDown Value is a Decimal and is converted to Double before it is stored in
    ''' m_mqb.
    ''' </summary>
    Private Sub c_asseg_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoCoef = CType(c_asseg_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Vetoes any negative value before the text changes, so zero and positive values are the only
    ''' ones allowed. During m_eventoff no decision is made here.
    ''' </summary>
    Private Sub c_asseg_pll_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_pll.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Stores NumValore once the change has passed the check in c_asseg_pll_ISNumTextChanging.
    ''' </summary>
    Private Sub c_asseg_pll_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_pll.ISNumTextChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.CapPortanteLim = c_asseg_pll.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' This handler and the four that follow each copy one ratio into MetAssegnatoDati, using the
    ''' same guard, store, refresh and notify sequence.
    ''' </summary>
    Private Sub c_asseg_sdi_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_sdi.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.RapportoSDLimInf = CType(c_asseg_sdi.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_sdt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_sdt.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.RapportoSDLimTri = CType(c_asseg_sdt.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_sde_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_sde.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.RapportoSDLimEli = CType(c_asseg_sde.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_sdm_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_sdm.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.RapportoSDLimMic = CType(c_asseg_sdm.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_sdv_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_sdv.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetAssegnatoDati.RapportoSDLimAvv = CType(c_asseg_sdv.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Vesic"

    ''' <summary>
    ''' Same activation sequence as c_asseg_tit_CheckedChanged, here for the Vesic method.
    ''' </summary>
    Private Sub c_vesic_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_vesic_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicAttivo = c_vesic_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_vesic_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicCoef = CType(c_vesic_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as for the one being checked.
    ''' Acting only when Checked is True means one choice stores MetZcSuD once and refreshes once.
    ''' </summary>
    Private Sub c_vesic_dp_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_dp_0.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_vesic_dp_0.Checked Then
            m_mqb.MetVesicDati.MetZcSuD = GeoPaloMetQbVesic.MetodoZcSuD.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_vesic_dp_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_dp_1.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_vesic_dp_1.Checked Then
            m_mqb.MetVesicDati.MetZcSuD = GeoPaloMetQbVesic.MetodoZcSuD.DaDensitaRelativa
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The ratio is stored as entered, with no scaling.
    ''' </summary>
    Private Sub c_vesic_dp_0_dp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_dp_0_dp.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicDati.MetZcSuD0Rapporto = CType(c_vesic_dp_0_dp.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The control shows a percentage and the stored coefficient is a fraction. The division is
    ''' done in Decimal before the conversion, so 75 is stored as 0.75.
    ''' </summary>
    Private Sub c_vesic_dp_1_dp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_dp_1_dp.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicDati.MetZcSuD1Coef = CType(c_vesic_dp_1_dp.Value / 100D, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Three radio buttons, fp_0 to fp_2, select the Utente, DaDensitaRelativa and DaFi sources of
    ''' MetFi. Each stores only while it is checked.
    ''' </summary>
    Private Sub c_vesic_fp_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_fp_0.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_vesic_fp_0.Checked Then
            m_mqb.MetVesicDati.MetFi = GeoPaloMetQbVesic.MetodoFi.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_vesic_fp_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_fp_1.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_vesic_fp_1.Checked Then
            m_mqb.MetVesicDati.MetFi = GeoPaloMetQbVesic.MetodoFi.DaDensitaRelativa
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_vesic_fp_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_fp_2.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_vesic_fp_2.Checked Then
            m_mqb.MetVesicDati.MetFi = GeoPaloMetQbVesic.MetodoFi.DaFi
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Allows angles from 0 to 90 inclusive: 90 is accepted, while 95 and -1 are rejected and the
    ''' text keeps its previous value.
    ''' </summary>
    Private Sub c_vesic_fp_0_fi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_vesic_fp_0_fi.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 90 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Stores NumValore as MetFi0Fi, which holds only values that passed the 0 to 90 check above.
    ''' </summary>
    Private Sub c_vesic_fp_0_fi_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_fp_0_fi.ISNumTextChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicDati.MetFi0Fi = c_vesic_fp_0_fi.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Percentage converted to a fraction as in c_vesic_dp_1_dp_ValueChanged, so 30 is stored as
    ''' 0.3.
    ''' </summary>
    Private Sub c_vesic_fp_1_fp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vesic_fp_1_fp.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetVesicDati.MetFi1Coef = CType(c_vesic_fp_1_fp.Value / 100D, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
#End Region

#Region "ProvaSPT"

    ''' <summary>
    ''' Same activation sequence as the other methods, here for the SPT method.
    ''' </summary>
    Private Sub c_prspt_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_prspt_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaSPTAttivo = c_prspt_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_prspt_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaSPTCoef = CType(c_prspt_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Five radio buttons, ts_0 to ts_4, each map to one TipologiaTerreno value. Only the checked
    ''' one writes, for the reason given in c_vesic_dp_0_CheckedChanged.
    ''' </summary>
    Private Sub c_prspt_ts_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_ts_0.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_prspt_ts_0.Checked Then
            m_mqb.MetProvaSPTDati.TipoTerreno = GeoPaloMetQbProvaSPT.TipologiaTerreno.DaClassificazione
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prspt_ts_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_ts_1.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_prspt_ts_1.Checked Then
            m_mqb.MetProvaSPTDati.TipoTerreno = GeoPaloMetQbProvaSPT.TipologiaTerreno.SabbiaFineOLimosa
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prspt_ts_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_ts_2.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_prspt_ts_2.Checked Then
            m_mqb.MetProvaSPTDati.TipoTerreno = GeoPaloMetQbProvaSPT.TipologiaTerreno.SabbiaPulita
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prspt_ts_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_ts_3.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_prspt_ts_3.Checked Then
            m_mqb.MetProvaSPTDati.TipoTerreno = GeoPaloMetQbProvaSPT.TipologiaTerreno.GhiaiaImpermeabile
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prspt_ts_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prspt_ts_4.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_prspt_ts_4.Checked Then
            m_mqb.MetProvaSPTDati.TipoTerreno = GeoPaloMetQbProvaSPT.TipologiaTerreno.GhiaiaPermeabile
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

#End Region

#Region "ProvaCPT"

    ''' <summary>
    ''' Same activation sequence as the other methods, here for the CPT method.
    ''' </summary>
    Private Sub c_prcpt_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_prcpt_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTAttivo = c_prcpt_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_prcpt_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTCoef = CType(c_prcpt_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Each of the five soil-type radio handlers first sets the four coefficient inputs' Enabled to
    ''' c_prcpt_ts_4.Checked, whether or not its own button is checked. Moving from ts_4 to ts_1
    ''' therefore disables them, and moving to ts_4 enables them.
    ''' </summary>
    Private Sub c_prcpt_ts_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_0.CheckedChanged
        If m_eventoff Then Exit Sub
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        If c_prcpt_ts_0.Checked Then
            m_mqb.MetProvaCPTDati.TipoTerreno = GeoPaloMetQbProvaCPT.TipologiaTerreno.DaClassificazione
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prcpt_ts_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_1.CheckedChanged
        If m_eventoff Then Exit Sub
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        If c_prcpt_ts_1.Checked Then
            m_mqb.MetProvaCPTDati.TipoTerreno = GeoPaloMetQbProvaCPT.TipologiaTerreno.SabbiaFineOGrossaOCR1
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prcpt_ts_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_2.CheckedChanged
        If m_eventoff Then Exit Sub
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        If c_prcpt_ts_2.Checked Then
            m_mqb.MetProvaCPTDati.TipoTerreno = GeoPaloMetQbProvaCPT.TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_prcpt_ts_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_3.CheckedChanged
        If m_eventoff Then Exit Sub
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        If c_prcpt_ts_3.Checked Then
            m_mqb.MetProvaCPTDati.TipoTerreno = GeoPaloMetQbProvaCPT.TipologiaTerreno.GhiaieESabbieOCR610
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Choosing CoefficientePaloTerreno is the only case that enables the four coefficient inputs
    ''' below.
    ''' </summary>
    Private Sub c_prcpt_ts_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_4.CheckedChanged
        If m_eventoff Then Exit Sub
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        If c_prcpt_ts_4.Checked Then
            m_mqb.MetProvaCPTDati.TipoTerreno = GeoPaloMetQbProvaCPT.TipologiaTerreno.CoefficientePaloTerreno
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' This handler and the three that follow store the CPT coefficients used with
    ''' CoefficientePaloTerreno, each converted from Decimal to Double.
    ''' </summary>
    Private Sub c_prcpt_ts_4_pat_c_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_4_pat_c.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTDati.CptPatCoe = CType(c_prcpt_ts_4_pat_c.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_prcpt_ts_4_pst_c_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_4_pst_c.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTDati.CptPstCoe = CType(c_prcpt_ts_4_pst_c.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_prcpt_ts_4_pat_n_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_4_pat_n.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTDati.CptPatNon = CType(c_prcpt_ts_4_pat_n.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_prcpt_ts_4_pst_n_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_prcpt_ts_4_pst_n.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetProvaCPTDati.CptPstNon = CType(c_prcpt_ts_4_pst_n.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub


#End Region

#Region "Jamiolkowski e Lancellotta"

    ''' <summary>
    ''' Same activation sequence as the other methods, here for the Jamiolkowski and Lancellotta
    ''' method.
    ''' </summary>
    Private Sub c_jalan_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_jalan_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetJamLanAttivo = c_jalan_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Stores this method's coefficient from the Decimal control value, converted to Double.
    ''' </summary>
    Private Sub c_jalan_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_jalan_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetJamLanCoef = CType(c_jalan_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Reese e O'Neill"

    ''' <summary>
    ''' Same activation sequence as the other methods, here for the Reese and O'Neill method.
    ''' </summary>
    Private Sub c_reone_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reone_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetReeseONeillAttivo = c_reone_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Stores this method's coefficient, converted from Decimal to Double.
    ''' </summary>
    Private Sub c_reone_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reone_coe.ValueChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetReeseONeillCoef = CType(c_reone_coe.Value, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Berezantzev"

    ''' <summary>
    ''' Only the activation handler is defined for Berezantzev here. It follows the same guarded
    ''' update of active methods and indicators.
    ''' </summary>
    Private Sub c_berez_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_berez_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqb.MetBerezantzevAttivo = c_berez_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

End Class
