' Handles the events of a form that edits the cross-sections kept in the shared g_db object: the
' section list, the contours and vertices of the current section, the cast-in-place parameters,
' clicks in the CAD view, and menu and toolbar commands. Most editing handlers follow one chain:
' write the new values into g_db, recompute vertical limits with se3_sezione_limiti, then refresh
' with CtrAggiorna, CtrDisegnaCad and a repaint of c_lstsez. m_DisattivaEvento is raised around
' each refresh so that control events fired by that reload return at once. m_psez holds the index
' of the current section and is pulled back into range after deletions. Interactive tools go
' through the c_cmd_coda queue, which also receives CAD mouse events while a command is running.
Imports MideVan
Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form

#Region "Tabella"

#End Region

#Region "Bottoni"

    ''' <summary>
    ''' Sets the bw value of the current section to the minimum width that se3_larghezza_min_y_
    ''' computes for it, then redraws.
    ''' </summary>
    Private Sub c_bw_sug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bw_sug.Click

        ' Returns when the event comes from a reload done by the form itself; the same guard opens
        ' most handlers below.
        If m_DisattivaEvento Then Return

        g_db.se2_bw(m_psez) = g_db.se3_larghezza_min_y_(m_psez)

        'lancia un aggiornamento
        m_DisattivaEvento = True
        ' The flag stays True through the refresh, the redraw and the list repaint, so change
        ' events raised while controls are reloaded hit the guard and return. It is cleared only
        ' after all three steps.
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Appends a rectangular CAP contour to the current section.
    ''' </summary>
    Private Sub c_poli_con_agg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_con_agg.Click

        If m_DisattivaEvento Then Return

        ' With 10 contours already present, only a message is shown and nothing changes.
        If g_db.se2_ncon(m_psez) >= 10 Then

            MessageBox.Show("Raggiunto il numero massimo di contorni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' When co3_presente_ is True, the cast-in-place data is removed before the contour is
        ' added and added back after it, so the new contour goes in while that data is absent.
        If g_db.co3_presente_() = True Then

            g_db.se3_elimina_ca_in_opera(m_psez)
            g_db.se3_aggiungi_contorno(m_psez, FormaContorno.Rettangolare, TipoMaterialeContorno.CAP)
            g_db.se3_aggiungi_ca_in_opera(m_psez, False)

        Else

            g_db.se3_aggiungi_contorno(m_psez, FormaContorno.Rettangolare, TipoMaterialeContorno.CAP)

        End If

        'aggiustamento dimensione verticale
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        ' The flag is cleared before the new contour is selected, so setting SelectedIndex to the
        ' last item after CtrAggiorna has reloaded the list raises change events that are not
        ' suppressed.
        m_DisattivaEvento = False

        'seleziona il nuovo poligono
        c_poli_con.SelectedIndex = c_poli_con.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Deletes the contour selected in c_poli_con. A section must keep at least one contour.
    ''' </summary>
    Private Sub c_poli_con_eli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_con_eli.Click

        Dim I As Integer

        If m_DisattivaEvento Then Return

        I = c_poli_con.SelectedIndex
        ' Nothing happens when no contour is selected.
        If I < 0 Then Return

        If g_db.se2_ncon(m_psez) <= 1 Then

            MessageBox.Show("Raggiunto il numero minimo di contorni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        g_db.se3_elimina_contorno(m_psez, I)

        ' Called after every contour or vertex edit in this group, so the section's cast-in-place
        ' data is reset against the changed geometry before the limits are recomputed.
        g_db.se3_reimposta_ca_in_opera(m_psez, False)

        'aggiustamento dimensione verticale
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Appends a vertex to the selected contour, placed at the midpoint of the closing edge that
    ''' runs from the last vertex back to vertex 0.
    ''' </summary>
    Private Sub c_poli_ver_agg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_ver_agg.Click

        Dim I As Integer

        If m_DisattivaEvento Then Return

        I = c_poli_con.SelectedIndex
        If I < 0 Then Return

        ' At 100 vertices the button only shows a message, so the highest slot ever written here
        ' is index 99.
        If g_db.se2_nver(m_psez, I) >= 100 Then

            MessageBox.Show("Raggiunto il numero massimo di vertici.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' The new vertex is written at index nver, the first free slot, and the count is raised
        ' only afterwards. For example, with 4 vertices, last z = 10 and z0 = 0, the new vertex 4
        ' gets z = 5. It gets a radius of 0.
        g_db.se2_zver(m_psez, I, g_db.se2_nver(m_psez, I)) = 0.5 * (g_db.se2_zver(m_psez, I, g_db.se2_nver(m_psez, I) - 1) + g_db.se2_zver(m_psez, I, 0))
        g_db.se2_yver(m_psez, I, g_db.se2_nver(m_psez, I)) = 0.5 * (g_db.se2_yver(m_psez, I, g_db.se2_nver(m_psez, I) - 1) + g_db.se2_yver(m_psez, I, 0))
        g_db.se2_rver(m_psez, I, g_db.se2_nver(m_psez, I)) = 0.0
        g_db.se2_nver(m_psez, I) += 1

        g_db.se3_reimposta_ca_in_opera(m_psez, False)

        'aggiustamento dimensione verticale
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Deletes the block of vertex rows selected in the c_poli_ver grid.
    ''' </summary>
    Private Sub c_poli_ver_eli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_ver_eli.Click

        Dim I As Integer
        Dim idx_sel As Integer, idx_prc As Integer, idx_ult As Integer

        If m_DisattivaEvento Then Return

        I = c_poli_con.SelectedIndex
        If I < 0 Then Return

        ' idx_prc and idx_ult are read back as the first and last selected rows, so idx_ult -
        ' idx_prc + 1 vertices are removed.
        idx_sel = c_poli_ver.GriSelRighe(idx_prc, idx_ult)

        ' Refuses any deletion that would leave fewer than 3 vertices. With 5 vertices, selecting
        ' rows 1 to 3 leaves 2 and is refused, while rows 1 to 2 leave 3 and pass.
        If g_db.se2_nver(m_psez, I) - (idx_ult - idx_prc + 1) < 3 Then

            MessageBox.Show("Un contorno non può avere meno di 3 vertici.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' Deletion and refresh happen only when the grid reports a selection and the first row
        ' lies inside the contour; otherwise nothing changes.
        If idx_sel > 0 And idx_prc >= 0 AndAlso idx_prc < g_db.se2_nver(m_psez, I) Then

            g_db.se3_elimina_vertici(m_psez, I, idx_prc, idx_ult - idx_prc + 1)

            g_db.se3_reimposta_ca_in_opera(m_psez, False)

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

            'lancia un aggiornamento
            m_DisattivaEvento = True
            Me.CtrAggiorna()
            Me.CtrDisegnaCad(True)
            c_lstsez.Invalidate()
            m_DisattivaEvento = False

        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen cast-in-place type as the combo index in co2_tipo. It then resets the
    ''' cast-in-place data with the overload that takes no section index.
    ''' </summary>
    Private Sub c_gc_tipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_tipo.SelectedIndexChanged

        If m_DisattivaEvento Then Return

        g_db.co2_tipo = c_gc_tipo.SelectedIndex

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        ' Limits are recomputed for every section, from 0 to se2_nro - 1, not only the current
        ' one. The same loop follows each cast-in-place parameter edit below.
        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    'indietro

    Private Sub c_gc_bas0_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_bas0.ISNumTextChanging

        ' Blocks zero and negative input by setting ConsentiModifica to False before the value is
        ' accepted. The same rule is used for c_gc_mba0, c_gc_bi, c_gc_alt0, c_gc_bas1 and
        ' c_gc_alt1.
        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_gc_mba0_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_mba0.ISNumTextChanging

        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_gc_bi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_bi.ISNumTextChanging

        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    ''' <summary>
    ''' The first group of fields serves both cast-in-place shapes. co2_tipo decides whether the
    ''' value goes to a t1 field or to the first t2 field.
    ''' </summary>
    Private Sub c_gc_bas0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_bas0.ISNumTextChanged

        If m_DisattivaEvento Then Return

        ' For a co2_tipo other than Rettangolo or T, the value is not stored, but the reset, the
        ' limit loop and the refresh still run.
        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Rettangolo
                g_db.co2_t1_bas = c_gc_bas0.NumValore
            Case TipoCAInOpera.T
                g_db.co2_t2_bas1 = c_gc_bas0.NumValore
        End Select

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Same pattern as the base field, routing the value to co2_t1_mba or co2_t2_mba1.
    ''' </summary>
    Private Sub c_gc_mba0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_mba0.ISNumTextChanged

        If m_DisattivaEvento Then Return

        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Rettangolo
                g_db.co2_t1_mba = c_gc_mba0.NumValore
            Case TipoCAInOpera.T
                g_db.co2_t2_mba1 = c_gc_mba0.NumValore
        End Select

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Same pattern, routing the value to co2_t1_bi or co2_t2_bi.
    ''' </summary>
    Private Sub c_gc_bi_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_bi.ISNumTextChanged

        If m_DisattivaEvento Then Return

        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Rettangolo
                g_db.co2_t1_bi = c_gc_bi.NumValore
            Case TipoCAInOpera.T
                g_db.co2_t2_bi = c_gc_bi.NumValore
        End Select

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    Private Sub c_gc_alt0_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_alt0.ISNumTextChanging

        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    ''' <summary>
    ''' Same pattern, routing the value to co2_t1_alt or co2_t2_alt1.
    ''' </summary>
    Private Sub c_gc_alt0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_alt0.ISNumTextChanged

        If m_DisattivaEvento Then Return

        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Rettangolo
                g_db.co2_t1_alt = c_gc_alt0.NumValore
            Case TipoCAInOpera.T
                g_db.co2_t2_alt1 = c_gc_alt0.NumValore
        End Select

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Same pattern, routing the value to co2_t1_dz or co2_t2_dz1.
    ''' </summary>
    Private Sub c_gc_dz0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_dz0.ISNumTextChanged

        If m_DisattivaEvento Then Return

        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Rettangolo
                g_db.co2_t1_dz = c_gc_dz0.NumValore
            Case TipoCAInOpera.T
                g_db.co2_t2_dz1 = c_gc_dz0.NumValore
        End Select

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    'avaanti

    Private Sub c_gc_bas1_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_bas1.ISNumTextChanging

        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    ''' <summary>
    ''' The second group of fields always writes t2 values, whatever co2_tipo holds; here the value
    ''' goes to co2_t2_bas2.
    ''' </summary>
    Private Sub c_gc_bas1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_bas1.ISNumTextChanged

        If m_DisattivaEvento Then Return

        g_db.co2_t2_bas2 = c_gc_bas1.NumValore

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    Private Sub c_gc_alt1_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc_alt1.ISNumTextChanging

        If m_DisattivaEvento Then Return

        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False

    End Sub

    ''' <summary>
    ''' Always writes co2_t2_alt2, then resets and recomputes like the other fields.
    ''' </summary>
    Private Sub c_gc_alt1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_alt1.ISNumTextChanged

        If m_DisattivaEvento Then Return

        g_db.co2_t2_alt2 = c_gc_alt1.NumValore

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Always writes co2_t2_dz2, then resets and recomputes like the other fields.
    ''' </summary>
    Private Sub c_gc_dz1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gc_dz1.ISNumTextChanged

        If m_DisattivaEvento Then Return

        g_db.co2_t2_dz2 = c_gc_dz1.NumValore

        'reimposta i dati del cap in opera
        g_db.se3_reimposta_ca_in_opera(False)

        For N As Integer = 0 To g_db.se2_nro - 1

            'aggiustamento dimensione verticale
            g_db.se3_sezione_limiti(N, String.Empty, "", 0)

        Next

        'lancia un aggiornamento
        m_DisattivaEvento = True
        Me.CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' The checkbox changes only the drawing, so the CAD view is redrawn without touching g_db or
    ''' calling CtrAggiorna.
    ''' </summary>
    Private Sub c_gc_dis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gc_dis.CheckedChanged

        If m_DisattivaEvento Then Return

        m_DisattivaEvento = True
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

#End Region

#Region "CAD"

    ''' <summary>
    ''' While a command is queued, the click goes to that command. Otherwise the nodes under the
    ''' pointer are locked, and if any were locked a node-move command starts from the point that
    ''' CadNodiBlocca returned.
    ''' </summary>
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick

        Dim prc As G2dPunto

        If m_DisattivaEvento Then Return

        If c_cmd_coda.Numero > 0 Then

            'inoltra il click alle risorse del comando
            c_cmd_coda.DatiCadMouseClick(sender, e)

        Else

            'blocca lo spostamento dei nodi sotto al puntatore
            prc = c_cad.CadNodiBlocca(e.PuntoReale)

            'avvia uno spostamento dei nodi bloccati
            If c_cad.CadNodiBloccati > 0 Then

                c_cmd_coda.Avvia(New AppComandiStandard.CadSpostaNodi(c_cad, prc.x, prc.y))

            End If

        End If

    End Sub

    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove

        ' The move is forwarded to c_cmd_coda even when no command is queued; the click handler
        ' checks Numero first, but this one does not.
        If m_DisattivaEvento Then Return

        'aggiorna la visualizzazione delle coordinate del puntatore sulla barra di stato
        c_status_xy.Text = info_mouse_sez_(e.TrappolaPuntoReale)

        'inoltra il movimento alle risorse del comando
        c_cmd_coda.DatiCadMouseMove(sender, e)

    End Sub

    ''' <summary>
    ''' Clears the coordinates so the status bar does not keep the last position once the pointer
    ''' leaves the view.
    ''' </summary>
    Private Sub c_cad_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad.MouseLeave

        If m_DisattivaEvento Then Return

        'ripulisce le coordinate del puntatore sulla barra di stato
        c_status_xy.Text = String.Empty

    End Sub

#End Region

#Region "Form"

    ''' <summary>
    ''' The tab control and the type combo both pass their SelectedIndex to CtrTipoSelezionato.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged

        If m_DisattivaEvento Then Return

        CtrTipoSelezionato(c_tab.SelectedIndex)

    End Sub

    Private Sub c_cb_tipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_tipo.SelectedIndexChanged

        If m_DisattivaEvento Then Return

        CtrTipoSelezionato(c_cb_tipo.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Changing the selection modifies no data, so no limits are recomputed. CtrSelezionaTipo runs
    ''' before CtrAggiorna within the guarded block.
    ''' </summary>
    Private Sub c_lstsez_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_lstsez.SelectedIndexChanged

        If m_DisattivaEvento Then Return

        m_psez = c_lstsez.SelectedIndex

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' The list is owner-drawn; sez_drawitem paints each entry from g_db.
    ''' </summary>
    Private Sub c_lstsez_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_lstsez.DrawItem

        'disegna un item
        sez_drawitem(g_db, sender, e)

    End Sub

    ''' <summary>
    ''' Invalidates the whole list so that every owner-drawn item is repainted after a size change.
    ''' </summary>
    Private Sub c_lstsez_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lstsez.Resize

        c_lstsez.Invalidate()

    End Sub

    ''' <summary>
    ''' Adds a new section whose shape follows the type combo. The total is capped at 15 sections.
    ''' </summary>
    Private Sub c_bt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_agg.Click

        Dim frm As FormaSezione

        If g_db.se2_nro >= 15 Then

            MessageBox.Show("Raggiunto il numero massimo di sezioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' Maps combo indexes 0 to 7 to shapes in order; for example, index 3 gives I_Simmetrica
        ' and index 7 gives Poligonale.
        Select Case c_cb_tipo.SelectedIndex
            Case 0 : frm = FormaSezione.Rettangolare
            Case 1 : frm = FormaSezione.T_Simmetrica
            Case 2 : frm = FormaSezione.T_Rovescia_Simmetrica
            Case 3 : frm = FormaSezione.I_Simmetrica
            Case 4 : frm = FormaSezione.T_Doppia_Simmetrica
            Case 5 : frm = FormaSezione.L
            Case 6 : frm = FormaSezione.L_Rovescia
            Case 7 : frm = FormaSezione.Poligonale

        End Select

        ' The new section is handled as the last one, at index se2_nro - 1. It gets its limits
        ' there and becomes the current section.
        g_db.se3_aggiungi_sezione(frm, True)
        g_db.se3_sezione_limiti(g_db.se2_nro - 1, String.Empty, "", 0)
        m_psez = g_db.se2_nro - 1

        'lancia un aggiornamento
        m_DisattivaEvento = True
        ' The list is rebuilt first so that it holds the new entry before the type selection and
        ' the refresh run.
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Duplicates the current section. A section of the chosen shape is added, and then the current
    ''' section is copied onto it with se3_copia_sezione.
    ''' </summary>
    Private Sub c_bt_dup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_dup.Click

        Dim frm As FormaSezione

        If g_db.se2_nro >= 15 Then

            MessageBox.Show("Raggiunto il numero massimo di sezioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        Select Case c_cb_tipo.SelectedIndex
            Case 0 : frm = FormaSezione.Rettangolare
            Case 1 : frm = FormaSezione.T_Simmetrica
            Case 2 : frm = FormaSezione.T_Rovescia_Simmetrica
            Case 3 : frm = FormaSezione.I_Simmetrica
            Case 4 : frm = FormaSezione.T_Doppia_Simmetrica
            Case 5 : frm = FormaSezione.L
            Case 6 : frm = FormaSezione.L_Rovescia
            Case 7 : frm = FormaSezione.Poligonale

        End Select

        ' With no current section nothing is added, but the list and view are still refreshed.
        If m_psez >= 0 Then

            g_db.se3_aggiungi_sezione(frm, True)
            g_db.se3_copia_sezione(m_psez, g_db.se2_nro - 1)
            g_db.se3_sezione_limiti(g_db.se2_nro - 1, String.Empty, "", 0)
            m_psez = g_db.se2_nro - 1

        End If

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Deletes the current section. At least one section must remain, and confirmation is asked
    ''' when ln3_sezione_utilizzata_ reports that the section is in use.
    ''' </summary>
    Private Sub c_bt_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_eli.Click

        If g_db.se2_nro <= 1 Then

            MessageBox.Show("Deve esistere almeno una sezione.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        If m_psez >= 0 AndAlso m_psez < g_db.se2_nro Then

            If g_db.ln3_sezione_utilizzata_(m_psez) = True Then

                If MessageBox.Show("Attenzione: La sezione è utilizzata dalla trave. Eliminarla comunque?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return

            End If

            g_db.ln3_elimina_sezione(m_psez)

            ' Pulls the index back into range. With 3 sections, deleting index 2 leaves 2
            ' sections, so m_psez becomes 1. The next line keeps it from going below 0.
            If m_psez >= g_db.se2_nro Then m_psez = g_db.se2_nro - 1
            If m_psez < 0 Then m_psez = 0

        End If

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

#End Region

#Region "Menu principale di stato"

    ''' <summary>
    ''' Updates the two undo menu items each time the menu opens, enabling them only while
    ''' c_cmd_coda holds a command.
    ''' </summary>
    Private Sub m_stru_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru.DropDownOpening

        'attiva o disattiva
        'visibilita e pulsanti secondo lo stato delle risorse
        If c_cmd_coda.Numero > 0 Then

            m_stru_cmdannult.Enabled = True         'annulla ultimo comando
            m_stru_cmdanntut.Enabled = True         'annulla tutti i comandi

        Else

            m_stru_cmdannult.Enabled = False        'annulla ultimo comando
            m_stru_cmdanntut.Enabled = False        'annulla tutti i comandi

        End If

    End Sub

    ''' <summary>
    ''' Each menu item forwards to the matching toolbar handler, so both entries share one code
    ''' path.
    ''' </summary>
    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click

        c_tool_calcola_Click(sender, e)

    End Sub

    Private Sub c_tool_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_calcola.Click

        ' Starts the calculation through m_prc.
        m_prc.ProgEseguiCalcolo()

    End Sub

    Private Sub m_stru_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_esci.Click

        c_tool_esci_Click(sender, e)

    End Sub

    Private Sub c_tool_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_esci.Click

        'esci
        Me.Close()

    End Sub

    Private Sub m_sez_dxfin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_dxfin.Click

        c_tool_dxfin_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Imports a section from a DXF file. The 15-section limit is checked before any file is
    ''' opened.
    ''' </summary>
    Private Sub c_tool_dxfin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_dxfin.Click

        Dim dxf As DXFLettoreGeometria

        If g_db.se2_nro >= 15 Then

            MessageBox.Show("Raggiunto il numero massimo di sezioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        dxf = New DXFLettoreGeometria

        ' When ProgApriDXF returns False, the handler returns without a message.
        If g_dp.ProgApriDXF(c_aprifile, dxf, False) = False Then Return

        ' When no section can be added from the file, an error is shown and g_db keeps its current
        ' sections.
        If g_db.se3_aggiungi_sezione_dxf_(dxf, True) = False Then

            MessageBox.Show("Non sono presenti sezioni nel file indicato.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return

        End If

        ' The imported section is treated as the last one, gets its limits, and becomes the
        ' current section before the refresh.
        g_db.se3_sezione_limiti(g_db.se2_nro - 1, String.Empty, "", 0)
        m_psez = g_db.se2_nro - 1

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False

    End Sub

    Private Sub m_sez_allsup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_allsup.Click

        c_tool_allsup_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Any running command is closed or cancelled before the new one starts. The alignment command
    ''' receives g_db and the current section index.
    ''' </summary>
    Private Sub c_tool_allsup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_allsup.Click

        If m_DisattivaEvento Then Return

        'chiude o annulla il comando in corso
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)

        If m_psez >= 0 Then

            'avvia un allineamento a filo sup
            c_cmd_coda.Avvia(New CmdAllineaSezioneSup(g_db, m_psez))

        End If

    End Sub

    Private Sub m_sez_allinf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_allinf.Click

        c_tool_allinf_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same sequence as the top alignment, starting CmdAllineaSezioneInf.
    ''' </summary>
    Private Sub c_tool_allinf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_allinf.Click

        If m_DisattivaEvento Then Return

        'chiude o annulla il comando in corso
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)

        If m_psez >= 0 Then

            'avvia un allineamento a filo inf
            c_cmd_coda.Avvia(New CmdAllineaSezioneInf(g_db, m_psez))

        End If

    End Sub

    Private Sub m_sez_trasez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_trasez.Click

        c_tool_trasez_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same sequence; the translation command also receives the CAD control c_cad.
    ''' </summary>
    Private Sub c_tool_trasez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_trasez.Click

        If m_DisattivaEvento Then Return

        'chiude o annulla il comando in corso
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)

        If m_psez >= 0 Then

            'avvia una traslazione della sezione
            c_cmd_coda.Avvia(New CmdTraslaSezione(g_db, m_psez, c_cad))

        End If

    End Sub

    Private Sub m_sez_orisez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_orisez.Click

        c_tool_orisez_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same sequence; the origin command also receives c_cad.
    ''' </summary>
    Private Sub c_tool_orisez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_orisez.Click

        If m_DisattivaEvento Then Return

        'chiude o annulla il comando in corso
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)

        If m_psez >= 0 Then

            'avvia un spostamento origine
            c_cmd_coda.Avvia(New CmdImpostaOrigineSezione(g_db, m_psez, c_cad))

        End If

    End Sub

    Private Sub m_sez_elidop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_elidop.Click

        c_tool_elidop_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Removes duplicate sections, then clamps m_psez, because the count may drop below the old
    ''' index.
    ''' </summary>
    Private Sub c_tool_elidop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_elidop.Click

        If m_DisattivaEvento Then Return

        g_db.ln3_elimina_sezioni_duplicate()

        If m_psez >= g_db.se2_nro Then m_psez = g_db.se2_nro - 1
        If m_psez < 0 Then m_psez = 0

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    Private Sub m_sez_elinut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_sez_elinut.Click

        c_tool_elinut_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Removes sections reported as unused, then clamps m_psez in the same way as the duplicate
    ''' removal.
    ''' </summary>
    Private Sub c_tool_elinut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_elinut.Click

        If m_DisattivaEvento Then Return

        g_db.ln3_elimina_sezioni_inutilizzate()

        If m_psez >= g_db.se2_nro Then m_psez = g_db.se2_nro - 1
        If m_psez < 0 Then m_psez = 0

        'lancia un aggiornamento
        m_DisattivaEvento = True
        CtrAggiornaLista()
        CtrSelezionaTipo()
        CtrAggiorna()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Closes or cancels only the current command; the handler below cancels the whole queue with
    ''' AnnullaTutto.
    ''' </summary>
    Private Sub m_stru_cmdannult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click

        'annulla ultimo comando
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)

    End Sub

    Private Sub m_stru_cmdanntut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click

        'annulla tutti i comandi
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.AnnullaTutto(True)

    End Sub

#End Region

End Class
