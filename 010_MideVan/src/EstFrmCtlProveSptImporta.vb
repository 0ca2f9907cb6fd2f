Imports System.IO

Public Class EstFrmCtlProveSptImporta

#Region "Inizializzazione"

    ''' <summary>
    ''' Starts True because assigning c_sotcar.Checked in InitializeComponent already raises
    ''' CheckedChanged through the Handles clause, and the handler must ignore it.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Friend Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        ' Chiamata necessaria per il Progettazione Windows Form.
        InitializeComponent()

        ' Imposta la cartella di lavoro
        m_cr = QuasaRix.Direttori.ddol.dirlav

        ' Svuota l'elenco file trovati
        m_ef = New List(Of FileDati)()
        ' With m_ef empty, this only builds the columns, so headers show before any search.
        CtlAggiornaLista()

        ' Carica i valori e reimposta la visibilità iniziale
        c_carlav.Text = m_cr
        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_msg.MsgSvuota()
        c_msg.MsgAggiungi("Avviare la ricerca delle prova SPT!", String.Empty, Msg.TipoMessaggio.Nessuno)

        ' Evento attivato
        m_eventoff = False

    End Sub

#End Region

#Region "Variabili"

    Private m_cr As String
    Private Class FileDati
        ''' <summary>
        ''' Returns Nothing when the file yields no SPT tests, so the caller adds only files that
        ''' hold at least one test.
        ''' </summary>
        Friend Shared Function CreaDaNomeFile(ByVal nf As String) As FileDati
            Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(nf)
            Dim ps() As CtlProvaSpt = Est.FSlLeggiProveSpt(nf, tf)
            If (ps IsNot Nothing AndAlso ps.Length > 0) Then
                ' Uses the creation time, not the last write time, as the date shown and sorted
                ' on.
                Dim df As Date = System.IO.File.GetCreationTime(nf)
                Return New FileDati(nf, tf, df, ps)
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Sort order is file type, then folder, then file name without extension, then creation
        ''' date. Folder and name compare ignoring case, and Nothing sorts first. For two files of
        ''' the same type, C:\a\z.dat comes before C:\b\a.dat, because the folder is compared before
        ''' the name.
        ''' </summary>
        Friend Shared Function ConfrontaPerTipoCartellaNomeData(ByVal x As FileDati, ByVal y As FileDati) As Integer
            If (x Is Nothing AndAlso y Is Nothing) Then Return 0
            If (x Is Nothing) Then Return -1
            If (y Is Nothing) Then Return 1
            If (x.TipoFile < y.TipoFile) Then Return -1
            If (x.TipoFile > y.TipoFile) Then Return 1
            Dim dx As String = Path.GetDirectoryName(x.NomeFile)
            Dim dy As String = Path.GetDirectoryName(y.NomeFile)
            Dim cd As Integer = String.Compare(dx, dy, True)
            If (cd < 0) Then Return -1
            If (cd > 0) Then Return 1
            Dim fx As String = Path.GetFileNameWithoutExtension(x.NomeFile)
            Dim fy As String = Path.GetFileNameWithoutExtension(y.NomeFile)
            Dim cf As Integer = String.Compare(fx, fy, True)
            If (cf < 0) Then Return -1
            If (cf > 0) Then Return 1
            Return Date.Compare(x.DataFile, y.DataFile)
        End Function
        Friend Sub New()
            m_ps = New CtlProvaSpt() {}
            m_nf = String.Empty
            m_tf = Est.TipoFileSalvataggio.Nessuno
            m_df = Date.Now
        End Sub
        Friend Sub New(ByVal nf As String, ByVal tf As Est.TipoFileSalvataggio, ByVal df As Date, ByVal ps() As CtlProvaSpt)
            m_ps = New CtlProvaSpt() {}
            m_nf = nf
            m_tf = tf
            m_df = df
            ' The array is stored as passed, so the caller and this entry share it.
            m_ps = ps
        End Sub
        Private m_nf As String
        Public Property NomeFile() As String
            Get
                Return m_nf
            End Get
            Set(ByVal nf As String)
                m_nf = nf
            End Set
        End Property
        Private m_tf As Est.TipoFileSalvataggio
        Public Property TipoFile() As Est.TipoFileSalvataggio
            Get
                Return m_tf
            End Get
            Set(ByVal tf As Est.TipoFileSalvataggio)
                m_tf = tf
            End Set
        End Property
        Private m_df As Date
        Public Property DataFile() As Date
            Get
                Return m_df
            End Get
            Set(ByVal df As Date)
                m_df = df
            End Set
        End Property
        Private m_ps() As CtlProvaSpt
        Public Property ProveSpt() As CtlProvaSpt()
            Get
                Return m_ps
            End Get
            Set(ByVal ps() As CtlProvaSpt)
                m_ps = ps
            End Set
        End Property
    End Class
    Private m_ef As List(Of FileDati)

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Does nothing when the value matches the current folder ignoring case. Otherwise it discards
    ''' the results and shows the pre-search state, without changing the enabled state of the
    ''' buttons.
    ''' </summary>
    Friend Property CtlCartellaRicerca() As String
        Get
            Return m_cr
        End Get
        Set(ByVal cr As String)

            ' Se l'argomento è diverso dalla cartella attuale...
            If (String.Compare(m_cr, cr, True) <> 0) Then

                ' Imposta la nuova cartella di lavoro
                m_cr = cr

                ' Evento disattivato
                m_eventoff = True

                ' Svuota l'elenco delle prove SPT trovate
                m_ef = New List(Of FileDati)()
                CtlAggiornaLista()

                ' Reimposta le informazioni visualizzate e lo stato iniziale del form
                c_carlav.Text = m_cr
                c_txtfil.Enabled = False
                c_lisfil.Enabled = False
                c_msg.MsgSvuota()
                c_msg.MsgAggiungi("Avviare la ricerca delle prove SPT!", String.Empty, Msg.TipoMessaggio.Nessuno)

                ' Evento riattivato
                m_eventoff = False

            End If

        End Set
    End Property
    ''' <summary>
    ''' Returns an empty array when the list is empty or its item count differs from m_ef, because
    ''' the indices could not then be matched to m_ef.
    ''' </summary>
    Friend Function ProveSptSelezionate() As CtlProvaSpt()

        ' Se non ci sono prove SPT o se la lista è ancora in corso di allestimento, ne restituisce zero
        If (Me.c_lisfil.Items.Count <= 0 OrElse Me.c_lisfil.Items.Count <> m_ef.Count) Then Return New CtlProvaSpt() {}

        ' Ricava gli elementi selezionati
        Dim iss As ListView.CheckedIndexCollection = Me.c_lisfil.CheckedIndices

        ' Elenchi delle prove SPT da restituire
        Dim n As List(Of CtlProvaSpt) = New List(Of CtlProvaSpt)()

        ' Aggiunge tutte le prove SPT selezionate nelle cartelle da visitare
        For i As Integer = 0 To iss.Count - 1
            ' Each list item was added in m_ef order, one per entry, so a checked item index is
            ' also the index of its FileDati in m_ef.
            n.AddRange(m_ef(iss(i)).ProveSpt)
        Next

        ' Restituisce l'elenco delle prove SPT
        Return n.ToArray()

    End Function

