' Provides a Windows Forms control for the anchorage-resistance methods: assigned value, Meyerhof
' and Adams, and Ghaly and Clemence. It edits each method's settings, marks one method as active,
' and shows a generated report in an embedded browser. The public properties supply the method
' set, pile data, options and layer index. Each setter sets m_eventoff, refreshes values, enabled
' states and status icons, clears the flag and rebuilds the report. User edits flow the other way:
' the handlers write into m_mra, rebuild the report and raise ISDatoCambiato. The m_eventoff flag
' wraps programmatic control changes so the handlers do not mistake them for user input.
Imports MideVan.Geo
Imports MideVan.Geo.Pali

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrPaloRa
    ''' <summary>Generato alla modifica dei parametri.</summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>Se <see langword="True"/> non genera gli eventi.</summary>
    Private m_eventoff As Boolean
    ''' <summary>I metodi di calcolo della resistenza dell'ancoraggio.</summary>
    Private m_mra As GeoPaloInsMetRa
    ''' <summary>Dati sul palo.</summary>
    Private m_dp As GeoDatiPalo
    ''' <summary>Opzioni di calcolo.</summary>
    Private m_oc As GeoPalo.OpzCalcolo
    ''' <summary>Indice dello strato di interesse.</summary>
    Private m_ist As Integer

    ''' <summary>
    ''' Builds the control with an empty method set, no pile data, default options and no layer,
    ''' then brings every display section up to date before enabling the handlers.
    ''' </summary>
    Sub New()
        ' Set before InitializeComponent because the designer code assigns control values that
        ' raise the handlers. Without the flag those handlers would reach m_mra before it is
        ' created.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiunge le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_mra = New GeoPaloInsMetRa
        ' With no pile data, CtrAggiornaSemafori shows icon 6 and disables the method tabs, and
        ' the report builders print their missing-data text.
        m_dp = Nothing
        m_oc = New GeoPalo.OpzCalcolo
        ' A negative layer index means no layer is chosen. IndiceAlAnt, the icon refresh and every
        ' report builder test for it.
        m_ist = -1

        ' The order matters: values first, then enabled and checked states that depend on
        ' MetAttivo, then icons that need both the data and the options, then the report.
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        ' Called while m_eventoff is still True. CreaRelazioneWebCtr does not test the flag, so
        ' the report is built here anyway.
        CreaRelazioneWebCtr()
        m_eventoff = False
    End Sub


    ''' <summary>La serie dei metodi di calcolo della resistenza dell'ancoraggio.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RaMetodi() As GeoPaloInsMetRa
        Get
            ' Hands back the object the control edits, so callers see the user's changes made
            ' through the handlers.
            Return m_mra
        End Get
        Set(ByVal value As GeoPaloInsMetRa)
            ' The new set becomes the object the handlers write into from now on.
            m_mra = value
            ' Suppresses the handlers while the refresh writes into the controls. Loading new data
            ' then neither writes back into m_mra nor raises ISDatoCambiato.
            m_eventoff = True
            Me.CtrAggiorna()
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
            ' ISDatoCambiato is not raised by the property setters; only the user-driven handlers
            ' and the wizard raise it.
            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>Dati sul palo.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RaDatiPalo() As GeoDatiPalo
        Get
            ' May be Nothing, which every consumer in this control checks before use.
            Return m_dp
        End Get
        Set(ByVal value As GeoDatiPalo)
            ' Nothing is accepted here. The refresh then falls back to the disabled icon state and
            ' the reports print missing-data text.
            m_dp = value
            m_eventoff = True
            Me.CtrAggiorna()
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
            ' Rebuilt after the refresh so the report reflects the new pile data.
            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>Opzioni di calcolo.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RaOpzioniCalcolo() As GeoPalo.OpzCalcolo
        Get
            ' The options object is passed to m_dp.Calcola and to the anchorage calculations
            ' during report building.
            Return m_oc
        End Get
        Set(ByVal value As GeoPalo.OpzCalcolo)
            ' CurMobUsaCTr on these options decides, in CtrAggiorna, whether the transfer-curve
            ' button is enabled.
            m_oc = value
            m_eventoff = True
            Me.CtrAggiorna()
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
            ' Changing the options can change whether Calcola succeeds, so the icons and the
            ' report are both recomputed.
            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>L'indice dello strato di interesse.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RaIndiceStrato() As Integer
        Get
            ' Returns the value as stored, including negative values.
            Return m_ist
        End Get
        Set(ByVal value As Integer)
            ' No range check is done here. A negative value switches the icons to the disabled
            ' state, and the reports to missing-data text.
            m_ist = value
            m_eventoff = True
            Me.CtrAggiorna()
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
            ' The report depends on the layer through IndiceAlAnt and the per-layer suitability
            ' checks, so it is rebuilt.
            CreaRelazioneWebCtr()
        End Set
    End Property

#Region " ProprietàGeneralizzate "

    ''' <summary>Stabilisce il metodo di calcolo attualmente selezionato.</summary>
    <System.ComponentModel.DefaultValue(Geo.MCalPaloRa.Disattiva)> _
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.Description("Stabilisce il metodo di calcolo attualmente selezionato.")> _
    Public Property RaMetodoSelezionato() As MideVan.Geo.MCalPaloRa
        Get
            ' When all three method pages have been removed through the RaAttivaMet properties, no
            ' tab is selected, so Disattiva is reported.
            If Me.c_tab.TabPages.Count <= 0 Then Return MideVan.Geo.MCalPaloRa.Disattiva
            ' Each method page's Tag must hold an integer text, and 1, 2 and 3 map to the three
            ' methods. For example, a selected tab tagged "2" gives MeyerhofAdams. The same tags
            ' keep the page order in CtrInserisciPagina.
            Select Case Integer.Parse(Me.c_tab.SelectedTab.Tag.ToString)
                Case 1
                    Return MideVan.Geo.MCalPaloRa.Assegnato
                Case 2
                    Return MideVan.Geo.MCalPaloRa.MeyerhofAdams
                Case 3
                    Return MideVan.Geo.MCalPaloRa.GhalyClemence
                Case Else
                    Return MideVan.Geo.MCalPaloRa.Disattiva
            End Select
        End Get
        Set(ByVal value As MideVan.Geo.MCalPaloRa)
            ' Disattiva and any unlisted value leave the current tab unchanged. Changing the tab
            ' raises c_tab.SelectedIndexChanged, which rebuilds the report unless m_eventoff is
            ' set.
            Select Case value
                Case MideVan.Geo.MCalPaloRa.Assegnato
                    Me.c_tab.SelectedTab = Me.c_tab_asseg
                Case MideVan.Geo.MCalPaloRa.MeyerhofAdams
                    Me.c_tab.SelectedTab = Me.c_tab_meyad
                Case MideVan.Geo.MCalPaloRa.GhalyClemence
                    Me.c_tab.SelectedTab = Me.c_tab_ghaly
            End Select
        End Set
    End Property

    ''' <summary>Stabilisce se attivare il metodo Assegnato.</summary>
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Stabilisce se attivare il metodo Assegnato.")> _
    Public Property RaAttivaMetAssegnato() As Boolean
        Get
            ' The state is not stored separately: a method counts as shown exactly when its page
            ' is in the tab control.
            Return Me.c_tab.TabPages.Contains(Me.c_tab_asseg)
        End Get
        Set(ByVal value As Boolean)
            ' Showing a page goes through CtrInserisciPagina, which keeps the pages ordered by Tag
            ' whatever order they are re-enabled in.
            If value = True Then
                CtrInserisciPagina(Me.c_tab_asseg)
            Else
                CtrRimuoviPagina(Me.c_tab_asseg)
            End If
            ' Only the enabled states and icons are refreshed here; the report is not rebuilt by
            ' these three setters.
            m_eventoff = True
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>Stabilisce se attivare il metodo Meyerhof e Adams.</summary>
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Stabilisce se attivare il metodo Meyerhof e Adams.")> _
    Public Property RaAttivaMetMeyerhofAdams() As Boolean
        Get
            ' Same rule as for the assigned method, applied to the Meyerhof and Adams page.
            Return Me.c_tab.TabPages.Contains(Me.c_tab_meyad)
        End Get
        Set(ByVal value As Boolean)
            ' Re-inserting lands the page between the other two if both are present, because its
            ' Tag sorts in the middle.
            If value = True Then
                CtrInserisciPagina(Me.c_tab_meyad)
            Else
                CtrRimuoviPagina(Me.c_tab_meyad)
            End If
            ' The handlers are suppressed while the checked state of the title boxes is rewritten.
            m_eventoff = True
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>Stabilisce se attivare il metodo Ghaly e Clemence.</summary>
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Stabilisce se attivare il metodo di Ghaly.")> _
    Public Property RaAttivaMetGhaly() As Boolean
        Get
            ' Same rule as the other two, applied to the Ghaly and Clemence page.
            Return Me.c_tab.TabPages.Contains(Me.c_tab_ghaly)
        End Get
        Set(ByVal value As Boolean)
            ' With the highest Tag, a re-inserted page ends up last.
            If value = True Then
                CtrInserisciPagina(Me.c_tab_ghaly)
            Else
                CtrRimuoviPagina(Me.c_tab_ghaly)
            End If
            m_eventoff = True
            Me.CtrAggiornaAttivi()
            Me.CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

