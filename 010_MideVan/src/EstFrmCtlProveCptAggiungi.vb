''' <summary>
''' Dialog that either adds a CtlProvaCpt as a new entry to the list read from a file in the data
''' folder, or uses it to overwrite an entry the user picks from that list, and then writes the list
''' back. The constructor reads the folder and title from QuasaRix.Direttori and loads the list. The
''' caller then assigns CtlProvaCpt, and the OK button stays disabled until both the list and that
''' entry exist. The property setters reload or refresh the controls with m_eventoff raised, so the
''' handlers ignore the events those changes fire. Closing with OK happens only after a successful
''' save.
''' </summary>
Public Class EstFrmCtlProveCptAggiungi
    ' used to prevent recursive events
    Private m_eventoff As Boolean = True

    Private m_titoloprog As String
    Private m_cartel As String
    ''' <summary>
    ''' Entry being added or used as a replacement; Nothing until the caller sets CtlProvaCpt.
    ''' </summary>
    Private m_ps As CtlProvaCpt
    Private m_cp As CtlProveCpt

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus

        m_ps = Nothing
        ' m_ps is still Nothing here, so CtlTitolo gives the missing-entry error and the name box
        ' shows the default new name.
        m_cp = CtlCarica()


        MyClass.c_bt_ok.Enabled = False


        MyClass.Text = "Aggiungi prova CPT" & " - " & CtlTitolo()

        MyClass.c_nome.Text = CtlNomeProvaCpt()

        ' The list box starts empty, so its item count differs from CptNumero, the list is rebuilt
        ' and the last item is selected.
        CtrAggiornaElenco(False)
        CtrAggiornaAttivazione()

        ' Handlers start reacting only from here; m_eventoff is True during all the set-up above.
        m_eventoff = False
    End Sub

    Property CtlTitoloProg() As String
        Get
            Return m_titoloprog
        End Get
        Set(ByVal value As String)
            ' An unchanged title skips the refresh of the suggested name.
            If Me.m_titoloprog = value Then Return
            Me.m_titoloprog = value
            m_eventoff = True
            MyClass.c_nome.Text = CtlNomeProvaCpt()
            m_eventoff = False
        End Set
    End Property

    Property CtlCartellaDati() As String
        Get
            Return m_cartel
        End Get
        Set(ByVal Value As String)
            ' The comparison ignores case, so "C:\Dati" and "c:\dati" count as the same folder and
            ' cause no reload.
            If String.Compare(m_cartel, Value, True) = 0 Then Return

            m_cartel = Value
            m_eventoff = True
            m_cp = CtlCarica()
            MyClass.c_bt_ok.Enabled = Not (m_cp Is Nothing OrElse m_ps Is Nothing)

            ' True clears the list and drops the old selection, because indices from the previous
            ' folder's list don't match the new one.
            CtrAggiornaElenco(True)

            MyClass.Text = "Aggiungi prova CPT" & " - " & CtlTitolo()

            m_eventoff = False
        End Set
    End Property

    Property CtlProvaCpt() As CtlProvaCpt
        Get
            Return m_ps
        End Get
        Set(ByVal Value As CtlProvaCpt)
            ' There is no equality check, so assigning the same entry again still refreshes the
            ' button, title and name.
            m_ps = Value

            m_eventoff = True
            MyClass.c_bt_ok.Enabled = Not (m_cp Is Nothing OrElse m_ps Is Nothing)
            MyClass.Text = "Aggiungi prova CPT" & " - " & CtlTitolo()
            MyClass.c_nome.Text = CtlNomeProvaCpt()
            m_eventoff = False
        End Set
    End Property


    ''' <summary>
    ''' With rv False, the old selection is kept and items are rewritten in place when the count
    ''' still matches. Each item reads "n) name - date"; for example index 2 gives "3) name - " plus
    ''' the entry's last-choice date in short form.
    ''' </summary>
    Private Sub CtrAggiornaElenco(ByVal rv As Boolean)
        If m_cp Is Nothing Then
            MyClass.c_cata.Items.Clear()
            Return
        End If

        Dim scelta As Integer = MyClass.c_cata.SelectedIndex
        If rv Then scelta = -1
        MyClass.c_cata.BeginUpdate()

        Dim i As Integer
        If rv OrElse MyClass.c_cata.Items.Count <> m_cp.CptNumero Then
            MyClass.c_cata.Items.Clear()
            For i = 0 To m_cp.CptNumero - 1
                MyClass.c_cata.Items.Add(String.Format("{0}) {1} - {2}", i + 1, m_cp.ProvaCpt(i).Nome, CType(m_cp.ProvaCpt(i), CtlElemento).CtlDataUltimaScelta.ToShortDateString))
            Next
        Else
            For i = 0 To m_cp.CptNumero - 1
                MyClass.c_cata.Items(i) = (String.Format("{0}) {1} - {2}", i + 1, m_cp.ProvaCpt(i).Nome, CType(m_cp.ProvaCpt(i), CtlElemento).CtlDataUltimaScelta.ToShortDateString))
            Next
        End If
        ' An out-of-range or cleared selection falls back to the last item; with an empty list
        ' this sets -1, meaning no selection.
        If scelta < 0 OrElse scelta > MyClass.c_cata.Items.Count - 1 Then
            MyClass.c_cata.SelectedIndex = MyClass.c_cata.Items.Count - 1
        Else
            MyClass.c_cata.SelectedIndex = scelta
        End If

        MyClass.c_cata.EndUpdate()
    End Sub

    ''' <summary>
    ''' Option c_rb0 enables the name box for a new entry, and option c_rb1 enables the list for
    ''' replacing one.
    ''' </summary>
    Private Sub CtrAggiornaAttivazione()
        MyClass.Label1.Enabled = MyClass.c_rb0.Checked
        MyClass.c_nome.Enabled = MyClass.c_rb0.Checked

        MyClass.Label2.Enabled = MyClass.c_rb1.Checked
        MyClass.c_cata.Enabled = MyClass.c_rb1.Checked
    End Sub

    Private Function CtlNomeProvaCpt() As String
        ' An entry without a name gets a suggested name, which includes the program title when one
        ' is set.
        If m_ps Is Nothing OrElse String.IsNullOrEmpty(m_ps.Nome) Then
            If Not String.IsNullOrEmpty(m_titoloprog) Then
                Return "Nuova prova CPT - da " & m_titoloprog
            Else
                Return "Nuova prova CPT"
            End If
        End If
        Return m_ps.Nome
    End Function

    Private Function CtlTitolo() As String
        ' Checks run in order and the first failure wins: folder or file first, then the list,
        ' then the entry. Only when all pass is the full file path shown.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cartel)) Then
            Return "ERRORE: File destinazione dati inesistente"
        End If
        If m_cp Is Nothing Then
            Return "ERRORE: elenco di prove inesistente"
        End If
        If m_ps Is Nothing Then
            Return "ERRORE: prova CPT da aggiungere inesistente"
        End If
        Return CtlNomeFile(CtlProveCptNome, m_cartel)
    End Function

    Private Function CtlCarica() As CtlProveCpt
        ' A missing folder or file gives Nothing without any message; only read errors are shown.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cartel)) Then
            Return Nothing
        End If

        Dim cp As CtlProveCpt = Nothing
        ' If reading fails, the error is shown and Nothing is returned, so an incomplete catalogue
        ' is never saved.
        Try
            cp = New CtlProveCpt
            CtlLeggi(CtlProveCptNome, m_cartel, cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cp = Nothing
        End Try
        Return cp
    End Function

    Private Function CtlSalva(ByVal cp As CtlProveCpt) As Boolean
        ' Saving needs the file to exist already; this method never creates it.
        If String.IsNullOrEmpty(m_cartel) OrElse Not IO.Directory.Exists(m_cartel) OrElse Not IO.File.Exists(CtlNomeFile(CtlProveCptNome, m_cartel)) Then
            Return False
        End If

        Try
            CtlScrivi(CtlProveCptNome, m_cartel, cp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    Private Sub c_rb0_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_rb0.CheckedChanged
        ' Only the option that becomes checked refreshes the controls; the unchecking event of the
        ' other option is ignored.
        If m_eventoff Then Return

        If MyClass.c_rb0.Checked Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_rb1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_rb1.CheckedChanged
        If m_eventoff Then Return

        If MyClass.c_rb1.Checked Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Return

        If m_cp Is Nothing Then
            MessageBox.Show("ERRORE: catalogo di prove inesistente", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MyClass.DialogResult = Windows.Forms.DialogResult.Cancel
            MyClass.Close()
            Return
        End If
        If m_ps Is Nothing Then
            MessageBox.Show("Nessuna prova CPT da aggiungere", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MyClass.DialogResult = Windows.Forms.DialogResult.Cancel
            MyClass.Close()
            Return
        End If


        If MyClass.c_rb0.Checked Then
            If Not String.IsNullOrEmpty(MyClass.c_nome.Text) Then
                m_ps.Nome = MyClass.c_nome.Text
            Else
                m_ps.Nome = CtlNomeProvaCpt()
            End If
            ' A new entry starts with zero choices and DateTime.MinValue as its last-choice date.
            CType(m_ps, CtlElemento).CtlNumeroScelte = 0
            CType(m_ps, CtlElemento).CtlDataUltimaScelta = DateTime.MinValue

            ' The previous default is kept so it can be restored if the save fails.
            Dim pd As Integer = m_cp.CptPredefinita
            m_cp.CptAggiungi(m_ps)
            ' The new entry is appended, so its index is CptNumero - 1; for example, a list of 4
            ' entries puts it at index 4.
            If MyClass.c_pred.Checked Then m_cp.CptPredefinita = m_cp.CptNumero - 1

            ' If saving fails, the added test and the default are undone and the dialog stays
            ' open instead of closing with OK.
            If Not CtlSalva(m_cp) Then
                m_cp.CptElimina(m_cp.CptNumero - 1)
                m_cp.CptPredefinita = pd
                Return
            End If
        ElseIf MyClass.c_rb1.Checked AndAlso MyClass.c_cata.SelectedIndex >= 0 AndAlso MyClass.c_cata.SelectedIndex < m_cp.CptNumero Then
            m_ps.Nome = m_cp.ProvaCpt(MyClass.c_cata.SelectedIndex).Nome
            CType(m_ps, CtlElemento).CtlNumeroScelte = CType(m_cp.ProvaCpt(MyClass.c_cata.SelectedIndex), CtlElemento).CtlNumeroScelte
            CType(m_ps, CtlElemento).CtlDataUltimaScelta = CType(m_cp.ProvaCpt(MyClass.c_cata.SelectedIndex), CtlElemento).CtlDataUltimaScelta

            ' Inserting at the selected index moves the old entry to index + 1, and the next line
            ' removes it; for example, with index 1, [A,B,C] becomes [A,X,B,C] and then [A,X,C].
            m_cp.CptInserisci(MyClass.c_cata.SelectedIndex, m_ps)
            m_cp.CptElimina(MyClass.c_cata.SelectedIndex + 1)
            If MyClass.c_pred.Checked Then m_cp.CptPredefinita = MyClass.c_cata.SelectedIndex

            ' A failed save leaves the dialog open.
            If Not CtlSalva(m_cp) Then Return
        Else
            ' Reached when the replace option is on but nothing valid is selected.
            MessageBox.Show("Nessuna prova CPT selezionata nel catalogo", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        MyClass.DialogResult = Windows.Forms.DialogResult.OK
        MyClass.Close()

    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ann.Click
        ' While m_eventoff is True, a Cancel click is ignored.
        If m_eventoff Then Return

        MyClass.DialogResult = Windows.Forms.DialogResult.Cancel
        MyClass.Close()
    End Sub


End Class
