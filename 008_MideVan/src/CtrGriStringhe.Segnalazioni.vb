' Connects the grid control's in-place editors to its data and to its public events. The mouse
' position drives the single shared tooltip through CtrlAttivaToolTip. Keys from the editor
' controls go to CtrGestioneTasti, which moves the current cell (m_csi, m_csj), or commits or
' cancels the edit. Commits run through the SegnalaCtrl*TextChanging routines: they compare the
' editor value with the stored one, ask ISGriTextChanging handlers for consent, and then either
' store the value and raise ISGriTextChanged or mark the editor as in error. In this file
' m_eventoff is set around each call that activates, deactivates, reloads or refreshes error
' state, and the overrides at the end close the editor on certain window messages and redraw the
' grid.
#Region " Imports "

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Xml.Serialization

#End Region

Partial Public Class CtrGriStringhe
    Inherits System.Windows.Forms.UserControl

#Region " Proprieta' Pubbliche "

#Region " PubProGriEventi "

    ''' <summary>
    ''' Only one handler is kept. Adding replaces the stored delegate, and removing clears it
    ''' whatever delegate is passed, so RaiseEvent calls at most that one handler.
    ''' </summary>
    Public Custom Event ISGriUserPaint As ISGriUserPaintEventHandler
        AddHandler(ByVal value As ISGriUserPaintEventHandler)
            e_userpaint = value
        End AddHandler
        RemoveHandler(ByVal value As ISGriUserPaintEventHandler)
            e_userpaint = Nothing
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As ISGriUserPaintEventArgs)
            If e_userpaint IsNot Nothing Then
                e_userpaint.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

#End Region

#Region " PubProGri "

#End Region

#Region " PubProControlli "

#End Region

#End Region

#Region " Proprieta' Private "

#Region " PriProGri "

#Region " Colonne e Righe "

#End Region

#End Region

#End Region

