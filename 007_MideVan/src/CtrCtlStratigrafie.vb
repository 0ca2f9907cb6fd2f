''' <summary>
''' Edits a list of stratigraphies with two linked views: a grid (c_gri), bound through c_bs to the
''' CtlStratigrafie collection held in m_str, and a detail control c_str that shows the single
''' selected item. Grid cell edits are written back into the items of m_str, and the toolbar buttons
''' add, delete, clear, duplicate, run Sbanca on, or mark the default item; each action then rebinds
''' the grid, restores a selection, refreshes the detail view and raises ISDatoCambiato. The flag
''' m_eventoff is shared by all members: each programmatic update sets it so that the grid events it
''' triggers are ignored, and it is cleared before events are raised to outside listeners.
''' CtlModalita is stored in c_str and switches the grid between read-only single selection and
''' editable multi-selection. The report methods pass straight through to c_str.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrCtlStratigrafie
    '
    ' Evento ISDatoCambiato
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)
    ' Evento ISSelezioneCambiata
    Public Event ISSelezioneCambiata(ByVal sender As Object, ByVal e As EventArgs)
    '
    Public Sub New()
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If
        ' The flag is set before InitializeComponent, so events fired while the designer code
        ' builds and binds the controls are ignored by every handler that checks it.
        m_eventoff = True
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        '
        m_str = Nothing
        '
        CtrImposta()
        ' The flag is cleared only after CtrImposta has bound the empty source, so only user
        ' actions from now on reach the handlers.
        m_eventoff = False
    End Sub
    '
    ' Proprietà CtlDati
    ' Dati rappresentati dal controllo.
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CtlDati() As CtlStratigrafie
        Get
            Return m_str
        End Get
        Set(ByVal value As CtlStratigrafie)
            ' m_str is stored first because CtrAggiorna binds c_bs to it and
            ' CtrAggiornaStratigrafia reads it. Assigning Nothing leaves the grid and every button
            ' disabled.
            m_str = value
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaStratigrafia()
            m_eventoff = False
        End Set
    End Property
    '
    ' Proprietà CtlStratigrafiaSelezionata
    ' Indice della stratigrafia selezionata.
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CtlStratigrafiaSelezionata() As Integer
        Get
            ' Only the first entry of SelectedRows is used, so in multi-selection mode this is one
            ' of the selected rows; -1 means nothing is selected.
            If c_gri.SelectedRows.Count <= 0 Then
                Return -1
            Else : Return c_gri.SelectedRows.Item(0).Index
            End If
        End Get
    End Property
    '
    ' Proprietà CtlModalita
    ' Modalita di utilizzo del controllo.
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.Description("Stabilisce la modalità di utilizzo del pannello.")> _
    Public Property CtlModalita() As CtrCtlStratigrafia.Modalita
        Get
            Return c_str.CtlModalita
        End Get
        Set(ByVal value As CtrCtlStratigrafia.Modalita)
            ' An unchanged value returns early, so the grid is not rebound needlessly.
            If c_str.CtlModalita = value Then Return
            c_str.CtlModalita = value
            m_eventoff = True
            ' Only the layout, the editing flags and the binding depend on the mode, so the detail
            ' view is not reloaded here.
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Modifica is the default mode: the designer's reset command restores it, and
    ''' ShouldSerializeCtlModalita writes the property into the designer code only when it differs
    ''' from it.
    ''' </summary>
    Friend Sub ResetCtlModalita()
        CtlModalita = CtrCtlStratigrafia.Modalita.Modifica
    End Sub
    Friend Function ShouldSerializeCtlModalita() As Boolean
        Return (c_str.CtlModalita <> CtrCtlStratigrafia.Modalita.Modifica)
    End Function
    '
    ' Metodo CtlAggiorna
    ' Forza l'aggiornamento del controllo.
    Public Sub CtlAggiorna()
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaStratigrafia()
        m_eventoff = False
    End Sub
    '
    ' Metodo CtlSeleziona
    ' Modifica la selezine delle stratigrafie.
    Public Sub CtlSeleziona(ByVal i0 As Integer, ByVal i1 As Integer, ByVal svs As Boolean)
        ' Events are suppressed, so no ISSelezioneCambiata is raised. The range is clamped to the
        ' existing rows: for 4 rows, i0 = -3 and i1 = 10 select rows 0 to 3. On an empty grid i1
        ' becomes -1 and the loop does nothing. When svs is False, the rows are added to the
        ' current selection.
        m_eventoff = True
        If svs Then c_gri.ClearSelection()
        i0 = Math.Max(i0, 0)
        i1 = Math.Min(i1, c_gri.Rows.Count - 1)
        For i = i0 To i1
            c_gri.Rows.Item(i).Selected = True
        Next i
        '
        c_str_eli.Enabled = c_gri.SelectedRows.Count > 0
        c_str_dup.Enabled = c_gri.SelectedRows.Count > 0
        c_str_sba.Enabled = c_gri.SelectedRows.Count > 0
        c_str_sbaz.Enabled = c_gri.SelectedRows.Count > 0
        c_str_pre.Enabled = c_gri.SelectedRows.Count > 0
        '
        CtrAggiornaStratigrafia()
        m_eventoff = False
    End Sub
    '
    ' Metodo CreaRelazioneStratigrafia
    ' 
    Public Function CreaRelazioneStratigrafia(ByVal img As Boolean) As RelRelazione
        ' The report methods are delegated to c_str, so their output depends on what
        ' CtrAggiornaStratigrafia last loaded into it.
        Return c_str.CreaRelazioneStratigrafia(img)
    End Function
    '
    ' Metodo SalvaImmagineRelazione
    '
    Public Sub SalvaImmagineRelazione(ByVal nf As String)
        c_str.SalvaImmagineRelazione(nf)
    End Sub
    '
    ' Metodo CreaTabellaRelazione
    '
    Public Function CreaTabellaRelazione() As RelETabella
        Return c_str.CreaTabellaRelazione()
    End Function
    '
    ' Metodo SalvaRelazioneRtf
    '
    Public Sub SalvaRelazioneRtf(ByVal nf As String)
        c_str.SalvaRelazioneRtf(nf)
    End Sub
    '
    ' Dati privati
    '
    ' m_eventoff = sospende la gestione degli eventi del controllo
    Private m_eventoff As Boolean
    ' Proprieta' m_str = stratigrafia contenuta
    Private m_str As CtlStratigrafie
    '
    ' CtrImposta
    ' Imposta il controllo.
    Private Sub CtrImposta()
        '
        ' Impostazione tabella
        c_gri.AutoGenerateColumns = False
        ' The column order matters: c_gri_CellValueChanged maps column index 0 to Nome and 1 to
        ' Note.
        c_col_nome.DataPropertyName = "Nome"
        c_col_nome.ReadOnly = False
        ' Sorting is disabled, so a grid row index always equals the item index in m_str, which
        ' every handler uses directly with m_str(index), StrElimina and StrPredefinita.
        c_col_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_col_desc.DataPropertyName = "Note"
        c_col_desc.ReadOnly = False
        c_col_desc.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        '
        ' Imposta il controllo
        CtrAggiorna()
        CtrAggiornaStratigrafia()
    End Sub
    '
    ' CtrAggiorna
    ' Aggiorna visualizzazione controllo.
    Private Sub CtrAggiorna()
        ' Impostazione visualizzazione
        Select Case c_str.CtlModalita
            ' Selezione mode gives a read-only grid with single selection, and every editing
            ' button is hidden.
            Case CtrCtlStratigrafia.Modalita.Selezione
                ' Selezione
                c_bs.AllowNew = False
                c_gri.ReadOnly = True
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = False
                c_gri.MultiSelect = False
                c_str_agg.Visible() = False
                c_str_eli.Visible() = False
                c_str_svu.Visible() = False
                c_str_dup.Visible() = False
                c_str_sba.Visible() = False
                c_str_sbaz.Visible() = False
                c_str_pre.Visible() = False
                ' The buttons are hidden here, so the grid reaches the bottom of the panel. The
                ' height never drops below 1.
                ' Size: Mono's SplitterPanel.Height reads 0 until the panel is shown.
                c_gri.Height = Math.Max(c_spl0.Panel1.Size.Height - c_gri.Top - 4, 1)
            ' Any mode other than Selezione is treated as Modifica.
            Case Else
                ' Modifica
                c_bs.AllowNew = True
                c_gri.ReadOnly = False
                ' The new-row line stays off even when editing, so items enter the collection only
                ' through StrAggiungi.
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = True
                c_gri.MultiSelect = True
                c_str_agg.Visible() = True
                c_str_eli.Visible() = True
                c_str_svu.Visible() = True
                c_str_dup.Visible() = True
                c_str_sba.Visible() = True
                c_str_sbaz.Visible() = True
                c_str_pre.Visible() = True
                ' The grid stops 4 pixels above the button row and is never shorter than 1 pixel.
                c_gri.Height = Math.Max(c_str_agg.Top - c_gri.Top - 4, 1)
        End Select
        ' Full-row selection lets every handler read the selection from SelectedRows.
        c_gri.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        '
        ' Collegamento binding sorgente di dati
        c_bs.SuspendBinding()
        ' Clearing DataSource first turns the next assignment into a change even when m_str is the
        ' same object, so the rows are rebuilt from the collection's current contents.
        c_bs.DataSource = Nothing
        c_bs.DataSource = m_str
        c_bs.ResumeBinding()
        c_gri.DataSource = c_bs
        '
        ' Impostazione abilitazioni
        If m_str Is Nothing Then
            c_gri.Enabled = False
            c_str_agg.Enabled = False
            c_str_eli.Enabled = False
            c_str_svu.Enabled = False
            c_str_dup.Enabled = False
            c_str_sba.Enabled = False
            c_str_sbaz.Enabled = False
            c_str_pre.Enabled = False
        Else
            c_gri.Enabled = True
            c_str_agg.Enabled = True
            c_str_eli.Enabled = (c_gri.SelectedRows.Count > 0)
            c_str_svu.Enabled = (c_gri.Rows.Count > 0)
            c_str_dup.Enabled = (c_gri.SelectedRows.Count > 0)
            c_str_sba.Enabled = (c_gri.SelectedRows.Count > 0)
            c_str_sbaz.Enabled = (c_gri.SelectedRows.Count > 0)
            c_str_pre.Enabled = (c_gri.SelectedRows.Count > 0)
        End If
    End Sub
    '
    ' CtrAggiornaStratigrafia
    ' Aggiorna la visualizzazione della stratigrafia.
    Private Sub CtrAggiornaStratigrafia()
        '
        ' Determinazione stratigrafia selezionata
        Dim s As Integer
        s = -1
        ' The detail view is shown only for exactly one selected row. Selecting rows 1 and 2
        ' leaves s = -1, which empties the detail view and unchecks the default box.
        If c_gri.SelectedRows.Count = 1 Then
            s = c_gri.SelectedRows.Item(0).Index
        End If
        '
        ' Impostazione contenuto
        If m_str Is Nothing OrElse s < 0 Then
            ' Every caller sets m_eventoff first, so changing Checked here never reaches
            ' c_str_pre_CheckedChanged and never alters StrPredefinita.
            c_str_pre.Checked = False
            c_str.CtlDati = Nothing
        Else
            ' StrPredefinita holds -1 when no item is the default.
            c_str_pre.Checked = (s = m_str.StrPredefinita) AndAlso (m_str.StrPredefinita >= 0)
            c_str.CtlDati = m_str(s)
        End If
    End Sub
    '
    ' SegnalaDatoCambiato
    ' Invia evento ISDatoCambiato
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent IsNot Nothing Then
            ' Each subscriber is called in turn with Me as the sender. ISDatoCambiatoEvent is the
            ' backing field Visual Basic generates for the event, and it is Nothing when nobody is
            ' subscribed.
            For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
                d(Me, EventArgs.Empty)
            Next
        End If
    End Sub
    '
    ' SegnalaSelezioneCambiata
    ' Invia evento ISSelezioneCambiata
    Private Sub SegnalaSelezioneCambiata()
        If ISSelezioneCambiataEvent IsNot Nothing Then
            ' Same dispatch as SegnalaDatoCambiato, for selection changes.
            For Each d As ISSelezioneCambiataEventHandler In ISSelezioneCambiataEvent.GetInvocationList()
                d(Me, EventArgs.Empty)
            Next
        End If
    End Sub
    '
    ' c_bt_wnd_or_Click
    ' Imposta tabella e stratigrafia in orizzontale.
    Private Sub c_bt_wnd_or_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_or.Click
        ' A horizontal split stacks the grid above the detail view, leaving room for the
        ' description column. The vertical layout in c_bt_wnd_ve_Click hides that column.
        c_spl0.Orientation = System.Windows.Forms.Orientation.Horizontal
        ' The button for the current layout is disabled, so the two buttons toggle each other.
        c_bt_wnd_or.Enabled = False
        c_bt_wnd_ve.Enabled = True
        m_eventoff = True
        c_col_desc.Visible = True
        ' The detail view is refreshed after the layout change, with events suppressed.
        c_str.CtlAggiorna()
        m_eventoff = False
    End Sub
    '
    ' c_bt_wnd_ve_Click
    ' Imposta tabella e stratigrafia in verticale.
    Private Sub c_bt_wnd_ve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_ve.Click
        c_spl0.Orientation = System.Windows.Forms.Orientation.Vertical
        c_bt_wnd_ve.Enabled = False
        c_bt_wnd_or.Enabled = True
        m_eventoff = True
        c_col_desc.Visible = False
        c_str.CtlAggiorna()
        m_eventoff = False
    End Sub
    '
    ' c_gri_CellValidating
    ' Riconosciuta la validita' del contenuto.
    Private Sub c_gri_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        If m_eventoff Then Return
        Dim r As DataGridViewRow
        '
        ' Impostazione riga
        r = c_gri.Rows(e.RowIndex)
        '
        ' Riga nuova
        If r.IsNewRow Then Return
    End Sub
    '
    ' c_gri_CellValueChanged
    ' Confermata la validita' del contenuto.
    Private Sub c_gri_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        ' Writes the edited value back into the item at the same index, which is valid because
        ' sorting is disabled.
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim r As DataGridViewRow
        Dim c As DataGridViewCell
        '
        ' Impostazione riga e cella
        r = c_gri.Rows(e.RowIndex)
        '
        ' Riga nuova
        If r.IsNewRow Then Return
        c = r.Cells(e.ColumnIndex)
        '
        ' Inserimento dei dati
        Select Case e.ColumnIndex
            Case 0
                ' Nome
                m_str(e.RowIndex).Nome = c.Value.ToString
                ' The detail view shows this same item, so it is refreshed before listeners are
                ' notified.
                c_str.CtlAggiorna()
                SegnalaDatoCambiato()
            Case 1
                ' Descrizione
                m_str(e.RowIndex).Note = c.Value.ToString
                c_str.CtlAggiorna()
                SegnalaDatoCambiato()
        End Select
    End Sub
    '
    ' c_gri_DataError
    ' Gestione errore in inserimento cella.
    Private Sub c_gri_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError
        Dim s As String
        ' The message lists the exception type, its message and the grid's error context, each on
        ' its own line.
        s = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", e.Exception.GetType.ToString, e.Exception.Message, e.Context)
        MessageBox.Show(s)
    End Sub
    '
    ' c_gri_UserDeletingRow
    ' Richiesta di eliminazione stratigrafia.
    Private Sub c_gri_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_gri.UserDeletingRow
        ' Reached when the Delete key is pressed, which is possible only in Modifica mode. The
        ' item is removed from m_str at the index of the row being deleted.
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        m_str.StrElimina(e.Row.Index)
    End Sub
    '
    ' c_gri_SelectionChanged
    ' Cambiamento della stratigrafia selezionata.
    Private Sub c_gri_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gri.SelectionChanged
        If m_eventoff Then Return
        ' Under Mono the grid still reports a selection change while it is disposed with the
        ' window, after the details beside it: nothing is left to update.
        If Disposing Then Return
        ' The buttons and the detail view are updated under the flag. The event is raised only
        ' after the flag is cleared, so listeners can call back into the control, for example
        ' CtlSeleziona.
        m_eventoff = True
        c_str_eli.Enabled = (c_gri.SelectedRows.Count > 0)
        c_str_dup.Enabled = (c_gri.SelectedRows.Count > 0)
        c_str_sba.Enabled = (c_gri.SelectedRows.Count > 0)
        c_str_sbaz.Enabled = (c_gri.SelectedRows.Count > 0)
        c_str_pre.Enabled = (c_gri.SelectedRows.Count > 0)
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaSelezioneCambiata()
    End Sub
    '
    ' c_gri_CellFormatting
    ' Formattazione della riga della stratigrafia predefinita.
    Private Sub c_gri_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles c_gri.CellFormatting
        ' The default item's row gets tooltip colours, but only in editing mode.
        If m_str Is Nothing Then Return
        If c_str.CtlModalita = CtrCtlStratigrafia.Modalita.Selezione Then Return
        If e.RowIndex <> m_str.StrPredefinita Then Return
        e.CellStyle.BackColor = SystemColors.Info
        e.CellStyle.ForeColor = SystemColors.InfoText
        e.FormattingApplied = True
    End Sub
    '
    ' c_gri_RowPostPaint
    ' Disegno patch del bordo.
    Private Sub c_gri_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_gri.RowPostPaint
        If m_str Is Nothing Then Return
        Dim grec As String
        Dim p As PointF
        Dim b As SolidBrush
        Dim r As SizeF
        '
        grec = (e.RowIndex + 1).ToString
        If c_str.CtlModalita <> CtrCtlStratigrafia.Modalita.Selezione AndAlso e.RowIndex = m_str.StrPredefinita Then
            ' For the default row, the number is drawn on a highlight rectangle sized by
            ' MeasureString to fit the text.
            p = New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            r = e.Graphics.MeasureString(grec, c_gri.DefaultCellStyle.Font)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, New RectangleF(p, r))
            e.Graphics.DrawString(grec, c_gri.DefaultCellStyle.Font, SystemBrushes.HighlightText, p)
        Else
            p = New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            ' This brush is created for each row and disposed in Finally, unlike the shared system
            ' brushes used above.
            b = New SolidBrush(c_gri.RowHeadersDefaultCellStyle.ForeColor)
            Try
                e.Graphics.DrawString(grec, c_gri.DefaultCellStyle.Font, b, p)
            Finally
                b.Dispose()
            End Try
        End If
    End Sub
    '
    ' c_gri_RowHeaderMouseDoubleClick
    ' Click del mouse sulla testata.
    Private Sub c_gri_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles c_gri.RowHeaderMouseDoubleClick
        ' Double-clicking a row header makes that row the default. Both the old and the new
        ' default rows are invalidated, and Update repaints them at once through CellFormatting
        ' and RowPostPaint.
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        If c_str.CtlModalita = CtrCtlStratigrafia.Modalita.Selezione Then Return
        Dim p, r As Integer
        r = e.RowIndex
        ' The column header row reports a negative index.
        If r < 0 Then Return
        p = m_str.StrPredefinita
        m_str.StrPredefinita = r
        m_eventoff = True
        If p >= 0 Then c_gri.InvalidateRow(p)
        If r >= 0 Then c_gri.InvalidateRow(r)
        c_gri.Update()
        ' The box is checked under the flag, so c_str_pre_CheckedChanged does not run again.
        c_str_pre.Checked = True
        m_eventoff = False
    End Sub
    '
    ' c_str_ISDatoCambiato
    ' Dati della stratigrafia cambiati.
    Private Sub c_str_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str.ISDatoCambiato
        ' Editing in the detail view changes the shown item, so only the selected rows are
        ' repainted before the event is forwarded.
        If m_eventoff Then Return
        m_eventoff = True
        For i = 0 To c_gri.SelectedRows.Count - 1
            c_gri.InvalidateRow(c_gri.SelectedRows.Item(i).Index)
        Next i
        c_gri.Update()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_agg_Click
    ' Aggiunta stratigrafia.
    Private Sub c_str_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_agg.Click
        If m_str Is Nothing Then Return
        ' The new item is taken as the last one: after rebinding, row StrNumero - 1 becomes the
        ' only selection.
        m_str.StrAggiungi("Nuova stratigrafia")
        m_eventoff = True
        CtrAggiorna()
        ' The selection is changed under the flag, so c_gri_SelectionChanged does not run and the
        ' buttons are set here instead.
        c_gri.ClearSelection()
        c_gri.Rows.Item(m_str.StrNumero - 1).Selected = True
        c_str_eli.Enabled = True
        c_str_svu.Enabled = True
        c_str_dup.Enabled = True
        c_str_sba.Enabled = True
        c_str_sbaz.Enabled = True
        c_str_pre.Enabled = True
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_eli_Click
    ' Eliminazione stratigrafia selezionata.
    Private Sub c_str_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_eli.Click
        If m_str Is Nothing Then Return
        Dim r As Integer
        r = -1
        ' r is the first selected row; the same index is reselected after the deletion, so the
        ' following item moves into place. With 5 rows and r = 4, deleting rows 1 and 4 leaves 3
        ' rows, and row 2, now the last, is selected.
        If c_gri.SelectedRows.Count > 0 Then r = c_gri.SelectedRows.Item(0).Index
        ' The Visual Basic bound is the last index, so with no selection this is an empty array
        ' and nothing is deleted.
        Dim idx(c_gri.SelectedRows.Count - 1) As Integer
        For i = 0 To c_gri.SelectedRows.Count - 1
            idx(i) = c_gri.SelectedRows.Item(i).Index
        Next i
        ' Deletion runs from the highest index down, so removing one item never shifts the indices
        ' still to be removed: for rows 1 and 3, row 3 goes first and index 1 stays valid.
        Array.Sort(idx)
        For i = idx.Length - 1 To 0 Step -1
            m_str.StrElimina(idx(i))
        Next i
        m_eventoff = True
        CtrAggiorna()
        c_gri.ClearSelection()
        If r >= 0 AndAlso r <= c_gri.Rows.Count - 1 Then
            c_gri.Rows.Item(r).Selected = True
        ElseIf r >= 0 AndAlso c_gri.Rows.Count > 0 Then
            c_gri.Rows.Item(c_gri.Rows.Count - 1).Selected = True
        End If
        c_str_eli.Enabled = (r >= 0)
        c_str_svu.Enabled = (c_gri.Rows.Count > 0)
        c_str_dup.Enabled = (r >= 0)
        c_str_sba.Enabled = (r >= 0)
        c_str_sbaz.Enabled = (r >= 0)
        c_str_pre.Enabled = (r >= 0)
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_svu_Click
    ' Eliminazione di tutte le stratigrafie.
    Private Sub c_str_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_svu.Click
        If m_str Is Nothing Then Return
        ' After emptying, no row exists, so every button except Add is disabled and the detail
        ' view is cleared.
        m_str.StrSvuota()
        m_eventoff = True
        CtrAggiorna()
        c_str_eli.Enabled = False
        c_str_svu.Enabled = False
        c_str_dup.Enabled = False
        c_str_sba.Enabled = False
        c_str_sbaz.Enabled = False
        c_str_pre.Enabled = False
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_dup_Click
    ' Duplicazione dla stratigrafia selezionata
    Private Sub c_str_dup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_dup.Click
        If m_str Is Nothing Then Return
        Dim r As Integer
        r = -1
        If c_gri.SelectedRows.Count > 0 Then r = c_gri.SelectedRows.Item(0).Index
        If r < 0 Then Return
        ' A new item is built from the first selected item with the CtlStratigrafia constructor
        ' and added; the last row is then selected as in c_str_agg_Click.
        m_str.StrAggiungi(New CtlStratigrafia(m_str(r)))
        m_eventoff = True
        CtrAggiorna()
        c_gri.ClearSelection()
        c_gri.Rows.Item(m_str.StrNumero - 1).Selected = True
        c_str_eli.Enabled = True
        c_str_svu.Enabled = True
        c_str_dup.Enabled = True
        c_str_sba.Enabled = True
        c_str_sbaz.Enabled = True
        c_str_pre.Enabled = True
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_sba_Click
    ' Sbancatura
    Private Sub c_str_sba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_sba.Click
        If m_str Is Nothing Then Return
        Dim r As Integer
        r = -1
        If c_gri.SelectedRows.Count > 0 Then r = c_gri.SelectedRows.Item(0).Index
        If r < 0 Then Return
        ' Sbanca runs on the first selected item with the value in c_str_sbaz. Row r is reselected
        ' after rebinding, so the detail view reloads the changed item.
        m_str(r).Sbanca(c_str_sbaz.NumValore)
        m_eventoff = True
        CtrAggiorna()
        c_gri.ClearSelection()
        c_gri.Rows.Item(r).Selected = True
        c_str_eli.Enabled = True
        c_str_svu.Enabled = True
        c_str_dup.Enabled = True
        c_str_sba.Enabled = True
        c_str_sbaz.Enabled = True
        c_str_pre.Enabled = True
        CtrAggiornaStratigrafia()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub
    '
    ' c_str_pre_CheckedChanged
    '
    Private Sub c_str_pre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_pre.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim r, p As Integer
        r = -1
        If c_gri.SelectedRows.Count > 0 Then r = c_gri.SelectedRows.Item(0).Index
        ' Unchecking the box, or checking it with no selection, clears the default to -1 and
        ' repaints the row that was the default.
        If r < 0 OrElse Not c_str_pre.Checked Then
            p = m_str.StrPredefinita
            m_str.StrPredefinita = -1
            If p >= 0 Then c_gri.InvalidateRow(p)
            Return
        End If
        p = m_str.StrPredefinita
        ' Checking the box makes the first selected row the default; both rows are repainted and
        ' focus returns to the grid.
        m_str.StrPredefinita = r
        m_eventoff = True
        If p >= 0 Then c_gri.InvalidateRow(p)
        If r >= 0 Then c_gri.InvalidateRow(r)
        c_gri.Update()
        c_gri.Focus()
        m_eventoff = False
    End Sub
End Class
