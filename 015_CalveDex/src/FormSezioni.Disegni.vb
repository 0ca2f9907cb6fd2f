' Builds the drawing overlays, shape selection, snap settings and input handlers of the section
' editor form. The two drawing helpers each clear a named temporary level of c_cad and redraw into
' it, optionally suspending redraw around the work. They size strokes, markers and labels from
' delta, which is half the sum of the current section's z and y extents. Shape selection keeps
' c_cb_tipo, c_tab and m_psez in step by finding or creating a section of the chosen shape.
' Dimension handlers reject non-positive input, write it into g_db, then refresh with
' m_DisattivaEvento set so that every guarded handler here ignores events raised by that refresh.
Imports System.Drawing.Drawing2D
Imports MideVan
Imports MideVan.Cad
Imports MideVan.Cad.Cmd
Imports MideVan.Cad.Tool
Imports MideVan.G2d
Imports MideVan.IS_Strumenti
Imports MideVan.OmniaAppHelper
Imports p_fem2d
Imports IS_MideVanExtra.OmniaExt

Partial Public Class FormSezioni
    Inherits Form

#Region "Controlli"

    ''' <summary>Aggiungi evidenzia</summary>
    Private Sub CtrDisegnaCadAggiungiEvidenziaConVer(ByVal sd As Boolean)
        ' When sd is True, redraw is suspended for the whole update. Each of the three exit paths
        ' below turns it back on, so any new early return must do the same or the canvas stays
        ' frozen.
        If sd Then
            c_cad.CadSospendiDisegno = True
        End If

        ' The level is emptied before any check. As a result every call starts from nothing, and
        ' an early exit leaves no stale highlight from an earlier selection.
        c_cad.CadLivelli.Attiva("TemporaneoConVer")
        c_cad.CadSvuotaLivelloAttivo()

        ' Highlights are drawn only while the polygon tab is selected; on any other tab the level
        ' stays empty.
        If Not (c_tab.SelectedTab Is c_tab_poli) Then
            If sd Then
                c_cad.CadSospendiDisegno = False
            End If
            Exit Sub
        End If

        ' Half the sum of the z and y extents gives a size scale. A section spanning z 0 to 40 and
        ' y 0 to 60 gives delta = 0.5 × (40 + 60) = 50.
        Dim delta As Single = 0.5F * System.Convert.ToSingle(g_db.se2_zmaG(m_psez) - g_db.se2_zmiG(m_psez) + (g_db.se2_ymaG(m_psez) - g_db.se2_ymiG(m_psez)))

        ' The style is created only once, so its width, delta × 0.01 (0.5 for delta 50), is fixed
        ' by the section shown at the first call. Later calls only reactivate it and do not resize
        ' it.
        If Not c_cad.CadStili.ContieneStileTratto("SelezioneTemporaneaContorno") Then
            Dim sttr As CadStileTratto = c_cad.CadStili.AggiungiStileTratto("SelezioneTemporaneaContorno", delta * 0.01F, True)
            sttr.DimensioniStile = DimensioniStile.DimensioniReali
            sttr.UsaRiempimento = True
            sttr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            sttr.Riempimento.Colore = g_dp.ParGlo(0).ParColor(35)
        Else
            c_cad.CadStili.AttivaStileTratto("SelezioneTemporaneaContorno")
        End If
        c_cad.CadStili.AttivaStileRetino(1)

        ' An out-of-range contour index, including −1 for no selection, exits before anything is
        ' drawn. This also skips the vertex marker, which needs iscon.
        Dim iscon As Integer = c_poli_con.SelectedIndex
        If iscon >= 0 AndAlso iscon < g_db.se2_ncon(m_psez) Then
            ' The contour polygon is drawn only above a count threshold: more than one contour
            ' normally, more than two when co3_presente_ returns True. With a single contour, only
            ' the vertex marker below can appear.
            If (Not g_db.co3_presente_() AndAlso g_db.se2_ncon(m_psez) > 1) OrElse (g_db.co3_presente_() AndAlso g_db.se2_ncon(m_psez) > 2) Then
                c_cad.CadAggiungiPoligono(Disegni.poligono2d_da_sezione_(g_db, m_psez, iscon), String.Empty, Color.Black)
            End If

        Else
            If sd Then
                c_cad.CadSospendiDisegno = False
            End If
            Exit Sub
        End If

        ' The selected grid row picks the vertex. Rows outside 0 to se2_nver − 1 for this contour
        ' draw no marker.
        Dim isver As Integer = c_poli_ver.GriSelRig
        If isver >= 0 AndAlso isver < g_db.se2_nver(m_psez, iscon) Then
            Dim v0 As G2dPunto = g_db.se3_punto2_da_vertice_(m_psez, iscon, isver)
            Dim v1 As G2dPunto = g_db.se3_punto2_da_vertice_(m_psez, iscon, isver)
            ' The marker is an X made of two diagonals centred on the vertex. With lato = delta ×
            ' 0.025, delta 50 gives arms reaching 1.25 units along each axis from the vertex.
            Dim lato As Double = delta * 0.025
            c_cad.CadAggiungiSegmento(v0.Traslato(-lato, -lato), v0.Traslato(lato, lato), String.Empty, Color.Black)
            c_cad.CadAggiungiSegmento(v0.Traslato(-lato, lato), v0.Traslato(lato, -lato), String.Empty, Color.Black)
        End If

        If sd Then
            c_cad.CadSospendiDisegno = False
        End If
    End Sub

    ''' <summary>Aggiungi indici dei vertici</summary>
    Private Sub CtrDisegnaCadAggiungiVertici(ByVal sd As Boolean)
        ' Redraw suspension follows the same rule as the highlight method: it is set when sd is
        ' True and cleared on both exit paths.
        If sd Then
            c_cad.CadSospendiDisegno = True
        End If

        ' The level is cleared before the flag check, so turning the global flag off removes
        ' labels already drawn rather than only skipping new ones.
        c_cad.CadLivelli.Attiva("TemporaneoIndVertici")
        c_cad.CadSvuotaLivelloAttivo()

        ' Labels are drawn only while global boolean parameter 8 is set.
        If Not g_dp.ParGlo(0).ParBoolean(8) Then
            If sd Then
                c_cad.CadSospendiDisegno = False
            End If
            Exit Sub
        End If

        Dim delta As Single = 0.5F * System.Convert.ToSingle(g_db.se2_zmaG(m_psez) - g_db.se2_zmiG(m_psez) + (g_db.se2_ymaG(m_psez) - g_db.se2_ymiG(m_psez)))
        ' Text height is the first global double parameter times delta, never below 1. With delta
        ' 50, a factor of 0.04 gives 2.0, while 0.01 gives 0.5, which is raised to 1.
        Dim altezza As Single = Math.Max(System.Convert.ToSingle(g_dp.ParGlo(0).ParDouble(0) * delta), 1.0F)

        ' As with the contour stroke style, the height is fixed when the style is first created;
        ' an existing style is reactivated without changing its size.
        If Not c_cad.CadStili.ContieneStileTesto("IndiciVertici") Then
            Dim sttesto As CadStileTesto = c_cad.CadStili.AggiungiStileTesto("IndiciVertici", altezza, "Arial", True)
            sttesto.DimensioniStile = DimensioniStile.DimensioniReali
            sttesto.UsaRiempimentoTesto = True
            sttesto.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
            sttesto.RiempimentoTesto.Colore = g_dp.ParGlo(0).ParColor(35)
        Else
            c_cad.CadStili.AttivaStileTesto("IndiciVertici")
        End If

        For isc As Integer = 0 To g_db.se2_ncon(m_psez) - 1
            ' Contours whose material is CA are labelled only when c_gc_dis is checked. Every
            ' other contour is always labelled.
            If g_db.se2_pmat(m_psez, isc) = TipoMaterialeContorno.CA AndAlso c_gc_dis.Checked = False Then Continue For

            Dim po As G2dPoligono = Disegni.poligono2d_da_sezione_(g_db, m_psez, isc)
            ' Labels are placed at the vertices of the polygon returned by Trasportato with half
            ' the text height, not at those of the contour itself, so their position follows the
            ' text height.
            po = po.Trasportato(altezza * 0.5, False)

            For ivr As Integer = 0 To po.NumVertici - 1
                ' Labels are 1-based: the first vertex of each contour shows 1, and numbering
                ' restarts for each contour.
                Dim testo As String = String.Format("{0}", ivr + 1)
                c_cad.CadAggiungiTesto(po.Vertice(ivr), testo, 0.0, Allineamento.Centrato, String.Empty, Color.Black)
            Next
        Next

        If sd Then
            c_cad.CadSospendiDisegno = False
        End If
    End Sub


    ''' <summary>In riferimento alla forma selezionata nella sezione g_db seleziona il tipo corrispondente nella combobox c_cb_tipo e attiva la tab corrispondente</summary>
    ''' <remarks>c_cb_tipo deve avere lo SelectedIndex coerente con quello della tab</remarks>
    Private Sub CtrSelezionaTipo()
        ' The combo box and the tab control use the same index for each shape, from 0 for
        ' Rettangolare to 7 for Poligonale. A shape outside these eight cases leaves both
        ' selections as they were.
        Select Case g_db.se2_tipo(m_psez)
            Case FormaSezione.Rettangolare
                c_cb_tipo.SelectedIndex = 0
            Case FormaSezione.T_Simmetrica
                c_cb_tipo.SelectedIndex = 1
            Case FormaSezione.T_Rovescia_Simmetrica
                c_cb_tipo.SelectedIndex = 2
            Case FormaSezione.I_Simmetrica
                c_cb_tipo.SelectedIndex = 3
            Case FormaSezione.T_Doppia_Simmetrica
                c_cb_tipo.SelectedIndex = 4
            Case FormaSezione.L
                c_cb_tipo.SelectedIndex = 5
            Case FormaSezione.L_Rovescia
                c_cb_tipo.SelectedIndex = 6
            Case FormaSezione.Poligonale
                c_cb_tipo.SelectedIndex = 7
        End Select
        ' The tab is set from a second, identical switch after the combo box. Callers that must
        ' ignore the selection events this raises set m_DisattivaEvento first, as
        ' CtrTipoSelezionato does.
        Select Case g_db.se2_tipo(m_psez)
            Case FormaSezione.Rettangolare
                c_tab.SelectedIndex = 0
            Case FormaSezione.T_Simmetrica
                c_tab.SelectedIndex = 1
            Case FormaSezione.T_Rovescia_Simmetrica
                c_tab.SelectedIndex = 2
            Case FormaSezione.I_Simmetrica
                c_tab.SelectedIndex = 3
            Case FormaSezione.T_Doppia_Simmetrica
                c_tab.SelectedIndex = 4
            Case FormaSezione.L
                c_tab.SelectedIndex = 5
            Case FormaSezione.L_Rovescia
                c_tab.SelectedIndex = 6
            Case FormaSezione.Poligonale
                c_tab.SelectedIndex = 7
        End Select
    End Sub

    ''' <summary>Reagisce al cambio di selezione del tipo con c_cb_tipo, isel = SelectedIndex di c_cb_tipo</summary>
    Private Sub CtrTipoSelezionato(ByVal isel As Integer)
        ' Poligonale is the fallback, so an index outside 0 to 7, such as −1 for an empty
        ' selection, is treated as the polygonal shape.
        Dim tp As FormaSezione = FormaSezione.Poligonale
        Select Case isel
            Case 0
                tp = FormaSezione.Rettangolare
            Case 1
                tp = FormaSezione.T_Simmetrica
            Case 2
                tp = FormaSezione.T_Rovescia_Simmetrica
            Case 3
                tp = FormaSezione.I_Simmetrica
            Case 4
                tp = FormaSezione.T_Doppia_Simmetrica
            Case 5
                tp = FormaSezione.L
            Case 6
                tp = FormaSezione.L_Rovescia
            Case 7
                tp = FormaSezione.Poligonale
        End Select

        ' A non-negative result is the index of an existing section of that shape. That section
        ' becomes current instead of a new one being created.
        Dim isznew As Integer = g_db.se3_trova_sezione_(tp)

        If isznew >= 0 Then
            m_psez = isznew

            ' The refresh runs with events disabled, so selection changes it causes in the combo
            ' box, tab and list do not re-enter handlers that check m_DisattivaEvento.
            m_DisattivaEvento = True

            CtrAggiorna()
            CtrDisegnaCad(True)
            CtrSelezionaTipo()

            CtrAggiornaLista()
            m_DisattivaEvento = False

        ElseIf (MessageBox.Show("Non sono presenti sezioni del tipo indicato. Crearne una nuova?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
            ' With 15 or more sections nothing is added. The combo box is reset to the shape of
            ' the section that is still current, so it does not show a type that was never
            ' applied.
            If g_db.se2_nro >= 15 Then
                MessageBox.Show("Raggiunto il numero massimo di sezioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                m_DisattivaEvento = True
                CtrSelezionaTipo()
                m_DisattivaEvento = False
                Exit Sub
            End If

            ' The new section is appended, so its index is se2_nro − 1 after the call. Its limits
            ' are computed before it becomes current and is drawn.
            g_db.se3_aggiungi_sezione(tp, True)

            g_db.se3_sezione_limiti(g_db.se2_nro - 1, String.Empty, "", 0)
            m_psez = g_db.se2_nro - 1

            m_DisattivaEvento = True
            ' In this branch the list is refreshed first, so the new section has an entry before
            ' the type, fields and drawing are updated.
            CtrAggiornaLista()
            CtrSelezionaTipo()
            CtrAggiorna()
            CtrDisegnaCad(True)
            c_lstsez.Invalidate()
            m_DisattivaEvento = False

        Else
            ' Declining creation restores the combo box and tab to the current section's shape and
            ' leaves m_psez unchanged.
            m_DisattivaEvento = True
            CtrSelezionaTipo()
            m_DisattivaEvento = False
        End If
    End Sub


#End Region 'Controlli

#Region "Toolbar"

    ''' <summary>Attiva la trappola con valori di griglia impostati da menu</summary>
    Private Sub CtrAttivaTrappolaDaMenu()
        Dim tgriatt As Boolean
        Dim tpx As Double
        Dim tpy As Double
        Dim tx0 As Double
        Dim ty0 As Double
        ' If any field fails to parse with the current culture, the method ends without touching
        ' the snap settings, so a half-typed value never reaches the canvas.
        Try
            tgriatt = c_cmcad_gri.Checked
            tpx = Double.Parse(c_cmcad_grix.Text)
            tpy = Double.Parse(c_cmcad_griy.Text)
            tx0 = Double.Parse(c_cmcad_grix0.Text)
            ty0 = Double.Parse(c_cmcad_griy0.Text)

        Catch ex As Exception
            Exit Sub
        End Try
        CtrAttivaTrappola(tgriatt, tpx, tpy, tx0, ty0)
    End Sub

    ''' <summary>Attiva la trappola mantenendo l'origine corrente della griglia</summary>
    Private Sub CtrAttivaTrappola(ByVal att As Boolean, ByVal px As Double, ByVal py As Double)
        ' The current origin is read back from the canvas, so only the steps and the on/off state
        ' change.
        Dim org As G2dPunto = c_cad.CadTrappolaGrigliaOrigine
        CtrAttivaTrappola(att, px, py, org.x, org.y)
    End Sub

    ''' <summary>Attiva o disattiva la trappola con passo e origine della griglia</summary>
    Private Sub CtrAttivaTrappola(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal oy As Double)
        ' Non-positive steps end the call before anything is written. This holds even when att is
        ' False, so snapping is switched off only when valid steps are passed.
        If px <= 0.0 Then Exit Sub
        If py <= 0.0 Then Exit Sub

        ' Steps and origin are stored on the canvas whether snapping is being enabled or disabled.
        c_cad.CadTrappolaGrigliaPassoX = px
        c_cad.CadTrappolaGrigliaPassoY = py
        c_cad.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)

        If att Then
            ' Enabling first clears every snap type, leaving exactly grid and element nodes
            ' active, then turns snapping and all nodes on.
            c_cad.CadTrappolaAttivaTutti(False)
            c_cad.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad.CadTrappolaAttivaTipo(CadTipoTrappola.EleNodi, True)
            c_cad.CadTrappolaAttiva = True
            c_cad.CadNodiAttivaTutti()
        Else
            ' Disabling turns snapping off and deactivates every node.
            c_cad.CadTrappolaAttiva = False
            c_cad.CadNodiAttivaNessuno()
        End If
    End Sub

