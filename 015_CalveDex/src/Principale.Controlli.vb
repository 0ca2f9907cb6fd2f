' Partial class of the main form that builds its controls and fills them from the global data g_db
' and the global parameters g_dp. The constructor lays out the panels and toolbars, runs the
' one-time setup in CtrImposta, then CtrAggiorna, then the first CAD drawing, and only at the end
' clears m_DisattivaEvento. CtrAggiorna calls one refresh routine per area of the form in a fixed
' sequence. Each routine reads the current step m_pstep or fixed slots of g_db and sets Enabled,
' Visible, BackColor and values. Nothing in these routines writes back to g_db.
Imports MideVan
Imports MideVan.UMisConvenzioni


Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts True and is set False only as the last-but-one step of New, after every control has
    ''' been filled and the first drawing made.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True ' impedisce l'attivazione del gestore multiplo degli eventi per il controllo congiunto tra Tendina e Cambio
    ''' <summary>
    ''' Field initialisers run before the body of New, so this is captured before
    ''' InitializeComponent and before the optional maximize below.
    ''' </summary>
    Private m_wsold As FormWindowState = Me.WindowState ' permette di registrare lo stato della finestra prima delle modifiche
    ' + ''''''''''''''''''''''''''''
    ' + Dati per selettore
    ' + ''''''''''''''''''''''''''''

    ' + Dati aggiuntivi e moduli di servizio

    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Global option flag 2 opens the window maximized. It is applied before the panel widths
        ' below are read.
        If g_dp.ParGlo(0).ParBoolean(2) Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Aggiunge le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        c_pancol0.Width = c_splcon0.Panel2.ClientSize.Width - 6
        ' Each panel gets the Panel2 client width minus a 6 px margin before it is anchored left
        ' and right, so the anchor keeps that margin as Panel2 resizes (e.g. 300 px client gives
        ' 294 px). Anchoring first would lock in the designed width instead.
        c_pancol0.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        c_panvis.Width = c_splcon0.Panel2.ClientSize.Width - 6
        c_panvis.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ' The toolbar is placed directly under the menu: with the menu at (0,0) and 24 high, it
        ' goes to (0,24). The input strip then starts at the toolbar's right edge on the same row,
        ' e.g. (200,24) for a 200-wide toolbar.
        c_tool.Location = New Point(c_menu.Location.X, c_menu.Location.Y + c_menu.Height)
        c_tool_inp.Location = New Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        c_tool_inp_txt.TextBox.MinimumSize = New Size(100, 0)

        ' + Crea i dati
        m_of_sez = Nothing                  ' form geometria sezione
        ' These references and m_pstep must be set before CtrImposta and CtrAggiorna run, because
        ' the refresh routines index the per-step arrays of g_db with m_pstep, starting from step
        ' 0.
        m_of_con = Nothing                  ' form selezione dei conci
        m_of_mca = Nothing                  ' form modulo di calcolo
        m_of_cas = Nothing                  ' form coefficienti di sicurezza
        m_of_cav = Nothing                  ' form geometria cavi
        m_of_fer = Nothing                  ' form geometria ferri
        m_of_dte = Nothing                  ' form stato tensionale della sezione

        ' + Crea l'oggetto di classe selettore
        m_pstep = 0

        ' + Creazione ed abilitazione dei controlli
        CtrImposta()
        ' CtrImposta must come first, since it creates the CAD layers and sets the unit indexes
        ' that the later filling and drawing rely on.
        CtrAggiorna()
        ' The drawing is made only after the controls hold their values.
        CtrDisegnaCad(True)
        ' Mono's ToolStripPanel docks one row high once the window is resized or opens
        ' maximized, and the toolbar with the input strip lies behind the drawing: the panel
        ' keeps the height of its rows, as in the sub-windows. Set after the first drawing, which
        ' is fitted to the area the panel leaves before it.
        ToolStripContainer1.TopToolStripPanel.AutoSize = False

        ' + Attivazione degli eventi
        Me.m_DisattivaEvento = False

        ' + Gestione DPI
        If g_dp.ParGlo(0).ParBoolean(4) Then
            ' Adatta i caratteri nei campi di testo al DPI corrente.
            WGui.ScalaFontDpi(Me, 96)
        End If
    End Sub

    ''' <summary>
    ''' One-time setup, called only from New: it hides the input strip, creates the CAD layers,
    ''' fills the window selector text and assigns length units to the support-position fields.
    ''' </summary>
    Private Sub CtrImposta()

        ' ++++++++++++++++++++++++++++++++++++++++++++++
        ' + Aggiornamento dei menu
        ' ++++++++++++++++++++++++++++++++++++++++++++++
        c_tool_inp.Visible = False

        ' + +++++++++++++++++++++++++++++++++
        ' + Predispone i livelli del cad
        ' + +++++++++++++++++++++++++++++++++
        c_cad.CadSospendiDisegno = True
        ' The three layers are created while CadSospendiDisegno is True, so their state changes
        ' are made before drawing resumes. None of the three can be trapped, and the two temporary
        ' layers are also set not readable.
        c_cad.CadLivelli.Crea("Disegno", False)
        c_cad.CadLivelli.StatoIntrappolabile("Disegno") = False
        c_cad.CadLivelli.Crea("TemporaneoDiagrammi", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoDiagrammi") = False
        c_cad.CadLivelli.StatoIntrappolabile("TemporaneoDiagrammi") = False
        c_cad.CadLivelli.Crea("TemporaneoTesti", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoTesti") = False
        c_cad.CadLivelli.StatoIntrappolabile("TemporaneoTesti") = False
        c_cad.CadSospendiDisegno = False

        ' + possibilita' di selezione finestra
        c_vis_s.Text = WinCtr.stringa_da_step(g_db, 0, g_db.sp2_numero - 1)

        ' + Unità di misura
        c_app_x_sx.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' Every support-position field uses the same length unit index from g_dp, so their values
        ' are shown in one unit.
        c_app_x_dx.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_app_x_lr3.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_app_x_lr4.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

    End Sub

    ''' <summary>
    ''' Refreshes the whole form from the current data; it can be called again after the data or
    ''' m_pstep change. Every refresh routine it calls re-reads g_db and g_dp and overwrites the
    ''' control state.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' aggiorna intestazione programma
        Me.Text = g_dp.IntestazioneProgramma

        ' aggiorna il tipo di finestra
        CtrAggiornaTipoVis()

        'aggiorna le opzioni di disegno
        CtrAggiornaOpzDis()

        ' aggiorna lo step
        CtrAggiornaStep()

        'aggiorna gli appoggi
        CtrAggiornaAppoggi()

        'aggiorna la sezione fase tempo
        CtrAggiornaTempo()

        'aggiorna la pagina delle verifiche
        CtrAggiornaVerifiche()
    End Sub

    ''' <summary>
    ''' Panels 0 and 1 follow c_vis0, shown and enabled only while it is checked. Panel 2 is always
    ''' hidden and panel 3 always shown.
    ''' </summary>
    Private Sub CtrAggiornaTipoVis()

        ' Layout is suspended so the container rearranges once after the four panels change, not
        ' after each one.
        c_pancol0.SuspendLayout()

        c_panten0.Enabled = c_vis0.Checked
        c_panten0.Visible = c_vis0.Checked
        c_panten1.Enabled = c_vis0.Checked
        c_panten1.Visible = c_vis0.Checked

        c_panten2.Enabled = False
        c_panten2.Visible = False
        c_panten3.Enabled = True
        c_panten3.Visible = True

        c_pancol0.ResumeLayout()

    End Sub

    ''' <summary>
    ''' For each diagram group, a master checkbox enables its colour and limit controls. The swatch
    ''' colours are set whether or not the group is enabled, so they are already correct when it is
    ''' switched on.
    ''' </summary>
    Private Sub CtrAggiornaOpzDis()

        ' momento
        c_od_mz0.Enabled = c_od_mz.Checked
        c_od_mz1.Enabled = c_od_mz.Checked
        c_od_mz_lim.Enabled = c_od_mz.Checked

        ' The moment colours come from fixed slots 12 and 13 of the global colour parameters. The
        ' shear colours further down use other fixed slots.
        c_od_mz0.BackColor = g_dp.ParGlo(0).ParColor(12)
        c_od_mz1.BackColor = g_dp.ParGlo(0).ParColor(13)

        ' taglio
        c_od_ty0.Enabled = c_od_ty.Checked
        c_od_ty1.Enabled = c_od_ty.Checked
        c_od_ty2.Enabled = c_od_ty.Checked
        c_od_ty3.Enabled = c_od_ty.Checked
        c_od_ty4.Enabled = c_od_ty.Checked
        c_od_ty5.Enabled = c_od_ty.Checked
        c_od_ty6.Enabled = c_od_ty.Checked
        c_od_ty_lim.Enabled = c_od_ty.Checked

        c_od_ty0.BackColor = g_dp.ParGlo(0).ParColor(15)
        c_od_ty1.BackColor = g_dp.ParGlo(0).ParColor(16)
        c_od_ty2.BackColor = g_dp.ParGlo(0).ParColor(18)
        c_od_ty3.BackColor = g_dp.ParGlo(0).ParColor(20)
        c_od_ty4.BackColor = g_dp.ParGlo(0).ParColor(27)
        c_od_ty5.BackColor = g_dp.ParGlo(0).ParColor(45)
        c_od_ty6.BackColor = g_dp.ParGlo(0).ParColor(47)

        ' tensioni cls trave
        c_od_tcr0.Enabled = c_od_tcr.Checked
        c_od_tcr1.Enabled = c_od_tcr.Checked
        c_od_tcr2.Enabled = c_od_tcr.Checked
        c_od_tcr_lim.Enabled = c_od_tcr.Checked

        ' The second argument picks one of the two colour entries, 1 or 2, for the stress type.
        ' The limit colour comes from ve3_colore_tenslim_ with False.
        c_od_tcr0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 1)
        c_od_tcr1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 2)
        c_od_tcr2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsTrave, False)

        ' tensioni cls getto
        If Not g_db.co3_presente_ Then
            c_od_tgr.Enabled = False
            c_od_tgr0.Enabled = False
            c_od_tgr1.Enabled = False
            c_od_tgr_lim.Enabled = False
            c_od_tgr_att.Enabled = False
        Else
            c_od_tgr.Enabled = True
            c_od_tgr0.Enabled = c_od_tgr.Checked
            c_od_tgr1.Enabled = c_od_tgr.Checked
            c_od_tgr_lim.Enabled = c_od_tgr.Checked
            c_od_tgr_att.Enabled = True
        End If

        ' The cast colours are assigned even while the group is disabled. The cast type uses
        ' colour entry 0, not 1 and 2.
        c_od_tgr0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsGetto, 0)
        c_od_tgr1.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsGetto, False)

        ' tensioni ferri cavi
        c_od_tvr0.Enabled = c_od_tvr.Checked
        c_od_tvr1.Enabled = c_od_tvr.Checked
        c_od_tvr2.Enabled = c_od_tvr.Checked
        c_od_tvr_lim.Enabled = c_od_tvr.Checked

        c_od_tvr0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensFeCavi, 1)
        c_od_tvr1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensFeCavi, 2)
        c_od_tvr2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensFeCavi, False)

        ' tensioni caratteristiche cls trave
        c_od_tcf0.Enabled = c_od_tcf.Checked
        c_od_tcf1.Enabled = c_od_tcf.Checked
        c_od_tcf2.Enabled = c_od_tcf.Checked
        c_od_tcf_lim.Enabled = c_od_tcf.Checked

        ' This group reuses exactly the beam stress colours of the tcr group, and the tcq group
        ' below does the same.
        c_od_tcf0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 1)
        c_od_tcf1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 2)
        c_od_tcf2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsTrave, False)

        ' tensioni caratteristiche cls getto
        If Not g_db.co3_presente_ Then
            c_od_tgf.Enabled = False
            c_od_tgf0.Enabled = False
            c_od_tgf1.Enabled = False
            c_od_tgf_lim.Enabled = False
            c_od_tgf_att.Enabled = False
        Else
            c_od_tgf.Enabled = True
            c_od_tgf0.Enabled = c_od_tgf.Checked
            c_od_tgf1.Enabled = c_od_tgf.Checked
            c_od_tgf_lim.Enabled = c_od_tgf.Checked
            c_od_tgf_att.Enabled = True
        End If

        c_od_tgf0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsGetto, 0)
        c_od_tgf1.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsGetto, False)

        ' tensioni media cls trave
        c_od_tcq0.Enabled = c_od_tcq.Checked
        c_od_tcq1.Enabled = c_od_tcq.Checked
        c_od_tcq2.Enabled = c_od_tcq.Checked
        c_od_tcq_lim.Enabled = c_od_tcq.Checked

        c_od_tcq0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 1)
        c_od_tcq1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsTrave, 2)
        c_od_tcq2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsTrave, False)

        ' tensioni media cls getto
        If Not g_db.co3_presente_ Then
            c_od_tgq.Enabled = False
            c_od_tgq0.Enabled = False
            c_od_tgq1.Enabled = False
            c_od_tgq_lim.Enabled = False
            c_od_tgq_att.Enabled = False
        Else
            c_od_tgq.Enabled = True
            c_od_tgq0.Enabled = c_od_tgq.Checked
            c_od_tgq1.Enabled = c_od_tgq.Checked
            c_od_tgq_lim.Enabled = c_od_tgq.Checked
            c_od_tgq_att.Enabled = True
        End If

        c_od_tgq0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.TensClsGetto, 0)
        c_od_tgq1.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.TensClsGetto, False)

        ' fessurazione per tensione nel calcestruzzo
        c_od_dcr0.Enabled = c_od_dcr.Checked
        c_od_dcr1.Enabled = c_od_dcr.Checked
        c_od_dcr2.Enabled = c_od_dcr.Checked
        c_od_dcr_lim.Enabled = c_od_dcr.Checked

        c_od_dcr0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 1)
        c_od_dcr1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 2)
        c_od_dcr2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, False)

        c_od_dcf0.Enabled = c_od_dcf.Checked
        c_od_dcf1.Enabled = c_od_dcf.Checked
        c_od_dcf2.Enabled = c_od_dcf.Checked
        c_od_dcf_lim.Enabled = c_od_dcf.Checked

        c_od_dcf0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 1)
        c_od_dcf1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 2)
        c_od_dcf2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, False)

        c_od_dcq0.Enabled = c_od_dcq.Checked
        c_od_dcq1.Enabled = c_od_dcq.Checked
        c_od_dcq2.Enabled = c_od_dcq.Checked
        c_od_dcq_lim.Enabled = c_od_dcq.Checked

        c_od_dcq0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 1)
        c_od_dcq1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessTenClsTrave, 2)
        c_od_dcq2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, False)

        ' fessurazione per apertura
        c_od_acr0.Enabled = c_od_acr.Checked
        c_od_acr1.Enabled = c_od_acr.Checked
        c_od_acr2.Enabled = c_od_acr.Checked
        c_od_acr_lim.Enabled = c_od_acr.Checked

        c_od_acr0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 1)
        c_od_acr1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 2)
        c_od_acr2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, False)

        c_od_acf0.Enabled = c_od_acf.Checked
        c_od_acf1.Enabled = c_od_acf.Checked
        c_od_acf2.Enabled = c_od_acf.Checked
        c_od_acf_lim.Enabled = c_od_acf.Checked

        c_od_acf0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 1)
        c_od_acf1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 2)
        c_od_acf2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, False)

        c_od_acq0.Enabled = c_od_acq.Checked
        c_od_acq1.Enabled = c_od_acq.Checked
        c_od_acq2.Enabled = c_od_acq.Checked
        c_od_acq_lim.Enabled = c_od_acq.Checked

        c_od_acq0.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 1)
        c_od_acq1.BackColor = g_db.ve3_colore_tens_(TipoDiagrammaTensione.FessApeClsTrave, 2)
        c_od_acq2.BackColor = g_db.ve3_colore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, False)

    End Sub

    ''' <summary>
    ''' Fills the step combo through the shared WinCtr helper, passing g_db, the current step and
    ''' the combo.
    ''' </summary>
    Private Sub CtrAggiornaStep()

        WinCtr.imposta_combo_step_semplice(g_db, m_pstep, c_step)

    End Sub

    ''' <summary>
    ''' Both support combos get the same list of names, one per support. The selection and positions
    ''' are then taken from the entries of the current step.
    ''' </summary>
    Private Sub CtrAggiornaAppoggi()

        ' BeginUpdate and EndUpdate wrap the refill so each combo repaints once, not once per
        ' added name.
        c_app_t_sx.BeginUpdate()
        c_app_t_dx.BeginUpdate()

        c_app_t_sx.Items.Clear()
        c_app_t_dx.Items.Clear()

        ' The loop runs from 0 to ap2_numero - 1; with no supports it does not run and both lists
        ' stay empty.
        For i As Integer = 0 To g_db.ap2_numero - 1
            c_app_t_sx.Items.Add(g_db.ap3_nome_appoggio_(i, True))
            c_app_t_dx.Items.Add(g_db.ap3_nome_appoggio_(i, True))
        Next

        c_app_t_sx.EndUpdate()
        c_app_t_dx.EndUpdate()

        c_app_x_sx.NumValore = g_db.sp2_XAppSX(m_pstep)
        ' SelectedIndex is set only after the list is filled. The stored index must be -1 or below
        ' ap2_numero, or the ComboBox throws ArgumentOutOfRangeException.
        c_app_t_sx.SelectedIndex = g_db.sp2_PAppSX(m_pstep)
        c_app_x_dx.NumValore = g_db.sp2_XAppDX(m_pstep)
        c_app_t_dx.SelectedIndex = g_db.sp2_PAppDX(m_pstep)

        ' These two distances are read from fixed slots 2 and 3 of ap2_DisRal, not from the
        ' current step, so they are the same on every step.
        c_app_x_lr3.NumValore = g_db.ap2_DisRal(2)
        c_app_x_lr4.NumValore = g_db.ap2_DisRal(3)

    End Sub

    ''' <summary>
    ''' Loads the time, the loss mode and the three loss percentages for the current step.
    ''' </summary>
    Private Sub CtrAggiornaTempo()

        ' The time is not clamped, so it must lie within the control's Minimum and Maximum, or
        ' setting Value throws.
        c_sp_temp.Value = New Decimal(g_db.sp2_tempo(m_pstep))

        c_sp_perd.BeginUpdate()
        c_sp_perd.Items.Clear()
        c_sp_perd.Items.Add("Manuali - uguali")
        c_sp_perd.Items.Add("Manuali - differenziate")
        c_sp_perd.Items.Add("Automatiche")
        ' The loss mode is read from entry 0, not from m_pstep, so one mode applies to every step.
        ' Its value 0, 1 or 2 selects the item in the order added above.
        c_sp_perd.SelectedIndex = g_db.sp2_perdite(0)
        c_sp_perd.EndUpdate()

        ' Modes 0 and 1 enable the three percentage fields and mode 2 disables them. Any other
        ' value leaves their Enabled state as it was.
        Select Case g_db.sp2_perdite(0)
            Case 0, 1
                c_sp_riti.Enabled = True
                c_sp_flu.Enabled = True
                c_sp_rila.Enabled = True
            Case 2
                c_sp_riti.Enabled = False
                c_sp_flu.Enabled = False
                c_sp_rila.Enabled = False
        End Select

        ' The stored fraction is turned into a percent and clamped to 0-100 before being assigned,
        ' so Value never goes out of range: 0.35 gives 35, 1.2 gives 100, -0.1 gives 0. The values
        ' are loaded even when the fields are disabled.
        c_sp_riti.Value = Math.Min(Math.Max(Convert.ToDecimal(100.0 * g_db.sp3_ritiro_(m_pstep)), 0D), 100D)
        c_sp_flu.Value = Math.Min(Math.Max(Convert.ToDecimal(100.0 * g_db.sp3_fluage_(m_pstep)), 0D), 100D)
        c_sp_rila.Value = Math.Min(Math.Max(Convert.ToDecimal(100.0 * g_db.sp3_rilass_(m_pstep)), 0D), 100D)

    End Sub

End Class
