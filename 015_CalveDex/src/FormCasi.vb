' Lets the user edit the cases held in the global g_db, each with a type, a step, a description
' and a list of conditions with multipliers. Edits go straight into g_db from the grids'
' TextChanging handlers or the buttons. The views are then rebuilt in a fixed order: CtrAggiorna
' for the case grid and combo, CtrAggiornaCond for the selected case's conditions,
' CtrAggiornaBarre for the step chart, and CtrDisegnaCad for the drawing. The shared
' m_DisattivaEvento flag makes control events raised during these rebuilds return at once. Mouse
' and keyboard input for view commands goes to the c_cmd_coda queue, whose prompts show or hide
' the input strip.
Option Explicit On
Imports MideVan
Partial Public Class FormCasi
    ''' <summary>
    ''' Starts True, so events raised by InitializeComponent and the first fills in the constructor
    ''' are ignored. A handler that changes controls sets it True around the change and back to
    ''' False. The handlers those changes trigger then exit at their first line instead of redrawing
    ''' or writing into g_db again. It is a plain Boolean, not a counter, so nested code must not
    ''' reset it.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' Holds the window state as it was at field initialisation, before the constructor can
    ''' maximize the form. OnResize compares against it to act only when the state changes.
    ''' </summary>
    Private m_wsold As System.Windows.Forms.FormWindowState = Me.WindowState
    ''' <summary>
    ''' Set from outside through FormPrincipale; c_tool_calcola_Click calls ProgEseguiCalcolo on it.
    ''' </summary>
    Private m_prc As Principale

#Region "Maschera"
    Public Sub New()
        InitializeComponent()
        ' A global boolean option decides whether the form opens maximized.
        If g_dp.ParGlo(0).ParBoolean(3) = True Then Me.WindowState = FormWindowState.Maximized
        ' Leaves a 6-pixel margin inside the split panel, e.g. a client width of 400 gives a panel
        ' 394 wide. The anchor then keeps that margin as the panel resizes.
        c_pancol0.Width = c_splcon0.Panel2.ClientSize.Width - 6
        c_pancol0.Anchor = CType((AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' Places the tool strip directly under the menu, and the input strip to its right on the
        ' same row. IsCmdRichiesta repeats this placement when the input strip is shown.
        c_tool.Location = New Point(c_menu.Location.X, c_menu.Location.Y + c_menu.Height)
        c_tool_inp.Location = New Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
        ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
        ' one row high: the menu goes first and the panel keeps the height of its rows.
        c_menu.TabIndex = 0 : c_tool.TabIndex = 1 : c_tool_inp.TabIndex = 2
        ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        c_tool_inp_txt.TextBox.MinimumSize = New Size(100, 0)
        ' The order matters. CtrImposta creates the layers and the grid's drop-down lists that the
        ' fills below write indices into. CtrAggiorna must run before CtrAggiornaCond, which reads
        ' the case grid's selection, and before CtrDisegnaCad, which reads the case combo. True
        ' fits the first view to the drawing.
        CtrImposta()
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        ' From here on, user events are handled.
        m_DisattivaEvento = False
        ' Another global boolean option scales the fonts for the screen DPI, taking 96 as the
        ' reference.
        If g_dp.ParGlo(0).ParBoolean(4) = True Then
            WGui.ScalaFontDpi(Me, 96)
        End If
    End Sub
#End Region

#Region "Tavola"
    Friend Property FormPrincipale() As Principale
        Get
            Return m_prc
        End Get
        Set(ByVal value As Principale)
            m_prc = value
        End Set
    End Property
    ''' <summary>
    ''' Runs once, from the constructor. Layer creation is wrapped in suspended drawing so the
    ''' control does not repaint between steps. The two temporary layers are made unreadable right
    ''' after creation.
    ''' </summary>
    Private Sub CtrImposta()
        c_tool_inp.Visible = False
        c_cad.CadSospendiDisegno = True
        c_cad.CadLivelli.Crea("Disegno", False)
        c_cad.CadLivelli.Crea("TemporaneoDiagrammi", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoDiagrammi") = False
        c_cad.CadLivelli.Crea("TemporaneoTesti", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoTesti") = False
        c_cad.CadSospendiDisegno = False
        WinCtr.imposta_combo_step_semplice(g_db, 0, c_step)
        ' GetNames only sizes the array. Each slot is then overwritten with the short text of the
        ' value at the same position, since GetNames and GetValues both list the enum in the same
        ' order.
        Dim str_tipecas() As String = [Enum].GetNames(GetType(TipoCaso))
        Dim ipos As Integer = 0
        For Each tipecas As Integer In [Enum].GetValues(GetType(TipoCaso))
            str_tipecas(ipos) = g_db.cs3_testo_ristretto_tipo_(CType(tipecas, TipoCaso))
            ipos += 1
        Next
        ' The type column stores a position in this list. c_cas_ISGriTextChanging casts that
        ' position straight back to TipoCaso, so list positions and enum values must coincide, as
        ' they do when the values run 0, 1, 2 and so on.
        c_cas.GriTitoloColonne(0).TipoDatoElenco = str_tipecas
        ' With no conditions this declares an empty array (upper bound -1). Each entry reads like
        ' "3) type - name", and its position is the condition index written to cs2_puncd.
        Dim str_listacond(g_db.cd2_numero - 1) As String
        For i As Integer = 0 To g_db.cd2_numero - 1
            str_listacond(i) = String.Format("{0}) {1} - {2}", i + 1, g_db.cd3_testo_ristretto_tipo_(g_db.cd2_tipo(i)), g_db.cd3_nome_condizione_(i, False, True))
        Next
        c_cond.GriTitoloColonne(1).TipoDatoElenco = str_listacond
    End Sub
    ''' <summary>
    ''' The combo puts one item before the cases: the bar-chart click selects case k as item k+1.
    ''' The current item is therefore turned back into a case index, e.g. item 3 gives case 2, and
    ''' item 0 or no selection gives -1.
    ''' </summary>
    Private Sub CtrAggiorna()
        WinCtr.imposta_combo_casi(g_db, c_caso, Math.Max(c_caso.SelectedIndex - 1, -1))
        c_caso.Enabled = c_rb_cas.Checked
        c_caso_pre.Enabled = c_rb_cas.Checked
        c_caso_suc.Enabled = c_rb_cas.Checked
        c_step.Enabled = c_rb_step.Checked
        c_step_pre.Enabled = c_rb_step.Checked
        c_step_suc.Enabled = c_rb_step.Checked
        ' Column 1 shows the step 1-based: a stored pstep of 0 appears as "1". The edit handler
        ' subtracts 1 again.
        c_cas.GriNumRig = g_db.cs2_numero
        For i As Integer = 0 To g_db.cs2_numero - 1
            c_cas.GriTitoloRighe(i).Titolo = CStr(i + 1)
            c_cas.GriTitoloRighe(i).Descrizione = g_db.cs3_etichetta_caso_(i, True)
            c_cas.GriValoreIndice(i, 0) = g_db.cs2_tipo(i)
            c_cas.GriValoreStringa(i, 1) = CStr(g_db.cs2_pstep(i) + 1)
            c_cas.GriValoreStringa(i, 2) = g_db.cs2_descr(i)
        Next
    End Sub
    ''' <summary>
    ''' Reads c_cas.GriSelRig, so the case grid must already be rebuilt. When nothing can be shown,
    ''' every condition control is disabled and the grid emptied. "No conditions defined" wins over
    ''' "no case selected" when both hold, and an empty case list also shows "no case selected".
    ''' </summary>
    Private Sub CtrAggiornaCond()
        Dim isrigsel As Integer = c_cas.GriSelRig
        If isrigsel < 0 OrElse g_db.cd2_numero <= 0 OrElse g_db.cs2_numero <= 0 Then
            If g_db.cd2_numero <= 0 Then
                c_cond_cas.Text = "Non sono definite condizioni."
            Else
                c_cond_cas.Text = "Nessun caso selezionato."
            End If
            c_cond_cas.Enabled = False
            c_cond_agg.Enabled = False
            c_cond_eli.Enabled = False
            c_cond_svu.Enabled = False
            c_cond.Enabled = False
            c_cond.GriNumRig = 0
        Else
            c_cond_cas.Text = "Caso Selezionato: " & g_db.cs3_etichetta_caso_(isrigsel, True) & "."
            c_cond_cas.Enabled = True
            c_cond.Enabled = True
            c_cond_agg.Enabled = True
            c_cond_eli.Enabled = True
            c_cond_svu.Enabled = True
            ' One row per condition of the selected case. Column 0 holds the multiplier and column
            ' 1 the position in the condition list built in CtrImposta.
            c_cond.GriNumRig = g_db.cs2_numcd(isrigsel)
            For j As Integer = 0 To g_db.cs2_numcd(isrigsel) - 1
                c_cond.GriTitoloRighe(j).Titolo = CStr(j + 1)
                ' E.g. the second of five conditions reads "Cond. 2 di 5".
                c_cond.GriTitoloRighe(j).Descrizione = String.Format("Cond. {0} di {1}", j + 1, g_db.cs2_numcd(isrigsel))
                c_cond.GriValoreNumero(j, 0) = g_db.cs2_molcd(isrigsel, j)
                c_cond.GriValoreIndice(j, 1) = g_db.cs2_puncd(isrigsel, j)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the chart from scratch with drawing suspended. There is one 120-wide column per
    ''' step and as many numbered rows as cs3_numero_max_ returns. For each step, every case listed
    ''' by cs3_indice_step_ gets a one-cell bar at (row iriga, column istep), labelled with that
    ''' case.
    ''' </summary>
    Private Sub CtrAggiornaBarre()
        c_bar.GriSospendiDisegno = True
        c_bar.GriBarre.Svuota()
        c_bar.GriRighe.Svuota()
        c_bar.GriColonne.Svuota()
        For i As Integer = 0 To g_db.sp2_numero - 1
            c_bar.GriColonne.Aggiungi(g_db.sp3_etichetta_step_(i, False), g_db.sp3_etichetta_step_(i, True))
            c_bar.GriColonne.Colonna(c_bar.GriColonne.Numero - 1).Larghezza = 120
        Next
        For i As Integer = 0 To g_db.cs3_numero_max_() - 1
            c_bar.GriRighe.Aggiungi(String.Format("{0}", i + 1), String.Format("{0}", i + 1))
        Next
        For istep As Integer = 0 To g_db.sp2_numero - 1
            For iriga As Integer = 0 To g_db.cs3_numero_step_(istep) - 1
                ' Maps a (step, row) position to a case index. The grid-click handler uses the
                ' same mapping to go back from a clicked cell to its case.
                Dim istrave As Integer = g_db.cs3_indice_step_(istep, iriga)
                If g_dp.ParGlo(0).ParBoolean(1) = True Then     ' USA_COLORI
                    c_bar.GriBarre.Aggiungi(iriga, iriga, istep, istep, g_db.cs3_etichetta_caso_(istrave, True), Color.Black, g_db.cs3_colore_(istrave))
                Else
                    c_bar.GriBarre.Aggiungi(iriga, iriga, istep, istep, g_db.cs3_etichetta_caso_(istrave, True))
                End If
            Next
        Next
        c_bar.GriSospendiDisegno = False
    End Sub
#End Region
#Region "Finestra"
    ''' <summary>
    ''' Clears every layer and style and redraws on "Disegno". In case mode, a combo result of -1
    ''' calls dis_prop_casi with 1 and 0, and a case index calls it with 0 and that index; any other
    ''' negative result draws nothing. Step mode passes 2 and the combo position, which is -1 when
    ''' no step is selected. ott=False keeps the current zoom and pan, which the previous/next
    ''' buttons rely on.
    ''' </summary>
    Private Sub CtrDisegnaCad(ByVal ott As Boolean)
        Dim vispro As Boolean = c_vis_prog.Checked
        Dim visvin As Boolean = c_vis_vinc.Checked
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadLivelli.Attiva("Disegno")
        If c_rb_cas.Checked Then
            Dim isrig As Integer = WinCtr.recupera_caso_da_combo(g_db, c_caso)
            If isrig = -1 Then
                Disegni.dis_prop_casi(g_db, c_cad, 1, 0, vispro, visvin, 0)
            ElseIf isrig >= 0 Then
                Disegni.dis_prop_casi(g_db, c_cad, 0, isrig, vispro, visvin, 0)
            End If
        Else
            Dim istep As Integer = c_step.SelectedIndex
            Disegni.dis_prop_casi(g_db, c_cad, 2, istep, vispro, visvin, 0)
        End If
        If ott = True Then
            c_cad.CadVistaOttimizza()
        End If
        c_cad.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Refits the view only when the window is maximized, restored or minimized. A plain drag
    ''' resize is refitted once, in OnResizeEnd.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If Me.WindowState <> m_wsold Then
            c_cad.CadVistaOttimizza()
            m_wsold = Me.WindowState
        End If
    End Sub
    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        c_cad.CadVistaOttimizza()
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Escape is ignored during construction. Afterwards it acts only while a command is
        ' queued, closing or cancelling the current one.
        If m_DisattivaEvento = True Then Exit Sub
        If e.KeyCode = Keys.Escape AndAlso c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        c_cad.Focus()
    End Sub

    ''' <summary>
    ''' Clicks go to the command queue, which ignores or uses them according to the running command.
    ''' </summary>
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        If m_DisattivaEvento = True Then Exit Sub
        c_cmd_coda.DatiCadMouseClick(sender, e)
    End Sub
    ''' <summary>
    ''' A double-click during a command counts as another click for it. Otherwise it shows
    ''' information about the diagram near the pointer. An exception from that lookup ends the
    ''' handler with no message.
    ''' </summary>
    Private Sub c_cad_ISCadMouseDoubleClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseDoubleClick
        If m_DisattivaEvento = True Then Exit Sub
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        Else
            Dim testo As String = String.Empty
            Try
                WinCtr.visualizza_info_diagramma(g_db, _
                     OpzDiagrammi.DisegnoCompleto, _
                     c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 15, testo)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove
        If m_DisattivaEvento = True Then Exit Sub
        ' The status bar shows the text info_mouse_long_ builds from TrappolaPuntoReale;
        ' MouseLeave clears it.
        c_status_xy.Text = WinCtr.info_mouse_long_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub
    Private Sub c_cad_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad.MouseLeave
        If m_DisattivaEvento = True Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Only left clicks act. A column title switches to step mode on that column, and a cell
    ''' selects the case whose bar it holds. Both branches set the flag before touching the radios,
    ''' so the radio handlers exit. The enable lines therefore repeat their work by hand, and
    ''' CtrDisegnaCad is called directly.
    ''' </summary>
    Private Sub c_bar_IsGriMouseDown(ByVal sender As Object, ByVal e As MideVan.CtrGriBarre.ISGriMouseEventArgs) Handles c_bar.IsGriMouseDown
        If m_DisattivaEvento = True Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Select Case e.Zona
            Case MideVan.CtrGriBarre.GriZona.TitoloColonne
                m_DisattivaEvento = True
                c_cas.GriAttivaNulla()
                ' Column indices beyond the step combo's items only clear the case selection.
                If e.ICol >= 0 AndAlso e.ICol < c_step.Items.Count Then
                    c_rb_step.Checked = True
                    c_step.Enabled = c_rb_step.Checked
                    c_step_pre.Enabled = c_rb_step.Checked
                    c_step_suc.Enabled = c_rb_step.Checked
                    c_caso.Enabled = c_rb_cas.Checked
                    c_caso_pre.Enabled = c_rb_cas.Checked
                    c_caso_suc.Enabled = c_rb_cas.Checked
                    c_step.SelectedIndex = e.ICol
                    CtrDisegnaCad(True)
                End If
                CtrAggiornaCond()
                m_DisattivaEvento = False
            Case MideVan.CtrGriBarre.GriZona.Griglia
                ' The bars are added step by step, not in case order, so the case is the one at
                ' the clicked row of the clicked step. An empty cell clears the case selection.
                Dim ivet() As Integer = c_bar.GriCercaBarre(e.IRig, e.ICol)
                m_DisattivaEvento = True
                If ivet.Length > 0 Then
                    ' The case becomes the selected grid row. The combo item is one higher because
                    ' of the leading item: a cell mapping to case 5 selects row 5 and item 6.
                    c_cas.GriAttivaRiga(g_db.cs3_indice_step_(e.ICol, e.IRig))
                    c_rb_cas.Checked = True
                    c_step.Enabled = c_rb_step.Checked
                    c_step_pre.Enabled = c_rb_step.Checked
                    c_step_suc.Enabled = c_rb_step.Checked
                    c_caso.Enabled = c_rb_cas.Checked
                    c_caso_pre.Enabled = c_rb_cas.Checked
                    c_caso_suc.Enabled = c_rb_cas.Checked
                    c_caso.SelectedIndex = g_db.cs3_indice_step_(e.ICol, e.IRig) + 1
                    CtrDisegnaCad(True)
                Else
                    c_cas.GriAttivaNulla()
                End If
                ' Refreshes the condition grid for whatever selection the click left, including
                ' none.
                CtrAggiornaCond()
                m_DisattivaEvento = False
        End Select
    End Sub

    Private Sub c_caso_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_caso.SelectedIndexChanged
        If m_DisattivaEvento = True Then Exit Sub
        ' The change redraws and refits only in case mode; in step mode the combo's value is not
        ' drawn.
        If c_rb_cas.Checked Then
            m_DisattivaEvento = True
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub
    ''' <summary>
    ''' Does nothing at the first item or with no selection. Because the flag is set, the
    ''' SelectedIndexChanged this raises exits. The single redraw here then keeps the view instead
    ''' of refitting.
    ''' </summary>
    Private Sub c_caso_pre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_caso_pre.Click
        If c_caso.SelectedIndex <= 0 Then Exit Sub
        m_DisattivaEvento = True
        c_caso.SelectedIndex -= 1
        If c_rb_cas.Checked Then CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_caso_suc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_caso_suc.Click
        ' With no item selected the button does nothing, and at the last item it stops.
        If c_caso.SelectedIndex >= 0 Then
            If c_caso.SelectedIndex >= c_caso.Items.Count - 1 Then Exit Sub
            m_DisattivaEvento = True
            c_caso.SelectedIndex += 1
            If c_rb_cas.Checked Then CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub
    Private Sub c_step_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step.SelectedIndexChanged
        If m_DisattivaEvento = True Then Exit Sub
        ' Mirrors the case combo: it redraws and refits only in step mode.
        If c_rb_step.Checked Then
            m_DisattivaEvento = True
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub
    Private Sub c_step_pre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_pre.Click
        ' Stops at the first step or with none selected, and redraws without refitting.
        If c_step.SelectedIndex <= 0 Then Exit Sub
        m_DisattivaEvento = True
        c_step.SelectedIndex -= 1
        If c_rb_step.Checked Then CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_step_suc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_suc.Click
        ' Acts only when a step is selected, and stops at the last one.
        If c_step.SelectedIndex >= 0 Then
            If c_step.SelectedIndex >= c_step.Items.Count - 1 Then Exit Sub
            m_DisattivaEvento = True
            c_step.SelectedIndex += 1
            If c_rb_step.Checked Then CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub
    ''' <summary>
    ''' Enables only the controls of the case side and redraws with a refit. The step radio's
    ''' handler does the same for the step side.
    ''' </summary>
    Private Sub c_rb_cas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_rb_cas.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        c_caso.Enabled = c_rb_cas.Checked
        c_caso_pre.Enabled = c_rb_cas.Checked
        c_caso_suc.Enabled = c_rb_cas.Checked
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_rb_step_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_rb_step.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        c_step.Enabled = c_rb_step.Checked
        c_step_pre.Enabled = c_rb_step.Checked
        c_step_suc.Enabled = c_rb_step.Checked
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Toggling the displayed parts redraws without changing zoom or pan.
    ''' </summary>
    Private Sub v_vis_prog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_prog.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub v_vis_vincoli_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_vinc.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Writes into g_db before the grid accepts the new text; setting ConsentiModifica to False
    ''' rejects the edit. Column 0 stores the list position as the type. Column 1 takes a 1-based
    ''' step: "3" stores 2 if fewer than sp2_numero. Text that does not parse leaves the data
    ''' unchanged, and ConsentiModifica is not set.
    ''' </summary>
    Private Sub c_cas_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cas.ISGriTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Select Case e.ICol
            Case 0
                g_db.cs2_tipo(e.IRig) = CType(e.ValoreElencoStringheNuovo, TipoCaso)
            Case 1
                Dim ivet As Integer = -1
                Try
                    ivet = Integer.Parse(e.ValoreStringaNuovo) - 1
                Catch ex As Exception
                    Exit Select
                End Try
                If ivet >= 0 AndAlso ivet < g_db.sp2_numero Then
                    g_db.cs2_pstep(e.IRig) = ivet
                Else
                    e.ConsentiModifica = False
                End If
            Case 2
                g_db.cs2_descr(e.IRig) = e.ValoreStringaNuovo
        End Select
    End Sub
    ''' <summary>
    ''' Runs after the edit is accepted. A changed step moves the case to another chart column and a
    ''' changed type or description changes its label, so every view is rebuilt. The view is not
    ''' refitted.
    ''' </summary>
    Private Sub c_cas_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cas.ISGriTextChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' A new selected case only changes which conditions are listed.
    ''' </summary>
    Private Sub c_cas_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_cas.ISGriSelectedIndexChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaCond()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cas_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_agg.Click
        ' At most 20 cases. A new case is of type SLU, on step 0, with no description, and the
        ' view is refitted to include it.
        If g_db.cs2_numero >= 20 Then
            MessageBox.Show("Raggiunto il numero massimo di casi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        g_db.cs3_aggiungi_caso(TipoCaso.SLU, 0, String.Empty)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cas_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_eli.Click
        Dim isrigap As Integer
        Dim isrigch As Integer
        ' Only the row returned in isrigap is deleted, and only when the call returns a positive
        ' count and that row lies within the current cases.
        Dim irescas As Integer = c_cas.GriSelRighe(isrigap, isrigch)
        If irescas > 0 And isrigap >= 0 AndAlso isrigap < g_db.cs2_numero Then
            g_db.cs3_elimina_caso(isrigap)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrAggiornaCond()
            CtrAggiornaBarre()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub c_cas_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_elitut.Click
        ' Clears every case only after the user answers Yes.
        If MessageBox.Show("Eliminare tutti i casi?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        g_db.cs3_svuota_casi()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cas_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_eliult.Click
        ' Removes the highest-numbered case; with no cases it does nothing.
        If g_db.cs2_numero <= 0 Then Exit Sub
        g_db.cs3_elimina_caso(g_db.cs2_numero - 1)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Writes into the conditions of the case selected in c_cas; e.IRig is the position within that
    ''' case. Negative multipliers are rejected. Column 1 stores the list position, which is the
    ''' condition index.
    ''' </summary>
    Private Sub c_cond_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cond.ISGriTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Dim isrigsel As Integer = c_cas.GriSelRig
        If isrigsel < 0 Then Exit Sub
        Select Case e.ICol
            Case 0
                If e.ValoreNumeroNuovo >= 0 Then
                    g_db.cs2_molcd(isrigsel, e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 1
                g_db.cs2_puncd(isrigsel, e.IRig) = e.ValoreElencoStringheNuovo
        End Select
    End Sub
    ''' <summary>
    ''' A changed condition alters only the drawing; the grids and chart stay as they are.
    ''' </summary>
    Private Sub c_cond_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cond.ISGriTextChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cond_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_agg.Click
        Dim isrigsel As Integer = c_cas.GriSelRig
        If isrigsel < 0 Then
            MessageBox.Show("Selezionare un caso in cui inserire la condizione.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' At most 20 conditions per case.
        If g_db.cs2_numcd(isrigsel) >= 20 Then
            MessageBox.Show("Raggiunto il numero massimo di condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        g_db.cs3_aggiungi_condizione(isrigsel, 0, 1, False)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cond_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_eli.Click
        Dim isrigsel As Integer = c_cas.GriSelRig
        If isrigsel < 0 Then Exit Sub
        Dim isrigap As Integer
        Dim isrigch As Integer
        Dim irescond As Integer = c_cond.GriSelRighe(isrigap, isrigch)
        ' Deletes the condition at isrigap of the selected case, under the same checks as case
        ' deletion.
        If irescond > 0 And isrigap >= 0 AndAlso isrigap < g_db.cs2_numcd(isrigsel) Then
            g_db.cs3_elimina_condizione_ind(isrigsel, isrigap)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrAggiornaCond()
            CtrAggiornaBarre()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub c_cond_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_svu.Click
        Dim isrigsel As Integer = c_cas.GriSelRig
        If isrigsel < 0 Then Exit Sub
        ' The question shows the case number 1-based.
        If MessageBox.Show(String.Format("Eliminare tutte le condizioni dal caso {0}?.", isrigsel + 1), g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        g_db.cs3_svuota_condizioni(isrigsel)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Evaluated each time the menu opens, so the two cancel items are enabled exactly while
    ''' commands are queued.
    ''' </summary>
    Private Sub m_stru_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru.DropDownOpening
        If c_cmd_coda.Numero > 0 Then
            m_stru_cmdannult.Enabled = True
            m_stru_cmdanntut.Enabled = True
        Else
            m_stru_cmdannult.Enabled = False
            m_stru_cmdanntut.Enabled = False
        End If
    End Sub
    Private Sub m_stru_wizcasi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_wizcasi.Click
        ' Menu items forward to the toolbar handlers, so each action has one body.
        c_tool_wizcasi_Click(sender, e)
    End Sub
    Private Sub c_tool_wizcasi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizcasi.Click
        If MessageBox.Show("Inserire i casi di carico di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Adds the proposed cases to g_db, then rebuilds every view and refits.
        Pino.ProponiCasiCarico()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaCond()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub
    Private Sub c_tool_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_calcola.Click
        ' Runs the calculation through the owning form, then redraws without refitting.
        m_prc.ProgEseguiCalcolo()
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub m_stru_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_esci.Click
        c_tool_esci_Click(sender, e)
    End Sub
    Private Sub c_tool_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_esci.Click
        Me.Close()
    End Sub
    Private Sub m_stru_cmdannult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
    End Sub
    Private Sub m_stru_cmdanntut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.AnnullaTutto(True)
    End Sub

    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento = True Then Exit Sub
        ' Keystrokes in the input box go to the queue together with the text typed so far.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub
    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento = True Then Exit Sub
        ' Escape (character 27) in the input box cancels like the "cancel last" menu item.
        If Asc(e.KeyChar) = 27 Then
            m_stru_cmdannult_Click(sender, e)
        End If
    End Sub
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_DisattivaEvento = True Then Exit Sub
        ' The view commands run through the queue, which then receives the mouse input they need.
        c_cmd_coda.Avvia(New AppComandiStandard.CadOttimizza(c_cad))
    End Sub
    Private Sub c_cmcad_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_DisattivaEvento = True Then Exit Sub
        ' Redraws without a refit.
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_DisattivaEvento = True Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomIn(c_cad))
    End Sub
    Private Sub c_cmcad_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_DisattivaEvento = True Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomOut(c_cad))
    End Sub
    Private Sub c_cmcad_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_DisattivaEvento = True Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadPan(c_cad))
    End Sub

    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' An empty title and text mean no command is active: the label is reset and the box emptied.
    ''' Otherwise the prompt is shown and the old text selected, so typing replaces it.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_txt.Text = String.Empty
        Else
            c_tool_inp_lab.Text = e.Testo
            c_tool_inp_txt.SelectAll()
        End If
        ' While commands are queued, the input strip is moved to the right of the tool strip,
        ' shown and focused; otherwise it is hidden.
        If c_cmd_coda.Numero > 0 Then
            c_tool_inp.Location = New Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
            ' Mono's ToolStripPanel fits a strip to its items only when it lays out its row, not
            ' when the prompt changes: the strip takes the width of its items here.
            c_tool_inp.Width = c_tool_inp.PreferredSize.Width
            c_tool_inp.Visible = True
            c_tool_inp_txt.Focus()
        Else
            c_tool_inp.Visible = False
        End If
        m_DisattivaEvento = False
    End Sub

#End Region

End Class
