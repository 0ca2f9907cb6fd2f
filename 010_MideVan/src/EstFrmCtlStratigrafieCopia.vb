''' <summary>
''' Loads two stratigraphy collections, one from a main folder and one from a secondary folder, and
''' shows each in its own grid with a detail panel for the selected item. The user can copy items
''' from either side to the other, delete items, and select on the opposite side the items that
''' match by name or by full equality. The constructor and the folder setters reload a collection,
''' rebind its grid, then refresh the detail panels, the OK button and the title. Every programmatic
''' refresh sets m_eventoff around itself so that the event handlers ignore the events the refresh
''' raises. Edits stay in memory until OK writes both collections back; Cancel closes without
''' writing.
''' </summary>
Public Class EstFrmCtlStratigrafieCopia
#Region "DATI"
    ''' <summary>
    ''' Starts True so that grid and button events raised while the constructor builds and binds the
    ''' form are ignored; the constructor clears it as its last step.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' Used as the caption of every error message box.
    ''' </summary>
    Private m_titoloprog As String
    Private m_carp As String
    Private m_cars As String
    ''' <summary>
    ''' Main and secondary collections; each is Nothing whenever its folder, or the file in it, is
    ''' missing or could not be read.
    ''' </summary>
    Private m_csp As CtlStratigrafie
    Private m_css As CtlStratigrafie
