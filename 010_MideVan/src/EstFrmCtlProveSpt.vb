' Shows the SPT test list stored in the data folder and saves it back on OK, with optional import
' of tests and export of a report. As in the CPT selection form, CtlCarica fills m_cp, the list
' control c_spt is bound to that object, and Cancel closes without saving. Import opens a second
' dialog searching m_carimp, then appends the tests chosen there to m_cp and selects them. Export
' writes an image and a report file under a RelSup subfolder of the data folder. The two CtlAttiva
' properties show or hide those buttons.
Option Strict On
Option Explicit On

Public Class EstFrmCtlProveSpt

    Private m_eventoff As Boolean
    Private m_titoloprog As String
    Private m_cartel As String
    ''' <summary>
    ''' Folder the import dialog searches; changing it reloads nothing.
    ''' </summary>
    Private m_carimp As String
    Private m_cp As CtlProveSpt = Nothing

    Public Sub New()
        m_eventoff = True
        Me.InitializeComponent()
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_carimp = QuasaRix.Direttori.ddol.dirlav
        m_cp = Nothing
        CtlCarica()
        c_spt.CtlDati = m_cp
        Me.Text = "Elenco delle prove SPT - " & CtlTitolo()
        c_bt_ok.Enabled = (Not m_cp Is Nothing)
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
            ' The same folder in any casing skips the reload; otherwise the list is reloaded and
            ' rebound with events suppressed.
            If String.Compare(m_cartel, value, True) = 0 Then Exit Property
            m_cartel = value
            m_eventoff = True
            CtlCarica()
            c_spt.CtlDati = m_cp
            Me.Text = "Elenco delle prove SPT - " & CtlTitolo()
            c_bt_ok.Enabled = (Not m_cp Is Nothing)
            m_eventoff = False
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
    Public Property CtlAttivaImportazione() As Boolean
        Get
            Return c_spt_imp.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Enabled and Visible are set together here, and the getter reports Enabled.
            c_spt_imp.Enabled = value
            c_spt_imp.Visible = value
        End Set
    End Property
    Public Property CtlAttivaSalvaPerRtf() As Boolean
        Get
            Return c_spt_spr.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_spt_spr.Enabled = value
            c_spt_spr.Visible = value
        End Set
    End Property

    Private Function CtlTitolo() As String
        If String.IsNullOrEmpty(m_cartel) = False Then
            If IO.Directory.Exists(m_cartel) Then
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
                    Return Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)
                End If
            End If
        End If
        Return "ERRORE: File origine dati inesistente"
    End Function
    Private Sub CtlCarica()
        If String.IsNullOrEmpty(m_cartel) = False Then
            If IO.Directory.Exists(m_cartel) Then
                ' A missing folder or file leaves m_cp Nothing silently, and a read error is shown
                ' and also leaves Nothing, which disables OK and makes import do nothing.
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
                    Try
                        m_cp = New CtlProveSpt
                        Est.CtlLeggi(Est.CtlProveSptNome, m_cartel, m_cp)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        m_cp = Nothing
                    End Try
                    Exit Sub
                End If
            End If
        End If
        m_cp = Nothing
    End Sub

    Private Sub CtlSalva()
        If String.IsNullOrEmpty(m_cartel) = False Then
            If IO.Directory.Exists(m_cartel) Then
                ' Saves only over an existing data file; errors are shown and swallowed, so OK
                ' still closes the form.
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
                    Try
                        Est.CtlScrivi(Est.CtlProveSptNome, m_cartel, m_cp)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub c_spt_imp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_imp.Click
        ' A loaded list is required because imported tests are appended to m_cp.
        If m_eventoff OrElse m_cp Is Nothing Then Exit Sub
        Dim dialg As New EstFrmCtlProveSptImporta()
        dialg.CtlCartellaRicerca = m_carimp
        If dialg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim prove() As CtlProvaSpt = dialg.ProveSptSelezionate()
            For i As Integer = 0 To prove.Length - 1
                m_cp.SptAggiungi(prove(i))
            Next
            c_spt.CtlAggiorna()
            ' Selects the last prove.Length entries as the imported ones. Example: 5 tests plus 3
            ' imported gives SptNumero 8 and selects indexes 5 to 7, if each SptAggiungi adds one
            ' entry.
            c_spt.CtlSeleziona(m_cp.SptNumero - prove.Length, m_cp.SptNumero - 1, True)
        End If
        ' A form shown with ShowDialog is not disposed on closing, so it is released here on both
        ' outcomes.
        dialg.Dispose()
    End Sub
    Private Sub c_spt_spr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_spr.Click
        If m_eventoff Then Exit Sub
        Try
            ' The subfolder is created on first use and the file names are fixed, so every export
            ' targets the same two paths; the report text goes to a .txt name.
            Dim cart As String = IO.Path.Combine(m_cartel, "RelSup")
            If IO.Directory.Exists(cart) = False Then IO.Directory.CreateDirectory(cart)
            Dim jpg As String = IO.Path.Combine(cart, "01provaspt00.jpg")
            c_spt.SalvaImmagineRelazione(jpg)
            Dim rtf As String = IO.Path.Combine(cart, "01provaspt00.txt")
            c_spt.SalvaRelazioneRtf(rtf)
            ' Argument {2} is the newline, putting each generated path on its own line.
            MessageBox.Show(String.Format("Sono stati correttamente generati i file :{2} - {0}{2} - {1}", jpg, rtf, Environment.NewLine), m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        ' Unlike the CPT selection form, OK needs no selected test and saves the whole of m_cp.
        CtlSalva()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
