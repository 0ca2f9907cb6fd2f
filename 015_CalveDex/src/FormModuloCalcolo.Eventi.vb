' Event handlers for the calculation form. They connect the CAD view, the bar grid, the step combo
' box, the display check boxes, the load-condition grid, the four load grids (concentrated,
' distributed, trapezoid, couple) and the menus to the shared data in g_db. Each grid's
' TextChanging handler checks an edit and writes it straight into g_db, and vetoes a bad edit
' through ConsentiModifica. The matching TextChanged and button handlers then refresh the form
' with CtrAggiorna, CtrAggiornaBarre and CtrDisegnaCad. The shared m_DisattivaEvento flag is set
' True around every such refresh, so control changes made in code do not re-enter the handlers
' that test it.
Imports MideVan

Partial Public Class FormModuloCalcolo
    Inherits System.Windows.Forms.Form


#Region "Eventi cad."

    ''' <summary>
    ''' A double click goes to the command queue when it holds entries; otherwise it shows diagram
    ''' info at the mouse point, passing the fixed value 15 and a message string.
    ''' </summary>
    Private Sub c_cad_ISCadMouseDoubleClick(ByVal sender As System.Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseDoubleClick
        If m_DisattivaEvento Then Exit Sub
        ' While the queue has pending entries, the click is only fed to it and the diagram info is
        ' not shown.
        If (c_cmd_coda.Numero > 0) Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
            Exit Sub
        End If
        Dim mess As String = String.Empty
        ' Any exception from the info display is swallowed, so a failure leaves the view as it
        ' was; mess is not read afterwards.
        Try
            Call visualizza_info_diagramma(g_db, OpzDiagrammi.DisegnoCompleto, c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 15, mess)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The status bar shows the trapped real point, and the move is forwarded to the queue whether
    ''' or not it holds entries.
    ''' </summary>
    Private Sub c_cad_ISCadMouseMove(ByVal sender As System.Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = info_mouse_long_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' Clears the coordinate text so no stale position stays shown once the pointer leaves the CAD
    ''' view.
    ''' </summary>
    Private Sub c_cad_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad.MouseLeave
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub


#End Region

#Region "Eventi barre"

    ''' <summary>
    ''' A left click on the bar grid highlights the condition row for the first bar found at that
    ''' cell, then moves the step combo to the clicked column.
    ''' </summary>
    Private Sub c_bar_IsGriMouseDown(ByVal sender As System.Object, ByVal e As MideVan.CtrGriBarre.ISGriMouseEventArgs) Handles c_bar.IsGriMouseDown
        If m_DisattivaEvento Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        ' GriCercaBarre returns the bars at the clicked cell; only the first element is used, and
        ' an empty array clears the condition highlight.
        Dim nbar() As Integer = c_bar.GriCercaBarre(e.IRig, e.ICol)
        ' Raised before touching c_cond and c_step, so their selection handlers exit early and the
        ' CAD is drawn at most once, here.
        m_DisattivaEvento = True
        'evidenzia condizioni
        If nbar.Length > 0 Then
            c_cond.GriAttivaRiga(nbar(0))
            CtrEvidenziaCondizione(nbar(0), False)
        Else
            c_cond.GriAttivaNulla()
            CtrEvidenziaCondizione(-1, False)
        End If
        ' Grid column n maps to combo item n + 1; for example, column 2 selects item 3, but only
        ' if the combo has at least 4 items. Otherwise the step and the drawing stay unchanged.
        If e.ICol + 1 > 0 AndAlso e.ICol + 1 < c_step.Items.Count Then
            c_step.SelectedIndex = e.ICol + 1
            CtrDisegnaCad(True)
        End If
        m_DisattivaEvento = False
    End Sub

#End Region

#Region "evento step combo box"

    ''' <summary>
    ''' A user change of step redraws with True. Changes made in code by the buttons below raise the
    ''' flag first and draw on their own.
    ''' </summary>
    Private Sub c_step_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Does nothing at index 0 or with no selection (-1), so the index never drops below 0.
    ''' </summary>
    Private Sub c_step_pre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_pre.Click
        If c_step.SelectedIndex <= 0 Then Exit Sub
        ' With the flag raised, the SelectedIndexChanged handler exits, so the redraw here uses
        ' False instead of that handler's True.
        m_DisattivaEvento = True
        c_step.SelectedIndex -= 1
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Needs a current selection and a later item; for example, with 5 items, index 4 stops here.
    ''' </summary>
    Private Sub c_step_suc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_suc.Click
        If c_step.SelectedIndex < 0 Then Exit Sub
        If c_step.SelectedIndex >= c_step.Items.Count - 1 Then Exit Sub
        m_DisattivaEvento = True
        c_step.SelectedIndex += 1
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

#End Region

#Region "Eventi visualizzazione"

    ''' <summary>
    ''' Each display check box only redraws the CAD with False; the flag stops any nested event from
    ''' drawing a second time.
    ''' </summary>
    Private Sub v_vis_prog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_prog.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Same redraw as the other display check boxes, for the vincoli option.
    ''' </summary>
    Private Sub v_vis_vincoli_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_vinc.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Same redraw as the other display check boxes, for the scp option.
    ''' </summary>
    Private Sub c_vis_scp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_scp.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

#End Region

#Region "Evento condizioni di carico"

    ''' <summary>
    ''' Checks a cell edit of the condition grid before it is committed, writing accepted values
    ''' straight into g_db; columns are 0 type, 1 first step, 2 second step, 3 description.
    ''' </summary>
    Private Sub c_cond_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cond.ISGriTextChanging
        If m_DisattivaEvento Then Exit Sub
        Dim tipo As TipoCondizione
        Dim ip1a, ip2a As Integer
        Dim d As Integer
        Select Case e.ICol
            Case 0  'tipo
                ' The combo value is a list index and is turned into a TipoCondizione before the
                ' checks.
                tipo = g_db.cd3_tipo_da_indice_(e.ValoreElencoStringheNuovo)
                ' Switching a row to a fixed type is refused when a condition of that type already
                ' exists. Re-selecting the row's own type is always allowed.
                If g_db.cd2_tipo(e.IRig) <> tipo AndAlso g_db.cd3_fissa_(tipo) AndAlso g_db.cd3_numero_(tipo) > 0 Then
                    MessageBox.Show("Può esistere una sola condizione di questo tipo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Instead of vetoing, the cell is put back to the index of the row's current
                    ' type, so grid and g_db agree.
                    c_cond.GriValoreIndice(e.IRig, 0) = g_db.cd3_indice_da_tipo_(g_db.cd2_tipo(e.IRig))
                    Exit Sub
                Else
                    g_db.cd2_tipo(e.IRig) = tipo
                End If
            ' Steps are typed 1-based and stored 0-based, so typing "3" gives d = 2.
            Case 1  'passo1
                'verifica se la modifica è ammissibile
                d = -1
                Try
                    ' Text that does not parse leaves the stored first step unchanged and does not
                    ' veto the edit.
                    d = Integer.Parse(e.ValoreStringaNuovo) - 1
                Catch ex As Exception
                    Exit Sub
                End Try
                ' cd3_step_ is used to get ip1a and ip2a, the row's current first and second step.
                g_db.cd3_step_(e.IRig, ip1a, ip2a)
                ' The first step must be a valid step index and not after the second; for example,
                ' with ip2a = 4, d = 5 is vetoed.
                If d >= 0 AndAlso d < g_db.sp2_numero AndAlso d <= ip2a Then
                    g_db.cd2_pstep1(e.IRig) = d
                Else : e.ConsentiModifica = False
                End If
            Case 2  'passo2
                'verifica se la modifica è ammissibile
                d = -1
                Try
                    ' Text that does not parse, such as an empty cell, sets the second step to -1.
                    d = Integer.Parse(e.ValoreStringaNuovo) - 1
                Catch ex As Exception
                    g_db.cd2_pstep2(e.IRig) = -1     'torna ad annullato
                    Exit Sub
                End Try
                g_db.cd3_step_(e.IRig, ip1a, ip2a)
                ' A second step that is out of range or before the first is stored as -1 rather
                ' than vetoed; for example, with ip1a = 2, typing "2" gives d = 1 and is stored as
                ' -1.
                If d >= 0 AndAlso d < g_db.sp2_numero AndAlso d >= ip1a Then
                    g_db.cd2_pstep2(e.IRig) = d
                Else : g_db.cd2_pstep2(e.IRig) = -1
                End If
            Case 3            'descrizione
                g_db.cd2_descr(e.IRig) = e.ValoreStringaNuovo
        End Select
    End Sub

    ''' <summary>
    ''' Runs after a condition cell is committed. The bars are rebuilt as well as the other lists,
    ''' since condition data feeds the bar grid.
    ''' </summary>
    Private Sub c_cond_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cond.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaBarre()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Selecting a condition row only changes the highlight; no data is changed.
    ''' </summary>
    Private Sub c_cond_ISGriSelectedIndexChanged(ByVal sender As System.Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_cond.ISGriSelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrEvidenziaCondizione(e.IRig, False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Adds a condition through a modal dialog and, on OK, refreshes the form and highlights the
    ''' condition at index cd2_numero - 1, the last one.
    ''' </summary>
    Private Sub c_cond_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_agg.Click
        Dim dlg As DlgCondizioneCarico
        dlg = New DlgCondizioneCarico

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrAggiornaBarre()
            CtrDisegnaCad(True)
            CtrEvidenziaCondizione(g_db.cd2_numero - 1, True)
            m_DisattivaEvento = False
        End If
        ' The dialog is disposed whichever button closed it.
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes only the first selected row (nriga1), even when several rows are selected, after
    ''' checking it against the condition count.
    ''' </summary>
    Private Sub c_cond_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_eli.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_cond.GriSelRighe(nriga1, nriga2)

        If nr > 0 And nriga1 >= 0 AndAlso nriga1 < g_db.cd2_numero Then
            g_db.cd3_elimina_condizione(nriga1)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrAggiornaBarre()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Removes the loads of the selected condition through cr3_elimina_carichi_cond; with no valid
    ''' selection it does nothing and shows no message.
    ''' </summary>
    Private Sub c_cond_svu_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_svu.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_cond.GriSelRighe(nriga1, nriga2)

        If nr > 0 And nriga1 >= 0 AndAlso nriga1 < g_db.cd2_numero Then
            g_db.cr3_elimina_carichi_cond(nriga1, False)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrAggiornaBarre()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, empties all conditions in g_db and rebuilds every list and the drawing.
    ''' </summary>
    Private Sub c_cond_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cond_elitut.Click
        If MessageBox.Show("Eliminare tutte le condizioni?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        g_db.cd3_svuota_condizioni()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub


#End Region

#Region "Evento carichi"

    ''' <summary>
    ''' Checks an edit in the concentrated-load grid. The grid row is mapped to the load's index in
    ''' the shared load arrays with cr3_indice_da_tipo_ute_.
    ''' </summary>
    Private Sub c_car_conc_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_car_conc.ISGriTextChanging
        If m_DisattivaEvento Then Exit Sub
        Dim ipa As Integer

        Select Case e.ICol
            Case 0  'val 1, val 2
                ' A zero magnitude is vetoed. The single value goes into both val1 and val2, so
                ' the two ends of the record stay equal.
                If e.ValoreNumeroNuovo <> 0 Then
                    ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Concentrato)
                    g_db.cr2_val1(ipa) = e.ValoreNumeroNuovo
                    g_db.cr2_val2(ipa) = e.ValoreNumeroNuovo
                    ' After any value or position change, cd3_livelli_carichi is rerun for the
                    ' load's own condition (cr2_pcond).
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If
            Case 1  'x
                Dim xi, xf As Double
                ' The position must lie within ln3_estremi_x_intera_trave; for example, with xi =
                ' 0 and xf = 6, x = 6.5 is vetoed and x = 6 is accepted.
                g_db.ln3_estremi_x_intera_trave(xi, xf)
                If e.ValoreNumeroNuovo >= xi AndAlso e.ValoreNumeroNuovo <= xf Then
                    ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Concentrato)
                    ' Both xca1 and xca2 get the same x.
                    g_db.cr2_xca1(ipa) = e.ValoreNumeroNuovo
                    g_db.cr2_xca2(ipa) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If
            Case 2  'descrittore
                ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Concentrato)
                g_db.cr2_descr(ipa) = e.ValoreStringaNuovo
        End Select
    End Sub

    ''' <summary>
    ''' Load edits refresh the lists and the drawing but not the bar grid; only condition changes
    ''' call CtrAggiornaBarre.
    ''' </summary>
    Private Sub c_car_conc_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_car_conc.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Opens the add dialog with the currently selected condition preset, if any, and refreshes on
    ''' OK.
    ''' </summary>
    Private Sub c_car_conc_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_conc_agg.Click
        Dim dlg As DlgCaricoConcentrato
        dlg = New DlgCaricoConcentrato

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes the load of the first selected row. Column 4 holds its 1-based number in the shared
    ''' arrays; for example, "7" gives index 6, which must be below cr2_nroute.
    ''' </summary>
    Private Sub c_car_conc_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_conc_eli.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_car_conc.GriSelRighe(nriga1, nriga2)
        If nr > 0 Then
            Dim nroutea As Integer = Integer.Parse(c_car_conc.GriValoreStringa(nriga1, 4)) - 1
            If nroutea >= 0 AndAlso nroutea < g_db.cr2_nroute Then
                ' The condition index is read before the delete, because the record is gone
                ' afterwards and cd3_livelli_carichi must still run for that condition.
                Dim ncond As Integer = g_db.cr2_pcond(nroutea)
                g_db.cr3_elimina_carico(nroutea)
                g_db.cd3_livelli_carichi(ncond)
                m_DisattivaEvento = True
                CtrAggiorna()
                CtrDisegnaCad(True)
                m_DisattivaEvento = False
            End If
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    '---carichi distribuiti

    Private Sub c_car_dist_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_car_dist.ISGriTextChanging
        ' Distributed-load grid edits: column 0 is the magnitude and column 1 the description. The
        ' position is not editable here.
        If m_DisattivaEvento Then Exit Sub
        Dim ipa As Integer

        Select Case e.ICol
            Case 0  'val 1, val 2
                ' A zero magnitude is vetoed. The value goes into both val1 and val2, as for a
                ' uniform load, and the condition's cd3_livelli_carichi is rerun.
                If e.ValoreNumeroNuovo <> 0 Then
                    ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Distribuito)
                    g_db.cr2_val1(ipa) = e.ValoreNumeroNuovo
                    g_db.cr2_val2(ipa) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If

            Case 1  'descrittore
                ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Distribuito)
                g_db.cr2_descr(ipa) = e.ValoreStringaNuovo
        End Select
    End Sub

    ''' <summary>
    ''' Same refresh as the other load grids: lists and drawing, without the bar grid.
    ''' </summary>
    Private Sub c_car_dist_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_car_dist.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Add dialog for distributed loads, preset to the selected condition when one is selected.
    ''' </summary>
    Private Sub c_car_dist_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_dist_agg.Click
        Dim dlg As DlgCaricoDistribuito
        dlg = New DlgCaricoDistribuito

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' For distributed loads, the 1-based load number is in column 3; it is checked against
    ''' cr2_nroute before deleting.
    ''' </summary>
    Private Sub c_car_dist_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_dist_eli.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_car_dist.GriSelRighe(nriga1, nriga2)

        If nr > 0 Then
            Dim nroutea As Integer = Integer.Parse(c_car_dist.GriValoreStringa(nriga1, 3)) - 1
            If nroutea >= 0 AndAlso nroutea < g_db.cr2_nroute Then
                Dim ncond As Integer = g_db.cr2_pcond(nroutea)
                g_db.cr3_elimina_carico(nroutea)
                g_db.cd3_livelli_carichi(ncond)
                m_DisattivaEvento = True
                CtrAggiorna()
                CtrDisegnaCad(True)
                m_DisattivaEvento = False
            End If
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    '---carichi trapezio

    Private Sub c_car_trap_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_car_trap.ISGriTextChanging
        ' Trapezoid-load grid edits: columns 0 and 1 are the start and end values, 2 and 3 the
        ' start and end positions, 4 the description.
        If m_DisattivaEvento Then Exit Sub
        Dim ipa As Integer, ipb As Integer, ipc As Integer
        Dim xi, xf As Double
        Select Case e.ICol
            Case 0  'val 1
                ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Trapezio)
                ' An end may be zero only while the other end is not. For example, with val2 = 0,
                ' setting val1 to 0 is vetoed; with val2 = 5 it is allowed.
                If e.ValoreNumeroNuovo <> 0 OrElse g_db.cr2_val2(ipa) <> 0 Then
                    g_db.cr2_val1(ipa) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If
            Case 1  'val 2 
                ipb = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Trapezio)
                If e.ValoreNumeroNuovo <> 0 OrElse g_db.cr2_val1(ipb) <> 0 Then
                    g_db.cr2_val2(ipb) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipb))
                Else : e.ConsentiModifica = False
                End If
            Case 2  'x1
                g_db.ln3_estremi_x_intera_trave(xi, xf)
                ipc = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Trapezio)
                ' x1 must lie on the beam and stay strictly below x2; for example, with x2 = 4, x1
                ' = 4 is vetoed and 3.5 accepted, so the load never has zero length.
                If e.ValoreNumeroNuovo >= xi AndAlso e.ValoreNumeroNuovo <= xf AndAlso
                e.ValoreNumeroNuovo < g_db.cr2_xca2(ipc) Then
                    g_db.cr2_xca1(ipc) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipc))
                Else : e.ConsentiModifica = False
                End If
            Case 3  'x2
                g_db.ln3_estremi_x_intera_trave(xi, xf)
                ipc = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Trapezio)
                ' x2 must lie on the beam and stay strictly above x1, the mirror of the x1 check.
                If e.ValoreNumeroNuovo >= xi AndAlso e.ValoreNumeroNuovo <= xf AndAlso
                e.ValoreNumeroNuovo > g_db.cr2_xca1(ipc) Then
                    g_db.cr2_xca2(ipc) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipc))
                Else : e.ConsentiModifica = False
                End If
            Case 4  'descrizione
                ipc = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.Trapezio)
                g_db.cr2_descr(ipc) = e.ValoreStringaNuovo
        End Select
    End Sub

    ''' <summary>
    ''' Same refresh as the other load grids after a trapezoid edit is committed.
    ''' </summary>
    Private Sub c_car_trap_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_car_trap.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Add dialog for trapezoid loads, preset to the selected condition when one is selected.
    ''' </summary>
    Private Sub c_car_trap_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_trap_agg.Click
        Dim dlg As DlgCaricoTrapezio
        dlg = New DlgCaricoTrapezio

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' For trapezoid loads, the 1-based load number is in column 6.
    ''' </summary>
    Private Sub c_car_trap_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_trap_eli.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_car_trap.GriSelRighe(nriga1, nriga2)

        If nr > 0 Then
            Dim nroutea As Integer = Integer.Parse(c_car_trap.GriValoreStringa(nriga1, 6)) - 1
            If nroutea >= 0 AndAlso nroutea < g_db.cr2_nroute Then
                Dim ncond As Integer = g_db.cr2_pcond(nroutea)
                g_db.cr3_elimina_carico(nroutea)
                g_db.cd3_livelli_carichi(ncond)
                m_DisattivaEvento = True
                CtrAggiorna()
                CtrDisegnaCad(True)
                m_DisattivaEvento = False
            End If
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    '---coppie

    Private Sub c_car_cop_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_car_cop.ISGriTextChanging
        ' Couple grid edits follow the concentrated-load rules: a non-zero value copied to val1
        ' and val2, and a position on the beam copied to xca1 and xca2.
        If m_DisattivaEvento Then Exit Sub
        Dim ipa As Integer

        Select Case e.ICol
            Case 0  'val 1
                ' A zero couple is vetoed, as a zero concentrated load is.
                If e.ValoreNumeroNuovo <> 0 Then
                    ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.CoppiaConcentrata)
                    g_db.cr2_val1(ipa) = e.ValoreNumeroNuovo
                    g_db.cr2_val2(ipa) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If
            Case 1  'x
                Dim xi, xf As Double
                g_db.ln3_estremi_x_intera_trave(xi, xf)
                ' The position range comes from the same beam extremes used for concentrated
                ' loads.
                If e.ValoreNumeroNuovo >= xi AndAlso e.ValoreNumeroNuovo <= xf Then
                    ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.CoppiaConcentrata)
                    g_db.cr2_xca1(ipa) = e.ValoreNumeroNuovo
                    g_db.cr2_xca2(ipa) = e.ValoreNumeroNuovo
                    g_db.cd3_livelli_carichi(g_db.cr2_pcond(ipa))
                Else : e.ConsentiModifica = False
                End If
            Case 2  'descrittore
                ipa = g_db.cr3_indice_da_tipo_ute_(e.IRig, TipoCarico.CoppiaConcentrata)
                g_db.cr2_descr(ipa) = e.ValoreStringaNuovo
        End Select
    End Sub

    ''' <summary>
    ''' Same refresh as the other load grids after a couple edit is committed.
    ''' </summary>
    Private Sub c_car_cop_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_car_cop.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Add dialog for couples, preset to the selected condition when one is selected.
    ''' </summary>
    Private Sub c_car_cop_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_cop_agg.Click
        Dim dlg As DlgCoppiaConcentrata
        dlg = New DlgCoppiaConcentrata

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' For couples, the 1-based load number is in column 4; the condition is read before the delete
    ''' so its cd3_livelli_carichi can be rerun.
    ''' </summary>
    Private Sub c_car_cop_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_car_cop_eli.Click
        Dim nriga1, nriga2 As Integer
        Dim nr As Integer = c_car_cop.GriSelRighe(nriga1, nriga2)
        If nr > 0 Then
            Dim nroutea As Integer = Integer.Parse(c_car_cop.GriValoreStringa(nriga1, 4)) - 1
            If nroutea >= 0 AndAlso nroutea < g_db.cr2_nroute Then
                Dim ncond As Integer = g_db.cr2_pcond(nroutea)
                g_db.cr3_elimina_carico(nroutea)
                g_db.cd3_livelli_carichi(ncond)
                m_DisattivaEvento = True
                CtrAggiorna()
                CtrDisegnaCad(True)
                m_DisattivaEvento = False
            End If
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

#Region "Eventi menù"

    ''' <summary>
    ''' m_stru_cmdannult and m_stru_cmdanntut are enabled only while the command queue holds
    ''' entries, checked each time the menu opens.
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
    ''' The menu item forwards to the toolbar handler, so both paths open the same dialog the same
    ''' way.
    ''' </summary>
    Private Sub m_car_aggconc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_car_aggconc.Click
        c_tool_car_conc_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as c_car_conc_agg_Click: preset the selected condition, then refresh and redraw
    ''' with True on OK.
    ''' </summary>
    Private Sub c_tool_car_conc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_car_conc.Click
        Dim dlg As DlgCaricoConcentrato
        dlg = New DlgCaricoConcentrato

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar handler for distributed loads.
    ''' </summary>
    Private Sub m_car_aggdist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_car_aggdist.Click
        c_tool_car_dist_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as c_car_dist_agg_Click.
    ''' </summary>
    Private Sub c_tool_car_dist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_car_dist.Click
        Dim dlg As DlgCaricoDistribuito
        dlg = New DlgCaricoDistribuito

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar handler for trapezoid loads.
    ''' </summary>
    Private Sub m_car_aggtrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_car_aggtrap.Click
        c_tool_car_trap_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as c_car_trap_agg_Click.
    ''' </summary>
    Private Sub c_tool_car_trap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_car_trap.Click
        Dim dlg As DlgCaricoTrapezio
        dlg = New DlgCaricoTrapezio

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar handler for couples.
    ''' </summary>
    Private Sub m_car_aggcopp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_car_aggcopp.Click
        c_tool_car_copp_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as c_car_cop_agg_Click.
    ''' </summary>
    Private Sub c_tool_car_copp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_car_copp.Click
        Dim dlg As DlgCoppiaConcentrata
        dlg = New DlgCoppiaConcentrata

        If c_cond.GriSelRig >= 0 Then
            dlg.ScegliCondizione(c_cond.GriSelRig)
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar handler for the default conditions.
    ''' </summary>
    Private Sub m_stru_wizcond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_wizcond.Click
        c_tool_wizcond_Click(sender, e)
    End Sub

    Private Sub c_tool_wizcond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizcond.Click
        ' After confirmation, ProponiCondizioni inserts the default conditions.
        ' cd3_livelli_carichi is then called with no argument, unlike the per-condition calls in
        ' the load handlers.
        If MessageBox.Show("Inserire le condizioni di carico di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        ProponiCondizioni()
        g_db.cd3_livelli_carichi()
        ' The condition set changed, so the bar grid is rebuilt along with the lists and the
        ' drawing.
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrAggiornaBarre()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar calculation handler, so the menu and toolbar start the same
    ''' calculation.
    ''' </summary>
    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub

#End Region


End Class
