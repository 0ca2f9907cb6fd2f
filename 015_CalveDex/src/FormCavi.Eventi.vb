' Handles the user events of the cable form: buttons that add and remove rows in the cable type
' and sheath tables, in-cell edits of the sheath grid, menu and toolbar clicks, keys typed for the
' active command, the mini CAD context menu and notifications from the command queue. Table
' buttons and grid edits change g_db directly. Most cable toolbar buttons only start a command
' object with c_cmd_coda.Avvia, and c_cmd_coda_IsCmdEseguito refreshes when the queue raises that
' event. Refreshes call CtrAggiorna and CtrDisegnaCad between setting m_DisattivaEvento to True
' and back to False, so handlers that check the flag return early while the grids and menus are
' rewritten. Menu items forward to the matching toolbar handler, so both follow one path.
Imports MideVan

Partial Public Class FormCavi
    Inherits Form

#Region "Costruzione e Distruzione"

#End Region

#Region "Variabili"
#End Region

#Region "Controlli"
#End Region

#Region "Proprietà private"
#End Region

#Region "Proprietà pubbliche"

#End Region

#Region "Controllo"

#End Region

#Region "Allinea eventi"

    ''' <summary>
    ''' Adds a cable type unless g_db.tc2_nrotip is already 10 or more. With c_tca_agg_ctl unchecked
    ''' an entry with an empty string goes to g_db directly. When it is checked, DlgCatalogoCavi is
    ''' shown instead, and cancelling it exits before any refresh.
    ''' </summary>
    Private Sub c_tca_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tca_agg.Click
        If (g_db.tc2_nrotip >= 10) Then
            MessageBox.Show("Raggiunto il numero massimo di tipi di cavo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        If (c_tca_agg_ctl.Checked = False) Then
            g_db.tc3_aggiungi_tipocavo(String.Empty)
        Else
            Using fm As New DlgCatalogoCavi
                If (fm.ShowDialog(Me) = DialogResult.Cancel) Then Exit Sub
            End Using
        End If
        'aggiorna la tabella e visualizza
        m_DisattivaEvento = True
        CtrAggiorna()
        ' The last row, index tc2_nrotip - 1, is activated: if tc2_nrotip reads 5 after the add,
        ' row 4 is selected. This runs while the flag is still True, so flag-checking handlers
        ' ignore any event it raises.
        c_tca.GriAttivaRiga(g_db.tc2_nrotip - 1)
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Deletes one selected cable type row. The count check runs first, so the only remaining type
    ''' can never be removed.
    ''' </summary>
    Private Sub c_tca_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tca_eli.Click
        If (g_db.tc2_nrotip <= 1) Then
            MessageBox.Show("Deve esistere almeno un tipo di cavo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        Dim i0 As Integer
        Dim i1 As Integer
        ' GriSelRighe's result n must be positive and i0 must fall within 0 to tc2_nrotip - 1.
        ' Only the row in i0 is passed to the delete, and any other case shows the "select a row"
        ' message with g_db unchanged.
        Dim n As Integer = c_tca.GriSelRighe(i0, i1)

        If n > 0 And i0 >= 0 AndAlso i0 < g_db.tc2_nrotip Then
            'elimina e visualizza
            g_db.tc3_elimina_tipocavo(i0)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' The box offers only Yes and No. No exits before g_db is touched, and Yes empties the cable
    ''' type table and refreshes.
    ''' </summary>
    Private Sub c_tca_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tca_elitut.Click
        If (MessageBox.Show("Eliminare tutti i tipi di cavo?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = DialogResult.No) Then Exit Sub
        'elimina e visualizza
        g_db.tc3_svuota_tipicavo()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Removes the last cable type, index tc2_nrotip - 1, with no grid selection needed: with 3
    ''' types, index 2 is removed. The guard keeps at least one type.
    ''' </summary>
    Private Sub c_tca_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tca_eliult.Click
        If (g_db.tc2_nrotip <= 1) Then
            MessageBox.Show("Deve esistere almeno un tipo di cavo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If (g_db.tc2_nrotip > 1) Then
            'elimina e visualizza
            g_db.tc3_elimina_tipocavo(g_db.tc2_nrotip - 1)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub

#End Region

#Region "Allinea eventi"

    ''' <summary>
    ''' Checks and stores a sheath grid edit before the cell changes. Each column writes a different
    ''' g_db field at row e.IRig. Numeric columns 1, 2 and 4 to 8 reject negatives by setting
    ''' e.ConsentiModifica to False and writing nothing, so -1 in column 1 leaves gu2_LungSx as it
    ''' was, while 0 is stored. Columns 0 and 3 store the string and the string-list value without
    ''' checks, and other column indexes fall through the Select untouched.
    ''' </summary>
    Private Sub c_gua_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_gua.ISGriTextChanging
        ' Returns early while m_DisattivaEvento is set, so text events raised during CtrAggiorna
        ' write nothing back into g_db.
        If (m_DisattivaEvento) Then Exit Sub

        Select Case e.ICol
            Case 0
                g_db.gu2_descr(e.IRig) = e.ValoreStringaNuovo
            Case 1
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_LungSx(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 2
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_LungDx(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 3
                g_db.gu2_regola(e.IRig) = e.ValoreElencoStringheNuovo
            Case 4
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_somdia(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 5
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_moldia(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 6
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_diamet(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 7
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_VuotSx(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 8
                If (e.ValoreNumeroNuovo >= 0) Then
                    g_db.gu2_VuotDx(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs after an edit has been accepted and rebuilds the tables and the CAD view so the values
    ''' stored above appear everywhere. Events raised by this rebuild see the flag and return, which
    ''' keeps the Changing/Changed pair from looping.
    ''' </summary>
    Private Sub c_gua_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_gua.ISGriTextChanged
        If (m_DisattivaEvento) Then Exit Sub
        'aggiorna la tabella e visualizza
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Adds a sheath row with an empty string unless gu2_nrogua is already 5 or more. It then
    ''' refreshes and activates the new last row at gu2_nrogua - 1, with the flag still set.
    ''' </summary>
    Private Sub c_gua_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gua_agg.Click
        If (g_db.gu2_nrogua >= 5) Then
            MessageBox.Show("Raggiunto il numero massimo di tipi di guaina.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        g_db.gu3_aggiungi_guaina(String.Empty)
        'aggiorna la tabella e visualizza
        m_DisattivaEvento = True
        CtrAggiorna()
        c_gua.GriAttivaRiga(g_db.gu2_nrogua - 1)
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Same rules as the cable type delete: at least one sheath must remain, and only a valid first
    ''' selected row i0 is deleted.
    ''' </summary>
    Private Sub c_gua_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gua_eli.Click
        If (g_db.gu2_nrogua <= 1) Then
            MessageBox.Show("Deve esistere almeno un tipo di guaina.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        Dim i0 As Integer
        Dim i1 As Integer
        Dim n As Integer = c_gua.GriSelRighe(i0, i1)

        If n > 0 And i0 >= 0 AndAlso i0 < g_db.gu2_nrogua Then
            'elimina e visualizza
            g_db.gu3_elimina_guaina(i0)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Yes empties every sheath entry through gu3_svuota_guaine and refreshes, while No leaves g_db
    ''' untouched.
    ''' </summary>
    Private Sub c_gua_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gua_elitut.Click
        If (MessageBox.Show("Eliminare tutti i tipi di guaina?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = DialogResult.No) Then Exit Sub
        'elimina e visualizza
        g_db.gu3_svuota_guaine()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Removes the sheath at index gu2_nrogua - 1 without needing a selection, and the guard keeps
    ''' at least one.
    ''' </summary>
    Private Sub c_gua_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gua_eliult.Click
        If (g_db.gu2_nrogua <= 1) Then
            MessageBox.Show("Deve esistere almeno un tipo di guaina.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If (g_db.gu2_nrogua > 1) Then
            'elimina e visualizza
            g_db.gu3_elimina_guaina(g_db.gu2_nrogua - 1)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub

#End Region

#Region "Menu strumenti - eventi"

    ''' <summary>
    ''' Both undo items are enabled only while the queue holds a command (Numero &gt; 0). The state
    ''' is worked out each time the menu opens, so nothing else keeps these items in sync.
    ''' </summary>
    Private Sub m_stru_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru.DropDownOpening
        'abilita o meno i comandi di annulla
        If (c_cmd_coda.Numero > 0) Then
            m_stru_cmdannult.Enabled = True
            m_stru_cmdanntut.Enabled = True
        Else
            m_stru_cmdannult.Enabled = False
            m_stru_cmdanntut.Enabled = False
        End If
    End Sub

#End Region

#Region "Menu cavi - Eventi"

    ''' <summary>
    ''' Each cable menu item passes sender and e to the toolbar handler with the same suffix, so the
    ''' menu also inherits the m_DisattivaEvento check made there.
    ''' </summary>
    Private Sub m_cavi_cavagp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavagp.Click
        c_tool_cavagp_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavags.Click
        c_tool_cavags_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavagr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavagr.Click
        c_tool_cavagr_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavdxf.Click
        c_tool_cavdxf_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavtra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavtra.Click
        c_tool_cavtra_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavori.Click
        c_tool_cavori_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavcop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavcop.Click
        c_tool_cavcop_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavspe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavspe.Click
        c_tool_cavspe_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavatt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavatt.Click
        c_tool_cavatt_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavdis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavdis.Click
        c_tool_cavdis_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavatc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavatc.Click
        c_tool_cavatc_Click(sender, e)
    End Sub

    Private Sub m_cavi_cavatg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_cavatg.Click
        c_tool_cavatg_Click(sender, e)
    End Sub

    Private Sub m_cavi_caveli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cavi_caveli.Click
        c_tool_caveli_Click(sender, e)
    End Sub

#End Region

#Region "Toolbar Cavi - Eventi"

    ''' <summary>
    ''' Pattern shared by the toolbar command handlers below: when Numero &gt; 0,
    ''' ChiudiOAnnulla(True) is called first, then the new command is started with Avvia. The
    ''' handler itself does not refresh; c_cmd_coda_IsCmdEseguito does.
    ''' </summary>
    Private Sub c_tool_cavagp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavagp.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        ' The add commands are built with the form (Me), while the commands further down get the
        ' CAD control c_cad.
        c_cmd_coda.Avvia(New CmdAggiungiCaviPun(g_db, Me))
    End Sub

    Private Sub c_tool_cavags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavags.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdAggiungiCaviSeg(g_db, Me))
    End Sub

    Private Sub c_tool_cavagr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavagr.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdAggiungiCaviRet(g_db, Me))
    End Sub

    ''' <summary>
    ''' Imports cables from a DXF file in one step, outside the command queue and without checking
    ''' m_DisattivaEvento. It refuses when cv2_nrocav is 200 or more, and exits with nothing changed
    ''' when ProgApriDXF returns False.
    ''' </summary>
    Private Sub c_tool_cavdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavdxf.Click
        If (g_db.cv2_nrocav >= 200) Then
            MessageBox.Show("Raggiunto il numero massimo di cavi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        'legge cavi dal file dxf
        Dim dxf As New DXFLettoreGeometria
        If (g_dp.ProgApriDXF(c_aprifile, dxf, False) = False) Then Exit Sub
        'inserisce cavi nel database
        Dim n As Integer

        'tipo di cavo selezionato
        Dim i0 As Integer = 0
        ' New cables take the selected cable type and sheath rows, falling back to row 0 when a
        ' grid has no selection (GriSelRig below 0). For example, sheath row 2 selected and no
        ' cable type selected gives i0 = 0 and i1 = 2.
        If (c_tca.GriSelRig >= 0) Then i0 = c_tca.GriSelRig
        'tipo di guaina selezionato
        Dim i1 As Integer = 0
        If (c_gua.GriSelRig >= 0) Then i1 = c_gua.GriSelRig
        'aggiunge i cavi dal file dxf
        n = g_db.cv3_aggiungi_cavi_dxf_(dxf, True, True, False, i0, i1)

        ' n is the number of cables added. Zero or less is reported as an error with no refresh.
        ' Otherwise the count is shown, e.g. "Sono stati inseriti 12 cavi." for n = 12.
        If (n <= 0) Then
            MessageBox.Show("Non sono presenti cavi nel file indicato.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        MessageBox.Show(String.Format("Sono stati inseriti {0} cavi.", n), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        'effettua l'aggiornamento
        m_DisattivaEvento = True
        CtrAggiorna()
        'evidenzia l'ultimo cavo inserito
        CtrEvidenziaCavo(g_db.cv2_nrocav - 1, True)
        ' Drawing comes after CtrEvidenziaCavo has been called for the cable at cv2_nrocav - 1, so
        ' the redrawn view is produced with that call already made.
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tool_cavtra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavtra.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        ' CmdTraslaCavi, CmdCopiaCavi and CmdSpecchiaCavi also receive m_x, besides g_db and
        ' c_cad.
        c_cmd_coda.Avvia(New CmdTraslaCavi(g_db, c_cad, m_x))
    End Sub

    Private Sub c_tool_cavori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavori.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdImpostaOrigineCavi(g_db, c_cad))
    End Sub

    Private Sub c_tool_cavcop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavcop.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdCopiaCavi(g_db, c_cad, m_x))
    End Sub

    Private Sub c_tool_cavspe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavspe.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdSpecchiaCavi(g_db, c_cad, m_x))
    End Sub

    Private Sub c_tool_cavatt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavatt.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdAttivaCavi(g_db, c_cad))
    End Sub

    Private Sub c_tool_cavdis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavdis.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdDisattivaCavi(g_db, c_cad))
    End Sub

    Private Sub c_tool_cavatc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavatc.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdAssegnaTipoCavo(g_db, Me))
    End Sub

    Private Sub c_tool_cavatg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cavatg.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdAssegnaTipoGuaina(g_db, Me))
    End Sub

    Private Sub c_tool_caveli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_caveli.Click
        If (m_DisattivaEvento) Then Exit Sub
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
        c_cmd_coda.Avvia(New CmdEliminaCavi(g_db, c_cad))
    End Sub

#End Region

#Region "Toolbar strumenti + Menu Strumenti - eventi"

    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub

    Private Sub c_tool_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_calcola.Click
        ' Starts the calculation through m_prc, with no flag check, queue handling or refresh in
        ' this handler.
        m_prc.ProgEseguiCalcolo()
    End Sub

    Private Sub m_stru_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_esci.Click
        c_tool_esci_Click(sender, e)
    End Sub

    Private Sub c_tool_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_esci.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Calls ChiudiOAnnulla(True) only when a command is pending. The Esc key in the input box
    ''' reaches this same handler.
    ''' </summary>
    Private Sub m_stru_cmdannult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.ChiudiOAnnulla(True)
    End Sub

    Private Sub m_stru_cmdanntut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click
        ' AnnullaTutto(True) is likewise called only when Numero > 0, matching the enabled state
        ' set in m_stru_DropDownOpening.
        If (c_cmd_coda.Numero > 0) Then c_cmd_coda.AnnullaTutto(True)
    End Sub

#End Region

#Region "Ctr comandi input dati - eventi"

    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If (m_DisattivaEvento) Then Exit Sub
        ' Every key in the input box goes to the queue together with the box's current text, so
        ' the active command decides what each key does with that text.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub

    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If (m_DisattivaEvento) Then Exit Sub
        ' Character code 27 is Esc, and it is routed through the single-undo menu handler.
        If (Asc(e.KeyChar) = 27) Then
            m_stru_cmdannult_Click(sender, e)
        End If
    End Sub

#End Region

#Region "Ctr mini cad -eventi"

    ''' <summary>
    ''' Rebuilds the context menu state each time it opens. While CtrAggiornaMenuCad runs, the flag
    ''' makes any CheckedChanged or TextChanged from c_cmcad_gri and the four grid text items return
    ''' early.
    ''' </summary>
    Private Sub c_cmcad_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles c_cmcad.Opening
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaMenuCad()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Zoom, pan and this item start standard CAD commands through the queue but, unlike the
    ''' toolbar handlers, do not call ChiudiOAnnulla beforehand.
    ''' </summary>
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If (m_DisattivaEvento) Then Exit Sub
        'esegue il comando
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadOttimizza(c_cad))
    End Sub

    ''' <summary>
    ''' Redraws the CAD view only. CtrAggiorna is not called, so the tables are not rebuilt.
    ''' </summary>
    Private Sub c_cmcad_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        'visualizza il cad
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If (m_DisattivaEvento) Then Exit Sub
        'esegue il comando
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomIn(c_cad))
    End Sub

    Private Sub c_cmcad_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If (m_DisattivaEvento) Then Exit Sub
        'esegue il comando
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomOut(c_cad))
    End Sub

    Private Sub c_cmcad_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If (m_DisattivaEvento) Then Exit Sub
        'esegue il comando
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadPan(c_cad))
    End Sub

    ''' <summary>
    ''' The grid toggle and the four grid text items all call CtrAttivaTrappolaDaMenu, so each
    ''' keystroke in any of them applies the settings again. The flag makes events raised by that
    ''' call return early.
    ''' </summary>
    Private Sub c_cmcad_gri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_gri.CheckedChanged
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_grix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_grix.TextChanged
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_griy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_griy.TextChanged
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_grix0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_grix0.TextChanged
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcad_griy0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_griy0.TextChanged
        If (m_DisattivaEvento) Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

#End Region

#Region "Ctr coda comandi - eventi"

    ''' <summary>
    ''' Raised by the queue after a command has run. It refreshes the tables and the CAD view, the
    ''' step the toolbar command handlers leave out.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If (m_DisattivaEvento) Then Exit Sub
        'aggiorna e visualizza
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Shows the queue's prompt in the input strip and the status bar. Empty title and text
    ''' together mean no active command: labels are reset and images set to grey or none. Otherwise
    ''' the text appears in both places with a blue ball, the title with a green one, and the input
    ''' text is selected so that typing replaces it.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        If ((e.Titolo = String.Empty) AndAlso (e.Testo = String.Empty)) Then
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_lab.Image = Nothing
            c_tool_inp_txt.Text = String.Empty

            c_status_cmdtitolo.Text = "Nessun comando attivo."
            c_status_cmdtitolo.Image = WinCtr.RisPallaGrigia()
            c_status_cmdtesto.Text = String.Empty
            c_status_cmdtesto.Image = Nothing
        Else
            c_tool_inp_lab.Text = e.Testo
            c_tool_inp_lab.Image = WinCtr.RisPallaBlu()
            c_tool_inp_txt.SelectAll()

            c_status_cmdtitolo.Text = e.Titolo
            c_status_cmdtitolo.Image = WinCtr.RisPallaVerde()
            c_status_cmdtesto.Text = e.Testo
            c_status_cmdtesto.Image = WinCtr.RisPallaBlu()
        End If
        ' Visibility follows Numero, not the prompt. With commands queued, the input strip sits
        ' right after c_tool on the same Y: c_tool at X 0 with width 300 puts it at X 300. It is
        ' then shown and focused, and with an empty queue it is hidden.
        If (c_cmd_coda.Numero > 0) Then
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
