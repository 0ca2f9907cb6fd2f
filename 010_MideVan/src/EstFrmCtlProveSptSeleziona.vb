''' <summary>
''' A dialog that reads the list of SPT tests from a file in a data folder, binds it to the c_spt
''' list control and lets the user choose one test. Each change of selection refreshes the OK button
''' and the description text. On OK the chosen test's use count and last-use date are updated, the
''' whole list is written back to the same file and the dialog closes with OK. Setting
''' CtlCartellaDati to a different folder reloads and rebinds the list. The m_eventoff flag silences
''' the event handlers while data is being loaded or bound.
''' </summary>
Public Class EstFrmCtlProveSptSeleziona

    ''' <summary>
    ''' While True, the selection and button handlers return at once, so events raised during
    ''' loading and binding are ignored.
    ''' </summary>
    Private m_eventoff As Boolean

    Private m_titoloprog As String
    Private m_cartel As String
    Private m_cp As CtlProveSpt

    Public Sub New()
        ' Set before InitializeComponent, so events raised while the designer builds the controls
        ' are ignored too.
        m_eventoff = True

        InitializeComponent()

        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_cp = Nothing
        CtlCarica()

        '' associazione dei dati
        c_spt.CtlDati = m_cp

        CtrAggiornaDescrizione()

        Me.Text = "Elenco delle prove SPT - " + CtlTitolo()
        ' Enabled only when a list was loaded; the OK handler still returns early if no test is
        ' selected.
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

    ''' <summary>
    ''' Cartella dei dati
    ''' </summary>
    Public Property CtlCartellaDati() As String
        Get
            Return m_cartel
        End Get
        Set(ByVal value As String)
            ' The comparison ignores case, so a path differing only in letter case is treated as
            ' the same folder and nothing is reloaded.
            If String.Compare(m_cartel, value, True) = 0 Then Exit Property

            m_cartel = value

            m_eventoff = True
            CtlCarica()
            c_spt.CtlDati = m_cp

            '' per evitare che la descrizione rimanga allineata a dati vecchi
            CtrAggiornaDescrizione()

            Me.Text = "Elenco delle prove SPT - " + CtlTitolo()
            c_bt_ok.Enabled = Not (m_cp Is Nothing)
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Provaspt selezionata
    ''' </summary>
    Public ReadOnly Property CtlProvaSptSelezionata() As CtlProvaSpt
        Get
            If c_spt.CtlDati Is Nothing Then
                Return Nothing
            End If

            ' A negative index means no test is selected.
            Dim i As Integer = c_spt.CtlProvaSptSelezionata
            If i < 0 Then Return Nothing

            Return c_spt.CtlDati.ProvaSpt(i)
        End Get
    End Property

    Private Sub CtrAggiornaDescrizione()
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer

        '' dati della prova spt
        i = c_spt.CtlProvaSptSelezionata
        If i < 0 Then
            sb.Append("Nessuna prova SPT selezionata. Occorre selezionarne una per esportare i valori.")
        Else
            ' m_cp is the same object bound to c_spt.CtlDati, so the index from the control is
            ' valid for it.
            sb.AppendFormat("Selezionata ""{0}"". ", m_cp.ProvaSpt(i).Nome)
            If m_cp.ProvaSpt(i).CtlNumeroScelte > 0 Then
                sb.AppendFormat("Utilizzata {0} volte, ", m_cp.ProvaSpt(i).CtlNumeroScelte)
                sb.AppendFormat("l'ultima volta il {0}.", m_cp.ProvaSpt(i).CtlDataUltimaScelta)
            Else
                sb.Append(" Non è mai stata utilizzata.")
            End If
        End If

        c_txt.Text = sb.ToString()
    End Sub

    Private Function CtlTitolo() As String
        ' Returns the full data file path, which is used in the window title, or an error text if
        ' the folder or file is missing.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            Return "ERRORE: File origine dati inesistente"
        End If

        Return Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)
    End Function

    Private Sub CtlCarica()
        ' If the file is missing, m_cp stays Nothing: the list is empty and OK stays disabled.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            m_cp = Nothing
            Exit Sub
        End If
        Try
            m_cp = New CtlProveSpt
            Est.CtlLeggi(Est.CtlProveSptNome, m_cartel, m_cp)
        Catch ex As Exception
            ' A read failure is shown to the user, and the list is treated as absent.
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cp = Nothing
        End Try
    End Sub

    Private Sub CtlSalva()
        ' Writes only over a file that already exists; no new file is created here.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            Exit Sub
        End If
        Try
            Est.CtlScrivi(Est.CtlProveSptNome, m_cartel, m_cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub c_spt_ISSelezioneCambiata(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_spt.ISSelezioneCambiata
        If m_eventoff Then Exit Sub
        m_eventoff = True

        c_bt_ok.Enabled = (c_spt.CtlProvaSptSelezionata >= 0)
        CtrAggiornaDescrizione()

        m_eventoff = False
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub


        Dim i_prova As Integer = c_spt.CtlProvaSptSelezionata

        If i_prova < 0 Then Exit Sub
        ' For example, a count of 3 becomes 4. It is saved before closing, so the next opening
        ' shows "Utilizzata 4 volte".
        m_cp.ProvaSpt(i_prova).CtlNumeroScelte = m_cp.ProvaSpt(i_prova).CtlNumeroScelte + 1
        m_cp.ProvaSpt(i_prova).CtlDataUltimaScelta = Date.Now
        CtlSalva()
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub
End Class
