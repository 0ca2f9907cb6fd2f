' Lets the user search a working folder, and optionally its subfolders, for files that hold CPT
' tests; lists them grouped by file type in a checkable list view; and returns the tests of the
' checked files. A search starts in c_legcpt_Click, which hands EseguiElencoFile to c_msg and
' starts it. The recursive folder walk fills m_ef, and the IsMsgEsecuzioneTerminata handler then
' rebuilds the list and re-enables the controls. List items are built one per m_ef entry in the
' same order, which ProveCptSelezionate relies on. m_eventoff makes the guarded handlers ignore
' events while the form sets itself up or resets.
Option Strict On
Option Explicit On
Imports System.IO
Public Class EstFrmCtlProveCptImporta
   ''' <summary>
   ''' Starts True so that c_carsce, c_legcpt, c_legint and c_sotcar ignore events raised during
   ''' InitializeComponent and the rest of the constructor; it is lowered only at the end of the
   ''' constructor.
   ''' </summary>
   Private m_eventoff As Boolean = True

   Friend Sub New()
      InitializeComponent()
      m_cr = QuasaRix.Direttori.ddol.dirlav
      m_ef = New List(Of FileDati)
      ' m_ef is still empty here, so the list gets its columns but no groups or items.
      CtlAggiornaLista()
      c_carlav.Text = m_cr
      ' The filter box and the list stay disabled until a search finishes; the completion handler
      ' enables them.
      c_txtfil.Enabled = False
      c_lisfil.Enabled = False
      c_msg.MsgSvuota()
      c_msg.MsgAggiungi("Avviare la ricerca delle prova CPT!", String.Empty, Msg.TipoMessaggio.Avviso)
      m_eventoff = False
   End Sub

   Friend Property CtlCartellaRicerca() As String
      Get
         Return m_cr
      End Get
      Set(value As String)
         ' A path that differs only in letter case counts as the same folder, so setting it leaves
         ' the current results in place.
         If Not String.Compare(m_cr, value, True) = 0 Then
            m_cr = value
            m_eventoff = True
            m_ef = New List(Of FileDati)
            CtlAggiornaLista()
            c_carlav.Text = m_cr
            c_txtfil.Enabled = False
            c_lisfil.Enabled = False
            c_msg.MsgSvuota()
            c_msg.MsgAggiungi("Avviare la ricerca delle prove CPT!", String.Empty, Msg.TipoMessaggio.Avviso)
            m_eventoff = False
         End If
      End Set
   End Property

   Friend Function ProveCptSelezionate() As CtlProvaCpt()
      ' Checked indices are used directly as m_ef indexes, so any mismatch between the list and
      ' m_ef returns an empty array rather than the wrong tests.
      If c_lisfil.Items.Count <= 0 OrElse c_lisfil.Items.Count <> m_ef.Count Then Return New CtlProvaCpt() {}
      Dim elefil_sele As ListView.CheckedIndexCollection = c_lisfil.CheckedIndices
      Dim prove_cpt As New List(Of CtlProvaCpt)
      Dim fs As Integer
      ' Tests are joined in list order: if checked files hold 2 and 3 tests, the result has 5,
      ' with the first file's tests first.
      For fs = 0 To elefil_sele.Count - 1
         prove_cpt.AddRange(m_ef(elefil_sele(fs)).ProveCpt)
      Next
      Return prove_cpt.ToArray
   End Function

   Private m_cr As String
   Private m_ef As List(Of FileDati)
   ''' <summary>
   ''' Rebuilds the columns, groups and items from scratch on each call, so after m_ef is cleared
   ''' the list shows headers only.
   ''' </summary>
   Private Sub CtlAggiornaLista()
      c_lisfil.BeginUpdate()
      c_lisfil.CheckBoxes = True
      c_lisfil.ShowGroups = True
      c_lisfil.ShowItemToolTips = True
      c_lisfil.View = View.Details
      c_lisfil.Items.Clear()
      c_lisfil.Groups.Clear()
      c_lisfil.Columns.Clear()
      c_lisfil.Columns.Add("Nome", 150, HorizontalAlignment.Left)
      c_lisfil.Columns.Add("Cartella", 200, HorizontalAlignment.Left)
      c_lisfil.Columns.Add("Data", 100, HorizontalAlignment.Left)
      c_lisfil.Columns.Add("N° prove CPT", 80, HorizontalAlignment.Left)
      c_lisfil.Columns.Add("Origine", 100, HorizontalAlignment.Left)
      c_lisfil.Columns.Add("Nome Completo del File", 300, HorizontalAlignment.Left)
      Dim tff() As Est.TipoFileSalvataggio = TipiFileTrovati()
      Dim fi As Integer
      For fi = 0 To tff.Length - 1
         ' Each group key is the type's index in tff as text, and its header is the type's display
         ' name.
         c_lisfil.Groups.Add(fi.ToString, Est.FSlNomeTipoFile(tff(fi)))
      Next
      Dim ei As Integer
      Dim ele As ListViewItem
      For ei = 0 To m_ef.Count - 1
         ele = New ListViewItem()
         ele.Text = IO.Path.GetFileName(m_ef(ei).NomeFile)
         ele.SubItems.Add(IO.Path.GetDirectoryName(m_ef(ei).NomeFile))
         ele.SubItems.Add(m_ef(ei).DataFile.ToShortDateString)
         ' Highlights in red, with a tooltip, any entry that has no tests. CreaDaNomeFile never
         ' returns such an entry, so the highlight only shows for entries built another way.
         If m_ef(ei).ProveCpt Is Nothing OrElse m_ef(ei).ProveCpt.Length <= 0 Then
            ele.SubItems.Add("0 (nessuna prova CPT)")
            ele.BackColor = Color.Red
            ele.ForeColor = Color.White
            ele.ToolTipText = "Questo file non contiene prove CPT."
         Else
            ele.SubItems.Add(m_ef(ei).ProveCpt.Length.ToString)
         End If
         ele.SubItems.Add(Est.FSlNomeTipoFile(m_ef(ei).TipoFile))
         ele.SubItems.Add(m_ef(ei).NomeFile)
         ' Finds the group by the type's position in tff. tff is built from m_ef, so the position
         ' is always found. For example, if m_ef has types [B, A, B], tff is [B, A] and the third
         ' item goes to group 0.
         ele.Group = c_lisfil.Groups.Item(Array.IndexOf(tff, m_ef(ei).TipoFile))
         c_lisfil.Items.Add(ele)
      Next
      c_lisfil.EndUpdate()
   End Sub

   ''' <summary>
   ''' Returns the distinct file types in the order they first appear in m_ef. After the search
   ''' sorts m_ef by type, this is ascending type order.
   ''' </summary>
   Private Function TipiFileTrovati() As Est.TipoFileSalvataggio()
      Dim tf As New List(Of Est.TipoFileSalvataggio)
      Dim i As Integer
      For i = 0 To m_ef.Count - 1
         If Not (tf.Contains(m_ef(i).TipoFile)) Then
            tf.Add(m_ef(i).TipoFile)
         End If
      Next
      Return tf.ToArray
   End Function

   ''' <summary>
   ''' Holds one file's path, detected save type, creation time and the CPT tests read from it.
   ''' </summary>
   Private Class FileDati
      Friend Shared Function CreaDaNomeFile(ByVal nf As String) As FileDati
         Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(nf)
         Dim ps() As CtlProvaCpt = Est.FSlLeggiProveCpt(nf, tf)
         ' Returns Nothing for a file with no tests, so the folder walk skips it without adding an
         ' entry.
         If ps Is Nothing OrElse ps.Length <= 0 Then Return Nothing
         ' Uses the file's creation time, not its last write time, for both the Data column and
         ' the final tie-break when sorting.
         Dim df As DateTime = IO.File.GetCreationTime(nf)
         Return New FileDati(nf, tf, df, ps)
      End Function
      ''' <summary>
      ''' Sorts Nothing first, then by type value, then by folder and by file name without
      ''' extension, both ignoring case, then by date. For example, C:\a\X.dat and C:\a\x.txt of the
      ''' same type tie on folder and name, so the older one comes first.
      ''' </summary>
      Friend Shared Function ConfrontaPerTipoCartellaNomeData(ByVal x As FileDati, ByVal y As FileDati) As Integer
         If x Is Nothing AndAlso y Is Nothing Then Return 0
         If x Is Nothing Then Return -1
         If y Is Nothing Then Return 1
         If (x.TipoFile < y.TipoFile) Then Return -1
         If (x.TipoFile > y.TipoFile) Then Return 1
         Dim cr1 As String = IO.Path.GetDirectoryName(x.NomeFile)
         Dim cr2 As String = IO.Path.GetDirectoryName(y.NomeFile)
         Dim fr As Integer = String.Compare(cr1, cr2, True)
         If fr < 0 Then Return -1
         If fr > 0 Then Return 1
         Dim fn1 As String = IO.Path.GetFileNameWithoutExtension(x.NomeFile)
         Dim fn2 As String = IO.Path.GetFileNameWithoutExtension(y.NomeFile)
         Dim fn As Integer = String.Compare(fn1, fn2, True)
         If fn < 0 Then Return -1
         If fn > 0 Then Return 1
         Return Date.Compare(x.DataFile, y.DataFile)
      End Function

      Friend Sub New()
         m_nf = String.Empty
         m_tf = Est.TipoFileSalvataggio.Nessuno
         m_df = Date.Now
      End Sub

      Friend Sub New(ByVal nf As String, ByVal tf As Est.TipoFileSalvataggio, ByVal df As DateTime, ByVal ps As CtlProvaCpt())
         m_nf = nf
         m_tf = tf
         m_df = df
         m_ps = ps
      End Sub

      Private m_nf As String
      Private m_tf As Est.TipoFileSalvataggio
      Private m_df As DateTime
      ''' <summary>
      ''' Starts as an empty array, so ProveCpt is Nothing only if someone assigns Nothing to it.
      ''' </summary>
      Private m_ps() As CtlProvaCpt = New CtlProvaCpt() {}

      Public Property NomeFile() As String
         Get
            Return m_nf
         End Get
         Set(value As String)
            m_nf = value
         End Set
      End Property

      Public Property TipoFile() As Est.TipoFileSalvataggio
         Get
            Return m_tf
         End Get
         Set(value As Est.TipoFileSalvataggio)
            m_tf = value
         End Set
      End Property

      Public Property DataFile() As DateTime
         Get
            Return m_df
         End Get
         Set(value As DateTime)
            m_df = value
         End Set
      End Property

      Public Property ProveCpt() As CtlProvaCpt()
         Get
            Return m_ps
         End Get
         Set(value As CtlProvaCpt())
            m_ps = value
         End Set
      End Property

   End Class

   Private Sub EseguiElencoFile(ByVal msg_dir As IMsgEsecuzione)
      Try
         ' Results of any earlier search are discarded before the walk starts, even if the folder
         ' turns out to be missing.
         m_ef.Clear()
         If Not Directory.Exists(m_cr) Then
            msg_dir.MsgAscoltatore.Messaggio("La cartella di lavoro non esiste o non è accessibile.", Msg.TipoMessaggio.Errore)
            Exit Sub
         End If
         EseguiElencoFileCartella(m_cr, msg_dir)
         If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then
            msg_dir.MsgAscoltatore.Messaggio("Operazione interrotta", Msg.TipoMessaggio.Avviso)
         End If
         ' The sort also runs after a cancellation, so a partial result is still ordered before
         ' the completion handler lists it.
         m_ef.Sort(AddressOf FileDati.ConfrontaPerTipoCartellaNomeData)
         If m_ef.Count > 0 Then
            msg_dir.MsgAscoltatore.Messaggio(String.Format("Ricerca eseguita ({0} file validi).", m_ef.Count), Msg.TipoMessaggio.Informazione)
         Else
            msg_dir.MsgAscoltatore.Messaggio("Non vi sono file contenenti prove CPT!", Msg.TipoMessaggio.Avviso)
         End If
      Catch ex As Exception
         ' Any exception not caught in the walk, including one from reading a file, ends the whole
         ' search here. It is reported as an error, and m_ef keeps whatever was gathered,
         ' unsorted.
         msg_dir.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
      End Try
   End Sub
   ''' <summary>
   ''' Reads every file in cr before descending into the subfolders, and descends only when c_sotcar
   ''' is checked. The cancellation check before each file and subfolder returns from the current
   ''' level only, but each outer level checks again before its next subfolder, so the whole walk
   ''' unwinds.
   ''' </summary>
   Private Sub EseguiElencoFileCartella(ByVal cr As String, ByVal msg_dir As IMsgEsecuzione)
      Dim ff() As String = Directory.GetFiles(cr)
      msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0}, {1} file.", cr, ff.Length), Msg.TipoMessaggio.Informazione)
      Dim f As FileDati
      Dim fi As String
      Dim dd() As String
      Dim di As String
      For Each fi In ff
         If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
         f = FileDati.CreaDaNomeFile(fi)
         If Not f Is Nothing Then
            m_ef.Add(f)
            msg_dir.MsgAscoltatore.Messaggio(String.Format("File letto: {0}", IO.Path.GetFileName(fi)), Msg.TipoMessaggio.Informazione)
         End If
      Next
      If c_sotcar.Checked Then
         dd = Directory.GetDirectories(cr)
         For Each di In dd
            If msg_dir.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
            Try
               EseguiElencoFileCartella(di, msg_dir)
            Catch ex As UnauthorizedAccessException
               msg_dir.MsgAscoltatore.Messaggio(String.Format("Cartella {0} non accessibile: {1}", di, ex.Message), Msg.TipoMessaggio.Avviso)
            End Try
         Next
      End If
   End Sub

   Private Sub c_carsce_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_carsce.Click
      If m_eventoff Then Exit Sub
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      c_dlgcar.ShowNewFolderButton = False
      c_dlgcar.RootFolder = Environment.SpecialFolder.Desktop
      c_dlgcar.SelectedPath = m_cr
      c_dlgcar.Description = "Scelta della cartella di lavoro"
      If c_dlgcar.ShowDialog() = Windows.Forms.DialogResult.OK Then
         ' Choosing the same folder again, ignoring case, keeps the current list. A new folder
         ' clears the results and re-enables the search button, which the completion handler may
         ' have left enabled or the search may have disabled.
         If Not String.Compare(c_dlgcar.SelectedPath, m_cr, True) = 0 Then
            m_cr = c_dlgcar.SelectedPath
            c_carlav.Text = m_cr
            m_ef.Clear()
            CtlAggiornaLista()
            c_txtfil.Enabled = False
            c_lisfil.Enabled = False
            c_legcpt.Enabled = True
            c_legint.Enabled = False
            c_sotcar.Enabled = True
            c_msg.MsgSvuota()
            c_msg.MsgAggiungi("Nuova cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
            c_msg.MsgAggiungi("Avviare la ricerca delle prove CPT!", String.Empty, Msg.TipoMessaggio.Avviso)
         End If
      End If
   End Sub

   Private Sub c_legcpt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_legcpt.Click
      If m_eventoff Then Exit Sub
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      ' Every control except the interrupt button is disabled until c_msg raises
      ' IsMsgEsecuzioneTerminata, the only place that re-enables them.
      c_carsce.Enabled = False
      c_legcpt.Enabled = False
      c_legint.Enabled = True
      c_sotcar.Enabled = False
      c_txtfil.Enabled = False
      c_lisfil.Enabled = False
      c_bt_ok.Enabled = False
      c_seltut.Enabled = False
      c_selnul.Enabled = False
      c_bt_ann.Enabled = False
      c_msg.Focus()
      ' The function must be assigned before MsgAvvia, since it is what the run executes.
      c_msg.MsgFunzione = AddressOf EseguiElencoFile
      c_msg.MsgAvvia()
   End Sub
   Private Sub c_legint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_legint.Click
      If m_eventoff Then Exit Sub
      ' Only an active run can be interrupted; otherwise the click does nothing.
      If Not c_msg.MsgInEsecuzione Then Exit Sub
      c_msg.MsgInterrompi()
   End Sub
   Private Sub c_sotcar_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_sotcar.CheckedChanged
      If m_eventoff Then Exit Sub
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      ' Results gathered with the other subfolder setting no longer match, so they are discarded
      ' and a new search is requested.
      m_ef.Clear()
      CtlAggiornaLista()
      c_txtfil.Enabled = False
      c_lisfil.Enabled = False
      c_legcpt.Enabled = True
      c_legint.Enabled = False
      c_sotcar.Enabled = True
      c_msg.MsgSvuota()
      c_msg.MsgAggiungi("Nuove opzioni per la cartella di lavoro: " & m_cr, String.Empty, Msg.TipoMessaggio.Informazione)
      c_msg.MsgAggiungi("Avviare la ricerca delle prove CPT!", String.Empty, Msg.TipoMessaggio.Avviso)
   End Sub

   Private Sub c_msg_IsMsgEsecuzioneTerminata(ByVal sender As Object, ByVal e As EventArgs) Handles c_msg.IsMsgEsecuzioneTerminata
      ' Rebuilds the list from m_ef as EseguiElencoFile left it, sorted unless an uncaught error
      ' stopped the walk.
      CtlAggiornaLista()
      c_carsce.Enabled = True
      c_legcpt.Enabled = True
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

#Region "Bottoni"
   Private Sub c_seltut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_seltut.Click
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      ' BeginUpdate/EndUpdate avoid a redraw per item. m_eventoff is raised for the bulk change
      ' and lowered afterwards.
      m_eventoff = True
      c_lisfil.BeginUpdate()
      Dim fi As Integer
      For fi = 0 To c_lisfil.Items.Count - 1
         c_lisfil.Items(fi).Checked = True
      Next
      c_lisfil.EndUpdate()
      m_eventoff = False
   End Sub
   Private Sub c_selnul_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_selnul.Click
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      m_eventoff = True
      c_lisfil.BeginUpdate()
      Dim fi As Integer
      For fi = 0 To c_lisfil.Items.Count - 1
         c_lisfil.Items(fi).Checked = False
      Next
      c_lisfil.EndUpdate()
      m_eventoff = False
   End Sub
   Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ok.Click
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      ' The dialog closes with OK, and the checked files' tests stay available through
      ' ProveCptSelezionate.
      Me.DialogResult = Windows.Forms.DialogResult.OK
      Me.Close()
   End Sub
   Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ann.Click
      If c_msg.MsgInEsecuzione Then
         MessageBox.Show("Un altra operazione è in corso, attendere...", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Exit Sub
      End If
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub
#End Region

End Class
