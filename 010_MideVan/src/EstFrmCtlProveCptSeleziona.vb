' Lets the user pick one CPT test from the list stored in the data folder and records that choice.
' The constructor and the CtlCartellaDati setter run the same sequence. CtlCarica reads the list
' into m_cp, and the list control c_cpt is bound to that same object. The description and title
' are then refreshed, and OK is enabled only when a list loaded. Pressing OK raises the chosen
' test's use counter and timestamp on that shared object, and CtlSalva writes it back.
Option Strict On
Option Explicit On

Public Class EstFrmCtlProveCptSeleziona

    ''' <summary>
    ''' Set while the form fills its controls, so the handlers below ignore events raised by
    ''' designer setup or by assigning CtlDati; it is raised before InitializeComponent for that
    ''' reason.
    ''' </summary>
    Private m_eventoff As Boolean
    Private m_titoloprog As String
    Private m_cartel As String
    Private m_cp As CtlProveCpt

    Public Sub New()
        m_eventoff = True
        Me.InitializeComponent()
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_cp = Nothing
        CtlCarica()
        c_cpt.CtlDati = m_cp
        CtrAggiornaDescrizione()
        Me.Text = "Elenco delle prove CPT - " & CtlTitolo()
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
            ' The comparison ignores case, so assigning the same folder in any casing skips the
            ' reload and the refresh.
            If String.Compare(m_cartel, value, True) = 0 Then Exit Property
            m_cartel = value
            m_eventoff = True
            CtlCarica()
            c_cpt.CtlDati = m_cp
            CtrAggiornaDescrizione()
            Me.Text = "Elenco delle prove CPT - " & CtlTitolo()
            c_bt_ok.Enabled = (Not m_cp Is Nothing)
            m_eventoff = False
        End Set
    End Property
    Public ReadOnly Property CtlProvaCptSelezionata() As CtlProvaCpt
        Get
            ' Returns Nothing when no list is bound or the control reports a negative index.
            ' Otherwise it reads from the control's own data, which is m_cp.
            If c_cpt.CtlDati Is Nothing Then Return Nothing
            Dim ind As Integer = c_cpt.CtlProvaCptSelezionata
            If ind < 0 Then Return Nothing
            Return c_cpt.CtlDati.ProvaCpt(ind)
        End Get
    End Property

    Private Sub CtrAggiornaDescrizione()
        Dim st As New System.Text.StringBuilder
        Dim ind As Integer = c_cpt.CtlProvaCptSelezionata
        If ind < 0 Then
            st.Append("Nessuna prova CPT selezionata. Occorre selezionarne una per esportare i valori.")
        Else
            ' m_cp is read only on a non-negative index, and every caller binds m_cp to the
            ' control before calling this.
            st.AppendFormat("Selezionata ""{0}"". ", m_cp.ProvaCpt(ind).Nome)
            If m_cp.ProvaCpt(ind).CtlNumeroScelte > 0 Then
                st.AppendFormat("Utilizzata {0} volte, ", m_cp.ProvaCpt(ind).CtlNumeroScelte)
                st.AppendFormat("l'ultima volta il {0}.", m_cp.ProvaCpt(ind).CtlDataUltimaScelta)
            Else
                st.Append(" Non è mai stata utilizzata.")
            End If
        End If
        c_txt.Text = st.ToString()
    End Sub
    Private Function CtlTitolo() As String
        If String.IsNullOrEmpty(m_cartel) = False Then
            If IO.Directory.Exists(m_cartel) Then
                ' The window title shows the full data file path when the folder and file both
                ' exist, otherwise an error text.
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then
                    Return Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)
                End If
            End If
        End If
        Return "ERRORE: File origine dati inesistente"
    End Function
    Private Sub CtlCarica()
        If String.IsNullOrEmpty(m_cartel) = False Then
            If IO.Directory.Exists(m_cartel) Then
                ' A missing folder or file leaves m_cp Nothing silently, and a read error shows
                ' its message and also leaves Nothing, so callers only test m_cp.
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then
                    Try
                        m_cp = New CtlProveCpt
                        Est.CtlLeggi(Est.CtlProveCptNome, m_cartel, m_cp)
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
                ' Writes only over an existing data file and never creates one; errors are shown
                ' but not rethrown, so OK still closes.
                If IO.File.Exists(Est.CtlNomeFile(Est.CtlProveCptNome, m_cartel)) Then
                    Try
                        Est.CtlScrivi(Est.CtlProveCptNome, m_cartel, m_cp)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub c_cpt_ISSelezioneCambiata(sender As System.Object, e As System.EventArgs) Handles c_cpt.ISSelezioneCambiata
        If m_eventoff Then Exit Sub
        m_eventoff = True
        ' Here OK follows the current selection, whereas after loading it depends only on whether
        ' a list exists.
        c_bt_ok.Enabled = (c_cpt.CtlProvaCptSelezionata >= 0)
        CtrAggiornaDescrizione()
        m_eventoff = False
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        Dim ind As Integer = c_cpt.CtlProvaCptSelezionata
        If ind < 0 Then Exit Sub
        ' These changes land on m_cp, the control's data, so CtlSalva persists them. Example: a
        ' test used 2 times becomes 3, stamped with the current time.
        c_cpt.CtlDati.ProvaCpt(ind).CtlNumeroScelte += 1
        c_cpt.CtlDati.ProvaCpt(ind).CtlDataUltimaScelta = DateTime.Now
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
