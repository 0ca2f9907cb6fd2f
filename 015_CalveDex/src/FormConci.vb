' Edits the consecutive x intervals stored in the shared g_db and shows them in two drawing
' controls. c_cad_trv draws the side view plus a vertical line at the current abscissa m_x, and
' c_cad_sez draws the cross section found at m_x. Each edit handler writes its value into g_db,
' re-places the items recorded by fr3_posizioni_ and st3_posizioni_, then refreshes the combos,
' fields, grid and drawings through the Ctr methods. Those methods read the shared m_pcon and m_x.
' While they run, m_DisattivaEvento is set so the control events they raise are ignored instead of
' re-entering the handlers. Interactive commands run in the queue c_cmd_coda, which receives mouse
' and key input while it holds a command and triggers a full refresh when one completes.
Imports MideVan
Imports MideVan.AppComandiStandard

Public Class FormConci

    '
    '  ambiente di lavoro
    '
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' Read at field initialisation, before the constructor may maximise the window; OnResize
    ''' compares against it so the views are re-fitted only when the window state changes, not on
    ''' every size step.
    ''' </summary>
    Private m_wsold As FormWindowState = Me.WindowState

    ''' <summary>
    ''' Index of the selected interval, kept between 0 and ln2_ninter - 1 and mirrored by c_cb_con.
    ''' </summary>
    Private m_pcon As Integer
    ''' <summary>
    ''' Current abscissa: it positions the trackbar, the c_x_sez field and the marker line, and it
    ''' chooses the section drawn in c_cad_sez.
    ''' </summary>
    Private m_x As Double

    '
    '  form principale
    '
    Private m_prc As Principale
    '
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        '
        '  impostazioni inziali
        '
        If g_dp.ParGlo(0).ParBoolean(3) Then
            ' Global flag ParBoolean(3) opens the form maximised; the initial m_wsold still holds
            ' the earlier state.
            Me.WindowState = FormWindowState.Maximized
        Else
        End If

        ' c_tool sits directly under the menu and c_tool_inp to its right;
        ' c_cmd_coda_IsCmdRichiesta recomputes the same position each time it shows the input
        ' strip.
        c_tool.Location = New System.Drawing.Point(c_menu.Location.X, c_menu.Location.Y + c_menu.Height)
        c_tool_inp.Location = New System.Drawing.Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
        ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
        ' one row high: the menu goes first and the panel keeps the height of its rows.
        c_menu.TabIndex = 0 : c_tool.TabIndex = 1 : c_tool_inp.TabIndex = 2
        ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        c_tool_inp_txt.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        ' The form opens on the first interval, with m_x at its start, so the first section drawn
        ' is the one at that interval's x0. c_bt_eli_Click never lets the count drop below one, so
        ' index 0 exists.
        m_pcon = 0
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        m_x = x0
        ' Runs while the guard is still True, so the SelectedIndex and NumValore assignments it
        ' makes do not reach the handlers.
        Call CtrImposta()
        m_DisattivaEvento = False

        ' Font scaling on global flag ParBoolean(4) is applied after all controls have been
        ' filled.
        If g_dp.ParGlo(0).ParBoolean(4) Then
            WGui.ScalaFontDpi(Me, 96)
        Else

        End If
    End Sub


    '
    '  accessori form
    '
    Friend Property FormPrincipale As Principale
        Set(value As Principale)
            ' Must be set by the caller before the calculate command is used, because
            ' c_tool_calcola_Click calls m_prc without checking it.
            m_prc = value
        End Set
        Get
            Return m_prc

        End Get
    End Property
    '
    '  imposta controlli
    '
    Private Sub CtrImposta()
        ' The input strip stays hidden until the queue holds a command; c_cmd_coda_IsCmdRichiesta
        ' shows it.
        c_tool_inp.Visible = False
        c_status_cmdtitolo.Text = "Nessun comando attivo."
        c_status_cmdtitolo.Image = WinCtr.RisPallaGrigia()
        '
        '  titoli colonne griglie
        '

        c_pro.GriTitoloColonne(1).TipoDatoElenco = {"No", "Si"}
        ' Columns 1 and 2 are index columns: index 0 shows "No" and 1 shows "Si", matching the
        ' values CtrAggiornaProgressive writes.
        c_pro.GriTitoloColonne(2).TipoDatoElenco = {"No", "Si"}
        '
        '  unita di misura
        '

        c_x_sez.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        ' The length fields and grid column 0 all take the same length unit index from the global
        ' unit settings, so x, x0, x1, length and boundaries are shown in one unit.
        c_conc_x0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        c_conc_x1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        c_conc_lun.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        c_pro.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        '
        '  aggiorna form
        '
        CtrAggiornaListeSez()
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        ' Both views are fitted on first display; CtrDisegnaCadTrv also adds the marker line at
        ' m_x.
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
    End Sub

    ''' <summary>
    ''' Rebuilds the items only when their count differs from ln2_ninter, for example after an add
    ''' or a delete. Otherwise it rewrites the texts in place, as after a description edit, so the
    ''' current selection is not lost.
    ''' </summary>
    Private Sub CtrAggiornaLista()
        c_cb_con.BeginUpdate()
        Dim s As String
        If c_cb_con.Items.Count <> g_db.ln2_ninter Then
            c_cb_con.Items.Clear()
            For i As Integer = 0 To g_db.ln2_ninter - 1
                s = g_db.ln3_nome_concio_(i, True)
                c_cb_con.Items.Add(s)
            Next
        Else
            For i As Integer = 0 To g_db.ln2_ninter - 1
                s = g_db.ln3_nome_concio_(i, True)
                c_cb_con.Items(i) = s
            Next
        End If
        ' Clear drops the selection, so m_pcon is reselected when it is in range. The
        ' SelectedIndexChanged this raises is ignored because every caller holds the guard.
        If (c_cb_con.SelectedIndex <> m_pcon) Then
            If m_pcon >= 0 AndAlso m_pcon < c_cb_con.Items.Count Then
                c_cb_con.SelectedIndex = m_pcon
            End If
        End If
        c_cb_con.EndUpdate()
    End Sub

    ''' <summary>
    ''' Both combos list every section from 0 to se2_nro - 1 and start on index 0; CtrAggiornaConcio
    ''' later selects the sections of the current interval.
    ''' </summary>
    Private Sub CtrAggiornaListeSez()
        c_cb_sez0.BeginUpdate()
        c_cb_sez0.Items.Clear()
        For i As Integer = 0 To g_db.se2_nro - 1
            c_cb_sez0.Items.Add(g_db.se3_nome_sezione_(i, True, True))
        Next
        c_cb_sez0.SelectedIndex = 0
        c_cb_sez0.EndUpdate()

        c_cb_sez1.BeginUpdate()
        c_cb_sez1.Items.Clear()
        For i As Integer = 0 To g_db.se2_nro - 1
            c_cb_sez1.Items.Add(g_db.se3_nome_sezione_(i, True, True))
        Next
        c_cb_sez1.SelectedIndex = 0
        c_cb_sez1.EndUpdate()
    End Sub


    ''' <summary>
    ''' Fills the fields of interval m_pcon. The length is derived rather than stored, so x0 = 200
    ''' and x1 = 600 show 400. Combo sez0 shows ln2_punse1 and sez1 shows ln2_punse2, the same
    ''' pairing their SelectedIndexChanged handlers write back.
    ''' </summary>
    Private Sub CtrAggiornaConcio()
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        c_conc_x0.NumValore = x0
        c_conc_x1.NumValore = x1
        c_conc_lun.NumValore = x1 - x0
        c_conc_desc.Text = g_db.ln2_descr(m_pcon)
        c_cb_sez0.SelectedIndex = g_db.ln2_punse1(m_pcon)
        c_cb_sez1.SelectedIndex = g_db.ln2_punse2(m_pcon)
    End Sub


    ''' <summary>
    ''' Shows one row per boundary, ln2_ninter + 1 in all, because boundaries pc and pc + 1 enclose
    ''' interval pc, as c_bt_agg_Click uses to find a midpoint. For example, 3 intervals give rows
    ''' for progr(0) to progr(3).
    ''' </summary>
    Private Sub CtrAggiornaProgressive()
        c_pro.GriNumRig = g_db.ln2_ninter + 1
        For pc As Integer = 0 To g_db.ln2_ninter
            ' Row titles are 1-based, while pc and the ln2_progr index are 0-based.
            c_pro.GriTitoloRighe(pc).Titolo = pc + 1
            c_pro.GriTitoloRighe(pc).Descrizione = String.Format("Progressiva {0}", pc + 1)
            c_pro.GriValoreNumero(pc, 0) = g_db.ln2_progr(pc)
            ' Column 1 shows 1 when the boundary type matches NotevoleInf and column 2 when it
            ' matches NotevoleSup. c_pro_ISGriTextChanged combines the two flags back into one
            ' TipoProgressiva value.
            If g_db.ln3_progr_notevole_corrisponde_(pc, TipoProgressiva.NotevoleInf) Then
                c_pro.GriValoreIndice(pc, 1) = 1
            Else
                c_pro.GriValoreIndice(pc, 1) = 0
            End If

            If g_db.ln3_progr_notevole_corrisponde_(pc, TipoProgressiva.NotevoleSup) Then
                c_pro.GriValoreIndice(pc, 2) = 1
            Else
                c_pro.GriValoreIndice(pc, 2) = 0
            End If

        Next
    End Sub


    ''' <summary>
    ''' Stores x, moves the trackbar to it and looks up the interval containing it. A negative
    ''' result, for an x outside every interval, leaves m_pcon and the combo unchanged. Setting
    ''' c_x_sez raises its change event, so callers must hold the guard.
    ''' </summary>
    Private Sub CtrAggiornaQuotaX(ByVal x As Double)
        m_x = x
        WinCtr.barra_da_quota_x(g_db, c_tb_sez, m_x)
        Dim pc As Integer = g_db.ln3_intervallo_da_x_(m_x, 0)
        If pc >= 0 Then
            m_pcon = pc
            c_cb_con.SelectedIndex = m_pcon
        End If
        c_x_sez.NumValore = m_x
    End Sub

    ''' <summary>
    ''' Full redraw of the side view. Drawing is suspended while the view is cleared and rebuilt on
    ''' level 0. Boundary marks are added only when c_pro_dis is checked. With ott False the current
    ''' zoom is kept, which the context command c_cmcad_rid relies on. The marker line at m_x is
    ''' added last.
    ''' </summary>
    Private Sub CtrDisegnaCadTrv(ByVal ott As Boolean)
        c_cad_trv.CadSospendiDisegno = True
        c_cad_trv.CadSvuotaTutto(False)
        c_cad_trv.CadLivelli.Attiva(0)
        ' lati della trave
        Dim z As Double, x As Double
        Disegni.dis_prop_trave_lato(g_db, c_cad_trv, False, True, True, 0.0#, z, x)
        If c_pro_dis.Checked Then
            Disegni.dis_prop_prognot_lato(g_db, c_cad_trv, 0.0#)
        End If
        '
        ' viste generali
        '
        If ott Then c_cad_trv.CadVistaOttimizza()
        c_cad_trv.CadSospendiDisegno = False
        CtrDisegnaCadTrvAggiungiX()

    End Sub

    ''' <summary>
    ''' Puts the marker line on its own level, "Temporaneo", created on first use, and empties that
    ''' level first so only one line exists. Handlers that move only m_x call this instead of the
    ''' full redraw.
    ''' </summary>
    Private Sub CtrDisegnaCadTrvAggiungiX()
        c_cad_trv.CadSospendiDisegno = True
        If Not (c_cad_trv.CadLivelli.Contiene("Temporaneo")) Then
            c_cad_trv.CadLivelli.Crea("Temporaneo", False)
        End If
        ' Leaves "Temporaneo" active; CtrDisegnaCadTrv reactivates level 0 before drawing, so it
        ' does not draw onto this level.
        c_cad_trv.CadLivelli.Attiva("Temporaneo")
        c_cad_trv.CadSvuotaLivelloAttivo()
        c_cad_trv.CadStili.AttivaStileTratto(0)

        ' A line through (m_x, 0) along the unit y vector: the vertical at the current abscissa.
        c_cad_trv.CadAggiungiRetta(New G2dPunto(m_x, 0),
                                   G2dVettore.VersoreJy, String.Empty, Color.LightGray)

        c_cad_trv.CadSospendiDisegno = False

    End Sub

    ''' <summary>
    ''' Redraws the section view at m_x. se starts at se2_nro, and ln3_sezione_da_x_ returns whether
    ''' a section exists at m_x. Only then is se used for drawing; otherwise an error drawing marks
    ''' m_x.
    ''' </summary>
    Private Sub CtrDisegnaCadSez(ByVal ott As Boolean)
        Dim se As Integer = g_db.se2_nro
        Dim e As Boolean = g_db.ln3_sezione_da_x_(m_x, se, 0)
        c_cad_sez.CadSospendiDisegno = True
        c_cad_sez.CadSvuotaTutto(False)
        If e Then
            Disegni.dis_prop_sezione(g_db, se, c_cad_sez, True, False, c_gc_dis.Checked)
            WinCtr.dis_sez_progressiva(g_db, c_cad_sez, m_x, se)
        Else
            WinCtr.dis_sez_errore(g_db, c_cad_sez, m_x)
        End If
        ' The c_gc_dis flag is passed to both the drawing and the fitting, so the fitted area
        ' matches what was drawn.
        If ott Then WinCtr.dis_sez_ottimizza(g_db, c_cad_sez, c_gc_dis.Checked)
        c_cad_sez.CadSospendiDisegno = False
    End Sub
    '
    '   GESTIONE EVENTI
    '

    '
    '  form
    '
    Protected Overrides Sub OnResize(e As System.EventArgs)
        ' Maximise and restore do not raise ResizeEnd, so state changes are caught here by
        ' comparing with m_wsold. Drag resizes are handled in OnResizeEnd.
        MyBase.OnResize(e)
        If Me.WindowState <> m_wsold Then
            c_cad_trv.CadVistaOttimizza()
            c_cad_sez.CadVistaOttimizza()
            m_wsold = Me.WindowState
        End If
    End Sub

    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
    End Sub

    Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If m_DisattivaEvento Then Exit Sub
        ' Escape ends or cancels the queued command, the same action as the menu item
        ' m_stru_cmdannult.
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            If c_cmd_coda.Numero > 0 Then
                c_cmd_coda.ChiudiOAnnulla(True)
            End If
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Moving focus raises Leave on a control being edited, such as c_conc_desc, whose handler
        ' writes its text into g_db before the form closes.
        c_cad_trv.Focus()
    End Sub
    '
    '  cad_trv
    '
    Private Sub c_cad_trv_ISCadMouseClick(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_trv.ISCadMouseClick
        If m_DisattivaEvento Then Exit Sub
        ' While a command runs, the click belongs to it. Otherwise the click picks a new abscissa,
        ' rounded to two decimals: a click at 253.4567 gives 253.46.
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        Else
            m_DisattivaEvento = True
            ' CtrAggiornaQuotaX runs first because it may change m_pcon. The fields refreshed last
            ' then show the interval under the click.
            CtrAggiornaQuotaX(Math.Round(e.PuntoReale.x, 2))
            CtrDisegnaCadSez(True)
            CtrDisegnaCadTrvAggiungiX()
            CtrAggiornaConcio()
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_cad_trv_ISCadMouseMove(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_trv.ISCadMouseMove
        If m_DisattivaEvento Then Exit Sub
        ' The coordinates go to the status bar. The move is forwarded to the queue even when no
        ' command is active.
        c_status_xy.Text = WinCtr.info_mouse_long_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

    Private Sub c_cad_trv_MouseLeave(sender As Object, e As System.EventArgs) Handles c_cad_trv.MouseLeave
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub


    '
    '  cad_sez
    '
    Private Sub c_cad_sez_ISCadMouseClick(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_sez.ISCadMouseClick
        If m_DisattivaEvento Then Exit Sub
        ' Clicks in the section view do not move m_x; they only feed the queued command.
        c_cmd_coda.DatiCadMouseClick(sender, e)
    End Sub

    Private Sub c_cad_sez_ISCadMouseMove(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_sez.ISCadMouseMove
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = WinCtr.info_mouse_sez_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

    Private Sub c_cad_sez_MouseLeave(sender As Object, e As System.EventArgs) Handles c_cad_sez.MouseLeave
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub

    '
    '   controllo numerico  per x
    '
    Private Sub c_x_sez_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_x_sez.ISNumTextChanged
        ' A typed abscissa takes the same refresh path as a click. CtrAggiornaQuotaX writes the
        ' value back into c_x_sez, and the guard stops that from re-entering here.
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaQuotaX(c_x_sez.NumValore)
        CtrDisegnaCadSez(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrAggiornaConcio()
        m_DisattivaEvento = False
    End Sub
    '
    '  sezione integrale
    '
    Private Sub c_gc_dis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_dis.CheckedChanged
        ' Only the section drawing depends on this checkbox, so the side view is left alone.
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    '
    '   trackbar
    '
    Private Sub c_tb_sez_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tb_sez.Scroll
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The trackbar position is turned into an abscissa and rounded to two decimals.
        ' CtrAggiornaQuotaX then moves the bar back to the rounded value.
        CtrAggiornaQuotaX(Math.Round(WinCtr.quota_x_da_barra(g_db, c_tb_sez), 2))
        CtrDisegnaCadSez(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrAggiornaConcio()
        m_DisattivaEvento = False
    End Sub
    '
    '   combo conci
    '
    Private Sub c_cb_con_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cb_con.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        ' Read before the guard is set. The abscissa then moves to the interval's midpoint, for
        ' example 200 for an interval from 0 to 400, so CtrAggiornaQuotaX finds the same interval
        ' again.
        m_pcon = c_cb_con.SelectedIndex
        m_DisattivaEvento = True
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        CtrAggiornaQuotaX((x0 + x1) * 0.5)
        CtrDisegnaCadSez(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrAggiornaConcio()
        m_DisattivaEvento = False
    End Sub

    '
    '  caratteristiche singolo concio
    '
    '   x0 concio attuale
    '
    Private Sub c_conc_x0_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_conc_x0.ISNumTextChanging
        ' Validates before the value is committed. The new x0 must be below the interval's own x1
        ' and, unless this is the first interval, above the previous interval's x0. With intervals
        ' 0–400 and 400–700, the second one's x0 accepts 350 but rejects 700 and 0.
        If m_DisattivaEvento Then Exit Sub
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.ConsentiModifica = False
            Exit Sub
        End If
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        If e.ValoreNuovo >= x1 Then
            e.ConsentiModifica = False
        ElseIf m_pcon <= 0 Then
        Else
            ' x0 and x1 are reused here for the previous interval's extremes.
            g_db.ln3_estremi_x_intervallo(m_pcon - 1, x0, x1)
            If e.ValoreNuovo <= x0 Then
                e.ConsentiModifica = False
            End If
        End If
    End Sub

    Private Sub c_conc_x0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_conc_x0.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        '
        ' posizioni strutturali
        '
        Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
        Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
        g_db.ln3_imposta_x0(m_pcon, c_conc_x0.NumValore)
        Dim nfr As Integer = g_db.fr3_trasla_(fr)
        Dim nst As Integer = g_db.st3_trasla_(st)
        If nfr > 0 OrElse nst > 0 Then
            MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
        End If
        ' The boundaries move, so the whole side view and the boundary grid are redrawn, with m_x
        ' at the new midpoint of the interval.
        m_DisattivaEvento = True
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        CtrAggiornaQuotaX((x0 + x1) * 0.5)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrDisegnaCadSez(True)
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        m_DisattivaEvento = False
    End Sub
    '
    '   x1 concio attuale
    '
    Private Sub c_conc_x1_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_conc_x1.ISNumTextChanging
        ' Mirror of the x0 check. The new x1 must exceed the interval's own x0 and, unless this is
        ' the last interval, be below the next interval's x1.
        If m_DisattivaEvento Then Exit Sub
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.ConsentiModifica = False
            Exit Sub
        End If
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        If e.ValoreNuovo <= x0 Then
            e.ConsentiModifica = False
        ElseIf m_pcon >= g_db.ln2_ninter - 1 Then
        Else
            g_db.ln3_estremi_x_intervallo(m_pcon + 1, x0, x1)
            If e.ValoreNuovo >= x1 Then
                e.ConsentiModifica = False
            End If
        End If
    End Sub

    Private Sub c_conc_x1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_conc_x1.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' Same capture, change, re-place order as the x0 edit, so the items follow the moved end.
        Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
        Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
        g_db.ln3_imposta_x1(m_pcon, c_conc_x1.NumValore)
        Dim nfr As Integer = g_db.fr3_trasla_(fr)
        Dim nst As Integer = g_db.st3_trasla_(st)
        If nfr > 0 OrElse nst > 0 Then
            MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
        End If
        m_DisattivaEvento = True
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        CtrAggiornaQuotaX((x0 + x1) * 0.5)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrDisegnaCadSez(True)
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        m_DisattivaEvento = False
    End Sub
    '
    '   lunghezza concio attuale
    '
    Private Sub c_conc_lun_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_conc_lun.ISNumTextChanging
        ' In demo mode every edit is refused before any check runs.
        If m_DisattivaEvento Then Exit Sub
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.ConsentiModifica = False
            Exit Sub
        End If
        ' Only a positive length is accepted, so 0 and negative values are refused. Any other
        ' limit is left to ln3_imposta_lun.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_conc_lun_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_conc_lun.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' Positions are captured before ln3_imposta_lun so they can be re-placed after the length
        ' changes.
        Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
        Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
        g_db.ln3_imposta_lun(m_pcon, c_conc_lun.NumValore)
        Dim nfr As Integer = g_db.fr3_trasla_(fr)
        Dim nst As Integer = g_db.st3_trasla_(st)
        If nfr > 0 OrElse nst > 0 Then
            MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
        End If
        m_DisattivaEvento = True
        Dim x0 As Double, x1 As Double
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        ' The interval's extremes are read back after the change, because the new midpoint depends
        ' on how ln3_imposta_lun applied the length.
        CtrAggiornaQuotaX((x0 + x1) * 0.5)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrDisegnaCadSez(True)
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        m_DisattivaEvento = False
    End Sub
    '
    '   descrizione concio attuale
    '
    Private Sub c_conc_desc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_conc_desc.KeyDown
        If m_DisattivaEvento Then Exit Sub
        Select Case e.KeyCode
            ' Enter commits the description; Handled stops the key from being processed further.
            ' The interval combo is refreshed in place because its count is unchanged.
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                g_db.ln2_descr(m_pcon) = c_conc_desc.Text
                m_DisattivaEvento = True
                CtrAggiornaLista()
                CtrDisegnaCadTrv(True)
                m_DisattivaEvento = False
            Case Else
        End Select
    End Sub

    Private Sub c_conc_desc_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_conc_desc.Leave
        If m_DisattivaEvento Then Exit Sub
        ' Leaving the box also commits, so an edit is saved without pressing Enter, including when
        ' the form closes.
        g_db.ln2_descr(m_pcon) = c_conc_desc.Text
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrDisegnaCadTrv(True)
        m_DisattivaEvento = False
    End Sub
    '
    '   bottoni conci
    '
    Private Sub c_bt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_agg.Click
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' No more than 100 intervals can exist; the limit is checked before any change.
        If g_db.ln2_ninter >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di conci.", g_dp.TitoloProg,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Positions are captured before the new interval is appended.
        Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
        Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
        g_db.ln3_aggiungi_concio(0, 0, 400.0#)
        Dim nfr As Integer = g_db.fr3_trasla_(fr)
        Dim nst As Integer = g_db.st3_trasla_(st)
        If nfr > 0 OrElse nst > 0 Then
            MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
        End If
        ' The appended interval becomes current and m_x moves to its midpoint from its two
        ' boundaries. For example, boundaries 0, 400, 800 give m_pcon = 1 and m_x = 600.
        m_pcon = g_db.ln2_ninter - 1
        m_DisattivaEvento = True
        ' The list is refreshed before CtrAggiornaQuotaX so the combo already has the new index it
        ' will select.
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        m_x = (g_db.ln2_progr(m_pcon + 1) + g_db.ln2_progr(m_pcon)) / 2
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_bt_ins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ins.Click
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If g_db.ln2_ninter >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di conci.", g_dp.TitoloProg,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
        Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
        ' Inserts at the current index. m_x is kept, and CtrAggiornaQuotaX then selects whichever
        ' interval now contains it.
        g_db.ln3_inserisci_concio(m_pcon, 0, 0, 400.0#)
        Dim nfr As Integer = g_db.fr3_trasla_(fr)
        Dim nst As Integer = g_db.st3_trasla_(st)
        If nfr > 0 OrElse nst > 0 Then
            MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
        End If
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False

    End Sub

    Private Sub c_bt_tag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_tag.Click
        If g_db.ln2_ninter >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di conci.", g_dp.TitoloProg,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Splits at the current abscissa. On failure a message is shown and nothing is refreshed.
        If Not g_db.ln3_inserisci_concio(m_x) Then
            MessageBox.Show("Impossibile tagliare il concio indicato.", g_dp.TitoloProg,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        m_DisattivaEvento = True
        ' The section lists are rebuilt here, unlike add and insert.
        CtrAggiornaListeSez()
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)

        m_DisattivaEvento = False


    End Sub

    Private Sub c_bt_apn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_apn.Click
        ' The section set changes here, so the section combos are rebuilt before CtrAggiornaConcio
        ' selects indexes in them.
        g_db.ln3_allinea_sezioni()
        g_db.ln3_elimina_sezioni_duplicate()
        m_DisattivaEvento = True
        CtrAggiornaListeSez()
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_bt_opn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_opn.Click
        ' The section set changes again, so the same full rebuild follows, section lists first.
        g_db.ln3_elimina_sezioni_inutilizzate()
        g_db.ln3_ordina_sezioni()
        m_DisattivaEvento = True
        CtrAggiornaListeSez()
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_bt_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_eli.Click
        If versionedemo Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' At least one interval must always remain, which the rest of the form assumes for index
        ' 0.
        If g_db.ln2_ninter <= 1 Then
            MessageBox.Show("Deve esistere almeno un concio.", g_dp.TitoloProg,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' A stale or out-of-range m_pcon deletes nothing but still refreshes the form.
        If m_pcon >= 0 AndAlso m_pcon < g_db.ln2_ninter Then
            Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
            Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
            g_db.ln3_elimina_concio(m_pcon)
            Dim nfr As Integer = g_db.fr3_trasla_(fr)
            Dim nst As Integer = g_db.st3_trasla_(st)
            If nfr > 0 OrElse nst > 0 Then
                MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
            End If
            ' Clamped after the delete: removing the last of 3 intervals, with m_pcon = 2, leaves
            ' 2 intervals and m_pcon = 1.
            If (m_pcon >= g_db.ln2_ninter) Then m_pcon = g_db.ln2_ninter - 1
            If m_pcon < 0 Then m_pcon = 0
        Else
        End If
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub
    '
    '  griglie
    '
    '   progressive
    '
    Private Sub c_pro_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_pro.ISGriTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' Boundaries must stay strictly increasing. Row r must be above progr(r - 1) when r > 0,
        ' and below progr(r + 1) when r < ln2_ninter. With boundaries 0, 400, 700, row 1 refuses 0
        ' and 700. Other columns accept any value.
        Select Case e.ICol
            Case 0
                If e.IRig > 0 AndAlso e.ValoreNumeroNuovo <= g_db.ln2_progr(e.IRig - 1) Then
                    e.ConsentiModifica = False
                    Exit Sub
                End If
                If e.IRig < g_db.ln2_ninter AndAlso e.ValoreNumeroNuovo >= g_db.ln2_progr(e.IRig + 1) Then
                    e.ConsentiModifica = False
                    Exit Sub
                End If
        End Select
        e.ConsentiModifica = True
    End Sub

    Private Sub c_pro_ISGriTextChanged(sender As Object, e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_pro.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        Dim x0 As Double, x1 As Double
        Select Case e.ICol
            Case 0
                ' The boundary edit follows the same capture, change, re-place order as the
                ' interval field edits.
                Dim fr() As PosRelativaTrave = g_db.fr3_posizioni_()
                Dim st() As PosRelativaTrave = g_db.st3_posizioni_()
                g_db.ln2_progr(e.IRig) = c_pro.GriValoreNumero(e.IRig, e.ICol)
                Dim nfr As Integer = g_db.fr3_trasla_(fr)
                Dim nst As Integer = g_db.st3_trasla_(st)
                If nfr > 0 OrElse nst > 0 Then
                    MessageBox.Show(String.Format("Sono stati eliminati {0} ferri e {1} campi staffe.", nfr, nst), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                End If
            ' The two columns are combined into one type. If column 1 is set while the upper flag
            ' already holds, the type becomes Notevole, otherwise NotevoleInf. If column 1 is
            ' cleared, the upper flag alone survives as NotevoleSup, otherwise the type becomes
            ' Normale.
            Case 1
                If c_pro.GriValoreIndice(e.IRig, e.ICol) = 0 Then
                    If g_db.ln3_progr_notevole_corrisponde_(e.IRig, TipoProgressiva.NotevoleSup) Then
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.NotevoleSup
                    Else
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.Normale
                    End If
                ElseIf c_pro.GriValoreIndice(e.IRig, e.ICol) = 1 Then
                    If g_db.ln3_progr_notevole_corrisponde_(e.IRig, TipoProgressiva.NotevoleSup) Then
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.Notevole
                    Else
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.NotevoleInf
                    End If
                End If
            ' Symmetric to column 1, with the lower flag as the one preserved.
            Case 2
                If c_pro.GriValoreIndice(e.IRig, e.ICol) = 0 Then
                    If g_db.ln3_progr_notevole_corrisponde_(e.IRig, TipoProgressiva.NotevoleInf) Then
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.NotevoleInf
                    Else
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.Normale
                    End If
                ElseIf c_pro.GriValoreIndice(e.IRig, e.ICol) = 1 Then
                    If g_db.ln3_progr_notevole_corrisponde_(e.IRig, TipoProgressiva.NotevoleInf) Then
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.Notevole
                    Else
                        g_db.ln2_prognot(e.IRig) = TipoProgressiva.NotevoleSup
                    End If
                End If
        End Select
        m_DisattivaEvento = True
        ' Every column change ends with m_x at the current interval's midpoint, recomputed because
        ' a moved boundary may have changed it.
        g_db.ln3_estremi_x_intervallo(m_pcon, x0, x1)
        CtrAggiornaQuotaX((x0 + x1) * 0.5)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadTrvAggiungiX()
        CtrDisegnaCadSez(True)
        CtrAggiornaConcio()
        m_DisattivaEvento = False
    End Sub
    '
    '   allineamento
    '
    Private Sub c_pro_dis_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_pro_dis.CheckedChanged
        ' Only the side view shows the boundary marks, so only it is redrawn. The marker is added
        ' again after the full redraw.
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadTrvAggiungiX()
        m_DisattivaEvento = False
    End Sub

    '
    '  combo sezioni
    '
    Private Sub c_cb_sez0_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_cb_sez0.DrawItem
        ' Item painting is shared by both section combos.
        WinCtr.sez_drawitem(g_db, sender, e)
    End Sub

    Private Sub c_cb_sez0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_sez0.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        ' The start section of the current interval follows this combo, matching
        ' CtrAggiornaConcio, which fills it from ln2_punse1.
        g_db.ln2_punse1(m_pcon) = c_cb_sez0.SelectedIndex
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cb_sez1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_cb_sez1.DrawItem
        WinCtr.sez_drawitem(g_db, sender, e)
    End Sub

    Private Sub c_cb_sez1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_sez1.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        ' The end section of the current interval follows this combo, paired with ln2_punse2.
        g_db.ln2_punse2(m_pcon) = c_cb_sez1.SelectedIndex
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    '
    '  menu strumenti
    '
    Private Sub m_stru_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru.DropDownOpening
        ' The cancel items are enabled only while the queue holds a command.
        If c_cmd_coda.Numero > 0 Then
            m_stru_cmdannult.Enabled = True
            m_stru_cmdanntut.Enabled = True
        Else
            m_stru_cmdannult.Enabled = False
            m_stru_cmdanntut.Enabled = False
        End If
    End Sub

    '
    '  menu conci
    '
    Private Sub m_con_aggcom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_con_aggcom.Click
        c_tool_aggcom_Click(sender, e)
    End Sub
    Private Sub c_tool_aggcom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_tool_aggcom.Click
        ' A command still in the queue is ended with ChiudiOAnnulla before the new one starts. Its
        ' completion later raises IsCmdEseguito, which refreshes the form.
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
        c_cmd_coda.Avvia(New CmdAggiungiConci(g_db))
    End Sub

    '
    '  menu principale e tool principale
    '
    '   calcola
    '
    Private Sub m_stru_calcola_Click(sender As Object, e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub

    Private Sub c_tool_calcola_Click(sender As Object, e As EventArgs) Handles c_tool_calcola.Click
        ' Delegates to the main form, so FormPrincipale must have been set.
        m_prc.ProgEseguiCalcolo()
    End Sub

    '
    ' cambio finestre
    '
    Private Sub c_tool_wnd_ButtonClick(sender As Object, e As EventArgs) Handles c_tool_wnd.ButtonClick
        ' The main button switches to the other layout by calling the matching item's handler.
        Select Case c_splcon1.Orientation
            Case Orientation.Vertical
                c_tool_wnd_ve_Click(sender, e)
            Case Orientation.Horizontal
                c_tool_wnd_or_Click(sender, e)
        End Select
    End Sub

    Private Sub c_tool_wnd_or_Click(sender As Object, e As EventArgs) Handles c_tool_wnd_or.Click
        c_splcon1.Orientation = Orientation.Vertical
        ' Side by side, the first pane takes two thirds of the width, using integer division: a
        ' width of 900 gives 600. The button then shows the other item's image.
        c_splcon1.SplitterDistance = (c_splcon1.Width * 2) \ 3
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
        c_tool_wnd.Image = c_tool_wnd_ve.Image
    End Sub

    Private Sub c_tool_wnd_ve_Click(sender As Object, e As EventArgs) Handles c_tool_wnd_ve.Click
        c_splcon1.Orientation = Orientation.Horizontal
        ' Stacked, the first pane takes one third of the height: a height of 600 gives 200.
        c_splcon1.SplitterDistance = (c_splcon1.Height * 1) \ 3
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
        c_tool_wnd.Image = c_tool_wnd_or.Image
    End Sub

    '
    ' esci
    '
    Private Sub m_stru_esci_Click(sender As Object, e As System.EventArgs) Handles m_stru_esci.Click
        c_tool_esci_Click(sender, e)
    End Sub

    Private Sub c_tool_esci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tool_esci.Click
        Me.Close()
    End Sub


    Private Sub m_stru_cmdannult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub

    Private Sub m_stru_cmdanntut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.AnnullaTutto(True)
        End If
    End Sub

    '
    ' eventi componenti varii
    '
    '
    '  immissione testo
    '
    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub

    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento Then Exit Sub
        ' Character 27 is Escape; it cancels the last command, the same action as the menu item.
        If Asc(e.KeyChar) = 27 Then
            m_stru_cmdannult_Click(sender, e)
        End If
    End Sub


    '
    ' menu contextuale
    '
    Private Sub c_cmcad_ott_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_DisattivaEvento Then Exit Sub
        ' The CAD control that opened the context menu is resolved first. If none is found, or the
        ' lookup throws, no command is started.
        Dim c As CtrMiniCad = Nothing
        Try
            c = WGui.ControlloDaMenuContestuale(sender)
            If c Is Nothing Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        c_cmd_coda.Avvia(New AppComandiStandard.CadOttimizza(c))
    End Sub

    Private Sub c_cmcad_rid_Click(sender As Object, e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' Both views are redrawn without fitting, so the current zoom and pan are kept.
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_zoomin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_DisattivaEvento Then Exit Sub
        Dim c As CtrMiniCad = Nothing
        Try
            c = WGui.ControlloDaMenuContestuale(sender)
            If c Is Nothing Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomIn(c))
    End Sub

    Private Sub c_cmcad_zoomout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_DisattivaEvento Then Exit Sub
        Dim c As CtrMiniCad = Nothing
        Try
            c = WGui.ControlloDaMenuContestuale(sender)
            If c Is Nothing Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomOut(c))
    End Sub

    Private Sub c_cmcad_tra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_DisattivaEvento Then Exit Sub
        Dim c As CtrMiniCad = Nothing
        Try
            c = WGui.ControlloDaMenuContestuale(sender)
            If c Is Nothing Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        c_cmd_coda.Avvia(New AppComandiStandard.CadPan(c))
    End Sub


    '
    ' coda_comandi
    '
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object,
        ByVal e As AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        ' A completed command may have changed g_db, so everything is refreshed. m_x is kept and
        ' CtrAggiornaQuotaX reselects the interval containing it.
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrAggiornaConcio()
        CtrAggiornaProgressive()
        CtrAggiornaQuotaX(m_x)
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' An empty title and an empty text mean no command is waiting for input, so the prompt and
        ' status bar go back to the idle state.
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
            '
            ' nessun comando attivo, nessun elemento attivato
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_lab.Image = Nothing
            c_tool_inp_txt.Text = String.Empty
            c_status_cmdtitolo.Text = "Nessun comando attivo."
            c_status_cmdtitolo.Image = WinCtr.RisPallaGrigia()
            c_status_cmdtesto.Text = String.Empty
            c_status_cmdtesto.Image = Nothing
        Else
            '
            ' calcola prompt
            c_tool_inp_lab.Text = e.Testo
            c_tool_inp_lab.Image = WinCtr.RisPallaBlu
            ' The previous input is selected so that typing replaces it.
            c_tool_inp_txt.SelectAll()
            c_status_cmdtitolo.Text = e.Titolo
            c_status_cmdtitolo.Image = WinCtr.RisPallaVerde()
            c_status_cmdtesto.Text = e.Testo
            c_status_cmdtesto.Image = WinCtr.RisPallaBlu()
        End If
        ' The input strip is shown only while the queue holds a command, and it is placed again
        ' right of c_tool.
        If c_cmd_coda.Numero > 0 Then
            c_tool_inp.Location = New System.Drawing.Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
            ' Mono's ToolStripPanel fits a strip to its items only when it lays out its row, not
            ' when the prompt changes: the strip takes the width of its items here.
            c_tool_inp.Width = c_tool_inp.PreferredSize.Width
            c_tool_inp.Visible = True
            ' Focus moves to the input box so typed text reaches the queue through
            ' c_tool_inp_txt_KeyDown.
            c_tool_inp_txt.Focus()
        Else
            c_tool_inp.Visible = False
        End If
        m_DisattivaEvento = False
    End Sub
End Class
