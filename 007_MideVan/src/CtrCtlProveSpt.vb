''' <summary>
''' Shows a list of SPT tests from a CtlProveSpt in a grid and keeps the detail panel c_spt showing
''' the one selected row. The grid is bound through the binding source c_bs, and the buttons add,
''' delete, clear, duplicate or mark the default test by calling the collection and then rebuilding
''' the view. The panel's mode decides whether the grid is a read-only single-row picker or an
''' editor. The m_eventoff flag is set during every programmatic refresh so the grid handlers ignore
''' the events that refresh fires. User edits raise ISDatoCambiato and user selection changes raise
''' ISSelezioneCambiata.
''' </summary>
<ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrCtlProveSpt

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISSelezioneCambiata(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Re-entrancy guard: while True, the grid handlers that check it return at once, so grid
    ''' changes made by code are not treated as user actions and do not raise this control's events.
    ''' </summary>
    Private m_eventoff As Boolean

    ''' <summary>
    ''' The bound collection. It is Nothing until CtlDati is assigned, and while it is Nothing the
    ''' grid and all buttons are disabled.
    ''' </summary>
    Private m_spt As CtlProveSpt


    Public Sub New()

        ' Questa chiamata è richiesta dalla finestra di progettazione.
        If (System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime) Then
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If

        ' The guard covers InitializeComponent and CtrImposta, so grid events raised while the
        ' control is being built do not reach the handlers.
        m_eventoff = True

        InitializeComponent()

        m_spt = Nothing

        CtrImposta()

        m_eventoff = False

    End Sub

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property CtlDati() As CtlProveSpt
        Get
            Return m_spt
        End Get
        Set(ByVal v As CtlProveSpt)

            ' The new collection is rebound and the detail panel is refreshed under the guard, so
            ' assigning data raises neither event.
            m_spt = v

            m_eventoff = True

            CtrAggiorna()
            CtrAggiornaProva()

            m_eventoff = False

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CtlProvaSptSelezionata() As Integer
        Get
            ' This returns the index of the first entry in SelectedRows, or -1 when no row is
            ' selected.
            If c_gri.SelectedRows.Count <= 0 Then
                Return -1
            Else
                Return c_gri.SelectedRows.Item(0).Index
            End If
        End Get
    End Property


    <ComponentModel.Description("Stabilisce la modalità di utilizzo del pannello.")> _
    <ComponentModel.Category("MideVan")> _
    Public Property CtlModalita() As CtrCtlProvaSpt.Modalita
        Get
            ' The mode is kept only in the detail panel c_spt, and this property forwards to it.
            Return c_spt.CtlModalita
        End Get
        Set(ByVal v As CtrCtlProvaSpt.Modalita)
            If c_spt.CtlModalita <> v Then
                c_spt.CtlModalita = v
                ' The panel's mode is changed first because CtrAggiorna reads it to choose the
                ' grid layout.
                m_eventoff = True
                CtrAggiorna()
                m_eventoff = False
            End If
        End Set
    End Property
    Friend Sub ResetCtlModalita()
        CtlModalita = CtrCtlProvaSpt.Modalita.Modifica
    End Sub
    ''' <summary>
    ''' Designer pattern: the property is serialized only when it differs from Modifica, which is
    ''' also the value ResetCtlModalita restores.
    ''' </summary>
    Friend Function ShouldSerializeCtlModalita() As Boolean
        Return c_spt.CtlModalita <> CtrCtlProvaSpt.Modalita.Modifica
    End Function

    Public Sub CtlAggiorna()
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaProva()

        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Selects rows i0 through i1, adding them to the current selection unless svs clears it first.
    ''' The range is clipped to the existing rows. If i0 ends up greater than i1 (for example on an
    ''' empty grid, where i1 becomes -1), nothing is selected. No event is raised.
    ''' </summary>
    Public Sub CtlSeleziona(i0 As Integer, i1 As Integer, svs As Boolean)
        m_eventoff = True

        If svs Then
            c_gri.ClearSelection()
        End If

        i0 = Math.Max(i0, 0)
        i1 = Math.Min(i1, c_gri.Rows.Count - 1)

        For i = i0 To i1
            c_gri.Rows.Item(i).Selected = True
        Next

        c_spt_eli.Enabled = c_gri.SelectedRows.Count > 0
        c_spt_dup.Enabled = c_gri.SelectedRows.Count > 0
        c_spt_pre.Enabled = c_gri.SelectedRows.Count > 0
        CtrAggiornaProva()

        m_eventoff = False
    End Sub


    Public Sub SalvaImmagineRelazione(ByVal nf As String)
        c_spt.SalvaImmagineRelazione(nf)
    End Sub

    Public Sub SalvaRelazioneRtf(ByVal nf As String)
        c_spt.SalvaRelazioneRtf(nf)
    End Sub


    Private Sub CtrImposta()

        ' Columns are declared in the designer and tied to the item properties Nome and Note.
        ' Sorting is disabled because grid row indices are used directly as indices into the
        ' collection.
        c_gri.AutoGenerateColumns = False

        c_col_nome.DataPropertyName = "Nome"
        c_col_nome.ReadOnly = False
        c_col_nome.SortMode = DataGridViewColumnSortMode.NotSortable

        c_col_desc.DataPropertyName = "Note"
        c_col_desc.ReadOnly = False
        c_col_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        CtrAggiorna()
        CtrAggiornaProva()

    End Sub

    Private Sub CtrAggiorna()

        ' Selezione turns the grid into a read-only single-row picker with the buttons hidden. Any
        ' other mode enables editing, deletion from the keyboard and multi-selection. In edit mode
        ' the grid ends 4 pixels above the add button, for example add.Top 300 and grid Top 20
        ' give a height of 276.
        Select Case c_spt.CtlModalita
            Case CtrCtlProvaSpt.Modalita.Selezione
                c_bs.AllowNew = False
                c_gri.ReadOnly = True
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = False
                c_gri.MultiSelect = False
                c_spt_agg.Visible = False
                c_spt_eli.Visible = False
                c_spt_svu.Visible = False
                c_spt_dup.Visible = False
                c_spt_pre.Visible = False
                ' With the buttons hidden, the grid reaches the bottom of the panel; Math.Max
                ' keeps the height at least 1.
                ' Size: Mono's SplitterPanel.Height reads 0 until the panel is shown.
                c_gri.Height = Math.Max(c_spl0.Panel1.Size.Height - c_gri.Top - 4, 1)

            Case Else
                c_bs.AllowNew = True
                c_gri.ReadOnly = False
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = True
                c_gri.MultiSelect = True
                c_spt_agg.Visible = True
                c_spt_eli.Visible = True
                c_spt_svu.Visible = True
                c_spt_dup.Visible = True
                c_spt_pre.Visible = True
                c_gri.Height = Math.Max(c_spt_agg.Top - c_gri.Top - 4, 1)
        End Select

        c_gri.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Setting DataSource to Nothing and then back to the collection makes the binding source
        ' rebuild its list even when it is the same reference, so rows added or removed in the
        ' model appear in the grid.
        c_bs.SuspendBinding()
        c_bs.DataSource = Nothing
        c_bs.DataSource = m_spt
        c_bs.ResumeBinding()

        c_gri.DataSource = c_bs

        If m_spt Is Nothing Then
            c_gri.Enabled = False
            c_spt_agg.Enabled = False
            c_spt_eli.Enabled = False
            c_spt_svu.Enabled = False
            c_spt_dup.Enabled = False
            c_spt_pre.Enabled = False
        Else
            c_gri.Enabled = True
            c_spt_agg.Enabled = True
            ' Delete, duplicate and default need a selected row, and clear needs at least one row.
            c_spt_eli.Enabled = c_gri.SelectedRows.Count > 0
            c_spt_svu.Enabled = c_gri.Rows.Count > 0
            c_spt_dup.Enabled = c_gri.SelectedRows.Count > 0
            c_spt_pre.Enabled = c_gri.SelectedRows.Count > 0
        End If

    End Sub
    Private Sub CtrAggiornaProva()

        Dim i As Integer

        i = -1

        ' The detail panel shows a test only when exactly one row is selected. With no selection
        ' or several rows selected it is emptied and the default checkbox is unchecked.
        If Not c_gri.SelectedRows Is Nothing AndAlso c_gri.SelectedRows.Count = 1 Then
            i = c_gri.SelectedRows.Item(0).Index
        End If

        If m_spt Is Nothing OrElse _
            i < 0 OrElse _
            i > m_spt.SptNumero - 1 Then

            c_spt_pre.Checked = False
            c_spt.CtlDati = Nothing

        Else
            ' The checkbox is ticked only when the selected row is the collection's default, and
            ' SptPredefinita is -1 when there is none.
            c_spt_pre.Checked = (i = m_spt.SptPredefinita AndAlso m_spt.SptPredefinita >= 0)
            If i < 0 OrElse i > m_spt.SptNumero - 1 Then
                c_spt.CtlDati = Nothing
            Else
                c_spt.CtlDati = m_spt.ProvaSpt(i)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Calls each handler in the invocation list in turn, with this control as sender.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()

        If Not ISDatoCambiatoEvent Is Nothing Then
            For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
                d(Me, System.EventArgs.Empty)
            Next
        End If

    End Sub

    Private Sub SegnalaSelezioneCambiata()

        If Not ISSelezioneCambiataEvent Is Nothing Then
            For Each d As ISSelezioneCambiataEventHandler In ISSelezioneCambiataEvent.GetInvocationList
                d(Me, System.EventArgs.Empty)
            Next
        End If

    End Sub

    Private Sub c_bt_wnd_or_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_or.Click

        c_spl0.Orientation = Orientation.Horizontal

        c_bt_wnd_or.Enabled = False
        c_bt_wnd_ve.Enabled = True

        m_eventoff = True
        ' The description column is shown only in the horizontal split, where the grid has room
        ' for it.
        c_col_desc.Visible = True
        c_spt.CtlAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_bt_wnd_ve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_ve.Click

        c_spl0.Orientation = Orientation.Vertical

        c_bt_wnd_ve.Enabled = False
        c_bt_wnd_or.Enabled = True

        m_eventoff = True
        c_col_desc.Visible = False
        c_spt.CtlAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_gri_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating

        If m_eventoff Then Exit Sub

        Dim row As DataGridViewRow = c_gri.Rows(e.RowIndex)
        If row.IsNewRow Then Exit Sub

        Select Case e.ColumnIndex

            ' An empty name cancels validation, so focus stays in the cell and the row's error
            ' text is shown. Clearing ErrorText first removes an error left by an earlier attempt.
            Case 0 '- Nome

                row.ErrorText = String.Empty
                If e.FormattedValue.ToString.Length <= 0 Then
                    e.Cancel = True
                    row.ErrorText = "Occorre specificare un nome."
                End If

        End Select

    End Sub

    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged

        If m_eventoff Then Exit Sub

        Dim row As DataGridViewRow = c_gri.Rows(e.RowIndex)
        If row.IsNewRow Then Exit Sub

        Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)

        Select Case e.ColumnIndex

            ' The edited value is copied into the item at the same index, the detail panel is
            ' refreshed so it shows the new text, and then the change is reported.
            Case 0 '- Nome
                m_spt.ProvaSpt(e.RowIndex).Nome = cell.Value.ToString

                c_spt.CtlAggiorna()

                SegnalaDatoCambiato()

            Case 1 '- Note

                m_spt.ProvaSpt(e.RowIndex).Note = cell.Value.ToString

                c_spt.CtlAggiorna()

                SegnalaDatoCambiato()

        End Select

    End Sub

    Private Sub c_gri_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError

        Dim s As String
        s = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                          e.Exception.GetType.ToString, _
                          e.Exception.Message, _
                          e.Context)
        MessageBox.Show(s)

    End Sub

    Private Sub c_gri_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_gri.UserDeletingRow

        If m_eventoff Then Exit Sub
        If m_spt Is Nothing Then Exit Sub

        ' The item is removed from the model before the grid removes its row, so the row index
        ' still points to the same item.
        m_spt.SptElimina(e.Row.Index)

    End Sub

    Private Sub c_gri_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gri.SelectionChanged

        If m_eventoff Then Exit Sub

        ' The selection-dependent buttons and the detail panel are updated under the guard. The
        ' event is raised only after the guard is released, so listeners can call back into this
        ' control.
        m_eventoff = True
        c_spt_eli.Enabled = c_gri.SelectedRows.Count > 0
        c_spt_dup.Enabled = c_gri.SelectedRows.Count > 0
        c_spt_pre.Enabled = c_gri.SelectedRows.Count > 0
        CtrAggiornaProva()
        m_eventoff = False

        SegnalaSelezioneCambiata()

    End Sub

    Private Sub c_gri_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles c_gri.CellFormatting

        If m_spt Is Nothing Then Exit Sub
        If c_spt.CtlModalita = CtrCtlProvaSpt.Modalita.Selezione Then Exit Sub

        ' The default test's cells get the tooltip colors. This highlight is skipped in Selezione
        ' mode.
        If e.RowIndex = m_spt.SptPredefinita Then
            e.CellStyle.BackColor = SystemColors.Info
            e.CellStyle.ForeColor = SystemColors.InfoText
            e.FormattingApplied = True
        End If

    End Sub

    Private Sub c_gri_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_gri.RowPostPaint

        If m_spt Is Nothing Then Exit Sub

        ' Row headers show 1-based numbers, so row index 2 is drawn as "3", at 15 and 4 pixels
        ' from the row's top-left corner.
        Dim text As String = (e.RowIndex + 1).ToString()

        '- Numero di riga: inizio
        If c_spt.CtlModalita = CtrCtlProvaSpt.Modalita.Selezione OrElse _
           e.RowIndex <> m_spt.SptPredefinita Then

            Dim centeringRect As New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            Using b As SolidBrush = New SolidBrush(Me.c_gri.RowHeadersDefaultCellStyle.ForeColor)
                e.Graphics.DrawString(text, c_gri.DefaultCellStyle.Font, b, centeringRect)
            End Using

        Else

            ' The default row's number is drawn in highlight colors over a rectangle sized to the
            ' measured text.
            Dim centeringRect1 As New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            Dim sz1 As SizeF = e.Graphics.MeasureString(text, c_gri.DefaultCellStyle.Font)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, New RectangleF(centeringRect1, sz1))
            e.Graphics.DrawString(text, c_gri.DefaultCellStyle.Font, SystemBrushes.HighlightText, centeringRect1)

        End If
        '- Numero di riga: fine

    End Sub

    ''' <summary>
    ''' Double-clicking a row header makes that row the default test. Double-clicks on the column
    ''' header row give a negative index and are ignored.
    ''' </summary>
    Private Sub c_gri_RowHeaderMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles c_gri.RowHeaderMouseDoubleClick

        If m_eventoff Then Exit Sub
        If m_spt Is Nothing Then Exit Sub
        If c_spt.CtlModalita = CtrCtlProvaSpt.Modalita.Selezione Then Exit Sub

        Dim rr As Integer
        Dim nr As Integer

        rr = e.RowIndex
        If rr < 0 Then Exit Sub

        nr = m_spt.SptPredefinita

        m_spt.SptPredefinita = rr

        m_eventoff = True

        ' Both the previous default row and the new one are repainted, so the old highlight
        ' disappears and the new one appears.
        If nr >= 0 Then
            c_gri.InvalidateRow(nr)
        End If

        If rr >= 0 Then
            c_gri.InvalidateRow(rr)
        End If

        c_gri.Update()

        ' The checkbox is set under the guard so its CheckedChanged handler does not set the
        ' default a second time.
        c_spt_pre.Checked = True

        m_eventoff = False

    End Sub


    Private Sub c_spt_ISDatoCambiato(sender As Object, e As EventArgs) Handles c_spt.ISDatoCambiato

        If m_eventoff Then Exit Sub

        m_eventoff = True

        ' The detail panel edits the selected test, so only the selected rows are repainted to
        ' show its new values before the change is passed on to listeners.
        For i = 0 To c_gri.SelectedRows.Count - 1
            c_gri.InvalidateRow(c_gri.SelectedRows.Item(i).Index)
        Next

        c_gri.Update()

        m_eventoff = False

        SegnalaDatoCambiato()

    End Sub

    Private Sub c_spt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_agg.Click

        If m_spt Is Nothing Then Exit Sub

        ' The new test is appended, so after the rebind it is the last row (index SptNumero - 1)
        ' and becomes the only selected row.
        m_spt.SptAggiungi("Nuova prova SPT")

        m_eventoff = True

        CtrAggiorna()
        c_gri.ClearSelection()
        c_gri.Rows(m_spt.SptNumero - 1).Selected = True
        c_spt_eli.Enabled = True
        c_spt_svu.Enabled = True
        c_spt_dup.Enabled = True
        c_spt_pre.Enabled = True
        CtrAggiornaProva()

        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    Private Sub c_spt_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_eli.Click

        If m_spt Is Nothing Then Exit Sub

        '- indice della prima riga selezionata: inizio
        Dim ir As Integer = -1
        ' ir is the index of the first entry in SelectedRows, which is not necessarily the lowest
        ' selected index. It decides which row is selected after the deletion.
        If c_gri.SelectedRows.Count > 0 Then
            ir = c_gri.SelectedRows.Item(0).Index
        End If
        '- indice della prima riga selezionata: fine

        Dim idx(c_gri.SelectedRows.Count - 1) As Integer
        For i = 0 To c_gri.SelectedRows.Count - 1
            idx(i) = c_gri.SelectedRows.Item(i).Index
        Next
        ' Items are deleted from the highest index down, so earlier deletions do not shift the
        ' items still to be deleted. For example, with rows 1 and 3 selected, 3 is removed before
        ' 1.
        Array.Sort(idx)
        For i = idx.Length - 1 To 0 Step -1
            m_spt.SptElimina(idx(i))
        Next

        m_eventoff = True

        CtrAggiorna()
        c_gri.ClearSelection()

        ' The row now at index ir is selected. If ir is past the end, the last row is selected
        ' instead: with three rows and row 2 deleted, row 1 is selected.
        If ir >= 0 AndAlso ir <= c_gri.Rows.Count - 1 Then
            c_gri.Rows(ir).Selected = True
        ElseIf ir >= 0 Then
            If c_gri.Rows.Count > 0 Then
                c_gri.Rows(c_gri.Rows.Count - 1).Selected = True
            End If
        End If

        c_spt_eli.Enabled = ir >= 0
        c_spt_svu.Enabled = c_gri.Rows.Count > 0
        c_spt_dup.Enabled = ir >= 0
        c_spt_pre.Enabled = ir >= 0
        CtrAggiornaProva()

        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    Private Sub c_spt_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_svu.Click

        If m_spt Is Nothing Then Exit Sub

        ' Empties the collection. After the rebind no row exists, so every button except add is
        ' disabled.
        m_spt.SptSvuota()

        m_eventoff = True

        CtrAggiorna()
        c_spt_eli.Enabled = False
        c_spt_svu.Enabled = False
        c_spt_dup.Enabled = False
        c_spt_pre.Enabled = False
        CtrAggiornaProva()

        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_spt_dup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_dup.Click

        If m_spt Is Nothing Then Exit Sub

        Dim i As Integer
        i = -1
        If c_gri.SelectedRows.Count > 0 Then
            i = c_gri.SelectedRows.Item(0).Index
        End If

        If i < 0 Then Exit Sub

        ' The copy is made from the first entry in SelectedRows and appended, so the new copy is
        ' the last row and is selected.
        m_spt.SptAggiungi(New CtlProvaSpt(m_spt.ProvaSpt(i)))

        m_eventoff = True

        CtrAggiorna()
        c_gri.ClearSelection()
        c_gri.Rows(m_spt.SptNumero - 1).Selected = True
        c_spt_eli.Enabled = True
        c_spt_svu.Enabled = True
        c_spt_dup.Enabled = True
        c_spt_pre.Enabled = True
        CtrAggiornaProva()

        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    Private Sub c_spt_pre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_pre.CheckedChanged

        If m_eventoff Then Exit Sub
        If m_spt Is Nothing Then Exit Sub

        Dim i As Integer = -1

        If c_gri.SelectedRows.Count > 0 Then
            i = c_gri.SelectedRows.Item(0).Index
        End If

        ' Unchecking, or checking with no row selected, clears the default and repaints the row
        ' that had it. Otherwise the first selected row becomes the default, the old and new
        ' default rows are repainted, and focus returns to the grid.
        If i < 0 OrElse Not c_spt_pre.Checked Then
            Dim nr As Integer = m_spt.SptPredefinita
            m_spt.SptPredefinita = -1
            If nr >= 0 Then
                c_gri.InvalidateRow(nr)
            End If
        Else

            Dim nr As Integer = m_spt.SptPredefinita

            m_spt.SptPredefinita = i

            m_eventoff = True

            If nr >= 0 Then
                c_gri.InvalidateRow(nr)
            End If

            If i >= 0 Then
                c_gri.InvalidateRow(i)
            End If

            c_gri.Update()
            c_gri.Focus()

            m_eventoff = False

        End If

    End Sub
End Class