#End Region

#Region " RaAggiorna "
    ''' <summary>Aggiorna il controllo.</summary>
    Public Sub RaAggiorna()
        ' Refreshes without moving to the active method's tab.
        Me.RaAggiorna(False)
    End Sub
    ''' <summary>Aggiorna il controllo.</summary>
    ''' <param name="atsel">Se true visualizza il metodo attivo.</param>
    Public Sub RaAggiorna(ByVal atsel As Boolean)
        ' One flag window covers the whole refresh and the optional tab change. The report is then
        ' built once, at the end, rather than from inside the tab-change handler.
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        ' When atsel is True, the tab showing the active method is brought to the front. For
        ' example, with MeyerhofAdams active and the assigned-value tab showing, the selection
        ' moves to c_tab_meyad.
        If atsel = True Then
            Dim mra As Geo.MCalPaloRa = m_mra.MetAttivo
            ' Nothing is selected when no method is active, so the user's current tab stays.
            If mra <> Geo.MCalPaloRa.Disattiva Then
                Dim savra As Geo.MCalPaloRa = Me.RaMetodoSelezionato
                ' The tab is set only when it differs, so the selected tab is not reassigned
                ' needlessly.
                If mra <> savra Then
                    Me.RaMetodoSelezionato = mra
                End If
            End If
        End If
        m_eventoff = False
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Visualizza la resistenza dell'ancoraggio.
    ''' </summary>
    Public Sub RaVisualizzaResistenza()
        ' Switches the report area to the anchorage tab and puts all three report tabs in their
        ' all-methods mode, inside the flag so the option handlers do not each rebuild the report.
        m_eventoff = True
        Me.c_webtab.SelectedTab = Me.c_webtab_por
        Me.c_relpor_gen.Checked = True
        Me.c_reldes_gen.Checked = True
        Me.c_relido_gen.Checked = True
        m_eventoff = False
        ' A single rebuild produces the anchorage report for the new settings.
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Se esiste, restituisce l'indice della prima altimetria dello strato attivo.</summary>
    Private Function IndiceAlAnt() As Integer
        ' Returns -1 when no pile data or no layer is present. CreaRelazioneAncoraggio then takes
        ' its description-only branch.
        If m_dp Is Nothing Then Return -1
        If m_ist < 0 Then Return -1
        ' StIndiciPaloAlAnt gives the elevation indexes linked to the layer. A Nothing or empty
        ' result also yields -1.
        Dim sti() As Integer = m_dp.StIndiciPaloAlAnt(m_ist)
        If sti Is Nothing OrElse sti.Length <= 0 Then Return -1
        ' The first entry is used: for an array {7, 8} the result is 7, which
        ' CreaRelazioneAncoraggio passes to the calculations and to m_dp.Portate.
        Return sti(0)
    End Function
    ''' <summary>Aggiorna i valori visualizzati nei controlli.</summary>
    Private Sub CtrAggiorna()
        ' Copies the stored values of each method into its controls. The caller keeps m_eventoff
        ' set so these assignments do not flow back through the handlers.
        Me.c_asseg_des.Text = GeoPaloMetRaAssegnato.Descrizione
        ' The title box marks the active method; it is set again in CtrAggiornaAttivi so that that
        ' method can also run on its own.
        Me.c_asseg_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_asseg_rat.NumValore = m_mra.MetAssegnatoDati.ResistenzaLim
        Me.c_asseg_sdt.Value = m_mra.MetAssegnatoDati.RapportoSDLim
        Me.c_meyad_des.Text = GeoPaloMetRaMeyerhofAdams.Descrizione
        Me.c_meyad_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams)
        Me.c_meyad_nu0.NumValore = m_mra.MetMeyerhofAdamsDati.MetNu0Coeff
        Me.c_ghaly_des.Text = GeoPaloMetRaGhaly.Descrizione
        Me.c_ghaly_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        ' The entry order must match the index mapping below and in
        ' c_ghaly_dr0_SelectedIndexChanged. Index 0 is the loosest class and index 4 the densest.
        If Me.c_ghaly_dr0.Items.Count <> 4 Then
            Me.c_ghaly_dr0.BeginUpdate()
            Me.c_ghaly_dr0.Items.Clear()
            Me.c_ghaly_dr0.Items.Add("Molto sciolto (Dr 0%-15%, Nspt=0-4)")
            Me.c_ghaly_dr0.Items.Add("Sciolto (Dr 15%-35%, Nspt=4-10)")
            Me.c_ghaly_dr0.Items.Add("Medio (Dr 35%-65%, Nspt=10-30)")
            Me.c_ghaly_dr0.Items.Add("Denso (Dr 65%-85%, Nspt=30-50)")
            Me.c_ghaly_dr0.Items.Add("Molto denso (Dr 85%-100%, Nspt=oltre 50)")
            Me.c_ghaly_dr0.EndUpdate()
        End If
        ' Maps the stored density class to a list index. Indefinito, or any other value, clears
        ' the selection with -1.
        Select Case m_mra.MetGhalyDati.MetDr0Addensamento
            Case Geo.DrAddensamento.MoltoSciolto
                Me.c_ghaly_dr0.SelectedIndex = 0
            Case Geo.DrAddensamento.Sciolto
                Me.c_ghaly_dr0.SelectedIndex = 1
            Case Geo.DrAddensamento.Medio
                Me.c_ghaly_dr0.SelectedIndex = 2
            Case Geo.DrAddensamento.Denso
                Me.c_ghaly_dr0.SelectedIndex = 3
            Case Geo.DrAddensamento.MoltoDenso
                Me.c_ghaly_dr0.SelectedIndex = 4
            Case Else
                Me.c_ghaly_dr0.SelectedIndex = -1
        End Select
        ' Only the radio button matching the stored choice is set; WinForms unchecks its sibling
        ' in the same group.
        Select Case m_mra.MetGhalyDati.MetDr
            Case GeoPaloMetRaGhaly.MetodoDr.Assegnato
                Me.c_ghaly_mdr_0.Checked = True
            Case GeoPaloMetRaGhaly.MetodoDr.DaTerreno
                Me.c_ghaly_mdr_1.Checked = True
        End Select
        Me.c_ghaly_fi0.NumValore = m_mra.MetGhalyDati.MetFi0Fi
        ' The same pattern is used for the friction-angle source: assigned value or taken from the
        ' soil.
        Select Case m_mra.MetGhalyDati.MetFi
            Case GeoPaloMetRaGhaly.MetodoFi.Assegnato
                Me.c_ghaly_mfi_0.Checked = True
            Case GeoPaloMetRaGhaly.MetodoFi.DaTerreno
                Me.c_ghaly_mfi_1.Checked = True
        End Select
        Me.c_ghaly_gd0.NumValore = m_mra.MetGhalyDati.MetGd0Gd
        ' The same pattern is used for the third Ghaly parameter source.
        Select Case m_mra.MetGhalyDati.MetGd
            Case GeoPaloMetRaGhaly.MetodoGd.Assegnato
                Me.c_ghaly_mgd_0.Checked = True
            Case GeoPaloMetRaGhaly.MetodoGd.DaTerreno
                Me.c_ghaly_mgd_1.Checked = True
        End Select
        ' The transfer-curve dialog button is usable only when the calculation options ask for
        ' transfer curves.
        Me.c_cutr.Enabled = m_oc.CurMobUsaCTr
        ' Fills the five wizard levels and preselects index 2. CreaRelazioneWizard maps that index
        ' to Scala5Valori.LivelloMedio.
        If Me.c_wiz_liv.Items.Count <> 5 Then
            Me.c_wiz_liv.BeginUpdate()
            Me.c_wiz_liv.Items.Add("Livello 1: massima cautela.")
            Me.c_wiz_liv.Items.Add("Livello 2.")
            Me.c_wiz_liv.Items.Add("Livello 3: valori medi.")
            Me.c_wiz_liv.Items.Add("Livello 4.")
            Me.c_wiz_liv.Items.Add("Livello 5: minima cautela.")
            Me.c_wiz_liv.SelectedIndex = 2
            Me.c_wiz_liv.EndUpdate()
        End If
    End Sub
    ''' <summary>Aggiorna i metodi attivi.</summary>
    Private Sub CtrAggiornaAttivi()
        ' Each method's input controls are enabled only while that method is MetAttivo. After
        ' Disattiva, all of them are disabled and all three title boxes are cleared.
        Me.c_asseg_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_asseg_sem.Enabled = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_asseg_gb0.Enabled = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_asseg_rat.Enabled = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_asseg_sdt.Enabled = (m_mra.MetAttivo = MCalPaloRa.Assegnato)
        Me.c_meyad_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams)
        Me.c_meyad_sem.Enabled = (m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams)
        Me.c_meyad_mnu.Enabled = (m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams)
        Me.c_meyad_mnu.Enabled = (m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams)
        Me.c_ghaly_tit.Checked = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        ' The Ghaly group covers three parameter pairs. Each pair has a source choice, a value box
        ' and the two radio buttons.
        Me.c_ghaly_mdr.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mdr_0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_dr0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mdr_1.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mfi.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mfi_0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_fi0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mfi_1.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mgd.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mgd_0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_gd0.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
        Me.c_ghaly_mgd_1.Enabled = (m_mra.MetAttivo = MCalPaloRa.GhalyClemence)
    End Sub
    ''' <summary>Aggiorna i semafori.</summary>
    Private Sub CtrAggiornaSemafori()
        ' Icons are computed only when pile data exist, the calculation succeeds with the current
        ' options, and a layer is chosen. Every other case falls through to the disabled state at
        ' the end.
        If m_dp IsNot Nothing Then
            ' Calcola runs again at each refresh, so the icons follow any change in data or
            ' options. The error list passed here is not shown by this control.
            If m_dp.Calcola(m_oc, Err.PattumieraErroriEsteso) Then
                If m_ist >= 0 Then
                    ' The tabs are re-enabled here because the fallback block below may have
                    ' disabled them on an earlier refresh.
                    Me.c_tab_asseg.Enabled = True
                    Me.c_tab_meyad.Enabled = True
                    Me.c_tab_ghaly.Enabled = True
                    ' The icon index encodes two things. Active methods use 3 to 5 and inactive
                    ' ones 0 to 2; within each triple, Indicato is first, NonIndicato last, and
                    ' any other indication in the middle. For example, an active method judged
                    ' NonIndicato shows icon 5.
                    If m_mra.MetAttivo = MCalPaloRa.Assegnato Then
                        Select Case m_mra.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_asseg.ImageIndex = 3
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_asseg.ImageIndex = 5
                            Case Else
                                Me.c_tab_asseg.ImageIndex = 4
                        End Select
                    Else
                        Select Case m_mra.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_asseg.ImageIndex = 0
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_asseg.ImageIndex = 2
                            Case Else
                                Me.c_tab_asseg.ImageIndex = 1
                        End Select
                    End If
                    ' The small status icon inside the page mirrors the icon on the page's tab.
                    Me.c_asseg_sem.ImageIndex = Me.c_tab_asseg.ImageIndex
                    ' Same encoding for the Meyerhof and Adams method.
                    If m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams Then
                        Select Case m_mra.MetMeyerhofAdamsDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_meyad.ImageIndex = 3
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_meyad.ImageIndex = 5
                            Case Else
                                Me.c_tab_meyad.ImageIndex = 4
                        End Select
                    Else
                        Select Case m_mra.MetMeyerhofAdamsDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_meyad.ImageIndex = 0
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_meyad.ImageIndex = 2
                            Case Else
                                Me.c_tab_meyad.ImageIndex = 1
                        End Select
                    End If
                    Me.c_meyad_sem.ImageIndex = Me.c_tab_meyad.ImageIndex
                    ' Same encoding for the Ghaly and Clemence method.
                    If m_mra.MetAttivo = MCalPaloRa.GhalyClemence Then
                        Select Case m_mra.MetGhalyDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_ghaly.ImageIndex = 3
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_ghaly.ImageIndex = 5
                            Case Else
                                Me.c_tab_ghaly.ImageIndex = 4
                        End Select
                    Else
                        Select Case m_mra.MetGhalyDati.Indicato(m_dp, m_ist, False)
                            Case Geo.MCalIndicazione.Indicato
                                Me.c_tab_ghaly.ImageIndex = 0
                            Case Geo.MCalIndicazione.NonIndicato
                                Me.c_tab_ghaly.ImageIndex = 2
                            Case Else
                                Me.c_tab_ghaly.ImageIndex = 1
                        End Select
                    End If
                    Me.c_ghaly_sem.ImageIndex = Me.c_tab_ghaly.ImageIndex
                    ' Leaves before the fallback block, which would otherwise overwrite the
                    ' computed icons.
                    Exit Sub
                End If
            End If
        End If
        ' Icon 6 marks that no evaluation was possible: missing data, failed calculation, or no
        ' layer.
        Me.c_tab_asseg.ImageIndex = 6
        Me.c_asseg_sem.ImageIndex = 6
        Me.c_tab_meyad.ImageIndex = 6
        Me.c_meyad_sem.ImageIndex = 6
        Me.c_tab_ghaly.ImageIndex = 6
        Me.c_ghaly_sem.ImageIndex = 6
        ' The method pages cannot be used until valid data and a layer are available.
        Me.c_tab_asseg.Enabled = False
        Me.c_tab_meyad.Enabled = False
        Me.c_tab_ghaly.Enabled = False
    End Sub
    ''' <summary>Se non esiste inserisce una pagina.</summary>
    Private Sub CtrInserisciPagina(ByVal tp As TabPage)
        ' Prevents duplicate pages when a method is enabled twice.
        If c_tab.TabPages.Contains(tp) = True Then Exit Sub
        ' The Tag of the page, and of every page already shown, must parse as an integer, or
        ' Integer.Parse throws.
        Dim val As Integer = Integer.Parse(tp.Tag.ToString)
        Dim ani As Integer
        Dim vni As Integer
        ' Inserts before the first page with a larger Tag, keeping the pages in ascending order.
        ' For example, with pages tagged 1 and 3, inserting tag 2 stops at position 1, giving 1,
        ' 2, 3.
        For ani = 0 To c_tab.TabPages.Count - 1
            vni = Integer.Parse(c_tab.TabPages.Item(ani).Tag.ToString)
            If vni > val Then
                c_tab.TabPages.Insert(ani, tp)
                Exit Sub
            End If
        Next
        ' No larger Tag was found, so the page goes at the end.
        c_tab.TabPages.Add(tp)
    End Sub
    ''' <summary>Se esiste rimuove una pagina.</summary>
    Private Sub CtrRimuoviPagina(ByVal tp As TabPage)
        ' Removing a page that is not shown is a no-op.
        If c_tab.TabPages.Contains(tp) = True Then
            c_tab.TabPages.Remove(tp)
        End If
    End Sub
    ''' <summary>Crea la relazione per il web control.</summary>
    Private Sub CreaRelazioneWebCtr()
        ' Chooses the report builder from the selected report tab. Any other tab leaves rl as
        ' Nothing.
        Dim rl As RelRelazione = Nothing
        If Me.c_webtab.SelectedTab Is Me.c_webtab_des Then
            rl = Me.CreaRelazioneDescrizione
        ElseIf Me.c_webtab.SelectedTab Is Me.c_webtab_por Then
            rl = Me.CreaRelazioneAncoraggio
        ElseIf Me.c_webtab.SelectedTab Is Me.c_webtab_ido Then
            rl = Me.CreaRelazioneIdoneita
        End If
        ' When nothing was built, the browser keeps showing its previous document.
        If rl Is Nothing Then Exit Sub
        ' Navigation is opened just for loading the report; c_web_DocumentCompleted closes it
        ' again once the document is loaded.
        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rl, Me.c_web)
    End Sub
    ''' <summary>Crea la relazione della resistenza dell'ancoraggio.</summary>
    Private Function CreaRelazioneAncoraggio() As RelRelazione
        Dim rl As RelRelazione = Nothing
        ' A negative elevation index, like missing data or layer, selects the description-only
        ' branch.
        Dim ial As Integer = Me.IndiceAlAnt
        ' Without data, this branch only names and describes the methods: all three in all-methods
        ' mode, or the selected one otherwise.
        If m_dp Is Nothing OrElse m_ist < 0 OrElse ial < 0 Then
            If Me.c_relpor_gen.Checked = True Then
                Dim mras() As MCalPaloRa = _
                    New MCalPaloRa() {MCalPaloRa.Assegnato, _
                                      MCalPaloRa.MeyerhofAdams, _
                                      MCalPaloRa.GhalyClemence}
                rl = New RelRelazione()
                Dim imra As Integer
                For imra = 0 To mras.Length - 1
                    Dim ep As RelEParagrafo = _
                        New RelEParagrafo(rl)
                    ' The method name is followed by ". " and its description in the same
                    ' paragraph.
                    GeoPalo.AggiungiTestoMetodo(GeoPalo.RaNome(mras(imra)), ep, False)
                    ep.Inserisci(". ")
                    ep.Inserisci(GeoPalo.RaDescrizione(mras(imra)))
                Next
            Else
                rl = New RelRelazione()
                Dim ep As RelEParagrafo = _
                    New RelEParagrafo(rl)
                Dim mra As MCalPaloRa = Me.RaMetodoSelezionato
                GeoPalo.AggiungiTestoMetodo(GeoPalo.RaNome(mra), ep, False)
                ep.Inserisci(". ")
                ep.Inserisci(GeoPalo.RaDescrizione(mra))
            End If
        Else
            ' With data, the pile calculation runs with a fresh error list so that its messages
            ' can be listed in the report.
            rl = New RelRelazione()
            Dim ert As ErrAscoltaElenco = New ErrAscoltaElenco()
            ' On failure the report holds the failure line plus one paragraph per collected
            ' message, and no method calculation runs.
            If m_dp.Calcola(m_oc, ert) = False Then
                Dim ep As RelEParagrafo = _
                    New RelEParagrafo(rl)
                ep.Inserisci("Impossibile eseguire il calcolo.")
                Dim ierr As Integer
                For ierr = 0 To ert.Numero - 1
                    ep = New RelEParagrafo(rl)
                    ep.Inserisci(ert.Errore(ierr).Testo)
                Next
            Else
                ' The report options wrap rl; passing them to the calculations writes their
                ' detailed output into this report.
                Dim opz As New GeoPalo.OpzRelazione(rl)
                Dim ot As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito
                ' The intro paragraph lists the methods with their suitability for this layer. In
                ' all-methods mode they are comma-separated, as in "Metodi: A (…), B (…), C (…)".
                If Me.c_relpor_int.Checked = True Then
                    Dim ep As RelEParagrafo = _
                        New RelEParagrafo(rl)
                    If Me.c_relpor_gen.Checked = True Then
                        Dim mras() As MCalPaloRa = _
                            New MCalPaloRa() {MCalPaloRa.Assegnato, _
                                              MCalPaloRa.MeyerhofAdams, _
                                              MCalPaloRa.GhalyClemence}
                        ep.Inserisci("Metodi: ")
                        Dim imra As Integer
                        For imra = 0 To mras.Length - 1
                            ' Places the separator before every name except the first.
                            If imra > 0 Then
                                ep.Inserisci(", ")
                            End If
                            GeoPalo.AggiungiTestoMetodo( _
                                            Me.m_mra.DatiMetodoRa(mras(imra)).Nome(True), _
                                            ep, True)
                            ep.Inserisci(" (")
                            Dim idneo As Geo.MCalIndicazione = _
                                Me.m_mra.DatiMetodoRa(mras(imra)).Indicato(m_dp, m_ist, False)
                            GeoPalo.AggiungiTestoIdoneita(idneo, ep, True)
                            ep.Inserisci(")")
                        Next
                    Else
                        ' In selected mode only the method on the current tab is named, followed
                        ' by its suitability.
                        Dim mra As MCalPaloRa = Me.RaMetodoSelezionato
                        GeoPalo.AggiungiTestoMetodo(m_mra.DatiMetodoRa(mra).Nome(True), ep, False)
                        Dim idneo As Geo.MCalIndicazione = Me.m_mra.DatiMetodoRa(mra).Indicato(m_dp, m_ist, False)
                        ep.Inserisci(" ")
                        GeoPalo.AggiungiTestoIdoneita(idneo, ep, False)
                    End If
                End If
                ' The summary section names the pile type and the layer's soil. A layer with no
                ' soil object prints a red marker instead.
                If Me.c_relpor_ria.Checked = True Then
                    Dim ep As RelEParagrafo = _
                        New RelEParagrafo(rl)
                    GeoPalo.AggiungiTestoPalo(Me.m_dp.Palo.Tipo, ep, False)
                    ep.Inserisci(" ")
                    If Me.m_dp.StTerreno(Me.m_ist) Is Nothing = False Then
                        GeoPalo.AggiungiTestoTerreno(Me.m_dp.StTerreno(Me.m_ist), ep, False)
                    Else
                        ep.Inserisci("errore", New RelStileTes(Color.Red))
                    End If
                    ep = New RelEParagrafo(rl)
                    If Me.c_relpor_gen.Checked = True Then
                        ' This calculation runs with no report options, before the summary line
                        ' reads m_dp.Portate at index ial. All-methods mode calculates on the
                        ' whole set; selected mode uses only the selected method's data.
                        Me.m_mra.CalcolaRaat(Me.m_dp, ial, Me.m_oc, Nothing)
                    Else
                        Dim mra As MCalPaloRa = RaMetodoSelezionato
                        GeoPalo.CalcolaAncoraggio(Me.m_mra.DatiMetodoRa(mra), Me.m_dp, ial, Me.m_oc, Nothing, Err.PattumieraErroriEsteso)
                    End If
                    ep = New RelEParagrafo(rl)
                    ' Prints the partial anchorage resistance and its second value at elevation
                    ' ial, using the unit conventions of the report options.
                    GeoPalo.AggiungiTestoRa(Me.m_dp.Portate.RaatParz( _
                                ial), Me.m_dp.Portate.RaatSDtParz(ial), opz.UMConvenzioni, ep, True, True)
                End If
                ' The calculation runs again with the report options, so its detailed steps follow
                ' the intro and summary in the report.
                If Me.c_relpor_gen.Checked = True Then
                    Me.m_mra.CalcolaRaat(Me.m_dp, ial, Me.m_oc, opz)
                Else
                    Dim mra As MCalPaloRa = RaMetodoSelezionato
                    GeoPalo.CalcolaAncoraggio(Me.m_mra.DatiMetodoRa(mra), Me.m_dp, ial, Me.m_oc, opz, Err.PattumieraErroriEsteso)
                End If
            End If
        End If
        Return rl
    End Function
    ''' <summary>Crea la relazione di idoneità.</summary>
    Private Function CreaRelazioneIdoneita() As RelRelazione
        Dim rl As RelRelazione = Nothing
        Dim ert As ErrAscoltaElenco = New ErrAscoltaElenco()
        ' The conditions short-circuit: with no data or no layer, Calcola is not called and ert
        ' stays empty, so only the red failure line is written.
        If m_dp Is Nothing OrElse m_ist < 0 OrElse m_dp.Calcola(m_oc, ert) = False Then
            rl = New RelRelazione()
            Dim ep As RelEParagrafo = _
                New RelEParagrafo(rl)
            ep.Inserisci("Impossibile eseguire il calcolo.", New RelStileTes(Color.Red))
            Dim ierr As Integer
            For ierr = 0 To ert.Numero - 1
                ep = New RelEParagrafo(rl)
                ep.Inserisci(ert.Errore(ierr).Testo, New RelStileTes(Color.Red))
            Next
        Else
            ' All-methods mode builds one suitability table per method, in the fixed order
            ' assigned, Meyerhof and Adams, Ghaly and Clemence.
            If Me.c_relido_gen.Checked = True Then
                rl = New RelRelazione()
                Dim mras() As MCalPaloRa = _
                    New MCalPaloRa() {MCalPaloRa.Assegnato, _
                                      MCalPaloRa.MeyerhofAdams, _
                                      MCalPaloRa.GhalyClemence}
                Dim imra As Integer
                For imra = 0 To mras.Length - 1
                    CreaRelazioneIdoneitaTabella(mras(imra), rl)
                Next
            Else
                Dim mra As MCalPaloRa = Me.RaMetodoSelezionato
                ' In selected mode with no tab selected, rl stays Nothing, so CreaRelazioneWebCtr
                ' leaves the browser as it was.
                If mra <> MCalPaloRa.Disattiva Then
                    rl = New RelRelazione()
                    CreaRelazioneIdoneitaTabella(mra, rl)
                End If
            End If
        End If
        Return rl
    End Function
    ''' <summary>Crea la tabella di idoneità.</summary>
    Private Sub CreaRelazioneIdoneitaTabella(ByVal mra As MCalPaloRa, ByVal rl As RelRelazione)
        ' Builds a 6-column grid. The first row holds a corner cell and the method title; the
        ' second holds a corner cell and five execution-type headers. Three more rows give the
        ' suitability for non-cohesive soil, cohesive soil and rock.
        Dim tab As RelETabella = New RelETabella(rl)
        Dim tri As RelTabRiga = New RelTabRiga(tab)
        Dim tce As RelTabCella = New RelTabCella(tri)
        tce.StileCrea()
        ' The corner cells lose their top and left borders and share the grey fill, so the header
        ' area reads as one block.
        tce.Stile.RigaSup = False
        tce.Stile.RigaSin = False
        tce.Stile.SfoColore = Color.LightGray
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        ' Set to 5, the number of execution-type columns in the rows below.
        tce.IntervalloColonne = 5
        GeoPalo.AggiungiTestoMetodo(GeoPalo.RaNome(mra), tce, False)
        tri = New RelTabRiga(tab)
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.RigaSup = False
        tce.Stile.RigaSin = False
        tce.Stile.SfoColore = Color.LightGray
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        ' The header order must match the order of the RaIndicato calls in every row below:
        ' driven, bored, continuous flight auger, micropile, screwed.
        tce.Inserisci("Infisso")
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        tce.Inserisci("Trivellato")
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        tce.Inserisci("A elica continua")
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        tce.Inserisci("Micropalo")
        tce = New RelTabCella(tri)
        tce.StileCrea()
        tce.Stile.SfoColore = Color.LightGray
        tce.Inserisci("Avvitato")
        tri = New RelTabRiga(tab)
        tce = New RelTabCella(tri)
        ' Non-cohesive soil is judged by the representative medium-sand class.
        tce.Inserisci("Non coesivo")
        tce = New RelTabCella(tri)
        Dim mic As MCalIndicazione = _
            GeoPalo.RaIndicato(mra, ModEsecPalo.Infisso, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tri = New RelTabRiga(tab)
        tce = New RelTabCella(tri)
        ' Cohesive soil is judged by the representative medium-clay class.
        tce.Inserisci("Coesivo")
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Infisso, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tri = New RelTabRiga(tab)
        tce = New RelTabCella(tri)
        ' Rock is judged by the medium-strength rock class, through the overload of RaIndicato
        ' that takes a rock class.
        tce.Inserisci("Roccia")
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Infisso, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Trivellato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.ElicaContinua, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Micropalo, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
        tce = New RelTabCella(tri)
        mic = GeoPalo.RaIndicato(mra, ModEsecPalo.Avvitato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(mic, tce, True)
    End Sub
    ''' <summary>Crea la relazione di controllo dei dati.</summary>
    Private Function CreaRelazioneControllo() As RelRelazione
        ' Builds a three-part check report. Part one checks the pile and soil data through
        ' Calcola, part two the method set as a whole, and part three each active method on its
        ' own. One error list is reused and emptied between the parts.
        Dim rl As RelRelazione = New RelRelazione()
        Dim ert As ErrAscoltaElenco = New ErrAscoltaElenco()
        Dim iel As Integer
        Dim ep As RelEParagrafo = _
            New RelEParagrafo(rl)
        ep.Inserisci("Controllo dati del palo e del terreno.", _
                     New RelStileTes(Color.Blue, True, True))
        ' Without data or a layer, the data check is replaced by a red missing-data line, but the
        ' method checks still follow.
        If m_dp Is Nothing OrElse m_ist < 0 Then
            ep = New RelEParagrafo(rl)
            ep.Inserisci("Dati mancanti.", _
                         New RelStileTes(Color.Red))
        Else
            ' The return value is not used. The number of collected errors decides what is
            ' printed.
            m_dp.Calcola(m_oc, ert)
            If ert.NumeroErrori <= 0 Then
                ep = New RelEParagrafo(rl)
                ep.Inserisci("Nessun errore")
            Else
                ' The error count is appended to the heading paragraph, and each message follows
                ' in its own red paragraph.
                ep.Inserisci(String.Format("{0} errori", ert.NumeroErrori))
                For iel = 0 To ert.Numero - 1
                    ep = New RelEParagrafo(rl)
                    ep.Inserisci(ert.Errore(iel).Testo, _
                                 New RelStileTes(Color.Red))
                Next
            End If
        End If
        ' Emptied so the messages from the data check are not counted again in the general check.
        ert.Svuota()
        m_mra.Controlla(ert)
        ep = New RelEParagrafo(rl)
        ep.Inserisci("Controllo generale:", _
                         New RelStileTes(Color.Blue, True, True))
        If ert.NumeroErrori <= 0 Then
            ep = New RelEParagrafo(rl)
            ep.Inserisci("Nessun errore")
        Else
            ep = New RelEParagrafo(rl)
            ep.Inserisci(String.Format("{0} errori", ert.NumeroErrori))
            For iel = 0 To ert.NumeroErrori - 1
                ep = New RelEParagrafo(rl)
                ep.Inserisci(ert.Errore(iel).Testo, _
                             New RelStileTes(Color.Red))
            Next
        End If
        ' Per-method checks run in the fixed order of the suitability tables.
        ' CreaRelazioneControlloSingolo skips any method that is not active.
        CreaRelazioneControlloSingolo(Geo.MCalPaloRa.Assegnato, rl, ert)
        CreaRelazioneControlloSingolo(Geo.MCalPaloRa.MeyerhofAdams, rl, ert)
        CreaRelazioneControlloSingolo(Geo.MCalPaloRa.GhalyClemence, rl, ert)
        Return rl
    End Function
    ''' <summary>Crea la relazione di controllo dei dati.</summary>
    Private Sub CreaRelazioneControlloSingolo(ByVal mra As Geo.MCalPaloRa, ByVal rl As RelRelazione, _
                                              ByVal e As ErrAscoltaElenco)
        ' Inactive methods add nothing to the report.
        If m_mra.Attivo(mra) Then
            ' Each method is checked against an emptied list, so the messages of one method are
            ' not reported under another.
            e.Svuota()
            m_mra.DatiMetodoRa(mra).Controlla(e)
            Dim ep As RelEParagrafo = New RelEParagrafo(rl)
            GeoPalo.AggiungiTestoMetodo(m_mra.DatiMetodoRa(mra).Nome(True), ep, False)
            If e.NumeroErrori <= 0 Then
                ep = New RelEParagrafo(rl)
                ep.Inserisci("Nessun errore.")
            Else
                Dim ie As Integer
                For ie = 0 To e.NumeroErrori - 1
                    ep = New RelEParagrafo(rl)
                    ep.Inserisci(e.Errore(ie).Testo, New RelStileTes(Color.Red))
                Next
            End If
        End If
    End Sub
    ''' <summary>Crea la relazione Wizard.</summary>
    Private Function CreaRelazioneWizard() As RelRelazione
        ' Runs the automatic setup and describes it. Missing data, a missing layer and a failed
        ' calculation each end the report early with an error, before m_mra is touched.
        Dim rl As RelRelazione = New RelRelazione()
        Dim ep As RelEParagrafo
        If m_dp Is Nothing Then
            ep = _
                New RelEParagrafo(rl)
            ep.Inserisci("Errore: dati del palo e del terreno mancanti.", _
                         New RelStileTes(Color.Red))
            Return rl
        End If
        If m_ist < 0 Then
            ep = _
                New RelEParagrafo(rl)
            ep.Inserisci("Errore: non è stato indicato lo strato di interesse.", _
                         New RelStileTes(Color.Red))
            Return rl
        End If
        Dim ert As ErrAscoltaElenco = New ErrAscoltaElenco()
        ' The calculation must succeed before the method set is configured, because Imposta works
        ' on this pile and layer.
        If m_dp.Calcola(m_oc, ert) = False Then
            ep = _
                New RelEParagrafo(rl)
            ep.Inserisci("Impossibile eseguire il calcolo.")
            Dim ierr As Integer
            For ierr = 0 To ert.Numero - 1
                ep = New RelEParagrafo(rl)
                ep.Inserisci(ert.Errore(ierr).Testo)
            Next
            Return rl
        End If

        ' Maps the wizard list index to the five-level scale. For example, index 0 becomes
        ' LivelloMinimo. The default covers a list with no selection.
        Dim scl As MideVan.Util.Scala5Valori = Util.Scala5Valori.LivelloMedio
        Select Case c_wiz_liv.SelectedIndex
            Case 0
                scl = Util.Scala5Valori.LivelloMinimo
            Case 1
                scl = Util.Scala5Valori.LivelloBasso
            Case 2
                scl = Util.Scala5Valori.LivelloMedio
            Case 3
                scl = Util.Scala5Valori.LivelloAlto
            Case 4
                scl = Util.Scala5Valori.LivelloMassimo
        End Select

        ep = _
            New RelEParagrafo(rl)
        ' The text states that the chosen level fixed the designer-defined parameters within a
        ' suggested range. The level phrase below completes the sentence.
        ep.Inserisci("Si è scelto di impostare automaticamente i metodi di calcolo, secondo il tipo di palo e di terreno.")
        ep.Inserisci(" I parametri che vanno definiti dal progettista, all'interno di un intervallo suggerito")
        ep.Inserisci(" dalla letteratura tecnica, sono stati impostati")
        Select Case scl
            Case Util.Scala5Valori.LivelloMinimo
                ep.Inserisci(" al valore minimo (massima cautela).")
            Case Util.Scala5Valori.LivelloBasso
                ep.Inserisci(" ad un valore medio-basso (cautelativo).")
            Case Util.Scala5Valori.LivelloMedio
                ep.Inserisci(" al valore medio.")
            Case Util.Scala5Valori.LivelloAlto
                ep.Inserisci(" ad un valore medio alto (alta confidenza).")
            Case Util.Scala5Valori.LivelloMassimo
                ep.Inserisci(" al valore massimo (massima confidenza).")
        End Select

        Dim ei As New RelEInsElementi
        ' The step that changes state: Imposta reconfigures m_mra for this pile, layer and level,
        ' and collects its messages in ei. c_wiz_ese_Click then refreshes the controls from m_mra
        ' and raises ISDatoCambiato.
        m_mra.Imposta(m_dp, m_ist, scl, ei)

        ep = New RelEParagrafo(rl)
        ep.Inserisci("E' stato attivato un solo metodo di calcolo.")
        ' Reads the active method after Imposta, so the report names the method the wizard chose.
        Dim mra As MCalPaloRa = m_mra.MetAttivo
        ep = New RelEParagrafo(rl)
        ep.Inserisci("Metodo attivo: ")
        GeoPalo.AggiungiTestoMetodo(m_mra.DatiMetodoRa(mra).Nome(True), ep, True)
        ep = New RelEParagrafo(rl)
        ' The collected messages are appended to the report only when there are any.
        If ei.Numero <= 0 Then
            ep.Inserisci("Impostazione automatica eseguita: nessun errore o indicazione.")
        Else
            ep.Inserisci("Impostazione automatica eseguita: sono presenti errori o indicazioni.")
            rl.Aggiungi(ei)
        End If
        Return rl
    End Function
    ''' <summary>Crea la relazione dei metodi.</summary>
    Private Function CreaRelazioneDescrizione() As RelRelazione
        ' Describes the methods. With no data or no layer, only a red missing-data line is
        ' written.
        Dim rl As RelRelazione = New RelRelazione()
        If m_dp Is Nothing OrElse m_ist < 0 Then
            Dim ep As RelEParagrafo = _
                New RelEParagrafo(rl)
            ep.Inserisci("Dati mancanti.", _
                         New RelStileTes(Color.Red))
            Return rl
        End If
        ' In all-methods mode, each method gets an optional header line with its suitability,
        ' followed by its description.
        If Me.c_reldes_gen.Checked = True Then
            Dim mras() As MCalPaloRa = _
                New MCalPaloRa() {MCalPaloRa.Assegnato, _
                                  MCalPaloRa.MeyerhofAdams, _
                                  MCalPaloRa.GhalyClemence}
            Dim imra As Integer
            For imra = 0 To mras.Length - 1
                ' The header line with suitability appears only when the intro option of the
                ' description tab is checked.
                If Me.c_reldes_int.Checked = True Then
                    Dim ep As RelEParagrafo = _
                        New RelEParagrafo(rl)
                    GeoPalo.AggiungiTestoMetodo(m_mra.DatiMetodoRa(mras(imra)).Nome(True), ep, False)
                    Dim idn As Geo.MCalIndicazione = m_mra.DatiMetodoRa(mras(imra)).Indicato(m_dp, m_ist, False)
                    ep.Inserisci(" ")
                    GeoPalo.AggiungiTestoIdoneita(idn, ep, False)
                End If
                GeoPalo.RaDescrizione(mras(imra), rl)
            Next
        Else
            ' Selected mode describes only the method on the current tab.
            Dim mra As MCalPaloRa = Me.RaMetodoSelezionato
            If Me.c_reldes_int.Checked = True Then
                Dim ep As RelEParagrafo = _
                    New RelEParagrafo(rl)
                GeoPalo.AggiungiTestoMetodo(m_mra.DatiMetodoRa(mra).Nome(True), ep, False)
                Dim idn As Geo.MCalIndicazione = m_mra.DatiMetodoRa(mra).Indicato(m_dp, m_ist, False)
                ep.Inserisci(" ")
                GeoPalo.AggiungiTestoIdoneita(idn, ep, False)
            End If
            GeoPalo.RaDescrizione(mra, rl)
        End If
        Return rl
    End Function
    ''' <summary>Invia la proprietà modificata.</summary>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate VB creates for the event. It is Nothing when
        ' no handler is attached.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' Calls each attached handler in turn with this control and empty arguments. An exception
        ' in one handler stops the remaining ones.
        Dim dlgt() As [Delegate] = ISDatoCambiatoEvent.GetInvocationList()
        Dim sngd As CtrPaloRa.ISDatoCambiatoEventHandler
        Dim idlgt As Integer
        For idlgt = 0 To dlgt.Length - 1
            sngd = DirectCast(dlgt(idlgt), CtrPaloRa.ISDatoCambiatoEventHandler)
            sngd.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
    ''' <summary>
    ''' Se tim non è attivo attiva tim in modo da attendere un certo intervallo di tempo
    ''' prima di forzare la creazione della relazione.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' The report is built from a timer 500 ms after the control becomes visible. The wait is
        ' skipped if the timer is already running.
        MyBase.OnVisibleChanged(e)
        If Me.c_tim.Enabled = True Then Exit Sub
        If Me.Visible = True Then
            Me.c_tim.Interval = 500
            Me.c_tim.Enabled = True
        End If
    End Sub

    ''' <summary>Forza aggiornamento.</summary>
    Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While the flag is set, the tick returns without stopping the timer, so it fires again
        ' each interval until the flag is cleared.
        If m_eventoff = True Then Exit Sub
        ' Skips the build once the browser has been disposed, which can happen while the control
        ' is being torn down.
        If c_web.IsDisposed = False Then
            CreaRelazioneWebCtr()
        End If
        ' Stopped after one build; the next visibility change starts it again.
        Me.c_tim.Enabled = False
    End Sub
    ''' <summary>Aggiorna la relazione nel web.</summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        ' In selected mode the report depends on the method tab, so a tab change rebuilds it.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_asseg_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_tit.CheckedChanged
        ' Unchecking a title box does not change MetAttivo; only checking one makes its method
        ' active. The other boxes are then cleared by CtrAggiornaAttivi.
        If m_eventoff = True Then Exit Sub
        If Me.c_asseg_tit.Checked = True Then
            m_mra.MetAttivo = MCalPaloRa.Assegnato
        End If
        ' The refresh rewrites the other title boxes, so it runs inside the flag to stop their
        ' handlers from firing.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        ' The user changed the active method, so the owner is notified after the report is
        ' rebuilt.
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Durante la modifica della resistenza.</summary>
    Private Sub c_asseg_rat_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asseg_rat.ISNumTextChanging
        ' Negative resistances are rejected and zero is accepted.
        If m_eventoff = True Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>Quando cambia la resistenza.</summary>
    Private Sub c_asseg_rat_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_rat.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' The value is written straight into the assigned-value method's data, then the report and
        ' owner are updated.
        m_mra.MetAssegnatoDati.ResistenzaLim = c_asseg_rat.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Durante la modifica del rapporto s/d.</summary>
    Private Sub c_asseg_sdt_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asseg_sdt.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The ratio is written into the method data on each change of the control's value.
        m_mra.MetAssegnatoDati.RapportoSDLim = c_asseg_sdt.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_meyad_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meyad_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Same logic as the assigned-value title box, for Meyerhof and Adams.
        If Me.c_meyad_tit.Checked = True Then
            m_mra.MetAttivo = MCalPaloRa.MeyerhofAdams
        End If
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Durante la modifica del nu0.</summary>
    Private Sub c_meyad_nu0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_meyad_nu0.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Negative coefficients are rejected and zero is accepted.
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>Quando cambia nu0.</summary>
    Private Sub c_meyad_nu0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meyad_nu0.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Stores the coefficient used by the Meyerhof and Adams method.
        m_mra.MetMeyerhofAdamsDati.MetNu0Coeff = c_meyad_nu0.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Same logic as the other title boxes, for Ghaly and Clemence.
        If Me.c_ghaly_tit.Checked = True Then
            m_mra.MetAttivo = MCalPaloRa.GhalyClemence
        End If
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mdr_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_mdr_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' A radio pair raises CheckedChanged on both buttons when the choice moves. Acting only on
        ' the checked one writes the new source once; for example, switching to soil-derived fires
        ' the uncheck of button 0, which does nothing.
        If Me.c_ghaly_mdr_0.Checked = True Then
            m_mra.MetGhalyDati.MetDr = GeoPaloMetRaGhaly.MetodoDr.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mdr_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ghaly_mdr_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Soil-derived source for the Ghaly density parameter.
        If Me.c_ghaly_mdr_1.Checked = True Then
            m_mra.MetGhalyDati.MetDr = GeoPaloMetRaGhaly.MetodoDr.DaTerreno
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_dr0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_dr0.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        ' The index mapping mirrors the list order filled in CtrAggiorna. No selection (-1), or
        ' any other index, stores Indefinito.
        Select Case Me.c_ghaly_dr0.SelectedIndex
            Case 0
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.MoltoSciolto
            Case 1
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.Sciolto
            Case 2
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.Medio
            Case 3
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.Denso
            Case 4
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.MoltoDenso
            Case Else
                m_mra.MetGhalyDati.MetDr0Addensamento = Geo.DrAddensamento.Indefinito
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mfi_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_mfi_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Same single-write pattern as the density source pair, for the friction-angle source.
        If Me.c_ghaly_mfi_0.Checked = True Then
            m_mra.MetGhalyDati.MetFi = GeoPaloMetRaGhaly.MetodoFi.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mfi_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ghaly_mfi_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If Me.c_ghaly_mfi_1.Checked = True Then
            m_mra.MetGhalyDati.MetFi = GeoPaloMetRaGhaly.MetodoFi.DaTerreno
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Quand si modifica fi0.</summary>
    Private Sub c_ghaly_fi0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ghaly_fi0.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Unlike the resistance and coefficient boxes, zero is also rejected here; only strictly
        ' positive values pass.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>Quando cambia fi0.</summary>
    Private Sub c_ghaly_fi0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_fi0.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Stores the assigned value used when the friction-angle source is set to Assegnato.
        m_mra.MetGhalyDati.MetFi0Fi = c_ghaly_fi0.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mgd_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_mgd_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Same single-write pattern, for the third Ghaly parameter source.
        If Me.c_ghaly_mgd_0.Checked = True Then
            m_mra.MetGhalyDati.MetGd = GeoPaloMetRaGhaly.MetodoGd.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Seleziona il metodo.</summary>
    Private Sub c_ghaly_mgd_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ghaly_mgd_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If Me.c_ghaly_mgd_1.Checked = True Then
            m_mra.MetGhalyDati.MetGd = GeoPaloMetRaGhaly.MetodoGd.DaTerreno
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>Quand si modifica gd0.</summary>
    Private Sub c_ghaly_gd0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ghaly_gd0.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Only strictly positive values pass, as for fi0.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>Quando cambia gd0.</summary>
    Private Sub c_ghaly_gd0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ghaly_gd0.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Stores the assigned value used when the third parameter's source is set to Assegnato.
        m_mra.MetGhalyDati.MetGd0Gd = c_ghaly_gd0.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Disattiva i metodi.</summary>
    Private Sub c_att_n_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_n.Click
        If m_eventoff = True Then Exit Sub
        ' Clears the active method. CtrAggiornaAttivi then unchecks all title boxes and disables
        ' every method's inputs.
        m_mra.MetAttivo = MCalPaloRa.Disattiva
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Controllo delle curve di trasferimento.</summary>
    Private Sub c_cutr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cutr.Click
        If m_eventoff = True Then Exit Sub
        ' The dialog is disposed by Using when it closes.
        Using f As New FrmPaloCurveTrasfRa
            ' The dialog edits the result of Clone(), and m_mra takes the edited curves only on
            ' OK. Cancelling leaves the stored curves as they were.
            f.RaDatiCurve = m_mra.CTrCurve.Clone()
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                m_mra.CTrCurve = f.RaDatiCurve
                CreaRelazioneWebCtr()
                SegnalaDatoCambiato()
            End If
        End Using
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_webtab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_webtab.SelectedIndexChanged
        ' Switching report tabs builds the report that belongs to the new tab.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_reldes_sel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reldes_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' The three report tabs share one selected-method mode. Checking it on one tab checks it
        ' on the other two, inside the flag so their handlers do not cascade or rebuild
        ' repeatedly.
        If Me.c_reldes_sel.Checked = True Then
            m_eventoff = True
            Me.c_relpor_sel.Checked = True
            Me.c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_reldes_gen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reldes_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Same synchronisation for the all-methods mode, started from the description tab.
        If Me.c_reldes_gen.Checked = True Then
            m_eventoff = True
            Me.c_relpor_gen.Checked = True
            Me.c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_reldes_int_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reldes_int.CheckedChanged
        ' The intro option affects only the description report, which is rebuilt.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relpor_gen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relpor_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' All-methods mode started from the anchorage tab is copied to the description and
        ' suitability tabs.
        If Me.c_relpor_gen.Checked = True Then
            m_eventoff = True
            Me.c_reldes_gen.Checked = True
            Me.c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relpor_sel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relpor_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Selected mode started from the anchorage tab is copied to the other two.
        If Me.c_relpor_sel.Checked = True Then
            m_eventoff = True
            Me.c_reldes_sel.Checked = True
            Me.c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relpor_int_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relpor_int.CheckedChanged
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relpor_ria_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relpor_ria.CheckedChanged
        ' Toggling the summary section rebuilds the anchorage report.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relido_gen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relido_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' All-methods mode started from the suitability tab is copied to the other two.
        If Me.c_relido_gen.Checked = True Then
            m_eventoff = True
            Me.c_reldes_gen.Checked = True
            Me.c_relpor_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Genera la relazione.</summary>
    Private Sub c_relido_sel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_relido_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Selected mode started from the suitability tab is copied to the other two.
        If Me.c_relido_sel.Checked = True Then
            m_eventoff = True
            Me.c_reldes_sel.Checked = True
            Me.c_relpor_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub
    ''' <summary>Controlla i dati del palo e dei metodi e ne verifica l'idoneità.</summary>
    Private Sub c_ese_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ese_con.Click
        If m_eventoff = True Then Exit Sub
        ' The check report is shown directly rather than through CreaRelazioneWebCtr, because none
        ' of the report tabs produces it.
        Dim rl As RelRelazione = Me.CreaRelazioneControllo
        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rl, Me.c_web)
        ' Refreshes values, states and icons after the checks. ISDatoCambiato is not raised here,
        ' unlike after the wizard.
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
    End Sub
    ''' <summary>Imposta automaticamente i metodi di calcolo e le opzioni per tipo terreno e tipo palo.</summary>
    Private Sub c_wiz_ese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_wiz_ese.Click
        If m_eventoff = True Then Exit Sub
        ' CreaRelazioneWizard may reconfigure m_mra through Imposta, so the controls are reloaded
        ' from it afterwards.
        Dim rl As RelRelazione = Me.CreaRelazioneWizard
        Me.c_web.AllowNavigation = True
        Me.c_web.AllowWebBrowserDrop = True
        App.RelApriWebCtr(rl, Me.c_web)
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        ' Notifies the owner even when the wizard stopped early and left m_mra unchanged.
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>Non consente la navigazione nella relazione.</summary>
    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        ' Closes navigation and drag-and-drop once a report has loaded, so clicks or drops in the
        ' browser cannot replace it. CreaRelazioneWebCtr reopens them before each load.
        Me.c_web.AllowNavigation = False
        Me.c_web.AllowWebBrowserDrop = False
    End Sub
#End Region
End Class