#End Region 'Toolbar

#Region "Form"

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Comparing WindowState with m_wsold catches maximize, minimize and restore, which do not
        ' raise ResizeEnd. Drag resizing is handled once in OnResizeEnd instead of on every
        ' intermediate size.
        If WindowState <> m_wsold Then
            c_cad.CadVistaOttimizza()
            m_wsold = WindowState
        End If
    End Sub

    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        ' Refits the view once when a user move or drag resize ends.
        c_cad.CadVistaOttimizza()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Keys are ignored during guarded refreshes. Otherwise Escape goes to the command queue
        ' only when it holds at least one command.
        If m_DisattivaEvento Then Exit Sub

        If e.KeyCode = Keys.Escape AndAlso c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Focus returns to the canvas after the base closing logic, whether or not a handler
        ' cancelled the close.
        c_cad.Focus()
    End Sub

#End Region 'Form

#Region "Eventi controlli"

    Private Sub c_dessez_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles c_dessez.KeyDown
        If m_DisattivaEvento Then Exit Sub
        ' Only Return commits the description here; other keys leave the stored value untouched
        ' until the field is left.
        If e.KeyCode <> Keys.Return Then Exit Sub

        g_db.se2_descr(m_psez) = c_dessez.Text
        ' The refresh runs guarded, and c_lstsez is invalidated so its entry repaints after the
        ' description changes.
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_dessez_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dessez.Leave
        ' Leaving the field commits the text the same way as Return, so an edit is kept even if
        ' Return is never pressed.
        If m_DisattivaEvento Then Exit Sub

        g_db.se2_descr(m_psez) = c_dessez.Text
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_img_rett_ISPanMouseClick(ByVal sender As Object, ByVal e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_rett.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub

        ' A click on a named region of the diagram focuses the matching dimension field; region
        ' names with no field are ignored.
        Select Case e.Nome
            Case "A"
                c_rett_a.Focus()
            Case "B"
                c_rett_b.Focus()
        End Select
    End Sub

    Private Sub c_rett_a_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_rett_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' Zero or negative dimensions are refused, so stored values stay positive. While events
        ' are disabled the check is skipped, so programmatic updates are not filtered.
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_rett_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_rett_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' Every dimension change follows the same order: store the value for section m_psez, call
        ' se3_reimposta_ca_in_opera, recompute the limits, then refresh the fields, the drawing
        ' and the list while guarded.
        g_db.se3_qs_rett_a_imp(c_rett_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_rett_b_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_rett_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' The same positive-only rule as for field A applies.
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_rett_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_rett_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' This follows the same update sequence as field A, storing the value through
        ' se3_qs_rett_b_imp.
        g_db.se3_qs_rett_b_imp(c_rett_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_img_tsi_ISPanMouseClick(ByVal sender As Object, ByVal e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_tsi.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub

        ' Regions A to E map to the five c_tsi fields; any other name is ignored.
        Select Case e.Nome
            Case "A"
                c_tsi_a.Focus()
            Case "B"
                c_tsi_b.Focus()
            Case "C"
                c_tsi_c.Focus()
            Case "D"
                c_tsi_d.Focus()
            Case "E"
                c_tsi_e.Focus()
        End Select
    End Sub

    Private Sub c_tsi_a_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tsi_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' The positive-only rule is repeated for each c_tsi field, so none of them can store zero.
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_tsi_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tsi_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' This uses the same store, reset, limits and guarded refresh order as the rectangular
        ' fields.
        g_db.se3_qs_tsi_a_imp(c_tsi_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tsi_b_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tsi_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_tsi_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tsi_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' This is field B of the c_tsi group; only the setter differs from field A.
        g_db.se3_qs_tsi_b_imp(c_tsi_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tsi_c_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tsi_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_tsi_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tsi_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_tsi_c_imp(c_tsi_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tsi_d_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tsi_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_tsi_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tsi_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' Field D uses the same sequence; clearing the guard at the end lets the next user edit
        ' through.
        g_db.se3_qs_tsi_d_imp(c_tsi_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tsi_e_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tsi_e.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_tsi_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tsi_e.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_tsi_e_imp(c_tsi_e.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_img_trosi_ISPanMouseClick(ByVal sender As Object, ByVal e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_trosi.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub

        ' Regions A to E map to the c_trosi fields in the same way as the c_tsi diagram.
        Select Case e.Nome
            Case "A"
                c_trosi_a.Focus()
            Case "B"
                c_trosi_b.Focus()
            Case "C"
                c_trosi_c.Focus()
            Case "D"
                c_trosi_d.Focus()
            Case "E"
                c_trosi_e.Focus()
        End Select
    End Sub

    Private Sub c_trosi_a_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_trosi_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' The positive-only rule applies to each c_trosi field as well.
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_trosi_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_trosi_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' Each c_trosi handler repeats the store, reset, limits and guarded refresh order with its
        ' own setter.
        g_db.se3_qs_trosi_a_imp(c_trosi_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_trosi_b_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_trosi_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_trosi_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_trosi_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_trosi_b_imp(c_trosi_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_trosi_c_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_trosi_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_trosi_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_trosi_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_trosi_c_imp(c_trosi_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_trosi_d_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_trosi_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_trosi_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_trosi_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_trosi_d_imp(c_trosi_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_trosi_e_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_trosi_e.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_trosi_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_trosi_e.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        g_db.se3_qs_trosi_e_imp(c_trosi_e.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_img_isi_ISPanMouseClick(ByVal sender As Object, ByVal e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_isi.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub

        ' Regions A to H map to the eight c_isi fields; any other name is ignored.
        Select Case e.Nome
            Case "A"
                c_isi_a.Focus()
            Case "B"
                c_isi_b.Focus()
            Case "C"
                c_isi_c.Focus()
            Case "D"
                c_isi_d.Focus()
            Case "E"
                c_isi_e.Focus()
            Case "F"
                c_isi_f.Focus()
            Case "G"
                c_isi_g.Focus()
            Case "H"
                c_isi_h.Focus()
        End Select
    End Sub

    Private Sub c_isi_a_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        ' The same positive-only rule applies to the c_isi fields.
        If e.ValoreNuovo <= 0.0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_isi_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        ' This follows the same update sequence, writing through se3_qs_isi_a_imp; the guard is
        ' cleared last so that later user edits are handled again.
        g_db.se3_qs_isi_a_imp(c_isi_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        g_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub

#End Region 'Eventi controlli

End Class