#Region " Sub Gestione ToolTip "

    ''' <summary>
    ''' Rebuilds the control's single tooltip from what lies under the client point (x, y). A cell
    ''' joins its row label, column label, optional info text, error text and interaction hints on
    ''' separate lines. Header and button zones show only labels, units, list items or the
    ''' copy/paste hint.
    ''' </summary>
    Private Sub CtrlAttivaToolTip(ByVal x As Integer,
                                  ByVal y As Integer)

        ' m_vttm gates the whole feature. When it is off, the current tooltip text is left as it
        ' is, not cleared.
        If Not m_vttm Then Exit Sub

        Dim iRig As Integer
        Dim iCol As Integer
        Dim rett As Rectangle
        Dim zz As TabZona
        ' CercaCella reports the zone under the point and fills iRig and iCol. Each branch below
        ' uses them to index m_crig, m_ccol and the cell indexer.
        zz = CercaCella(x, y, iRig, iCol, rett)
        Select Case zz

            Case TabZona.Celle

                Dim smr As String
                Dim smc As String
                Dim smi As String
                Dim sme As String
                Dim sb As New Text.StringBuilder
                'Riga
                smr = m_crig(iRig).Descrizione
                If String.IsNullOrEmpty(smr) Then
                    ' A row without a description gets a one-based label, so iRig = 2 gives "Riga
                    ' 3".
                    sb.AppendFormat("Riga {0}", iRig + 1)
                Else
                    With sb
                        .Append(smr)
                    End With
                End If
                With sb
                    .AppendLine()
                End With
                'Colonna
                smc = m_ccol(iCol).Descrizione
                If String.IsNullOrEmpty(smc) Then
                    ' Columns use the same one-based fallback, so iCol = 0 gives "Colonna 1".
                    sb.AppendFormat("Colonna {0}", iCol + 1)
                Else
                    With sb
                        .Append(smc)
                    End With
                End If
                'Descrizione Cella
                smi = Me(iRig, iCol).TestoInfo
                ' Info text is added on its own line only when it is not empty, so a cell without
                ' it ends after the column label.
                If Not String.IsNullOrEmpty(smi) Then
                    With sb
                        .AppendLine()
                        .Append(smi)
                    End With
                End If
                ' An error flag always adds a line. Without a TestoErrore it reads just ERRORE;
                ' otherwise it reads ERRORE: followed by the message.
                If Me(iRig, iCol).Errore Then
                    'Errore Cella
                    sme = Me(iRig, iCol).TestoErrore
                    With sb
                        .AppendLine()
                        If String.IsNullOrEmpty(sme) Then
                            .Append("ERRORE")
                        Else
                            .Append("ERRORE: ")
                            .Append(sme)
                        End If
                    End With
                End If
                'SingoloClick
                If m_ccol(iCol).SingoloClickAttivo Then
                    ' The click hints come from column settings, so every cell of the same column
                    ' shows the same hint lines.
                    With sb
                        .AppendLine()
                        .Append("Click col tasto sinistro sul simbolo per interagire")
                    End With
                End If
                'DoppioClick o altro
                If m_ccol(iCol).DoppioClickAttivo Then
                    With sb
                        .AppendLine()
                        .Append("Doppio Click col tasto sinistro sulla cella per interagire")
                    End With
                ElseIf m_ccol(iCol).TipoDato = TabTipoDato.Colore Then
                    With sb
                        .AppendLine()
                        .Append("Doppio Click col tasto sinistro per scegliere un nuovo colore")
                    End With
                End If
                ' Comparing case-sensitively with the current tooltip means SetToolTip is called
                ' only when the text actually changes, not on every mouse move over the same cell.
                ' The other branches follow the same pattern.
                If Not String.Compare(c_tooltip.GetToolTip(Me), sb.ToString(), False) = 0 Then
                    c_tooltip.SetToolTip(Me, sb.ToString())
                End If

            ' Row header: the row label alone, plus the right-click copy/paste hint when m_aacsv
            ' is set.
            Case TabZona.TitoloRighe

                Dim smr As String
                Dim sb As New Text.StringBuilder
                smr = m_crig(iRig).Descrizione
                If Not String.IsNullOrEmpty(smr) Then
                    With sb
                        .Append(smr)
                    End With
                Else
                    With sb
                        .AppendFormat("Riga {0}", iRig + 1)
                    End With
                End If
                If m_aacsv Then
                    With sb
                        .AppendLine()
                        .Append("Click col tasto destro per copiare o incollare i valori")
                    End With
                End If
                If Not String.Compare(c_tooltip.GetToolTip(Me), sb.ToString(), False) = 0 Then
                    c_tooltip.SetToolTip(Me, sb.ToString())
                End If

            ' Column header: the same layout as the row header, using the column description or
            ' its one-based fallback.
            Case TabZona.TitoloColonne

                Dim smc As String
                Dim sb As New Text.StringBuilder
                smc = m_ccol(iCol).Descrizione
                If Not String.IsNullOrEmpty(smc) Then
                    With sb
                        .Append(smc)
                    End With
                Else
                    With sb
                        .AppendFormat("Colonna {0}", iCol + 1)
                    End With
                End If
                If m_aacsv Then
                    With sb
                        .AppendLine()
                        .Append("Click col tasto destro per copiare o incollare i valori")
                    End With
                End If
                If Not String.Compare(c_tooltip.GetToolTip(Me), sb.ToString(), False) = 0 Then
                    c_tooltip.SetToolTip(Me, sb.ToString())
                End If

            ' On the column button the tooltip depends on the column's data type. Numeric columns
            ' show the unit symbol that TipoDatoIndiceUnita selects from the column's
            ' TipoDatoGrandezza.
            Case TabZona.TastoColonne
                Select Case m_ccol(iCol).TipoDato
                    Case TabTipoDato.Numero
                        Dim sb As New Text.StringBuilder
                        With sb
                            .Append(m_ccol(iCol).TipoDatoGrandezza.Simbolo(m_ccol(iCol).TipoDatoIndiceUnita))
                        End With
                        If m_aacsv Then
                            With sb
                                .AppendLine()
                                .Append("Click col tasto destro per copiare o incollare i valori")
                            End With
                        End If
                        If Not String.Compare(c_tooltip.GetToolTip(Me), sb.ToString(), False) = 0 Then
                            c_tooltip.SetToolTip(Me, sb.ToString())
                        End If
                    Case TabTipoDato.ElencoStringhe
                        ' List columns show every item of TipoDatoElenco, one per line with no
                        ' leading break. An empty list clears the tooltip instead of showing only
                        ' the hint, even when m_aacsv is set.
                        If m_ccol(iCol).TipoDatoElenco.Length > 0 Then
                            Dim sb As New Text.StringBuilder
                            For i = 0 To m_ccol(iCol).TipoDatoElenco.Length - 1
                                Dim si As String
                                If i > 0 Then
                                    sb.AppendLine()
                                End If
                                si = m_ccol(iCol).TipoDatoElenco(i)
                                sb.Append(si)
                            Next
                            If m_aacsv Then
                                With sb
                                    .AppendLine()
                                    .Append("Click col tasto destro per copiare o incollare i valori")
                                End With
                            End If
                            If Not String.Compare(c_tooltip.GetToolTip(Me), sb.ToString(), False) = 0 Then
                                c_tooltip.SetToolTip(Me, sb.ToString())
                            End If
                        Else
                            If Not String.IsNullOrEmpty(c_tooltip.GetToolTip(Me)) Then
                                c_tooltip.SetToolTip(Me, String.Empty)
                            End If
                        End If
                    ' Any other data type clears the tooltip on the button, even when copy/paste
                    ' is enabled.
                    Case Else
                        If Not String.IsNullOrEmpty(c_tooltip.GetToolTip(Me)) Then
                            c_tooltip.SetToolTip(Me, String.Empty)
                        End If
                End Select

            ' The corner button carries only the copy/paste hint, and its tooltip is emptied when
            ' m_aacsv is off.
            Case TabZona.TastoRigheColonne
                If m_aacsv Then
                    If Not String.Compare(c_tooltip.GetToolTip(Me), "Click col tasto destro per copiare o incollare i valori", False) = 0 Then
                        c_tooltip.SetToolTip(Me, "Click col tasto destro per copiare o incollare i valori")
                    End If
                Else
                    If Not String.IsNullOrEmpty(c_tooltip.GetToolTip(Me)) Then
                        c_tooltip.SetToolTip(Me, String.Empty)
                    End If
                End If

            ' Outside every listed zone the tooltip is emptied, but only if it currently holds
            ' text.
            Case Else
                If Not String.IsNullOrEmpty(c_tooltip.GetToolTip(Me)) Then
                    c_tooltip.SetToolTip(Me, String.Empty)
                End If

        End Select

    End Sub

