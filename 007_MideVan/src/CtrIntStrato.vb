''' <summary>
''' Displays one GeoIntStrato as an interactive panel. The panel holds a read-only layer grid and a
''' water-table grid, SPT and CPT test lists with editors, eight method editors with on/off
''' checkboxes, a CAD drawing and an HTML report in a web browser control. Refreshes follow one
''' chain: CtrAggiorna copies the model into the child controls, CtrRidisegna rebuilds the drawing
''' from the selected layer row and SPT/CPT indices, and CreaRelazioneWebCtr regenerates the report
''' from the same indices plus four report checkboxes. The shared flag m_eventoff is raised around
''' every programmatic update, so change events fired by child controls return early instead of
''' re-entering the chain. User actions either write into m_gis directly or arrive from child
''' editors, and the control raises events so the host can add tests or react to changes and
''' deletions.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> Public Class CtrIntStrato

    ''' <summary>
    ''' Raised after the user toggles a method checkbox or edits one of the eight method editors;
    ''' option-panel and SPT/CPT editor changes redraw but do not raise it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)


    ''' <summary>
    ''' Raised when the add-SPT button is clicked. The control adds nothing itself, so a handler
    ''' that adds a test to IntStrato.ProveSpt must then call IntAggiorna, or another member that
    ''' runs CtrAggiorna, for the list to show it.
    ''' </summary>
    Public Event ISProvaSptRichiesta(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Raised after the SPT test has already been removed from ProveSpt and the list refreshed;
    ''' Indice is the position the test had before removal.
    ''' </summary>
    Public Event ISProvaSptEliminata(ByVal sender As Object, ByVal e As IsIndexEventArgs)

    ''' <summary>
    ''' CPT counterpart of ISProvaSptRichiesta: only a request, nothing is added by this control.
    ''' </summary>
    Public Event ISProvaCptRichiesta(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' CPT counterpart of ISProvaSptEliminata, raised after removal with the removed position.
    ''' </summary>
    Public Event ISProvaCptEliminata(ByVal sender As Object, ByVal e As IsIndexEventArgs)

    ''' <summary>
    ''' Re-entrancy guard: while True, every event handler below returns at once. It starts True so
    ''' events fired by InitializeComponent and CtrImposta are ignored; the constructor clears it
    ''' only after setup.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' SPT permissions (modify, add, delete) that CtrAggiorna maps to the editor's read-only state
    ''' and the add/delete buttons. All start False, so a new control only lets the user view tests.
    ''' </summary>
    Private m_oi_modspt As Boolean
    Private m_oi_aggspt As Boolean
    Private m_oi_elispt As Boolean

    ''' <summary>
    ''' The same three permissions for CPT tests.
    ''' </summary>
    Private m_oi_modcpt As Boolean
    Private m_oi_aggcpt As Boolean
    Private m_oi_elicpt As Boolean

    ''' <summary>
    ''' The interpretation shown and edited here; handlers write into objects reached through it, so
    ''' the host sees user changes through the reference it assigned.
    ''' </summary>
    Private m_gis As GeoIntStrato

    ''' <summary>
    ''' Order matters: the grids and CAD are configured (CtrImposta already fills them from an empty
    ''' GeoIntStrato) while events are suppressed. Only then is the guard lowered and the first
    ''' drawing and report built, without reframing the view.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        m_oi_modspt = False
        m_oi_aggspt = False
        m_oi_elispt = False

        m_oi_modcpt = False
        m_oi_aggcpt = False
        m_oi_elicpt = False

        m_gis = New GeoIntStrato
        CtrImposta()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Hidden from the designer and not serialized because it holds runtime data. The getter
    ''' returns the live object, so edits made through this control show up in it.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntStrato() As GeoIntStrato
        Get
            Return m_gis
        End Get
        Set(ByVal value As GeoIntStrato)
            ' Replacing the model refreshes every child control under the guard. The drawing is
            ' then rebuilt with view optimization so the new content is framed, and the report is
            ' rebuilt.
            m_gis = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            CtrRidisegna(True)
            CreaRelazioneWebCtr()
        End Set
    End Property

    ''' <summary>
    ''' Row selected in the layer grid; the same index is passed as the layer to the drawing and the
    ''' report.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntStratoSelezionato() As Integer
        Get
            Return c_str_dati.GriSelRig
        End Get
        Set(ByVal value As Integer)
            ' The row is activated under the guard so the grid's selection event does not trigger
            ' a second redraw; one refresh follows, keeping the current zoom.
            m_eventoff = True
            c_str_dati.GriAttivaRiga(value)
            CtrAggiorna()
            m_eventoff = False
            CtrRidisegna(False)
            CreaRelazioneWebCtr()
        End Set
    End Property


    ''' <summary>
    ''' Each permission setter only re-runs CtrAggiorna under the guard to update buttons and
    ''' read-only states. There is no redraw or report rebuild, since neither reads the permission
    ''' flags.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se le prove SPT possono essere modificate."), _
     System.ComponentModel.Category("MideVan")> Public Property IntProveSptModificabili() As Boolean
        Get
            Return m_oi_modspt
        End Get
        Set(ByVal value As Boolean)
            m_oi_modspt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Description("Stabilisce se le prove SPT possono essere aggiunte."), _
 System.ComponentModel.Category("MideVan")> Public Property IntProveSptAggiungibili() As Boolean
        Get
            Return m_oi_aggspt
        End Get
        Set(ByVal value As Boolean)
            m_oi_aggspt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Description("Stabilisce se le prove SPT possono essere eliminate."), _
 System.ComponentModel.Category("MideVan")> Public Property IntProveSptEliminabili() As Boolean
        Get
            Return m_oi_elispt
        End Get
        Set(ByVal value As Boolean)
            m_oi_elispt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' CPT permission setters follow the same update path as the SPT ones above.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se le prove CPT possono essere modificate."), _
  System.ComponentModel.Category("MideVan")> Public Property IntProveCptModificabili() As Boolean
        Get
            Return m_oi_modcpt
        End Get
        Set(ByVal value As Boolean)
            m_oi_modcpt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Description("Stabilisce se le prove CPT possono essere aggiunte."), _
System.ComponentModel.Category("MideVan")> Public Property IntProveCptAggiungibili() As Boolean
        Get
            Return m_oi_aggcpt
        End Get
        Set(ByVal value As Boolean)
            m_oi_aggcpt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Description("Stabilisce se le prove CPT possono essere eliminate."), _
System.ComponentModel.Category("MideVan")> Public Property IntProveCptEliminabili() As Boolean
        Get
            Return m_oi_elicpt
        End Get
        Set(ByVal value As Boolean)
            m_oi_elicpt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Full refresh for a host that changed IntStrato's contents in place, for example after adding
    ''' a test in answer to ISProvaSptRichiesta. It reloads all controls, reframes the view and
    ''' rebuilds the report.
    ''' </summary>
    Public Sub IntAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(True)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Shows the report for one parameter: clears the four report options, brings forward the tab
    ''' for par and then the report tab. A par outside Dr, Fi, Su and Vs leaves c_tab2 unchanged.
    ''' </summary>
    Public Sub IntVisualizzaParametro(ByVal par As Geo.Parametro)
        m_eventoff = True
        ' The guard stays up while these four checkboxes change, so their handlers do not each
        ' redraw; a single redraw and report rebuild follow at the end.
        c_rel_opzsta.Checked = False
        c_rel_fatcor.Checked = False
        c_rel_descor.Checked = False
        c_rel_tabcal.Checked = False
        Select Case par
            Case Geo.Parametro.Dr : c_tab2.SelectedTab = c_tab2_dr
            Case Geo.Parametro.Fi : c_tab2.SelectedTab = c_tab2_fi
            Case Geo.Parametro.Su : c_tab2.SelectedTab = c_tab2_su
            Case Geo.Parametro.Vs : c_tab2.SelectedTab = c_tab2_vs
        End Select
        c_tab3.SelectedTab = c_tab3_rel
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(True)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' One-time setup at construction: creates the "Grafici" CAD layer, configures a disabled snap
    ''' grid and defines the columns of both grids. It ends with CtrAggiorna, so the grids are
    ''' filled before the first draw.
    ''' </summary>
    Private Sub CtrImposta()
        Dim col As Integer

        ' Drawing is suspended while the layer is created and its snap, select and read states are
        ' switched off, so the CAD does not repaint after each change.
        c_cad.CadSospendiDisegno = True
        c_cad.CadLivelli.Crea("Grafici", False)
        c_cad.CadLivelli.StatoIntrappolabile("Grafici") = False
        c_cad.CadLivelli.StatoSelezionabile("Grafici") = False
        c_cad.CadLivelli.StatoLeggibile("Grafici") = False
        c_cad.CadSospendiDisegno = False
        ' A 50 by 50 grid with origin (0, 0) is stored but left inactive (att False).
        CtrlAttivaTrappola(False, 50, 50, 0, 0)

        ' The column counts passed here match the columns configured below: eight for layers
        ' (indices 0 to 7), and three for water tables at the second GriImposta call.
        c_str_dati.GriImposta(0, 0 + 8, False)

        col = 0
        c_str_dati.GriTitoloColonne(col).Titolo = "Nome"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Nome dello strato"
        c_str_dati.GriTitoloColonne(col).Larghezza = 120
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "Tipo"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Classificazione dello strato"
        c_str_dati.GriTitoloColonne(col).Larghezza = 100
        ' CtrAggiorna writes no value into this column; its text is painted by
        ' c_str_dati_ISGriUserPaint from the layer's soil or rock class.
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.ElencoStringhe
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "Zi"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Quota iniziale"
        c_str_dati.GriTitoloColonne(col).Larghezza = 50
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' Numeric columns declare their quantity (length here, unit weight for gd, gt and gw) and
        ' unit index 0, with rounding by significant figures at the given base order.
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "Zf"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Quota finale"
        c_str_dati.GriTitoloColonne(col).Larghezza = 50
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "H"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Altezza dello strato"
        c_str_dati.GriTitoloColonne(col).Larghezza = 50
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "gd"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Peso di volume secco"
        c_str_dati.GriTitoloColonne(col).Larghezza = 60
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -5
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "gt"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Peso di volume saturo"
        c_str_dati.GriTitoloColonne(col).Larghezza = 60
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -5
        col = col + 1
        c_str_dati.GriTitoloColonne(col).Titolo = "D50"
        c_str_dati.GriTitoloColonne(col).Descrizione = "Diametro al 50% di passante"
        c_str_dati.GriTitoloColonne(col).Larghezza = 60
        c_str_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_str_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        ' Only the D50 column gets its own background colour, the application's standard colour
        ' for cohesionless soil.
        c_str_dati.GriTitoloColonne(col).ColSfondo = AppColoriStandard.ColoreTerrenoNonCoesivo


        ' Water-table grid: elevation columns plus a unit-weight column, configured the same way
        ' as the layer grid.
        c_fal_dati.GriImposta(0, 0 + 3, False)

        col = 0
        c_fal_dati.GriTitoloColonne(col).Titolo = "Zi"
        c_fal_dati.GriTitoloColonne(col).Descrizione = "Quota iniziale"
        c_fal_dati.GriTitoloColonne(col).Larghezza = 50
        c_fal_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_fal_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        col = col + 1
        c_fal_dati.GriTitoloColonne(col).Titolo = "Zf"
        c_fal_dati.GriTitoloColonne(col).Descrizione = "Quota finale"
        c_fal_dati.GriTitoloColonne(col).Larghezza = 50
        c_fal_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_fal_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -2
        col = col + 1
        c_fal_dati.GriTitoloColonne(col).Titolo = "gw"
        c_fal_dati.GriTitoloColonne(col).Descrizione = "Peso di volume"
        c_fal_dati.GriTitoloColonne(col).Larghezza = 60
        c_fal_dati.GriTitoloColonne(col).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal_dati.GriTitoloColonne(col).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
        c_fal_dati.GriTitoloColonne(col).TipoDatoIndiceUnita = 0
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal_dati.GriTitoloColonne(col).TipoDatoOpzioniNumero.OrdineBase = -5

        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Copies the whole model into the controls in this order: method on/off flags and data,
    ''' calculation options, layer and water-table grids, then the SPT and CPT lists with their
    ''' selection, editors and titles. Setting control state fires their change events, so every
    ''' caller raises m_eventoff first. It never redraws or rebuilds the report.
    ''' </summary>
    Private Sub CtrAggiorna()
        Dim oldc As Integer
        Dim oldp As Integer
        Dim row As Integer

        ' Each checkbox and its editor's Enabled state come from the same flag, so a switched-off
        ' method stays visible but cannot be edited.
        c_intsptdr_a.Checked = m_gis.IntMetodi.IntSptDrAttivo
        c_intcptdr_a.Checked = m_gis.IntMetodi.IntCptDrAttivo
        c_intsptfi_a.Checked = m_gis.IntMetodi.IntSptFiAttivo
        c_intcptfi_a.Checked = m_gis.IntMetodi.IntCptFiAttivo
        c_intsptsu_a.Checked = m_gis.IntMetodi.IntSptSuAttivo
        c_intcptsu_a.Checked = m_gis.IntMetodi.IntCptSuAttivo
        c_intsptvs_a.Checked = m_gis.IntMetodi.IntSptVsAttivo
        c_intcptvs_a.Checked = m_gis.IntMetodi.IntCptVsAttivo

        c_intsptdr.IntDati = m_gis.IntMetodi.IntSptDr
        c_intcptdr.IntDati = m_gis.IntMetodi.IntCptDr
        c_intsptfi.IntDati = m_gis.IntMetodi.IntSptFi
        c_intcptfi.IntDati = m_gis.IntMetodi.IntCptFi
        c_intsptsu.IntDati = m_gis.IntMetodi.IntSptSu
        c_intcptsu.IntDati = m_gis.IntMetodi.IntCptSu
        c_intsptvs.IntDati = m_gis.IntMetodi.IntSptVs
        c_intcptvs.IntDati = m_gis.IntMetodi.IntCptVs

        c_intsptdr.Enabled = m_gis.IntMetodi.IntSptDrAttivo
        c_intcptdr.Enabled = m_gis.IntMetodi.IntCptDrAttivo
        c_intsptfi.Enabled = m_gis.IntMetodi.IntSptFiAttivo
        c_intcptfi.Enabled = m_gis.IntMetodi.IntCptFiAttivo
        c_intsptsu.Enabled = m_gis.IntMetodi.IntSptSuAttivo
        c_intcptsu.Enabled = m_gis.IntMetodi.IntCptSuAttivo
        c_intsptvs.Enabled = m_gis.IntMetodi.IntSptVsAttivo
        c_intcptvs.Enabled = m_gis.IntMetodi.IntCptVsAttivo

        c_opz_sta.StatOpzioni = m_gis.OpzCalcolo.OpzioniStatistica
        c_opz_spt.SptOpzioni = m_gis.OpzCalcolo.OpzioniSpt
        c_opz_cpt.CptOpzioni = m_gis.OpzCalcolo.OpzioniCpt


        ' No handler here writes grid values back into the survey; the layer grid is display-only.
        c_str_dati.GriSolaLettura = True


        ' With no survey, or a survey with no layers, both grids are emptied and disabled; water
        ' tables are listed only when at least one layer exists.
        If m_gis.Sondaggio Is Nothing OrElse m_gis.Sondaggio.NumeroStrati <= 0 Then
            c_str_dati.GriNumRig = 0
            c_str_dati.Enabled = False
            c_fal_dati.GriNumRig = 0
            c_fal_dati.Enabled = False
        Else
            Dim z0 As Double
            Dim z1 As Double
            c_str_dati.Enabled = True
            ' Row numbers are 1-based for display while indices into the survey stay 0-based.
            c_str_dati.GriNumRig = m_gis.Sondaggio.NumeroStrati
            For row = 0 To m_gis.Sondaggio.NumeroStrati - 1
                c_str_dati.GriTitoloRighe(row).Titolo = (row + 1).ToString
                c_str_dati.GriTitoloRighe(row).Descrizione = String.Format("Strato {0}", row + 1)
                c_str_dati.GriValoreStringa(row, 0) = m_gis.Sondaggio.StratoInd(row).Nome
                ' ZStratoInd returns the layer's top and bottom elevations in z0 and z1. H is z0
                ' minus z1, so elevations decrease downwards: z0 = -2 and z1 = -5 give H = 3.
                m_gis.Sondaggio.ZStratoInd(row, z0, z1)
                c_str_dati.GriValoreNumero(row, 2) = z0
                c_str_dati.GriValoreNumero(row, 3) = z1
                c_str_dati.GriValoreNumero(row, 4) = z0 - z1
                c_str_dati.GriValoreNumero(row, 5) = m_gis.Sondaggio.StratoInd(row).Gd
                c_str_dati.GriValoreNumero(row, 6) = m_gis.Sondaggio.StratoInd(row).Gt
                c_str_dati.GriValoreNumero(row, 7) = m_gis.Sondaggio.StratoInd(row).D50
                ' Even indices (displayed rows 1, 3, 5 and so on) get a lavender background; odd
                ' rows fall back to the grid's default colours.
                If row Mod 2 = 0 Then
                    c_str_dati.GriTitoloRighe(row).UsaColoriCelle = True
                    c_str_dati.GriTitoloRighe(row).ColTestoCelle = Color.Black
                    c_str_dati.GriTitoloRighe(row).ColSfondoCelle = Color.Lavender
                Else
                    c_str_dati.GriTitoloRighe(row).UsaColoriCelle = False
                End If
            Next row
            ' An existing selection is kept across refreshes; the first row is activated only when
            ' none is selected, so the drawing and report have a layer to work on.
            If m_gis.Sondaggio.NumeroStrati > 0 AndAlso c_str_dati.GriSelRig < 0 Then
                c_str_dati.GriAttivaRiga(0)
            End If

            c_fal_dati.Enabled = True
            c_fal_dati.GriNumRig = m_gis.Sondaggio.NumeroFalde
            Dim z As Double
            Dim gw As Double
            For row = 0 To m_gis.Sondaggio.NumeroFalde - 1
                c_fal_dati.GriTitoloRighe(row).Titolo = (row + 1).ToString
                c_fal_dati.GriTitoloRighe(row).Descrizione = String.Format("Falda {0}", row + 1)
                ' ZFaldaInd returns z and gw for the water table; the three columns receive z, gw
                ' and the water table's Gw property.
                m_gis.Sondaggio.ZFaldaInd(row, z, gw)
                c_fal_dati.GriValoreNumero(row, 0) = z
                c_fal_dati.GriValoreNumero(row, 1) = gw
                c_fal_dati.GriValoreNumero(row, 2) = m_gis.Sondaggio.FaldaInd(row).Gw
                If row Mod 2 = 0 Then
                    c_fal_dati.GriTitoloRighe(row).UsaColoriCelle = True
                    c_fal_dati.GriTitoloRighe(row).ColTestoCelle = Color.Black
                    c_fal_dati.GriTitoloRighe(row).ColSfondoCelle = Color.Lavender
                Else
                    c_fal_dati.GriTitoloRighe(row).UsaColoriCelle = False
                End If
            Next row
            ' As for layers, the first water table is selected only when none is.
            If m_gis.Sondaggio.NumeroFalde > 0 AndAlso c_fal_dati.GriSelRig < 0 Then
                c_fal_dati.GriAttivaRiga(0)
            End If

        End If

        ' SPT list: when the count changed the list is rebuilt, otherwise each entry's text is
        ' replaced in place so renames keep the selection. BeginUpdate and EndUpdate avoid a
        ' repaint per item.
        If True Then
            oldc = c_spt_i.SelectedIndex
            c_spt_i.BeginUpdate()
            If c_spt_i.Items.Count <> m_gis.ProveSpt.Count Then
                c_spt_i.Items.Clear()
                For row = 0 To m_gis.ProveSpt.Count - 1
                    c_spt_i.Items.Add(String.Format("{0}) {1}", row + 1, m_gis.ProveSpt(row).Nome))
                Next row
            Else
                For row = 0 To m_gis.ProveSpt.Count - 1
                    c_spt_i.Items(row) = String.Format("{0}) {1}", row + 1, m_gis.ProveSpt(row).Nome)
                Next row
            End If
            c_spt_i.EndUpdate()
            ' Restores the previous selection when it still fits. If it is now past the end, Count
            ' - 1 - oldc is negative, so the last item is chosen: with Count 3 and oldc 3, 3 > -1
            ' gives index 2. With no previous selection the first item is taken, and an empty list
            ' gets -1.
            If oldc >= 0 Then
                If c_spt_i.Items.Count > 0 Then
                    If oldc < c_spt_i.Items.Count Then
                        c_spt_i.SelectedIndex = oldc
                    Else
                        If oldc > c_spt_i.Items.Count - 1 - oldc Then
                            oldc = c_spt_i.Items.Count - 1
                        Else
                            oldc = 0
                        End If
                        c_spt_i.SelectedIndex = oldc
                    End If
                Else
                    c_spt_i.SelectedIndex = -1
                    oldc = -1
                End If
            ElseIf c_spt_i.Items.Count > 0 Then
                c_spt_i.SelectedIndex = 0
                oldc = 0
            Else
                c_spt_i.SelectedIndex = -1
            End If
        End If

        c_spt_dati.SptReadOnly = Not m_oi_modspt
        c_spt_agg.Enabled = m_oi_aggspt
        ' oldc now holds the effective selection. It drives the editor, the delete button and the
        ' panel title; with no selection the editor gets Nothing and deletion is disabled whatever
        ' the permission.
        If oldc >= 0 AndAlso oldc < m_gis.ProveSpt.Count Then
            c_spt_eli.Enabled = m_oi_elispt
            c_spt_dati.SptProva = m_gis.ProveSpt(oldc)
            ' An unnamed test is titled by its 1-based number only; a named one adds the name.
            If String.IsNullOrEmpty(m_gis.ProveSpt(oldc).Nome) Then
                c_tenspt1.PanTitolo = String.Format("        Prova SPT {0}", oldc + 1)
            Else
                c_tenspt1.PanTitolo = String.Format("        Prova SPT {0} - {1}", oldc + 1, m_gis.ProveSpt(oldc).Nome)
            End If
        Else
            c_spt_eli.Enabled = False
            c_spt_dati.SptProva = Nothing
            c_tenspt1.PanTitolo = "Nessuna prova selezionata"
        End If

        ' The CPT list follows the same rebuild and restore rules, using oldp.
        If True Then
            oldp = c_cpt_i.SelectedIndex
            c_cpt_i.BeginUpdate()
            If c_cpt_i.Items.Count <> m_gis.ProveCpt.Count Then
                c_cpt_i.Items.Clear()
                For row = 0 To m_gis.ProveCpt.Count - 1
                    c_cpt_i.Items.Add(String.Format("{0}) {1}", row + 1, m_gis.ProveCpt(row).Nome))
                Next row
            Else
                For row = 0 To m_gis.ProveCpt.Count - 1
                    c_cpt_i.Items(row) = String.Format("{0}) {1}", row + 1, m_gis.ProveCpt(row).Nome)
                Next row
            End If
            c_cpt_i.EndUpdate()
            If oldp >= 0 Then
                If c_cpt_i.Items.Count > 0 Then
                    If oldp < c_cpt_i.Items.Count Then
                        c_cpt_i.SelectedIndex = oldp
                    Else
                        If oldp > c_cpt_i.Items.Count - 1 - oldp Then
                            oldp = c_cpt_i.Items.Count - 1
                        Else
                            oldp = 0
                        End If
                        c_cpt_i.SelectedIndex = oldp
                    End If
                Else
                    c_cpt_i.SelectedIndex = -1
                    oldp = -1
                End If
            ElseIf c_cpt_i.Items.Count > 0 Then
                c_cpt_i.SelectedIndex = 0
                oldp = 0
            Else
                c_cpt_i.SelectedIndex = -1
            End If
        End If

        ' CPT editor, buttons and title follow the same rules as the SPT block above.
        c_cpt_dati.CptReadOnly = Not m_oi_modcpt
        c_cpt_agg.Enabled = m_oi_aggcpt
        If oldp >= 0 AndAlso oldp < m_gis.ProveCpt.Count Then
            c_cpt_eli.Enabled = m_oi_elicpt
            c_cpt_dati.CptProva = m_gis.ProveCpt(oldp)
            If String.IsNullOrEmpty(m_gis.ProveCpt(oldp).Nome) Then
                c_tencpt1.PanTitolo = String.Format("        Prova CPT {0}", oldp + 1)
            Else
                c_tencpt1.PanTitolo = String.Format("        Prova CPT {0} - {1}", oldp + 1, m_gis.ProveCpt(oldp).Nome)
            End If
        Else
            c_cpt_eli.Enabled = False
            c_cpt_dati.CptProva = Nothing
            c_tencpt1.PanTitolo = "Nessuna prova selezionata"
        End If

    End Sub

    ''' <summary>
    ''' Sets the CAD snap grid to step px by py with origin (ox, oy); a step of zero or less returns
    ''' without touching the CAD.
    ''' </summary>
    Private Sub CtrlAttivaTrappola(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal oy As Double)
        If px <= 0 OrElse py <= 0 Then Exit Sub
        c_cad.CadTrappolaGrigliaPassoX = px
        c_cad.CadTrappolaGrigliaPassoY = py
        c_cad.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)
        If att Then
            ' When enabling, every other snap type is switched off first, so only the grid snaps.
            c_cad.CadTrappolaAttivaTutti(False)
            c_cad.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad.CadTrappolaAttiva = True
        Else
            c_cad.CadTrappolaAttiva = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the drawing from scratch: clears all layers and styles, then lets m_gis draw for
    ''' the selected layer row, SPT index and CPT index, each of which may be -1. ott reframes the
    ''' view and is True only on whole-model refreshes, so routine edits keep the user's zoom.
    ''' </summary>
    Private Sub CtrRidisegna(ByVal ott As Boolean)
        Dim opz As GeoInterpretazione.OpzRelazione
        Dim indstr As Integer
        Dim indspt As Integer
        Dim indcpt As Integer
        ' The options get no report object here, unlike CreaRelazioneWebCtr, which passes the
        ' RelRelazione it fills.
        opz = New GeoInterpretazione.OpzRelazione(Nothing)
        ' Drawing stays suspended until the end, so clearing and rebuilding show as one repaint.
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadColoreSfondo = App.ColoreSfondoCalraraChiaro
        indstr = c_str_dati.GriSelRig
        indspt = c_spt_i.SelectedIndex
        indcpt = c_cpt_i.SelectedIndex
        m_gis.CreaDisegnoCad(indstr, indspt, indcpt, c_cad, opz)
        If ott Then c_cad.CadVistaOttimizza(10)
        c_cad.CadSospendiDisegno = False
    End Sub

    ''' <summary>
    ''' Builds the report into a new RelRelazione for the same three selected indices and the four
    ''' report checkboxes, then loads it into c_web.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        Dim rel As RelRelazione
        Dim opz As GeoInterpretazione.OpzRelazione
        Dim indstr As Integer
        Dim indspt As Integer
        Dim indcpt As Integer
        rel = New RelRelazione
        opz = New GeoInterpretazione.OpzRelazione(rel)
        indstr = c_str_dati.GriSelRig
        indspt = c_spt_i.SelectedIndex
        indcpt = c_cpt_i.SelectedIndex
        m_gis.CreaRelazione(indstr, indspt, indcpt, _
                            c_rel_opzsta.Checked, c_rel_fatcor.Checked, c_rel_descor.Checked, c_rel_tabcal.Checked, _
                            opz)
        ' Navigation is allowed just before loading and switched off again in
        ' c_web_DocumentCompleted, so the browser can only navigate while this report loads;
        ' errors from setting these properties are ignored.
        Try
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
        End Try
        App.RelApriWebCtr(rel, c_web)
    End Sub

    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, EventArgs.Empty)
    End Sub

    Private Sub SegnalaISProvaSptRichiesta()
        RaiseEvent ISProvaSptRichiesta(Me, New EventArgs)
    End Sub

    Private Sub SegnalaISProvaSptEliminata(ByVal i As Integer)
        RaiseEvent ISProvaSptEliminata(Me, New IsIndexEventArgs(i))
    End Sub

    Private Sub SegnalaISProvaCptRichiesta()
        RaiseEvent ISProvaCptRichiesta(Me, New EventArgs)
    End Sub

    Private Sub SegnalaISProvaCptEliminata(ByVal i As Integer)
        RaiseEvent ISProvaCptEliminata(Me, New IsIndexEventArgs(i))
    End Sub

    ''' <summary>
    ''' Each time the control becomes visible, a 500 ms one-shot timer is started to rebuild the
    ''' report; a running timer is not restarted.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Escape closes or cancels the pending command only when c_cmd_coda holds at least one and
        ' events are not suppressed.
        If m_eventoff Then Exit Sub
        If e.KeyCode = Keys.Escape AndAlso c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub

    ''' <summary>
    ''' If the guard is up, this returns before disabling the timer, so the rebuild is retried on
    ''' the next tick. Once the browser control is disposed, the rebuild is skipped and the timer
    ''' stops.
    ''' </summary>
    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        If m_eventoff Then Exit Sub
        If Not c_web.IsDisposed Then CreaRelazioneWebCtr()
        c_tim.Enabled = False
    End Sub
    ''' <summary>
    ''' Report option checkbox: redraws without reframing and rebuilds the report. The model is not
    ''' touched and no ISDatoCambiato is raised; the next three handlers behave the same.
    ''' </summary>
    Private Sub c_rel_opzsta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rel_opzsta.CheckedChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_rel_fatcor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rel_fatcor.CheckedChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_rel_descor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rel_descor.CheckedChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_rel_tabcal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rel_tabcal.CheckedChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Writes the method's on/off state into the model, then re-runs CtrAggiorna under the guard so
    ''' the matching editor is enabled or disabled. It then redraws, rebuilds the report and
    ''' notifies the host; the seven handlers that follow do the same for the other test and
    ''' parameter pairs.
    ''' </summary>
    Private Sub c_intsptdr_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptdr_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntSptDrAttivo = c_intsptdr_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptdr_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptdr_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntCptDrAttivo = c_intcptdr_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptfi_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptfi_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntSptFiAttivo = c_intsptfi_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptfi_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptfi_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntCptFiAttivo = c_intcptfi_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptsu_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptsu_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntSptSuAttivo = c_intsptsu_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptsu_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptsu_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntCptSuAttivo = c_intcptsu_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptvs_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptvs_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntSptVsAttivo = c_intsptvs_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptvs_a_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptvs_a.CheckedChanged
        If m_eventoff Then Exit Sub
        m_gis.IntMetodi.IntCptVsAttivo = c_intcptvs_a.Checked
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Reacts to an edit in a method editor: redraws, rebuilds the report and forwards the change
    ''' as ISDatoCambiato. CtrAggiorna is not run here; the other seven editors are handled the same
    ''' way.
    ''' </summary>
    Private Sub c_intsptdr_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptdr.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptdr_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptdr.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptfi_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptfi.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptfi_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptfi.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptsu_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptsu.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptsu_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptsu.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intsptvs_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intsptvs.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_intcptvs_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_intcptvs.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Calculation-option edits refresh the drawing and report but, unlike method edits, raise no
    ''' ISDatoCambiato.
    ''' </summary>
    Private Sub c_opz_sta_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_opz_sta.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_opz_spt_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_opz_spt.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_opz_cpt_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_opz_cpt.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' A new layer selection only changes what is drawn and reported; the model is not modified.
    ''' </summary>
    Private Sub c_str_dati_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_str_dati.ISGriSelectedIndexChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub


    ''' <summary>
    ''' Paints the Tipo column (index 1) with the soil category description for soil layers or the
    ''' strength-class description for rock. For other columns or types cls stays empty. Nothing is
    ''' painted while the guard is up or when there is no survey.
    ''' </summary>
    Private Sub c_str_dati_ISGriUserPaint(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriUserPaintEventArgs) Handles c_str_dati.ISGriUserPaint
        If m_eventoff Then Exit Sub
        Dim cls As String = String.Empty
        If m_gis.Sondaggio Is Nothing Then Exit Sub
        Select Case e.ICol
            Case 1
                Select Case m_gis.Sondaggio.StratoInd(e.IRig).Tipo
                    Case Geo.TipoTerreno.Terreno
                        cls = GeoClasseTerreno.DescrizioneCategoria(m_gis.Sondaggio.StratoInd(e.IRig).ClasseTerreno.Categoria)
                    Case Geo.TipoTerreno.Roccia
                        cls = GeoClasseRoccia.DescrizioneClasseResistenza(m_gis.Sondaggio.StratoInd(e.IRig).ClasseRoccia.ClasseResistenza, False)
                End Select
        End Select
        ' DisegnaStato is called after the text for every cell that gets this far.
        e.DisegnaTesto(cls, Brushes.Black)
        e.DisegnaStato()
    End Sub

    ''' <summary>
    ''' Water-table selection feeds neither the drawing nor the report, so nothing happens here.
    ''' </summary>
    Private Sub c_fal_dati_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_fal_dati.ISGriSelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The drawing and report read the SPT index straight from the list, so a redraw and report
    ''' rebuild are enough to follow the new selection.
    ''' </summary>
    Private Sub c_spt_i_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_spt_i.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Only signals the request; see ISProvaSptRichiesta.
    ''' </summary>
    Private Sub c_spt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_agg.Click
        If m_eventoff Then Exit Sub
        SegnalaISProvaSptRichiesta()
    End Sub

    ''' <summary>
    ''' Deletes the selected SPT test from the model and refreshes; the same index stays selected,
    ''' now the next test. Removing index 1 of 3 keeps index 1, while removing the last (index 2)
    ''' selects the new last, index 1.
    ''' </summary>
    Private Sub c_spt_eli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_spt_eli.Click
        If m_eventoff Then Exit Sub
        Dim i As Integer
        i = c_spt_i.SelectedIndex
        ' A missing or out-of-range selection does nothing and raises no event.
        If i < 0 OrElse i >= m_gis.ProveSpt.Count Then Exit Sub
        m_gis.ProveSpt.RemoveAt(i)
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        ' The event is raised last, after the model, list, drawing and report already reflect the
        ' deletion.
        SegnalaISProvaSptEliminata(i)
    End Sub

    ''' <summary>
    ''' SPT editor changes refresh the drawing and report without notifying the host; the CPT editor
    ''' handler below does the same.
    ''' </summary>
    Private Sub c_spt_dati_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_spt_dati.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_cpt_i_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpt_i.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_cpt_dati_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpt_dati.ISDatoCambiato
        If m_eventoff Then Exit Sub
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_cpt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_agg.Click
        If m_eventoff Then Exit Sub
        SegnalaISProvaCptRichiesta()
    End Sub

    ''' <summary>
    ''' CPT deletion follows exactly the SPT rules: same index kept or moved to the new last item,
    ''' event raised last.
    ''' </summary>
    Private Sub c_cpt_eli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpt_eli.Click
        If m_eventoff Then Exit Sub
        Dim i As Integer
        i = c_cpt_i.SelectedIndex
        If i < 0 OrElse i >= m_gis.ProveCpt.Count Then Exit Sub
        m_gis.ProveCpt.RemoveAt(i)
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrRidisegna(False)
        CreaRelazioneWebCtr()
        SegnalaISProvaCptEliminata(i)
    End Sub

    ''' <summary>
    ''' CAD view commands are queued in c_cmd_coda rather than run here; zoom in, zoom out and pan
    ''' below work the same way.
    ''' </summary>
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadOttimizza(c_cad))
    End Sub

    ''' <summary>
    ''' Redraw only: no report rebuild and no reframing. The guard is raised around the call
    ''' although CtrRidisegna does not test it.
    ''' </summary>
    Private Sub c_cmcad_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrRidisegna(False)
        m_eventoff = False
    End Sub

    Private Sub c_cmcad_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_eventoff Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomIn(c_cad))
    End Sub

    Private Sub c_cmcad_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_eventoff Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomOut(c_cad))
    End Sub

    Private Sub c_cmcad_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_eventoff Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadPan(c_cad))
    End Sub

    ''' <summary>
    ''' Locks the browser once the report has loaded, so links in it cannot navigate away;
    ''' exceptions are ignored as in CreaRelazioneWebCtr.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicks reach the command queue only when a command is pending.
    ''' </summary>
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        If m_eventoff Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.DatiCadMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' Mouse moves are always forwarded to the queue, pending command or not.
    ''' </summary>
    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove
        If m_eventoff Then Exit Sub
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' Event data carrying one index. The constructors are Friend, so only this assembly creates
    ''' instances; ImpostaIndice lets subclasses change the value.
    ''' </summary>
    Public Class IsIndexEventArgs
        Inherits System.EventArgs

        Private m_i As Integer

        ''' <summary>
        ''' Without an argument Indice is -1, meaning no index.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
            m_i = -1
        End Sub

        Friend Sub New(ByVal i As Integer)
            MyBase.New()
            m_i = i
        End Sub

        Protected Sub ImpostaIndice(ByVal i As Integer)
            m_i = i
        End Sub

        Public ReadOnly Property Indice() As Integer
            Get
                Return m_i
            End Get
        End Property
    End Class

End Class
