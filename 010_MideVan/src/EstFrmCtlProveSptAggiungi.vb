''' <summary>
''' A dialog that adds an SPT test, held in m_ps, to a catalogue of tests read from a file in the
''' data folder. The test goes in either as a new entry named in c_nome or in place of an entry
''' picked from c_cata. The constructor loads the catalogue through CtlCarica, setting
''' CtlCartellaDati reloads it, and setting CtlProvaSpt supplies the test; the OK button is enabled
''' only when both the catalogue and the test are present. m_eventoff is raised around every update
''' the code makes so the event handlers ignore it. On OK the catalogue is changed in memory and
''' written back with CtlSalva before the dialog closes with DialogResult.OK.
''' </summary>
Public Class EstFrmCtlProveSptAggiungi

    ''' <summary>
    ''' Starts True so events raised during InitializeComponent and the constructor are ignored; the
    ''' constructor clears it as its last step.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_titoloprog As String
    Private m_cartel As String
    Private m_ps As CtlProvaSpt
    Private m_cp As CtlProveSpt


    Public Sub New()
        Me.InitializeComponent()
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_ps = Nothing
        m_cp = CtlCarica()
        ' m_ps is still Nothing here, so OK stays disabled until CtlProvaSpt is assigned.
        c_bt_ok.Enabled = False
        Me.Text = "Aggiungi prova SPT - " & CtlTitolo()
        c_nome.Text = CtlNomeProvaSpt()
        ' The list is empty at this point, so SelectedIndex is -1 and the last catalogue entry
        ' ends up selected.
        CtrAggiornaElenco(False)
        CtrAggiornaAttivazione()
        m_eventoff = False
    End Sub

    Public Property CtlTitoloProg() As String
        Get
            Return m_titoloprog
        End Get
        Set(value As String)
            If m_titoloprog <> value Then
                m_titoloprog = value
                m_eventoff = True
                c_nome.Text = CtlNomeProvaSpt()
                m_eventoff = False
            End If
        End Set
    End Property

    Public Property CtlCartellaDati() As String
        Get
            Return m_cartel
        End Get
        Set(value As String)
            ' The comparison ignores case, so a path differing only in letter case does not reload
            ' the catalogue.
            If String.Compare(m_cartel, value, True) <> 0 Then
                m_cartel = value
                m_eventoff = True
                m_cp = CtlCarica()
                c_bt_ok.Enabled = ((Not m_cp Is Nothing) AndAlso (Not m_ps Is Nothing))
                ' Passing True rebuilds the list and selects the last entry, since a selection
                ' index from the old catalogue has no meaning in the new one.
                CtrAggiornaElenco(True)
                Me.Text = "Aggiungi prova SPT - " & CtlTitolo()
                m_eventoff = False
            End If
        End Set
    End Property

    Public Property CtlProvaSpt() As CtlProvaSpt
        Get
            Return m_ps
        End Get
        Set(value As CtlProvaSpt)
            ' There is no equality check, so every assignment refreshes the button, the title and
            ' the name, even for the same object.
            m_ps = value
            m_eventoff = True
            c_bt_ok.Enabled = ((Not m_cp Is Nothing) AndAlso (Not m_ps Is Nothing))
            Me.Text = "Aggiungi prova SPT - " & CtlTitolo()
            c_nome.Text = CtlNomeProvaSpt()
            m_eventoff = False
        End Set
    End Property

    Private Sub CtrAggiornaElenco(rv As Boolean)
        If m_cp Is Nothing Then
            c_cata.Items.Clear()
            Exit Sub
        End If
        Dim idx As Integer = c_cata.SelectedIndex
        ' When rv is True the current selection is discarded, which leads to the last item being
        ' selected below.
        If rv Then
            idx = -1
        End If
        c_cata.BeginUpdate()
        ' The list is rebuilt when forced or when the count differs; otherwise the texts are
        ' rewritten in place so the selection survives. For example, with 3 items and index 1
        ' selected, a refresh keeps index 1.
        If (rv) OrElse (c_cata.Items.Count <> m_cp.SptNumero) Then
            c_cata.Items.Clear()
            For i = 0 To m_cp.SptNumero - 1
                c_cata.Items.Add(String.Format("{0}) {1} - {2}", i + 1, m_cp.ProvaSpt(i).Nome, m_cp.ProvaSpt(i).CtlDataUltimaScelta.ToShortDateString()))
            Next
        Else
            For i = 0 To m_cp.SptNumero - 1
                c_cata.Items(i) = String.Format("{0}) {1} - {2}", i + 1, m_cp.ProvaSpt(i).Nome, m_cp.ProvaSpt(i).CtlDataUltimaScelta.ToShortDateString())
            Next
        End If
        ' An index of -1 or one past the end falls back to the last item. With an empty catalogue
        ' Items.Count - 1 is -1, which leaves nothing selected.
        If idx < 0 OrElse idx > c_cata.Items.Count - 1 Then
            c_cata.SelectedIndex = c_cata.Items.Count - 1
        Else
            c_cata.SelectedIndex = idx
        End If
        c_cata.EndUpdate()
    End Sub

    ''' <summary>
    ''' c_rb0 enables the new-name field and c_rb1 enables the catalogue list; each control is
    ''' enabled only while its radio button is checked.
    ''' </summary>
    Private Sub CtrAggiornaAttivazione()
        Label1.Enabled = c_rb0.Checked
        c_nome.Enabled = c_rb0.Checked
        Label2.Enabled = c_rb1.Checked
        c_cata.Enabled = c_rb1.Checked
    End Sub

    ''' <summary>
    ''' The name in m_ps wins; without one, a default name is built that includes the program title
    ''' when one is set.
    ''' </summary>
    Private Function CtlNomeProvaSpt() As String
        If m_ps Is Nothing OrElse String.IsNullOrEmpty(m_ps.Nome) Then
            If Not String.IsNullOrEmpty(m_titoloprog) Then
                Return "Nuova prova SPT - da " & m_titoloprog
            Else
                Return "Nuova prova SPT"
            End If
        Else
            Return m_ps.Nome
        End If
    End Function

    Private Function CtlTitolo() As String
        ' The checks run in order, so a missing folder or file is reported before a missing
        ' catalogue or test. When all are present, the title is the data file path.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            Return "ERRORE: File destinazione dati inesistente"
        ElseIf m_cp Is Nothing Then
            Return "ERRORE: elenco di prove inesistente"
        ElseIf m_ps Is Nothing Then
            Return "ERRORE: prova SPT da aggiungere inesistente"
        End If
        Return Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)
    End Function

    Private Function CtlCarica() As CtlProveSpt
        ' Returns Nothing when the file is missing. On a read error the message is shown and
        ' Nothing is returned.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            Return Nothing
        End If
        Dim cp As CtlProveSpt = Nothing
        Try
            cp = New CtlProveSpt
            Est.CtlLeggi(Est.CtlProveSptNome, m_cartel, cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cp = Nothing
        End Try
        Return cp
    End Function

    Private Function CtlSalva(cp As CtlProveSpt) As Boolean
        ' A missing folder or file returns False without a message, so this only ever overwrites
        ' an existing file and never creates it.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(Est.CtlNomeFile(Est.CtlProveSptNome, m_cartel)) Then
            Return False
        End If
        Try
            Est.CtlScrivi(Est.CtlProveSptNome, m_cartel, cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    Private Sub c_rb0_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_rb0.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Only the button that becomes checked acts; the one being unchecked raises its own event
        ' and is ignored here.
        If c_rb0.Checked Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_rb1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_rb1.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_rb1.Checked Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Exit Sub
        If m_cp Is Nothing Then
            MessageBox.Show("ERRORE: catalogo di prove inesistente", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        If m_ps Is Nothing Then
            MessageBox.Show("Nessuna prova SPT da aggiungere", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        If c_rb0.Checked Then
            If Not String.IsNullOrEmpty(c_nome.Text) Then
                m_ps.Nome = c_nome.Text
            Else
                m_ps.Nome = CtlNomeProvaSpt()
            End If
            ' A new entry starts with zero choices and Date.MinValue as its last choice date.
            m_ps.CtlNumeroScelte = 0
            m_ps.CtlDataUltimaScelta = Date.MinValue
            ' The previous default is kept so it can be restored if saving fails.
            Dim pd As Integer = m_cp.SptPredefinita
            m_cp.SptAggiungi(m_ps)
            If c_pred.Checked Then
                ' SptAggiungi appends, so the new entry is the last one; with 4 entries before the
                ' add, it sits at index 4.
                m_cp.SptPredefinita = m_cp.SptNumero - 1
            End If
            ' If the save fails, the added test and the default are undone and the dialog stays
            ' open without a DialogResult.
            If Not CtlSalva(m_cp) Then
                m_cp.SptElimina(m_cp.SptNumero - 1)
                m_cp.SptPredefinita = pd
                Exit Sub
            End If
        ElseIf c_rb1.Checked Then
            If c_cata.SelectedIndex >= 0 AndAlso c_cata.SelectedIndex < m_cp.SptNumero Then
                ' The name and usage figures are copied from the entry being replaced, so the
                ' replacement keeps them.
                m_ps.Nome = m_cp.ProvaSpt(c_cata.SelectedIndex).Nome
                m_ps.CtlNumeroScelte = m_cp.ProvaSpt(c_cata.SelectedIndex).CtlNumeroScelte
                m_ps.CtlDataUltimaScelta = m_cp.ProvaSpt(c_cata.SelectedIndex).CtlDataUltimaScelta
                ' Inserting at the selected index shifts the old entry down by one, and it is then
                ' removed. For example, with index 2 selected, the new test lands at 2 and the old
                ' one, now at 3, is deleted.
                m_cp.SptInserisci(c_cata.SelectedIndex, m_ps)
                m_cp.SptElimina(c_cata.SelectedIndex + 1)
                If c_pred.Checked Then
                    m_cp.SptPredefinita = c_cata.SelectedIndex
                End If
                ' Here a failed save only keeps the dialog open; the change stays in m_cp.
                If Not CtlSalva(m_cp) Then
                    Exit Sub
                End If
            Else
                ' Without a valid selection in the list nothing is changed, and the dialog stays
                ' open.
                MessageBox.Show("Nessuna prova SPT selezionata nel catalogo", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_ann_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        ' Cancel closes the dialog without touching the catalogue or the file.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