#End Region

#Region " Sub CtrRendiVisibilePunto "

    ''' <summary>
    ''' Brings a point into view by moving the helper control c_fit there and letting
    ''' ScrollControlIntoView adjust the scroll position. Points already inside ClientRectangle
    ''' leave scrolling untouched.
    ''' </summary>
    Private Sub CtrRendiVisibilePunto(ByVal p As Point)

        If Not Me.ClientRectangle.Contains(p) Then
            c_fit.Location = p
            Me.ScrollControlIntoView(c_fit)
            ' Repaints the whole control after the scroll.
            Me.Invalidate()
        End If

    End Sub

#End Region

#Region " Function CtrGestioneTasti "

    ''' <summary>
    ''' Handles navigation and commit keys arriving from the editor controls: sender is the control
    ''' that got the key, ck the key, and sh whether Shift is held. Returns True when the key was
    ''' consumed by a move, commit or cancel, and False otherwise.
    ''' </summary>
    Private Function CtrGestioneTasti(ByVal sender As Object, ByVal ck As Keys, ByVal sh As Boolean) As Boolean

        ' With no active cell (either index negative) the function leaves at once and returns the
        ' default False.
        If m_csi < 0 OrElse m_csj < 0 Then Exit Function
        Dim iRMv As Integer
        Dim iCMv As Integer
        Dim snr As Integer
        Dim snc As Integer
        Dim bAtt As Boolean
        ' ioR and ioC keep the starting position for the SelectedIndexChanged event, while iRMv
        ' and iCMv become the target cell.
        Dim ioR As Integer = m_csi
        Dim ioC As Integer = m_csj
        iRMv = m_csi
        iCMv = m_csj
        snr = m_sni
        snc = m_snj
        'Calcola lo Spostamento
        If ck = Keys.Tab Then
            ' Tab becomes Right and Shift+Tab becomes Left, so Tab follows the same edge rules as
            ' the arrow keys.
            If sh Then
                ck = Keys.Left
            Else
                ck = Keys.Right
            End If
        End If
        Select Case ck
            Case Keys.Left
                If iCMv > 0 Then
                    ' Left leaves the cell only when a column exists to the left. For the text
                    ' box, the caret must also sit at position 0 with nothing selected; otherwise
                    ' the key stays in the editor to move the caret. Combo, panel and check box
                    ' senders always move.
                    If sender Is c_com OrElse sender Is c_pan OrElse sender Is c_chk _
                    OrElse (sender Is c_txt AndAlso c_txt.SelectionLength = 0 AndAlso c_txt.SelectionStart = 0) Then
                        iCMv -= 1
                        ' snr and snc are reset whenever the target changes; they are passed on to
                        ' CtrlAttivaCella for the new cell.
                        snr = 0
                        snc = 0
                    ElseIf sender Is c_dec Then
                        Dim c_str As TextBox
                        c_str = WGui.TextBoxDaNumericUpDown(c_dec)
                        If Not c_str Is Nothing AndAlso c_str.SelectionLength = 0 AndAlso c_str.SelectionStart = 0 Then
                            iCMv -= 1
                            snr = 0
                            snc = 0
                        End If
                    End If
                End If
            Case Keys.Right
                ' Right mirrors Left: it needs a column to the right and a caret at the end of the
                ' text. With 5 columns and the caret after the last character of "12.5" in column
                ' 2, the target becomes column 3; in column 4 nothing happens.
                If iCMv < m_str.NumCol - 1 Then
                    If sender Is c_com OrElse sender Is c_pan OrElse sender Is c_chk _
                    OrElse (sender Is c_txt AndAlso c_txt.SelectionLength = 0 AndAlso c_txt.SelectionStart = c_txt.Text.Length) Then
                        iCMv += 1
                        snr = 0
                        snc = 0
                    ElseIf sender Is c_dec Then
                        Dim c_str As TextBox
                        c_str = WGui.TextBoxDaNumericUpDown(c_dec)
                        If Not c_str Is Nothing AndAlso c_str.SelectionLength = 0 AndAlso c_str.SelectionStart = c_str.Text.Length Then
                            iCMv += 1
                            snr = 0
                            snc = 0
                        End If
                    End If
                End If
            ' Up and Down ignore the caret and move one row, staying inside 0 to NumRig - 1.
            Case Keys.Up
                If iRMv > 0 Then
                    iRMv -= 1
                    snr = 0
                    snc = 0
                End If
            Case Keys.Down
                If iRMv < m_str.NumRig - 1 Then
                    iRMv += 1
                    snr = 0
                    snc = 0
                End If
            ' Home and End jump to the first or last column of the same row, and count as a move
            ' only if the column differs.
            Case Keys.Home
                If iCMv <> 0 Then
                    iCMv = 0
                    snr = 0
                    snc = 0
                End If
            Case Keys.End
                If iCMv < m_str.NumCol - 1 Then
                    iCMv = m_str.NumCol - 1
                    snr = 0
                    snc = 0
                End If
        End Select
        bAtt = False
        'Attiva Cella
        If m_csi <> iRMv Or m_csj <> iCMv Then
            bAtt = True
            If m_tseg = TabTipoSegnalazione.SuInvioEUscita Then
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
            ' m_eventoff stays set while the new cell is activated and scrolled into view. It is
            ' cleared before the repaint and before SelectedIndexChanged is raised with the new
            ' and old positions.
            m_eventoff = True
            CtrlAttivaCella(iRMv, iCMv, snr, snc, RettangoloCella(iRMv, iCMv), True, False)
            CtrRendiVisibileCella()
            m_eventoff = False
            Me.Invalidate()
            SegnalaISGriSelectedIndexChanged(iRMv, iCMv, ioR, ioC)
        ElseIf ck = Keys.Return Then
            If m_tseg = TabTipoSegnalazione.SoloSuInvio Or m_tseg = TabTipoSegnalazione.SuInvioEUscita Then
                If sender Is c_txt Then
                    bAtt = True
                    SegnalaCtrlTxtTextChanging()
                    c_txt.SelectAll()
                ElseIf sender Is c_com Then
                    bAtt = True
                    SegnalaCtrlComTextChanging()
                    c_com.SelectAll()
                ElseIf sender Is c_dec Then
                    bAtt = True
                    SegnalaCtrlDecTextChanging()
                    c_dec.Select(0, Integer.MaxValue)
                ElseIf sender Is c_chk Then
                    bAtt = True
                    SegnalaCtrlChkTextChanging()
                End If
            End If
        ElseIf ck = Keys.Escape Then
            ' Escape calls CtrlImpostaValore on the current cell with events suppressed and always
            ' reports the key as handled. No change event is raised.
            bAtt = True
            m_eventoff = True
            CtrlImpostaValore(m_csi, m_csj)
            m_eventoff = False
        End If
        Return bAtt

    End Function

