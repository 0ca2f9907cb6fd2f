''' <summary>
''' Ctr to Win geo.paloTr
''' </summary>
<ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrPaloTr

#Region "Eventi"
    ''' <summary>
    ''' Raised only from SegnalaDatoCambiato, that is after the user edits a method setting in the
    ''' control or runs the automatic setup. The public property setters and TrAggiorna refresh the
    ''' control without raising it, so a host that assigns data is not notified of its own change.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Suppression flag, checked first by the editing controls' handlers and by the timer. While it
    ''' is True, value changes made by code (loading the model into the editors, syncing linked
    ''' report options) are ignored instead of being written back to the model and rebuilding the
    ''' report. It starts True so the events fired by InitializeComponent and by the constructor's
    ''' first refresh are ignored. The usual pattern is: set True, refresh, set False, then build
    ''' the report once.
    ''' </summary>
    Private m_eventoff As Boolean = True
#End Region

#Region "Variabili membro"
    ''' <summary>
    ''' Indica i metodi di calcolo
    ''' </summary>
    ''' <remarks></remarks>
    Private m_mtr As GeoPaloInsMetTr

    ''' <summary>
    ''' Dati geotecnici del palo
    ''' </summary>
    ''' <remarks></remarks>
    Private m_dp As GeoDatiPalo

    ''' <summary>
    ''' Opzioni di calcolo
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oc As GeoPalo.OpzCalcolo

    ''' <summary>
    ''' Indice dello strato intercettato dal palo
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ist As Integer
#End Region

#Region "Costruttore"
    ''' <summary>
    ''' Inizializza con i valori predefiniti alle proprietà
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_mtr = New GeoPaloInsMetTr
        ' With no pile data and the layer index at -1, CtrAggiornaSemafori takes its error branch
        ' and disables all four method tabs. The reports fall back to their missing-data output
        ' until both TrDatiPalo and TrIndiceStrato are assigned.
        m_dp = Nothing
        m_oc = New GeoPalo.OpzCalcolo

        m_ist = -1 'nessun palo per default

        ' These refreshes run with m_eventoff still True from its initializer, so writing model
        ' values into the editors does not echo back through their change handlers.
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        CreaRelazioneWebCtr()

        ' Only from here on do user edits reach the model. The report was built once above, and
        ' the timer started by OnVisibleChanged builds it again when the control is shown.
        m_eventoff = False
    End Sub
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Recupera i metodi di calcolo.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False), _
    ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TrMetodi() As GeoPaloInsMetTr
        Get
            Return m_mtr
        End Get
        Set(ByVal value As GeoPaloInsMetTr)
            ' Replaces the whole method set. The refreshes below reload every editor from it while
            ' events are suppressed, and the report is rebuilt only after the flag is cleared. Tab
            ' pages are not added or removed here, so the TrAttivaMet getters, which read the
            ' pages, can differ from the new object's active flags.
            m_mtr = value

            m_eventoff = True

            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False

            CreaRelazioneWebCtr()
        End Set
    End Property


    ''' <summary>
    ''' Recupera i dati geotecnici del palo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False), _
    ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TrDatiPalo() As GeoDatiPalo
        Get
            Return m_dp
        End Get
        Set(ByVal value As GeoDatiPalo)
            ' The new data feeds the indicators, because CtrAggiornaSemafori runs its calculation.
            ' Assigning Nothing, or data whose calculation fails, gives every method tab the error
            ' image and disables it.
            m_dp = value

            m_eventoff = True

            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False

            CreaRelazioneWebCtr()
        End Set
    End Property

    ''' <summary>
    ''' Recupera le opzioni di calcolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False), _
    ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TrOpzioniCalcolo() As GeoPalo.OpzCalcolo
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoPalo.OpzCalcolo)
            ' These options are passed to every Calcola call on the pile data. Changing them can
            ' therefore switch the indicators between the error state and the per-method
            ' suitability images.
            m_oc = value

            m_eventoff = True

            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False

            CreaRelazioneWebCtr()
        End Set
    End Property

    ''' <summary>
    ''' Recupera l'indice dello strato di riferimento
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False), _
    ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TrIndiceStrato() As Integer
        Get
            Return m_ist
        End Get
        Set(ByVal value As Integer)
            ' A negative index means no layer: the indicators go to the error state and the
            ' reports print their missing-data output. A non-negative index is used as given to
            ' read the layer's soil and its partial resistance, with no range check here.
            m_ist = value

            m_eventoff = True

            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False

            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>
    ''' Recupera il metodo di calcolo selezionato
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.DefaultValue(0), _
    ComponentModel.Description("Stabilisce il metodo di calcolo attualmente selezionato."), _
    ComponentModel.Category("MideVan")> _
    Public Property TrMetodoSelezionato() As Geo.MCalPaloTr
        Get
            ' With every method page removed there is no selected tab to read, so Disattiva is
            ' returned instead.
            If (Me.c_tab.TabPages.Count <= 0) Then Return Geo.MCalPaloTr.Disattiva

            ' Each method page carries its order number (1 to 4) in Tag, the same number
            ' CtrInserisciPagina uses to keep the pages sorted. That number, not the page object,
            ' decides the returned method, so a Tag that does not parse as an integer throws here.
            Select Case (Integer.Parse(Me.c_tab.SelectedTab.Tag.ToString))
                Case 1
                    Return Geo.MCalPaloTr.Assegnato
                Case 2
                    Return Geo.MCalPaloTr.Coesivo
                Case 3
                    Return Geo.MCalPaloTr.BrinchHansen
                Case 4
                    Return Geo.MCalPaloTr.Broms
                Case Else
                    Return Geo.MCalPaloTr.Disattiva
            End Select
        End Get
        Set(ByVal value As Geo.MCalPaloTr)
            ' Disattiva, or any value not listed, leaves the current tab unchanged. A real change
            ' of tab raises c_tab.SelectedIndexChanged, which rebuilds the report unless
            ' m_eventoff is set.
            Select Case (value)
                Case Geo.MCalPaloTr.Assegnato
                    Me.c_tab.SelectedTab = Me.c_tab_asseg
                Case Geo.MCalPaloTr.Coesivo
                    Me.c_tab.SelectedTab = Me.c_tab_coesi
                Case Geo.MCalPaloTr.BrinchHansen
                    Me.c_tab.SelectedTab = Me.c_tab_brhan
                Case Geo.MCalPaloTr.Broms
                    Me.c_tab.SelectedTab = Me.c_tab_broms
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Recupera o imposta se attivare il metodo Assegnato.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Description("Stabilisce se attivare il metodo Assegnato."), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.Category("MideVan")> _
    Public Property TrAttivaMetAssegnato() As Boolean
        Get
            ' Reads whether the page is shown, not the model flag. The setter keeps both in line,
            ' but replacing TrMetodi or using the toolbar buttons can change the flag alone.
            Return Me.c_tab.TabPages.Contains(Me.c_tab_asseg)
        End Get
        Set(ByVal value As Boolean)
            ' The flag is written first so the refresh below enables or disables this method's
            ' editors to match; then the page is shown or hidden. Unlike the data setters, this
            ' neither rebuilds the report nor raises ISDatoCambiato.
            m_mtr.MetAssegnatoAttivo = value

            If (value = True) Then
                CtrInserisciPagina(Me.c_tab_asseg)
            Else
                CtrRimuoviPagina(Me.c_tab_asseg)
            End If

            ' The refresh sets Checked on the method's title box. Without suppression, that would
            ' re-enter its CheckedChanged handler, write the flag again and notify listeners.
            m_eventoff = True

            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Recupera o imposta se attivare il metodo Coesivo.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Description("Stabilisce se attivare il metodo Coesivo."), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.Category("MideVan")> _
    Public Property TrAttivaMetCoesivo() As Boolean
        Get
            Return Me.c_tab.TabPages.Contains(Me.c_tab_coesi)
        End Get
        Set(ByVal value As Boolean)
            ' Same sequence as the Assegnato property: model flag, then page, then a suppressed
            ' refresh of enabling and indicators.
            m_mtr.MetCoesivoAttivo = value

            If (value = True) Then
                CtrInserisciPagina(Me.c_tab_coesi)
            Else
                CtrRimuoviPagina(Me.c_tab_coesi)
            End If

            m_eventoff = True

            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Recupera o imposta se attivare il metodo di Brinch Hansen.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.DefaultValue(True), _
    ComponentModel.Description("Stabilisce se attivare il metodo di Brinch Hansen."), _
    ComponentModel.Category("MideVan")> _
    Public Property TrAttivaMetBrinchHansen() As Boolean
        Get
            Return Me.c_tab.TabPages.Contains(Me.c_tab_brhan)
        End Get
        Set(ByVal value As Boolean)
            ' Same sequence for the Brinch Hansen page and flag.
            m_mtr.MetBrinchHansenAttivo = value

            If (value = True) Then
                CtrInserisciPagina(Me.c_tab_brhan)
            Else
                CtrRimuoviPagina(Me.c_tab_brhan)
            End If

            m_eventoff = True

            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Recupera o imposta se attivare il metodo di Broms.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Category("MideVan"), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.Description("Stabilisce se attivare il metodo di Broms.")> _
    Public Property TrAttivaMetBroms() As Boolean
        Get
            Return Me.c_tab.TabPages.Contains(Me.c_tab_broms)
        End Get
        Set(ByVal value As Boolean)
            ' Same sequence for the Broms page and flag.
            m_mtr.MetBromsAttivo = value

            If (value = True) Then
                CtrInserisciPagina(Me.c_tab_broms)
            Else
                CtrRimuoviPagina(Me.c_tab_broms)
            End If

            m_eventoff = True

            CtrAggiornaAttivi()
            CtrAggiornaSemafori()

            m_eventoff = False
        End Set
    End Property

#End Region

#Region "Funzioni pubbliche"

    ''' <summary>
    ''' Refreshes while keeping the current method tab, even when that method is not active.
    ''' </summary>
    Public Sub TrAggiorna()
        TrAggiorna(False)
    End Sub

    ''' <summary>
    ''' Aggiorna
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TrAggiorna(ByVal atsel As Boolean)

        ' Suppressed so that reloading the editors, and any tab change made below, does not fire
        ' handlers. The report is built once at the end instead of through
        ' c_tab.SelectedIndexChanged.
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()

        ' With atsel set, a selection that is not among the active methods moves to the first
        ' active one, in the order ElencoMetodiAttivi returns them. For example, with active
        ' methods {Coesivo, Broms} and Assegnato selected, Coesivo becomes selected. With Broms
        ' selected nothing changes, and with no active method the selection is left as it is.
        If (atsel) Then
            'seleziona il migliore
            Dim ma As Geo.MCalPaloTr() = Me.m_mtr.ElencoMetodiAttivi

            If (ma.Length > 0) Then
                Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato

                If (Array.IndexOf(Of Geo.MCalPaloTr)(ma, mc) < 0) Then
                    'il metodo selz non è incluso
                    Me.TrMetodoSelezionato = ma(0)
                End If
            End If
        End If

        m_eventoff = False

        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Visualizza la resistenza
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TrVisualizzaResistenza()
        ' Shows the resistance report page and ticks the all-methods option on all three report
        ' pages. With m_eventoff set, neither the tab change nor the linked option handlers run,
        ' so the report is built only once, below.
        m_eventoff = True

        Me.c_webtab.SelectedTab = Me.c_webtab_por
        Me.c_relpor_gen.Checked = True
        Me.c_reldes_gen.Checked = True
        Me.c_relido_gen.Checked = True

        m_eventoff = False

        CreaRelazioneWebCtr()
    End Sub

#End Region

#Region "Funzioni private"
    ''' <summary>
    ''' Aggiorna il controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()

        ' Copies every editable value from the method set into the editors. It is always called
        ' with m_eventoff set, since each assignment can fire that editor's change handler, which
        ' would write the value back and notify listeners.
        Me.c_asseg_des.Text = GeoPaloMetTrAssegnato.Descrizione()

        Me.c_asseg_tit.Checked = Me.m_mtr.MetAssegnatoAttivo()
        ' CDec converts the model number to the Decimal that the editor's Value takes.
        Me.c_asseg_coe.Value = CDec(Me.m_mtr.MetAssegnatoCoef())
        Me.c_asseg_plc.NumValore = Me.m_mtr.MetAssegnatoDati.PressioneLim()
        '--------------------------------------------------------------------
        Me.c_coesi_des.Text = GeoPaloMetTrCoesivo.Descrizione()

        Me.c_coesi_tit.Checked = Me.m_mtr.MetCoesivoAttivo()
        Me.c_coesi_coe.Value = CDec(Me.m_mtr.MetCoesivoCoef())
        Me.c_coesi_kc.Value = CDec(m_mtr.MetCoesivoDati.CoefResistenza())
        Me.c_coesi_dp.Value = CDec(m_mtr.MetCoesivoDati.RapportoZcDiametro())
        '--------------------------------------------------------------------
        Me.c_brhan_des.Text = GeoPaloMetTrBrinchHansen.Descrizione()

        Me.c_brhan_tit.Checked = Me.m_mtr.MetBrinchHansenAttivo()
        Me.c_brhan_coe.Value = CDec(Me.m_mtr.MetBrinchHansenCoef())
        '--------------------------------------------------------------------
        Me.c_broms_des.Text = GeoPaloMetTrBroms.Descrizione()

        Me.c_broms_tit.Checked = Me.m_mtr.MetBromsAttivo()
        Me.c_broms_coe.Value = CDec(Me.m_mtr.MetBromsCoef())
        ' Selects the radio button matching the Broms MetPl setting. A value outside the three
        ' cases leaves the buttons as they were.
        Select Case m_mtr.MetBromsDati.MetPl
            Case GeoPaloMetTrBroms.MetodoPl.DaClassificazione
                c_broms_mc_0.Checked = True
            Case GeoPaloMetTrBroms.MetodoPl.TerrenoNonCoesivo
                c_broms_mc_1.Checked = True
            Case GeoPaloMetTrBroms.MetodoPl.TerrenoCoesivo
                c_broms_mc_2.Checked = True
        End Select
        '--------------------------------------------------------------------
        If (Me.c_mcp.Items.Count <> 4) Then
            'riempie
            Me.c_mcp.BeginUpdate()
            ' The list is refilled only when it does not hold exactly four entries, and it is
            ' cleared first so a partial list is not duplicated. The item order must match the
            ' index mapping below and in c_mcp_SelectedIndexChanged: 0 Media, 1 Media Pesata, 2
            ' Minima, 3 Massima.
            Me.c_mcp.Items.Clear()

            Me.c_mcp.Items.Add("Media")
            Me.c_mcp.Items.Add("Media Pesata")
            Me.c_mcp.Items.Add("Minima")
            Me.c_mcp.Items.Add("Massima")

            Me.c_mcp.EndUpdate()
        End If

        ' A Metodo value not listed here leaves the previous list selection in place.
        Select Case m_mtr.Metodo
            Case GeoPaloInsMetTr.MetCalResistenza.Media
                Me.c_mcp.SelectedIndex = 0
            Case GeoPaloInsMetTr.MetCalResistenza.MediaPesata
                Me.c_mcp.SelectedIndex = 1
            Case GeoPaloInsMetTr.MetCalResistenza.Minima
                Me.c_mcp.SelectedIndex = 2
            Case GeoPaloInsMetTr.MetCalResistenza.Massima
                Me.c_mcp.SelectedIndex = 3
        End Select

        '--------------------------------------------------------------------
        If (Me.c_wiz_liv.Items.Count <> 5) Then
            'riempie
            Me.c_wiz_liv.BeginUpdate()
            'valori
            Me.c_wiz_liv.Items.Add("Livello 1: massima cautela.")
            Me.c_wiz_liv.Items.Add("Livello 2.")
            Me.c_wiz_liv.Items.Add("Livello 3: valori medi.")
            Me.c_wiz_liv.Items.Add("Livello 4.")
            Me.c_wiz_liv.Items.Add("Livello 5: minima cautela.")
            'imposta
            Me.c_wiz_liv.SelectedIndex = 2

            ' The indexes 0 to 4 map to the five Scala5Valori levels in CreaRelazioneWizard, from
            ' minimum to maximum. The middle level is preselected only when the list is filled, so
            ' a choice the user makes survives later refreshes.
            Me.c_wiz_liv.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Aggiorna l'attivazione
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaAttivi()

        ' Each method's title box mirrors its active flag, and that method's indicator and
        ' parameter editors are enabled by the same flag. Enabling the tab page itself is left to
        ' CtrAggiornaSemafori, so an inactive method's page can still be opened and re-activated
        ' from its title box.
        Me.c_asseg_tit.Checked = Me.m_mtr.MetAssegnatoAttivo
        Me.c_asseg_sem.Enabled = Me.m_mtr.MetAssegnatoAttivo()
        Me.c_asseg_coe.Enabled = Me.m_mtr.MetAssegnatoAttivo()
        Me.c_asseg_gb0.Enabled = Me.m_mtr.MetAssegnatoAttivo()

        Me.c_coesi_tit.Checked = Me.m_mtr.MetCoesivoAttivo
        Me.c_coesi_sem.Enabled = Me.m_mtr.MetCoesivoAttivo()
        Me.c_coesi_coe.Enabled = Me.m_mtr.MetCoesivoAttivo()
        Me.c_coesi_dp.Enabled = Me.m_mtr.MetCoesivoAttivo()
        Me.c_coesi_kc.Enabled = Me.m_mtr.MetCoesivoAttivo()

        Me.c_brhan_tit.Checked = Me.m_mtr.MetBrinchHansenAttivo
        Me.c_brhan_sem.Enabled = Me.m_mtr.MetBrinchHansenAttivo()
        Me.c_brhan_coe.Enabled = Me.m_mtr.MetBrinchHansenAttivo()

        Me.c_broms_tit.Checked = Me.m_mtr.MetBromsAttivo
        Me.c_broms_sem.Enabled = Me.m_mtr.MetBromsAttivo()
        Me.c_broms_coe.Enabled = Me.m_mtr.MetBromsAttivo()
        Me.c_broms_mc_0.Enabled = Me.m_mtr.MetBromsAttivo()
        Me.c_broms_mc_1.Enabled = Me.m_mtr.MetBromsAttivo()
        Me.c_broms_mc_2.Enabled = Me.m_mtr.MetBromsAttivo()
    End Sub

    ''' <summary>
    ''' Aggoirna gli indicatori dei metodi
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaSemafori()
        ' The pile calculation runs on every indicator refresh. OrElse stops at Nothing data
        ' before Calcola is called, but Calcola still runs when the layer index is negative,
        ' because that test comes last. Its errors go to Err.PattumieraErroriEsteso; the reports
        ' repeat the calculation with their own ErrAscoltaElenco so they can list the messages.
        If ((m_dp Is Nothing) OrElse Not m_dp.Calcola(m_oc, Err.PattumieraErroriEsteso) OrElse (m_ist < 0)) Then
            'errore nel calcolo
            Me.c_tab_asseg.ImageIndex = 6
            ' Image 6 marks a calculation that failed or cannot be made. All four pages and their
            ' indicators get it, and the pages are disabled, so no method can be edited until the
            ' data calculates.
            Me.c_asseg_sem.ImageIndex = 6

            Me.c_tab_coesi.ImageIndex = 6
            Me.c_coesi_sem.ImageIndex = 6

            Me.c_tab_brhan.ImageIndex = 6
            Me.c_brhan_sem.ImageIndex = 6

            Me.c_tab_broms.ImageIndex = 6
            Me.c_broms_sem.ImageIndex = 6

            Me.c_tab_asseg.Enabled = False
            Me.c_tab_coesi.Enabled = False
            Me.c_tab_brhan.Enabled = False
            Me.c_tab_broms.Enabled = False

            Exit Sub
        End If

        ' Image scheme: an active method shows 3 when Indicato, 5 when NonIndicato and 4 for any
        ' other indication. An inactive method uses the same order shifted down by three: 0, 2 and
        ' 1. For example, an inactive Broms judged NonIndicato shows image 2 and switches to 5
        ' once activated.
        Me.c_tab_asseg.Enabled = True
        Me.c_tab_coesi.Enabled = True
        Me.c_tab_brhan.Enabled = True
        Me.c_tab_broms.Enabled = True

        'asseg
        If (Me.m_mtr.MetAssegnatoAttivo()) Then
            ' Suitability is asked for the current pile data and layer. It decides only the image;
            ' the active flag is untouched.
            Select Case (Me.m_mtr.MetAssegnatoDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_asseg.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_asseg.ImageIndex = 5
                Case Else
                    Me.c_tab_asseg.ImageIndex = 4
            End Select
        Else
            Select Case (Me.m_mtr.MetAssegnatoDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_asseg.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_asseg.ImageIndex = 2
                Case Else
                    Me.c_tab_asseg.ImageIndex = 1
            End Select
        End If
        ' The indicator inside the page copies the tab's image so the two always agree; the other
        ' three methods do the same below.
        Me.c_asseg_sem.ImageIndex = Me.c_tab_asseg.ImageIndex

        'coes
        If (Me.m_mtr.MetCoesivoAttivo()) Then
            Select Case (Me.m_mtr.MetCoesivoDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_coesi.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_coesi.ImageIndex = 5
                Case Else
                    Me.c_tab_coesi.ImageIndex = 4
            End Select
        Else
            Select Case (Me.m_mtr.MetCoesivoDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_coesi.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_coesi.ImageIndex = 2
                Case Else
                    Me.c_tab_coesi.ImageIndex = 1
            End Select
        End If
        Me.c_coesi_sem.ImageIndex = Me.c_tab_coesi.ImageIndex

        'BH
        If (Me.m_mtr.MetBrinchHansenAttivo()) Then
            Select Case (Me.m_mtr.MetBrinchHansenDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_brhan.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_brhan.ImageIndex = 5
                Case Else
                    Me.c_tab_brhan.ImageIndex = 4
            End Select
        Else
            Select Case (Me.m_mtr.MetBrinchHansenDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_brhan.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_brhan.ImageIndex = 2
                Case Else
                    Me.c_tab_brhan.ImageIndex = 1
            End Select
        End If
        Me.c_brhan_sem.ImageIndex = Me.c_tab_brhan.ImageIndex

        'Broms
        If (Me.m_mtr.MetBromsAttivo()) Then
            Select Case (Me.m_mtr.MetBromsDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_broms.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_broms.ImageIndex = 5
                Case Else
                    Me.c_tab_broms.ImageIndex = 4
            End Select
        Else
            Select Case (Me.m_mtr.MetBromsDati().Indicato(Me.m_dp, m_ist, False))
                Case Geo.MCalIndicazione.Indicato
                    Me.c_tab_broms.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    Me.c_tab_broms.ImageIndex = 2
                Case Else
                    Me.c_tab_broms.ImageIndex = 1
            End Select
        End If
        Me.c_broms_sem.ImageIndex = Me.c_tab_broms.ImageIndex
    End Sub

    ''' <summary>
    ''' Inserisce una pagina
    ''' </summary>
    ''' <param name="tp"></param>
    ''' <remarks></remarks>
    Private Sub CtrInserisciPagina(ByVal tp As TabPage)
        ' A page already shown is left alone, so activating a method twice changes nothing.
        If (Me.c_tab.TabPages.Contains(tp)) Then
            Exit Sub
        End If

        ' Pages are kept sorted by the integer in Tag. The new page goes before the first shown
        ' page with a larger number, or is appended. For example, with pages tagged 1 and 4 shown,
        ' inserting tag 3 stops at index 1 (4 > 3) and gives 1, 3, 4; inserting into an empty
        ' control appends.
        Dim o_ordi As Integer = Integer.Parse(tp.Tag.ToString)
        Dim o_ordc As Integer

        For i As Integer = 0 To Me.c_tab.TabPages.Count - 1
            o_ordc = Integer.Parse(Me.c_tab.TabPages(i).Tag.ToString)

            If (o_ordc > o_ordi) Then
                'inserisce qui
                Me.c_tab.TabPages.Insert(i, tp)
                Exit Sub
            End If
        Next

        'sta in fondo
        Me.c_tab.TabPages.Add(tp)
    End Sub

    ''' <summary>
    ''' Rimuove una pag
    ''' </summary>
    ''' <param name="tp"></param>
    ''' <remarks></remarks>
    Private Sub CtrRimuoviPagina(ByVal tp As TabPage)
        ' Removing a page that is not shown is ignored.
        If (Me.c_tab.TabPages.Contains(tp) = True) Then
            Me.c_tab.TabPages.Remove(tp)
        End If
    End Sub

#Region "Creazione relazione"
    ''' <summary>
    ''' Relaz web
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreaRelazioneWebCtr()
        ' Builds only the report for the page currently selected in c_webtab. The check and
        ' automatic-setup reports are shown directly by their buttons. A Nothing result leaves the
        ' previous page in the browser.
        Dim rle As RelRelazione = Nothing

        If (Me.c_webtab.SelectedTab Is Me.c_webtab_des) Then
            'descrizione
            rle = CreaRelazioneDescrizione()
        ElseIf (Me.c_webtab.SelectedTab Is Me.c_webtab_por) Then
            'portate
            rle = CreaRelazionePortate()
        ElseIf (Me.c_webtab.SelectedTab Is Me.c_webtab_ido) Then
            'idoneita'
            rle = CreaRelazioneIdoneita()
        End If

        If (rle Is Nothing) Then Exit Sub

        ' Navigation is opened just for loading the report. c_web_DocumentCompleted closes it
        ' again once the page has loaded.
        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True

        App.RelApriWebCtr(rle, Me.c_web)
    End Sub

    ''' <summary>
    ''' Restituisce la relazione delle portate
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreaRelazionePortate() As RelRelazione
        Dim rle As RelRelazione = Nothing
        Dim ple As RelEParagrafo

        'relazione
        If ((Me.m_dp Is Nothing) OrElse (m_ist < 0)) Then
            'errore
            If (Me.c_relpor_gen.Checked) Then
                ' Without data or layer no resistance can be computed, so only descriptions are
                ' shown. With the all-methods option that means every active method; otherwise the
                ' name and description of the selected tab's method.
                rle = New RelRelazione
                ple = New RelEParagrafo(rle)
                'accodo le descrizioni di tutti i metodi attivi
                ple.Inserisci(m_mtr.Descrizione(True))
            Else
                rle = New RelRelazione
                ple = New RelEParagrafo(rle)
                'accodo solo quello selezionato
                Dim ms As Geo.MCalPaloTr = Me.TrMetodoSelezionato
                GeoPalo.AggiungiTestoMetodo(GeoPalo.TrNome(ms), ple, False)
                ple.Inserisci(". ")
                ple.Inserisci(GeoPalo.TrDescrizione(ms))
            End If
            Return rle
        End If

        ' From here the data and layer are present. The calculation is repeated with a fresh error
        ' list so that, on failure, its messages are printed under the heading instead of going to
        ' Err.PattumieraErroriEsteso as in CtrAggiornaSemafori.
        rle = New RelRelazione

        Dim ea As ErrAscoltaElenco

        ea = New ErrAscoltaElenco

        If (Not Me.m_dp.Calcola(Me.m_oc, ea)) Then
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Impossibile eseguire il calcolo.")

            For i As Integer = 0 To ea.Numero - 1
                ple = New RelEParagrafo(rle)
                ple.Inserisci(ea.Errore(i).Testo)
            Next

            Return rle
        End If

        Dim op As GeoPalo.OpzRelazione

        ' The report options wrap rle, so any calculation given op writes its detailed text
        ' straight into this report. op.UMConvenzioni also supplies the unit conventions for the
        ' summary value.
        op = New GeoPalo.OpzRelazione(rle)

        Dim otd As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        ' Optional heading. With all methods, it lists each active method with its suitability in
        ' brackets, comma-separated. Otherwise it shows the selected method's name followed by its
        ' suitability.
        If (Me.c_relpor_int.Checked) Then
            'stampa l'intestazione
            ple = New RelEParagrafo(rle)

            If (Me.c_relpor_gen.Checked) Then
                'All
                'stampa la descrizione di tutti i metodi esplicitando l'indicazione
                Dim ma() As Geo.MCalPaloTr = Me.m_mtr.ElencoMetodiAttivi()

                ple.Inserisci("Metodi: ")
                For i As Integer = 0 To ma.Length - 1
                    If (i > 0) Then ple.Inserisci(", ")
                    GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(ma(i)).Nome(True), ple, True)
                    ple.Inserisci(" (")
                    'indica se indicato
                    Dim ii As Geo.MCalIndicazione = Me.m_mtr.DatiMetodoTr(ma(i)).Indicato(Me.m_dp, Me.m_ist, False)
                    GeoPalo.AggiungiTestoIdoneita(ii, ple, True)
                    ple.Inserisci(")")
                Next
                '-----------------------------------------
            Else
                'solo il selezionato?
                Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato

                'stampa l'intestazione
                GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(mc).Nome(True), ple, False)

                'indica se indicato
                Dim ii As Geo.MCalIndicazione = Me.m_mtr.DatiMetodoTr(mc).Indicato(Me.m_dp, Me.m_ist, False)
                ple.Inserisci(" ")
                GeoPalo.AggiungiTestoIdoneita(ii, ple, False)
            End If
        End If

        ' Optional summary: pile type and the layer's soil, or a red "errore" when the layer has
        ' no soil. Then a calculation without report options fills Portate.TrcParz(m_ist), the
        ' value printed in the last summary paragraph. The detailed calculation below runs again,
        ' so with this option the resistance is computed twice.
        If (Me.c_relpor_ria.Checked) Then
            ple = New RelEParagrafo(rle)
            GeoPalo.AggiungiTestoPalo(Me.m_dp.Palo.Tipo, ple, False)
            ple.Inserisci(" ")
            If (Me.m_dp.StTerreno(m_ist) IsNot Nothing) Then
                GeoPalo.AggiungiTestoTerreno(Me.m_dp.StTerreno(m_ist), ple, False)
            Else
                ple.Inserisci("errore", New RelStileTes(Drawing.Color.Red))
            End If

            ple = New RelEParagrafo(rle)

            If (Me.c_relpor_gen.Checked) Then
                'calcola qui
                Me.m_mtr.CalcolaTr(Me.m_dp, m_ist, m_oc, Nothing)
            Else
                'calcola qui
                Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato
                GeoPalo.CalcolaResistenza(Me.m_mtr.DatiMetodoTr(mc), Me.m_dp, m_ist, Me.m_oc, Nothing, Err.PattumieraErroriEsteso)
            End If

            ple = New RelEParagrafo(rle)
            GeoPalo.AggiungiTestoTr(Me.m_dp.Portate.TrcParz(m_ist), op.UMConvenzioni, ple, True, True)
        End If

        'calcola effettivamente e scrive in rle
        If (Me.c_relpor_gen.Checked) Then
            ' This pass receives op and appends the calculation text after any heading and
            ' summary. With the all-methods option the whole method set goes through
            ' m_mtr.CalcolaTr; otherwise only the selected tab's method goes through
            ' GeoPalo.CalcolaResistenza.
            Me.m_mtr.CalcolaTr(Me.m_dp, m_ist, Me.m_oc, op)
        Else
            Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato
            GeoPalo.CalcolaResistenza(Me.m_mtr.DatiMetodoTr(mc), Me.m_dp, m_ist, Me.m_oc, op, Err.PattumieraErroriEsteso)
        End If

        Return rle
    End Function


    ''' <summary>
    ''' Relazione riassuntiva dei metodi di calcolo e della loro idoneità o ridondanza
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreaRelazioneIdoneita() As RelRelazione
        'scrive anche se non è possibile validare i dati geo
        Dim rle As RelRelazione = Nothing
        ' Unlike the resistance report, missing data and a failed calculation share one red
        ' message. When only data or layer is missing, OrElse stops before Calcola, ea stays empty
        ' and just that line appears.
        Dim ea As New ErrAscoltaElenco

        If ((Me.m_dp Is Nothing) OrElse (m_ist < 0) OrElse (Not Me.m_dp.Calcola(Me.m_oc, ea))) Then
            rle = New RelRelazione
            Dim ple As RelEParagrafo = New RelEParagrafo(rle)
            ple.Inserisci("Impossibile eseguire il calcolo.", New RelStileTes(Drawing.Color.Red))
            For i As Integer = 0 To ea.Numero - 1
                ple = New RelEParagrafo(rle)
                ple.Inserisci(ea.Errore(i).Testo, New RelStileTes(Drawing.Color.Red))
            Next

            Return rle
        End If

        ' With the all-methods option, one suitability table is added per active method, so no
        ' active method gives an empty report. Otherwise only the selected method is shown. When
        ' no page is shown (Disattiva) the function returns Nothing and CreaRelazioneWebCtr keeps
        ' the previous page.
        If (Me.c_relido_gen.Checked) Then
            'una tabella per ogni metodo attivo
            rle = New RelRelazione
            Dim ma() As Geo.MCalPaloTr = Me.m_mtr.ElencoMetodiAttivi()

            For i As Integer = 0 To ma.Length - 1
                CreaRelazioneIdoneitaTabella(ma(i), rle)
            Next
        Else
            'solo quello in uso
            Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato
            If (mc <> Geo.MCalPaloTr.Disattiva) Then
                rle = New RelRelazione
                CreaRelazioneIdoneitaTabella(mc, rle)
            End If
        End If

        Return rle
    End Function


    ''' <summary>
    ''' Aggiunge ad rl la tabella 
    ''' </summary>
    ''' <param name="mtr"></param>
    ''' <param name="rl"></param>
    ''' <remarks></remarks>
    Private Sub CreaRelazioneIdoneitaTabella(ByVal mtr As Geo.MCalPaloTr, ByVal rl As RelRelazione)
        'tabella
        Dim eet As RelETabella = New RelETabella(rl)

        'titolo tabella 'Metodo XX'
        Dim tro As RelTabRiga = New RelTabRiga(eet)

        ' The table is six columns wide: a grey corner cell with no top or left border, then one
        ' column per execution mode. In this title row the second cell spans the five mode
        ' columns.
        Dim tce As RelTabCella = New RelTabCella(tro)
        tce.StileCrea()
        tce.Stile.RigaSup = False
        tce.Stile.RigaSin = False
        tce.Stile.SfoColore = Drawing.Color.LightGray

        tce = New RelTabCella(tro)
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray
        tce.IntervalloColonne = 5
        GeoPalo.AggiungiTestoMetodo(GeoPalo.TrNome(mtr), tce, False)

        tro = New RelTabRiga(eet)

        'intestazione colonne: terr/ modo es palo
        tce = New RelTabCella(tro)
        tce.StileCrea()
        tce.Stile.RigaSup = False
        tce.Stile.RigaSin = False
        tce.Stile.SfoColore = Drawing.Color.LightGray

        ' The header order (Infisso, Trivellato, A elica continua, Micropalo, Avvitato) must match
        ' the order of the TrIndicato calls in each row below, because cells are placed by
        ' position only.
        tce = New RelTabCella(tro)
        tce.Inserisci("Infisso")
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray

        tce = New RelTabCella(tro)
        tce.Inserisci("Trivellato")
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray

        tce = New RelTabCella(tro)
        tce.Inserisci("A elica continua")
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray

        tce = New RelTabCella(tro)
        tce.Inserisci("Micropalo")
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray

        tce = New RelTabCella(tro)
        tce.StileCrea()
        tce.Stile.SfoColore = Drawing.Color.LightGray
        tce.Inserisci("Avvitato")


        tro = New RelTabRiga(eet)

        'terreno non coesivo
        tce = New RelTabCella(tro)
        tce.Inserisci("Non coesivo")

        Dim idi As Geo.MCalIndicazione

        tce = New RelTabCella(tro)
        ' Each soil row is judged on one representative class: ClasseSabbiaMedia for non-cohesive
        ' soil, ClasseArgillaMedia for cohesive soil and ClasseRocciaMediaResistenza for rock. The
        ' cells depend only on the method, execution mode and class, not on the current pile data
        ' or layer.
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        'terreno coesivo
        tro = New RelTabRiga(eet)

        tce = New RelTabCella(tro)
        tce.Inserisci("Coesivo")

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        'roccia
        tro = New RelTabRiga(eet)

        tce = New RelTabCella(tro)
        tce.Inserisci("Roccia")

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Infisso, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Trivellato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.ElicaContinua, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Micropalo, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)

        tce = New RelTabCella(tro)
        idi = GeoPalo.TrIndicato(mtr, Geo.ModEsecPalo.Avvitato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(idi, tce, True)
    End Sub

    ''' <summary>
    ''' Esegue il controllo dei dati del palo/terreno
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreaRelazioneControllo() As RelRelazione
        ' The check report has two parts, pile and soil data and then the method set, followed by
        ' one section per active method. It is shown only by c_ese_con_Click.
        Dim rle As New RelRelazione
        Dim ple As RelEParagrafo

        'controllo dei dati del palo e del terreno
        Dim ea As New ErrAscoltaElenco

        ple = New RelEParagrafo(rle)
        ple.Inserisci("Controllo dati del palo e del terreno.", New RelStileTes(Drawing.Color.Blue, True, True))
        ' Missing data or layer skips the data check, but the method checks below still run.
        If ((m_dp Is Nothing) OrElse (m_ist < 0)) Then
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Dati mancanti.", New RelStileTes(Drawing.Color.Red))
        Else
            'aggiorna nome del palo in ogni controllo!!
            Me.m_dp.Calcola(Me.m_oc, ea)

            ' The Boolean returned by Calcola is ignored here; the message count decides between
            ' "Nessun errore" and the count followed by every message, one red paragraph each.
            If (ea.NumeroErrori() <= 0) Then
                ple = New RelEParagrafo(rle)
                ple.Inserisci("Nessun errore")
            Else
                ple.Inserisci(String.Format("{0} errori", ea.NumeroErrori()))

                For i As Integer = 0 To ea.Numero - 1
                    ple = New RelEParagrafo(rle)
                    ple.Inserisci(ea.Errore(i).Testo, New RelStileTes(Drawing.Color.Red))
                Next
            End If
        End If

        'controllo dei metodi di calcolo
        ea.Svuota()
        ' The same list is emptied and reused, so this part reports only the method set's own
        ' messages.
        m_mtr.Controlla(ea)

        ple = New RelEParagrafo(rle)
        ple.Inserisci("Controllo generale:", New RelStileTes(Drawing.Color.Blue, True, True))
        If (ea.NumeroErrori <= 0) Then
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Nessun errore")
        Else
            ple = New RelEParagrafo(rle)
            ple.Inserisci(String.Format("{0} errori", ea.NumeroErrori))

            For i As Integer = 0 To ea.NumeroErrori - 1
                ple = New RelEParagrafo(rle)
                ple.Inserisci(ea.Errore(i).Testo, New RelStileTes(Drawing.Color.Red))
            Next
        End If

        ' Called for all four methods in a fixed order. Each call returns at once for an inactive
        ' method, so only active methods get a section.
        CreaRelazioneControlloSingolo(Geo.MCalPaloTr.Assegnato, rle, ea)
        CreaRelazioneControlloSingolo(Geo.MCalPaloTr.Coesivo, rle, ea)
        CreaRelazioneControlloSingolo(Geo.MCalPaloTr.BrinchHansen, rle, ea)
        CreaRelazioneControlloSingolo(Geo.MCalPaloTr.Broms, rle, ea)

        Return rle
    End Function

    ''' <summary>
    ''' Controllo singolo
    ''' </summary>
    ''' <param name="mtr"></param>
    ''' <param name="rl"></param>
    ''' <remarks></remarks>
    Private Sub CreaRelazioneControlloSingolo(ByVal mtr As Geo.MCalPaloTr, ByVal rl As RelRelazione, ByVal e As ErrAscoltaElenco)
        ' Inactive methods are skipped. The shared list is emptied before the check so messages
        ' from the previous method do not carry over.
        If (Not Me.m_mtr.Attivo(mtr)) Then
            Exit Sub
        End If

        e.Svuota()
        Me.m_mtr.DatiMetodoTr(mtr).Controlla(e)

        Dim p As RelEParagrafo = New RelEParagrafo(rl)
        GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(mtr).Nome(True), p, False)

        If (e.NumeroErrori <= 0) Then
            p = New RelEParagrafo(rl)
            p.Inserisci("Nessun errore.")
        Else
            For i As Integer = 0 To e.NumeroErrori - 1
                p = New RelEParagrafo(rl)
                p.Inserisci(e.Errore(i).Testo, New RelStileTes(Drawing.Color.Red))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Crea la relazione con i risultati dell'attivazione automatica dei metodi
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreaRelazioneWizard() As RelRelazione
        ' Validates data and layer, then lets m_mtr.Imposta choose and configure the methods at
        ' the level picked in c_wiz_liv, and describes the outcome. The method set is changed as a
        ' side effect, which is why c_wiz_ese_Click reloads the editors and raises ISDatoCambiato
        ' afterwards.
        Dim rle As New RelRelazione
        Dim ple As RelEParagrafo

        'prepara
        If (Me.m_dp Is Nothing) Then
            ' Each precondition stops with its own red message before the method set is changed.
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Errore: dati del palo e del terreno mancanti.", New RelStileTes(Drawing.Color.Red))
            Return rle
        End If

        If (Me.m_ist < 0) Then
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Errore: non è stato indicato lo strato di interesse.", New RelStileTes(Drawing.Color.Red))
            Return rle
        End If

        'valida
        Dim ea As New ErrAscoltaElenco

        ' A failing calculation also stops before Imposta, listing its messages, so the method set
        ' is left untouched.
        If (Not Me.m_dp.Calcola(Me.m_oc, ea)) Then
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Impossibile eseguire il calcolo.")
            For i As Integer = 0 To ea.Numero - 1
                ple = New RelEParagrafo(rle)
                ple.Inserisci(ea.Errore(i).Testo)
            Next
            Return rle
        End If

        'esegue
        Dim lv As Util.Scala5Valori = Util.Scala5Valori.LivelloMedio

        ' The list index maps 0 to 4 onto minimum to maximum. With no selection (-1), the
        ' LivelloMedio default set above stays.
        Select Case Me.c_wiz_liv.SelectedIndex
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


        'ric
        ple = New RelEParagrafo(rle)
        ple.Inserisci("Si è scelto di impostare automaticamente i metodi di calcolo, secondo il tipo di palo e di terreno.")
        ple.Inserisci(" I parametri che vanno definiti dal progettista, all'interno di un intervallo suggerito")
        ple.Inserisci(" dalla letteratura tecnica, sono stati impostati")
        ' The sentence ending is chosen from the same level, so the text states the degree of
        ' caution actually applied.
        Select Case lv
            Case Util.Scala5Valori.LivelloMinimo
                ple.Inserisci(" al valore minimo (massima cautela).")
            Case Util.Scala5Valori.LivelloBasso
                ple.Inserisci(" ad un valore medio-basso (cautelativo).")
            Case Util.Scala5Valori.LivelloMedio
                ple.Inserisci(" al valore medio.")
            Case Util.Scala5Valori.LivelloAlto
                ple.Inserisci(" ad un valore medio alto (alta confidenza).")
            Case Util.Scala5Valori.LivelloMassimo
                ple.Inserisci(" al valore massimo (massima confidenza).")
        End Select

        Dim eae As New RelEInsElementi

        ' Imposta receives the pile data, layer, the c_wiz_usm option, the current Metodo and the
        ' level. It collects its notes in eae and returns a count used for the sentence below: 1
        ' prints the singular sentence, while 3 prints "Sono stati attivati 3 metodi di calcolo."
        Dim mtok As Integer = Me.m_mtr.Imposta(Me.m_dp, Me.m_ist, Me.c_wiz_usm.Checked, Me.m_mtr.Metodo, lv, eae)

        ple = New RelEParagrafo(rle)
        If (mtok = 1) Then
            ple.Inserisci("E' stato attivato un solo metodo di calcolo.")
        Else
            ple.Inserisci(String.Format("Sono stati attivati {0} metodi di calcolo.", mtok))
        End If

        'descrizione
        Dim ma() As Geo.MCalPaloTr = Me.m_mtr.ElencoMetodiAttivi()
        ' The active list is read after Imposta, so it shows the methods the setup left switched
        ' on.
        ple = New RelEParagrafo(rle)
        ple.Inserisci("Metodi attivi: ")
        For i As Integer = 0 To ma.Length - 1
            If (i > 0) Then ple.Inserisci(", ")
            GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(ma(i)).Nome(True), ple, True)
        Next

        'esito
        ple = New RelEParagrafo(rle)
        ' The notes collected by Imposta are appended to the report only when there is at least
        ' one; otherwise a single sentence closes the report.
        If (eae.Numero <= 0) Then
            ple.Inserisci("Impostazione automatica eseguita: nessun errore o indicazione.")
        Else
            ple.Inserisci("Impostazione automatica eseguita: sono presenti errori o indicazioni.")
            rle.Aggiungi(eae)
        End If

        Return rle
    End Function

    ''' <summary>
    ''' Disegna la relazione delle descrizioni e riferimenti
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreaRelazioneDescrizione() As RelRelazione
        ' Description report: for every active method, or only the selected tab's method, an
        ' optional heading with name and suitability, followed by the description that
        ' GeoPalo.TrDescrizione writes into rle.
        Dim rle As RelRelazione = New RelRelazione

        'Descrizione auto
        Dim ple As RelEParagrafo

        ' Suitability in the headings needs data and layer, so without them only a red
        ' missing-data line is shown, even though descriptions would not need them.
        If ((Me.m_dp Is Nothing) OrElse (Me.m_ist < 0)) Then
            'errore
            ple = New RelEParagrafo(rle)
            ple.Inserisci("Dati mancanti.", New RelStileTes(Drawing.Color.Red))
            Return rle
        End If

        If (Me.c_reldes_gen.Checked()) Then
            'generale

            Dim mtt() As Geo.MCalPaloTr = Me.m_mtr.ElencoMetodiAttivi()
            Dim ii As Geo.MCalIndicazione

            For i As Integer = 0 To mtt.Length - 1
                ' The heading option is tested inside the loop, so each method's heading directly
                ' precedes its own description.
                If (Me.c_reldes_int.Checked()) Then
                    'intestazione indicato.
                    ple = New RelEParagrafo(rle)
                    GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(mtt(i)).Nome(True), ple, False)

                    ii = Me.m_mtr.DatiMetodoTr(mtt(i)).Indicato(Me.m_dp, Me.m_ist, False)

                    ple.Inserisci(" ")
                    GeoPalo.AggiungiTestoIdoneita(ii, ple, False)
                End If

                GeoPalo.TrDescrizione(mtt(i), rle)
            Next
        Else
            'specifica
            Dim mc As Geo.MCalPaloTr = Me.TrMetodoSelezionato()
            Dim ii As Geo.MCalIndicazione

            If (Me.c_reldes_int.Checked()) Then
                'intestazione indicato.
                ple = New RelEParagrafo(rle)
                GeoPalo.AggiungiTestoMetodo(Me.m_mtr.DatiMetodoTr(mc).Nome(True), ple, False)

                ii = Me.m_mtr.DatiMetodoTr(mc).Indicato(Me.m_dp, Me.m_ist, False)

                ple.Inserisci(" ")
                GeoPalo.AggiungiTestoIdoneita(ii, ple, False)
            End If
            ' When no page is shown the selected method is Disattiva, and it is passed on as it
            ' is.
            GeoPalo.TrDescrizione(mc, rle)
        End If

        Return rle
    End Function
#End Region

    ''' <summary>
    ''' Segnala ai listner la variazione del dato
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' EventArgs.Empty is passed, so listeners learn only that something changed and must read
        ' the properties themselves.
        RaiseEvent ISDatoCambiato(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Gestione eventi"

    ''' <summary>
    ''' Attiva l'evento visibilechanged
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' The base call comes first so VisibleChanged subscribers still run. The report build is
        ' then deferred by 500 ms through c_tim, and a timer already running is not restarted.
        MyBase.OnVisibleChanged(e)

        If (Me.c_tim.Enabled = True) Then
            'è già in corso
            Exit Sub
        End If

        If (Me.Visible) Then
            Me.c_tim.Interval = 500
            Me.c_tim.Enabled = True
        End If
    End Sub


    Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While suppression is on, the tick returns without stopping the timer, so it tries again
        ' every 500 ms until m_eventoff is cleared.
        If (Me.m_eventoff) Then Exit Sub

        ' The browser can already be disposed when a tick arrives; the build is skipped then, but
        ' the timer is still stopped.
        If Not c_web.IsDisposed Then
            Me.CreaRelazioneWebCtr()
        End If

        Me.c_tim.Enabled = False
    End Sub

    ''' <summary>
    ''' The reports depend on the selected method, so choosing another tab rebuilds the shown
    ''' report.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        If (Me.m_eventoff) Then Exit Sub
        Me.CreaRelazioneWebCtr()
    End Sub
#Region "--Assegnato--"

    Private Sub c_asseg_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_tit.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' User edits follow one sequence: write to the model, refresh enabling and indicators with
        ' events suppressed (the refresh sets Checked on this same box), clear the flag, rebuild
        ' the report, then notify listeners.
        Me.m_mtr.MetAssegnatoAttivo() = Me.c_asseg_tit.Checked()

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_coe.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Only the report and listeners are updated after a coefficient change; the indicators are
        ' not refreshed.
        Me.m_mtr.MetAssegnatoCoef() = Me.c_asseg_coe.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_asseg_plc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_plc.ISNumTextChanging
        If (Me.m_eventoff) Then Exit Sub

        ' Vetoes negative entries before the editor accepts them: -5 is refused, while 0 and any
        ' positive value are allowed.
        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    Private Sub c_asseg_plc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_plc.ISNumTextChanged

        If (Me.m_eventoff) Then Exit Sub

        ' Stores the value accepted through ISNumTextChanging into the Assegnato data, then
        ' rebuilds and notifies.
        Me.m_mtr.MetAssegnatoDati.PressioneLim() = Me.c_asseg_plc.NumValore
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

#End Region


#Region "--Coesivo--"

    Private Sub c_coesi_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_tit.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same sequence as the Assegnato title box: flag, suppressed refresh, report,
        ' notification.
        Me.m_mtr.MetCoesivoAttivo() = Me.c_coesi_tit.Checked()

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coesi_coe.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        Me.m_mtr.MetCoesivoCoef() = Me.c_coesi_coe.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_dp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coesi_dp.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Writes into the Coesivo data object. Like the other parameter editors it rebuilds the
        ' report and notifies, without refreshing the indicators.
        Me.m_mtr.MetCoesivoDati.RapportoZcDiametro = Me.c_coesi_dp.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_kc_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coesi_kc.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        Me.m_mtr.MetCoesivoDati.CoefResistenza() = Me.c_coesi_kc.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

#End Region

#Region "--Brinch Hansen--"

    Private Sub c_brhan_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_brhan_tit.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same sequence as the other title boxes, for Brinch Hansen.
        Me.m_mtr.MetBrinchHansenAttivo() = Me.c_brhan_tit.Checked()

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_brhan_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_brhan_coe.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        Me.m_mtr.MetBrinchHansenCoef() = Me.c_brhan_coe.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub
#End Region

#Region "--Broms--"

    Private Sub c_broms_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_broms_tit.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same sequence as the other title boxes, for Broms.
        Me.m_mtr.MetBromsAttivo() = Me.c_broms_tit.Checked()

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_broms_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_broms_coe.ValueChanged
        If (Me.m_eventoff) Then Exit Sub

        Me.m_mtr.MetBromsCoef() = Me.c_broms_coe.Value()
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_broms_mc_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_broms_mc_0.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Switching radio buttons fires CheckedChanged on both the button being cleared and the
        ' one being set. Acting only when Checked is True writes the model, rebuilds and notifies
        ' once per switch.
        If (c_broms_mc_0.Checked) Then
            m_mtr.MetBromsDati.MetPl = GeoPaloMetTrBroms.MetodoPl.DaClassificazione
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_broms_mc_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_broms_mc_1.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        If (c_broms_mc_1.Checked) Then
            m_mtr.MetBromsDati.MetPl = GeoPaloMetTrBroms.MetodoPl.TerrenoNonCoesivo
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_broms_mc_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_broms_mc_2.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        If (c_broms_mc_2.Checked) Then
            m_mtr.MetBromsDati.MetPl = GeoPaloMetTrBroms.MetodoPl.TerrenoCoesivo
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub
#End Region

#Region "--Barra--"

    Private Sub c_att_t_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_t.Click
        If (Me.m_eventoff) Then Exit Sub

        ' Sets each method's active flag to whether its page is shown. Methods hidden through the
        ' TrAttivaMet properties stay off, while all shown ones are switched on.
        If (Me.c_tab.TabPages.Contains(Me.c_tab_asseg)) Then
            Me.m_mtr.MetAssegnatoAttivo() = True
        Else
            Me.m_mtr.MetAssegnatoAttivo() = False
        End If

        If (Me.c_tab.TabPages.Contains(Me.c_tab_coesi)) Then
            Me.m_mtr.MetCoesivoAttivo() = True
        Else
            Me.m_mtr.MetCoesivoAttivo() = False
        End If

        If (Me.c_tab.TabPages.Contains(Me.c_tab_brhan)) Then
            Me.m_mtr.MetBrinchHansenAttivo() = True
        Else
            Me.m_mtr.MetBrinchHansenAttivo() = False
        End If

        If (Me.c_tab.TabPages.Contains(Me.c_tab_broms)) Then
            Me.m_mtr.MetBromsAttivo() = True
        Else
            Me.m_mtr.MetBromsAttivo() = False
        End If

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_att_n_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_n.Click
        If (Me.m_eventoff) Then Exit Sub

        ' Turns every method off but leaves the pages shown, so the indicators change to their
        ' inactive images.
        Me.m_mtr.MetAssegnatoAttivo() = False
        Me.m_mtr.MetCoesivoAttivo() = False
        Me.m_mtr.MetBrinchHansenAttivo() = False
        Me.m_mtr.MetBromsAttivo() = False

        Me.m_eventoff = True

        Me.CtrAggiornaAttivi()
        Me.CtrAggiornaSemafori()

        Me.m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_mcp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_mcp.SelectedIndexChanged
        If (Me.m_eventoff) Then Exit Sub

        ' The index mapping must match the fill order in CtrAggiorna. An index of -1 (no
        ' selection) leaves Metodo unchanged but still rebuilds and notifies.
        Select Case Me.c_mcp.SelectedIndex
            Case 0
                Me.m_mtr.Metodo() = GeoPaloInsMetTr.MetCalResistenza.Media
            Case 1
                Me.m_mtr.Metodo() = GeoPaloInsMetTr.MetCalResistenza.MediaPesata
            Case 2
                Me.m_mtr.Metodo() = GeoPaloInsMetTr.MetCalResistenza.Minima
            Case 3
                Me.m_mtr.Metodo() = GeoPaloInsMetTr.MetCalResistenza.Massima
        End Select

        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub
#End Region

#Region "--Relazione--"
    Private Sub c_webtab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_webtab.SelectedIndexChanged
        If (Me.m_eventoff) Then Exit Sub
        ' Only the report for the newly selected page is built; reports are not kept between page
        ' changes.
        Me.CreaRelazioneWebCtr()
    End Sub

#Region "---Descrizione---"

    Private Sub c_reldes_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_sel.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' The three report pages share the choice between all methods and the selected method.
        ' Ticking it here ticks the matching option on the other two pages, with m_eventoff set so
        ' their handlers neither cascade nor rebuild three times. Only a newly checked option
        ' acts.
        If (Me.c_reldes_sel.Checked) Then
            Me.m_eventoff = True

            Me.c_relpor_sel.Checked = True
            Me.c_relido_sel.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_reldes_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_gen.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same linking for the all-methods option, started from the description page.
        If (Me.c_reldes_gen.Checked) Then
            Me.m_eventoff = True

            Me.c_relpor_gen.Checked = True
            Me.c_relido_gen.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_reldes_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_int.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub
        ' The heading option changes only the report text, so it just rebuilds.
        Me.CreaRelazioneWebCtr()
    End Sub

#End Region

#Region "---Portate---"
    Private Sub c_relpor_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_gen.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same linking for the all-methods option, started from the resistance page.
        If (Me.c_relpor_gen.Checked) Then
            Me.m_eventoff = True

            Me.c_reldes_gen.Checked = True
            Me.c_relido_gen.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relpor_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_sel.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same linking for the selected-method option, started from the resistance page.
        If (Me.c_relpor_sel.Checked) Then
            Me.m_eventoff = True

            Me.c_reldes_sel.Checked = True
            Me.c_relido_sel.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relpor_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_int.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub
        ' Heading and summary options change only the resistance report text, so they just rebuild
        ' it.
        Me.CreaRelazioneWebCtr()
    End Sub

    Private Sub c_relpor_ria_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_ria.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub
        Me.CreaRelazioneWebCtr()
    End Sub
#End Region

#Region "---Idoneità---"

    Private Sub c_relido_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_gen.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same linking for the all-methods option, started from the suitability page.
        If (Me.c_relido_gen.Checked) Then
            Me.m_eventoff = True

            Me.c_reldes_gen.Checked = True
            Me.c_relpor_gen.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relido_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_sel.CheckedChanged
        If (Me.m_eventoff) Then Exit Sub

        ' Same linking for the selected-method option, started from the suitability page.
        If (Me.c_relido_sel.Checked) Then
            Me.m_eventoff = True

            Me.c_reldes_sel.Checked = True
            Me.c_relpor_sel.Checked = True

            Me.m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If
    End Sub

#End Region

#End Region

#Region "--Wizard--"
    '--
    'devono generare una relazione di validazione dei dati del palo e del terreno
    '--

    Private Sub c_ese_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ese_con.Click
        If (Me.m_eventoff) Then Exit Sub

        ' The check report is loaded straight into the browser, bypassing CreaRelazioneWebCtr and
        ' the report tabs. Navigation is opened here for the same reason as there.
        Dim rle As RelRelazione = Me.CreaRelazioneControllo()

        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True

        App.RelApriWebCtr(rle, Me.c_web)

        m_eventoff = True

        ' The editors, enabling and indicators are reloaded afterwards with events suppressed. No
        ' ISDatoCambiato is raised here, unlike after the automatic setup, since the method set is
        ' not edited.
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()

        m_eventoff = False
    End Sub

    Private Sub c_wiz_ese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_wiz_ese.Click
        If (Me.m_eventoff) Then Exit Sub

        ' Imposta inside the setup report changes the method set. After the report is shown, the
        ' editors, enabling and indicators are reloaded and listeners are notified.
        Dim rle As RelRelazione = Me.CreaRelazioneWizard()

        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True

        App.RelApriWebCtr(rle, Me.c_web)

        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()

        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "--Anteprima--"

    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        ' Once a page has loaded, navigation and drag-and-drop are closed so the report stays
        ' until the next build opens them again.
        Me.c_web.AllowNavigation = False
        Me.c_web.AllowWebBrowserDrop = False
    End Sub

#End Region

#End Region

End Class