#End Region

#Region "Metodi privati"

    Private Sub CtlAggiornaLista()

        ' Imposta l'oggetto ListView
        Me.c_lisfil.BeginUpdate()
        ' Settings and columns are reapplied on every call. The clears below keep repeated calls
        ' from duplicating columns or groups.
        Me.c_lisfil.CheckBoxes = True
        Me.c_lisfil.ShowGroups = True
        Me.c_lisfil.ShowItemToolTips = True
        Me.c_lisfil.View = View.Details

        ' Svuota i contenuti della lista
        Me.c_lisfil.Items.Clear()
        Me.c_lisfil.Groups.Clear()
        Me.c_lisfil.Columns.Clear()

        ' Ripopola la lista dei file
        Me.c_lisfil.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        Me.c_lisfil.Columns.Add("Cartella", 200, HorizontalAlignment.Left)
        Me.c_lisfil.Columns.Add("Data", 100, HorizontalAlignment.Left)
        Me.c_lisfil.Columns.Add("N° prove SPT", 80, HorizontalAlignment.Left)
        Me.c_lisfil.Columns.Add("Origine", 100, HorizontalAlignment.Left)
        Me.c_lisfil.Columns.Add("Nome Completo del File", 300, HorizontalAlignment.Left)

        ' Elenca ogni tipo possibile di file come gruppo
        Dim tf() As Est.TipoFileSalvataggio = TipiFileTrovati()
        For i As Integer = 0 To tf.Length - 1
            ' The group key is the index as text, and the header is the readable name of the type.
            Me.c_lisfil.Groups.Add(i.ToString(), Est.FSlNomeTipoFile(tf(i)))
        Next

        ' Elenca ogni file contenente prove SPT
        Dim v As ListViewItem
        For i As Integer = 0 To m_ef.Count - 1
            v = New ListViewItem()
            v.Text = Path.GetFileName(m_ef(i).NomeFile)
            v.SubItems.Add(Path.GetDirectoryName(m_ef(i).NomeFile))
            v.SubItems.Add(m_ef(i).DataFile.ToShortDateString())
            If (m_ef(i).ProveSpt Is Nothing OrElse m_ef(i).ProveSpt.Length <= 0) Then
                v.SubItems.Add("0 (nessuna prova SPT)")
                v.BackColor = Color.Red
                v.ForeColor = Color.White
                v.ToolTipText = "Questo file non contiene prove SPT."
            Else
                v.SubItems.Add(m_ef(i).ProveSpt.Length.ToString())
            End If
            v.SubItems.Add(Est.FSlNomeTipoFile(m_ef(i).TipoFile))
            v.SubItems.Add(m_ef(i).NomeFile)
            ' Groups were added in the same order as tf, so a type's position in tf is its group
            ' index. tf is built from m_ef, so IndexOf always finds the type.
            v.Group = Me.c_lisfil.Groups(Array.IndexOf(tf, m_ef(i).TipoFile))
            Me.c_lisfil.Items.Add(v)
        Next

        ' Ripristina la lista
        Me.c_lisfil.EndUpdate()

    End Sub
    ''' <summary>
    ''' Returns distinct types in order of first appearance. Once m_ef is sorted, this is ascending
    ''' type order.
    ''' </summary>
    Private Function TipiFileTrovati() As Est.TipoFileSalvataggio()
        Dim t As List(Of Est.TipoFileSalvataggio) = New List(Of Est.TipoFileSalvataggio)()
        For i As Integer = 0 To m_ef.Count - 1
            If (Not t.Contains(m_ef(i).TipoFile)) Then t.Add(m_ef(i).TipoFile)
        Next
        Return t.ToArray
    End Function
    Private Sub EseguiElencoFile(ByVal msg_dir As IMsgEsecuzione)

        Try

            ' Svuota l'elenco dei file contenenti prove SPT
            m_ef.Clear()

            ' Verifica la validità della cartella di lavoro
            If (Not IO.Directory.Exists(m_cr)) Then
                msg_dir.MsgAscoltatore.Messaggio("La cartella di lavoro non esiste o non è accessibile.", Msg.TipoMessaggio.Errore)
                Return
            End If

            ' Ricerca dei file nella cartella di lavoro
            EseguiElencoFileCartella(m_cr, msg_dir)

            ' Segnala la cancellazione
            If (msg_dir.MsgAvanzamento.CancellazioneRichiesta) Then
                ' A stop keeps the files found so far. They are still sorted and listed, and the
                ' count message follows this one.
                msg_dir.MsgAscoltatore.Messaggio("Operazione interrotta", Msg.TipoMessaggio.Avviso)
            End If

            ' Ordina l'elenco dei file
            m_ef.Sort(AddressOf FileDati.ConfrontaPerTipoCartellaNomeData)

            ' Segnala il successo dell'operazione
            If (m_ef.Count > 0) Then
                msg_dir.MsgAscoltatore.Messaggio(String.Format("Ricerca eseguita ({0} file validi).", m_ef.Count), Msg.TipoMessaggio.Informazione)
                Return
            Else
                msg_dir.MsgAscoltatore.Messaggio("Non vi sono file contenenti prove SPT!", Msg.TipoMessaggio.Avviso)
                Return
            End If

        Catch ex As Exception
            ' Any exception ends the whole search. Entries added before it stay in m_ef without
            ' being sorted, and are listed when the run ends.
            msg_dir.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
            Return
        End Try

    End Sub
    ''' <summary>
    ''' Depth first: a folder's own files come before its subfolders. Cancellation is checked before
    ''' each file and each subfolder, so a stop takes effect once the file being read is finished.
    ''' </summary>
    Private Sub EseguiElencoFileCartella(ByVal cr As String, ByVal msg_dir As IMsgEsecuzione)

        ' Legge ogni file in cartella trattando correttamente i file da importare
        Dim fs() As String = IO.Directory.GetFiles(cr)
        ' Reported for every folder visited, including folders with zero files.
        msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0}, {1} file.", cr, fs.Length), Msg.TipoMessaggio.Informazione)
        Dim x As FileDati
        For Each f As String In fs
            If (msg_dir.MsgAvanzamento.CancellazioneRichiesta) Then Return
            x = FileDati.CreaDaNomeFile(f)
            If (x IsNot Nothing) Then
                m_ef.Add(x)
                msg_dir.MsgAscoltatore.Messaggio(String.Format("File letto: {0}", Path.GetFileName(f)), Msg.TipoMessaggio.Informazione)
            End If
        Next

        ' Legge ogni sottocartella della cartella di lavoro in modo ricorsivo
        If (c_sotcar.Checked) Then
            ' c_sotcar is disabled while a search runs, so every level reads the same value.
            Dim ds() As String = IO.Directory.GetDirectories(cr)
            For Each d As String In ds
                If (msg_dir.MsgAvanzamento.CancellazioneRichiesta) Then Return
                Try
                    EseguiElencoFileCartella(d, msg_dir)
                Catch ex As UnauthorizedAccessException
                    msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0} non accessibile: {1}", d, ex.Message), Msg.TipoMessaggio.Avviso)
                End Try
            Next
        End If

    End Sub

