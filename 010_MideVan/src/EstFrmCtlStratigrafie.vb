''' <summary>
''' Shows the stratigraphy list stored in a data folder and lets the user edit it through the c_str
''' control. CtlCarica reads the file into m_cs, which is then handed to c_str; the constructor and
''' the CtlCartellaDati setter both run this same load sequence. m_cs stays Nothing when the folder
''' or file is missing or cannot be read, and then OK is disabled and import does nothing. OK writes
''' m_cs back through CtlSalva and closes with DialogResult.OK. Cancel closes without writing.
''' m_eventoff makes every click handler return early while a load is in progress.
''' </summary>
Public Class EstFrmCtlStratigrafie
    ''' <summary>
    ''' Starts True so that control events raised during construction are ignored, and is cleared
    ''' once loading finishes.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_titoloprog As String
    Private m_cartel As String
    Private m_carimp As String
    Private m_cs As CtlStratigrafie
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_carimp = QuasaRix.Direttori.ddol.dirlav
        m_cs = Nothing
        ' The data must be loaded before it is assigned to c_str, because c_str receives whatever
        ' m_cs holds at that moment.
        CtlCarica()
        c_str.CtlDati = m_cs

        Me.Text = "Elenco delle stratigrafie - " & CtlTitolo()
        ' OK can only be pressed when data exists, so CtlSalva is never reached with an empty m_cs
        ' through this button.
        c_bt_ok.Enabled = Not m_cs Is Nothing
        m_eventoff = False

    End Sub

    Public Property CtlTitoloProg() As String
        Get
            Return m_titoloprog
        End Get
        Set(ByVal value As String)
            m_titoloprog = value
        End Set
    End Property
    Public Property CtlCartellaDati() As String
        Get
            Return m_cartel
        End Get
        Set(value As String)
            ' The comparison ignores case, so setting the same folder with different letter case
            ' does not trigger a reload.
            If String.Compare(m_cartel, value, True) <> 0 Then
                m_cartel = value
                m_eventoff = True
                CtlCarica()
                c_str.CtlDati = m_cs
                Me.Text = "Elenco delle stratigrafie - " & CtlTitolo()
                c_bt_ok.Enabled = Not m_cs Is Nothing
                m_eventoff = False

            End If
        End Set
    End Property
    Public Property CtlCartellaImportazione As String
        Get
            Return m_carimp
        End Get
        Set(value As String)
            m_carimp = value
        End Set
    End Property
    ''' <summary>
    ''' The import button is enabled and shown together. The getter reports only its Enabled state.
    ''' </summary>
    Public Property CtlAttivaImportazione As Boolean
        Get
            Return c_str_imp.Enabled
        End Get
        Set(value As Boolean)
            c_str_imp.Enabled = value
            c_str_imp.Visible = value
        End Set
    End Property
    Public Property CtlAttivaSalvaPerRtf As Boolean
        Get
            Return c_str_spr.Enabled
        End Get
        Set(value As Boolean)
            c_str_spr.Enabled = value
            c_str_spr.Visible = value
        End Set
    End Property

    Private Function CtlTitolo() As String
        ' The title shows the full file path, or an error text if the folder or the file is
        ' missing.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlStratigrafieNome, m_cartel)) Then Return "ERRORE: File origine dati inesistente"
        Return CtlNomeFile(CtlStratigrafieNome, m_cartel)
    End Function
    Private Sub CtlCarica()
        ' These are the same three checks used by CtlTitolo and CtlSalva. Any failure leaves m_cs
        ' as Nothing.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlStratigrafieNome, m_cartel)) Then
            m_cs = Nothing
            Exit Sub
        End If

        Try
            m_cs = New CtlStratigrafie
            CtlLeggi(CtlStratigrafieNome, m_cartel, m_cs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A read error discards the partly filled object instead of keeping half-loaded data.
            m_cs = Nothing
        End Try
    End Sub
    Private Sub CtlSalva()
        ' Saves only over a file that already exists. No new file is created here.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlStratigrafieNome, m_cartel)) Then Exit Sub

        Try
            CtlScrivi(CtlStratigrafieNome, m_cartel, m_cs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_str_imp_Click(sender As System.Object, e As System.EventArgs) Handles c_str_imp.Click
        If m_eventoff Then Exit Sub
        If m_cs Is Nothing Then Exit Sub

        Dim strdlg As New EstFrmCtlStratigrafieImporta
        strdlg.CtlCartellaRicerca = m_carimp
        If strdlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim strlis As CtlStratigrafia() = strdlg.StratigrafieSelezionate
            For i As Integer = 0 To strlis.Length - 1
                m_cs.StrAggiungi(strlis(i))
            Next i
            c_str.CtlAggiorna()
            ' Selects the newly added items as the last indices. For example, if StrNumero is 8
            ' after importing 3, the indices 5 to 7 are selected.
            c_str.CtlSeleziona(m_cs.StrNumero - strlis.Length, m_cs.StrNumero - 1, True)
        End If
        ' The dialog is disposed whether it was confirmed or cancelled.
        strdlg.Dispose()
    End Sub
    Private Sub c_str_rel_Click(sender As System.Object, e As System.EventArgs) Handles c_str_rel.Click
        If m_eventoff Then Exit Sub

        Dim rel As RelRelazione = c_str.CreaRelazioneStratigrafia(True)
        If rel Is Nothing Then Exit Sub

        Dim rip As String = String.Empty
        Dim ok As Boolean = EstDatiProgramma.ImpostaSalvaRelazione(c_sfd, QuasaRix.Direttori.ddol.dirlav, rip)
        ' If setting up the save dialog fails or is declined, nothing is written.
        If Not ok Then Exit Sub

        EstDatiProgramma.EseguiSalvaRelazione(c_sfd, String.Empty, rel)
    End Sub
    Private Sub c_str_spr_Click(sender As System.Object, e As System.EventArgs) Handles c_str_spr.Click
        If m_eventoff Then Exit Sub

        Try
            ' The output goes into a RelSup subfolder of the data folder, which is created if it
            ' is absent, and uses fixed file names.
            Dim cartella As String = IO.Path.Combine(m_cartel, "RelSup")
            If Not IO.Directory.Exists(cartella) Then IO.Directory.CreateDirectory(cartella)
            Dim imm As String = IO.Path.Combine(cartella, "01stratigrafia00.jpg")
            c_str.SalvaImmagineRelazione(imm)
            Dim rtf As String = IO.Path.Combine(cartella, "01stratigrafia00.txt")
            c_str.SalvaRelazioneRtf(rtf)

            ' Placeholder {2} is the newline, so each generated path appears on its own line.
            MessageBox.Show(String.Format("Sono stati correttamente generati i file :{2} - {0}{2} - {1}", imm, rtf, Environment.NewLine), m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        ' A save error is shown to the user, but the form still closes with OK.
        CtlSalva()

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub c_bt_ann_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
