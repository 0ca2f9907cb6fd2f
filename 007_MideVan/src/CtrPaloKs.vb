''' <summary>
''' A user control for editing a GeoPaloInsMetKs set of three Ks methods (Assegnato, Lineare, Palmer
''' e Thompson), with an embedded browser that shows a report built from that set. The four hidden
''' properties supply the shared state: the method set m_mks, the data m_dp, the options m_oc and
''' the layer index m_ist. Any change goes through the same path: set m_eventoff, refresh values,
''' enable states and icons with CtrAggiorna, CtrAggiornaAttivi and CtrAggiornaSemafori, clear the
''' flag, then rebuild the report with CreaRelazioneWebCtr. CreaRelazioneWebCtr picks a report
''' builder from the selected c_webtab page. User edits write straight into m_mks and then raise
''' ISDatoCambiato, while property setters never raise it.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrPaloKs
    '###########################################################################################
    'INIZIO
    'AREA PER PROPRIETA', COSTRUTTORE, EVENTI

    'Ks metodi
    Private m_mks As GeoPaloInsMetKs
    'Dati palo
    Private m_dp As GeoDatiPalo
    'Opzioni di calcolo
    Private m_oc As GeoPalo.OpzCalcolo
    'Indice strato di interesse
    Private m_ist As Int32
    'Evento disattivato
    Private m_eventoff As Boolean


    'Costruttore
    Public Sub New()
        'Inizializzazione componenti
        m_eventoff = True
        InitializeComponent()
        'Inizializzazioni
        m_mks = New GeoPaloInsMetKs()
        ' With no data, CtrAggiornaSemafori shows the error icon on every method tab and disables
        ' the tabs, and the report builders print only the "missing data" text.
        m_dp = Nothing
        ' A fresh options object, so m_oc is never Nothing even before the host assigns one.
        m_oc = New GeoPalo.OpzCalcolo()
        ' -1 means no layer has been chosen. The icon refresh and every report builder treat any
        ' negative value as missing data.
        m_ist = -1
        'Aggiorna
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        CreaRelazioneWebCtr()
        ' The flag is cleared only after the designer and refresh code have set every widget. The
        ' CheckedChanged and ValueChanged handlers fired during that work therefore return early,
        ' without writing back into m_mks or raising ISDatoCambiato.
        m_eventoff = False
    End Sub

    'EVENTI
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised only through SegnalaDatoCambiato, after an edit made in the control's own widgets.
    ''' Assigning the Ks properties from code never raises it.
    ''' </summary>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler

    'PROPRIETA'
    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property KsMetodi() As GeoPaloInsMetKs
        Get
            ' Returns the object held in m_mks. User edits in the control write into the object
            ' this property returns.
            Return m_mks
        End Get
        Set(ByVal value As GeoPaloInsMetKs)
            ' Replacing the method set rebuilds the whole view from it. The flag stays set during
            ' the refresh so that the widget events fired by the refresh are not written back into
            ' the new object.
            m_mks = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            ' The report is rebuilt once, after the flag is cleared. Skipping this call would
            ' leave the browser showing the report for the previous method set.
            CreaRelazioneWebCtr()
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property KsDatiPalo() As GeoDatiPalo
        Get
            Return m_dp
        End Get
        Set(ByVal value As GeoDatiPalo)
            ' New data only affects icons and reports. The refresh calls Calcola on it again and
            ' disables the method tabs when that fails.
            m_dp = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property KsOpzioniCalcolo() As GeoPalo.OpzCalcolo
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoPalo.OpzCalcolo)
            ' The calculation options are passed to every Calcola, CalcolaKs and CalcolaRigidezza
            ' call, so changing them needs the same full refresh as the other properties.
            m_oc = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property KsIndiceStrato() As Int32
        Get
            Return m_ist
        End Get
        Set(ByVal value As Int32)
            ' Any negative value is accepted and means "no layer": icons switch to the error icon
            ' and the reports print their missing-data text.
            m_ist = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property


    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.DefaultValue(0), _
    System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.Description("Stabilisce il metodo di calcolo attualmente selezionato.")> _
    Public Property KsMetodoSelezionato() As Geo.MCalPaloKs
        Get
            ' With every method page removed there is no selected tab to read, so the getter
            ' returns Disattiva.
            If c_tab.TabPages.Count <= 0 Then Return Geo.MCalPaloKs.Disattiva

            ' Each method page carries a numeric Tag, where 1 means Assegnato, 2 Lineare and 3
            ' Palmer e Thompson. For example, a selected page whose Tag is "2" returns Lineare.
            ' Any other number falls to Disattiva, and a Tag that is not an integer makes Parse
            ' throw.
            Select Case Int32.Parse(c_tab.SelectedTab.Tag.ToString)
                Case 1
                    Return Geo.MCalPaloKs.Assegnato
                Case 2
                    Return Geo.MCalPaloKs.Lineare
                Case 3
                    Return Geo.MCalPaloKs.PalmerThompson
                Case Else
                    Return Geo.MCalPaloKs.Disattiva
            End Select
        End Get
        Set(ByVal value As Geo.MCalPaloKs)
            ' Disattiva or any other value leaves the current tab selected.
            Select Case value
                Case Geo.MCalPaloKs.Assegnato
                    c_tab.SelectedTab = c_tab_asseg
                Case Geo.MCalPaloKs.Lineare
                    c_tab.SelectedTab = c_tab_linea
                Case Geo.MCalPaloKs.PalmerThompson
                    c_tab.SelectedTab = c_tab_palto
            End Select
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Stabilisce se attivare il metodo Assegnato.")> _
    Public Property KsAttivaMetAssegnato() As Boolean
        Get
            ' The getter reports whether the page is shown, not the model flag. The title checkbox
            ' changes only m_mks.MetAssegnatoAttivo, so the two can differ.
            Return c_tab.TabPages.Contains(c_tab_asseg)
        End Get
        Set(ByVal value As Boolean)
            ' This setter is the only path that changes both the model flag and the page's
            ' presence in c_tab.
            m_mks.MetAssegnatoAttivo = value

            If value Then
                ' The page goes back into its Tag position, so the tab order stays 1, 2, 3
                ' whatever order pages are re-added in.
                CtrInserisciPagina(c_tab_asseg)
            Else
                CtrRimuoviPagina(c_tab_asseg)
            End If

            ' Values are unchanged, so only enable states and icons are refreshed. The report is
            ' not rebuilt here.
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Stabilisce se attivare il metodo Lineare.")> _
    Public Property KsAttivaMetLineare() As Boolean
        Get
            ' Same rule as KsAttivaMetAssegnato: visibility of the Lineare page, not
            ' m_mks.MetLineareAttivo.
            Return c_tab.TabPages.Contains(c_tab_linea)
        End Get
        Set(ByVal value As Boolean)
            ' Writes the model flag first, so the following refresh reads the new state.
            m_mks.MetLineareAttivo = value

            If value Then
                CtrInserisciPagina(c_tab_linea)
            Else
                CtrRimuoviPagina(c_tab_linea)
            End If

            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    '-------------------------------------------------------------------------------------------
    <System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Stabilisce se attivare il metodo di Palmer e Thompson.")> _
    Public Property KsAttivaMetPalmerThompson() As Boolean
        Get
            ' Same rule as the other two: visibility of the Palmer e Thompson page.
            Return c_tab.TabPages.Contains(c_tab_palto)
        End Get
        Set(ByVal value As Boolean)
            ' Writes the model flag first, so the following refresh reads the new state.
            m_mks.MetPalmerThompsonAttivo = value

            If value Then
                CtrInserisciPagina(c_tab_palto)
            Else
                CtrRimuoviPagina(c_tab_palto)
            End If

            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property


    'METODI PUBBLICI
    '-------------------------------------------------------------------------------------------
    Public Sub KsAggiorna()
        ' Refreshes without touching the selected tab, even when that tab's method is inactive.
        KsAggiorna(False)
    End Sub

    '-------------------------------------------------------------------------------------------
    Public Sub KsAggiorna(ByVal atsel As Boolean)
        ' The whole refresh and any selection change run with events off, so that
        ' c_tab_SelectedIndexChanged does not rebuild the report midway.
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()

        If atsel Then
            ' Read from m_mks after the refresh, so this list matches the current model flags.
            Dim mtat() As Geo.MCalPaloKs = m_mks.ElencoMetodiAttivi
            Dim mtsl As Geo.MCalPaloKs

            ' With no active method the selection is left as it is.
            If mtat.Length > 0 Then
                mtsl = Me.KsMetodoSelezionato
                ' Moves to the first active method only when the current one is not active. For
                ' example, with active methods {Lineare, PalmerThompson} and Assegnato selected,
                ' the Lineare tab is selected.
                If Array.IndexOf(mtat, mtsl) < 0 Then
                    Me.KsMetodoSelezionato = mtat(0)
                End If
            End If
        End If

        m_eventoff = False
        ' A single rebuild after all changes, instead of one per widget event.
        CreaRelazioneWebCtr()
    End Sub

    '-------------------------------------------------------------------------------------------
    Public Sub KsVisualizzaRigidezza()
        m_eventoff = True
        ' Switches the report view to the c_webtab_por page and chooses the "all methods" option
        ' on all three report pages. The flag keeps each of these changes from triggering its own
        ' rebuild.
        c_webtab.SelectedTab = c_webtab_por
        c_relpor_gen.Checked = True
        c_reldes_gen.Checked = True
        c_relido_gen.Checked = True
        m_eventoff = False
        ' The flag is already cleared, so this builds the c_webtab_por report once.
        CreaRelazioneWebCtr()
    End Sub


    'METODI PRIVATI
    '-------------------------------------------------------------------------------------------
    Private Sub CtrAggiorna()
        'Assegnata
        c_asseg_des.Text = GeoPaloMetKsAssegnato.Descrizione
        ' Copies every value from m_mks into the widgets. Callers must have m_eventoff set, or
        ' each assignment would fire a handler that writes the value back and raises
        ' ISDatoCambiato.
        c_asseg_tit.Checked = m_mks.MetAssegnatoAttivo
        c_asseg_coe.Value = m_mks.MetAssegnatoCoef
        ' The displayed value comes from the Assegnato data object held in the method set.
        c_asseg_kso.NumValore = m_mks.MetAssegnatoDati.ModuloReaz
        'Lineare
        c_linea_des.Text = GeoPaloMetKsLineare.Descrizione
        c_linea_tit.Checked = m_mks.MetLineareAttivo
        c_linea_coe.Value = m_mks.MetLineareCoef
        ' A MetKs value with no matching Case leaves both radio buttons as they were.
        Select Case m_mks.MetLineareDati.MetKs
            Case GeoPaloMetKsLineare.MetodoKs.Assegnato
                c_linea_mks_0.Checked = True
            Case GeoPaloMetKsLineare.MetodoKs.Indicativo
                c_linea_mks_1.Checked = True
        End Select
        c_linea_ta.NumValore = m_mks.MetLineareDati.TermA
        c_linea_cb.NumValore = m_mks.MetLineareDati.CoeffB
        ' CoeffKi is stored as a fraction and shown as a percentage: 0.15 displays as 15.
        ' c_linea_ki_ValueChanged divides by 100 on the way back.
        c_linea_ki.Value = m_mks.MetLineareDati.CoeffKi * 100
        'Palmer e Thompson
        c_palto_des.Text = GeoPaloMetKsPalmerThompson.Descrizione
        c_palto_tit.Checked = m_mks.MetPalmerThompsonAttivo
        c_palto_coe.Value = m_mks.MetPalmerThompsonCoef
        ' Palmer e Thompson has two independent choices, MetKl and MetN, each shown by its own
        ' radio pair.
        Select Case m_mks.MetPalmerThompsonDati.MetKl
            Case GeoPaloMetKsPalmerThompson.MetodoKl.Assegnato
                c_palto_mkl_0.Checked = True
            Case GeoPaloMetKsPalmerThompson.MetodoKl.DaClassificazione
                c_palto_mkl_1.Checked = True
        End Select
        c_palto_kl.NumValore = m_mks.MetPalmerThompsonDati.ModuloKl
        Select Case m_mks.MetPalmerThompsonDati.MetN
            Case GeoPaloMetKsPalmerThompson.MetodoN.Assegnato
                c_palto_men_0.Checked = True
            Case GeoPaloMetKsPalmerThompson.MetodoN.DaClassificazione
                c_palto_men_1.Checked = True
        End Select
        c_palto_en.NumValore = m_mks.MetPalmerThompsonDati.EspN
        'Combo metodo di media
        If c_mcp.Items.Count <> 4 Then
            c_mcp.BeginUpdate()
            c_mcp.Items.Clear()
            c_mcp.Items.Add("Media")
            c_mcp.Items.Add("Media Pesata")
            c_mcp.Items.Add("Minima")
            c_mcp.Items.Add("Massima")
            c_mcp.EndUpdate()
        End If
        ' Any Metodo value not listed leaves the combo selection unchanged.
        Select Case m_mks.Metodo
            Case GeoPaloInsMetKs.MetCalRigidezza.Media
                c_mcp.SelectedIndex = 0
            Case GeoPaloInsMetKs.MetCalRigidezza.MediaPesata
                c_mcp.SelectedIndex = 1
            Case GeoPaloInsMetKs.MetCalRigidezza.Minima
                c_mcp.SelectedIndex = 2
            Case GeoPaloInsMetKs.MetCalRigidezza.Massima
                c_mcp.SelectedIndex = 3
        End Select
        'Combo livello di stima
        If c_wiz_liv.Items.Count <> 5 Then
            c_wiz_liv.BeginUpdate()
            c_wiz_liv.Items.Add("Livello 1: massima cautela.")
            c_wiz_liv.Items.Add("Livello 2.")
            c_wiz_liv.Items.Add("Livello 3: valori medi.")
            c_wiz_liv.Items.Add("Livello 4.")
            c_wiz_liv.Items.Add("Livello 5: minima cautela.")
            c_wiz_liv.SelectedIndex = 2
            c_wiz_liv.EndUpdate()
        End If
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Sub CtrAggiornaAttivi()
        'Assegnato
        c_asseg_tit.Checked = m_mks.MetAssegnatoAttivo
        ' The title checkbox is re-synced to the model, then the icon, coefficient and parameter
        ' group are enabled only while the method is active, so an inactive method's parameters
        ' cannot be edited.
        c_asseg_sem.Enabled = m_mks.MetAssegnatoAttivo
        c_asseg_coe.Enabled = m_mks.MetAssegnatoAttivo
        c_asseg_gb0.Enabled = m_mks.MetAssegnatoAttivo
        'Lineare
        c_linea_tit.Checked = m_mks.MetLineareAttivo
        ' Lineare has more groups than the other methods: both radio rows and their container
        ' follow the active flag.
        c_linea_sem.Enabled = m_mks.MetLineareAttivo
        c_linea_coe.Enabled = m_mks.MetLineareAttivo
        c_linea_mk.Enabled = m_mks.MetLineareAttivo
        c_linea_mk0.Enabled = m_mks.MetLineareAttivo
        c_linea_mk1.Enabled = m_mks.MetLineareAttivo
        'Palmer e Thompson
        c_palto_tit.Checked = m_mks.MetPalmerThompsonAttivo
        ' For Palmer e Thompson, both the Kl and the N groups follow the active flag.
        c_palto_sem.Enabled = m_mks.MetPalmerThompsonAttivo
        c_palto_coe.Enabled = m_mks.MetPalmerThompsonAttivo
        c_palto_mkl.Enabled = m_mks.MetPalmerThompsonAttivo
        c_palto_men.Enabled = m_mks.MetPalmerThompsonAttivo
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Sub CtrAggiornaSemafori()
        ' Sets the image of each method tab and of its in-page copy. Active methods get pin icons
        ' (3 to 5), inactive ones get traffic lights (0 to 2), and index 6 marks missing data.
        Dim st As Geo.MCalIndicazione

        'Controllo che ci siano dati sufficienti
        If m_dp Is Nothing OrElse m_dp.Calcola(m_oc, Err.PattumieraErroriEsteso) = False OrElse m_ist < 0 Then
            ' Runs Calcola on every refresh. If there is no data, the calculation fails or no
            ' layer is chosen, all six images become 6 and the method tabs are disabled, so no
            ' Indicato call is made with unusable data.
            c_tab_asseg.ImageIndex = 6
            c_asseg_sem.ImageIndex = 6
            c_tab_linea.ImageIndex = 6
            c_linea_sem.ImageIndex = 6
            c_tab_palto.ImageIndex = 6
            c_palto_sem.ImageIndex = 6
            c_tab_asseg.Enabled = False
            c_tab_linea.Enabled = False
            c_tab_palto.Enabled = False
            Exit Sub
        Else
            ' The tabs are re-enabled here because an earlier refresh may have disabled them.
            c_tab_asseg.Enabled = True
            c_tab_linea.Enabled = True
            c_tab_palto.Enabled = True
        End If

        'Elenco delle icone
        'semaforo verde: 0
        'semaforo giallo: 1
        'semaforo rosso: 2

        'puntina verde: 3
        'puntina gialla: 4
        'puntina rossa: 5

        'errore: 6

        'Assegnato
        If m_mks.MetAssegnatoAttivo Then
            'Puntine
            st = m_mks.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
            ' For an active method, Indicato gives a green pin (3), NonIndicato a red pin (5), and
            ' any other result a yellow pin (4).
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_asseg.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_asseg.ImageIndex = 5
                Case Else
                    c_tab_asseg.ImageIndex = 4
            End Select
        Else
            'Semafori
            st = m_mks.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
            ' Inactive method: the same test drives the traffic light. Indicato gives green (0),
            ' NonIndicato red (2), and anything else yellow (1).
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_asseg.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_asseg.ImageIndex = 2
                Case Else
                    c_tab_asseg.ImageIndex = 1
            End Select
        End If
        ' The icon inside the page always mirrors the tab icon.
        c_asseg_sem.ImageIndex = c_tab_asseg.ImageIndex

        'Lineare
        If m_mks.MetLineareAttivo Then
            'Puntine
            st = m_mks.MetLineareDati.Indicato(m_dp, m_ist, False)
            ' Same mapping as Assegnato, applied to the Lineare data.
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_linea.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_linea.ImageIndex = 5
                Case Else
                    c_tab_linea.ImageIndex = 4
            End Select
        Else
            'Semafori
            st = m_mks.MetLineareDati.Indicato(m_dp, m_ist, False)
            ' Inactive Lineare uses the traffic-light icons.
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_linea.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_linea.ImageIndex = 2
                Case Else
                    c_tab_linea.ImageIndex = 1
            End Select
        End If
        ' Keeps the Lineare page icon equal to its tab icon.
        c_linea_sem.ImageIndex = c_tab_linea.ImageIndex

        'Palmer e Thompson
        If m_mks.MetPalmerThompsonAttivo Then
            'Puntine
            st = m_mks.MetPalmerThompsonDati.Indicato(m_dp, m_ist, False)
            ' Same mapping, applied to the Palmer e Thompson data.
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_palto.ImageIndex = 3
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_palto.ImageIndex = 5
                Case Else
                    c_tab_palto.ImageIndex = 4
            End Select
        Else
            'Semafori
            st = m_mks.MetPalmerThompsonDati.Indicato(m_dp, m_ist, False)
            ' Inactive Palmer e Thompson uses the traffic-light icons.
            Select Case st
                Case Geo.MCalIndicazione.Indicato
                    c_tab_palto.ImageIndex = 0
                Case Geo.MCalIndicazione.NonIndicato
                    c_tab_palto.ImageIndex = 2
                Case Else
                    c_tab_palto.ImageIndex = 1
            End Select
        End If
        ' Keeps the Palmer e Thompson page icon equal to its tab icon.
        c_palto_sem.ImageIndex = c_tab_palto.ImageIndex
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Sub CtrInserisciPagina(ByVal tp As TabPage)
        Dim im As Int32
        Dim i As Int32
        Dim ims As Int32

        ' Inserting a page already shown is a no-op, so the setters can be called repeatedly.
        If c_tab.TabPages.Contains(tp) Then Exit Sub

        ' Keeps pages sorted by Tag. For example, with pages tagged 1 and 3 shown, inserting 2
        ' finds Tag 3 at index 1 and inserts there, giving 1, 2, 3. If no larger Tag is found, the
        ' page is appended at the end.
        im = Int32.Parse(tp.Tag.ToString)
        For i = 0 To c_tab.TabPages.Count - 1
            ims = Int32.Parse(c_tab.TabPages(i).Tag.ToString)
            If ims > im Then
                c_tab.TabPages.Insert(i, tp)
                Exit Sub
            End If
        Next
        c_tab.TabPages.Add(tp)
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Sub CtrRimuoviPagina(ByVal tp As TabPage)
        ' Removing an absent page is likewise a no-op.
        If c_tab.TabPages.Contains(tp) Then c_tab.TabPages.Remove(tp)
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Sub CreaRelazioneWebCtr()
        ' Chooses the builder from the report tab. If another tab is selected, or a builder
        ' returns Nothing, the browser keeps its current page.
        Dim rel As RelRelazione = Nothing

        If c_webtab.SelectedTab Is c_webtab_des Then
            rel = CreaRelazioneDescrizione()
        ElseIf c_webtab.SelectedTab Is c_webtab_por Then
            rel = CreaRelazionePortate()
        ElseIf c_webtab.SelectedTab Is c_webtab_ido Then
            rel = CreaRelazioneIdoneita()
        End If

        If rel Is Nothing Then Exit Sub

        ' Navigation is opened just for this load. c_web_DocumentCompleted closes it again once
        ' the page is in.
        c_web.AllowNavigation = True
        c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rel, c_web)
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Function CreaRelazionePortate() As RelRelazione
        ' Stiffness report. Without data it shows only descriptions. With data it runs Calcola,
        ' then adds the optional header and summary, and always adds the extended calculation.
        Dim rl As RelRelazione = Nothing
        Dim pr As RelEParagrafo
        Dim mtsl As Geo.MCalPaloKs

        'Controllo che ci siano i dati
        If m_dp Is Nothing OrElse m_ist < 0 Then
            ' Without data or layer, only descriptive text is produced: the whole set's
            ' description in "all methods" mode, or the selected method's name and description
            ' otherwise.
            If c_relpor_gen.Checked Then
                'Tutti i metodi attivi
                rl = New RelRelazione

                pr = New RelEParagrafo(rl)
                pr.Inserisci(m_mks.Descrizione(True))

                Return rl
            Else
                'Solo il metodo selezionato
                rl = New RelRelazione

                pr = New RelEParagrafo(rl)
                mtsl = Me.KsMetodoSelezionato

                ' The selected method comes from the current tab. With no method pages it is
                ' Disattiva, and GeoPalo is still asked for its name and description.
                GeoPalo.AggiungiTestoMetodo(GeoPalo.KsNome(mtsl), pr, False)
                pr.Inserisci(". ")
                pr.Inserisci(GeoPalo.KsDescrizione(mtsl))

                Return rl
            End If
        End If

        rl = New RelRelazione
        Dim el As New ErrAscoltaElenco
        Dim pr2 As RelEParagrafo
        Dim r As Int32

        'Eseguo il calcolo
        If m_dp.Calcola(m_oc, el) = False Then
            ' Calcola failed: a heading plus one paragraph per error collected in el.
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Impossibile eseguire il calcolo.")
            For r = 0 To el.Numero - 1
                pr = New RelEParagrafo(rl)
                pr.Inserisci(el.Errore(r).Testo)
            Next

            Return rl
        End If

        ' Wraps this report, so calculations given ore write their detailed output into rl.
        Dim ore As New GeoPalo.OpzRelazione(rl)

        'Metodo UM
        Dim uts As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        'Intestazione
        If c_relpor_int.Checked Then
            ' The header paragraph lists each active method, or the selected one, with its
            ' suitability for the current data and layer.
            pr = New RelEParagrafo(rl)
            If c_relpor_gen.Checked Then
                'Tutti i metodi utilizzati
                Dim mtat() As Geo.MCalPaloKs, im As Int32
                Dim k As Geo.MCalIndicazione
                mtat = m_mks.ElencoMetodiAttivi

                pr.Inserisci("Metodi: ")
                For im = 0 To mtat.Length - 1
                    If im > 0 Then pr.Inserisci(", ")
                    ' Names are separated by ", " from the second one on, each followed by its
                    ' suitability in parentheses, for example "A (x), B (y)".
                    GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mtat(im)).Nome(True), pr, True)
                    pr.Inserisci(" (")
                    k = m_mks.DatiMetodoKs(mtat(im)).Indicato(m_dp, m_ist, False)
                    GeoPalo.AggiungiTestoIdoneita(k, pr, True)
                    pr.Inserisci(")")
                Next
            Else
                'Solo il metodo selezionato
                Dim indic As Geo.MCalIndicazione

                ' In "selected only" mode the name and suitability are separated by a space
                ' instead of parentheses.
                mtsl = Me.KsMetodoSelezionato
                GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mtsl).Nome(True), pr, False)
                indic = m_mks.DatiMetodoKs(mtsl).Indicato(m_dp, m_ist, False)
                pr.Inserisci(" ")
                GeoPalo.AggiungiTestoIdoneita(indic, pr, False)
            End If
        End If

        'Riassunto
        If c_relpor_ria.Checked Then
            'Palo
            pr = New RelEParagrafo(rl)
            ' The summary starts with the pile type and the soil of layer m_ist on one line.
            GeoPalo.AggiungiTestoPalo(m_dp.Palo.Tipo, pr, False)

            'Terreno
            pr.Inserisci(" ")
            ' A layer without soil data prints a red "errore" instead of failing.
            If m_dp.StTerreno(m_ist) IsNot Nothing Then
                GeoPalo.AggiungiTestoTerreno(m_dp.StTerreno(m_ist), pr, False)
            Else
                pr.Inserisci("errore", New RelStileTes(Color.Red))
            End If

            'Calcolo a riassunto
            pr2 = New RelEParagrafo(rl)
            ' The calculation runs without report options, so it adds no detail text. It only has
            ' to run before KsoMed is read below.
            If c_relpor_gen.Checked Then
                'Tutti i metodi utilizzati
                m_mks.CalcolaKs(m_dp, m_ist, m_oc, Nothing)
            Else
                'Solo il metodo selezionato
                mtsl = Me.KsMetodoSelezionato
                ' A single method is computed through GeoPalo.CalcolaRigidezza, and its errors go
                ' to the shared error sink.
                GeoPalo.CalcolaRigidezza(m_mks.DatiMetodoKs(mtsl), m_dp, m_ist, m_oc, Nothing, Err.PattumieraErroriEsteso)
            End If

            'Media
            pr2 = New RelEParagrafo(rl)
            ' KsoMed for the layer is read from m_dp.Portate after the calculation above, so the
            ' summary value follows the all/selected choice.
            GeoPalo.AggiungiTestoKs(m_dp.Portate.KsoMed(m_ist), ore.UMConvenzioni, pr2, True, True)
        End If

        'Calcolo esteso
        If c_relpor_gen.Checked Then
            'Tutti i metodi utilizzati
            m_mks.CalcolaKs(m_dp, m_ist, m_oc, ore)
        Else
            'Solo il metodo selezionato
            mtsl = Me.KsMetodoSelezionato
            ' The extended calculation always runs, and with ore it writes its steps into rl. With
            ' the summary enabled, the calculation therefore runs twice per rebuild.
            GeoPalo.CalcolaRigidezza(m_mks.DatiMetodoKs(mtsl), m_dp, m_ist, m_oc, ore, Err.PattumieraErroriEsteso)
        End If

        ' Returned to CreaRelazioneWebCtr, which opens it in the browser.
        Return rl
    End Function

    '-------------------------------------------------------------------------------------------
    Private Function CreaRelazioneIdoneita() As RelRelazione
        ' Suitability report: one table per method, showing how it rates for reference soil
        ' classes.
        Dim err As New ErrAscoltaElenco
        Dim rl As RelRelazione = Nothing
        Dim pr As RelEParagrafo
        Dim r As Int32

        'Eseguo il calcolo
        If m_dp Is Nothing OrElse m_ist < 0 OrElse m_dp.Calcola(m_oc, err) = False Then
            ' Any missing input or a failed Calcola gives a red error heading followed by the
            ' collected errors. When data or layer is missing, the loop adds nothing because
            ' Calcola was never called.
            rl = New RelRelazione

            pr = New RelEParagrafo(rl)
            pr.Inserisci("Impossibile eseguire il calcolo.", New RelStileTes(Color.Red))

            For r = 0 To err.Numero - 1
                pr = New RelEParagrafo(rl)
                pr.Inserisci(err.Errore(r).Testo, New RelStileTes(Color.Red))
            Next

            Return rl
        End If

        ' "All methods" adds one table per active method. With none active the report is empty but
        ' not Nothing.
        If c_relido_gen.Checked Then
            'Tutti i metodi attivi
            rl = New RelRelazione

            Dim mts() As Geo.MCalPaloKs = m_mks.ElencoMetodiAttivi
            For r = 0 To mts.Length - 1
                CreaRelazioneIdoneitaTabella(mts(r), rl)
            Next
        Else
            Dim mtsl As Geo.MCalPaloKs

            mtsl = Me.KsMetodoSelezionato
            ' With no method page left, rl stays Nothing and CreaRelazioneWebCtr keeps the page
            ' already shown.
            If mtsl <> Geo.MCalPaloKs.Disattiva Then
                rl = New RelRelazione
                CreaRelazioneIdoneitaTabella(mtsl, rl)
            End If
        End If

        Return rl
    End Function

    '-------------------------------------------------------------------------------------------
    Private Sub CreaRelazioneIdoneitaTabella(ByVal mks As Geo.MCalPaloKs, ByVal rl As RelRelazione)
        Dim rt As RelETabella
        Dim tr As RelTabCella
        Dim rg As RelTabRiga
        Dim k As Geo.MCalIndicazione

        ' The table is 6 columns wide: one column of row labels plus five execution types.
        rt = New RelETabella(rl)

        'Intestazione
        rg = New RelTabRiga(rt)

        ' The empty corner cell drops its top and left borders so only the grid around the data is
        ' framed.
        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.RigaSup = False
        tr.Stile.RigaSin = False
        tr.Stile.SfoColore = Color.LightGray

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        ' The method name spans the five data columns of the header row.
        tr.IntervalloColonne = 5
        GeoPalo.AggiungiTestoMetodo(GeoPalo.KsNome(mks), tr, False)

        'Tabella
        rg = New RelTabRiga(rt)

        ' Second row: blank corner cell, then one grey heading for each execution type, in the
        ' same order as the ModEsecPalo values used in the rows below.
        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.RigaSup = False
        tr.Stile.RigaSin = False
        tr.Stile.SfoColore = Color.LightGray

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        tr.Inserisci("Infisso")

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        tr.Inserisci("Trivellato")

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        tr.Inserisci("A elica continua")

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        tr.Inserisci("Micropalo")

        tr = New RelTabCella(rg)
        tr.StileCrea()
        tr.Stile.SfoColore = Color.LightGray
        tr.Inserisci("Avvitato")

        'Terreno non coesivo
        rg = New RelTabRiga(rt)

        ' Each data row pairs one label with one reference class: ClasseSabbiaMedia for
        ' non-cohesive, ClasseArgillaMedia for cohesive and ClasseRocciaMediaResistenza for rock.
        tr = New RelTabCella(rg)
        tr.Inserisci("Non coesivo")

        tr = New RelTabCella(rg)
        ' The rating comes from GeoPalo.KsIndicato for method, execution type and class alone.
        ' m_dp and m_ist are not passed, so the table is the same for any data.
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        'Terreno coesivo
        rg = New RelTabRiga(rt)

        ' Same five columns, using the medium clay class.
        tr = New RelTabCella(rg)
        tr.Inserisci("Coesivo")

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        'Substrato roccioso
        rg = New RelTabRiga(rt)

        ' Same five columns, using the medium-strength rock class.
        tr = New RelTabCella(rg)
        tr.Inserisci("Roccia")

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Infisso, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Trivellato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.ElicaContinua, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Micropalo, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)

        tr = New RelTabCella(rg)
        k = GeoPalo.KsIndicato(mks, Geo.ModEsecPalo.Avvitato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(k, tr, True)
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Function CreaRelazioneControllo() As RelRelazione
        ' Check report shown by the c_ese_con button. It is not reachable through
        ' CreaRelazioneWebCtr.
        Dim rl As New RelRelazione
        Dim pr As RelEParagrafo
        Dim err As New ErrAscoltaElenco
        Dim i As Int32

        pr = New RelEParagrafo(rl)
        pr.Inserisci("Controllo dati del palo e del terreno.", _
                       New RelStileTes(Color.Blue, True, True))

        ' Without data only "Dati mancanti." is written, and the method checks below still run.
        If m_dp Is Nothing OrElse m_ist < 0 Then
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Dati mancanti.", New RelStileTes(Color.Red))
        Else
            ' The return value is ignored. The outcome is judged only by the number of errors the
            ' listener collected.
            m_dp.Calcola(m_oc, err)
            If err.NumeroErrori <= 0 Then
                pr = New RelEParagrafo(rl)
                pr.Inserisci("Nessun errore")
            Else
                ' The error count is appended to the heading paragraph itself, and each error then
                ' gets its own red paragraph.
                pr.Inserisci(String.Format("{0} errori", err.NumeroErrori))
                For i = 0 To err.Numero - 1
                    pr = New RelEParagrafo(rl)
                    pr.Inserisci(err.Errore(i).Testo, New RelStileTes(Color.Red))
                Next
            End If
        End If

        'Controllo generale dei metodi
        err.Svuota()
        ' The same listener is emptied and reused for the check of the whole set.
        m_mks.Controlla(err)

        pr = New RelEParagrafo(rl)
        pr.Inserisci("Controllo generale:", _
                           New RelStileTes(Color.Blue, True, True))

        If err.NumeroErrori <= 0 Then
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Nessun errore")
        Else
            pr = New RelEParagrafo(rl)
            pr.Inserisci(String.Format("{0} errori", err.NumeroErrori))

            For i = 0 To err.NumeroErrori - 1
                pr = New RelEParagrafo(rl)
                pr.Inserisci(err.Errore(i).Testo, New RelStileTes(Color.Red))
            Next
        End If

        'Assegnato
        CreaRelazioneControlloSingolo(Geo.MCalPaloKs.Assegnato, rl, err)

        'Lineare
        CreaRelazioneControlloSingolo(Geo.MCalPaloKs.Lineare, rl, err)

        'Palmer e Thompson
        CreaRelazioneControlloSingolo(Geo.MCalPaloKs.PalmerThompson, rl, err)

        ' The per-method sections above also empty and refill err, so after them it holds only the
        ' last active method's errors.
        Return rl
    End Function

    '-------------------------------------------------------------------------------------------
    Private Sub CreaRelazioneControlloSingolo(ByVal mks As Geo.MCalPaloKs, _
                                              ByVal rl As RelRelazione, _
                                              ByVal e As ErrAscoltaElenco)
        ' Inactive methods get no section at all.
        If m_mks.Attivo(mks) = False Then Exit Sub

        ' Empties the shared listener so each section lists only its own method's errors.
        e.Svuota()
        m_mks.DatiMetodoKs(mks).Controlla(e)

        Dim pr As RelEParagrafo
        Dim i As Int32

        pr = New RelEParagrafo(rl)
        ' The method name heads the section, followed either by "Nessun errore." or by one red
        ' paragraph per error.
        GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mks).Nome(True), pr, False)

        If e.NumeroErrori <= 0 Then
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Nessun errore.")
        Else
            For i = 0 To e.NumeroErrori - 1
                pr = New RelEParagrafo(rl)
                pr.Inserisci(e.Errore(i).Testo, New RelStileTes(Color.Red))
            Next
        End If
    End Sub

    '-------------------------------------------------------------------------------------------
    Private Function CreaRelazioneWizard() As RelRelazione
        ' Wizard report. It checks the inputs, maps the chosen level, lets m_mks.Imposta configure
        ' the methods, then lists the active methods and any messages Imposta produced.
        Dim rl As New RelRelazione
        Dim pr As RelEParagrafo

        'Controllo che ci siano dati sufficienti
        If m_dp Is Nothing Then
            ' Each missing input has its own message and stops before Imposta runs, so m_mks is
            ' not changed.
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Errore: dati del palo e del terreno mancanti.", New RelStileTes(Color.Red))
            Return rl
        End If
        If m_ist < 0 Then
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Errore: non è stato indicato lo strato di interesse.", New RelStileTes(Color.Red))
            Return rl
        End If

        'Eseguo il calcolo per generare l'errore se necessario
        Dim err As New ErrAscoltaElenco
        Dim r As Int32

        'Eseguo il calcolo
        If m_dp.Calcola(m_oc, err) = False Then
            ' A failed Calcola also stops before Imposta, listing the collected errors.
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Impossibile eseguire il calcolo.")
            For r = 0 To err.Numero - 1
                pr = New RelEParagrafo(rl)
                pr.Inserisci(err.Errore(r).Testo)
            Next

            Return rl
        End If

        'Calcolo
        Dim liv As Util.Scala5Valori
        ' Medium is the fallback when the combo has no selection or an index outside 0 to 4.
        liv = Util.Scala5Valori.LivelloMedio
        ' The combo order runs from most cautious to least cautious, so index 0 maps to
        ' LivelloMinimo and index 4 to LivelloMassimo.
        Select Case c_wiz_liv.SelectedIndex
            Case 0
                liv = Util.Scala5Valori.LivelloMinimo
            Case 1
                liv = Util.Scala5Valori.LivelloBasso
            Case 2
                liv = Util.Scala5Valori.LivelloMedio
            Case 3
                liv = Util.Scala5Valori.LivelloAlto
            Case 4
                liv = Util.Scala5Valori.LivelloMassimo
        End Select

        ' Explanatory text, ending with the phrase for the chosen level.
        pr = New RelEParagrafo(rl)
        pr.Inserisci("Si è scelto di impostare automaticamente i metodi di calcolo, secondo il tipo di palo e di terreno.")
        pr.Inserisci(" I parametri che vanno definiti dal progettista, all'interno di un intervallo suggerito")
        pr.Inserisci(" dalla letteratura tecnica, sono stati impostati")
        Select Case liv
            Case Util.Scala5Valori.LivelloMinimo
                pr.Inserisci(" al valore minimo (massima cautela).")
            Case Util.Scala5Valori.LivelloBasso
                pr.Inserisci(" ad un valore medio-basso (cautelativo).")
            Case Util.Scala5Valori.LivelloMedio
                pr.Inserisci(" al valore medio.")
            Case Util.Scala5Valori.LivelloAlto
                pr.Inserisci(" ad un valore medio alto (alta confidenza).")
            Case Util.Scala5Valori.LivelloMassimo
                pr.Inserisci(" al valore massimo (massima confidenza).")
        End Select

        Dim rlms As New RelEInsElementi
        Dim n As Int32

        ' Imposta changes m_mks in place, using the c_wiz_usm option, keeping the current
        ' averaging method and writing its messages into rlms. Its result n is reported as the
        ' number of methods activated.
        n = m_mks.Imposta(m_dp, m_ist, c_wiz_usm.Checked, m_mks.Metodo, liv, rlms)

        pr = New RelEParagrafo(rl)
        ' Singular wording for exactly one method, plural with the count otherwise, including
        ' zero.
        If n = 1 Then
            pr.Inserisci("E' stato attivato un solo metodo di calcolo.")
        Else
            pr.Inserisci(String.Format("Sono stati attivati {0} metodi di calcolo.", n))
        End If

        Dim mtat() As Geo.MCalPaloKs, im As Int32
        ' Read after Imposta, so this list reflects the configuration it just applied.
        mtat = m_mks.ElencoMetodiAttivi

        pr = New RelEParagrafo(rl)
        pr.Inserisci("Metodi attivi: ")
        For im = 0 To mtat.Length - 1
            If im > 0 Then pr.Inserisci(", ")
            GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mtat(im)).Nome(True), pr, True)
        Next

        pr = New RelEParagrafo(rl)
        ' The messages from Imposta are appended only when there is at least one.
        If rlms.Numero <= 0 Then
            pr.Inserisci("Impostazione automatica eseguita: nessun errore o indicazione.")
        Else
            pr.Inserisci("Impostazione automatica eseguita: sono presenti errori o indicazioni.")
            rl.Aggiungi(rlms)
        End If

        Return rl
    End Function

    '-------------------------------------------------------------------------------------------
    Private Function CreaRelazioneDescrizione() As RelRelazione
        ' Description report: optionally each method's name and suitability, followed by its
        ' description.
        Dim rl As New RelRelazione
        Dim pr As RelEParagrafo
        Dim i As Int32, mtat() As Geo.MCalPaloKs

        'Controllo che ci siano i dati
        If m_dp Is Nothing OrElse m_ist < 0 Then
            ' Unlike CreaRelazionePortate, missing data gives only an error line here, not
            ' descriptions.
            pr = New RelEParagrafo(rl)
            pr.Inserisci("Dati mancanti.", New RelStileTes(Color.Red))
            Return rl
        End If

        ' "All methods" describes each active method in list order, and an empty list gives an
        ' empty report.
        If c_reldes_gen.Checked Then
            'Tutti i metodi attivi
            mtat = m_mks.ElencoMetodiAttivi

            Dim n As Geo.MCalIndicazione
            For i = 0 To mtat.Length - 1
                ' The heading with name and suitability is added only when c_reldes_int is
                ' checked, while the description itself is always added.
                If c_reldes_int.Checked Then
                    pr = New RelEParagrafo(rl)
                    GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mtat(i)).Nome(True), pr, False)
                    n = m_mks.DatiMetodoKs(mtat(i)).Indicato(m_dp, m_ist, False)
                    pr.Inserisci(" ")
                    GeoPalo.AggiungiTestoIdoneita(n, pr, False)
                End If
                ' This overload of KsDescrizione writes its paragraphs directly into rl.
                GeoPalo.KsDescrizione(mtat(i), rl)
            Next
        Else
            'Solo il metodo selezionato
            Dim mtsl As Geo.MCalPaloKs

            ' The selected method comes from the current tab, as in the other builders.
            mtsl = Me.KsMetodoSelezionato
            If c_reldes_int.Checked Then
                Dim n As Geo.MCalIndicazione
                pr = New RelEParagrafo(rl)
                GeoPalo.AggiungiTestoMetodo(m_mks.DatiMetodoKs(mtsl).Nome(True), pr, False)
                n = m_mks.DatiMetodoKs(mtsl).Indicato(m_dp, m_ist, False)
                pr.Inserisci(" ")
                GeoPalo.AggiungiTestoIdoneita(n, pr, False)
            End If
            ' Same description call as in the "all methods" branch, for the single selected
            ' method.
            GeoPalo.KsDescrizione(mtsl, rl)
        End If

        Return rl
    End Function

    '-------------------------------------------------------------------------------------------
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate Visual Basic creates for the event, and it
        ' is Nothing when no handler is attached.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        ' Calls each handler in turn with this control as sender. An exception in one handler
        ' stops the remaining ones.
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    'AREA PER EVENTI DI CONTROLLI
    'INIZIO
    '###########################################################################################
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' Lets the base class raise VisibleChanged before the delayed load is scheduled.
        MyBase.OnVisibleChanged(e)

        ' When the control becomes visible, the first report load is deferred to a 500 ms timer.
        ' Nothing is scheduled while hidden or when a load is already pending.
        If c_tim.Enabled OrElse Me.Visible = False Then Exit Sub

        c_tim.Interval = 500
        c_tim.Enabled = True
    End Sub

    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While events are off the tick returns without stopping the timer, so the load is retried
        ' on the next tick.
        If m_eventoff Then Exit Sub
        ' The timer fires once: after building the report, or skipping it because the browser is
        ' disposed, it switches itself off.
        If c_web.IsDisposed = False Then CreaRelazioneWebCtr()
        c_tim.Enabled = False
    End Sub

    Private Sub c_tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        ' Changing the method tab changes KsMetodoSelezionato, which every "selected only" report
        ' depends on.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' The title checkbox changes only the model flag. The page stays in c_tab, unlike with the
    ''' KsAttivaMetAssegnato property.
    ''' </summary>
    Private Sub c_asseg_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetAssegnatoAttivo = c_asseg_tit.Checked
        ' The refresh re-sets this checkbox, so events stay off to avoid re-entering this handler.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        ' Raised last, after icons and report already reflect the change.
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Coefficient of the Assegnato method, copied straight into the model.
    ''' </summary>
    Private Sub c_asseg_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetAssegnatoCoef = c_asseg_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Rejects negative input and allows zero.
    ''' </summary>
    Private Sub c_asseg_kso_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_kso.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only for input that passed the check above, then stores the value in the Assegnato
    ''' data.
    ''' </summary>
    Private Sub c_asseg_kso_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asseg_kso.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetAssegnatoDati.ModuloReaz = c_asseg_kso.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same flow as the Assegnato title: model flag only, then refresh, report and event.
    ''' </summary>
    Private Sub c_linea_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_linea_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetLineareAttivo = c_linea_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Switching a radio pair fires both buttons. Only the one becoming checked acts, so the model
    ''' changes once and the event is raised once.
    ''' </summary>
    Private Sub c_linea_mks_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_linea_mks_0.CheckedChanged
        If m_eventoff = True Then Exit Sub

        If c_linea_mks_0.Checked Then
            m_mks.MetLineareDati.MetKs = GeoPaloMetKsLineare.MetodoKs.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The other half of the pair: selects the Indicativo way of getting Ks.
    ''' </summary>
    Private Sub c_linea_mks_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_linea_mks_1.CheckedChanged
        If m_eventoff = True Then Exit Sub

        If c_linea_mks_1.Checked Then
            m_mks.MetLineareDati.MetKs = GeoPaloMetKsLineare.MetodoKs.Indicativo
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Term A must be zero or more.
    ''' </summary>
    Private Sub c_linea_ta_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_linea_ta.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Stores term A in the Lineare data.
    ''' </summary>
    Private Sub c_linea_ta_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_linea_ta.ISNumTextChanged
        If m_eventoff Then Exit Sub
        m_mks.MetLineareDati.TermA = c_linea_ta.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' CoeffB accepts any value, including negatives.
    ''' </summary>
    Private Sub c_linea_cb_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_linea_cb.ISNumTextChanging
        If m_eventoff Then Exit Sub
        e.ConsentiModifica = True
    End Sub

    ''' <summary>
    ''' Stores CoeffB in the Lineare data.
    ''' </summary>
    Private Sub c_linea_cb_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_linea_cb.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetLineareDati.CoeffB = c_linea_cb.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Stores a percentage as a fraction: 25 in the box becomes 0.25 in CoeffKi.
    ''' </summary>
    Private Sub c_linea_ki_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_linea_ki.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetLineareDati.CoeffKi = c_linea_ki.Value / 100
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same flow as the other title boxes, for Palmer e Thompson.
    ''' </summary>
    Private Sub c_palto_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_palto_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mks.MetPalmerThompsonAttivo = c_palto_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Radio pair for MetKl: only the button becoming checked writes, here Assegnato.
    ''' </summary>
    Private Sub c_palto_mkl_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_palto_mkl_0.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_palto_mkl_0.Checked Then
            m_mks.MetPalmerThompsonDati.MetKl = GeoPaloMetKsPalmerThompson.MetodoKl.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Selects DaClassificazione for MetKl.
    ''' </summary>
    Private Sub c_palto_mkl_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_palto_mkl_1.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_palto_mkl_1.Checked Then
            m_mks.MetPalmerThompsonDati.MetKl = GeoPaloMetKsPalmerThompson.MetodoKl.DaClassificazione
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Kl must be zero or more.
    ''' </summary>
    Private Sub c_palto_kl_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_palto_kl.ISNumTextChanging
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Stores Kl in the Palmer e Thompson data.
    ''' </summary>
    Private Sub c_palto_kl_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_palto_kl.ISNumTextChanged
        If m_eventoff Then Exit Sub
        m_mks.MetPalmerThompsonDati.ModuloKl = c_palto_kl.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Radio pair for MetN: only the button becoming checked writes.
    ''' </summary>
    Private Sub c_palto_men_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_palto_men_0.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_palto_men_0.Checked Then
            m_mks.MetPalmerThompsonDati.MetN = GeoPaloMetKsPalmerThompson.MetodoN.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Selects DaClassificazione for MetN.
    ''' </summary>
    Private Sub c_palto_men_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_palto_men_1.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_palto_men_1.Checked Then
            m_mks.MetPalmerThompsonDati.MetN = GeoPaloMetKsPalmerThompson.MetodoN.DaClassificazione
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other fields, the exponent must be strictly positive, so zero is rejected too.
    ''' </summary>
    Private Sub c_palto_en_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_palto_en.ISNumTextChanging
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the exponent in the Palmer e Thompson data.
    ''' </summary>
    Private Sub c_palto_en_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_palto_en.ISNumTextChanged
        If m_eventoff Then Exit Sub
        m_mks.MetPalmerThompsonDati.EspN = c_palto_en.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Makes each method active exactly when its page is shown in c_tab. For example, with the
    ''' Assegnato and Palmer e Thompson pages shown and Lineare removed, Lineare is switched off.
    ''' </summary>
    Private Sub c_att_t_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_t.Click
        If m_eventoff = True Then Exit Sub

        If c_tab.TabPages.Contains(c_tab_asseg) Then
            m_mks.MetAssegnatoAttivo = True
        Else
            m_mks.MetAssegnatoAttivo = False
        End If

        If c_tab.TabPages.Contains(c_tab_linea) Then
            m_mks.MetLineareAttivo = True
        Else
            m_mks.MetLineareAttivo = False
        End If

        If c_tab.TabPages.Contains(c_tab_palto) Then
            m_mks.MetPalmerThompsonAttivo = True
        Else
            m_mks.MetPalmerThompsonAttivo = False
        End If

        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Switches off all three methods. Pages stay in c_tab and only their icons and enable states
    ''' change.
    ''' </summary>
    Private Sub c_att_n_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_n.Click
        If m_eventoff = True Then Exit Sub

        m_mks.MetAssegnatoAttivo = False
        m_mks.MetLineareAttivo = False
        m_mks.MetPalmerThompsonAttivo = False

        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Index order matches the list built in CtrAggiorna. An index of -1 leaves Metodo unchanged
    ''' but still rebuilds the report and raises the event.
    ''' </summary>
    Private Sub c_mcp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_mcp.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Select Case c_mcp.SelectedIndex
            Case 0
                m_mks.Metodo = GeoPaloInsMetKs.MetCalRigidezza.Media
            Case 1
                m_mks.Metodo = GeoPaloInsMetKs.MetCalRigidezza.MediaPesata
            Case 2
                m_mks.Metodo = GeoPaloInsMetKs.MetCalRigidezza.Minima
            Case 3
                m_mks.Metodo = GeoPaloInsMetKs.MetCalRigidezza.Massima
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub


    ''' <summary>
    ''' Switching report page builds that page's report right away.
    ''' </summary>
    Private Sub c_webtab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_webtab.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' The all/selected choice is shared by the three report pages. Checking "selected" here checks
    ''' it on the other two with events off, so their handlers do not cascade, then rebuilds once.
    ''' </summary>
    Private Sub c_reldes_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_reldes_sel.Checked Then
            m_eventoff = True
            c_relpor_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' Same sync for "all methods". The button being unchecked in the pair does nothing.
    ''' </summary>
    Private Sub c_reldes_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_reldes_gen.Checked Then
            m_eventoff = True
            c_relpor_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' The header option only changes the content of the description report.
    ''' </summary>
    Private Sub c_reldes_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_int.CheckedChanged
        If m_eventoff Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Propagates "all methods" from the stiffness page to the other two pages.
    ''' </summary>
    Private Sub c_relpor_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_gen.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_relpor_gen.Checked Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' Propagates "selected only" from the stiffness page.
    ''' </summary>
    Private Sub c_relpor_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_sel.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_relpor_sel.Checked Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' Header option of the stiffness report.
    ''' </summary>
    Private Sub c_relpor_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_int.CheckedChanged
        If m_eventoff Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Summary option of the stiffness report.
    ''' </summary>
    Private Sub c_relpor_ria_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_ria.CheckedChanged
        If m_eventoff Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Propagates "all methods" from the suitability page.
    ''' </summary>
    Private Sub c_relido_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_gen.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_relido_gen.Checked Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relpor_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' Propagates "selected only" from the suitability page.
    ''' </summary>
    Private Sub c_relido_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_sel.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_relido_sel.Checked Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relpor_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' Shows the check report directly in the browser. It does not raise ISDatoCambiato.
    ''' </summary>
    Private Sub c_ese_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ese_con.Click
        If m_eventoff Then Exit Sub
        Dim rl As RelRelazione

        rl = CreaRelazioneControllo()

        c_web.AllowNavigation = True
        c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rl, c_web)

        m_eventoff = True
        ' The full refresh runs after the report is shown, with events off, so no handler writes
        ' back or rebuilds the report over it.
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Runs the wizard, which reconfigures m_mks through Imposta, so the refresh includes values
    ''' and ISDatoCambiato is raised. Pages in c_tab are not added or removed.
    ''' </summary>
    Private Sub c_wiz_ese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_wiz_ese.Click
        If m_eventoff Then Exit Sub

        Dim rl As RelRelazione

        rl = Me.CreaRelazioneWizard

        c_web.AllowNavigation = True
        c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rl, c_web)

        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        ' Navigation and drop are allowed only during a report load, so a link in the shown report
        ' cannot replace it until the next load reopens them.
        c_web.AllowNavigation = False
        c_web.AllowWebBrowserDrop = False
    End Sub
    'AREA PER EVENTI DI CONTROLLI
    'FINE
    '###########################################################################################
End Class
