''' <summary>
''' A dialog that loads two collections of CtlProvaSpt entries, one from a principal folder and one
''' from a secondary folder, and lets the user copy, delete and locate matching entries between
''' them. Each collection has its own grid and detail control. The loaders set m_cpp or m_cps to
''' Nothing when the file is missing or unreadable, and every CtrAggiorna* refresher derives grid
''' binding, labels and button states from those two fields. m_eventoff is shared by all handlers:
''' it is raised around every programmatic refresh so that SelectionChanged and button events raised
''' in the middle are ignored. Edits stay in memory until OK writes both files back; Cancel closes
''' without writing.
''' </summary>
Public Class EstFrmCtlProveSptCopia
    ''' <summary>
    ''' Starts True so that events raised by InitializeComponent and by the first binding are
    ''' ignored until the constructor clears it at the end.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Public Sub New()
        InitializeComponent()
        ' The starting title and folders are read from QuasaRix.Direttori; callers can change
        ' them afterwards through the properties.
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_carp = QuasaRix.Direttori.ddol.dircus
        m_cars = QuasaRix.Direttori.ddol.dirlav
        ' Both collections start empty; the loaders replace them only when the file exists and
        ' reads without error.
        m_cpp = Nothing
        m_cps = Nothing
        ' Loading must come before CtrImposta, because CtrImposta binds the grids to whatever
        ' m_cpp and m_cps hold at that moment.
        CtlCaricaPrincipale()
        CtlCaricaSecondario()
        CtrImposta()
        m_eventoff = False
    End Sub
#Region "Controllo"
    Private m_titoloprog As String
    Private m_carp As String
    Private m_cars As String
    ''' <summary>
    ''' Nothing here means no principal collection, which disables the principal grid and the OK
    ''' button; m_cps plays the same role for the secondary side.
    ''' </summary>
    Private m_cpp As CtlProveSpt
    Private m_cps As CtlProveSpt
    Public Property CtlTitoloProg() As String
        Get
            Return m_titoloprog
        End Get
        Set(ByVal value As String)
            ' Nothing is refreshed here; the title is only read later as the caption of error
            ' message boxes.
            m_titoloprog = value
        End Set
    End Property
    Public Property CtlCartellaPrincipale() As String
        Get
            Return m_carp
        End Get
        Set(ByVal value As String)
            ' The comparison ignores case, so switching from "C:\Dati" to "c:\dati" counts as the
            ' same folder and keeps the loaded collection. When the folder does change, reloading
            ' replaces m_cpp and drops any unsaved edits.
            If String.Compare(m_carp, value, True) = 0 Then Exit Property
            m_carp = value
            ' Events are muted because rebinding resets grid selections and would fire
            ' SelectionChanged while the state is only half updated.
            m_eventoff = True
            CtlCaricaPrincipale()
            CtrAggiornaPrincipale()
            CtrAggiorna()
            ' Both detail refreshers run because each one also enables the other side's buttons,
            ' so refreshing only one side could leave stale button states.
            CtrAggiornaProvaSptPrincipale()
            CtrAggiornaProvaSptSecondaria()
            m_eventoff = False
        End Set
    End Property
    Public Property CtlCartellaSecondaria() As String
        Get
            Return m_cars
        End Get
        Set(ByVal value As String)
            If String.Compare(m_cars, value, True) = 0 Then Exit Property
            m_cars = value
            ' Same sequence as the principal folder, applied to the secondary side.
            m_eventoff = True
            CtlCaricaSecondario()
            CtrAggiornaSecondario()
            CtrAggiorna()
            CtrAggiornaProvaSptPrincipale()
            CtrAggiornaProvaSptSecondaria()
            m_eventoff = False
        End Set
    End Property
#End Region
#Region "Metodi"
#Region "Aggiornamento"
    ''' <summary>
    ''' Runs once from the constructor. It gives both grids the same setup: grid-level read-only, no
    ''' new rows, multi-row full-row selection, and user row deletion allowed, which is routed
    ''' through UserDeletingRow. Columns are bound by hand to Nome and Note and cannot be sorted, so
    ''' row order always follows collection order. It ends with the first full refresh.
    ''' </summary>
    Private Sub CtrImposta()
        c_bsp.AllowNew = False
        c_sptp.ReadOnly = True
        c_sptp.AllowUserToAddRows = False
        c_sptp.AllowUserToDeleteRows = True
        c_sptp.MultiSelect = True
        c_sptp.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        c_sptp.AutoGenerateColumns = False
        c_colp_nome.DataPropertyName = "Nome"
        c_colp_nome.ReadOnly = False
        c_colp_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_colp_desc.DataPropertyName = "Note"
        c_colp_desc.ReadOnly = False
        c_colp_desc.SortMode = DataGridViewColumnSortMode.NotSortable
        c_bss.AllowNew = False
        c_spts.ReadOnly = True
        c_spts.AllowUserToAddRows = False
        c_spts.AllowUserToDeleteRows = True
        c_spts.MultiSelect = True
        c_spts.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        c_spts.AutoGenerateColumns = False
        c_cols_nome.DataPropertyName = "Nome"
        c_cols_nome.ReadOnly = False
        c_cols_nome.SortMode = DataGridViewColumnSortMode.NotSortable
        c_cols_desc.DataPropertyName = "Note"
        c_cols_desc.ReadOnly = False
        c_cols_desc.SortMode = DataGridViewColumnSortMode.NotSortable
        CtrAggiornaPrincipale()
        CtrAggiornaSecondario()
        CtrAggiornaProvaSptPrincipale()
        CtrAggiornaProvaSptSecondaria()
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        ' OK requires both collections; for example, a missing secondary file disables OK even if
        ' the principal side was edited.
        c_bt_ok.Enabled = Not (m_cpp Is Nothing OrElse m_cps Is Nothing)
        Me.Text = "Copia Prova SPT: " & CtlTitolo()
    End Sub
    ''' <summary>
    ''' Shows either the file path or an error in the label, then rebinds c_bsp. The binding is
    ''' cleared first so the grid is rebuilt from current contents even when m_cpp is the same
    ''' object that was just added to or deleted from.
    ''' </summary>
    Private Sub CtrAggiornaPrincipale()
        If String.IsNullOrEmpty(m_carp) OrElse Not IO.Directory.Exists(m_carp) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_carp)) Then
            c_sptp_nf.Text = "        Errore: File dei dati principale inesistente."
        Else
            c_sptp_nf.Text = "        File principale: " & Est.CtlNomeFile(Est.CtlProveSptNome, m_carp)
        End If
        c_bsp.SuspendBinding()
        c_bsp.DataSource = Nothing
        c_bsp.DataSource = m_cpp
        c_bsp.ResumeBinding()
        c_sptp.DataSource = c_bsp
        ' With no collection the grid stays visible but cannot be used.
        c_sptp.Enabled = Not (m_cpp Is Nothing)
    End Sub
    Private Sub CtrAggiornaSecondario()
        If String.IsNullOrEmpty(m_cars) OrElse Not IO.Directory.Exists(m_cars) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cars)) Then
            c_spts_nf.Text = "        Errore: File dei dati secondario inesistente."
        Else
            c_spts_nf.Text = "        File secondario: " & Est.CtlNomeFile(Est.CtlProveSptNome, m_cars)
        End If
        c_bss.SuspendBinding()
        c_bss.DataSource = Nothing
        c_bss.DataSource = m_cps
        c_bss.ResumeBinding()
        c_spts.DataSource = c_bss
        c_spts.Enabled = Not (m_cps Is Nothing)
    End Sub
    ''' <summary>
    ''' Only the first entry of SelectedRows is shown in the detail control. With no collection or
    ''' no selection, only the principal buttons are disabled. With a selection, the buttons on both
    ''' sides are enabled, although the secondary ones still do nothing while m_cps is Nothing.
    ''' </summary>
    Private Sub CtrAggiornaProvaSptPrincipale()
        Dim indice As Integer = -1
        If c_sptp.SelectedRows.Count > 0 Then indice = c_sptp.SelectedRows(0).Index

        If m_cpp Is Nothing OrElse indice < 0 Then
            c_sptp_dati.CtlDati = Nothing
            c_sptp_imp.Enabled = False
            c_sptp_eli.Enabled = False
            c_sptp_trn.Enabled = False
            c_sptp_tru.Enabled = False
        Else
            ' A grid row index is used directly as a collection position; this holds because new
            ' rows and sorting are both disabled.
            c_sptp_dati.CtlDati = m_cpp.ProvaSpt(indice)
            c_sptp_imp.Enabled = True
            c_sptp_eli.Enabled = True
            c_sptp_trn.Enabled = True
            c_sptp_tru.Enabled = True
            c_spts_imp.Enabled = True
            c_spts_eli.Enabled = True
            c_spts_trn.Enabled = True
            c_spts_tru.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the principal refresher, with the secondary grid feeding c_spts_dati.
    ''' </summary>
    Private Sub CtrAggiornaProvaSptSecondaria()
        Dim indice As Integer = -1
        If c_spts.SelectedRows.Count > 0 Then indice = c_spts.SelectedRows(0).Index
        If m_cps Is Nothing OrElse indice < 0 Then
            c_spts_dati.CtlDati = Nothing
            c_spts_imp.Enabled = False
            c_spts_eli.Enabled = False
            c_spts_trn.Enabled = False
            c_spts_tru.Enabled = False
        Else
            c_spts_dati.CtlDati = m_cps.ProvaSpt(indice)
            c_sptp_imp.Enabled = True
            c_sptp_eli.Enabled = True
            c_sptp_trn.Enabled = True
            c_sptp_tru.Enabled = True
            c_spts_imp.Enabled = True
            c_spts_eli.Enabled = True
            c_spts_trn.Enabled = True
            c_spts_tru.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Uses the same file-existence test as the loaders. It reports which side is missing, or both,
    ''' and otherwise returns "pathP &lt;-&gt; pathS". It checks the disk, not whether loading
    ''' succeeded, so a file that exists but failed to read still shows its path.
    ''' </summary>
    Private Function CtlTitolo() As String
        Dim okp As Boolean = True
        If String.IsNullOrEmpty(m_carp) OrElse Not IO.Directory.Exists(m_carp) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_carp)) Then
            okp = False
        End If
        Dim oks As Boolean = True
        If String.IsNullOrEmpty(m_cars) OrElse Not IO.Directory.Exists(m_cars) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cars)) Then
            oks = False
        End If
        If Not okp AndAlso Not oks Then Return "ERRORE: File dei dati inesistenti"
        If Not okp Then Return "ERRORE: File dei dati principale inesistente"
        If Not oks Then Return "ERRORE: File dei dati secondario inesistente"
        Return String.Format("{0} <-> {1}", Est.CtlNomeFile(Est.CtlProveSptNome, m_carp), Est.CtlNomeFile(Est.CtlProveSptNome, m_cars))
    End Function
#End Region
#Region "Archivio"
    ''' <summary>
    ''' Always builds a fresh collection and never merges into the old one. On any exception the
    ''' message is shown and m_cpp is set back to Nothing, so a partly read collection is never
    ''' kept.
    ''' </summary>
    Private Sub CtlCaricaPrincipale()
        If String.IsNullOrEmpty(m_carp) OrElse Not IO.Directory.Exists(m_carp) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_carp)) Then
            m_cpp = Nothing
            Return
        End If
        Try
            m_cpp = New CtlProveSpt
            Est.CtlLeggi(Est.CtlProveSptNome, m_carp, m_cpp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cpp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes back only when the target file still exists, so it never creates a new file. Errors
    ''' are reported but do not stop the caller.
    ''' </summary>
    Private Sub CtlSalvaPrincipale()
        If String.IsNullOrEmpty(m_carp) OrElse Not IO.Directory.Exists(m_carp) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_carp)) Then Return
        Try
            Est.CtlScrivi(Est.CtlProveSptNome, m_carp, m_cpp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the principal loader, for the secondary folder.
    ''' </summary>
    Private Sub CtlCaricaSecondario()
        If String.IsNullOrEmpty(m_cars) OrElse Not IO.Directory.Exists(m_cars) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cars)) Then
            m_cps = Nothing
            Return
        End If
        Try
            m_cps = New CtlProveSpt
            Est.CtlLeggi(Est.CtlProveSptNome, m_cars, m_cps)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cps = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same as the principal save, for m_cps.
    ''' </summary>
    Private Sub CtlSalvaSecondario()
        If String.IsNullOrEmpty(m_cars) OrElse Not IO.Directory.Exists(m_cars) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cars)) Then Return
        Try
            Est.CtlScrivi(Est.CtlProveSptNome, m_cars, m_cps)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#End Region
