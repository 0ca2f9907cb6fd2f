' Edits the list of tests stored in a data folder, using the CtlProveCpt type. The list is read
' through Est.CtlLeggi when the form is built and whenever the data folder changes. Import appends
' tests chosen in a second dialog to the list; OK writes the list back through Est.CtlScrivi and
' closes. A separate button writes an image and a text report into a RelSup subfolder. m_eventoff
' is raised during every reload so that button handlers do nothing while the data is being
' swapped.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Security
Imports System.Security.Permissions
Imports [IS]
Public Class EstFrmCtlProveCpt
    Private m_eventoff As Boolean
    Private m_titoloprog As String
    Private m_cartel As String
    Private m_carimp As String
    ''' <summary>
    ''' Stays Nothing when the folder or file is missing or reading fails; the OK button is disabled
    ''' in that case and import does nothing.
    ''' </summary>
    Private m_cp As CtlProveCpt
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        m_eventoff = True
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        ' Dati di default
        ' Titolo del programma
        m_titoloprog = QuasaRix.Direttori.titoloprog
        ' Cartella di ricerca computi
        m_cartel = QuasaRix.Direttori.ddol.dircus
        ' Cartella di ricerca computi metrici importati
        m_carimp = QuasaRix.Direttori.ddol.dirlav
        ' Carica la lista delle prove CPT
        m_cp = Nothing
        ' The data folder comes from QuasaRix.Direttori, so the list loads before a caller can set
        ' CtlCartellaDati; setting that property later reloads it.
        CtlCarica()
        c_cpt.CtlDati = m_cp
        Me.Text = "Elenco delle prove CPT - " & CtlTitolo()
        c_bt_ok.Enabled = Not (m_cp Is Nothing)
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
        Set(ByVal value As String)
            ' The comparison ignores case, so changing only the letter case of the path does not
            ' reload the list.
            If String.Compare(m_cartel, value, True) <> 0 Then
                m_cartel = value
                m_eventoff = True
                CtlCarica()
                c_cpt.CtlDati = m_cp
                Me.Text = "Elenco delle prove CPT - " & CtlTitolo()
                c_bt_ok.Enabled = Not (m_cp Is Nothing)
                m_eventoff = False
            End If
        End Set
    End Property
    Public Property CtlCartellaImportazione() As String
        Get
            Return m_carimp
        End Get
        Set(ByVal value As String)
            m_carimp = value
        End Set
    End Property
    ''' <summary>
    ''' Hiding the button also disables it, so the getter reports visibility and enabled state
    ''' together.
    ''' </summary>
    Public Property CtlAttivaImportazione() As Boolean
        Get
            Return c_cpt_imp.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_cpt_imp.Enabled = value
            c_cpt_imp.Visible = value
        End Set
    End Property
    Public Property CtlAttivaSalvaPerRtf() As Boolean
        Get
            Return c_cpt_spr.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_cpt_spr.Enabled = value
            c_cpt_spr.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the full data file path for the window caption, or an error text when any check
    ''' fails; none of the checks raise an exception.
    ''' </summary>
    Private Function CtlTitolo() As String
        ' Verifica che la cartella sia inizializzata
        If String.IsNullOrEmpty(m_cartel) Then GoTo errore
        ' Verifica che la cartella esista
        If Not Directory.Exists(m_cartel) Then GoTo errore
        ' Verifica che il file esista
        If Not File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then GoTo errore

        Return Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)
errore:
        Return "ERRORE: File origine dati inesistente"
    End Function
    Private Sub CtlCarica()
        ' Verifica che la cartella sia inizializzata
        If String.IsNullOrEmpty(m_cartel) Then GoTo errore
        ' Verifica che la cartella esista
        If Not Directory.Exists(m_cartel) Then GoTo errore
        ' Verifica che il file esista
        If Not File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then GoTo errore

        ' A fresh list object is created before reading, so a partly failed read is discarded and
        ' m_cp is set to Nothing.
        GoTo leggi
errore:
        m_cp = Nothing
        Exit Sub
leggi:
        Try
            m_cp = New CtlProveCpt
            Est.CtlLeggi(Est.CtlProveCptNome, m_cartel, m_cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes only when the data file already exists, so saving never creates the file and failures
    ''' here are silent.
    ''' </summary>
    Private Sub CtlSalva()
        ' Verifica che la cartella sia inizializzata
        If String.IsNullOrEmpty(m_cartel) Then Exit Sub
        ' Verifica che la cartella esista
        If Not Directory.Exists(m_cartel) Then Exit Sub
        ' Verifica che il file esista
        If Not File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then Exit Sub

scrivi:
        Try
            ' Read and write errors are shown to the user and not rethrown, so OK still closes the
            ' dialog after a failed save.
            Est.CtlScrivi(Est.CtlProveCptNome, m_cartel, m_cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cpt_imp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_imp.Click
        If m_eventoff Then Exit Sub
        If m_cp Is Nothing Then Exit Sub
        Dim fog As EstFrmCtlProveCptImporta
        Dim psl() As CtlProvaCpt
        ' Carica il form di selezione delle prove cpt da aggiungere al controllo
        fog = New EstFrmCtlProveCptImporta
        fog.CtlCartellaRicerca = m_carimp
        ' Selected tests are appended in order; afterwards the range CptNumero - count to
        ' CptNumero - 1 is selected. For example, with 8 after adding 3, indices 5 to 7 are
        ' selected.
        If fog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Carica le prove selezionate
            psl = fog.ProveCptSelezionate()
            ' Aggiunge le prove cpt alla lista
            For i As Integer = 0 To psl.Length - 1
                m_cp.CptAggiungi(psl(i))
            Next
            ' Aggiorna il controllo
            c_cpt.CtlAggiorna()
            ' Seleziona i nuovi elementi
            c_cpt.CtlSeleziona(m_cp.CptNumero - psl.Length, m_cp.CptNumero - 1, True)
        End If
        ' The dialog is disposed whether it returned OK or not.
        fog.Dispose()


    End Sub
    Private Sub c_cpt_spr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_spr.Click
        If m_eventoff Then Exit Sub
        Try
            Dim cdr As String
            Dim cim As String
            Dim crt As String
            ' The report goes into RelSup under the data folder, with fixed file names. An empty
            ' m_cartel makes the path relative to the current directory.
            cdr = IO.Path.Combine(m_cartel, "RelSup")
            If Not IO.Directory.Exists(cdr) Then IO.Directory.CreateDirectory(cdr)
            cim = IO.Path.Combine(cdr, "01provacpt00.jpg")
            c_cpt.SalvaImmagineRelazione(cim)
            crt = IO.Path.Combine(cdr, "01provacpt00.txt")
            c_cpt.SalvaRelazioneRtf(crt)
            MessageBox.Show(String.Format("Sono stati correttamente generati i file :{2} - {0}{2} - {1}", cim, crt, Environment.NewLine), _
                            m_titoloprog, _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        ' The list is saved before closing, so the caller sees OK only after the write attempt.
        CtlSalva()
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
