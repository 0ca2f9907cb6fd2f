' Manages the single in-place editor drawn over the selected grid cell. One of five child controls
' (c_txt, c_com, c_pan, c_dec, c_chk) is chosen by the column's TipoDato, placed inside the cell
' rectangle, loaded with the cell value and colored for its error state. CtrlAttivaCella moves the
' selection, repaints only what changed, then calls CtrlImpostaValore and CtrImpostaErrore.
' CtrlDisattivaCella hides the editors and can clear the selection, and CtrlRiattivaCella shows
' the current editor again. These methods share the selection fields m_csi, m_csj, m_sni and
' m_snj. The remaining methods open a FrmEleStringhe popup at the mouse to change a column's unit,
' to set a list index or boolean on every row, or to copy and paste CSV through AppAppunti.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class CtrGriStringhe
    Inherits UserControl

    ' *************************************************************************************************************************
    '                                                           Variabili
    ' *************************************************************************************************************************

    ' *************************************************************************************************************************
    '                                                         Metodi privati
    ' *************************************************************************************************************************

    Private Sub CtrlImpostaValore(ic As Integer, jc As Integer)
        ' Loads the value of cell (ic, jc) into the editor for its column type and gives that
        ' editor the focus. It only sets values and visibility, so the caller must already have
        ' placed and sized the editor. BringToFront lifts the active editor above the others,
        ' which are all positioned on cell rectangles.
        Select Case m_ccol(jc).TipoDato
            Case TabTipoDato.Stringa,
                 TabTipoDato.Numero,
                 TabTipoDato.Colore
                ' Stringa, Numero and Colore all edit the cell's text; SelectAll makes typing
                ' replace the whole value.
                c_txt.Text = Me(ic, jc).Testo
                c_txt.SelectAll()
                c_txt.Visible = True
                c_txt.BringToFront()
                c_txt.Focus()
            Case TabTipoDato.ElencoStringhe
                ' With an empty list the combo is neither filled nor shown, so the cell gets no
                ' editor.
                If m_ccol(jc).TipoDatoElenco.Length > 0 Then
                    ' The items are rebuilt from the column list on every activation, because the
                    ' previous cell may belong to another column; BeginUpdate and EndUpdate
                    ' suspend redraw meanwhile.
                    c_com.BeginUpdate()
                    c_com.Items.Clear()
                    For Each Str As String In m_ccol(jc).TipoDatoElenco
                        c_com.Items.Add(Str)
                    Next
                    ' A stored index outside the item range falls back to the first item; with
                    ' three items, an Indice of 5 or -1 gives SelectedIndex = 0.
                    If GriDatoCellaElencoStringhe(ic, jc).Indice >= 0 And _
                       GriDatoCellaElencoStringhe(ic, jc).Indice < c_com.Items.Count Then
                        c_com.SelectedIndex = GriDatoCellaElencoStringhe(ic, jc).Indice
                    Else
                        c_com.SelectedIndex = 0
                    End If
                    c_com.EndUpdate()
                    c_com.Visible = True
                    c_com.BringToFront()
                    c_com.Focus()
                End If
            Case TabTipoDato.DatoUtente
                ' The panel carries no value of its own; Invalidate makes it repaint for the newly
                ' selected cell.
                c_pan.Visible = True
                c_pan.BringToFront()
                c_pan.Focus()
                c_pan.Invalidate()
            Case TabTipoDato.Decimale
                ' Range, step and decimals are set before Value, so the cell value is measured
                ' against this column's limits and not those left by a previously edited column.
                c_dec.Minimum = m_ccol(jc).TipoDatoOpzioniDecimale.Minimo
                c_dec.Maximum = m_ccol(jc).TipoDatoOpzioniDecimale.Massimo
                c_dec.Increment = m_ccol(jc).TipoDatoOpzioniDecimale.Incremento
                c_dec.DecimalPlaces = m_ccol(jc).TipoDatoOpzioniDecimale.Decimali
                c_dec.Value = GriDatoCellaDecimale(ic, jc).Numero
                ' Selects the whole text of the numeric editor so that typing replaces the number.
                c_dec.Select(0, Integer.MaxValue)
                c_dec.Visible = True
                c_dec.BringToFront()
                c_dec.Focus()
            Case TabTipoDato.Booleano
                c_chk.Checked = GriDatoCellaBooleano(ic, jc).Valore
                c_chk.Visible = True
                c_chk.BringToFront()
                c_chk.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Colors the text of the editor used by column jc: red when er is True, the system window text
    ''' color otherwise. CtrlDaTipoDato yields Nothing for a type without an editor, and then
    ''' nothing changes. Only the column type is consulted, so the color lands on whatever cell that
    ''' editor is showing.
    ''' </summary>
    Private Sub CtrImpostaErrore(jc As Integer, er As Boolean)
        Dim Ctr As Control
        Ctr = CtrlDaTipoDato(m_ccol(jc).TipoDato)
        If Ctr IsNot Nothing Then
            If Not er Then
                Ctr.ForeColor = SystemColors.WindowText
            Else
                Ctr.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the error flag of cell (ic, jc) and passes it to the column-based overload.
    ''' </summary>
    Private Sub CtrImpostaErrore(ic As Integer, jc As Integer)
        CtrImpostaErrore(jc, Me(ic, jc).Errore)
    End Sub

    ''' <summary>
    ''' Selects (ic, jc), extended by ni further rows and nj further columns, and places the
    ''' matching editor inside r0 and fills it. msg raises the selection-changed notification, and
    ''' moclk marks a mouse activation, which opens the combo list or toggles the check box. jc must
    ''' be a valid column, because m_ccol(m_csj) is read without a range check.
    ''' </summary>
    Private Sub CtrlAttivaCella(ic As Integer, jc As Integer, ni As Integer, nj As Integer, r0 As Rectangle, msg As Boolean, moclk As Boolean)
        Dim JPs, JPc As Integer
        Dim r As Rectangle
        ' The old cell is saved so that the final notification can report both the new and the
        ' previous position.
        JPs = m_csi
        JPc = m_csj
        ' Nothing is repainted when the cell and the extension are both unchanged.
        If m_csi <> ic OrElse m_csj <> jc OrElse m_sni <> ni OrElse m_snj <> nj Then
            ' If the old or the new selection covers more than one cell, the whole control is
            ' repainted. Going from ni = 2 to a single cell redraws everything, while moving
            ' between single cells invalidates only the two cells and their row and column
            ' headers.
            If m_sni <> 0 OrElse m_snj <> 0 OrElse ni <> 0 OrElse nj <> 0 Then
                Invalidate()
            Else
                ' The old cell is skipped when there was none (-1) or when it now lies past the
                ' current row or column count.
                If m_csi > -1 AndAlso m_csj > -1 AndAlso m_csi < m_crig.Numero AndAlso m_csj < m_ccol.Numero Then
                    r = Me.RettangoloCella(m_csi, m_csj)
                    Me.Invalidate(r)
                    r = Me.RettangoloTitoloRiga(m_csi)
                    Me.Invalidate(r)
                    r = Me.RettangoloTitoloColonna(m_csj)
                    Me.Invalidate(r)
                End If
                If ic > -1 AndAlso jc > -1 AndAlso ic < m_crig.Numero AndAlso jc < m_ccol.Numero Then
                    r = Me.RettangoloCella(ic, jc)
                    Me.Invalidate(r)
                    r = Me.RettangoloTitoloRiga(ic)
                    Me.Invalidate(r)
                    r = Me.RettangoloTitoloColonna(jc)
                    Me.Invalidate(r)
                End If
            End If
        End If
        ' The fields are set before the editor is configured, because CellaReadOnly,
        ' CtrlImpostaValore and CtrImpostaErrore are all called with m_csi and m_csj.
        m_csi = ic
        m_csj = jc
        m_sni = ni
        m_snj = nj
        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Stringa,
                 TabTipoDato.Numero,
                 TabTipoDato.Colore
                ' Each branch hides the four editors that its type does not use, so at most one
                ' stays visible.
                c_com.Visible = False
                c_pan.Visible = False
                c_dec.Visible = False
                c_chk.Visible = False
                ' The text box keeps its own height and is centered vertically. A 24-pixel cell at
                ' Top 100 with a 20-pixel box gives Y = 100 + (24 - 20) \ 2 = 102. The 2-pixel
                ' left inset and the width minus 3 keep the box inside the cell.
                c_txt.Location = New Point(r0.Left + 2, r0.Top + (r0.Height - c_txt.Height) \ 2)
                c_txt.Size = New Size(r0.Width - 3, c_txt.Height)
                c_txt.ReadOnly = Me.CellaReadOnly(m_csi, m_csj)
                CtrlImpostaValore(m_csi, m_csj)
                CtrImpostaErrore(m_csi, m_csj)
            Case TabTipoDato.ElencoStringhe
                c_txt.Visible = False
                c_pan.Visible = False
                c_dec.Visible = False
                c_chk.Visible = False
                ' A column with no list entries leaves all five editors hidden.
                If m_ccol(m_csj).TipoDatoElenco.Length > 0 Then
                    c_com.Location = New Point(r0.Left + 2, r0.Top + 2)
                    ' ItemHeight follows the cell height but never drops below 4; a 10-pixel cell
                    ' gives Max(2, 4) = 4.
                    c_com.ItemHeight = Math.Max(r0.Height - 8, 4)
                    c_com.Size = New Size(r0.Width - 3, r0.Height - 3)
                    ' The drop-down list is made twice as wide as the editor box.
                    c_com.DropDownWidth = 2 * c_com.Size.Width
                    c_com.Enabled = Not Me.CellaReadOnly(m_csi, m_csj)
                    CtrlImpostaValore(m_csi, m_csj)
                    CtrImpostaErrore(m_csi, m_csj)
                    ' A mouse activation on an editable list cell opens the list at once.
                    If moclk AndAlso c_com.Enabled Then
                        c_com.DroppedDown = True
                    End If
                End If
            Case TabTipoDato.DatoUtente
                c_txt.Visible = False
                c_com.Visible = False
                c_dec.Visible = False
                c_chk.Visible = False
                c_pan.Location = New Point(r0.Left + 2, r0.Top + 2)
                c_pan.Size = New Size(r0.Width - 3, r0.Height - 3)
                CtrlImpostaValore(m_csi, m_csj)
                CtrImpostaErrore(m_csi, m_csj)
            Case TabTipoDato.Decimale
                c_txt.Visible = False
                c_com.Visible = False
                c_pan.Visible = False
                c_chk.Visible = False
                ' The numeric editor is centered vertically the same way as the text box, keeping
                ' its own height.
                c_dec.Location = New Point(r0.Left + 2, r0.Top + (r0.Height - c_dec.Height) \ 2)
                c_dec.Size = New Size(r0.Width - 3, c_dec.Height)
                c_dec.ReadOnly = Me.CellaReadOnly(m_csi, m_csj)
                CtrlImpostaValore(m_csi, m_csj)
                CtrImpostaErrore(m_csi, m_csj)
            Case TabTipoDato.Booleano
                c_txt.Visible = False
                c_com.Visible = False
                c_pan.Visible = False
                c_dec.Visible = False
                c_chk.Location = New Point(r0.Left + 2, r0.Top + 2)
                c_chk.Size = New Size(r0.Width - 3, r0.Height - 3)
                c_chk.Enabled = Not Me.CellaReadOnly(m_csi, m_csj)
                ' A mouse activation on an editable boolean cell sets Checked to the opposite of
                ' the stored Valore. The change is reported here only when m_tseg requests a
                ' signal on every single change.
                If moclk AndAlso c_chk.Enabled Then
                    c_chk.Checked = Not GriDatoCellaBooleano(m_csi, m_csj).Valore
                    If m_tseg = TabTipoSegnalazione.SuSingolaModifica Then
                        SegnalaCtrlChkTextChanging()
                    End If
                End If
                ' CtrlImpostaValore then reloads Checked from the stored Valore.
                CtrlImpostaValore(m_csi, m_csj)
                CtrImpostaErrore(m_csi, m_csj)
            ' Any other type leaves every editor hidden.
            Case Else
                c_txt.Visible = False
                c_com.Visible = False
                c_pan.Visible = False
                c_dec.Visible = False
                c_chk.Visible = False
        End Select
        ' The notification fires only when the cell itself moved; a change of ni or nj alone is
        ' not reported.
        If msg Then
            If m_csi <> JPs OrElse m_csj <> JPc Then SegnalaISGriSelectedIndexChanged(m_csi, m_csj, JPs, JPc)
        End If
    End Sub


    ''' <summary>
    ''' Shows the editor of the current selection again without moving it or reloading its value,
    ''' and refreshes its read-only or enabled state from CellaReadOnly. Nothing happens without a
    ''' valid selection. Unlike CtrlImpostaValore, it does not take the focus.
    ''' </summary>
    Private Sub CtrlRiattivaCella()
        If m_csi > -1 And m_csj > -1 And m_csi < m_crig.Numero And m_csj < m_ccol.Numero Then
            Select Case m_ccol(m_csj).TipoDato
                Case TabTipoDato.Stringa,
                     TabTipoDato.Numero,
                     TabTipoDato.Colore
                    c_txt.Visible = True
                    c_txt.ReadOnly = Me.CellaReadOnly(m_csi, m_csj)
                    c_txt.BringToFront()
                Case TabTipoDato.ElencoStringhe
                    c_com.Visible = True
                    c_com.BringToFront()
                Case TabTipoDato.DatoUtente
                    c_pan.Visible = True
                    c_pan.BringToFront()
                    c_pan.Invalidate()
                Case TabTipoDato.Decimale
                    c_dec.Visible = True
                    c_dec.ReadOnly = Me.CellaReadOnly(m_csi, m_csj)
                    c_dec.BringToFront()
                Case TabTipoDato.Booleano
                    c_chk.Visible = True
                    c_chk.Enabled = Not Me.CellaReadOnly(m_csi, m_csj)
                    c_chk.BringToFront()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Hides all five editors and repaints the selected area. With desel the selection becomes -1
    ''' with no extension; otherwise it is kept so CtrlRiattivaCella can bring the editor back. With
    ''' msg, the change is reported only when a selection was actually cleared.
    ''' </summary>
    Private Sub CtrlDisattivaCella(desel As Boolean, msg As Boolean)
        Dim JPs, JPc As Integer
        Dim r As Rectangle
        JPs = m_csi
        JPc = m_csj
        If m_csi > -1 And m_csj > -1 And m_csi < m_crig.Numero And m_csj < m_ccol.Numero Then
            ' A multi-cell selection repaints the whole control; a single cell repaints only
            ' itself and its two headers.
            If m_sni <> 0 Or m_snj <> 0 Then
                Invalidate()
            Else
                r = Me.RettangoloCella(m_csi, m_csj)
                Me.Invalidate(r)
                r = Me.RettangoloTitoloRiga(m_csi)
                Me.Invalidate(r)
                r = Me.RettangoloTitoloColonna(m_csj)
                Me.Invalidate(r)
            End If
        End If
        If desel Then
            m_csi = -1
            m_csj = -1
            m_sni = 0
            m_snj = 0
        End If
        c_txt.Visible = False
        c_com.Visible = False
        c_pan.Visible = False
        c_dec.Visible = False
        c_chk.Visible = False
        If msg Then
            If m_csi <> JPs OrElse m_csj <> JPc Then SegnalaISGriSelectedIndexChanged(m_csi, m_csj, JPs, JPc)
        End If
    End Sub

    ''' <summary>
    ''' Passes CtrRendiVisibilePunto a point for the selected cell. For a type with no editor this
    ''' is the cell's top-left corner inset by 2 pixels. Otherwise it is the editor's location, and
    ''' the editor is first made visible.
    ''' </summary>
    Private Sub CtrRendiVisibileCella()
        If m_csi > -1 And m_csj > -1 And m_csi < m_crig.Numero And m_csj < m_ccol.Numero Then
            Dim pt As Point
            Dim Ctr As Control
            Ctr = CtrlDaTipoDato(m_ccol(m_csj).TipoDato)
            If Ctr Is Nothing Then
                Dim r As Rectangle = RettangoloCella(m_csi, m_csj)
                pt = New Point(r.Left + 2, r.Top + 2)
                CtrRendiVisibilePunto(pt)
            Else
                If (Not Ctr.Visible) Then Ctr.Visible = True
                pt = Ctr.Location
                ' A location beyond the right or bottom client edge is pushed further by the
                ' editor's size, so the far edge of the editor is targeted.
                If pt.X > Me.ClientSize.Width Then pt.X += Ctr.Width
                If pt.Y > Me.ClientSize.Height Then pt.Y += Ctr.Height
                ' With m_bi set, a point lying inside the header band is moved back by
                ' GriTitoloRigAlt or GriTitoloColLar; Y = 10 with GriTitoloRigAlt = 20 becomes
                ' -10.
                If m_bi Then
                    If pt.Y < Me.GriTitoloRigAlt Then pt.Y -= Me.GriTitoloRigAlt
                    If pt.X < Me.GriTitoloColLar Then pt.X -= Me.GriTitoloColLar
                End If
                CtrRendiVisibilePunto(pt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a popup list at the mouse for column ic. For Numero it picks the display unit, for
    ''' ElencoStringhe it sets one entry on every row, and for Booleano it sets every row to True or
    ''' False. ShowDialog blocks until the popup closes, and StrSelezionata is read afterwards.
    ''' </summary>
    Private Sub CtrlAttivaTastoColonna(ic As Integer)
        Dim FS As FrmEleStringhe
        Dim ni, i, sel As Integer
        Dim Str As String = String.Empty
        Select Case m_ccol(ic).TipoDato
            Case TabTipoDato.Numero
                ni = m_ccol(ic).TipoDatoGrandezza.NumeroUnita()
                ' A quantity with no units opens no popup.
                If ni <= 0 Then Exit Sub
                sel = m_ccol(ic).TipoDatoIndiceUnita
                FS = New FrmEleStringhe()
                FS.StrSospendiDisegno = True
                FS.StrEvidenziaElementoMouse = True
                FS.StrAutoSize = True
                FS.StrAutoClose = True
                FS.StrNumero = ni
                Try
                    ' Any exception while reading the unit symbols abandons the action before the
                    ' popup is shown.
                    For i = 0 To ni - 1
                        Str = m_ccol(ic).TipoDatoGrandezza.Simbolo(i)
                        FS(i) = Str
                    Next i
                Catch ex As Exception
                    Exit Sub
                End Try
                FS.StrTabStop = 0
                FS.StrSelezionata = sel
                FS.StrSospendiDisegno = False
                FS.Location = MousePosition
                FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
                FS.ShowDialog(Me)
                ' Nothing changes if the popup closed without an entry in range, or with the unit
                ' already in use.
                If FS.StrSelezionata >= 0 And FS.StrSelezionata < ni And FS.StrSelezionata <> sel Then
                    ' With m_isum set, the chosen unit index goes to every Numero column with the
                    ' same Dimensione; otherwise it goes only to column ic.
                    If m_isum Then
                        For i = 0 To m_ccol.Numero - 1
                            If m_ccol(i).TipoDato = TabTipoDato.Numero AndAlso _
                            m_ccol(i).TipoDatoGrandezza.Dimensione = m_ccol(ic).TipoDatoGrandezza.Dimensione Then m_ccol(i).TipoDatoIndiceUnita = FS.StrSelezionata
                        Next i
                    Else
                        m_ccol(ic).TipoDatoIndiceUnita = FS.StrSelezionata
                    End If
                    ' Only column settings changed, so a full redraw shows every affected column
                    ' in the new unit.
                    Invalidate()
                End If
                FS.Dispose()
            Case TabTipoDato.ElencoStringhe
                ' A read-only grid or column ends the action before any popup appears.
                If m_ron Then Exit Sub
                If m_ccol(ic).SolaLettura Then Exit Sub
                ni = m_ccol(ic).TipoDatoElenco.Length
                If ni <= 0 Then Exit Sub
                FS = New FrmEleStringhe()
                FS.StrSospendiDisegno = True
                FS.StrEvidenziaElementoMouse = True
                FS.StrAutoSize = True
                FS.StrAutoClose = True
                FS.StrNumero = ni
                Try
                    For i = 0 To ni - 1
                        FS(i) = m_ccol(ic).TipoDatoElenco(i)
                    Next i
                Catch ex As Exception
                    Exit Sub
                End Try
                FS.StrTabStop = 0
                ' The popup opens with the first entry selected.
                FS.StrSelezionata = 0
                FS.StrSospendiDisegno = False
                FS.Location = MousePosition
                FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
                FS.ShowDialog(Me)
                If FS.StrSelezionata >= 0 And FS.StrSelezionata < ni Then
                    ' Each row that is not read-only and holds a different index gets the chosen
                    ' one. The loop stops as soon as m_ron is set.
                    For i = 0 To m_str.NumRig - 1
                        If m_ron Then Exit For
                        If m_crig(i).SolaLettura Then Continue For
                        If GriDatoCellaElencoStringhe(i, ic).Indice <> FS.StrSelezionata Then
                            GriDatoCellaElencoStringhe(i, ic).Indice = FS.StrSelezionata
                            ' The changing notification checks the new value. When it returns True
                            ' the cell's error is cleared; otherwise Str becomes its error text.
                            ' TextChanged is raised in both cases.
                            If SegnalaISGriTextChangingEle(i, ic, FS(FS.StrSelezionata), FS.StrSelezionata, Str) Then
                                Me(i, ic).Errore = False
                            Else
                                Me(i, ic).TestoErrore = Str
                            End If
                            SegnalaISGriTextChanged(i, ic)
                        End If
                    Next i
                    Invalidate()
                End If
                FS.Dispose()
            Case TabTipoDato.Booleano
                If m_ron Then Exit Sub
                If m_ccol(ic).SolaLettura Then Exit Sub
                Dim VV As Boolean
                FS = New FrmEleStringhe()
                FS.StrSospendiDisegno = True
                FS.StrEvidenziaElementoMouse = True
                FS.StrAutoSize = True
                FS.StrAutoClose = True
                ' Entry 0 sets every row to True and entry 1 to False.
                FS.StrNumero = 2
                Try
                    FS(0) = "Tutti SI"
                    FS(1) = "Tutti NO"
                Catch ex As Exception
                    Exit Sub
                End Try
                FS.StrTabStop = 0
                FS.StrSelezionata = 0
                FS.StrSospendiDisegno = False
                FS.Location = MousePosition
                FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
                FS.ShowDialog(Me)
                If FS.StrSelezionata = 0 OrElse FS.StrSelezionata = 1 Then
                    VV = True
                    If FS.StrSelezionata = 1 Then VV = False
                    For i = 0 To m_str.NumRig - 1
                        If m_ron Then Exit For
                        If m_crig(i).SolaLettura Then Continue For
                        ' Rows that already hold the chosen value are skipped, so only real
                        ' changes are notified.
                        If GriDatoCellaBooleano(i, ic).Valore = VV Then Continue For
                        GriDatoCellaBooleano(i, ic).Valore = VV
                        If SegnalaISGriTextChangingBoo(i, ic, String.Format("{0}", VV), VV, Str) Then
                            Me(i, ic).Errore = False
                        Else
                            Me(i, ic).TestoErrore = Str
                        End If
                        SegnalaISGriTextChanged(i, ic)
                    Next i
                    Invalidate()
                End If
                FS.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Always offers copying the whole table as CSV. Pasting is also offered when the clipboard CSV
    ''' has at least one row, exactly the grid's column count, and the grid is not read-only. Copy
    ''' reads every cell through CopiaValoriMat and reports the full region. Paste hands the parsed
    ''' matrix to SegnalaISGriPaste and writes no cells here.
    ''' </summary>
    Private Sub CtrlAttivaTastoCSVTabella()
        Dim ok As Boolean
        Dim NR, NC As Integer
        Dim st0, st1 As String
        Dim FS As FrmEleStringhe
        Dim mat As String(,)
        st0 = "Copia intera tabella in formato CSV (Excel)"
        st1 = "Incolla intera tabella da formato CSV (Excel)"
        ok = AppAppunti.CSVDimensioni(NR, NC)
        If ok Then
            ' With a 5-column grid, clipboard CSV of 10 x 5 enables paste, while 10 x 4 or 0 rows
            ' does not.
            If NR <= 0 Or NC <> m_str.NumCol Or m_ron Then ok = False
        End If
        FS = New FrmEleStringhe()
        FS.StrSospendiDisegno = True
        FS.StrEvidenziaElementoMouse = True
        FS.StrAutoSize = True
        FS.StrAutoClose = True
        If ok Then
            FS.StrNumero = 2
        Else
            FS.StrNumero = 1
        End If
        FS(0) = st0
        If ok Then FS(1) = st1
        FS.StrTabStop = 0
        ' -1 means no entry is chosen, so closing the popup without a choice matches no Case
        ' below.
        FS.StrSelezionata = -1
        FS.StrSospendiDisegno = False
        FS.Location = MousePosition
        FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
        FS.ShowDialog(Me)
        Select Case FS.StrSelezionata
            Case 0
                mat = CopiaValoriMat(0, 0, m_str.NumRig, m_str.NumCol)
                AppAppunti.CSVCopia2(mat)
                SegnalaISGriRegionCopied(New SDaMatSelezione(0, 0, m_str.NumRig, m_str.NumCol))
            Case 1
                mat = AppAppunti.CSVIncolla()
                SegnalaISGriPaste(mat)
        End Select
        FS.Dispose()
    End Sub

    ''' <summary>
    ''' The same menu for column jc. Paste is offered only for single-column CSV with at least one
    ''' row, and only when neither the grid nor the column is read-only. The labels show jc + 1, so
    ''' column 0 reads as column 1.
    ''' </summary>
    Private Sub CtrlAttivaTastoCSVColonna(jc As Integer)
        Dim ok As Boolean
        Dim NR, NC As Integer
        Dim st0, st1 As String
        Dim FS As FrmEleStringhe
        Dim mat As String(,)
        Dim sel As SDaMatSelezione
        st0 = String.Format("Copia colonna {0} in formato CSV (Excel)", jc + 1)
        st1 = String.Format("Incolla colonna {0} in formato CSV (Excel)", jc + 1)
        ok = AppAppunti.CSVDimensioni(NR, NC)
        If ok Then
            If NR <= 0 Or NC <> 1 Or m_ron Or m_ccol(jc).SolaLettura Then ok = False
        End If
        FS = New FrmEleStringhe()
        FS.StrSospendiDisegno = True
        FS.StrEvidenziaElementoMouse = True
        FS.StrAutoSize = True
        FS.StrAutoClose = True
        If ok Then
            FS.StrNumero = 2
        Else
            FS.StrNumero = 1
        End If
        FS(0) = st0
        If ok Then FS(1) = st1
        FS.StrTabStop = 0
        FS.StrSelezionata = -1
        FS.StrSospendiDisegno = False
        FS.Location = MousePosition
        FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
        FS.ShowDialog(Me)
        Select Case FS.StrSelezionata
            Case 0
                mat = CopiaValoriMat(0, jc, m_str.NumRig, 1)
                AppAppunti.CSVCopia2(mat)
                SegnalaISGriRegionCopied(New SDaMatSelezione(0, jc, m_str.NumRig, 1))
            Case 1
                mat = AppAppunti.CSVIncolla()
                ' The pasted matrix must have more than one row and exactly one column; otherwise
                ' nothing is written.
                If mat.GetLength(0) > 1 And mat.GetLength(1) = 1 Then
                    ' The editor is hidden and the selection cleared before IncollaValoriMat
                    ' writes from row 0 of column jc. The returned region then becomes the
                    ' selection, with its size passed as NumRig - 1 and NumCol - 1; 8 pasted rows
                    ' give ni = 7, so the whole control repaints.
                    CtrlDisattivaCella(True, False)
                    sel = IncollaValoriMat(0, jc, mat)
                    CtrlAttivaCella(sel.IRig, sel.ICol, sel.NumRig - 1, sel.NumCol - 1, RettangoloCella(0, jc), True, False)
                    CtrRendiVisibileCella()
                    Invalidate()
                    SegnalaISGriRegionPasted(sel)
                End If
        End Select
        FS.Dispose()
    End Sub

    ''' <summary>
    ''' The row counterpart of the column version for row ic. Paste needs exactly one clipboard row
    ''' with at least one column, and is refused for a read-only grid or row. Copy takes every
    ''' column of row ic.
    ''' </summary>
    Private Sub CtrlAttivaTastoCSVRiga(ic As Integer)
        Dim ok As Boolean
        Dim NR, NC As Integer
        Dim st0, st1 As String
        Dim FS As FrmEleStringhe
        Dim mat As String(,)
        Dim sel As SDaMatSelezione
        st0 = String.Format("Copia riga {0} in formato CSV (Excel)", ic + 1)
        st1 = String.Format("Incolla riga {0} in formato CSV (Excel)", ic + 1)
        ok = AppAppunti.CSVDimensioni(NR, NC)
        If ok Then
            If NR <> 1 Or NC <= 0 Or m_ron Or m_crig(ic).SolaLettura Then ok = False
        End If
        FS = New FrmEleStringhe()
        FS.StrSospendiDisegno = True
        FS.StrEvidenziaElementoMouse = True
        FS.StrAutoSize = True
        FS.StrAutoClose = True
        If ok Then
            FS.StrNumero = 2
        Else
            FS.StrNumero = 1
        End If
        FS(0) = st0
        If ok Then FS(1) = st1
        FS.StrTabStop = 0
        FS.StrSelezionata = -1
        FS.StrSospendiDisegno = False
        FS.Location = MousePosition
        FS.StrAspetto = FrmEleStringhe.Aspetto.ToolTip
        FS.ShowDialog(Me)
        Select Case FS.StrSelezionata
            Case 0
                mat = CopiaValoriMat(ic, 0, 1, m_str.NumCol)
                AppAppunti.CSVCopia2(mat)
                SegnalaISGriRegionCopied(New SDaMatSelezione(ic, 0, 1, m_str.NumCol))
            Case 1
                mat = AppAppunti.CSVIncolla()
                ' The pasted matrix must be a single row holding more than one value before
                ' anything is written.
                If mat.GetLength(0) = 1 And mat.GetLength(1) > 1 Then
                    CtrlDisattivaCella(True, False)
                    sel = IncollaValoriMat(ic, 0, mat)
                    CtrlAttivaCella(sel.IRig, sel.ICol, sel.NumRig - 1, sel.NumCol - 1, RettangoloCella(ic, 0), True, False)
                    CtrRendiVisibileCella()
                    Invalidate()
                    SegnalaISGriRegionPasted(sel)
                End If
        End Select
        FS.Dispose()
    End Sub

End Class
