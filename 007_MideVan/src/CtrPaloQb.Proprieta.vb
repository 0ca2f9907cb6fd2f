' Hosts a Windows Forms user control that edits the parameters of the Q&B calculation methods for
' a pile, with one tab page per method. Three replaceable objects feed it: the method settings,
' the pile data and the calculation options. Replacing any of them reruns the same refresh
' sequence of values, active states and semaphores, then rebuilds the web report. The selected
' method is read from the numeric Tag of the current tab. Each method is switched on or off by
' inserting or removing its page and writing the matching flag into the method settings.
Option Explicit On
Option Strict On

Partial Public Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' At design time a status check runs first. The constructor then builds default method
    ''' settings and default calculation options, leaves the pile data unset, and runs the full
    ''' refresh with m_eventoff held True.
    ''' </summary>
    Sub New()
        If ComponentModel.LicenseManager.UsageMode = ComponentModel.LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(MyClass.GetType, Me, True)
        m_eventoff = True
        '
        InitializeComponent()
        '
        m_mqb = New GeoPaloInsMetQb
        ' The refresh calls below therefore run with no pile data, which stays Nothing until
        ' QbDatiPalo is assigned.
        m_dp = Nothing
        m_oc = New GeoPalo.OpzCalcolo
        '
        CtrAggiorna()
        ' This order is the same in every refresh of the whole control in this file: values first,
        ' then which methods are active, then the semaphores.
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        '
        CreaRelazioneWebCtr()
        '
        m_eventoff = False
    End Sub
    ''' <summary>Classe che definisce l'inserimento dei parametri per il metodo Q&B all'interno delle norme AGI di un palo.</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <ComponentModel.Browsable(False)> _
    Public Property QbMetodi() As GeoPaloInsMetQb
        Get
            Return m_mqb
        End Get
        Set(ByVal value As GeoPaloInsMetQb)
            m_mqb = value
            ' m_eventoff is True only during the three refresh calls. Unlike the constructor,
            ' which clears it after CreaRelazioneWebCtr, this setter clears it before the report
            ' is rebuilt.
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>
    ''' This has no summary, but the pile data setter follows the same refresh and report order as
    ''' QbMetodi.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <ComponentModel.Browsable(False)> _
    Public Property QbDatiPalo() As GeoDatiPalo
        Get
            Return m_dp
        End Get
        Set(ByVal value As GeoDatiPalo)
            m_dp = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property
    ''' <summary>Opzioni di calcolo</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <ComponentModel.Browsable(False)> _
    Public Property QbOpzioniCalcolo() As GeoPalo.OpzCalcolo
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoPalo.OpzCalcolo)
            ' Replacing only the options still reloads every field, active state and semaphore,
            ' not just the report.
            m_oc = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
            CreaRelazioneWebCtr()
        End Set
    End Property
#Region " Metodi e Proprietà attive"
    ''' <summary>
    ''' Shown in the designer under the MideVan category, unlike the three hidden object properties
    ''' above.
    ''' </summary>
    <ComponentModel.Description("Stabilisce il metodo di calcolo attualmente selezionato.")> _
    <ComponentModel.Category("MideVan")> _
    <ComponentModel.DefaultValue(0)> _
    Public Property QbMetodoSelezionato() As Geo.MCalPaloQb
        Get
            ' With no pages left, every method counts as off, and Disattiva is returned without
            ' reading SelectedTab.
            If Not c_tab.TabPages.Count > 0 Then Return Geo.MCalPaloQb.Disattiva
            ' Each page's Tag must hold an integer string. For example, a Tag of "3" gives
            ' ProvaSPT, a number outside 1 to 11 gives Disattiva, and a non-numeric Tag makes
            ' Integer.Parse throw.
            Select Case Integer.Parse(c_tab.SelectedTab.Tag.ToString())
                Case 1
                    Return Geo.MCalPaloQb.Assegnato
                Case 2
                    Return Geo.MCalPaloQb.Vesic
                Case 3
                    Return Geo.MCalPaloQb.ProvaSPT
                Case 4
                    Return Geo.MCalPaloQb.ProvaCPT
                Case 5
                    Return Geo.MCalPaloQb.JamiolkowskiLancellotta
                Case 6
                    Return Geo.MCalPaloQb.ReeseONeill
                Case 7
                    Return Geo.MCalPaloQb.Berezantzev
                Case 8
                    Return Geo.MCalPaloQb.Coesivo
                Case 9
                    Return Geo.MCalPaloQb.AGI
                Case 10
                    Return Geo.MCalPaloQb.Roccia
                Case 11
                    Return Geo.MCalPaloQb.Avvitato
                Case Else
                    Return Geo.MCalPaloQb.Disattiva
            End Select
        End Get
        Set(ByVal value As Geo.MCalPaloQb)
            ' Disattiva and any value not listed leave the current selection unchanged, so
            ' assigning Disattiva does not clear or deselect the tabs.
            Select Case value
                Case Geo.MCalPaloQb.Assegnato
                    c_tab.SelectedTab = c_tab_asseg
                Case Geo.MCalPaloQb.Vesic
                    c_tab.SelectedTab = c_tab_vesic
                Case Geo.MCalPaloQb.ProvaSPT
                    c_tab.SelectedTab = c_tab_prspt
                Case Geo.MCalPaloQb.ProvaCPT
                    c_tab.SelectedTab = c_tab_prcpt
                Case Geo.MCalPaloQb.JamiolkowskiLancellotta
                    c_tab.SelectedTab = c_tab_jalan
                Case Geo.MCalPaloQb.ReeseONeill
                    c_tab.SelectedTab = c_tab_reone
                Case Geo.MCalPaloQb.Berezantzev
                    c_tab.SelectedTab = c_tab_berez
                Case Geo.MCalPaloQb.Coesivo
                    c_tab.SelectedTab = c_tab_coesi
                Case Geo.MCalPaloQb.AGI
                    c_tab.SelectedTab = c_tab_asgit
                Case Geo.MCalPaloQb.Roccia
                    c_tab.SelectedTab = c_tab_rocci
                Case Geo.MCalPaloQb.Avvitato
                    c_tab.SelectedTab = c_tab_avvit
            End Select
        End Set
    End Property
    ''' <summary>Imposta o restituisce se attivare il metodo Assegnato.</summary>
    <ComponentModel.Description("Stabilisce se attivare il metodo Assegnato.")> _
    <ComponentModel.Category("MideVan")> _
    <ComponentModel.DefaultValue(True)> _
    Public Property QbAttivaMetAssegnato() As Boolean
        Get
            ' Answers from the page's presence in the tab control, not from the MetAssegnatoAttivo
            ' flag that the setter writes.
            Return c_tab.TabPages.Contains(c_tab_asseg)
        End Get
        Set(ByVal value As Boolean)
            ' The flag is written to the method settings before the page is inserted or removed.
            m_mqb.MetAssegnatoAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_asseg)
            Else
                CtrRimuoviPagina(c_tab_asseg)
            End If
            ' Only active states and semaphores are refreshed here. Field values are not reloaded
            ' and CreaRelazioneWebCtr is not called, unlike the setters of the three data objects.
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>Imposta o restituisce se attivare il metodo di Vesic.</summary>
    <ComponentModel.Description("Stabilisce se attivare il metodo di Vesic.")> _
    <ComponentModel.Category("MideVan")> _
    <ComponentModel.DefaultValue(True)> _
    Public Property QbAttivaMetVesic() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_vesic)
        End Get
        Set(ByVal value As Boolean)
            ' This follows the same steps as the Assegnato setter: write the flag, then insert or
            ' remove the Vesic page, then do the partial refresh.
            m_mqb.MetVesicAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_vesic)
            Else
                CtrRimuoviPagina(c_tab_vesic)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>Imposta o restituisce se attivare il metodo della Prova SPT.</summary>
    <ComponentModel.Description("Stabilisce se attivare il metodo della Prova SPT.")> _
    <ComponentModel.Category("MideVan")> _
    <ComponentModel.DefaultValue(True)> _
    Public Property QbAttivaMetProvaSPT() As Boolean
        Get
            ' Presence of the SPT page in the tab control is the only source of this value.
            Return c_tab.TabPages.Contains(c_tab_prspt)
        End Get
        Set(ByVal value As Boolean)
            ' The SPT flag goes into m_mqb first, so it is set even though the page change
            ' follows.
            m_mqb.MetProvaSPTAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_prspt)
            Else
                CtrRimuoviPagina(c_tab_prspt)
            End If
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>Imposta o restituisce se attivare il metodo della Prova CPT.</summary>
    <ComponentModel.Description("Stabilisce se attivare il metodo della Prova CPT.")> _
    <ComponentModel.Category("MideVan")> _
    <ComponentModel.DefaultValue(True)> _
    Public Property QbAttivaMetProvaCPT() As Boolean
        Get
            ' Like the other toggles, this reads page presence rather than the MetProvaCPTAttivo
            ' flag.
            Return c_tab.TabPages.Contains(c_tab_prcpt)
        End Get
        Set(ByVal value As Boolean)
            m_mqb.MetProvaCPTAttivo = value
            If value Then
                CtrInserisciPagina(c_tab_prcpt)
            Else
                CtrRimuoviPagina(c_tab_prcpt)
            End If
            ' The partial refresh is guarded by m_eventoff in the same way as for the other
            ' methods, and the flag is cleared again right after.
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property
#End Region

End Class
