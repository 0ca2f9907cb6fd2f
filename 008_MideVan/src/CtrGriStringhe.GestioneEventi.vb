' Turns mouse, focus and editor-control events of the string grid into cell activation, selection
' and notifications, and defines the decimal-options and row value types plus the fields of a
' column. Clicks are located by CercaCella and handled by zone. The editor controls (text, combo,
' decimal, check and panel) commit their value either on every change or on leaving, depending on
' m_tseg. Every handler first checks m_eventoff, and most set it around their work, so changes the
' grid makes to its own editors do not re-enter these handlers. Row and column collection events
' trigger a relayout or a repaint, and clipboard events on the text editor copy or paste whole CSV
' regions.
Imports System.ComponentModel.Design
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Partial Public Class CtrGriStringhe
    Inherits System.Windows.Forms.UserControl

    '
    '============================================================
    '=================== gestione mouse =========================
    '============================================================
    '
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Base handling runs before the guard, so MouseDown subscribers are notified even while
        ' m_eventoff suppresses the grid's own reaction.
        MyBase.OnMouseDown(e)
        If m_eventoff Then Exit Sub

        ' irig, icol and rect take the hit cell reported by CercaCella. rrig and rcol take the
        ' range corner that the Sel* helpers report, which is then passed on to CtrlAttivaCella.
        Dim irig As Integer, icol As Integer
        Dim rrig As Integer, rcol As Integer
        Dim rect As Rectangle

        'se cella attiva è in modifica allora segnala il nuovo valore
        If m_tseg = TabTipoSegnalazione.SuInvioEUscita Then
            ' A pending edit is committed in the SuInvioEUscita mode before the click moves the
            ' active cell. The bounds check skips this when no cell is active (-1) or the indexes
            ' are outside the current row and column counts.
            If m_csi > -1 AndAlso m_csj > -1 AndAlso m_csi < m_crig.Numero AndAlso m_csj < m_ccol.Numero Then
                ' The commit routine depends on the column's data type because each type has its
                ' own editor: text for Stringa, Numero and Colore, combo for ElencoStringhe,
                ' decimal for Decimale, and check for Booleano. Any other type commits nothing
                ' here.
                Select Case m_ccol(m_csj).TipoDato
                    Case TabTipoDato.Stringa, TabTipoDato.Numero, TabTipoDato.Colore
                        SegnalaCtrlTxtTextChanging()
                    Case TabTipoDato.ElencoStringhe
                        SegnalaCtrlComTextChanging()
                    Case TabTipoDato.Decimale
                        SegnalaCtrlDecTextChanging()
                    Case TabTipoDato.Booleano
                        SegnalaCtrlChkTextChanging()
                End Select
            End If
        End If

        'gestisce click
        Select Case CercaCella(e.X, e.Y, irig, icol, rect)
            ' m_eventoff is held for the whole branch, so focus and text events raised while the
            ' editor is moved and filled do not run the Leave and TextChanged handlers below.
            Case TabZona.Celle
                m_eventoff = True
                ' Shift+click passes the clicked cell as both corners to SelCella, which reports
                ' the range corner to activate with it. The cell rectangle is then recomputed with
                ' RettangoloCella instead of reusing the hit rectangle.
                If (System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                    SelCella(irig, icol, irig, icol, rrig, rcol)
                    CtrlAttivaCella(irig, icol, rrig, rcol, RettangoloCella(irig, icol), True, False)
                    CtrRendiVisibileCella()
                Else
                    ' A plain click activates the cell with zero for both range corners and reuses
                    ' the rectangle found by CercaCella.
                    CtrlAttivaCella(irig, icol, 0, 0, rect, True, True)
                    CtrRendiVisibileCella()
                    'segnalazione su singolo click
                    If (rect.Width > 6) And (rect.Height > 6) Then
                        If RettangoloSimboloCella(rect).Contains(e.X, e.Y) Then
                            ' Only a click inside the symbol area raises the single-click
                            ' notification. Afterwards just that cell's rectangle is repainted.
                            SegnalaISGriMouseClick(irig, icol)
                            Me.Invalidate(rect)
                        End If
                    End If
                End If
                m_eventoff = False

            Case TabZona.TastoColonne
                m_eventoff = True
                ' A left click on a column button closes the editor before activating the button.
                ' A right click opens the CSV action only when m_aacsv is set.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    CtrlDisattivaCella(True, True)
                    CtrlAttivaTastoColonna(icol)
                ElseIf m_aacsv AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
                    CtrlAttivaTastoCSVColonna(icol)
                End If
                m_eventoff = False

            Case TabZona.TitoloRighe
                m_eventoff = True
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' Whether Shift is held is passed as the extend flag. SelRiga writes back the
                    ' cell to activate and its range corner; any negative index means there is
                    ' nothing to activate, so activation and scrolling are skipped.
                    SelRiga(irig, ((System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift), irig, icol, rrig, rcol)
                    If irig >= 0 AndAlso icol >= 0 AndAlso rrig >= 0 AndAlso rcol >= 0 Then
                        CtrlAttivaCella(irig, icol, rrig, rcol, RettangoloCella(irig, icol), True, False)
                        CtrRendiVisibileCella()
                    End If
                ElseIf m_aacsv AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
                    CtrlAttivaTastoCSVRiga(irig)
                End If
                m_eventoff = False

            Case TabZona.TitoloColonne
                m_eventoff = True
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' Same scheme as for row titles, applied to a whole column.
                    SelColonna(icol, ((System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift), irig, icol, rrig, rcol)
                    If irig >= 0 AndAlso icol >= 0 AndAlso rrig >= 0 AndAlso rcol >= 0 Then
                        CtrlAttivaCella(irig, icol, rrig, rcol, RettangoloCella(irig, icol), True, False)
                        CtrRendiVisibileCella()
                    End If
                ElseIf m_aacsv AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
                    CtrlAttivaTastoCSVColonna(icol)
                End If
                m_eventoff = False

            Case TabZona.TastoRigheColonne
                m_eventoff = True
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' Select-all needs m_psm, no active cell, and m_pst. When m_psm is off or a
                    ' cell is active, the ElseIf branch runs instead and clears the active cell if
                    ' m_psn allows it. With m_psm on, no active cell and m_pst off, a left click
                    ' does nothing.
                    If m_psm And (m_csi < 0 Or m_csj < 0) Then
                        'nessuna cella attiva e permette selezione multipla
                        If m_pst Then
                            SelTutto(irig, icol, rrig, rcol)
                            If irig >= 0 AndAlso icol >= 0 AndAlso rrig >= 0 AndAlso rcol >= 0 Then
                                CtrlAttivaCella(irig, icol, rrig, rcol, RettangoloCella(irig, icol), True, False)
                                CtrRendiVisibileCella()
                            End If
                        End If
                    ElseIf m_psn Then
                        'permette lo stato senza cella attiva e 
                        'c'è una cella attiva
                        CtrlDisattivaCella(True, True)
                    End If
                ElseIf m_aacsv AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
                    CtrlAttivaTastoCSVTabella()
                End If
                m_eventoff = False

            ' Clicks outside every zone clear the active cell only when m_psn allows the grid to
            ' have none.
            Case Else
                'permette lo stato senza cella attiva e 
                'c'è una cella attiva allora la disattivo
                If m_psn Then
                    m_eventoff = True
                    CtrlDisattivaCella(True, True)
                    m_eventoff = False
                End If
        End Select
    End Sub


    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Each move refreshes the tooltip for the point under the cursor. This is skipped while
        ' another handler holds m_eventoff.
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrlAttivaToolTip(e.X, e.Y)
        m_eventoff = False
    End Sub


    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If m_eventoff Then Exit Sub
        Dim irig As Integer, icol As Integer, rect As Rectangle
        ' Unlike the single-click handler, this one does not set m_eventoff around its work.
        Select Case CercaCella(e.X, e.Y, irig, icol, rect)
            Case TabZona.TitoloColonne
                ' A double click on a column title toggles its width. At the predefined width the
                ' column is fitted, otherwise it is restored. Example: predefined 80 and current
                ' 80 gives a fit, say to 130; the next double click sees 130 and restores 80. If
                ' the fit lands exactly on 80, the next double click fits again.
                If m_ccol(icol).Larghezza = m_ccol(icol).LarghezzaPredefinita Then
                    GriAdattaLarghezzaColonna(icol, False)
                Else
                    GriRipristinaLarghezzaColonna(icol)
                End If
            ' The row-title double click is reported only when m_dcatr is set. Column -1 is passed
            ' because no cell column is involved.
            Case TabZona.TitoloRighe
                'gestione segnalazione dbl click su titolo riga
                If m_dcatr Then SegnalaISGriMouseDoubleClick(irig, -1, TabZona.TitoloRighe)

        End Select
    End Sub

    '
    '============================================================
    '=================== gestione focus =========================
    '============================================================
    '
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        If m_eventoff Then Exit Sub
        'attiva controllo cella con valore attivo
        m_eventoff = True
        ' Gaining focus reopens the editor on the cell that was active. The guard makes the
        ' editor's own focus and text events be ignored meanwhile.
        CtrlRiattivaCella()
        m_eventoff = False
    End Sub


    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        ' ContainsFocus stays true while one of the grid's editors holds focus, so only a real
        ' exit from the control triggers the full repaint.
        If m_eventoff Then Exit Sub
        'disegna il controllo se non ha più il fuoco
        If Not Me.ContainsFocus Then Me.Invalidate()
    End Sub

    '
    '============================================================
    '=========== gestione eventi tabelle colonne/righe ==========
    '============================================================
    '
    Private Sub HandleRigColPropChanged(ByVal sender As Object, ByVal e As ISGriRigColPropChangedEventArgs) Handles m_crig.ISRowPropChanged, m_ccol.ISColPropChanged
        ' Shared by the row and column collections. Only changes whose arguments report
        ' InfluenzaLayout pay for a full relayout; all others just repaint. In TabRiga below,
        ' Altezza is the only setter that passes True to these arguments.
        If m_eventoff Then Exit Sub
        If e.InfluenzaLayout Then
            ReimpostaERidisegna(True)
        Else
            'non influenza il layout allora basta ridisegnare il controllo
            Me.Invalidate()
        End If

    End Sub

    Private Sub HandleRigColInsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_crig.ISRowsChanged, m_ccol.ISColsChanged
        If m_eventoff Then Exit Sub
        ' The value matrix is reset before ReimpostaERidisegna, so the relayout and redraw that
        ' follow run after the matrix has been rebuilt for the changed collections.
        ReimpostaValoriMat()
        'devo forzare il riposizionamento dei controlli 
        ReimpostaERidisegna(True)
    End Sub

    Private Sub HandleRigColTypeChanged(ByVal sender As Object, ByVal e As ISGriIndexEventArgs) Handles m_ccol.ISColTypeChanged
        If m_eventoff Then Exit Sub
        ' Only the changed column is reset, because the range passed runs from e.ICol to e.ICol.
        ReimpostaValoriCol(e.ICol, e.ICol)
        'devo forzare il riposizionamento dei controlli 
        ReimpostaERidisegna(True)
    End Sub

    '
    '============================================================
    '============= gestione eventi x controllo ==================
    '============================================================
    '
    Private Sub c_txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_com.Leave, c_txt.Leave, c_dec.Leave, c_chk.Leave
        ' Shared by all four editors. With no active cell there is nothing to commit or close.
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        'se deve segnalare al lostfocus allora lo faccio
        If m_tseg = TabTipoSegnalazione.SuInvioEUscita Then
            ' The sender identifies which editor lost focus, and so which commit routine reads its
            ' value. The commit runs before CtrlDisattivaCella closes the editor.
            If sender Is c_txt Then
                SegnalaCtrlTxtTextChanging()
            ElseIf sender Is c_com Then
                SegnalaCtrlComTextChanging()
            ElseIf sender Is c_dec Then
                SegnalaCtrlDecTextChanging()
            ElseIf sender Is c_chk Then
                SegnalaCtrlChkTextChanging()
            End If
        End If
        ' The cell is closed under the guard, so events the editor raises while being hidden do
        ' not re-enter these handlers.
        m_eventoff = True
        CtrlDisattivaCella(False, True)
        m_eventoff = False
    End Sub


    Private Sub c_txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt.TextChanged
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' In the SuSingolaModifica mode every text change is reported. In SuInvioEUscita the
        ' report waits for the editor to lose focus or for a mouse down on the grid.
        If m_tseg = TabTipoSegnalazione.SuSingolaModifica Then SegnalaCtrlTxtTextChanging()
    End Sub


    Private Sub c_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_txt.KeyDown
        If m_eventoff Then Exit Sub
        ' CtrGestioneTasti returns True for keys the grid consumes itself. Other keys are marked
        ' unhandled and forwarded to the grid's OnKeyDown, so the grid's KeyDown subscribers also
        ' see keys typed into the editor.
        If Not CtrGestioneTasti(sender, e.KeyCode, e.Shift) Then
            e.Handled = False
            MyBase.OnKeyDown(e)
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub c_txt_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c_com.MouseClick, c_txt.MouseClick, c_pan.MouseClick, c_dec.MouseClick, c_chk.MouseClick
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' Shared by the five editor controls. A click on the active cell lands on the editor, so
        ' the grid's OnMouseDown never sees it; this handler performs the symbol hit test instead,
        ' and only for columns with SingoloClickAttivo.
        If m_ccol(m_csj).SingoloClickAttivo Then
            'gestione click su immagine
            Dim rect As Rectangle = RettangoloCella(m_csi, m_csj)
            Dim rsim As Rectangle = RettangoloSimboloCella(rect)
            ' Mouse coordinates here are relative to the editor, which covers the cell, so the
            ' symbol rectangle is made relative to the cell's origin before the hit test.
            rsim.Offset(-rect.X, -rect.Y)
            ' Example: a cell at (100,40) with a 16-pixel symbol at (180,44) gives a symbol at
            ' (80,4) after the offset. An editor click at (85,10) falls inside it and is reported.
            If rsim.Contains(e.X, e.Y) Then
                SegnalaISGriMouseClick(m_csi, m_csj)
                Me.Invalidate(rect)
            End If
        End If
    End Sub


    Private Sub c_txt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c_txt.MouseDoubleClick
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' A column's own double-click notification takes precedence. Only without it does a Colore
        ' column open the color dialog.
        If m_ccol(m_csj).DoppioClickAttivo Then
            SegnalaISGriMouseDoubleClick(m_csi, m_csj, TabZona.Celle)
        ElseIf m_ccol(m_csj).TipoDato = TabTipoDato.Colore Then
            'con i colori avvio forms apposito
            c_dlgcol.ColColore = GriDatoCellaColore(m_csi, m_csj).Colore
            ' The dialog starts from the cell's current color. Cancelling leaves the editor text
            ' unchanged.
            If c_dlgcol.ShowDialog = Windows.Forms.DialogResult.OK Then
                m_eventoff = True
                ' The text is written under the guard, so TextChanged does not report it. It is
                ' then reported once explicitly, in either signalling mode. ToHtml gives the
                ' #RRGGBB form for unnamed colors, such as #FF8000.
                c_txt.Text = System.Drawing.ColorTranslator.ToHtml(c_dlgcol.ColColore)
                m_eventoff = False
                SegnalaCtrlTxtTextChanging()
            End If
        End If
    End Sub

    Private Sub c_txt_ISCopyAttempted(ByVal sender As Object, ByVal e As CtrTextBoxEx.ISCopyAttemptedEventArgs) Handles c_txt.ISCopyAttempted
        Dim ri As Integer, rc As Integer, ci As Integer, cc As Integer
        ' SelIndici gives the selection as first and last row (ri, rc) and first and last column
        ' (ci, cc). Each size is last minus first plus one, so rows 2 to 4 give 3 rows.
        SelIndici(ri, rc, ci, cc)
        Dim strmat(,) As String = CopiaValoriMat(ri, ci, rc - ri + 1, cc - ci + 1)
        ' A single-cell selection is left to the text box's normal copy. Larger regions block the
        ' event, go to the clipboard as a matrix through AppAppunti, and are announced with the
        ' same origin and size.
        If strmat.GetLength(0) > 1 Or strmat.GetLength(1) > 1 Then
            e.BloccaEvento = True
            m_eventoff = True
            AppAppunti.CSVCopia2(strmat)
            m_eventoff = False
            SegnalaISGriRegionCopied(New SDaMatSelezione(ri, ci, rc - ri + 1, cc - ci + 1))
        End If
    End Sub

    Private Sub c_txt_ISPasteAttempted(ByVal sender As Object, ByVal e As CtrTextBoxEx.ISPasteAttemptedEventArgs) Handles c_txt.ISPasteAttempted
        Dim rr As Integer, rc As Integer
        ' With m_ron set the paste is not intercepted at all, and the text box handles it as
        ' usual.
        If Not m_ron Then
            If AppAppunti.CsvDisponibili AndAlso AppAppunti.CSVDimensioni(rc, rr) Then
                ' Only clipboard CSV larger than one cell in either direction is intercepted. A
                ' single value reaches the editor as plain text.
                If rc > 1 Or rr > 1 Then
                    e.BloccaEvento = True
                    Dim strmat(,) As String = AppAppunti.CSVIncolla
                    If strmat.GetLength(0) > 1 Or strmat.GetLength(1) > 1 Then
                        'ho ricevuto una matrice da incollare allora 
                        m_eventoff = True
                        ' The editor is closed before the matrix is written starting at the active
                        ' cell. Afterwards its value and error state are reloaded from the stored
                        ' data, so it shows the pasted value rather than its old text.
                        CtrlDisattivaCella(False, True)
                        ' IncollaValoriMat returns the region it actually wrote. That region is
                        ' what the pasted notification reports after the repaint.
                        Dim rect As SDaMatSelezione = IncollaValoriMat(m_csi, m_csj, strmat)
                        CtrlImpostaValore(m_csi, m_csj)
                        CtrImpostaErrore(m_csi, m_csj)
                        m_eventoff = False
                        Me.Invalidate()
                        SegnalaISGriRegionPasted(rect)
                    End If
                End If

            End If
        End If
    End Sub

    '
    '======================================================================
    '============= gestione eventi x controlli combo/list =================
    '======================================================================
    '
    Private Sub c_com_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_com.KeyDown
        If m_eventoff Then Exit Sub
        If Not CtrGestioneTasti(sender, e.KeyCode, e.Shift) Then
            e.Handled = False
            MyBase.OnKeyDown(e)
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub c_com_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_com.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' In the SuSingolaModifica mode each selection change in the list counts as one
        ' modification.
        If m_tseg = TabTipoSegnalazione.SuSingolaModifica Then SegnalaCtrlComTextChanging()
    End Sub


    Private Sub c_com_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_com.DrawItem
        Dim rect As Rectangle
        Dim msg As String
        rect = e.Bounds
        ' Owner drawing fills the background first, even for index -1 (no item), so the area is
        ' cleared before the early exit.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Highlight, rect)
        Else
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Window, rect)
        End If
        If e.Index < 0 Then Exit Sub
        msg = c_com.Items(e.Index).ToString
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ' Items are drawn with the grid's Font and the string format m_sf, so the list matches
            ' the cell text.
            e.Graphics.DrawString(msg, Me.Font, System.Drawing.SystemBrushes.HighlightText, rect, m_sf)
        Else
            e.Graphics.DrawString(msg, Me.Font, System.Drawing.SystemBrushes.WindowText, rect, m_sf)
        End If
    End Sub


    Private Sub c_com_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c_com.MouseDoubleClick, c_pan.MouseDoubleClick, c_dec.MouseDoubleClick
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' The combo, panel and decimal editors share this handler. Unlike the text editor, they
        ' have no color-dialog fallback.
        If m_ccol(m_csj).DoppioClickAttivo Then
            SegnalaISGriMouseDoubleClick(m_csi, m_csj, TabZona.Celle)
        End If
    End Sub

    Private Sub c_pan_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles c_pan.PreviewKeyDown
        If m_eventoff Then Exit Sub
        ' PreviewKeyDownEventArgs has no Handled flag, so keys not consumed by CtrGestioneTasti
        ' are simply forwarded to the grid's OnPreviewKeyDown.
        If Not CtrGestioneTasti(sender, e.KeyCode, e.Shift) Then
            MyBase.OnPreviewKeyDown(e)
        End If
    End Sub

    Private Sub c_pan_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pan.Paint
        'evento per gestire dato utente

        If Not c_pan.Visible Then Exit Sub
        ' The panel's content for DatoUtente cells comes only from the e_userpaint delegate.
        ' Nothing is drawn when the panel is hidden, no cell is active, no delegate is set, or the
        ' active column has another type.
        If m_csi < 0 Then Exit Sub
        If m_csj < 0 Then Exit Sub
        If e_userpaint IsNot Nothing Then
            If m_ccol(m_csj).TipoDato = TabTipoDato.DatoUtente Then
                ' The same e_userpaintea object is refilled on every paint with the active cell,
                ' the panel's client area, the grid font and format, the cell colors, and the
                ' enabled and read-only states. Its contents are therefore current only during the
                ' call.
                e_userpaintea.ImpostaDati(m_csi, m_csj, e.Graphics, c_pan.ClientRectangle, Me.Font, m_sf, CellaColorBg(m_csi, m_csj), CellaColorFg(m_csi, m_csj), Me.Enabled, True, CellaReadOnly(m_csi, m_csj))
                e_userpaint.Invoke(Me, e_userpaintea)
            End If
        End If
    End Sub


    Private Sub c_dec_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dec.ValueChanged
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' In SuSingolaModifica a value change of the decimal editor is reported at once.
        If m_tseg = TabTipoSegnalazione.SuSingolaModifica Then SegnalaCtrlDecTextChanging()

    End Sub

    Private Sub c_dec_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_dec.KeyUp
        If m_eventoff Then Exit Sub
        Dim valtxt As Decimal = c_dec.Value
    End Sub
    Private Sub c_dec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_dec.KeyDown
        If m_eventoff Then Exit Sub
        If Not CtrGestioneTasti(sender, e.KeyCode, e.Shift) Then
            e.Handled = False
            MyBase.OnKeyDown(e)
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub c_chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_chk.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_csi < 0 Or m_csj < 0 Then Exit Sub
        ' A check toggle is reported at once in SuSingolaModifica. In the other mode it waits for
        ' the editor to lose focus or for a mouse down on the grid.
        If m_tseg = TabTipoSegnalazione.SuSingolaModifica Then SegnalaCtrlChkTextChanging()
    End Sub

    Private Sub c_chk_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles c_chk.PreviewKeyDown
        If m_eventoff Then Exit Sub
        ' As with the panel, the check box's key handling goes through PreviewKeyDown, which
        ' cannot mark the key as handled.
        If Not CtrGestioneTasti(sender, e.KeyCode, e.Shift) Then
            MyBase.OnPreviewKeyDown(e)
        End If
    End Sub

    '========================================================
    '=================== conv. tipo decimale ================
    '========================================================
    <Serializable()> _
    <System.ComponentModel.TypeConverter(GetType(OpzDecimaleConverter))> _
    Public Class OpzDecimale
        Implements ICloneable

        ''' <summary>
        ''' Options for decimal cells: number of decimals, minimum, maximum and step. Every field is
        ''' a value type, so the MemberwiseClone in Clone yields a fully independent copy.
        ''' </summary>
        Private m_nde As Integer
        Private m_min As Decimal
        Private m_max As Decimal
        Private m_inc As Decimal

        '
        '------- funzioni publiche ---------
        '
        Public Shared ReadOnly Property Predefinito() As OpzDecimale
            Get
                ' Returns a new instance on each access, so a caller that changes the returned
                ' options cannot alter the default seen by others.
                Return New OpzDecimale
            End Get
        End Property

        Public Sub New()
            ' The defaults are 0 decimals, a range from -2147483648 to 2147483647 (the Integer
            ' limits widened to Decimal) and a step of 1, matching the DefaultValue attributes
            ' below.
            Me.New(0, Integer.MinValue, Integer.MaxValue, Decimal.One)
        End Sub

        Public Sub New(ByVal nde As Integer, ByVal vmin As Decimal, ByVal vmax As Decimal, ByVal incr As Decimal)
            ' Fields are assigned in parameter order: decimals, minimum, maximum and increment.
            m_nde = nde : m_min = vmin : m_max = vmax : m_inc = incr
        End Sub

        <ComponentModel.Description("Numero di decimali con cui è rappresentato il valore"), _
        ComponentModel.Category("MideVan"), ComponentModel.DefaultValue(0)> _
        Public Property Decimali() As Integer
            Get
                Return m_nde
            End Get
            Set(ByVal value As Integer)
                ' Negative counts are clamped, so assigning -2 stores 0.
                value = Math.Max(value, 0)
                m_nde = value
            End Set
        End Property

        <ComponentModel.Category("MideVan"), _
         ComponentModel.Description("Valore minimo accettabile."), _
         ComponentModel.DefaultValue(Integer.MinValue)> _
         Public Property Minimo() As Decimal
            Get
                Return m_min
            End Get
            Set(ByVal value As Decimal)
                m_min = value
            End Set
        End Property

        <ComponentModel.Category("MideVan"), _
         ComponentModel.DefaultValue(Integer.MaxValue), _
         ComponentModel.Description("Valore massimo accettabile.")> _
         Public Property Massimo() As Decimal
            Get
                Return m_max
            End Get
            Set(ByVal value As Decimal)
                m_max = value
            End Set
        End Property

        <ComponentModel.DefaultValue(1), _
         ComponentModel.Description("Incremento automatico del valore."), _
         ComponentModel.Category("MideVan")> _
         Public Property Incremento() As Decimal
            Get
                Return m_inc
            End Get
            Set(ByVal value As Decimal)
                m_inc = value
            End Set
        End Property

        Private Function IClone() As Object Implements ICloneable.Clone
            ' ICloneable.Clone forwards to the typed Clone, so both paths return the same kind of
            ' copy.
            Return Me.Clone
        End Function

        Public Shadows Function Clone() As OpzDecimale
            Return DirectCast(Me.MemberwiseClone, OpzDecimale)
        End Function

        ''' <summary>
        ''' Two instances are equal when all four fields match. Decimal comparison is by value, so a
        ''' minimum of 1.0 equals one of 1.00. Nothing and objects of other types are never equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is OpzDecimale Then Return False
            Dim x As OpzDecimale = DirectCast(obj, OpzDecimale)
            If Me.m_nde <> x.m_nde Then Return False
            If Me.m_min <> x.m_min Then Return False
            If Me.m_max <> x.m_max Then Return False
            If Me.m_inc <> x.m_inc Then Return False
            Return True
        End Function

    End Class

    '
    '================================================================
    '================== classe singola riga =========================
    '================================================================
    '
    <Serializable()> _
    <System.ComponentModel.TypeConverter(GetType(TabRigaConverter))> _
    Public Class TabRiga
        Implements System.Runtime.Serialization.ISerializable

        '
        '===== Eventi =======
        '
        Public Event ISPropertyChanged(ByVal sender As Object, ByVal e As ISGriRigColPropChangedEventArgs)
        '
        '====== Variabili locali delle proprietà ======
        '
        Private m_tit As String 'titolo
        ''' <summary>
        ''' TabRiga keeps a row's title, tooltip, header colors, height, read-only flag and optional
        ''' cell colors. Every setter raises ISPropertyChanged only when the value really changes.
        ''' </summary>
        Private m_tip As String 'tool tip
        Private m_colfg As System.Drawing.Color 'colore testo
        Private m_colbg As System.Drawing.Color 'colore background
        Private m_alt As Integer 'altezza della cella
        Private m_ron As Boolean 'solo lettura
        ''' <summary>
        ''' Turns on the row's own cell colors. The two cell colors are kept even while this flag is
        ''' off.
        ''' </summary>
        Private m_usacolcel As Boolean
        Private m_colfgcel As System.Drawing.Color 'colore testo
        Private m_colbgcel As System.Drawing.Color 'colore background

        '
        '================ funzioni publiche ================
        '
        Public Sub New()
            ' The defaults are the title "Titolo", an empty tooltip, control colors for the
            ' header, a height of 20, editable, and cell colors off with window colors kept for
            ' later use.
            Me.New("Titolo", "", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 20, False, False, System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window)
        End Sub

        Public Sub New(ByVal tit As String, ByVal tip As String, ByVal colfg As Color, ByVal colbg As Color, ByVal alt As Integer, ByVal ron As Boolean)
            ' The six-argument form leaves the row's cell colors off.
            Me.New(tit, tip, colfg, colbg, alt, ron, False, System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window)
        End Sub

        Public Sub New(ByVal tit As String, ByVal tip As String, ByVal colfg As Color, ByVal colbg As Color, ByVal alt As Integer, ByVal ron As Boolean, ByVal usacolcel As Boolean, ByVal colfgcel As Color, ByVal colbgcel As Color)
            m_tit = tit : m_tip = tip : m_colfg = colfg : m_colbg = colbg : m_alt = alt : m_ron = ron : m_usacolcel = usacolcel : m_colfgcel = colfgcel : m_colbgcel = colbgcel
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization reads the same nine keys that IGetObjectData writes. Renaming a key
            ' on one side makes data written earlier fail to load with a missing-entry
            ' SerializationException.
            m_tit = info.GetString("Titolo")
            m_tip = info.GetString("Descrizione")
            m_colfg = DirectCast(info.GetValue("ColoreTesto", GetType(System.Drawing.Color)), Color)
            m_colbg = DirectCast(info.GetValue("ColoreSfondo", GetType(System.Drawing.Color)), Color)
            m_alt = info.GetInt32("Altezza")
            m_ron = info.GetBoolean("SolaLettura")
            m_usacolcel = info.GetBoolean("UsaColoreCelle")
            m_colfgcel = DirectCast(info.GetValue("ColoreTestoCelle", GetType(System.Drawing.Color)), Color)
            m_colbgcel = DirectCast(info.GetValue("ColoreSfondoCelle", GetType(System.Drawing.Color)), Color)
        End Sub

        Private Sub IGetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue("Titolo", m_tit)
            info.AddValue("Descrizione", m_tip)
            ' Colors are written with an explicit Color type, so GetValue in the deserialization
            ' constructor can return a Color for the cast.
            info.AddValue("ColoreTesto", m_colfg, GetType(System.Drawing.Color))
            info.AddValue("ColoreSfondo", m_colbg, GetType(System.Drawing.Color))
            info.AddValue("Altezza", m_alt)
            info.AddValue("SolaLettura", m_ron)
            info.AddValue("UsaColoreCelle", m_usacolcel)
            info.AddValue("ColoreTestoCelle", m_colfgcel, GetType(System.Drawing.Color))
            info.AddValue("ColoreSfondoCelle", m_colbgcel, GetType(System.Drawing.Color))
        End Sub

        <System.ComponentModel.DefaultValue("Titolo"), _
         System.ComponentModel.Description("Titolo"), _
         System.ComponentModel.Category("MideVan")> _
        Public Property Titolo() As String
            Get
                Return m_tit
            End Get
            Set(ByVal value As String)
                ' VB string comparison treats Nothing as empty, so setting Nothing over "" raises
                ' no event.
                If m_tit <> value Then
                    m_tit = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        <System.ComponentModel.Category("MideVan"), _
         System.ComponentModel.Description("Descrizione"), _
         System.ComponentModel.DefaultValue("")> _
          Public Property Descrizione() As String
            Get
                Return m_tip
            End Get
            Set(ByVal value As String)
                If m_tip <> value Then
                    m_tip = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        <ComponentModel.Description("Colore testo"), ComponentModel.Category("MideVan")> _
         Public Property ColTesto() As System.Drawing.Color
            Get
                Return m_colfg
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' Color.Equals also compares names, so an unnamed color with the same ARGB as a
                ' named current color still counts as a change and raises the event.
                If Not m_colfg.Equals(value) Then
                    m_colfg = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        Friend Sub ResetColTesto()
            m_colfg = System.Drawing.SystemColors.ControlText
        End Sub
        Friend Function ShouldSerializeColTesto() As Boolean
            ' This ShouldSerialize/Reset pair follows the designer naming pattern. It compares by
            ' ToArgb, so any color with ControlText's ARGB, named or not, counts as the default
            ' and is not written.
            Return Not (m_colfg.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb)
        End Function

        <ComponentModel.Description("Colore sfondo"), ComponentModel.Category("MideVan")> _
         Public Property ColSfondo() As System.Drawing.Color
            Get
                Return m_colbg
            End Get
            Set(ByVal value As System.Drawing.Color)
                If Not m_colbg.Equals(value) Then
                    m_colbg = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        Friend Sub ResetColSfondo()
            m_colbg = System.Drawing.SystemColors.Control
        End Sub
        Friend Function ShouldSerializeColSfondo() As Boolean
            Return Not (m_colbg.ToArgb = System.Drawing.SystemColors.Control.ToArgb)
        End Function

        <System.ComponentModel.DefaultValue(20), _
         System.ComponentModel.Category("MideVan"), _
         System.ComponentModel.Description("Altezza")> _
          Public Property Altezza() As Integer
            Get
                Return m_alt
            End Get
            Set(ByVal value As Integer)
                If m_alt <> value Then
                    m_alt = value
                    ' Altezza is the only setter here that passes True to the event arguments; all
                    ' the others pass False.
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(True))
                End If
            End Set
        End Property

        <System.ComponentModel.DefaultValue(False), _
         System.ComponentModel.Category("MideVan"), _
         System.ComponentModel.Description("Sola Lettura")> _
         Public Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
            Set(ByVal value As Boolean)
                If m_ron <> value Then
                    m_ron = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        <System.ComponentModel.Category("MideVan"), _
         System.ComponentModel.Description("Stabilisce se utilizzare i colori per le celle"), _
         System.ComponentModel.DefaultValue(False)> _
         Public Property UsaColoriCelle() As Boolean
            Get
                Return m_usacolcel
            End Get
            Set(ByVal value As Boolean)
                If m_usacolcel <> value Then
                    m_usacolcel = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        <ComponentModel.Category("MideVan"), ComponentModel.Description("Colore testo per le celle della riga")> _
         Public Property ColTestoCelle() As System.Drawing.Color
            Get
                Return m_colfgcel
            End Get
            Set(ByVal value As System.Drawing.Color)
                If Not m_colfgcel.Equals(value) Then
                    m_colfgcel = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        Friend Sub ResetColTestoCelle()
            m_colfgcel = System.Drawing.SystemColors.WindowText
        End Sub
        Friend Function ShouldSerializeColTestoCelle() As Boolean
            ' The comparison is again by ARGB against the same system color that
            ' ResetColTestoCelle and the constructors use.
            Return Not (m_colfgcel.ToArgb = System.Drawing.SystemColors.WindowText.ToArgb)
        End Function



        <ComponentModel.Category("MideVan"), ComponentModel.Description("Colore sfondo per le celle della riga")> _
         Public Property ColSfondoCelle() As System.Drawing.Color
            Get
                Return m_colbgcel
            End Get
            Set(ByVal value As System.Drawing.Color)
                If Not m_colbgcel.Equals(value) Then
                    m_colbgcel = value
                    RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
                End If
            End Set
        End Property

        Friend Sub ResetColSfondoCelle()
            m_colbgcel = System.Drawing.SystemColors.Window
        End Sub
        Friend Function ShouldSerializeColSfondoCelle() As Boolean
            Return Not (m_colbgcel.ToArgb = System.Drawing.SystemColors.Window.ToArgb)
        End Function


    End Class

    '
    '================================================================
    '================== classe singola colonna ======================
    '================================================================
    '
    <Serializable()> _
    <System.ComponentModel.TypeConverter(GetType(TabColonnaConverter))> _
    Partial Public Class TabColonna
        Implements System.Runtime.Serialization.ISerializable
        '
        '================ VARIABILI LOCALI ======================
        '
        'Impostazione proprietà colonna
        Public Event ISPropertyChanged As ISPropertyChangedEventHandler
        ''' <summary>
        ''' Data-type changes have their own event, separate from general property changes.
        ''' </summary>
        Public Event ISDataTypeChanged As ISDataTypeChangedEventHandler
        'proprietà singole di colonna
        Private m_tit As String 'titolo
        Private m_tip As String 'tool tip
        Private m_colfg As System.Drawing.Color 'colore testo
        Private m_colbg As System.Drawing.Color 'colore background
        ''' <summary>
        ''' Both widths are in pixels; m_lar holds the current width and m_larp the predefined
        ''' width.
        ''' </summary>
        Private m_lar As Integer 'larghezza in pixel
        Private m_larp As Integer 'larghezza predefinita bloccata
        Private m_ron As Boolean 'solo lettura
        Private m_sca As Boolean 'singolo click
        Private m_dca As Boolean 'doppio click
        'proprietà dati colonna
        Private m_tda As TabTipoDato 'tipo dato
        Private m_td_ele() As String 'elenco dei valori di stringhe
        Private m_td_gra As UMisGrandezza 'grandezza
        Private m_td_ium As Integer 'indice unità misura
        Private m_td_opn As UMis.OpzTestoNumero 'opzioni formattazione stringa di numeri
        Private m_td_opd As OpzDecimale 'opzioni formattazione numeri decimali
    End Class

End Class
