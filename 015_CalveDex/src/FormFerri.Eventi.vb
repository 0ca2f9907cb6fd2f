' Event handlers for the form that edits the staffe fields and the ferri rows held in g_db, and
' shows them in the beam view c_cad_trv and the section view c_cad_sez. Direct edits write to g_db
' first, then set m_DisattivaEvento, refresh the list and grid, redraw the views and clear the
' flag. While the flag is set, handlers triggered by those refreshes return early. Interactive
' tools are built as command objects and started on the queue c_cmd_coda, whose IsCmdEseguito and
' IsCmdRichiesta events drive the same refresh and the input prompt. Menu items call the matching
' toolbar handler, so both paths share one guard.
Imports MideVan
Partial Public Class FormFerri
    Inherits System.Windows.Forms.Form

    'utilizzo generale

    'campi staffe
    Private Sub c_sta_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_eli.Click
        ' The range check makes the click do nothing when m_pcst is -1 (no field selected) or
        ' points past the end of the field list.
        If m_pcst >= 0 AndAlso m_pcst < g_db.st2_nrocam Then
            g_db.st3_elimina_campo(m_pcst)
            ' After the delete, m_pcst is pulled back inside the shorter list. For example, with 3
            ' fields and m_pcst = 2, deleting field 2 leaves 2 fields, so m_pcst becomes 1. If no
            ' fields remain, -1 marks that nothing is selected.
            If g_db.st2_nrocam > 0 Then
                If m_pcst >= g_db.st2_nrocam Then m_pcst = g_db.st2_nrocam - 1
                If m_pcst < 0 Then m_pcst = 0
            Else
                m_pcst = -1
            End If
            ' The flag is raised before the list and grid are rebuilt, so change events raised by
            ' those controls during the rebuild return early instead of redrawing again.
            m_DisattivaEvento = True
            CtrAggiornaLista()
            CtrAggiorna()
            CtrDisegnaCadTrv(False)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Choosing No leaves the data untouched. Only Yes empties the field list.
    ''' </summary>
    Private Sub c_sta_elitut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_elitut.Click
        'eliminazione di tutti i campi staffe
        If MessageBox.Show("Eliminare tutti i campi staffe?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        'aggiorna dati
        g_db.st3_svuota_campi()
        ' No field remains after the list is emptied, so the selection is reset to the "none"
        ' value -1 used by the other handlers.
        m_pcst = -1
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrAggiorna()
        CtrDisegnaCadTrv(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sta_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_eliult.Click
        ' The guard avoids calling st3_elimina_campo with index -1 when the list is already empty.
        If g_db.st2_nrocam <= 0 Then Exit Sub
        ' The last field is always the one removed here, whatever m_pcst points at.
        g_db.st3_elimina_campo(g_db.st2_nrocam - 1)
        If g_db.st2_nrocam > 0 Then
            ' m_pcst changes only if it pointed at the removed last field. For example, with 4
            ' fields and m_pcst = 3, it becomes 2; with m_pcst = 1 it stays 1.
            If m_pcst >= g_db.st2_nrocam Then m_pcst = g_db.st2_nrocam - 1
            If m_pcst < 0 Then m_pcst = 0
        Else
            m_pcst = -1
        End If
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrAggiorna()
        CtrDisegnaCadTrv(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' A change of grid row only redraws the two views through the AggiungiFerro variants. The flag
    ''' keeps drawing-driven control events from re-entering.
    ''' </summary>
    Private Sub c_fer_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_fer.ISGriSelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadSezAggiungiFerro(True)
        CtrDisegnaCadTrvAggiungiFerro(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Edited values are written into the g_db arrays while the cell is still changing, so the data
    ''' is already current when ISGriTextChanged (handled below) refreshes and redraws. No flag is
    ''' raised here because nothing is refreshed.
    ''' </summary>
    Private Sub c_fer_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_fer.ISGriTextChanging
        If m_DisattivaEvento Then Exit Sub
        With e
            ' Columns 0–2 feed the ...fe1 arrays in Z, Y, X order and columns 3–5 the ...fe2
            ' arrays. Column 6 feeds fr2_Dfer, and columns 7 and 8 take list values. Any other
            ' column index is ignored.
            Select Case .ICol
                Case 0 : g_db.fr2_Zfe1(.IRig) = e.ValoreNumeroNuovo
                Case 1 : g_db.fr2_Yfe1(.IRig) = e.ValoreNumeroNuovo
                Case 2 : g_db.fr2_Xfe1(.IRig) = e.ValoreNumeroNuovo
                Case 3 : g_db.fr2_Zfe2(.IRig) = e.ValoreNumeroNuovo
                Case 4 : g_db.fr2_Yfe2(.IRig) = e.ValoreNumeroNuovo
                Case 5 : g_db.fr2_Xfe2(.IRig) = e.ValoreNumeroNuovo
                Case 6 : g_db.fr2_Dfer(.IRig) = e.ValoreNumeroNuovo
                Case 7 : g_db.fr2_attivo(.IRig) = e.ValoreElencoStringheNuovo
                Case 8 : g_db.fr2_posi(.IRig) = e.ValoreElencoStringheNuovo
            End Select
        End With
    End Sub

    ''' <summary>
    ''' A new X value in c_x_sez first goes through CtrAggiornaQuotaX. Only then are the section and
    ''' the X marker on the beam view redrawn, so both drawings use the updated position.
    ''' </summary>
    Private Sub c_x_sez_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_x_sez.ISNumTextChanged
        Dim xs As Double
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        xs = c_x_sez.NumValore
        CtrAggiornaQuotaX(xs, True)
        CtrDisegnaCadSez(True)
        CtrDisegnaCadTrvAggiungiX(True)
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' This only redraws the section view; no data in g_db is touched.
    ''' </summary>
    Private Sub c_gc_dis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_dis.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadSez(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The checkbox and both numeric boxes all call one method, CtrAttivaTrappolaSezDaForm. A
    ''' change in any of them reapplies the whole section setting from the current values of all
    ''' three.
    ''' </summary>
    Private Sub c_grisez_att_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_grisez_att.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_grisez_pz_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_grisez_pz.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_grisez_py_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_grisez_py.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaForm()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The beam-view controls, including the two c_costrv_* controls, all call
    ''' CtrAttivaTrappolaTrvDaForm in the same way, so editing any one reapplies the setting from
    ''' all of them.
    ''' </summary>
    Private Sub c_gritrv_att_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gritrv_att.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_gritrv_z0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gritrv_z0.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_gritrv_y0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gritrv_y0.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_gritrv_pz_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gritrv_pz.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_gritrv_py_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gritrv_py.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_costrv_att_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_costrv_att.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_costrv_cop_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_costrv_cop.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaForm()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' These two checkboxes only change what the beam view draws, so only CtrDisegnaCadTrv is
    ''' called.
    ''' </summary>
    Private Sub c_dis_sta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_dis_sta.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_dis_fer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_dis_fer.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' This fires after an edit is committed. Data was already written in ISGriTextChanging, so
    ''' this step only refreshes the form and redraws both views.
    ''' </summary>
    Private Sub c_fer_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_fer.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_fer_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fer_agg.Click
        Dim irg As Integer
        ' 200 rows is the upper limit. When it is reached the add is refused with a message and
        ' g_db is left unchanged.
        If g_db.fr2_nrofer >= 200 Then
            MessageBox.Show("Raggiunto il numero massimo di ferri.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        g_db.fr3_aggiungi_ferro(PosizioneFerro.Trave)
        m_DisattivaEvento = True
        CtrAggiorna()
        ' The new row is the last one. For example, if there were 4 rows before the add,
        ' fr2_nrofer is now 5 and row 4 is selected. CtrAggiorna runs first so that row already
        ' exists in the grid when GriAttivaRiga selects it.
        irg = g_db.fr2_nrofer - 1
        c_fer.GriAttivaRiga(irg)
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_fer_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fer_eli.Click
        Dim nrs As Integer, irg, icl As Integer
        ' nrs is the count GriSelRighe returns, and irg is the row index it leaves behind. Both
        ' must be valid before a row is deleted; otherwise the user is asked to select one.
        nrs = c_fer.GriSelRighe(irg, icl)
        If nrs > 0 And irg >= 0 AndAlso irg < g_db.fr2_nrofer Then
            g_db.fr3_elimina_ferro(irg)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCadTrv(False)
            CtrDisegnaCadSez(False)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Choosing No leaves the ferri untouched. Only Yes empties them and then refreshes the grid
    ''' and both views.
    ''' </summary>
    Private Sub c_fer_elitut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fer_elitut.Click
        'eliminazione di tutti i ferri
        If MessageBox.Show("Eliminare tutti i ferri?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        'aggiorna dati
        g_db.fr3_svuota_ferri()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_fer_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fer_eliult.Click
        ' The guard avoids deleting index -1 when there are no rows.
        If g_db.fr2_nrofer <= 0 Then Exit Sub
        ' The last row is always the one removed, whatever row is selected in the grid.
        g_db.fr3_elimina_ferro(g_db.fr2_nrofer - 1)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The two cancel items are enabled only while the queue holds a command, so they never act on
    ''' an empty queue.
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

    ''' <summary>
    ''' The menu item just forwards to the toolbar handler, so guard, cancellation and command setup
    ''' live in one place.
    ''' </summary>
    Private Sub m_sta_aggcsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sta_aggcsm.Click
        c_tool_aggcsm_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Clicks are ignored while a refresh is running. Any command already in the queue is passed to
    ''' ChiudiOAnnulla(True) before the new command is created and started.
    ''' </summary>
    Private Sub c_tool_aggcsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_aggcsm.Click
        Dim cmd As CmdAggiungiCampiStaffe
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAggiungiCampiStaffe(g_db)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_bar_baragg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bar_baragg.Click
        c_tool_baragg_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same pattern as above. This command is given the beam view c_cad_trv.
    ''' </summary>
    Private Sub c_tool_baragg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_baragg.Click
        Dim cmd As CmdAggiungiFerriLonPun
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAggiungiFerriLonPun(g_db, c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_bar_barspe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bar_barspe.Click
        c_tool_barspe_Click(sender, e)
    End Sub

    ''' <summary>
    ''' This command receives the form itself (Me) instead of a view.
    ''' </summary>
    Private Sub c_tool_barspe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_barspe.Click
        Dim cmd As CmdSpecchiaFerriLon
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdSpecchiaFerriLon(g_db, Me)
        c_cmd_coda.Avvia(cmd)
    End Sub


    Private Sub m_bar_barlun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bar_barlun.Click
        c_tool_barlun_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same pattern; this command also works on the beam view c_cad_trv.
    ''' </summary>
    Private Sub c_tool_barlun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_barlun.Click
        Dim cmd As CmdAssegnaLunghezzaFerro
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAssegnaLunghezzaFerro(g_db, c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_feragg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_feragg.Click
        c_tool_feragg_Click(sender, e)
    End Sub

    ''' <summary>
    ''' This command and the next ones are given the section view c_cad_sez.
    ''' </summary>
    Private Sub c_tool_feragg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_feragg.Click
        Dim cmd As CmdAggiungiFerriSezPun
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAggiungiFerriSezPun(g_db, c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_ferags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_ferags.Click
        c_tool_ferags_Click(sender, e)
    End Sub

    Private Sub c_tool_ferags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_ferags.Click
        Dim cmd As CmdAggiungiFerriSezSeg
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAggiungiFerriSezSeg(g_db, c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_fercop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_fercop.Click
        c_tool_fercop_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The current m_x is passed when the command is created, so the command gets the value held at
    ''' the moment of the click.
    ''' </summary>
    Private Sub c_tool_fercop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_fercop.Click
        Dim cmd As CmdCopiaFerriSez
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdCopiaFerriSez(g_db, c_cad_sez, m_x)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_feratt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_feratt.Click
        c_tool_feratt_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Activate, deactivate and delete all get g_db, the current m_x and the section view, in that
    ''' argument order.
    ''' </summary>
    Private Sub c_tool_feratt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_feratt.Click
        Dim cmd As CmdAttivaFerri
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdAttivaFerri(g_db, m_x, c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_ferdis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_ferdis.Click
        c_tool_ferdis_Click(sender, e)
    End Sub

    Private Sub c_tool_ferdis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_ferdis.Click
        Dim cmd As CmdDisattivaFerri
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdDisattivaFerri(g_db, m_x, c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_fer_fereli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fer_fereli.Click
        c_tool_fereli_Click(sender, e)
    End Sub

    Private Sub c_tool_fereli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_fereli.Click
        Dim cmd As CmdEliminaFerri
        If m_DisattivaEvento Then Exit Sub
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
        cmd = New CmdEliminaFerri(g_db, m_x, c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The calculation runs directly, not through the queue. It does not check the flag or cancel a
    ''' running command.
    ''' </summary>
    Private Sub c_tool_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_calcola.Click
        m_prc.ProgEseguiCalcolo()
    End Sub

    ''' <summary>
    ''' The main part of the split button repeats the item matching the current orientation. That
    ''' item switches to the other layout, so each click toggles the layout.
    ''' </summary>
    Private Sub c_tool_wnd_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tool_wnd.ButtonClick
        Select Case c_splcon1.Orientation
            Case Orientation.Vertical : c_tool_wnd_ve_Click(sender, e)
            Case Orientation.Horizontal : c_tool_wnd_or_Click(sender, e)
        End Select
    End Sub

    ''' <summary>
    ''' The splitter is set at two thirds of the width; for example, a width of 900 gives 600. Both
    ''' views are re-fitted because their sizes changed, and the button takes the other item's
    ''' image.
    ''' </summary>
    Private Sub c_tool_wnd_or_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tool_wnd_or.Click
        c_splcon1.Orientation = Orientation.Vertical
        c_splcon1.SplitterDistance = (c_splcon1.Width * 2) \ 3
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
        c_tool_wnd.Image = c_tool_wnd_ve.Image
    End Sub

    ''' <summary>
    ''' The splitter is set at one third of the height; for example, a height of 600 gives 200.
    ''' Integer division drops any remainder.
    ''' </summary>
    Private Sub c_tool_wnd_ve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tool_wnd_ve.Click
        c_splcon1.Orientation = Orientation.Horizontal
        c_splcon1.SplitterDistance = (c_splcon1.Height * 1) \ 3
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
        c_tool_wnd.Image = c_tool_wnd_or.Image
    End Sub

    Private Sub m_stru_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_esci.Click
        c_tool_esci_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Closing goes through the normal form close, so any FormClosing handling still runs.
    ''' </summary>
    Private Sub c_tool_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_esci.Click
        MyBase.Close()
    End Sub

    ''' <summary>
    ''' Only the current command is closed or cancelled, and only if the queue holds one.
    ''' </summary>
    Private Sub m_stru_cmdannult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub

    ''' <summary>
    ''' AnnullaTutto is called only when the queue is not empty.
    ''' </summary>
    Private Sub m_stru_cmdanntut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.AnnullaTutto(True)
        End If
    End Sub

    ''' <summary>
    ''' Each key is forwarded to the queue together with the current text of the input box, so the
    ''' running command reads the typed value from there.
    ''' </summary>
    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub

    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento Then Exit Sub
        ' Character code 27 is Escape. It cancels the current command through the same path as the
        ' menu item.
        If Asc(e.KeyChar) = 27 Then
            m_stru_cmdannult_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' View commands (fit, zoom, pan) are started without cancelling the running command first,
    ''' unlike the editing tools above.
    ''' </summary>
    Private Sub c_cmcadtra_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_ott.Click
        Dim cmd As AppComandiStandard.CadOttimizza
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadOttimizza(c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    ''' <summary>
    ''' This only redraws both views; no command is queued.
    ''' </summary>
    Private Sub c_cmcadtra_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadtra_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_zoomin.Click
        Dim cmd As AppComandiStandard.CadZoomIn
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadZoomIn(c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub c_cmcadtra_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_zoomout.Click
        Dim cmd As AppComandiStandard.CadZoomOut
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadZoomOut(c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub c_cmcadtra_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_tra.Click
        Dim cmd As AppComandiStandard.CadPan
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadPan(c_cad_trv)
        c_cmd_coda.Avvia(cmd)
    End Sub

    ''' <summary>
    ''' The menu items are refreshed with the flag raised. Their CheckedChanged and TextChanged
    ''' handlers below therefore ignore these programmatic changes and react only to the user.
    ''' </summary>
    Private Sub c_cmcadsez_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles c_cmcadsez.Opening
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaMenuCadSez()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Same as above, for the beam-view context menu.
    ''' </summary>
    Private Sub c_cmcadtra_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles c_cmcadtra.Opening
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaMenuCadTrv()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_ott.Click
        Dim cmd As AppComandiStandard.CadOttimizza
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadOttimizza(c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub c_cmcadsez_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_zoomin.Click
        Dim cmd As AppComandiStandard.CadZoomIn
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadZoomIn(c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub c_cmcadsez_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_zoomout.Click
        Dim cmd As AppComandiStandard.CadZoomOut
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadZoomOut(c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    Private Sub c_cmcadsez_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_tra.Click
        Dim cmd As AppComandiStandard.CadPan
        If m_DisattivaEvento Then Exit Sub
        cmd = New AppComandiStandard.CadPan(c_cad_sez)
        c_cmd_coda.Avvia(cmd)
    End Sub

    ''' <summary>
    ''' The section context-menu items call CtrAttivaTrappolaSezDaMenu, the menu counterpart of the
    ''' form controls handled above.
    ''' </summary>
    Private Sub c_cmcadsez_gri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_gri.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_grix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_grix.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_griy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_griy.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_grix0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_grix0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadsez_griy0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadsez_griy0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaSezDaMenu()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The beam-view menu items go through CtrAttivaTrappolaTrvDaMenu, so any one of them reapplies
    ''' the setting from all of them.
    ''' </summary>
    Private Sub c_cmcadtra_gri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_gri.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadtra_grix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_grix.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadtra_griy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_griy.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadtra_grix0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_grix0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmcadtra_griy0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcadtra_griy0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaTrvDaMenu()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' After any command finishes, the grid, the field list and both views are all refreshed,
    ''' whichever command it was.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaLista()
        CtrDisegnaCadTrv(False)
        CtrDisegnaCadSez(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' An empty title together with empty text means no command is waiting. The prompt and status
    ''' bar are then reset to the idle text and grey icon. Otherwise they show the command's title
    ''' and prompt.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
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
            ' Selecting the existing text lets the next typed value replace it.
            c_tool_inp_txt.SelectAll()
            c_status_cmdtitolo.Text = e.Titolo
            c_status_cmdtitolo.Image = WinCtr.RisPallaVerde()
            c_status_cmdtesto.Text = e.Testo
            c_status_cmdtesto.Image = WinCtr.RisPallaBlu()
        End If
        ' The input strip is placed just right of the main toolbar c_tool, at the same Y, and gets
        ' focus so typing goes to the command. With an empty queue the strip is hidden.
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

    ''' <summary>
    ''' The checkbox state is converted to an integer by Pino.vb1_InteroDaBooleano_ and stored in
    ''' g_db before the refresh, so CtrAggiorna and the redraw see the new value.
    ''' </summary>
    Private Sub c_sta_int_ded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_int_ded.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.st2_int_ded = Pino.vb1_InteroDaBooleano_(c_sta_int_ded.Checked)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCadTrv(True)
        m_DisattivaEvento = False
    End Sub

End Class
