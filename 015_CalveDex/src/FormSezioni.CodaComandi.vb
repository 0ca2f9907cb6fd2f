' Links the form's input box, the CAD context menu and a shared command queue (c_cmd_coda). Menu
' items either start a command object on c_cad through the queue or redraw and refresh settings
' directly, and keystrokes in the input box are forwarded to the queue. The queue reports back
' through two events: one after a command runs, one when a prompt changes. Every handler first
' checks the shared m_DisattivaEvento flag and raises it around its own work, so control changes
' made during a refresh do not set off further handlers.
Imports MideVan
Imports MideVan.Win32
Imports MideVan.AppComandiStandard

Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form

    Private Sub c_tool_inp_txt_KeyDown(sender As Object, e As KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento Then Exit Sub
        ' Passes the box's current text with the key, so the queue reads the typed value itself.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub
    Private Sub c_tool_inp_txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento Then Exit Sub
        'ESCAPE impostata come funzionalità dinamica
        If Asc(e.KeyChar) = 27 Then
            ' Reuses the cancel item's click handler, so Escape and that menu item act the same.
            m_stru_cmdannult_Click(sender, e)
        End If
    End Sub

    Private Sub c_cmcad_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles c_cmcad.Opening
        If m_DisattivaEvento Then Exit Sub
        ' Refreshing the menu may set checked states and texts, which raise CheckedChanged and
        ' TextChanged; the flag makes the grid handlers below ignore them.
        m_DisattivaEvento = True
        CtrAggiornaMenuCad()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_ott_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_DisattivaEvento Then Exit Sub
        ' Nothing is redrawn here; the redraw happens in the IsCmdEseguito handler below.
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadOttimizza(c_cad))
    End Sub
    Private Sub c_cmcad_rid_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' Redraws directly, without going through the queue.
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_zoomin_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomIn(c_cad))
    End Sub
    Private Sub c_cmcad_zoomout_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomOut(c_cad))
    End Sub
    Private Sub c_cmcad_tra_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadPan(c_cad))
    End Sub
    Private Sub c_cmcad_gri_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_cmcad_gri.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' All five grid controls route to this single call, so any edit applies the whole grid
        ' setting again.
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_grix_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_cmcad_grix.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_griy_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_cmcad_griy.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_grix0_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_cmcad_grix0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmcad_griy0_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_cmcad_griy0.TextChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaMenu()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cmd_coda_IsCmdEseguito(sender As Object, e As AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The flag is raised first, so controls changed by CtrAggiorna do not re-enter their own
        ' handlers.
        CtrAggiorna()
        CtrDisegnaCad(False)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmd_coda_IsCmdRichiesta(sender As Object, e As AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' An empty title and an empty text together mean no command is waiting: labels reset and
        ' the status shows the grey ball.
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
            'NO COMANDO
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_lab.Image = Nothing
            c_tool_inp_txt.Text = String.Empty
            c_status_cmdtitolo.Text = "Nessun comando attivo."
            c_status_cmdtitolo.Image = WinCtr.RisPallaGrigia()
            c_status_cmdtesto.Text = String.Empty
            c_status_cmdtesto.Image = Nothing
        Else
            'VISUALIZZA RICHIESTA COMANDO
            c_tool_inp_lab.Text = e.Testo
            c_tool_inp_lab.Image = WinCtr.RisPallaBlu()
            ' Selecting the old entry lets the next keystrokes replace it instead of adding to it.
            c_tool_inp_txt.SelectAll()
            c_status_cmdtitolo.Text = e.Titolo
            c_status_cmdtitolo.Image = WinCtr.RisPallaVerde()
            c_status_cmdtesto.Text = e.Testo
            c_status_cmdtesto.Image = WinCtr.RisPallaBlu()
        End If
        ' The input strip is shown only while the queue holds at least one command; at zero it is
        ' hidden.
        If c_cmd_coda.Numero > 0 Then
            ' Places the input strip just right of c_tool, on the same row.
            c_tool_inp.Location = New Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
            ' Mono's ToolStripPanel fits a strip to its items only when it lays out its row, not
            ' when the prompt changes: the strip takes the width of its items here.
            c_tool_inp.Width = c_tool_inp.PreferredSize.Width
            c_tool_inp.Visible = True
            ' Focus sends the next keys to the box, and so to the queue through the KeyDown
            ' handler.
            c_tool_inp_txt.Focus()
        Else
            c_tool_inp.Visible = False
        End If
        m_DisattivaEvento = False
    End Sub
End Class
