''' <summary>
''' Import dialog of the geotechnical navigator (EstCtrNaviGeo): searches a folder (and, on
''' request, its subfolders) for the files the navigator lists, IS IperFond (.ifo) and IS
''' CedoGran (.cgr), shows them with a check box each and gives back the checked ones by type.
''' The search runs in the background through CtrMsgEsecuzioneBgt.
''' </summary>
Public Class EstFrmNaviGeoImporta
    Inherits Form

    ''' <summary>One file found by the search.</summary>
    Public Class FileDati
        ''' <summary>
        ''' Both fields are set once in the constructor; an item never changes after it is listed.
        ''' </summary>
        Private ReadOnly m_nf As String
        Private ReadOnly m_tf As Est.TipoFileSalvataggio

        Public Sub New(ByVal nf As String, ByVal tf As Est.TipoFileSalvataggio)
            m_nf = nf
            m_tf = tf
        End Sub

        Public ReadOnly Property NomeFile() As String
            Get
                Return m_nf
            End Get
        End Property

        Public ReadOnly Property TipoFile() As Est.TipoFileSalvataggio
            Get
                Return m_tf
            End Get
        End Property

        ''' <summary>
        ''' The CheckedListBox shows each item through ToString, so a row reads as the type name in
        ''' brackets followed by the full path.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("[{0}] {1}", Est.FSlNomeTipoFile(m_tf), m_nf)
        End Function
    End Class

    Private ReadOnly c_car As New TextBox()
    Private WithEvents c_carsce As New Button()
    Private ReadOnly c_sotcar As New CheckBox()
    Private WithEvents c_cerca As New Button()
    Private WithEvents c_msg As New CtrMsgEsecuzioneBgt()
    Private ReadOnly c_lis As New CheckedListBox()
    Private WithEvents c_ok As New Button()
    Private ReadOnly c_ann As New Button()
    ''' <summary>
    ''' Filled on the worker thread during a search and read on the UI thread only once the search
    ''' has ended, so the list is not shared while both threads run.
    ''' </summary>
    Private ReadOnly m_ef As New List(Of FileDati)

    Public Sub New()
        Text = "Importazione file"
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(600, 460)
        c_car.SetBounds(8, 10, 480, 22)
        c_carsce.SetBounds(494, 9, 28, 24)
        c_carsce.Text = "..."
        c_cerca.SetBounds(528, 9, 64, 24)
        c_cerca.Text = "Cerca"
        c_sotcar.SetBounds(8, 38, 300, 22)
        c_sotcar.Text = "Cerca anche nelle sottocartelle"
        c_sotcar.Checked = True
        c_msg.SetBounds(8, 64, 584, 110)
        c_lis.SetBounds(8, 180, 584, 240)
        c_lis.CheckOnClick = True
        c_ok.SetBounds(420, 428, 84, 26)
        c_ok.Text = "OK"
        c_ann.SetBounds(508, 428, 84, 26)
        c_ann.Text = "Annulla"
        c_ann.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {c_car, c_carsce, c_cerca, c_sotcar, c_msg, c_lis, c_ok, c_ann})
        CancelButton = c_ann
    End Sub

    ''' <summary>Folder where the search starts.</summary>
    Public Property NavCartellaRicerca() As String
        Get
            Return c_car.Text
        End Get
        Set(ByVal value As String)
            c_car.Text = value
        End Set
    End Property

    ''' <summary>Names of the checked files of the given type.</summary>
    Public Function FileDatiSelezionati(ByVal tf As Est.TipoFileSalvataggio) As String()
        ' The cast holds because the list is filled only with FileDati items.
        Dim r As New List(Of String)
        For Each o As Object In c_lis.CheckedItems
            Dim fd As FileDati = CType(o, FileDati)
            If fd.TipoFile = tf Then r.Add(fd.NomeFile)
        Next
        Return r.ToArray()
    End Function

    ''' <summary>
    ''' Adds to ef the IS IperFond and IS CedoGran files of folder car (and of its subfolders when
    ''' sotcar is set), reporting each folder and file to ies and stopping when ies asks so.
    ''' </summary>
    Public Shared Sub RicercaElencoFile(ByVal car As String, ByVal ies As IMsgEsecuzione, ByVal ef As List(Of FileDati), ByVal sotcar As Boolean)
        ' A missing or unreadable start folder is reported as an error and ends this level without
        ' throwing.
        If Not IO.Directory.Exists(car) Then
            ies.MsgAscoltatore.Messaggio(String.Format("La cartella {0} non esiste o non è accessibile.", car), Msg.TipoMessaggio.Errore)
            Exit Sub
        End If
        Dim fl() As String = IO.Directory.GetFiles(car)
        ies.MsgAscoltatore.Messaggio(String.Format("Cartella {0}, {1} file.", car, fl.Length), Msg.TipoMessaggio.Informazione)
        For Each nf As String In fl
            ' Cancellation is checked before each file and before each subfolder; an Exit Sub deep
            ' in the recursion returns to the caller's loop, which then sees the same request and
            ' exits too, so the whole walk unwinds.
            If ies.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
            Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(nf)
            If tf = Est.TipoFileSalvataggio.DorriLin OrElse tf = Est.TipoFileSalvataggio.ISCedoGran Then
                ' The lock guards the shared list against the control's other threads; the
                ' recursion itself runs on one thread.
                SyncLock ef
                    ef.Add(New FileDati(nf, tf))
                End SyncLock
                ies.MsgAscoltatore.Messaggio(String.Format("File trovato: {0}", IO.Path.GetFileName(nf)), Msg.TipoMessaggio.Informazione)
            End If
        Next
        If sotcar Then
            For Each sc As String In IO.Directory.GetDirectories(car)
                If ies.MsgAvanzamento.CancellazioneRichiesta Then Exit Sub
                ' Only an access refusal on a subfolder is caught, as a warning, so the rest of
                ' the walk goes on; any other exception ends the whole search and is reported by
                ' CtrMsgEsecuzioneBgt as a critical error.
                Try
                    RicercaElencoFile(sc, ies, ef, True)
                Catch ex As UnauthorizedAccessException
                    ies.MsgAscoltatore.Messaggio(String.Format("Cartella {0} non accessibile: {1}", sc, ex.Message), Msg.TipoMessaggio.Avviso)
                End Try
            Next
        End If
    End Sub

    Private Sub c_carsce_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_carsce.Click
        Using dlg As New FolderBrowserDialog()
            dlg.SelectedPath = c_car.Text
            dlg.ShowNewFolderButton = False
            If dlg.ShowDialog(Me) = DialogResult.OK Then c_car.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub c_cerca_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_cerca.Click
        If c_msg.MsgInEsecuzione Then Exit Sub
        ' Folder and option are read here on the UI thread and captured by the lambda, so the
        ' worker never touches the controls.
        Dim car As String = c_car.Text
        Dim sot As Boolean = c_sotcar.Checked
        m_ef.Clear()
        c_lis.Items.Clear()
        ' Search and OK stay disabled until the end event turns them back on.
        c_cerca.Enabled = False
        c_ok.Enabled = False
        c_msg.MsgSvuota()
        c_msg.MsgFunzione = Sub(ies As IMsgEsecuzione) RicercaElencoFile(car, ies, m_ef, sot)
        c_msg.MsgAvvia()
    End Sub

    ''' <summary>
    ''' Raised on the UI thread after the worker ends, however it ended: every file found is listed
    ''' already checked, so by default all are imported.
    ''' </summary>
    Private Sub c_msg_IsMsgEsecuzioneTerminata(ByVal sender As Object, ByVal e As EventArgs) Handles c_msg.IsMsgEsecuzioneTerminata
        For Each fd As FileDati In m_ef
            c_lis.Items.Add(fd, True)
        Next
        c_cerca.Enabled = True
        c_ok.Enabled = True
    End Sub

    Private Sub c_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_ok.Click
        ' OK is refused while a search runs, so the checked items never change under the caller.
        If c_msg.MsgInEsecuzione Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' The window waits for a search under way: closing asks it to stop.
        If c_msg.MsgInEsecuzione Then
            ' While a search runs, closing is refused and the search is asked to stop; the user
            ' must close again once it has ended.
            e.Cancel = True
            c_msg.MsgInterrompi()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class
