''' <summary>
''' Adds a stratigraphy object to the stratigraphy catalog file in a data folder, either as a new
''' entry or as a replacement for an entry chosen in the catalog list, and then writes the catalog
''' back. The constructor reads the program title and folder from QuasaRix.Direttori and loads the
''' catalog through CtlCarica, which the title, list and OK button all depend on. The caller then
''' sets CtlStratigrafia, because the constructor leaves it Nothing and OK stays disabled until both
''' catalog and stratigraphy exist. The caller may also change CtlTitoloProg and CtlCartellaDati,
''' and each setter refreshes the controls that depend on it. m_eventoff is raised around every
''' change the code makes itself, so event handlers ignore those changes, and the dialog returns OK
''' only after a successful save.
''' </summary>
Public Class EstFrmCtlStratigrafieAggiungi

    ''' <summary>
    ''' Starts True so that handlers raised while InitializeComponent and the constructor fill the
    ''' controls return at once; it is cleared as the constructor's last step.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_titoloprog As String
    Private m_cartel As String
    Private m_st As CtlStratigrafia
    Private m_cs As CtlStratigrafie

    Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus
        m_st = Nothing
        ' The catalog must be loaded before the title and the list are built, since both read
        ' m_cs.
        m_cs = CtlCarica()
        c_bt_ok.Enabled = False

        Me.Text = "Aggiungi stratigrafia - " & CtlTitolo()
        c_nome.Text = CtlNomeStratigrafia()
        CtrAggiornaElenco(False)
        CtrAggiornaAttivazione()

        m_eventoff = False
    End Sub

    Public Property CtlTitoloProg() As String
        Get
            CtlTitoloProg = m_titoloprog
        End Get
        Set(ByVal Value As String)
            ' Only a real change recomputes the default name, which matters only while the
            ' stratigraphy has no name of its own.
            If m_titoloprog <> Value Then
                m_titoloprog = Value
                m_eventoff = True
                c_nome.Text = CtlNomeStratigrafia()
                m_eventoff = False
            End If
        End Set
    End Property
    Public Property CtlCartellaDati() As String
        Get
            CtlCartellaDati = m_cartel
        End Get
        Set(ByVal Value As String)
            ' The comparison ignores case, so the same folder written with different case does not
            ' reload the catalog.
            If String.Compare(m_cartel, Value, True) <> 0 Then
                m_cartel = Value
                m_eventoff = True
                m_cs = CtlCarica()
                c_bt_ok.Enabled = If(m_cs Is Nothing OrElse m_st Is Nothing, False, True)
                ' A new catalog means old indexes are meaningless, so the list is rebuilt with rv
                ' True, which drops the previous selection.
                CtrAggiornaElenco(True)
                Me.Text = "Aggiungi stratigrafia - " & CtlTitolo()
                m_eventoff = False
            End If
        End Set
    End Property
    Public Property CtlStratigrafia() As CtlStratigrafia
        Get
            CtlStratigrafia = m_st
        End Get
        Set(ByVal Value As CtlStratigrafia)
            ' The setter refreshes OK, title and name even when the same object is assigned again,
            ' but leaves the list alone.
            m_st = Value
            m_eventoff = True
            c_bt_ok.Enabled = If(m_cs Is Nothing OrElse m_st Is Nothing, False, True)

            Me.Text = "Aggiungi stratigrafia - " & CtlTitolo()
            c_nome.Text = CtlNomeStratigrafia()

            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' With rv True, or when the item count differs from StrNumero, the list is cleared and
    ''' refilled; otherwise lines are rewritten in place and the selection survives. Each line reads
    ''' "n) name - date" with n counting from 1.
    ''' </summary>
    Private Sub CtrAggiornaElenco(ByVal rv As Boolean)
        If m_cs Is Nothing Then
            c_cata.Items.Clear()
            Return
        End If

        Dim pp As Integer
        pp = c_cata.SelectedIndex
        If rv Then pp = -1

        c_cata.BeginUpdate()

        Dim s As String
        Dim i As Integer
        If rv OrElse c_cata.Items.Count <> m_cs.StrNumero Then
            c_cata.Items.Clear()
            For i = 0 To m_cs.StrNumero - 1
                s = String.Format("{0}) {1} - {2}", i + 1, m_cs.Stratigrafia(i).Nome, CType(m_cs.Stratigrafia(i), CtlElemento).CtlDataUltimaScelta.ToShortDateString())
                c_cata.Items.Add(s)
            Next
        Else
            For i = 0 To m_cs.StrNumero - 1
                s = String.Format("{0}) {1} - {2}", i + 1, m_cs.Stratigrafia(i).Nome, CType(m_cs.Stratigrafia(i), CtlElemento).CtlDataUltimaScelta.ToShortDateString())
                c_cata.Items(i) = s
            Next
        End If
        ' A discarded or out-of-range selection falls back to the last item: with 3 entries and rv
        ' True, index 2 is selected; an empty list leaves -1.
        If pp < 0 OrElse pp > c_cata.Items.Count - 1 Then
            c_cata.SelectedIndex = c_cata.Items.Count - 1
        Else
            c_cata.SelectedIndex = pp
        End If
        c_cata.EndUpdate()
    End Sub
    ''' <summary>
    ''' Each option enables only its own input: c_rb0 the name box for a new entry, c_rb1 the
    ''' catalog list for a replacement.
    ''' </summary>
    Private Sub CtrAggiornaAttivazione()
        Label1.Enabled = c_rb0.Checked
        c_nome.Enabled = c_rb0.Checked
        Label2.Enabled = c_rb1.Checked
        c_cata.Enabled = c_rb1.Checked
    End Sub
    ''' <summary>
    ''' The stratigraphy's own non-empty name wins; otherwise a default name is built, including the
    ''' program title when there is one.
    ''' </summary>
    Private Function CtlNomeStratigrafia() As String
        If m_st Is Nothing OrElse String.IsNullOrEmpty(m_st.Nome) Then
            If Not String.IsNullOrEmpty(m_titoloprog) Then
                Return "Nuova stratigrafia - da " & m_titoloprog
            Else
                Return "Nuova stratigrafia"
            End If
        End If
        Return m_st.Nome
    End Function
    ''' <summary>
    ''' Checks run in order (folder and file, catalog, stratigraphy) and the first failure becomes
    ''' the window title; if all pass, the title is the catalog file path.
    ''' </summary>
    Private Function CtlTitolo() As String
        If String.IsNullOrEmpty(m_cartel) OrElse Not System.IO.Directory.Exists(m_cartel) OrElse Not System.IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then
            Return "ERRORE: File destinazione dati inesistente"
        End If
        If m_cs Is Nothing Then
            Return "ERRORE: catalogo di stratigrafie inesistente"
        End If
        If m_st Is Nothing Then
            Return "ERRORE: stratigrafia da aggiungere inesistente"
        End If
        Return Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)
    End Function

    ''' <summary>
    ''' A missing folder or file gives Nothing without a message; a read error is shown and also
    ''' gives Nothing, so callers only test for Nothing.
    ''' </summary>
    Private Function CtlCarica() As CtlStratigrafie
        If String.IsNullOrEmpty(m_cartel) OrElse Not System.IO.Directory.Exists(m_cartel) OrElse Not System.IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then
            Return Nothing
        End If
        Dim cs As CtlStratigrafie = Nothing
        Try
            cs = New CtlStratigrafie
            Call Est.CtlLeggi(Est.CtlStratigrafieNome, m_cartel, cs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cs = Nothing
        End Try
        Return cs
    End Function
    ''' <summary>
    ''' Returns False without a message when the folder or file is not there; write errors are shown
    ''' and also return False.
    ''' </summary>
    Private Function CtlSalva(ByVal cs As CtlStratigrafie) As Boolean
        If String.IsNullOrEmpty(m_cartel) OrElse Not System.IO.Directory.Exists(m_cartel) OrElse Not System.IO.File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then
            Return False
        End If
        Try
            Call Est.CtlScrivi(Est.CtlStratigrafieNome, m_cartel, cs)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub c_rb0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb0.CheckedChanged
        If m_eventoff Then Return
        ' CheckedChanged fires on both buttons when the choice moves, so only the newly checked
        ' one updates the controls.
        If c_rb0.Checked = True Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub
    Private Sub c_rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb1.CheckedChanged
        If m_eventoff Then Return
        If c_rb1.Checked = True Then
            m_eventoff = True
            CtrAggiornaAttivazione()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Return

        ' A missing catalog or stratigraphy closes the dialog with Cancel instead of leaving it
        ' open.
        If m_cs Is Nothing Then
            MessageBox.Show("ERRORE: catalogo di stratigrafie inesistente", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If
        If m_st Is Nothing Then
            MessageBox.Show("Nessuna stratigrafia da aggiungere", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If

        If c_rb0.Checked Then
            If Not String.IsNullOrEmpty(c_nome.Text) Then
                m_st.Nome = c_nome.Text
            Else
                ' An empty name box falls back to the default name.
                m_st.Nome = CtlNomeStratigrafia()
            End If
            ' The use count and last-choice date are reset so the new entry appears never chosen;
            ' it is appended, so its index is StrNumero - 1.
            CType(m_st, CtlElemento).CtlNumeroScelte = 0
            CType(m_st, CtlElemento).CtlDataUltimaScelta = DateTime.MinValue
            ' The previous default index is kept so it can be restored if saving fails.
            Dim pd As Integer = m_cs.StrPredefinita
            Call m_cs.StrAggiungi(m_st)
            If c_pred.Checked Then m_cs.StrPredefinita = m_cs.StrNumero - 1
            ' If saving fails, the added entry and the default are undone, the dialog stays open
            ' and no DialogResult is set.
            If Not CtlSalva(m_cs) Then
                m_cs.StrElimina(m_cs.StrNumero - 1)
                m_cs.StrPredefinita = pd
                Return
            End If
        ElseIf c_rb1.Checked Then
            ' The new object takes over the name, count and date of the selected entry. It is
            ' inserted at that index, and the old entry, shifted to index + 1, is removed. With
            ' index 1 of 3, the insert gives 4 entries with the old one at 2, and the delete
            ' brings the count back to 3.
            If c_cata.SelectedIndex >= 0 AndAlso c_cata.SelectedIndex < m_cs.StrNumero Then
                m_st.Nome = m_cs.Stratigrafia(c_cata.SelectedIndex).Nome
                CType(m_st, CtlElemento).CtlNumeroScelte = CType(m_cs.Stratigrafia(c_cata.SelectedIndex), CtlElemento).CtlNumeroScelte
                CType(m_st, CtlElemento).CtlDataUltimaScelta = CType(m_cs.Stratigrafia(c_cata.SelectedIndex), CtlElemento).CtlDataUltimaScelta
                m_cs.StrInserisci(c_cata.SelectedIndex, m_st)
                m_cs.StrElimina(c_cata.SelectedIndex + 1)
                If c_pred.Checked Then m_cs.StrPredefinita = c_cata.SelectedIndex
                ' On a failed save the replacement stays in the catalog in memory and the dialog
                ' stays open.
                If Not CtlSalva(m_cs) Then Return
            Else
                MessageBox.Show("Nessuna stratigrafia selezionata nel catalogo", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

        ' Reached only after a successful save or when neither option is checked.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Return
        ' Cancel closes the dialog without touching the catalog file.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
