''' <summary>
''' Dialog that searches a work folder, and optionally its subfolders, for files that contain
''' stratigraphies. It lists those files grouped by file type and returns the stratigraphies of the
''' checked rows. The search runs through c_msg: c_legstr_Click installs EseguiElencoFile as its
''' function and starts it, and the recursive folder walk fills m_ef. When the run ends, the handler
''' rebuilds the list from m_ef and re-enables the controls. Rows of c_lisfil are added in m_ef
''' order, so a row index is also an index into m_ef, which StratigrafieSelezionate relies on.
''' Changing the folder or the subfolder option empties both m_ef and the list, and every handler
''' except interrupt refuses to act while a run is in progress.
''' </summary>
Friend Class EstFrmCtlStratigrafieImporta
    Inherits Form

    Friend Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_cr = QuasaRix.Direttori.ddol.dirlav
        m_ef = New List(Of FileDati)

        ' With m_ef still empty, this only builds the columns and leaves the list with no rows or
        ' groups.
        CtlAggiornaLista()
        c_carlav.Text = m_cr
        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_msg.MsgSvuota()
        c_msg.MsgAggiungi("Avviare la ricerca delle stratigrafie!", String.Empty, Msg.TipoMessaggio.Informazione)

        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Raised around programmatic changes to controls so that event handlers checking it return at
    ''' once instead of reacting as if the user had acted.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_cr As String
    ''' <summary>
    ''' Results of the last search, in the same order as the rows of c_lisfil; replaced or cleared
    ''' whenever the folder or options change.
    ''' </summary>
    Private m_ef As List(Of FileDati)

    ''' <summary>
    ''' Holds one searched file: its path, its detected save type, its creation time and the
    ''' stratigraphies read from it.
    ''' </summary>
    Private Class FileDati
        Private m_nf As String
        Private m_tf As MideVan.Est.TipoFileSalvataggio
        Private m_df As Date
        Private m_st As CtlStratigrafia()

        ''' <summary>
        ''' Reads the file with the type detected from it and returns Nothing when no stratigraphy
        ''' comes back, so the search keeps only files that yield at least one.
        ''' </summary>
        Friend Shared Function CreaDaNomeFile(ByVal nf As String) As FileDati
            Dim tf As MideVan.Est.TipoFileSalvataggio
            Dim st() As CtlStratigrafia
            Dim df As Date

            tf = MideVan.Est.FSlDeterminaTipoFile(nf)
            st = MideVan.Est.FSlLeggiStratigrafie(nf, tf)
            If st Is Nothing OrElse st.Length <= 0 Then Return Nothing
            df = IO.File.GetCreationTime(nf)
            Return New FileDati(nf, tf, df, st)
        End Function
        ''' <summary>
        ''' Sort order for m_ef: a null entry sorts first, then entries are compared by file type,
        ''' folder, file name without extension (both case-insensitive) and finally creation time.
        ''' </summary>
        Friend Shared Function ConfrontaPerTipoCartellaNomeData(ByVal x As FileDati, ByVal y As FileDati) As Integer
            Dim c As Integer, f As Integer
            Dim cx As String, cy As String, fx As String, fy As String
            Dim dx As Date, dy As Date

            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            If x.TipoFile < y.TipoFile Then Return -1
            If x.TipoFile > y.TipoFile Then Return 1

            cx = IO.Path.GetDirectoryName(x.NomeFile)
            cy = IO.Path.GetDirectoryName(y.NomeFile)
            c = String.Compare(cx, cy, True)
            If c < 0 Then Return -1
            If c > 0 Then Return 1

            ' Example: "a.txt" and "A.dat" in the same folder with the same type tie here, because
            ' the extension is dropped and case is ignored, so their creation times decide the
            ' order.
            fx = IO.Path.GetFileNameWithoutExtension(x.NomeFile)
            fy = IO.Path.GetFileNameWithoutExtension(y.NomeFile)
            f = String.Compare(fx, fy, True)
            If f < 0 Then Return -1
            If f > 0 Then Return 1

            dx = x.DataFile
            dy = y.DataFile
            Return Date.Compare(dx, dy)

        End Function
        Friend Sub New()
            m_st = New CtlStratigrafia() {}
            m_nf = String.Empty
            m_tf = MideVan.Est.TipoFileSalvataggio.Nessuno
            m_df = Date.Now
        End Sub
        ''' <summary>
        ''' Stores the four values as given; CreaDaNomeFile calls this only after checking that st
        ''' has at least one element.
        ''' </summary>
        Friend Sub New(ByVal nf As String, ByVal tf As MideVan.Est.TipoFileSalvataggio, ByVal df As Date, ByVal st() As CtlStratigrafia)
            m_st = New CtlStratigrafia() {}
            m_nf = nf
            m_tf = tf
            m_df = df
            m_st = st
        End Sub

        Public Property NomeFile() As String
            Get
                Return m_nf
            End Get
            Set(ByVal value As String)
                m_nf = value
            End Set
        End Property
        Public Property TipoFile() As MideVan.Est.TipoFileSalvataggio
            Get
                Return m_tf
            End Get
            Set(ByVal value As MideVan.Est.TipoFileSalvataggio)
                m_tf = value
            End Set
        End Property
        Public Property DataFile() As Date
            Get
                Return m_df
            End Get
            Set(ByVal value As Date)
                m_df = value
            End Set
        End Property
        Public Property Stratigrafie() As CtlStratigrafia()
            Get
                Return m_st
            End Get
            Set(ByVal value As CtlStratigrafia())
                m_st = value
            End Set
        End Property

    End Class

    Friend Property CtlCartellaRicerca() As String
        Get
            Return m_cr
        End Get
        Set(ByVal value As String)
            ' A folder that differs only in letter case counts as unchanged and keeps the current
            ' results.
            If String.Compare(m_cr, value, True) = 0 Then Return
            m_cr = value

            ' Resets the dialog to the same state the constructor leaves it in, with events
            ' suppressed while the controls change.
            m_eventoff = True
            m_ef = New List(Of FileDati)
            CtlAggiornaLista()
            c_carlav.Text = m_cr
            c_txtfil.Enabled = False
            c_lisfil.Enabled = False
            c_msg.MsgSvuota()
            c_msg.MsgAggiungi("Avviare la ricerca delle stratigrafie!", String.Empty, Msg.TipoMessaggio.Informazione)
            m_eventoff = False

        End Set
    End Property
    Friend Function StratigrafieSelezionate() As CtlStratigrafia()
        Dim ci As ListView.CheckedIndexCollection
        Dim sl As List(Of CtlStratigrafia)
        Dim i As Integer

        ' If the list and m_ef differ in length, the row-to-entry mapping cannot be trusted, so an
        ' empty array is returned instead of reading the wrong entries.
        If c_lisfil.Items.Count <= 0 OrElse c_lisfil.Items.Count <> m_ef.Count Then
            Return New CtlStratigrafia() {}
        End If

        ci = c_lisfil.CheckedIndices
        sl = New List(Of CtlStratigrafia)
        For i = 0 To ci.Count - 1
            ' A checked row index maps directly to m_ef, because CtlAggiornaLista adds one row per
            ' entry in m_ef order. Grouping changes only how rows are displayed, not their
            ' indices.
            sl.AddRange(m_ef(ci(i)).Stratigrafie)
        Next
        Return sl.ToArray

    End Function

    ''' <summary>
    ''' Rebuilds the whole list from m_ef: columns, one group per distinct file type, and one row
    ''' per entry. BeginUpdate and EndUpdate keep it from repainting row by row.
    ''' </summary>
    Private Sub CtlAggiornaLista()
        Dim i As Integer, q As Integer
        Dim t() As MideVan.Est.TipoFileSalvataggio
        Dim l As ListView
        Dim x As ListViewItem

        l = c_lisfil

        l.BeginUpdate()
        l.CheckBoxes = True
        l.ShowGroups = True
        l.ShowItemToolTips = True
        l.View = View.Details

        l.Items.Clear()
        l.Groups.Clear()

        l.Columns.Clear()
        l.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        l.Columns.Add("Cartella", 200, HorizontalAlignment.Left)
        l.Columns.Add("Data", 100, HorizontalAlignment.Left)
        l.Columns.Add("N° stratigrafie", 80, HorizontalAlignment.Left)
        l.Columns.Add("Origine", 100, HorizontalAlignment.Left)
        l.Columns.Add("Nome Completo del File", 300, HorizontalAlignment.Left)

        ' Groups are keyed by their position in t. Since m_ef is sorted by type, the groups come
        ' out in ascending type order.
        t = TipiFileTrovati()
        For i = 0 To t.Length - 1
            l.Groups.Add(i.ToString, Est.FSlNomeTipoFile(t(i)))
        Next

        For i = 0 To m_ef.Count - 1
            x = New ListViewItem
            x.Text = IO.Path.GetFileName(m_ef(i).NomeFile)
            x.SubItems.Add(IO.Path.GetDirectoryName(m_ef(i).NomeFile))
            x.SubItems.Add(m_ef(i).DataFile.ToShortDateString)
            If m_ef(i).Stratigrafie Is Nothing OrElse m_ef(i).Stratigrafie.Length <= 0 Then
                x.SubItems.Add("0 (nessuna stratigrafia)")
                x.BackColor = Color.Red
                x.ForeColor = Color.White
                x.ToolTipText = "Questo file non contiene stratigrafie."
            Else
                x.SubItems.Add(m_ef(i).Stratigrafie.Length.ToString)
            End If
            x.SubItems.Add(Est.FSlNomeTipoFile(m_ef(i).TipoFile))
            x.SubItems.Add(m_ef(i).NomeFile)

            ' Every type in m_ef was put into t by TipiFileTrovati, so the index found here always
            ' points to an existing group.
            q = Array.IndexOf(t, m_ef(i).TipoFile)
            x.Group = l.Groups(q)
            l.Items.Add(x)
        Next
        l.EndUpdate()

    End Sub
    ''' <summary>
    ''' Returns each file type in m_ef once, in order of first appearance. For m_ef types B, A, B it
    ''' returns {B, A}.
    ''' </summary>
    Private Function TipiFileTrovati() As Est.TipoFileSalvataggio()
        Dim i As Integer, t As MideVan.Est.TipoFileSalvataggio, l As List(Of MideVan.Est.TipoFileSalvataggio)

        l = New List(Of MideVan.Est.TipoFileSalvataggio)
        For i = 0 To m_ef.Count - 1
            t = m_ef(i).TipoFile
            If Not l.Contains(t) Then l.Add(t)
        Next

        Return l.ToArray

    End Function

    ''' <summary>
    ''' Runs inside c_msg after MsgAvvia and reports through msg_dir. Partial results from a
    ''' cancelled search are still sorted and kept, so the list shows what was found before the
    ''' stop.
    ''' </summary>
    Private Sub EseguiElencoFile(ByVal msg_dir As IMsgEsecuzione)
        Try
            m_ef.Clear()

            If Not IO.Directory.Exists(m_cr) Then
                msg_dir.MsgAscoltatore.Messaggio("La cartella di lavoro non esiste o non è accessibile.", Msg.TipoMessaggio.Errore)
                Exit Sub
            End If

            EseguiElencoFileCartella(m_cr, msg_dir)

            If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then
                msg_dir.MsgAscoltatore.Messaggio("Operazione interrotta", Msg.TipoMessaggio.Avviso)
            End If

            m_ef.Sort(AddressOf FileDati.ConfrontaPerTipoCartellaNomeData)

            If m_ef.Count > 0 Then
                msg_dir.MsgAscoltatore.Messaggio(String.Format("Ricerca eseguita ({0} file validi).", m_ef.Count), Msg.TipoMessaggio.Informazione)
            Else
                msg_dir.MsgAscoltatore.Messaggio("Non vi sono file contenenti stratigrafie!", Msg.TipoMessaggio.Avviso)
            End If

        Catch ex As Exception
            ' Any exception, for example from an unreadable work folder, ends the whole search. The
            ' files read before it stay in m_ef.
            msg_dir.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first: first the files of cr, then each subfolder when c_sotcar is
    ''' checked. Cancellation is checked before each file and each subfolder, so a stop unwinds
    ''' every level of the recursion.
    ''' </summary>
    Private Sub EseguiElencoFileCartella(ByVal cr As String, ByVal msg_dir As IMsgEsecuzione)
        Dim fl() As String, cl() As String, fd As FileDati

        ' An exception here, for example on the starting folder, is not caught in this method and
        ' reaches the handler in EseguiElencoFile, which ends the search.
        fl = IO.Directory.GetFiles(cr)
        msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0}, {1} file.", cr, fl.Length), Msg.TipoMessaggio.Informazione)

        For Each s As String In fl
            If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
            fd = FileDati.CreaDaNomeFile(s)
            If fd IsNot Nothing Then
                m_ef.Add(fd)
                msg_dir.MsgAscoltatore.Messaggio(String.Format("File letto: {0}", IO.Path.GetFileName(s)), Msg.TipoMessaggio.Informazione)
            End If
        Next

        If c_sotcar.Checked Then
            cl = IO.Directory.GetDirectories(cr)
            For Each s As String In cl
                If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
                ' An access-denied subfolder is reported and skipped so the rest of the tree is
                ' still searched; other exceptions propagate upward.
                Try
                    EseguiElencoFileCartella(s, msg_dir)
                Catch ex As UnauthorizedAccessException
                    msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0} non accessibile: {1}", s, ex.Message), Msg.TipoMessaggio.Avviso)
                End Try
            Next
        End If

    End Sub

    Private Sub c_carsce_Click(sender As System.Object, e As System.EventArgs) Handles c_carsce.Click
        Dim cr As String

        ' Refuses to change the folder during a search, because EseguiElencoFile reads m_cr and
        ' fills m_ef while it runs.
        If m_eventoff Then Exit Sub

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        c_dlgcar.ShowNewFolderButton = False
        c_dlgcar.RootFolder = Environment.SpecialFolder.Desktop
        c_dlgcar.SelectedPath = m_cr
        c_dlgcar.Description = "Scelta della cartella di lavoro"
        If c_dlgcar.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        cr = c_dlgcar.SelectedPath

        ' Picking the same folder again, ignoring case, leaves the current results in place.
        If String.Compare(cr, m_cr, True) = 0 Then Exit Sub
        m_cr = cr
        c_carlav.Text = m_cr


        ' The old results belong to the previous folder, so they are discarded and the empty list
        ' is shown until a new search is run.
        m_ef.Clear()
        CtlAggiornaLista()

        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_legstr.Enabled = True
        c_legint.Enabled = False
        c_sotcar.Enabled = True

        c_msg.MsgSvuota()
        c_msg.MsgAggiungi("Nuova cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
        c_msg.MsgAggiungi("Avviare la ricerca delle stratigrafie!", String.Empty, Msg.TipoMessaggio.Informazione)


    End Sub

    Private Sub c_legstr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_legstr.Click
        If m_eventoff Then Exit Sub

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Everything except the interrupt button is disabled so that m_ef and the options cannot
        ' change while the search fills them. The end-of-run handler enables them again.
        c_carsce.Enabled = False
        c_legstr.Enabled = False
        c_legint.Enabled = True
        c_sotcar.Enabled = False
        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_bt_ok.Enabled = False
        c_seltut.Enabled = False
        c_selnul.Enabled = False
        c_bt_ann.Enabled = False

        c_msg.Focus()
        c_msg.MsgFunzione = AddressOf EseguiElencoFile
        c_msg.MsgAvvia()

    End Sub

    Private Sub c_legint_Click(sender As System.Object, e As System.EventArgs) Handles c_legint.Click
        If m_eventoff Then Exit Sub
        ' Interrupt only makes sense while a run is active; the search loops notice the request
        ' through CancellazioneRichiesta.
        If Not c_msg.MsgInEsecuzione Then Exit Sub
        c_msg.MsgInterrompi()
    End Sub

    Private Sub c_sotcar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_sotcar.CheckedChanged
        If m_eventoff Then Exit Sub

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The subfolder option changes which files the search finds, so the current results no
        ' longer match and are cleared.
        m_ef.Clear()
        CtlAggiornaLista()

        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_legstr.Enabled = True
        c_legint.Enabled = False
        c_sotcar.Enabled = True

        c_msg.MsgSvuota()
        c_msg.MsgAggiungi("Nuove opzioni per la cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
        c_msg.MsgAggiungi("Avviare la ricerca delle stratigrafie!", String.Empty, Msg.TipoMessaggio.Informazione)

    End Sub

    ''' <summary>
    ''' Fires when the search function has finished, whether it completed, was interrupted or
    ''' failed. The list is rebuilt from whatever m_ef now holds.
    ''' </summary>
    Private Sub c_msg_IsMsgEsecuzioneTerminata(sender As Object, e As EventArgs) Handles c_msg.IsMsgEsecuzioneTerminata
        CtlAggiornaLista()

        c_carsce.Enabled = True
        c_legstr.Enabled = True
        c_legint.Enabled = False
        c_sotcar.Enabled = True
        c_txtfil.Enabled = True
        c_lisfil.Enabled = True
        c_bt_ok.Enabled = True
        c_seltut.Enabled = True
        c_selnul.Enabled = True
        c_bt_ann.Enabled = True

        c_lisfil.Focus()

    End Sub

    Private Sub c_seltut_Click(sender As System.Object, e As System.EventArgs) Handles c_seltut.Click
        Dim i As Integer

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Raising m_eventoff around the loop makes any handler here that checks it return at once
        ' while the check marks change.
        m_eventoff = True
        c_lisfil.BeginUpdate()
        For i = 0 To c_lisfil.Items.Count - 1
            c_lisfil.Items(i).Checked = True
        Next
        c_lisfil.EndUpdate()
        m_eventoff = False

    End Sub
    Private Sub c_selnul_Click(sender As System.Object, e As System.EventArgs) Handles c_selnul.Click
        Dim i As Integer

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        m_eventoff = True
        c_lisfil.BeginUpdate()
        For i = 0 To c_lisfil.Items.Count - 1
            c_lisfil.Items(i).Checked = False
        Next
        c_lisfil.EndUpdate()
        m_eventoff = False

    End Sub

    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Closing with OK leaves the check marks in c_lisfil as they are, so
        ' StratigrafieSelezionate can still read the selection afterwards.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub c_bt_ann_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ann.Click

        If c_msg.MsgInEsecuzione Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Closes with Cancel and leaves m_ef and the list as they are.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub


End Class