#End Region

#Region "Eventi"

    ''' <summary>
    ''' Only a different folder, compared ignoring case, discards the results. Picking the same
    ''' folder keeps them.
    ''' </summary>
    Private Sub c_carsce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_carsce.Click

        ' Evento disattivato
        If (m_eventoff) Then Return

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Fa scegliere all'utente una nuova cartella di lavoro
        c_dlgcar.ShowNewFolderButton = False
        c_dlgcar.RootFolder = Environment.SpecialFolder.Desktop
        c_dlgcar.SelectedPath = m_cr
        c_dlgcar.Description = "Scelta della cartella di lavoro"
        If (c_dlgcar.ShowDialog() = DialogResult.OK AndAlso String.Compare(c_dlgcar.SelectedPath, m_cr, True) <> 0) Then

            ' Imposta la nuova cartella
            m_cr = c_dlgcar.SelectedPath
            c_carlav.Text = m_cr

            ' Svuota la lista dei file trovati
            m_ef.Clear()

            ' Reimposta lo stato iniziale del form
            CtlAggiornaLista()
            c_txtfil.Enabled = False
            c_lisfil.Enabled = False
            c_legspt.Enabled = True
            c_legint.Enabled = False
            c_sotcar.Enabled = True
            c_msg.MsgSvuota()
            c_msg.MsgAggiungi("Nuova cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
            c_msg.MsgAggiungi("Avviare la ricerca delle prove SPT!", String.Empty, Msg.TipoMessaggio.Nessuno)

        End If

    End Sub
    Private Sub c_legspt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_legspt.Click

        ' Evento disattivato
        If (m_eventoff) Then Return

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Nasconde i comandi di preparazione
        c_carsce.Enabled = False
        c_legspt.Enabled = False
        c_legint.Enabled = True
        c_sotcar.Enabled = False
        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_bt_ok.Enabled = False
        c_seltut.Enabled = False
        c_selnul.Enabled = False
        c_bt_ann.Enabled = False

        ' Sposta il focus sull'esecutore
        c_msg.Focus()

        ' Attiva l'elenco dei file
        c_msg.MsgFunzione = AddressOf EseguiElencoFile
        ' MsgFunzione must be set before MsgAvvia starts the run.
        c_msg.MsgAvvia()

    End Sub
    Private Sub c_legint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_legint.Click

        ' Evento disattivato
        If (m_eventoff) Then Return

        ' Se non in esecuzione, termina
        If (Not c_msg.MsgInEsecuzione) Then Return

        ' Richiede l'interruzione
        c_msg.MsgInterrompi()

    End Sub
    ''' <summary>
    ''' Results depend on whether subfolders were searched, so any change of the option discards
    ''' them.
    ''' </summary>
    Private Sub c_sotcar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sotcar.CheckedChanged

        ' Evento disattivato
        If (m_eventoff) Then Return

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Svuota la lista dei file trovati
        m_ef.Clear()

        ' Reimposta lo stato iniziale del form
        CtlAggiornaLista()
        c_txtfil.Enabled = False
        c_lisfil.Enabled = False
        c_legspt.Enabled = True
        c_legint.Enabled = False
        c_sotcar.Enabled = True
        c_msg.MsgSvuota()
        c_msg.MsgAggiungi("Nuove opzioni per la cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
        c_msg.MsgAggiungi("Avviare la ricerca delle prove SPT!", String.Empty, Msg.TipoMessaggio.Nessuno)

    End Sub
    ''' <summary>
    ''' Runs whatever the outcome and rebuilds the list from m_ef. OK is enabled even when nothing
    ''' was found, in which case ProveSptSelezionate returns an empty array.
    ''' </summary>
    Private Sub c_msg_IsMsgEsecuzioneTerminata(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_msg.IsMsgEsecuzioneTerminata

        ' Ripristina i comandi
        CtlAggiornaLista()
        c_carsce.Enabled = True
        c_legspt.Enabled = True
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
    Private Sub c_seltut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_seltut.Click

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Evento disattivato
        m_eventoff = True

        ' Seleziona tutti gli elementi
        c_lisfil.BeginUpdate()
        ' BeginUpdate avoids a repaint for each item changed.
        For i As Integer = 0 To c_lisfil.Items.Count - 1
            c_lisfil.Items(i).Checked = True
        Next
        c_lisfil.EndUpdate()

        ' Evento riattivato
        m_eventoff = False

    End Sub
    Private Sub c_selnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_selnul.Click

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Evento disattivato
        m_eventoff = True

        ' Deseleziona tutti gli elementi
        c_lisfil.BeginUpdate()
        For i As Integer = 0 To c_lisfil.Items.Count - 1
            c_lisfil.Items(i).Checked = False
        Next
        c_lisfil.EndUpdate()

        ' Evento riattivato
        m_eventoff = False

    End Sub
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Senza più operazioni, il form viene confermato e chiuso
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click

        ' Termina in presenza di un esecutore in corso
        If (c_msg.MsgInEsecuzione) Then
            MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Senza più operazioni, il form viene annullato e chiuso
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

End Class