#End Region

    ''' <summary>
    ''' Default folders come from QuasaRix.Direttori. Both collections are loaded before CtrImposta
    ''' so that its bindings and enable states see the loaded data.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_carp = QuasaRix.Direttori.ddol.dircus
        m_cars = QuasaRix.Direttori.ddol.dirlav
        m_csp = Nothing
        m_css = Nothing
        CtlCaricaPrincipale()
        CtlCaricaSecondario()
        CtrImposta()
        m_eventoff = False
    End Sub

#Region "PROPRIETA'"
    Public Property CtlTitoloProg() As String
        Get
            CtlTitoloProg = m_titoloprog
        End Get
        Set(ByVal value As String)
            m_titoloprog = value
        End Set
    End Property
    Public Property CtlCartellaPrincipale() As String
        Get
            CtlCartellaPrincipale = m_carp
        End Get
        Set(ByVal value As String)
            ' The comparison ignores case, so a value that differs only in letter case keeps the
            ' current data and skips the reload.
            If String.Compare(m_carp, value, True) = 0 Then Exit Property
            m_carp = value
            m_eventoff = True
            ' Order matters: load, rebind the grid, then refresh the detail panels, which read the
            ' rebound grid's selection. m_eventoff hides the SelectionChanged events that
            ' rebinding raises.
            CtlCaricaPrincipale()
            CtrAggiornaPrincipale()
            CtrAggiorna()
            CtrAggiornaStratigrafiaPrincipale()
            CtrAggiornaStratigrafiaSecondaria()
            m_eventoff = False
        End Set
    End Property
    Public Property CtlCartellaSecondaria() As String
        Get
            CtlCartellaSecondaria = m_cars
        End Get
        Set(ByVal value As String)
            If String.Compare(m_cars, value, True) = 0 Then Exit Property
            m_cars = value
            m_eventoff = True
            ' Mirrors the main folder setter for the secondary side.
            CtlCaricaSecondario()
            CtrAggiornaSecondario()
            CtrAggiorna()
            CtrAggiornaStratigrafiaPrincipale()
            CtrAggiornaStratigrafiaSecondaria()
            m_eventoff = False
        End Set
    End Property

#End Region

#Region "CONTROLLO"

    ''' <summary>
    ''' Both grids are read-only except their two columns. New rows are refused and columns cannot
    ''' be sorted, so a grid row index always equals the item's index in its collection. Every
    ''' handler relies on that when it passes a row index to Stratigrafia, StrElimina or Rows.
    ''' </summary>
    Private Sub CtrImposta()
        c_bsp.AllowNew = False
        c_strp.ReadOnly = True
        c_strp.AllowUserToAddRows = False
        ' Deleting rows with the keyboard stays allowed; c_strp_UserDeletingRow removes the
        ' matching item from the collection.
        c_strp.AllowUserToDeleteRows = True
        c_strp.MultiSelect = True
        c_strp.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        c_strp.AutoGenerateColumns = False
        c_colp_nome.DataPropertyName = "Nome"
        c_colp_nome.ReadOnly = False
        c_colp_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_colp_desc.DataPropertyName = "Note"
        c_colp_desc.ReadOnly = False
        c_colp_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        c_bss.AllowNew = False
        c_strs.ReadOnly = True
        c_strs.AllowUserToAddRows = False
        c_strs.AllowUserToDeleteRows = True
        c_strs.MultiSelect = True
        c_strs.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        c_strs.AutoGenerateColumns = False
        c_cols_nome.DataPropertyName = "Nome"
        c_cols_nome.ReadOnly = False
        c_cols_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_cols_desc.DataPropertyName = "Note"
        c_cols_desc.ReadOnly = False
        c_cols_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        CtrAggiornaPrincipale()
        CtrAggiornaSecondario()
        CtrAggiornaStratigrafiaPrincipale()
        CtrAggiornaStratigrafiaSecondaria()
        CtrAggiorna()
    End Sub


    Private Sub CtrAggiorna()
        ' OK is enabled only when both collections are loaded, so saving never runs with a Nothing
        ' collection.
        c_bt_ok.Enabled = (m_csp IsNot Nothing AndAlso m_css IsNot Nothing)
        Text = "Copia Stratigrafie: " & CtlTitolo()
    End Sub
    Private Sub CtrAggiornaPrincipale()
        ' The label reports the file only if the folder and its stratigraphy file both exist;
        ' otherwise it shows the missing-file error, even while a collection is still held.
        If Not String.IsNullOrEmpty(m_carp) AndAlso IO.Directory.Exists(m_carp) AndAlso IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp)) Then
            c_strp_nf.Text = "        File principale: " & Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp)
        Else
            c_strp_nf.Text = "        Errore: File dei dati principale inesistente."
        End If
        c_bsp.SuspendBinding()
        ' The source is cleared before being set again so that the grid re-reads the list even
        ' when m_csp is the same object whose items were just added or removed.
        c_bsp.DataSource = Nothing
        c_bsp.DataSource = m_csp
        c_bsp.ResumeBinding()
        c_strp.DataSource = c_bsp
        ' With no collection the grid is disabled and shows no rows.
        c_strp.Enabled = (m_csp IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Same as CtrAggiornaPrincipale, for the secondary grid, label and collection.
    ''' </summary>
    Private Sub CtrAggiornaSecondario()
        If Not String.IsNullOrEmpty(m_cars) AndAlso IO.Directory.Exists(m_cars) AndAlso IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars)) Then
            c_strs_nf.Text = "        File secondario: " & Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars)
        Else
            c_strs_nf.Text = "        Errore: File dei dati secondario inesistente."
        End If
        c_bss.SuspendBinding()
        c_bss.DataSource = Nothing
        c_bss.DataSource = m_css
        c_bss.ResumeBinding()
        c_strs.DataSource = c_bss
        c_strs.Enabled = (m_css IsNot Nothing)
    End Sub
    Private Sub CtrAggiornaStratigrafiaPrincipale()
        Dim r As Integer = -1
        ' The detail panel shows the first entry of SelectedRows, which with a multi-row selection
        ' is not always the lowest row.
        If c_strp.SelectedRows.Count > 0 Then r = c_strp.SelectedRows(0).Index
        If m_csp Is Nothing OrElse r < 0 Then
            c_strp_dati.CtlDati = Nothing
            c_strp_imp.Enabled = False
            c_strp_eli.Enabled = False
            c_strp_trn.Enabled = False
            c_strp_tru.Enabled = False
        Else
            c_strp_dati.CtlDati = m_csp.Stratigrafia(r)
            c_strp_imp.Enabled = True
            c_strp_eli.Enabled = True
            c_strp_trn.Enabled = True
            c_strp_tru.Enabled = True

            ' A valid main selection also enables the secondary-side buttons; each of those
            ' handlers checks its own collections and selection before acting.
            c_strs_imp.Enabled = True
            c_strs_eli.Enabled = True
            c_strs_trn.Enabled = True
            c_strs_tru.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same as CtrAggiornaStratigrafiaPrincipale for the secondary side; a valid selection here
    ''' also enables the main-side buttons.
    ''' </summary>
    Private Sub CtrAggiornaStratigrafiaSecondaria()
        Dim r As Integer = -1
        If c_strs.SelectedRows.Count > 0 Then r = c_strs.SelectedRows(0).Index
        If m_css Is Nothing OrElse r < 0 Then
            c_strs_dati.CtlDati = Nothing
            c_strs_imp.Enabled = False
            c_strs_eli.Enabled = False
            c_strs_trn.Enabled = False
            c_strs_tru.Enabled = False
        Else
            c_strs_dati.CtlDati = m_css.Stratigrafia(r)
            c_strp_imp.Enabled = True
            c_strp_eli.Enabled = True
            c_strp_trn.Enabled = True
            c_strp_tru.Enabled = True

            c_strs_imp.Enabled = True
            c_strs_eli.Enabled = True
            c_strs_trn.Enabled = True
            c_strs_tru.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds the part of the window title after the fixed prefix. With only the secondary file
    ''' missing the result is the secondary error text; with both present it is the two file paths
    ''' joined by " &lt;-&gt; ".
    ''' </summary>
    Private Function CtlTitolo() As String
        Dim pok As Boolean = True
        If String.IsNullOrEmpty(m_carp) OrElse _
            Not IO.Directory.Exists(m_carp) OrElse _
            Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp)) Then
            pok = False
        End If
        Dim sok As Boolean = True
        If String.IsNullOrEmpty(m_cars) OrElse _
            Not IO.Directory.Exists(m_cars) OrElse _
            Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars)) Then
            sok = False
        End If
        If Not pok AndAlso Not sok Then
            CtlTitolo = "ERRORE: File dei dati inesistenti"
        ElseIf Not pok Then
            CtlTitolo = "ERRORE: File dei dati principale inesistente"
        ElseIf Not sok Then
            CtlTitolo = "ERRORE: File dei dati secondario inesistente"
        Else
            CtlTitolo = String.Format("{0} <-> {1}", Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp), Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars))
        End If
    End Function

    ''' <summary>
    ''' A missing folder or file leaves m_csp Nothing without a message. A read failure shows the
    ''' exception text and discards the partly filled collection, which disables the grid and the OK
    ''' button.
    ''' </summary>
    Private Sub CtlCaricaPrincipale()
        If String.IsNullOrEmpty(m_carp) _
        OrElse Not IO.Directory.Exists(m_carp) _
        OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp)) Then
            m_csp = Nothing
            Exit Sub
        End If
        Try
            m_csp = New CtlStratigrafie
            Est.CtlLeggi(Est.CtlStratigrafieNome, m_carp, m_csp)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_csp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes only if the file still exists on disk; otherwise it returns silently. A write failure
    ''' is shown in a message box, and c_bt_ok_Click still closes the dialog with OK afterwards.
    ''' </summary>
    Private Sub CtlSalvaPrincipale()
        If String.IsNullOrEmpty(m_carp) OrElse _
            Not IO.Directory.Exists(m_carp) OrElse _
            Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_carp)) Then Exit Sub
        Try
            Est.CtlScrivi(Est.CtlStratigrafieNome, m_carp, m_csp)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same rules as CtlCaricaPrincipale, for the secondary folder and m_css.
    ''' </summary>
    Private Sub CtlCaricaSecondario()
        If String.IsNullOrEmpty(m_cars) _
        OrElse Not IO.Directory.Exists(m_cars) _
        OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars)) Then
            m_css = Nothing
            Exit Sub
        End If
        Try
            m_css = New CtlStratigrafie
            Est.CtlLeggi(Est.CtlStratigrafieNome, m_cars, m_css)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_css = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same rules as CtlSalvaPrincipale, for the secondary folder and m_css.
    ''' </summary>
    Private Sub CtlSalvaSecondario()
        If String.IsNullOrEmpty(m_cars) OrElse _
            Not IO.Directory.Exists(m_cars) OrElse _
            Not IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cars)) Then Exit Sub
        Try
            Est.CtlScrivi(Est.CtlStratigrafieNome, m_cars, m_css)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub c_strp_SelectionChanged(sender As Object, e As System.EventArgs) Handles c_strp.SelectionChanged
        If m_eventoff Then Exit Sub
        ' Under Mono the grids still report a selection change while they are disposed with the
        ' window, after the details beside them: nothing is left to update.
        If Disposing Then Exit Sub
        ' The flag is raised while the detail panel is refreshed, so that any selection event the
        ' refresh causes does not re-enter this handler.
        m_eventoff = True
        CtrAggiornaStratigrafiaPrincipale()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Draws the 1-based row number in the row header area: e.RowIndex 0 is drawn as "1". It draws
    ''' nothing while no collection is loaded.
    ''' </summary>
    Private Sub c_strp_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_strp.RowPostPaint
        If m_csp Is Nothing Then Exit Sub
        Dim rowIdx As String = (e.RowIndex + 1).ToString()
        Using b As New SolidBrush(c_strp.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowIdx, c_strp.DefaultCellStyle.Font, b, _
                                  e.RowBounds.Location.X + 15, _
                                  e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    ''' <summary>
    ''' The grid removes its own row after this event. Removing the item at the same index first
    ''' keeps the collection and the rows aligned.
    ''' </summary>
    Private Sub c_strp_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_strp.UserDeletingRow
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        m_csp.StrElimina(e.Row.Index)
    End Sub

    ''' <summary>
    ''' Same as c_strp_SelectionChanged, for the secondary grid.
    ''' </summary>
    Private Sub c_strs_SelectionChanged(sender As Object, e As System.EventArgs) Handles c_strs.SelectionChanged
        If m_eventoff Then Exit Sub
        If Disposing Then Exit Sub
        m_eventoff = True
        CtrAggiornaStratigrafiaSecondaria()
        m_eventoff = False
    End Sub
    Private Sub c_strs_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_strs.RowPostPaint
        If m_css Is Nothing Then Exit Sub
        Dim rowIdx As String = (e.RowIndex + 1).ToString()
        Using b As New SolidBrush(c_strs.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowIdx, c_strs.DefaultCellStyle.Font, b, _
                                  e.RowBounds.Location.X + 15, _
                                  e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    ''' <summary>
    ''' Same as c_strp_UserDeletingRow, for the secondary collection.
    ''' </summary>
    Private Sub c_strs_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_strs.UserDeletingRow
        If m_eventoff Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        m_css.StrElimina(e.Row.Index)
    End Sub


    ''' <summary>
    ''' Each selected main item is cloned and appended to the secondary collection. Each copy starts
    ''' with CtlNumeroScelte at 0 and CtlDataUltimaScelta set to Nothing, not the source's values.
    ''' </summary>
    Private Sub c_strp_imp_Click(sender As System.Object, e As System.EventArgs) Handles c_strp_imp.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strp.SelectedRows.Count <= 0 Then Exit Sub
        For i As Integer = 0 To c_strp.SelectedRows.Count - 1
            Dim s As CtlStratigrafia = m_csp.Stratigrafia(c_strp.SelectedRows(i).Index)
            Dim ns As New CtlStratigrafia(s)
            ns.CtlNumeroScelte = 0
            ns.CtlDataUltimaScelta = Nothing
            m_css.StrAggiungi(ns)
        Next
        m_eventoff = True
        ' After rebinding, the appended copies are the last rows. With 5 secondary rows and 3
        ' copies, the grid has 8 rows and rows 7, 6 and 5 are selected. The main selection is
        ' unchanged, so its count still equals the number of copies.
        CtrAggiornaSecondario()
        c_strs.ClearSelection()
        For i As Integer = 0 To c_strp.SelectedRows.Count - 1
            c_strs.Rows(c_strs.RowCount - 1 - i).Selected = True
        Next
        CtrAggiornaStratigrafiaSecondaria()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' The selected indices are sorted and removed from the highest down, so each removal leaves
    ''' the remaining indices valid. With rows 2 and 5 selected, 5 goes first; removing 2 first
    ''' would shift the other item to index 4. With no selection, idx is empty and only the rebind
    ''' runs.
    ''' </summary>
    Private Sub c_strp_eli_Click(sender As System.Object, e As System.EventArgs) Handles c_strp_eli.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        Dim ir As Integer = -1
        If c_strp.SelectedRows.Count > 0 Then ir = c_strp.SelectedRows(0).Index
        Dim idx(c_strp.SelectedRows.Count - 1) As Integer
        For i As Integer = 0 To c_strp.SelectedRows.Count - 1
            idx(i) = c_strp.SelectedRows(i).Index
        Next
        Array.Sort(idx)
        For i As Integer = idx.Length - 1 To 0 Step -1
            m_csp.StrElimina(idx(i))
        Next
        m_eventoff = True
        CtrAggiornaPrincipale()
        c_strp.ClearSelection()
        ' The row that was first in SelectedRows is reselected if it still exists; otherwise the
        ' new last row is selected. With 8 rows, rows 5 and 7 deleted and ir = 7, only 6 rows
        ' remain, so row 5 is selected.
        If ir >= 0 AndAlso ir <= c_strp.Rows.Count - 1 Then
            c_strp.Rows(ir).Selected = True
        ElseIf c_strp.Rows.Count > 0 Then
            c_strp.Rows(c_strp.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaStratigrafiaPrincipale()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' For each selected main item, selects every secondary row whose Nome equals that item's Nome.
    ''' The indices returned by Sda.VetCercaPredicato are used directly as grid rows, which holds
    ''' because the secondary grid is unsorted.
    ''' </summary>
    Private Sub c_strp_trn_Click(sender As System.Object, e As System.EventArgs) Handles c_strp_trn.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strp.SelectedRows.Count <= 0 Then Exit Sub
        Dim nn As PredStrNome
        Dim s As CtlStratigrafia
        m_eventoff = True
        c_strs.ClearSelection()
        For i As Integer = 0 To c_strp.SelectedRows.Count - 1
            s = m_csp.Stratigrafia(c_strp.SelectedRows(i).Index)
            nn = New PredStrNome(s.Nome)
            Dim rr As Integer() = Sda.VetCercaPredicato(Of CtlStratigrafia)(m_css, AddressOf nn.Verifica, True)
            For ir As Integer = 0 To rr.Length - 1
                c_strs.Rows(rr(ir)).Selected = True
            Next
        Next
        ' The detail panel is refreshed here because m_eventoff suppressed the SelectionChanged
        ' events raised by the selection loop.
        CtrAggiornaStratigrafiaSecondaria()
        c_strs.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Same as c_strp_trn_Click, but a secondary item matches only if StrUguali reports it equal to
    ''' the selected main item.
    ''' </summary>
    Private Sub c_strp_tru_Click(sender As System.Object, e As System.EventArgs) Handles c_strp_tru.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strp.SelectedRows.Count <= 0 Then Exit Sub
        Dim ns As PredStrUguale
        Dim s As CtlStratigrafia
        m_eventoff = True
        c_strs.ClearSelection()
        For i As Integer = 0 To c_strp.SelectedRows.Count - 1
            s = m_csp.Stratigrafia(c_strp.SelectedRows(i).Index)
            ns = New PredStrUguale(s)
            Dim rr As Integer() = Sda.VetCercaPredicato(Of CtlStratigrafia)(m_css, AddressOf ns.Verifica, True)
            For ir As Integer = 0 To rr.Length - 1
                c_strs.Rows(rr(ir)).Selected = True
            Next
        Next
        CtrAggiornaStratigrafiaSecondaria()
        c_strs.Focus()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Copies the selected secondary items into the main collection, with the same field reset and
    ''' the same reselection of the appended rows as c_strp_imp_Click.
    ''' </summary>
    Private Sub c_strs_imp_Click(sender As System.Object, e As EventArgs) Handles c_strs_imp.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strs.SelectedRows.Count <= 0 Then Exit Sub
        For i As Integer = 0 To c_strs.SelectedRows.Count - 1
            Dim s As CtlStratigrafia = m_css.Stratigrafia(c_strs.SelectedRows(i).Index)
            Dim ns As New CtlStratigrafia(s)
            ns.CtlNumeroScelte = 0
            ns.CtlDataUltimaScelta = Nothing
            m_csp.StrAggiungi(ns)
        Next
        m_eventoff = True
        CtrAggiornaPrincipale()
        c_strp.ClearSelection()
        For i As Integer = 0 To c_strs.SelectedRows.Count - 1
            c_strp.Rows(c_strp.RowCount - 1 - i).Selected = True
        Next
        CtrAggiornaStratigrafiaPrincipale()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Deletes the selected secondary items in descending index order and reselects as
    ''' c_strp_eli_Click does, on the secondary grid.
    ''' </summary>
    Private Sub c_strs_eli_Click(sender As System.Object, e As System.EventArgs) Handles c_strs_eli.Click
        If m_eventoff Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        Dim ir As Integer = -1
        If c_strs.SelectedRows.Count > 0 Then ir = c_strs.SelectedRows(0).Index
        Dim idx(c_strs.SelectedRows.Count - 1) As Integer
        For i As Integer = 0 To c_strs.SelectedRows.Count - 1
            idx(i) = c_strs.SelectedRows(i).Index
        Next
        Array.Sort(idx)
        For i As Integer = idx.Length - 1 To 0 Step -1
            m_css.StrElimina(idx(i))
        Next
        m_eventoff = True
        CtrAggiornaSecondario()
        c_strs.ClearSelection()
        If ir >= 0 AndAlso ir <= c_strs.Rows.Count - 1 Then
            c_strs.Rows(ir).Selected = True
        ElseIf c_strs.Rows.Count > 0 Then
            c_strs.Rows(c_strs.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaStratigrafiaSecondaria()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Selects in the main grid every item whose Nome equals that of a selected secondary item.
    ''' </summary>
    Private Sub c_strs_trn_Click(sender As System.Object, e As System.EventArgs) Handles c_strs_trn.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strs.SelectedRows.Count <= 0 Then Exit Sub
        Dim nn As PredStrNome
        Dim s As CtlStratigrafia
        m_eventoff = True
        c_strp.ClearSelection()
        For i As Integer = 0 To c_strs.SelectedRows.Count - 1
            s = m_css.Stratigrafia(c_strs.SelectedRows(i).Index)
            nn = New PredStrNome(s.Nome)
            Dim rr As Integer() = Sda.VetCercaPredicato(Of CtlStratigrafia)(m_csp, AddressOf nn.Verifica, True)
            For ir As Integer = 0 To rr.Length - 1
                c_strp.Rows(rr(ir)).Selected = True
            Next
        Next
        CtrAggiornaStratigrafiaPrincipale()
        c_strp.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Selects in the main grid every item that StrUguali reports equal to a selected secondary
    ''' item.
    ''' </summary>
    Private Sub c_strs_tru_Click(sender As System.Object, e As System.EventArgs) Handles c_strs_tru.Click
        If m_eventoff Then Exit Sub
        If m_csp Is Nothing Then Exit Sub
        If m_css Is Nothing Then Exit Sub
        If c_strs.SelectedRows.Count <= 0 Then Exit Sub
        Dim ns As PredStrUguale
        Dim s As CtlStratigrafia
        m_eventoff = True
        c_strp.ClearSelection()
        For i As Integer = 0 To c_strs.SelectedRows.Count - 1
            s = m_css.Stratigrafia(c_strs.SelectedRows(i).Index)
            ns = New PredStrUguale(s)
            Dim rr As Integer() = Sda.VetCercaPredicato(Of CtlStratigrafia)(m_csp, AddressOf ns.Verifica, True)
            For ir As Integer = 0 To rr.Length - 1
                c_strp.Rows(rr(ir)).Selected = True
            Next
        Next
        CtrAggiornaStratigrafiaPrincipale()
        c_strp.Focus()
        m_eventoff = False
    End Sub


    ''' <summary>
    ''' Saves main, then secondary; a failed or skipped save does not stop the dialog from closing
    ''' with OK.
    ''' </summary>
    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        CtlSalvaPrincipale()
        CtlSalvaSecondario()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Closes without writing; every copy or deletion made in the dialog is lost.
    ''' </summary>
    Private Sub c_bt_ann_Click(sender As Object, e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' The panels are filled with a solid colour, blue on the main side and green on the secondary
    ''' side.
    ''' </summary>
    Private Sub c_panp0_Paint(sender As Object, e As PaintEventArgs) Handles c_panp0.Paint
        e.Graphics.Clear(Color.Blue)
    End Sub

    Private Sub c_panp1_Paint(sender As Object, e As PaintEventArgs) Handles c_panp1.Paint
        e.Graphics.Clear(Color.Blue)
    End Sub
    Private Sub c_pans0_Paint(sender As Object, e As PaintEventArgs) Handles c_pans0.Paint
        e.Graphics.Clear(Color.Green)
    End Sub

    Private Sub c_pans1_Paint(sender As Object, e As PaintEventArgs) Handles c_pans1.Paint
        e.Graphics.Clear(Color.Green)
    End Sub

#End Region

#Region "CLASSI PER RICERCA"
    ''' <summary>
    ''' Match rule for the name search: an item matches when its Nome equals the name given to the
    ''' constructor.
    ''' </summary>
    Private Class PredStrNome
        Private m_n As String
        Friend Sub New(ByVal n As String)
            m_n = n
        End Sub
        Friend Function Verifica(ByVal v As CtlStratigrafia) As Boolean
            Return v.Nome = m_n
        End Function
    End Class
    ''' <summary>
    ''' Match rule for the equality search: it delegates to StrUguali of the item given to the
    ''' constructor.
    ''' </summary>
    Private Class PredStrUguale
        Private m_s As CtlStratigrafia
        Friend Sub New(ByVal s As CtlStratigrafia)
            m_s = s
        End Sub
        Friend Function Verifica(ByVal v As CtlStratigrafia) As Boolean
            Return m_s.StrUguali(v)
        End Function
    End Class
#End Region

End Class