#End Region

#Region " Sub Segnala Cambiamenti Controlli "

    ''' <summary>
    ''' Commits the text box c_txt into the current cell. Unchanged values exit early; otherwise the
    ''' typed value passes through the cancellable TextChanging event and, if accepted, is stored
    ''' and TextChanged is raised. Rejection or unreadable input marks the editor as in error.
    ''' </summary>
    Private Sub SegnalaCtrlTxtTextChanging()

        Dim ok As Boolean
        Dim sa As String = String.Empty

        Select Case m_ccol(m_csj).TipoDato

            Case TabTipoDato.Numero
                Dim vb As Double
                Try
                    ' Numbers are parsed with the current culture and converted to the column's
                    ' base unit before comparing. Typing the stored quantity in the displayed unit
                    ' therefore counts as no change.
                    vb = Double.Parse(c_txt.Text)
                    vb = m_ccol(m_csj).TipoDatoGrandezza.ValoreBase(vb, m_ccol(m_csj).TipoDatoIndiceUnita)
                    ' An equal value only refreshes the error display through
                    ' CtrImpostaErrore(m_csi, m_csj) and exits without raising any event.
                    If GriDatoCellaNumero(m_csi, m_csj).Numero = vb Then
                        m_eventoff = True
                        CtrImpostaErrore(m_csi, m_csj)
                        m_eventoff = False
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' Text that is not a number takes the CtrImpostaErrore(m_csj, True) overload
                    ' and stops before the TextChanging event.
                    m_eventoff = True
                    CtrImpostaErrore(m_csj, True)
                    m_eventoff = False
                    Exit Sub
                End Try
            Case Else
                ' Other types compare the typed text with the stored Testo.
                If Me(m_csi, m_csj).Testo = c_txt.Text Then Exit Sub
        End Select

        ok = False
        ' Only Stringa, Numero and Colore columns can be accepted from the text box. Any other
        ' type leaves ok False and ends in the error branch.
        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Stringa
                ok = SegnalaISGriTextChangingStr(m_csi, m_csj, c_txt.Text, sa)
            Case TabTipoDato.Numero
                ok = SegnalaISGriTextChangingNum(m_csi, m_csj, c_txt.Text, sa)
            Case TabTipoDato.Colore
                Dim col As Color
                Try
                    ' Colour text must be readable by ColorTranslator.FromHtml, for example a
                    ' #RRGGBB value or a known colour name. A parse failure rejects the edit
                    ' without raising the event.
                    col = ColorTranslator.FromHtml(c_txt.Text)
                    ok = SegnalaISGriTextChangingCol(m_csi, m_csj, c_txt.Text, col, sa)
                Catch ex As Exception
                    ok = False
                End Try
        End Select

        ' On acceptance the text is written to Testo, the error flag is cleared and the error look
        ' is refreshed before TextChanged is raised, so listeners find the stored value.
        If ok Then
            Me(m_csi, m_csj).Testo = c_txt.Text
            Me(m_csi, m_csj).Errore = False
            m_eventoff = True
            CtrImpostaErrore(m_csi, m_csj)
            m_eventoff = False
            SegnalaISGriTextChanged(m_csi, m_csj)
        Else
            m_eventoff = True
            CtrImpostaErrore(m_csj, True)
            m_eventoff = False
        End If

    End Sub

    ''' <summary>
    ''' Commits the combo box for ElencoStringhe columns, comparing the selected index with the
    ''' stored Indice rather than the text.
    ''' </summary>
    Private Sub SegnalaCtrlComTextChanging()

        Dim ok As Boolean
        Dim sa As String = String.Empty
        Dim vn As Decimal

        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.ElencoStringhe
                ' With no selection SelectedIndex is -1, which SegnalaISGriTextChangingEle rejects
                ' when ISGriTextChanging has subscribers.
                vn = c_com.SelectedIndex
                If GriDatoCellaElencoStringhe(m_csi, m_csj).Indice = vn Then Exit Sub
        End Select

        ok = False
        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.ElencoStringhe
                ok = SegnalaISGriTextChangingEle(m_csi, m_csj, Convert.ToString(c_com.SelectedItem), c_com.SelectedIndex, sa)
                'Test se non ci sono cambiamenti a valle
                If m_csi < 0 Then Exit Sub
                ' Both indices are checked after the event, because a handler may have left no
                ' active cell. Going on would index the cell with -1.
                If m_csj < 0 Then Exit Sub
        End Select

        ' Acceptance stores SelectedIndex in the list cell. Rejection calls CtrImpostaErrore with
        ' False as its second argument.
        If ok Then
            GriDatoCellaElencoStringhe(m_csi, m_csj).Indice = c_com.SelectedIndex
            Me(m_csi, m_csj).Errore = False
            m_eventoff = True
            CtrImpostaErrore(m_csi, m_csj)
            m_eventoff = False
            SegnalaISGriTextChanged(m_csi, m_csj)
        Else
            m_eventoff = True
            CtrImpostaErrore(m_csj, False)
            m_eventoff = False
        End If

    End Sub

    ''' <summary>
    ''' Commits the NumericUpDown for Decimale columns, comparing as Decimal. The value is formatted
    ''' to text only for the event arguments, which SegnalaISGriTextChangingDec parses back with
    ''' Decimal.Parse in the same culture.
    ''' </summary>
    Private Sub SegnalaCtrlDecTextChanging()

        Dim ok As Boolean
        Dim sa As String = String.Empty
        Dim vn As Decimal

        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Decimale
                vn = c_dec.Value
                If GriDatoCellaDecimale(m_csi, m_csj).Numero = vn Then Exit Sub
        End Select

        ok = False
        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Decimale
                ok = SegnalaISGriTextChangingDec(m_csi, m_csj, String.Format("{0}", c_dec.Value), sa)
        End Select

        If ok Then
            ' The stored Numero is taken straight from c_dec.Value, not from the round-tripped
            ' text.
            GriDatoCellaDecimale(m_csi, m_csj).Numero = c_dec.Value
            Me(m_csi, m_csj).Errore = False
            m_eventoff = True
            CtrImpostaErrore(m_csi, m_csj)
            m_eventoff = False
            SegnalaISGriTextChanged(m_csi, m_csj)
        Else
            m_eventoff = True
            CtrImpostaErrore(m_csj, True)
            m_eventoff = False
        End If

    End Sub

    ''' <summary>
    ''' Commits the check box for Booleano columns. The event gets the text True or False from
    ''' String.Format together with the Boolean itself.
    ''' </summary>
    Private Sub SegnalaCtrlChkTextChanging()

        Dim ok As Boolean
        Dim sa As String = String.Empty
        Dim vb As Boolean

        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Booleano
                vb = c_chk.Checked
                If GriDatoCellaBooleano(m_csi, m_csj).Valore = vb Then Exit Sub
        End Select

        ok = False
        Select Case m_ccol(m_csj).TipoDato
            Case TabTipoDato.Booleano
                ok = SegnalaISGriTextChangingBoo(m_csi, m_csj, String.Format("{0}", c_chk.Checked), c_chk.Checked, sa)
        End Select

        If ok Then
            GriDatoCellaBooleano(m_csi, m_csj).Valore = c_chk.Checked
            Me(m_csi, m_csj).Errore = False
            m_eventoff = True
            CtrImpostaErrore(m_csi, m_csj)
            m_eventoff = False
            SegnalaISGriTextChanged(m_csi, m_csj)
        Else
            m_eventoff = True
            CtrImpostaErrore(m_csj, False)
            m_eventoff = False
        End If

    End Sub

