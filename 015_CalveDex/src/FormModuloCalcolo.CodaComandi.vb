' Routes the form's toolbar and menu commands either to a direct action (calculate, redraw, close)
' or to the command queue c_cmd_coda, which receives a new CAD command object bound to c_cad. The
' queue reports back through IsCmdRichiesta, and that handler rebuilds the input strip c_tool_inp
' and the text box the user types into. m_DisattivaEvento is raised around every redraw and prompt
' update, so handlers that test it ignore events raised in the meantime.
Imports MideVan
Imports MideVan.AppComandiStandard

Partial Public Class FormModuloCalcolo
    Inherits System.Windows.Forms.Form

    Private Sub c_tool_calcola_Click(sender As Object, e As EventArgs) Handles c_tool_calcola.Click
        ' The calculation runs first, so the drawing rebuilt below reflects its results.
        m_prc.ProgEseguiCalcolo()
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False

    End Sub

    Private Sub m_stru_esci_Click(sender As Object, e As EventArgs) Handles m_stru_esci.Click
        ' The menu item delegates to the toolbar handler, so both exits close the form the same
        ' way.
        c_tool_esci_Click(sender, e)
    End Sub
    Private Sub c_tool_esci_Click(sender As Object, e As EventArgs) Handles c_tool_esci.Click
        Me.Close()
    End Sub

    Private Sub m_stru_cmdannult_Click(sender As Object, e As EventArgs) Handles m_stru_cmdannult.Click
        ' The queue is asked to undo only when it holds at least one command.
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
    End Sub
    Private Sub m_stru_cmdanntut_Click(sender As Object, e As EventArgs) Handles m_stru_cmdanntut.Click
        ' Same guard as undo-last: cancel-all is skipped on an empty queue.
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.AnnullaTutto(True)
    End Sub
    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento Then Exit Sub
        ' Every key reaches the queue together with the box's current text, and the queue
        ' interprets it.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub
    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento Then Exit Sub
        ' Asc of the typed character is compared with the Escape key code (27), so pressing Escape
        ' in the box acts like the undo-last menu item.
        If Asc(e.KeyChar) = Keys.Escape Then m_stru_cmdannult_Click(sender, e)
    End Sub
    Private Sub c_cmcad_ott_Click(sender As Object, e As EventArgs) Handles c_cmcad_ott.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New CadOttimizza(c_cad))
    End Sub
    Private Sub c_cmcad_rid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The redraw is wrapped in the flag, as after a calculation.
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_zoomin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New CadZoomIn(c_cad))
    End Sub
    Private Sub c_cmcad_zoomout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New CadZoomOut(c_cad))
    End Sub
    Private Sub c_cmcad_tra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New CadPan(c_cad))
    End Sub
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True

        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True

        ' An empty title and an empty text together mean no command prompt. Otherwise the prompt
        ' text is shown, and the box text is selected so typing replaces it.
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_txt.Text = String.Empty
        Else

            c_tool_inp_lab.Text = e.Testo
            c_tool_inp_txt.SelectAll()

        End If
        ' The strip sits just right of c_tool on the same row and takes focus only while the queue
        ' holds commands; otherwise it is hidden.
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

End Class
