' Shows two collections of CPT tests side by side, one read from a primary folder and one from a
' secondary folder, and lets the user copy, delete and find matching tests between them before
' saving both. The two sides mirror each other: each has a folder, a loaded object, a binding
' source, a grid, a detail view and four buttons, named with "p" for primary and "s" for
' secondary. The CtlCarica methods fill m_cpp and m_cps. The CtrAggiorna methods rebind the grids
' and recompute button and title state from those fields, and each button handler changes a
' collection and then calls the matching refresh. The m_eventoff flag is raised around every
' change the form makes itself, so selection and click events raised by rebinding return at once.
' Changes stay in memory until OK writes both files; Cancel closes without writing.
Partial Public Class EstFrmCtlProveCptCopia

    Public Sub New()

        ' Raised before InitializeComponent so any event fired while the designer code builds the
        ' controls returns early. It is cleared only after the data and the controls are fully set
        ' up.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        m_titoloprog = QuasaRix.Direttori.titoloprog
        ' Both folders start from the program-wide directory settings. The public properties can
        ' later point either side elsewhere, which reloads that side.
        m_carp = QuasaRix.Direttori.ddol.dircus
        m_cars = QuasaRix.Direttori.ddol.dirlav
        m_cpp = Nothing
        m_cps = Nothing
        'Legge i dati e li assegna ai controlli
        CtlCaricaPrincipale()
        CtlCaricaSecondario()
        CtrImposta()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' True while the form itself is changing bindings or selections. Every event handler checks it
    ''' first and returns, so the form's own updates do not cascade into further refreshes.
    ''' </summary>
    Private m_eventoff As Boolean
    Private m_titoloprog As String
    Private m_carp As String
    Private m_cars As String

    ''' <summary>
    ''' Loaded tests of the primary and secondary folder. Nothing means the folder or its data file
    ''' is missing or reading failed, and every handler treats Nothing as that side being
    ''' unavailable.
    ''' </summary>
    Private m_cpp As CtlProveCpt
    Private m_cps As CtlProveCpt

    Public Property CtlTitoloProg() As String
        Set(ByVal v As String)
            m_titoloprog = v
        End Set
        Get
            Return m_titoloprog
        End Get
    End Property

    Public Property CtlCartellaPrincipale() As String
        Set(ByVal cartella As String)
            ' The comparison ignores case, so assigning the same folder as "Dati" instead of
            ' "DATI" does not reload. Only a real change re-reads the file and refreshes both
            ' sides, because the title and the OK button depend on both.
            If String.Compare(m_carp, cartella, True) <> 0 Then
                m_carp = cartella
                m_eventoff = True
                CtlCaricaPrincipale()
                CtrAggiornaPrincipale()
                CtrAggiorna()
                CtrAggiornaProvaCptPrincipale()
                CtrAggiornaProvaCptSecondaria()
                m_eventoff = False
            End If
        End Set
        Get
            Return m_carp
        End Get
    End Property

    Public Property CtlCartellaSecondaria() As String
        Set(ByVal cartella As String)
            ' Same rule as the primary setter: reload the secondary data only when the folder
            ' changes ignoring case, then refresh everything that depends on both sides.
            If String.Compare(m_cars, cartella, True) <> 0 Then
                m_cars = cartella
                m_eventoff = True
                CtlCaricaSecondario()
                CtrAggiornaSecondario()
                CtrAggiorna()
                CtrAggiornaProvaCptPrincipale()
                CtrAggiornaProvaCptSecondaria()
                m_eventoff = False
            End If
        End Set
        Get
            Return m_cars
        End Get
    End Property

    Private Sub CtrImposta()

        c_bsp.AllowNew = False 'Per evitare il record aggiunto in coda all'elenco
        ' The grid cannot be edited by typing, but rows can still be deleted from the keyboard.
        ' Such deletions reach the collection through the UserDeletingRow handler. Full-row
        ' multi-selection is what the copy, delete and search buttons iterate over.
        c_cptp.ReadOnly = True
        c_cptp.AllowUserToAddRows = False
        c_cptp.AllowUserToDeleteRows = True
        c_cptp.MultiSelect = True
        c_cptp.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Columns are predefined, so only "Nome" and "Note" are shown, bound by property name.
        ' Sorting stays off, which keeps each grid row index equal to the index the handlers pass
        ' to ProvaCpt and CptElimina.
        c_cptp.AutoGenerateColumns = False
        c_colp_nome.DataPropertyName = "Nome"
        c_colp_nome.ReadOnly = False 'false perche' questo cambiamento viene recepito nel dataset
        c_colp_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_colp_desc.DataPropertyName = "Note"
        c_colp_desc.ReadOnly = False 'false perche' questo cambiamento viene recepito nel dataset
        c_colp_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        c_bss.AllowNew = False 'Per evitare il record aggiunto in coda all'elenco
        c_cpts.ReadOnly = True
        c_cpts.AllowUserToAddRows = False
        c_cpts.AllowUserToDeleteRows = True
        c_cpts.MultiSelect = True
        c_cpts.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        c_cpts.AutoGenerateColumns = False
        c_cols_nome.DataPropertyName = "Nome"
        c_cols_nome.ReadOnly = False 'false perche' questo cambiamento viene recepito nel dataset
        c_cols_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_cols_desc.DataPropertyName = "Note"
        c_cols_desc.ReadOnly = False 'false perche' questo cambiamento viene recepito nel dataset
        c_cols_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        ' Refresh order: bind both grids first, then fill the detail views from their selections,
        ' then set the title and the OK button.
        CtrAggiornaPrincipale()
        CtrAggiornaSecondario()
        CtrAggiornaProvaCptPrincipale()
        CtrAggiornaProvaCptSecondaria()
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        ' OK is enabled only when both sides are loaded, since saving and copying need both
        ' collections.
        c_bt_ok.Enabled = If(m_cpp Is Nothing OrElse m_cps Is Nothing, False, True)
        Text = "Copia Prova CPT: " & CtlTitolo()
    End Sub

    Private Sub CtrAggiornaPrincipale()
        'Informazioni sul file cpt nella cartella principale
        If String.IsNullOrEmpty(m_carp) OrElse Not System.IO.Directory.Exists(m_carp) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_carp)) Then
            c_cptp_nf.Text = "        Errore: File dei dati principale inesistente."
        Else
            c_cptp_nf.Text = "        File principale: " & CtlNomeFile(CtlProveCptNome, m_carp)
        End If

        ' Clearing DataSource before assigning the collection forces a full rebind, so rows that
        ' handlers added to or removed from m_cpp since the last bind appear in the grid.
        c_bsp.SuspendBinding()
        c_bsp.DataSource = Nothing
        c_bsp.DataSource = m_cpp
        c_bsp.ResumeBinding()
        c_cptp.DataSource = c_bsp
        ' The grid is disabled when no primary data is loaded.
        c_cptp.Enabled = If(m_cpp Is Nothing, False, True)
    End Sub

    Private Sub CtrAggiornaSecondario()
        'Informazioni sul file cpt nella cartella secondario
        If String.IsNullOrEmpty(m_cars) OrElse Not System.IO.Directory.Exists(m_cars) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cars)) Then
            c_cpts_nf.Text = "        Errore: File dei dati secondario inesistente."
        Else
            c_cpts_nf.Text = "        File secondario: " & CtlNomeFile(CtlProveCptNome, m_cars)
        End If

        ' Same rebinding sequence for the secondary side.
        c_bss.SuspendBinding()
        c_bss.DataSource = Nothing
        c_bss.DataSource = m_cps
        c_bss.ResumeBinding()
        c_cpts.DataSource = c_bss
        c_cpts.Enabled = If(m_cps Is Nothing, False, True)
    End Sub

    Private Sub CtrAggiornaProvaCptPrincipale()

        'Prima riga selezionata
        Dim r As Integer = -1
        ' r becomes the index of the first entry in SelectedRows, or stays -1 with no selection.
        ' The grid's SelectedRows order is not necessarily by smallest index.
        If c_cptp.SelectedRows.Count > 0 Then
            r = c_cptp.SelectedRows(0).Index
        End If

        ' With no data or no selection, the detail view is emptied and only this side's four
        ' buttons are disabled; the other side's buttons keep their state.
        If m_cpp Is Nothing OrElse r < 0 Then
            c_cptp_dati.CtlDati = Nothing
            c_cptp_imp.Enabled = False
            c_cptp_eli.Enabled = False
            c_cptp_trn.Enabled = False
            c_cptp_tru.Enabled = False
        Else
            ' With a selection, the detail view shows that test and the buttons of both sides are
            ' enabled. Each button handler re-checks data and selection itself before acting.
            c_cptp_dati.CtlDati = m_cpp.ProvaCpt(r)
            c_cptp_imp.Enabled = True
            c_cptp_eli.Enabled = True
            c_cptp_trn.Enabled = True
            c_cptp_tru.Enabled = True

            c_cpts_imp.Enabled = True
            c_cpts_eli.Enabled = True
            c_cpts_trn.Enabled = True
            c_cpts_tru.Enabled = True
        End If
    End Sub

    Private Sub CtrAggiornaProvaCptSecondaria()

        'Prima riga selezionata
        Dim r As Integer = -1
        If c_cpts.SelectedRows.Count > 0 Then
            r = c_cpts.SelectedRows(0).Index
        End If

        ' Mirror of the primary case: an empty result disables only the secondary buttons, and a
        ' selected row enables the buttons of both sides.
        If m_cps Is Nothing OrElse r < 0 Then
            c_cpts_dati.CtlDati = Nothing
            c_cpts_imp.Enabled = False
            c_cpts_eli.Enabled = False
            c_cpts_trn.Enabled = False
            c_cpts_tru.Enabled = False
        Else
            c_cpts_dati.CtlDati = m_cps.ProvaCpt(r)
            c_cptp_imp.Enabled = True
            c_cptp_eli.Enabled = True
            c_cptp_trn.Enabled = True
            c_cptp_tru.Enabled = True

            c_cpts_imp.Enabled = True
            c_cpts_eli.Enabled = True
            c_cpts_trn.Enabled = True
            c_cpts_tru.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the part of the window title after "Copia Prova CPT: ". If the primary file is
    ''' present and the secondary is missing, the result is "ERRORE: File dei dati secondario
    ''' inesistente". If both are present, the result is the two file paths joined by " &lt;-&gt; ".
    ''' </summary>
    Private Function CtlTitolo() As String
        Dim peind As Boolean = True
        If String.IsNullOrEmpty(m_carp) OrElse Not System.IO.Directory.Exists(m_carp) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_carp)) Then
            peind = False
        End If
        Dim seind As Boolean = True
        If String.IsNullOrEmpty(m_cars) OrElse Not System.IO.Directory.Exists(m_cars) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cars)) Then
            seind = False
        End If
        If Not peind AndAlso Not seind Then
            Return "ERRORE: File dei dati inesistenti"
        ElseIf Not peind Then
            Return "ERRORE: File dei dati principale inesistente"
        ElseIf Not seind Then
            Return "ERRORE: File dei dati secondario inesistente"
        End If

        Return String.Format("{0} <-> {1}", CtlNomeFile(CtlProveCptNome, m_carp), CtlNomeFile(CtlProveCptNome, m_cars))
    End Function

    Private Sub CtlCaricaPrincipale()

        ' A missing folder or file is not reported here; the side is simply set to Nothing without
        ' a message.
        If String.IsNullOrEmpty(m_carp) OrElse Not System.IO.Directory.Exists(m_carp) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_carp)) Then
            m_cpp = Nothing
            Return
        End If

        ' A fresh collection is created and filled by CtlLeggi. If reading throws, the message is
        ' shown and the side reverts to Nothing, so no partly read data is bound.
        Try
            m_cpp = New CtlProveCpt
            CtlLeggi(CtlProveCptNome, m_carp, m_cpp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cpp = Nothing
        End Try

    End Sub

    Private Sub CtlSalvaPrincipale()

        ' Writes only when the data file already exists, so saving never creates a file in a
        ' folder that had none.
        If String.IsNullOrEmpty(m_carp) OrElse Not System.IO.Directory.Exists(m_carp) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_carp)) Then
            Return
        End If

        Try
            ' Errors are shown but not rethrown, so the OK handler still closes the dialog after a
            ' failed write.
            CtlScrivi(CtlProveCptNome, m_carp, m_cpp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub CtlCaricaSecondario()

        ' Same loading rules as the primary side: missing files give Nothing silently, and read
        ' errors are shown and give Nothing.
        If String.IsNullOrEmpty(m_cars) OrElse Not System.IO.Directory.Exists(m_cars) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cars)) Then
            m_cps = Nothing
            Return
        End If

        Try
            m_cps = New CtlProveCpt
            CtlLeggi(CtlProveCptNome, m_cars, m_cps)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cps = Nothing
        End Try

    End Sub

    Private Sub CtlSalvaSecondario()

        ' Same saving rules as the primary side: write only to an existing file and show any
        ' error.
        If String.IsNullOrEmpty(m_cars) OrElse Not System.IO.Directory.Exists(m_cars) OrElse Not System.IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cars)) Then
            Return
        End If

        Try
            CtlScrivi(CtlProveCptNome, m_cars, m_cps)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub c_cptp_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cptp.SelectionChanged
        ' Ignored while the form is updating itself. The flag is also raised during this refresh,
        ' so any selection change the refresh causes is ignored too.
        If m_eventoff Then Return
        m_eventoff = True
        CtrAggiornaProvaCptPrincipale()
        m_eventoff = False
    End Sub

    Private Sub c_cptp_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_cptp.RowPostPaint
        ' Draws a 1-based row number in the row header. Row index 0 shows "1", placed 15 pixels
        ' right and 4 pixels down from the row's top-left corner.
        If m_cpp Is Nothing Then Return
        Dim rownum As String = (e.RowIndex + 1).ToString
        Using centerFormat As New SolidBrush(c_cptp.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rownum, c_cptp.DefaultCellStyle.Font, centerFormat, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the collection in step with a keyboard deletion by removing the test at the same
    ''' index. This is skipped while the form itself is changing rows.
    ''' </summary>
    Private Sub c_cptp_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_cptp.UserDeletingRow
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        m_cpp.CptElimina(e.Row.Index)
    End Sub

    Private Sub c_cpts_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpts.SelectionChanged
        If m_eventoff Then Return
        m_eventoff = True
        CtrAggiornaProvaCptSecondaria()
        m_eventoff = False
    End Sub

    Private Sub c_cpts_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_cpts.RowPostPaint
        If m_cps Is Nothing Then Return
        Dim rownum As String = (e.RowIndex + 1).ToString
        Using centerFormat As New SolidBrush(c_cpts.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rownum, c_cpts.DefaultCellStyle.Font, centerFormat, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    Private Sub c_cpts_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_cpts.UserDeletingRow
        If m_eventoff Then Return
        If m_cps Is Nothing Then Return
        m_cps.CptElimina(e.Row.Index)
    End Sub

    ''' <summary>
    ''' Copies each selected primary test into the secondary collection as a new object built from
    ''' it. The copy's selection count is reset to zero and its last selection date is cleared, so
    ''' it starts without usage history.
    ''' </summary>
    Private Sub c_cptp_imp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cptp_imp.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cptp.SelectedRows.Count <= 0 Then Return

        Dim p As CtlProvaCpt
        Dim s As CtlProvaCpt
        For j As Integer = 0 To c_cptp.SelectedRows.Count - 1
            s = m_cpp.ProvaCpt(c_cptp.SelectedRows(j).Index)
            p = New CtlProvaCpt(s)
            p.CtlNumeroScelte = 0
            p.CtlDataUltimaScelta = Nothing
            m_cps.CptAggiungi(p)
        Next
        ' After rebinding, the copied tests are the last rows of the secondary grid, and they are
        ' selected counting back from the end. For example, copying 3 tests into a list of 10
        ' leaves 13 rows and selects rows 12, 11 and 10. The primary selection count is still
        ' valid here because only the secondary grid was rebound.
        m_eventoff = True
        CtrAggiornaSecondario()
        c_cpts.ClearSelection()
        For j As Integer = 0 To c_cptp.SelectedRows.Count - 1
            c_cpts.Rows(c_cpts.RowCount - 1 - j).Selected = True
        Next
        CtrAggiornaProvaCptSecondaria()
        m_eventoff = False
    End Sub

    Private Sub c_cptp_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cptp_eli.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return

        'Prima riga selezionata
        Dim r As Integer = -1
        If c_cptp.SelectedRows.Count > 0 Then
            r = c_cptp.SelectedRows(0).Index
        End If

        ' Indices are collected and sorted ascending, then removed from the highest down, so no
        ' removal shifts a position still waiting to be removed. For example, selected rows 5, 2
        ' and 7 become 2, 5, 7 and are removed as 7, 5, 2.
        Dim idx(c_cptp.SelectedRows.Count - 1) As Integer
        For j As Integer = 0 To c_cptp.SelectedRows.Count - 1
            idx(j) = c_cptp.SelectedRows(j).Index
        Next
        Array.Sort(idx)
        For j As Integer = idx.Length - 1 To 0 Step -1
            m_cpp.CptElimina(idx(j))
        Next
        m_eventoff = True
        CtrAggiornaPrincipale()
        c_cptp.ClearSelection()
        ' Reselects whatever row now sits where the first selected row was, or the last row if
        ' that position is past the end. If no rows are left, nothing is selected and the detail
        ' view empties.
        If r >= 0 AndAlso r <= c_cptp.Rows.Count - 1 Then
            c_cptp.Rows(r).Selected = True
        ElseIf c_cptp.Rows.Count > 0 Then
            c_cptp.Rows(c_cptp.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaProvaCptPrincipale()
        m_eventoff = False
    End Sub

    Private Sub c_cptp_trn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cptp_trn.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cptp.SelectedRows.Count <= 0 Then Return

        ' Selects in the secondary grid every test whose Nome equals the Nome of any selected
        ' primary test, so matches for several primary rows add up. The indices returned by
        ' Sda.VetCercaPredicato are used directly as secondary grid rows.
        m_eventoff = True
        c_cpts.ClearSelection()
        For j As Integer = 0 To c_cptp.SelectedRows.Count - 1
            Dim p As CtlProvaCpt = m_cpp.ProvaCpt(c_cptp.SelectedRows(j).Index)
            Dim cps As New PredCptNome(p.Nome)
            Dim r As Integer() = Sda.VetCercaPredicato(m_cps, AddressOf cps.Verifica, True)
            For l As Integer = 0 To r.Length - 1
                c_cpts.Rows(r(l)).Selected = True
            Next
        Next
        CtrAggiornaProvaCptSecondaria()
        ' Focus moves to the grid where the matches were selected.
        c_cpts.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Holds a name so that its Verifica method can be passed as a predicate delegate. Verifica
    ''' compares Nome with the "=" operator.
    ''' </summary>
    Private Class PredCptNome
        Private m_n As String
        Friend Sub New(ByVal n As String)
            m_n = n
        End Sub

        Friend Function Verifica(ByVal v As CtlProvaCpt) As Boolean
            Return v.Nome = m_n
        End Function

    End Class


    ''' <summary>
    ''' Works like the name search, but matches the secondary tests for which CptUguali on the
    ''' selected primary test returns True.
    ''' </summary>
    Private Sub c_cptp_tru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cptp_tru.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cptp.SelectedRows.Count <= 0 Then Return

        m_eventoff = True
        c_cpts.ClearSelection()
        For j As Integer = 0 To c_cptp.SelectedRows.Count - 1
            Dim p As CtlProvaCpt = m_cpp.ProvaCpt(c_cptp.SelectedRows(j).Index)
            Dim cps As New PredCptUguale(p)
            Dim r As Integer() = Sda.VetCercaPredicato(m_cps, AddressOf cps.Verifica, True)
            For l As Integer = 0 To r.Length - 1
                c_cpts.Rows(r(l)).Selected = True
            Next
        Next
        CtrAggiornaProvaCptSecondaria()
        c_cpts.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Holds the reference test so that its CptUguali can be passed as a predicate delegate.
    ''' </summary>
    Private Class PredCptUguale
        Private m_s As CtlProvaCpt
        Friend Sub New(ByVal s As CtlProvaCpt)
            m_s = s
        End Sub

        Friend Function Verifica(ByVal v As CtlProvaCpt) As Boolean
            Return m_s.CptUguali(v)
        End Function

    End Class


    ''' <summary>
    ''' Mirror of the primary copy: selected secondary tests are copied into the primary collection
    ''' with their history reset. The appended rows at the end of the primary grid are then
    ''' selected.
    ''' </summary>
    Private Sub c_cpts_imp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpts_imp.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cpts.SelectedRows.Count <= 0 Then Return
        Dim p As CtlProvaCpt
        Dim s As CtlProvaCpt

        For j As Integer = 0 To c_cpts.SelectedRows.Count - 1
            s = m_cps.ProvaCpt(c_cpts.SelectedRows(j).Index)
            p = New CtlProvaCpt(s)
            p.CtlNumeroScelte = 0
            p.CtlDataUltimaScelta = Nothing
            m_cpp.CptAggiungi(p)
        Next


        m_eventoff = True
        CtrAggiornaPrincipale()
        c_cptp.ClearSelection()
        For j As Integer = 0 To c_cpts.SelectedRows.Count - 1
            c_cptp.Rows(c_cptp.RowCount - 1 - j).Selected = True
        Next
        CtrAggiornaProvaCptPrincipale()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Mirror of the primary delete, with the same descending removal and the same reselection
    ''' rule.
    ''' </summary>
    Private Sub c_cpts_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpts_eli.Click
        If m_eventoff Then Return
        If m_cps Is Nothing Then Return

        'Prima riga selezionata
        Dim r As Integer = -1
        If c_cpts.SelectedRows.Count > 0 Then
            r = c_cpts.SelectedRows(0).Index
        End If
        Dim idx(c_cpts.SelectedRows.Count - 1) As Integer
        For j As Integer = 0 To c_cpts.SelectedRows.Count - 1
            idx(j) = c_cpts.SelectedRows(j).Index
        Next
        Array.Sort(idx)
        For j As Integer = idx.Length - 1 To 0 Step -1
            m_cps.CptElimina(idx(j))
        Next
        m_eventoff = True
        CtrAggiornaSecondario()
        c_cpts.ClearSelection()
        If r >= 0 AndAlso r <= c_cpts.Rows.Count - 1 Then
            c_cpts.Rows(r).Selected = True
        ElseIf c_cpts.Rows.Count > 0 Then
            c_cpts.Rows(c_cpts.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaProvaCptSecondaria()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Name search in the other direction: selects primary rows whose Nome matches any selected
    ''' secondary test.
    ''' </summary>
    Private Sub c_cpts_trn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpts_trn.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cpts.SelectedRows.Count <= 0 Then Return
        m_eventoff = True
        c_cptp.ClearSelection()
        For j As Integer = 0 To c_cpts.SelectedRows.Count - 1
            Dim s As CtlProvaCpt = m_cps.ProvaCpt(c_cpts.SelectedRows(j).Index)
            Dim cpp As New PredCptNome(s.Nome)
            Dim r As Integer() = Sda.VetCercaPredicato(m_cpp, AddressOf cpp.Verifica, True)
            For l As Integer = 0 To r.Length - 1
                c_cptp.Rows(r(l)).Selected = True
            Next
        Next
        CtrAggiornaProvaCptPrincipale()
        c_cptp.Focus()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Content search in the other direction, using CptUguali of each selected secondary test.
    ''' </summary>
    Private Sub c_cpts_tru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpts_tru.Click
        If m_eventoff Then Return
        If m_cpp Is Nothing Then Return
        If m_cps Is Nothing Then Return
        If c_cpts.SelectedRows.Count <= 0 Then Return
        m_eventoff = True
        c_cptp.ClearSelection()
        For j As Integer = 0 To c_cpts.SelectedRows.Count - 1
            Dim s As CtlProvaCpt = m_cps.ProvaCpt(c_cpts.SelectedRows(j).Index)
            Dim cpp As New PredCptUguale(s)
            Dim r As Integer() = Sda.VetCercaPredicato(m_cpp, AddressOf cpp.Verifica, True)
            For l As Integer = 0 To r.Length - 1
                c_cptp.Rows(r(l)).Selected = True
            Next
        Next
        CtrAggiornaProvaCptPrincipale()
        c_cptp.Focus()
        m_eventoff = False
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Return

        ' Both collections are written one after the other. The dialog closes with OK even if one
        ' of the writes showed an error.
        CtlSalvaPrincipale()
        CtlSalvaSecondario()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Return

        ' Closes without writing, so every copy and deletion made in the dialog is left out of the
        ' files.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub c_panp0_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_panp0.Paint
        ' The primary side's panels are filled solid blue.
        e.Graphics.Clear(Color.Blue)
    End Sub

    Private Sub c_panp1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_panp1.Paint
        e.Graphics.Clear(Color.Blue)
    End Sub

    Private Sub c_pans0_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pans0.Paint
        ' The secondary side's panels are filled solid green.
        e.Graphics.Clear(Color.Green)
    End Sub

    Private Sub c_pans1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pans1.Paint
        e.Graphics.Clear(Color.Green)
    End Sub

End Class