#End Region

#Region " Sub And Function Eventi Pubblici "

    ''' <summary>
    ''' Raises ISGriSelectedIndexChanged with the new cell (i, j) and the previous one (ip, jp).
    ''' ISGriSelectedIndexChangedEvent is the delegate field Visual Basic creates for the event, and
    ''' each handler in its invocation list is called in order with the same arguments.
    ''' </summary>
    Private Sub SegnalaISGriSelectedIndexChanged(ByVal i As Integer, ByVal j As Integer, ByVal ip As Integer, ByVal jp As Integer)
        If Not Me.ISGriSelectedIndexChangedEvent Is Nothing Then
            Dim e As ISGriSelectedIndexChangedEventArgs
            e = New ISGriSelectedIndexChangedEventArgs(i, j, ip, jp)
            Dim d As ISGriSelectedIndexChangedEventHandler
            For Each d In Me.ISGriSelectedIndexChangedEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The SegnalaISGriTextChanging* helpers accept the change outright when nobody subscribes to
    ''' ISGriTextChanging. Otherwise they build arguments holding the old text and, for typed
    ''' columns, the old and new values.
    ''' </summary>
    Private Function SegnalaISGriTextChangingStr(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    Private Function SegnalaISGriTextChangingNum(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        Dim nnum As Double
        Try
            ' The text is parsed and converted to the base unit as in SegnalaCtrlTxtTextChanging,
            ' so the old and new numbers in the arguments share a unit. A parse failure rejects
            ' the change.
            nnum = Double.Parse(ntes)
            nnum = m_ccol(j).TipoDatoGrandezza.ValoreBase(nnum, m_ccol(j).TipoDatoIndiceUnita)
        Catch ex As Exception
            Return False
        End Try
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes, GriDatoCellaNumero(i, j).Numero, nnum)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    Private Function SegnalaISGriTextChangingEle(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByVal nind As Integer, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        ' The negative-index check comes after the subscriber check, so with no handlers even -1
        ' is accepted.
        If nind < 0 Then Return False
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes, GriDatoCellaElencoStringhe(i, j).Indice, nind)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    Private Function SegnalaISGriTextChangingCol(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByVal ncol As Color, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes, GriDatoCellaColore(i, j).Colore, ncol)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    Private Function SegnalaISGriTextChangingDec(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        Dim nnum As Decimal
        Try
            nnum = Decimal.Parse(ntes)
        Catch ex As Exception
            Return False
        End Try
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes, GriDatoCellaDecimale(i, j).Numero, nnum)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    Private Function SegnalaISGriTextChangingBoo(ByVal i As Integer, ByVal j As Integer, ByVal ntes As String, ByVal nboo As Boolean, ByRef te As String) As Boolean
        If Me.ISGriTextChangingEvent Is Nothing Then Return True
        Dim otes As String = Me(i, j).Testo
        Dim e As New ISGriTextChangingEventArgs(i, j, otes, ntes, GriDatoCellaBooleano(i, j).Valore, nboo)
        Return SegnalaISGriTextChanging(e, te)
    End Function

    ''' <summary>
    ''' Calls the handlers one at a time with one shared argument object and stops at the first that
    ''' leaves ConsentiModifica False, so later handlers do not run. Callers test for subscribers
    ''' first, because the invocation list is read here without a Nothing check.
    ''' </summary>
    Private Function SegnalaISGriTextChanging(ByVal e As ISGriTextChangingEventArgs, ByRef te As String) As Boolean
        Dim d As ISGriTextChangingEventHandler
        Dim ee As ISGriTextChangingEventArgs = e
        For Each d In Me.ISGriTextChangingEvent.GetInvocationList
            d.Invoke(Me, ee)
            If Not ee.ConsentiModifica Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Raised only after a change has been stored; the arguments carry just the cell indices.
    ''' </summary>
    Private Sub SegnalaISGriTextChanged(ByVal i As Integer, ByVal j As Integer)
        If Not Me.ISGriTextChangedEvent Is Nothing Then
            Dim e As New ISGriIndexEventArgs(i, j)
            Dim d As ISGriTextChangedEventHandler
            For Each d In Me.ISGriTextChangedEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both region events wrap the selection ms in ISGriSelectionEventArgs and raise nothing when
    ''' there are no subscribers.
    ''' </summary>
    Private Sub SegnalaISGriRegionPasted(ByVal ms As SDaMatSelezione)
        If Not Me.ISGriRegionPastedEvent Is Nothing Then
            Dim e As ISGriSelectionEventArgs
            e = New ISGriSelectionEventArgs(ms)
            Dim d As ISGriRegionPastedEventHandler
            For Each d In Me.ISGriRegionPastedEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

    Private Sub SegnalaISGriRegionCopied(ByVal ms As SDaMatSelezione)
        If Not Me.ISGriRegionCopiedEvent Is Nothing Then
            Dim e As ISGriSelectionEventArgs
            e = New ISGriSelectionEventArgs(ms)
            Dim d As ISGriRegionCopiedEventHandler
            For Each d In Me.ISGriRegionCopiedEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Translates the raw pasted strings with GriTraduciValoriStringhe before checking for
    ''' subscribers. A Nothing result cancels the event, and handlers receive both the raw matrix s
    ''' and the translated ss.
    ''' </summary>
    Private Sub SegnalaISGriPaste(ByVal s(,) As String)
        Dim e As ISGriClipboardEventArgs
        Dim ss(,) As String = GriTraduciValoriStringhe(s)
        If ss Is Nothing Then Exit Sub
        If Me.ISGriPasteEvent Is Nothing Then Exit Sub
        e = New ISGriClipboardEventArgs(s, ss)
        Dim d As ISGriPasteEventHandler
        For Each d In Me.ISGriPasteEvent.GetInvocationList
            d.Invoke(Me, e)
        Next
    End Sub

    ''' <summary>
    ''' Passes only the clicked cell's row and column to each handler.
    ''' </summary>
    Private Sub SegnalaISGriMouseClick(ByVal i As Integer, ByVal j As Integer)
        If Not Me.ISGriMouseClickEvent Is Nothing Then
            Dim e As ISGriMouseClickEventArgs
            e = New ISGriMouseClickEventArgs(i, j)
            Dim d As ISGriMouseClickEventHandler
            For Each d In Me.ISGriMouseClickEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

    Private Sub SegnalaISGriMouseDoubleClick(ByVal i As Integer, ByVal j As Integer, ByVal tz As TabZona)
        'Non Mandano
        Dim t As ISGriMouseDoubleClickEventArgs.Zona = ISGriMouseDoubleClickEventArgs.Zona.Nessuna
        ' Maps the grid's TabZona onto the event's own Zona enum. Column titles, column buttons
        ' and any other zone return early, so only Nessuna, Celle and TitoloRighe reach handlers.
        Select Case tz
            Case TabZona.Nessuna : t = ISGriMouseDoubleClickEventArgs.Zona.Nessuna
            Case TabZona.Celle : t = ISGriMouseDoubleClickEventArgs.Zona.Celle
            Case TabZona.TitoloRighe : t = ISGriMouseDoubleClickEventArgs.Zona.TitoloRighe
            Case TabZona.TitoloColonne, TabZona.TastoColonne : Exit Sub
            Case Else : Exit Sub
        End Select
        If Not Me.ISGriMouseDoubleClickEvent Is Nothing Then
            Dim e As ISGriMouseDoubleClickEventArgs
            e = New ISGriMouseDoubleClickEventArgs(i, j, t)
            Dim d As ISGriMouseDoubleClickEventHandler
            For Each d In Me.ISGriMouseDoubleClickEvent.GetInvocationList
                d.Invoke(Me, e)
            Next
        End If
    End Sub

#End Region

#Region " Overrides Control "

    ''' <summary>
    ''' Generato al Ridimensionamento del controllo.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The base call comes first, so Resize subscribers are notified whatever m_eventoff holds.
        MyBase.OnResize(e)
        If m_eventoff Then Exit Sub
    End Sub

    ''' <summary>
    ''' Gestisce i messaggi, viene riscritta per impedire ridisegni legati all'attivazione corrente del programma Omnia,
    ''' un ridisegno potrebbe generare errori a causa della scrittura temporanea della cella con testo in rosso.
    ''' </summary>
    ''' <param name="m">Messaggio Windows.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' m_bi enables the handling below. For each of the three message codes, the active editor
        ' cell is closed through CtrlDisattivaCella(False, True) with events suppressed, and an
        ' area of the control is invalidated.
        If m_bi Then
            If m.Msg = &H115 Then
                m_eventoff = True
                CtrlDisattivaCella(False, True)
                m_eventoff = False
                ' Repaints only a band across the top of the client area, GriTitoloRigAlt + 1
                ' pixels high.
                Me.Invalidate(New System.Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.GriTitoloRigAlt + 1))
            End If
            If m.Msg = &H114 Then
                m_eventoff = True
                CtrlDisattivaCella(False, True)
                m_eventoff = False
                ' Repaints only a band down the left edge, GriTitoloColLar + 1 pixels wide.
                Me.Invalidate(New System.Drawing.Rectangle(0, 0, Me.GriTitoloColLar + 1, Me.ClientSize.Height))
            End If
            If m.Msg = &H20A Then
                m_eventoff = True
                CtrlDisattivaCella(False, True)
                m_eventoff = False
                ' This message invalidates the whole control.
                Me.Invalidate()
            End If
        End If
        ' The message always reaches the base handler afterwards, so its default processing still
        ' runs.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Permette di disegnare interamente il controllo.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' After the base painting, Disegna draws the grid on the supplied Graphics.
        Disegna(e.Graphics)
    End Sub

    ''' <summary>
    ''' Accadono alla Modifica dello Stato Abilita/Disabilita.
    ''' </summary>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Forces a full repaint so that the drawing is redone after the enabled state changes.
        Me.Invalidate()
    End Sub

#End Region

End Class