#Region " Eventi"
    ''' <summary>
    ''' Muted while other code changes the selection; the guard stays up during the refresh so the
    ''' detail update cannot re-enter itself.
    ''' </summary>
    Private Sub c_sptp_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_sptp.SelectionChanged
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrAggiornaProvaSptPrincipale()
        m_eventoff = False
    End Sub
    Private Sub c_sptp_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles c_sptp.RowPostPaint
        If m_cpp Is Nothing Then Exit Sub
        ' Row numbers are shown starting from one: row index 0 is drawn as "1", 15 px right and 4
        ' px down from the row's top-left corner.
        Dim rowNumber As String = (e.RowIndex + 1).ToString()
        Using brush As New SolidBrush(c_sptp.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowNumber, c_sptp.DefaultCellStyle.Font, brush, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    ''' <summary>
    ''' Fires for each row the user deletes with the Delete key, before the grid removes it; the
    ''' same index is removed from m_cpp.
    ''' </summary>
    Private Sub c_sptp_UserDeletingRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs) Handles c_sptp.UserDeletingRow
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        m_cpp.SptElimina(e.Row.Index)
    End Sub

    Private Sub c_spts_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_spts.SelectionChanged
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrAggiornaProvaSptSecondaria()
        m_eventoff = False
    End Sub
    Private Sub c_spts_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles c_spts.RowPostPaint
        If m_cps Is Nothing Then Exit Sub
        Dim rowNumber As String = (e.RowIndex + 1).ToString()
        Using brush As New SolidBrush(c_spts.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowNumber, c_spts.DefaultCellStyle.Font, brush, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    Private Sub c_spts_UserDeletingRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs) Handles c_spts.UserDeletingRow
        If m_eventoff Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        m_cps.SptElimina(e.Row.Index)
    End Sub

    ''' <summary>
    ''' Copies each selected principal entry into the secondary collection. The copy constructor is
    ''' used, then CtlNumeroScelte is reset to 0 and CtlDataUltimaScelta to Nothing through the
    ''' CtlElemento view, so each copy starts without that history.
    ''' </summary>
    Private Sub c_sptp_imp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_sptp_imp.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_sptp.SelectedRows.Count <= 0 Then Exit Sub
        For i As Integer = 0 To c_sptp.SelectedRows.Count - 1
            Dim vp As CtlProvaSpt = m_cpp.ProvaSpt(c_sptp.SelectedRows(i).Index)
            Dim vs As New CtlProvaSpt(vp)
            CType(vs, CtlElemento).CtlNumeroScelte = 0
            CType(vs, CtlElemento).CtlDataUltimaScelta = Nothing
            m_cps.SptAggiungi(vs)
        Next
        m_eventoff = True
        ' Rebinding happens before the new rows are selected, because the grid would not yet
        ' contain the added rows.
        CtrAggiornaSecondario()
        c_spts.ClearSelection()
        ' The count of selected principal rows has not changed, since only the secondary grid was
        ' rebound. For example, 3 copies added to 10 rows give 13 rows, and the loop selects rows
        ' 12, 11 and 10.
        For i As Integer = 0 To c_sptp.SelectedRows.Count - 1
            c_spts.Rows(c_spts.RowCount - 1 - i).Selected = True
        Next
        CtrAggiornaProvaSptSecondaria()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Deletes every selected principal entry, then restores a selection near where it was.
    ''' </summary>
    Private Sub c_sptp_eli_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_sptp_eli.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        Dim icback As Integer = -1
        If c_sptp.SelectedRows.Count > 0 Then icback = c_sptp.SelectedRows(0).Index
        ' With no selection this declares ids(-1), an empty array, so nothing is deleted.
        Dim ids(c_sptp.SelectedRows.Count - 1) As Integer
        For i As Integer = 0 To c_sptp.SelectedRows.Count - 1
            ids(i) = c_sptp.SelectedRows(i).Index
        Next
        ' Indices are deleted from highest to lowest so each removal cannot shift positions still
        ' waiting to be deleted; for example, a selection {5, 2, 7} is sorted to 2, 5, 7 and
        ' deleted as 7, 5, 2.
        Array.Sort(ids)
        For i As Integer = ids.Length - 1 To 0 Step -1
            m_cpp.SptElimina(ids(i))
        Next
        m_eventoff = True
        CtrAggiornaPrincipale()
        c_sptp.ClearSelection()
        ' Reselects the old first-selected index if it still exists, otherwise the last row. For
        ' example, deleting rows 8 and 9 of 10 leaves 8 rows; index 8 is out of range, so row 7 is
        ' selected.
        If icback >= 0 AndAlso icback <= c_sptp.Rows.Count - 1 Then
            c_sptp.Rows(icback).Selected = True
        ElseIf c_sptp.Rows.Count > 0 Then
            c_sptp.Rows(c_sptp.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaProvaSptPrincipale()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' For each selected principal entry, selects every secondary row whose Nome matches. The
    ''' secondary selection is cleared once before the loop, so matches for all entries add up.
    ''' Indices returned by Sda.VetCercaPredicato are used directly as row indices.
    ''' </summary>
    Private Sub c_sptp_trn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_sptp_trn.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_sptp.SelectedRows.Count <= 0 Then Exit Sub
        m_eventoff = True
        c_spts.ClearSelection()
        For i As Integer = 0 To c_sptp.SelectedRows.Count - 1
            Dim v As CtlProvaSpt = m_cpp.ProvaSpt(c_sptp.SelectedRows(i).Index)
            Dim c As New PredSptNome(v.Nome)
            Dim iu() As Integer = Sda.VetCercaPredicato(Of CtlProvaSpt)(m_cps, AddressOf c.Verifica, True)
            For j As Integer = 0 To iu.Length - 1
                c_spts.Rows(iu(j)).Selected = True
            Next
        Next
        CtrAggiornaProvaSptSecondaria()
        ' Focus moves to the grid that now shows the matches.
        c_spts.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Same search as the name search, but matching uses PredSptUguale, that is SptUguali, instead
    ''' of the name alone.
    ''' </summary>
    Private Sub c_sptp_tru_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_sptp_tru.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_sptp.SelectedRows.Count <= 0 Then Exit Sub
        m_eventoff = True
        c_spts.ClearSelection()
        For i As Integer = 0 To c_sptp.SelectedRows.Count - 1
            Dim v As CtlProvaSpt = m_cpp.ProvaSpt(c_sptp.SelectedRows(i).Index)
            Dim c As New PredSptUguale(v)
            Dim iu() As Integer = Sda.VetCercaPredicato(Of CtlProvaSpt)(m_cps, AddressOf c.Verifica, True)
            For j As Integer = 0 To iu.Length - 1
                c_spts.Rows(iu(j)).Selected = True
            Next
        Next
        CtrAggiornaProvaSptSecondaria()
        c_spts.Focus()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Mirror of the principal-to-secondary copy: secondary entries are copied into m_cpp with the
    ''' same reset fields, and the last rows of the principal grid are selected.
    ''' </summary>
    Private Sub c_spts_imp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_spts_imp.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_spts.SelectedRows.Count <= 0 Then Exit Sub
        For i As Integer = 0 To c_spts.SelectedRows.Count - 1
            Dim vs As CtlProvaSpt = m_cps.ProvaSpt(c_spts.SelectedRows(i).Index)
            Dim vp As New CtlProvaSpt(vs)
            CType(vp, CtlElemento).CtlNumeroScelte = 0
            CType(vp, CtlElemento).CtlDataUltimaScelta = Nothing
            m_cpp.SptAggiungi(vp)
        Next
        m_eventoff = True
        CtrAggiornaPrincipale()
        c_sptp.ClearSelection()
        For i As Integer = 0 To c_spts.SelectedRows.Count - 1
            c_sptp.Rows(c_sptp.RowCount - 1 - i).Selected = True
        Next
        CtrAggiornaProvaSptPrincipale()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Mirror of the principal deletion, applied to m_cps and the secondary grid.
    ''' </summary>
    Private Sub c_spts_eli_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_spts_eli.Click
        If m_eventoff Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        Dim icback As Integer = -1
        If c_spts.SelectedRows.Count > 0 Then icback = c_spts.SelectedRows(0).Index
        Dim ids(c_spts.SelectedRows.Count - 1) As Integer
        For i As Integer = 0 To c_spts.SelectedRows.Count - 1
            ids(i) = c_spts.SelectedRows(i).Index
        Next
        Array.Sort(ids)
        For i As Integer = ids.Length - 1 To 0 Step -1
            m_cps.SptElimina(ids(i))
        Next
        m_eventoff = True
        CtrAggiornaSecondario()
        c_spts.ClearSelection()
        If icback >= 0 AndAlso icback <= c_spts.Rows.Count - 1 Then
            c_spts.Rows(icback).Selected = True
        ElseIf c_spts.Rows.Count > 0 Then
            c_spts.Rows(c_spts.Rows.Count - 1).Selected = True
        End If
        CtrAggiornaProvaSptSecondaria()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Searches by name in the opposite direction: selected secondary entries select matching
    ''' principal rows.
    ''' </summary>
    Private Sub c_spts_trn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_spts_trn.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_spts.SelectedRows.Count <= 0 Then Exit Sub
        m_eventoff = True
        c_sptp.ClearSelection()
        For i As Integer = 0 To c_spts.SelectedRows.Count - 1
            Dim v As CtlProvaSpt = m_cps.ProvaSpt(c_spts.SelectedRows(i).Index)
            Dim c As New PredSptNome(v.Nome)
            Dim iu() As Integer = Sda.VetCercaPredicato(Of CtlProvaSpt)(m_cpp, AddressOf c.Verifica, True)
            For j As Integer = 0 To iu.Length - 1
                c_sptp.Rows(iu(j)).Selected = True
            Next
        Next
        CtrAggiornaProvaSptPrincipale()
        c_sptp.Focus()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Searches with SptUguali in the opposite direction, from secondary entries to principal rows.
    ''' </summary>
    Private Sub c_spts_tru_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_spts_tru.Click
        If m_eventoff Then Exit Sub
        If m_cpp Is Nothing Then Exit Sub
        If m_cps Is Nothing Then Exit Sub
        If c_spts.SelectedRows.Count <= 0 Then Exit Sub
        m_eventoff = True
        c_sptp.ClearSelection()
        For i As Integer = 0 To c_spts.SelectedRows.Count - 1
            Dim v As CtlProvaSpt = m_cps.ProvaSpt(c_spts.SelectedRows(i).Index)
            Dim c As New PredSptUguale(v)
            Dim iu() As Integer = Sda.VetCercaPredicato(Of CtlProvaSpt)(m_cpp, AddressOf c.Verifica, True)
            For j As Integer = 0 To iu.Length - 1
                c_sptp.Rows(iu(j)).Selected = True
            Next
        Next
        CtrAggiornaProvaSptPrincipale()
        c_sptp.Focus()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Stores a name so its Verifica method can be passed by AddressOf as the predicate for
    ''' Sda.VetCercaPredicato.
    ''' </summary>
    Private Class PredSptNome
        Private m_n As String
        Friend Sub New(ByVal n As String)
            m_n = n
        End Sub
        Friend Function Verifica(ByVal v As CtlProvaSpt) As Boolean
            ' VB's string = treats Nothing and "" as equal, so an entry with no name matches
            ' entries whose name is empty.
            Return v.Nome = m_n
        End Function
    End Class
    ''' <summary>
    ''' Stores the reference entry and delegates every comparison to its SptUguali.
    ''' </summary>
    Private Class PredSptUguale
        Private m_s As CtlProvaSpt
        Friend Sub New(ByVal s As CtlProvaSpt)
            m_s = s
        End Sub
        Friend Function Verifica(ByVal v As CtlProvaSpt) As Boolean
            Return m_s.SptUguali(v)
        End Function
    End Class

    ''' <summary>
    ''' Saves the principal file first and then the secondary one. An error in either is shown, but
    ''' the other is still saved and the dialog still closes with OK.
    ''' </summary>
    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        CtlSalvaPrincipale()
        CtlSalvaSecondario()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Nothing is written, so all copies and deletions made in this dialog are discarded.
    ''' </summary>
    Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Panels on the principal side are filled blue and those on the secondary side green, to tell
    ''' the two collections apart.
    ''' </summary>
    Private Sub c_panp0_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles c_panp0.Paint
        e.Graphics.Clear(Color.Blue)
    End Sub
    Private Sub c_panp1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles c_panp1.Paint
        e.Graphics.Clear(Color.Blue)
    End Sub
    Private Sub c_pans0_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles c_pans0.Paint
        e.Graphics.Clear(Color.Green)
    End Sub
    Private Sub c_pans1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles c_pans1.Paint
        e.Graphics.Clear(Color.Green)
    End Sub
#End Region

End Class
