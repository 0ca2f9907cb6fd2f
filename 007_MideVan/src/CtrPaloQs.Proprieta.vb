' Partial class code giving a WinForms user control its host-facing API for choosing among pile
' capacity calculation methods, each shown on its own tab page of c_tab. Four object properties
' (methods list, pile data, calculation options, layer index) hold the shared state in m_mqs,
' m_dp, m_oc and m_ist, and each assignment triggers the same refresh sequence: CtrAggiorna,
' CtrAggiornaAttivi, CtrAggiornaSemafori, then CreaRelazioneWebCtr. The per-method Boolean
' properties add or remove tab pages and mirror the choice into m_mqs. The m_eventoff flag is
' raised around every refresh and dropped before CreaRelazioneWebCtr, except in the constructor.
Imports System.ComponentModel
Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the control with default state and runs one full refresh so the tabs and report match
    ''' an empty pile.
    ''' </summary>
    Sub New()

        ' LaunchStatusCheck runs only when the control is hosted by a designer, not at run time.
        If (LicenseManager.UsageMode = LicenseUsageMode.Designtime) Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If

        ' m_eventoff stays True through the whole constructor, including the CreaRelazioneWebCtr
        ' call, unlike the property setters, which clear it first.
        m_eventoff = True
        InitializeComponent()

        ' creo
        m_mqs = New GeoPaloInsMetQs
        ' No pile data exists at construction, so every refresh until QsDatiPalo is assigned runs
        ' with m_dp as Nothing.
        m_dp = Nothing
        m_oc = New GeoPalo.OpzCalcolo
        ' -1 is the starting value of m_ist until the host assigns QsIndiceStrato.
        m_ist = -1

        ' The refresh calls come after InitializeComponent and after m_mqs is created, so the tab
        ' pages and the method list both exist when they run.
        CtrAggiorna()

        CtrAggiornaAttivi()
        CtrAggiornaSemafori()

        ' Builds the report once so the web view is filled as soon as the control is created.
        CreaRelazioneWebCtr()

        m_eventoff = False
    End Sub

    'gestisce elenco dei metodi
    ''' <summary>
    ''' Hidden from the property grid and never written into designer code, so these objects are
    ''' supplied only at run time by the host.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property QsMetodi() As GeoPaloInsMetQs
        Get
            ' Returns the live object, so changes the caller makes to it are not seen by the tabs
            ' until QsAggiorna or a setter runs the refresh.
            Return m_mqs
        End Get
        Set(ByVal value As GeoPaloInsMetQs)
            ' Every assignment, even of the same instance, runs the full refresh; m_eventoff is
            ' True only across the three Ctr calls, and the report is rebuilt after it is cleared.
            m_mqs = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property QsDatiPalo() As GeoDatiPalo
        Get
            Return m_dp
        End Get
        Set(ByVal value As GeoDatiPalo)
            ' Same refresh sequence as QsMetodi; Nothing is stored as given, which is also the
            ' constructor's state.
            m_dp = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property QsOpzioniCalcolo() As GeoPalo.OpzCalcolo
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoPalo.OpzCalcolo)
            ' Same refresh sequence as QsMetodi; the new options object replaces the one made in
            ' the constructor.
            m_oc = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property QsIndiceStrato() As Integer
        Get
            Return m_ist
        End Get
        Set(ByVal value As Integer)
            ' The value is stored without a range check, and the full refresh runs for any
            ' integer, including the initial -1.
            m_ist = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property

    ' riguarda se selezionato evidenzio quella pagina di tab
    <Category("MideVan"),
     Description("Stabilisce il metodo di calcolo attualmente selezionato."),
     DefaultValue(0)>
    Public Property QsMetodoSelezionato() As Geo.MCalPaloQs
        Get
            ' With no tab pages left (every method removed), there is nothing selected to read, so
            ' Disattiva is returned.
            If c_tab.TabPages.Count <= 0 Then Return Geo.MCalPaloQs.Disattiva
            ' Each method page must carry in its Tag the integer value of its Geo.MCalPaloQs
            ' member; the Tag text is parsed and matched against that enum.
            Select Case Integer.Parse(c_tab.SelectedTab.Tag.ToString)
                Case Geo.MCalPaloQs.Assegnato : Return Geo.MCalPaloQs.Assegnato
                Case Geo.MCalPaloQs.Generale : Return Geo.MCalPaloQs.Generale
                Case Geo.MCalPaloQs.Kulhavy : Return Geo.MCalPaloQs.Kulhavy
                Case Geo.MCalPaloQs.Meyerhof : Return Geo.MCalPaloQs.Meyerhof
                Case Geo.MCalPaloQs.DeBeer : Return Geo.MCalPaloQs.DeBeer
                Case Geo.MCalPaloQs.Reese : Return Geo.MCalPaloQs.Reese
                Case Geo.MCalPaloQs.ReeseONeill : Return Geo.MCalPaloQs.ReeseONeill
                Case Geo.MCalPaloQs.Meardi : Return Geo.MCalPaloQs.Meardi
                Case Geo.MCalPaloQs.MetodoAlfa : Return Geo.MCalPaloQs.MetodoAlfa
                Case Geo.MCalPaloQs.MetodoBeta : Return Geo.MCalPaloQs.MetodoBeta
                Case Geo.MCalPaloQs.BustamanteDoix : Return Geo.MCalPaloQs.BustamanteDoix
                Case Geo.MCalPaloQs.AGI : Return Geo.MCalPaloQs.AGI
                Case Geo.MCalPaloQs.Roccia : Return Geo.MCalPaloQs.Roccia
                Case Geo.MCalPaloQs.Avvitato : Return Geo.MCalPaloQs.Avvitato
                Case Geo.MCalPaloQs.BustamanteGianeselli : Return Geo.MCalPaloQs.BustamanteGianeselli

                ' A Tag whose integer matches none of the listed members yields Disattiva.
                Case Else : Return Geo.MCalPaloQs.Disattiva
            End Select
        End Get
        Set(ByVal value As Geo.MCalPaloQs)
            ' Maps each method to its tab page; a value with no Case here, such as Disattiva,
            ' leaves the current selection unchanged.
            Select Case value
                Case Geo.MCalPaloQs.Assegnato : c_tab.SelectedTab = c_tab_asseg
                Case Geo.MCalPaloQs.Generale : c_tab.SelectedTab = c_tab_gener
                Case Geo.MCalPaloQs.Kulhavy : c_tab.SelectedTab = c_tab_kulha
                Case Geo.MCalPaloQs.Meyerhof : c_tab.SelectedTab = c_tab_meyer
                Case Geo.MCalPaloQs.DeBeer : c_tab.SelectedTab = c_tab_debee
                Case Geo.MCalPaloQs.Reese : c_tab.SelectedTab = c_tab_reese
                Case Geo.MCalPaloQs.ReeseONeill : c_tab.SelectedTab = c_tab_reone
                Case Geo.MCalPaloQs.Meardi : c_tab.SelectedTab = c_tab_meard
                Case Geo.MCalPaloQs.MetodoAlfa : c_tab.SelectedTab = c_tab_malfa
                Case Geo.MCalPaloQs.MetodoBeta : c_tab.SelectedTab = c_tab_mbeta
                Case Geo.MCalPaloQs.BustamanteDoix : c_tab.SelectedTab = c_tab_busdo
                Case Geo.MCalPaloQs.AGI : c_tab.SelectedTab = c_tab_asgit
                Case Geo.MCalPaloQs.Roccia : c_tab.SelectedTab = c_tab_rocci
                Case Geo.MCalPaloQs.Avvitato : c_tab.SelectedTab = c_tab_avvit
                Case Geo.MCalPaloQs.BustamanteGianeselli : c_tab.SelectedTab = c_tab_busgi

            End Select
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo Assegnato."),
     DefaultValue(True)>
     Public Property QsAttivaMetAssegnato As Boolean
        Get
            ' Reads whether the page is currently in c_tab, not the flag in m_mqs, so after
            ' QsMetodi is replaced the two can disagree until the setter is used again.
            Return c_tab.TabPages.Contains(c_tab_asseg)
        End Get
        Set(ByVal value As Boolean)
            ' The flag is written into m_mqs first, so m_mqs must not be Nothing when this setter
            ' runs.
            m_mqs.MetAssegnatoAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_asseg)
            Else
                CtrRimuoviPagina(c_tab_asseg)
            End If
            ' Only the active-state and indicator refreshes run here; CtrAggiorna and
            ' CreaRelazioneWebCtr are not called, so the report is not rebuilt by this setter.
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo Generale."),
     DefaultValue(True)>
    Public Property QsAttivaMetGenerale As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_gener)
        End Get
        Set(ByVal value As Boolean)
            ' Same pattern as QsAttivaMetAssegnato: record in m_mqs, add or remove the page, then
            ' refresh active state and indicators with m_eventoff raised.
            m_mqs.MetGeneraleAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_gener)
            Else
                CtrRimuoviPagina(c_tab_gener)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Kulhavy."),
     DefaultValue(True)>
    Public Property QsAttivaMetKulhavy As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_kulha)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Kulhavy page.
            m_mqs.MetKulhavyAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_kulha)
            Else
                CtrRimuoviPagina(c_tab_kulha)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Meyerhof."),
     DefaultValue(True)>
    Public Property QsAttivaMetMeyerhof As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_meyer)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Meyerhof page.
            m_mqs.MetMeyerhofAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_meyer)
            Else
                CtrRimuoviPagina(c_tab_meyer)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di De Beer."),
     DefaultValue(True)>
    Public Property QsAttivaMetDeBeer As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_debee)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the De Beer page.
            m_mqs.MetDeBeerAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_debee)
            Else
                CtrRimuoviPagina(c_tab_debee)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Reese."),
     DefaultValue(True)>
    Public Property QsAttivaMetReese As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_reese)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Reese page.
            m_mqs.MetReeseAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_reese)
            Else
                CtrRimuoviPagina(c_tab_reese)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Reese e O'Neill."),
     DefaultValue(True)>
    Public Property QsAttivaMetReeseONeill As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_reone)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Reese and O'Neill page.
            m_mqs.MetReeseONeillAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_reone)
            Else
                CtrRimuoviPagina(c_tab_reone)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Meardi."),
     DefaultValue(True)>
    Public Property QsAttivaMetMeardi As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_meard)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Meardi page.
            m_mqs.MetMeardiAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_meard)
            Else
                CtrRimuoviPagina(c_tab_meard)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo Alfa."),
     DefaultValue(True)>
    Public Property QsAttivaMetAlfa As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_malfa)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Alfa page.
            m_mqs.MetAlfaAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_malfa)
            Else
                CtrRimuoviPagina(c_tab_malfa)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo Beta."),
     DefaultValue(True)>
    Public Property QsAttivaMetBeta As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_mbeta)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Beta page.
            m_mqs.MetBetaAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_mbeta)
            Else
                CtrRimuoviPagina(c_tab_mbeta)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo di Bustamante e Doix."),
     DefaultValue(True)>
    Public Property QsAttivaMetBustamanteDoix As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_busdo)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Bustamante and Doix page.
            m_mqs.MetBustamanteDoixAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_busdo)
            Else
                CtrRimuoviPagina(c_tab_busdo)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo secondo le raccomandazioni dell'AGI."),
     DefaultValue(True)>
    Public Property QsAttivaMetAGI As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_asgit)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the AGI page.
            m_mqs.MetAgiAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_asgit)
            Else
                CtrRimuoviPagina(c_tab_asgit)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property


    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo per pali in roccia."),
     DefaultValue(True)>
    Public Property QsAttivaMetRoccia As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_rocci)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the rock page.
            m_mqs.MetRocciaAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_rocci)
            Else
                CtrRimuoviPagina(c_tab_rocci)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo per pali avvitati."),
     DefaultValue(True)>
    Public Property QsAttivaMetAvvitato As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_avvit)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the screwed pile page.
            m_mqs.MetAvvitatoAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_avvit)
            Else
                CtrRimuoviPagina(c_tab_avvit)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ' riguarda inserimento/rimozione pagine TAB
    <Category("MideVan"),
     Description("Stabilisce se attivare il metodo per di Bustamante e Gianeselli."),
     DefaultValue(True)>
    Public Property QsAttivaMetBustamanteGianeselli As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_busgi)
        End Get
        Set(ByVal value As Boolean)
            ' Same add/remove pattern, for the Bustamante and Gianeselli page.
            m_mqs.MetBustamanteGianeselliAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_busgi)
            Else
                CtrRimuoviPagina(c_tab_busgi)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Refreshes everything without touching which method tab is selected.
    ''' </summary>
    Public Sub QsAggiorna()
        QsAggiorna(False)
    End Sub

    ''' <summary>
    ''' Public entry for the host after it changes the shared objects in place: runs the same full
    ''' refresh as the property setters and, when atsel is True, moves the selection onto an active
    ''' method.
    ''' </summary>
    Public Sub QsAggiorna(ByVal atsel As Boolean)
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        ' The selection change below happens while m_eventoff is still True, so it is made in the
        ' same raised-flag window as the refresh calls.
        If (atsel) Then
            ' se richiesto prova a impostare come attivo il primo metodo attivo
            Dim t_lme() As Geo.MCalPaloQs = m_mqs.ElencoMetodiAttivi()
            ' With an empty list of active methods nothing is selected and the current tab stays
            ' as it is.
            If t_lme.Length > 0 Then
                Dim lma As Geo.MCalPaloQs = QsMetodoSelezionato
                ' Example: active methods {Meyerhof, Reese} and Kulhavy selected gives IndexOf -1,
                ' so Meyerhof, the first entry, is selected; with Reese selected the index is 1
                ' and nothing changes.
                If Array.IndexOf(t_lme, lma) < 0 Then
                    QsMetodoSelezionato = t_lme(0)
                End If
            End If
        End If

        ' The flag is cleared before the report is rebuilt, matching the property setters.
        m_eventoff = False
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Switches the report view to the c_webtab_por page and ticks the three general options
    ''' together, then rebuilds the report once.
    ''' </summary>
    Public Sub QsVisualizzaResistenza()
        m_eventoff = True
        ' Page and checkbox changes are made with m_eventoff raised, and the single
        ' CreaRelazioneWebCtr call afterwards builds the report from the final state of all four.
        c_webtab.SelectedTab = c_webtab_por
        c_relpor_gen.Checked = True
        c_reldes_gen.Checked = True
        c_relido_gen.Checked = True
        m_eventoff = False
        CreaRelazioneWebCtr()
    End Sub

End Class
