Imports System.ComponentModel

''' <summary>
''' Double-clicking the control in the designer creates a handler for ISDatoCambiato.
''' </summary>
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrCtlProveCpt
    Inherits UserControl

    '
    ' Eventi
    '
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised after the grid selection changes, once the buttons and the side panel have been
    ''' updated.
    ''' </summary>
    Public Event ISSelezioneCambiata(ByVal sender As Object, ByVal e As EventArgs)

    '
    ' Variabili private
    '
    Private m_eventoff As Boolean

    ''' <summary>
    ''' May be Nothing. The grid and all buttons are then disabled and every handler returns at
    ''' once.
    ''' </summary>
    Private m_cpt As CtlProveCpt

    '
    ' Costruttore
    '
    Public Sub New()

        ' Runs only when the control is hosted in the designer.
        If System.ComponentModel.LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        ' Stays True until construction ends, so grid events fired by InitializeComponent and
        ' CtrImposta are ignored.
        m_eventoff = True

        ' Inizializza i componenti
        InitializeComponent()

        ' Inizializzazione variabili
        m_cpt = Nothing

        ' Imposta il controllo
        CtrImposta()

        ' Fine dell'inizializzazione
        m_eventoff = False

    End Sub

    '
    ' Proprieta'
    '

    ' Ctl
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property CtlDati() As CtlProveCpt
        Set(ByVal value As CtlProveCpt)
            ' Memorizza il ctl
            m_cpt = value

            ' Imposta il controllo e aggiorna
            m_eventoff = True
            ' The list is rebound first so that CtrAggiornaProva reads the selection of the new
            ' rows.
            CtrAggiorna()
            CtrAggiornaProva()
            m_eventoff = False

        End Set
        Get
            Return m_cpt
        End Get
    End Property

    ' CtlSelezione
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public ReadOnly Property CtlProvaCptSelezionata() As Integer
        Get
            ' Returns -1 when nothing is selected. With several rows selected only the first entry
            ' of SelectedRows is reported.
            If c_gri.SelectedRows.Count <= 0 Then
                Return -1
            End If
            Return c_gri.SelectedRows(0).Index
        End Get
    End Property

    ' Modalita
    <Category("MideVan"), Description("Stabilisce la modalità di utilizzo del pannello.")> _
    Public Property CtlModalita() As CtrCtlProvaCpt.Modalita
        Set(ByVal value As CtrCtlProvaCpt.Modalita)
            ' An unchanged value exits early, so the grid is not rebound needlessly.
            If c_cpt.CtlModalita = value Then Exit Property
            c_cpt.CtlModalita = value
            ' Aggiorna il pannello
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
        Get
            Return c_cpt.CtlModalita
        End Get
    End Property

    ''' <summary>
    ''' The designer calls this on Reset. It must use the same default as
    ''' ShouldSerializeCtlModalita.
    ''' </summary>
    Friend Sub ResetCtlModalita()
        CtlModalita = CtrCtlProvaCpt.Modalita.Modifica
    End Sub

    ''' <summary>
    ''' The value is written to designer code only when it differs from Modifica.
    ''' </summary>
    Friend Function ShouldSerializeCtlModalita() As Boolean
        Return (c_cpt.CtlModalita <> CtrCtlProvaCpt.Modalita.Modifica)
    End Function

    '
    ' Aggiornamento dei dati
    '
    Public Sub CtlAggiorna()

        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaProva()
        m_eventoff = False

    End Sub

    '
    ' Selezione delle prove stratigrafiche
    '
    Public Sub CtlSeleziona(ByVal i0 As Integer, ByVal i1 As Integer, ByVal svs As Boolean)

        ' Inizializza
        m_eventoff = True

        ' Elimina la selezione esistente
        If svs Then
            c_gri.ClearSelection()
        End If

        ' Controlla gli indici
        i0 = Math.Max(i0, 0)
        ' The indices are clamped to the existing rows. On an empty grid i1 becomes -1, and when
        ' i0 > i1 nothing is selected.
        i1 = Math.Min(i1, c_gri.Rows.Count - 1)

        ' Seleziona le linee specificate
        For i As Integer = i0 To i1
            c_gri.Rows(i).Selected = True
        Next

        ' Aggiorna i bottoni
        c_cpt_eli.Enabled = (c_gri.SelectedRows.Count > 0)
        c_cpt_dup.Enabled = (c_gri.SelectedRows.Count > 0)
        c_cpt_pre.Enabled = (c_gri.SelectedRows.Count > 0)

        ' Aggiorna la prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False

    End Sub

    '
    ' Crea un'immagine della relazione
    '
    Public Sub SalvaImmagineRelazione(ByVal nf As String)

        ' Salva l'immagine del CtrCtlProvaCpt
        c_cpt.SalvaImmagineRelazione(nf)

    End Sub

    '
    ' Salva il testo della relazione in formato rtf
    '
    Public Sub SalvaRelazioneRtf(ByVal nf As String)

        ' Salva il testo della relazione
        c_cpt.SalvaRelazioneRtf(nf)

    End Sub

    '
    ' Imposta il pannello
    '
    Private Sub CtrImposta()

        ' Imposta la grid
        c_gri.AutoGenerateColumns = False

        ' Colonna nome
        c_col_nome.DataPropertyName = "Nome"
        ' Name and notes are edited directly in the grid. Changes reach m_cpt through
        ' c_gri_CellValueChanged.
        c_col_nome.ReadOnly = False
        c_col_nome.SortMode = DataGridViewColumnSortMode.NotSortable

        ' Colonna note
        c_col_desc.DataPropertyName = "Note"
        c_col_desc.ReadOnly = False
        c_col_desc.SortMode = DataGridViewColumnSortMode.NotSortable

        ' Aggiorna il pannello
        CtrAggiorna()
        CtrAggiornaProva()

    End Sub

    '
    ' Aggiorna lo stato del controllo
    '
    Private Sub CtrAggiorna()

        ' Aggiorna in funzione della modalita'
        Select Case c_cpt.CtlModalita
            ' In selection mode the list is read-only and single-select, and the edit buttons are
            ' hidden.
            Case CtrCtlProvaCpt.Modalita.Selezione
                c_bs.AllowNew = False
                c_gri.ReadOnly = True
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = False
                c_gri.MultiSelect = False
                c_cpt_agg.Visible = False
                c_cpt_eli.Visible = False
                c_cpt_svu.Visible = False
                c_cpt_dup.Visible = False
                c_cpt_pre.Visible = False
                ' With the buttons hidden the grid extends to the bottom of the panel. Max(..., 1)
                ' keeps a positive height when the panel is very small.
                ' Size: Mono's SplitterPanel.Height reads 0 until the panel is shown.
                c_gri.Height = Math.Max(c_spl0.Panel1.Size.Height - c_gri.Top - 4, 1)
            Case Else
                c_bs.AllowNew = True
                c_gri.ReadOnly = False
                ' Rows are added only through the Aggiungi and Duplica buttons, never through the
                ' grid's new-row line.
                c_gri.AllowUserToAddRows = False
                c_gri.AllowUserToDeleteRows = True
                c_gri.MultiSelect = True
                c_cpt_agg.Visible = True
                c_cpt_eli.Visible = True
                c_cpt_svu.Visible = True
                c_cpt_dup.Visible = True
                c_cpt_pre.Visible = True
                ' In edit mode the grid ends 4 px above the button row.
                c_gri.Height = Math.Max(c_cpt_agg.Top - c_gri.Top - 4, 1)
        End Select

        ' Sempre ...
        c_gri.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Imposta la binding source
        c_bs.SuspendBinding()
        ' DataSource is cleared first, so the grid is rebuilt even when m_cpt is the same object
        ' whose list has changed.
        c_bs.DataSource = Nothing
        c_bs.DataSource = m_cpt
        c_bs.ResumeBinding()

        ' Imposta la sorgente dati
        c_gri.DataSource = c_bs

        ' Abilita/disabilita i pulsanti
        If m_cpt Is Nothing Then
            c_gri.Enabled = False
            c_cpt_agg.Enabled = False
            c_cpt_eli.Enabled = False
            c_cpt_svu.Enabled = False
            c_cpt_dup.Enabled = False
            c_cpt_pre.Enabled = False
        Else
            c_gri.Enabled = True
            c_cpt_agg.Enabled = True
            ' These states are read after rebinding, so they reflect the new rows.
            c_cpt_eli.Enabled = (c_gri.SelectedRows.Count > 0)
            c_cpt_svu.Enabled = (c_gri.Rows.Count > 0)
            c_cpt_dup.Enabled = (c_gri.SelectedRows.Count > 0)
            c_cpt_pre.Enabled = (c_gri.SelectedRows.Count > 0)
        End If

    End Sub

    '
    ' Aggiorna i dati della prova cpt selezionata
    '
    Private Sub CtrAggiornaProva()

        ' Determina indice di selezione
        Dim ics As Integer = -1
        ' The side panel shows a test only when exactly one row is selected. Zero or several rows
        ' leave it empty.
        If c_gri.SelectedRows IsNot Nothing AndAlso c_gri.SelectedRows.Count = 1 Then
            ics = c_gri.SelectedRows(0).Index
        End If

        ' Verifica indice
        If m_cpt Is Nothing OrElse ics < 0 OrElse ics > m_cpt.CptNumero - 1 Then
            c_cpt_pre.Checked = False
            c_cpt.CtlDati = Nothing
            Exit Sub
        End If

        ' Se selezionato predefinito cambia il pulsante
        c_cpt_pre.Checked = If(ics = m_cpt.CptPredefinita AndAlso m_cpt.CptPredefinita >= 0, 1, 0)

        ' Aggiorna la prova cpt
        If ics < 0 OrElse ics > m_cpt.CptNumero - 1 Then
            c_cpt.CtlDati = Nothing
        Else
            c_cpt.CtlDati = m_cpt.ProvaCpt(ics)
        End If

    End Sub

    '
    ' Gestione degli eventi
    '
    Private Sub SegnalaDatoCambiato()

        ' Controlla eventuale gestore
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        ' Segnala l'evento ai gestori registrati
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            ' Handlers run in registration order. An exception in one prevents the later ones from
            ' running.
            d.Invoke(Me, EventArgs.Empty)
        Next

    End Sub

    Private Sub SegnalaSelezioneCambiata()

        ' Controlla eventuale gestore
        If ISSelezioneCambiataEvent Is Nothing Then Exit Sub

        ' Segnala l'evento ai gestori registrati
        For Each d As ISSelezioneCambiataEventHandler In ISSelezioneCambiataEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next

    End Sub

    '
    ' Passaggio al layout orizzontale
    '
    Private Sub c_bt_wnd_or_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_or.Click

        ' Determina la direzione dello split
        c_spl0.Orientation = Orientation.Horizontal

        ' Abilita/disabilita i pulsanti
        c_bt_wnd_or.Enabled = False
        c_bt_wnd_ve.Enabled = True

        ' Imposta la visibilita' della colonna
        m_eventoff = True
        ' The description column is shown only in the stacked layout, where the grid has the full
        ' width.
        c_col_desc.Visible = True
        c_cpt.CtlAggiorna()
        m_eventoff = False

    End Sub

    '
    ' Passaggio al layout verticale
    '
    Private Sub c_bt_wnd_ve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_wnd_ve.Click

        ' Determina la direzione dello split
        c_spl0.Orientation = Orientation.Vertical

        ' Abilita/disabilita i pulsanti
        c_bt_wnd_ve.Enabled = False
        c_bt_wnd_or.Enabled = True

        ' Imposta la visibilita' della colonna
        m_eventoff = True
        c_col_desc.Visible = False
        c_cpt.CtlAggiorna()
        m_eventoff = False

    End Sub

    '
    ' Validazione delle celle della grid
    '
    Private Sub c_gri_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Ottiene riga e cella che si sta modificando
        Dim dgr As DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' Cells of the placeholder row have no test behind them and are not checked.
        If dgr.IsNewRow Then
            Exit Sub
        End If

        ' Seleziona l'azione
        Select Case e.ColumnIndex

            ' Column 0 is the name, following the order of Columns.AddRange. Reordering the
            ' columns changes these indices.
            Case 0
                '
                ' Colonna 0 = nome
                '
                ' Cancella il messaggio di errore sulla riga
                dgr.ErrorText = String.Empty

                ' Verifica il testo inserito
                If e.FormattedValue.ToString().Length <= 0 Then

                    ' Annulla la modifica e segnala l'errore sulla riga
                    e.Cancel = True
                    ' Cancel keeps the cell in edit mode until a non-empty name is entered.
                    dgr.ErrorText = "Occorre specificare un nome."

                End If

        End Select

    End Sub

    '
    ' Il valore di una cella e' cambiato.
    '
    Private Sub c_gri_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged

        Dim dgc As DataGridViewCell
        Dim dgr As DataGridViewRow

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Ottiene riga e cella che si sta modificando
        dgr = c_gri.Rows(e.RowIndex)
        If dgr.IsNewRow Then
            Exit Sub
        End If
        dgc = dgr.Cells(e.ColumnIndex)

        ' Seleziona l'azione
        Select Case e.ColumnIndex

            ' Rows map one to one onto tests: grid row i is m_cpt.ProvaCpt(i).
            Case 0
                '
                ' Colonna 0 = nome
                '
                ' Imposta il nuovo nome e aggiorna il controllo
                m_cpt.ProvaCpt(e.RowIndex).Nome = dgc.Value.ToString()
                ' The side panel is refreshed because it shows the same test's name.
                c_cpt.CtlAggiorna()

                ' Segnala
                SegnalaDatoCambiato()

            Case 1
                '
                ' Colonna 1 = note
                '
                ' Imposta le nuove note e aggiorna il controllo
                m_cpt.ProvaCpt(e.RowIndex).Note = dgc.Value.ToString()
                c_cpt.CtlAggiorna()

                ' Segnala
                SegnalaDatoCambiato()

        End Select

    End Sub

    '
    ' Errore nello spostamento dei dati nella griglia
    '
    Private Sub c_gri_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError

        ' Segnala l'errore
        Dim s As String = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", e.Exception.GetType().ToString(), e.Exception.Message, e.Context)
        ' Handling DataError replaces the grid's own error dialog with this message.
        MessageBox.Show(s)

    End Sub

    '
    ' Eliminazione di una riga
    '
    Private Sub c_gri_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles c_gri.UserDeletingRow

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Controlla
        If m_cpt Is Nothing Then
            Exit Sub
        End If

        ' Elimina il campo selezionato
        m_cpt.CptElimina(e.Row.Index)

    End Sub

    '
    ' E' cambiata la selezione nella grid
    '
    Private Sub c_gri_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gri.SelectionChanged

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Aggiorna lo stato dei controlli
        m_eventoff = True

        ' Aggiorna lo stato dei pulsanti
        c_cpt_eli.Enabled = (c_gri.SelectedRows.Count > 0)
        ' The button states follow the selection. They are set while m_eventoff is True, so nested
        ' events are ignored.
        c_cpt_dup.Enabled = (c_gri.SelectedRows.Count > 0)
        c_cpt_pre.Enabled = (c_gri.SelectedRows.Count > 0)

        ' Aggiorna i dati della prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False

        ' Segnala
        SegnalaSelezioneCambiata()

    End Sub

    '
    ' Formattazione delle celle della grid
    '
    Private Sub c_gri_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles c_gri.CellFormatting

        ' Controlla
        If m_cpt Is Nothing Then Exit Sub

        ' Colora in modo diverso il campo predefinito
        If c_cpt.CtlModalita = CtrCtlProvaCpt.Modalita.Selezione Then Exit Sub

        ' Verifica se e' il campo predefinito
        If e.RowIndex = m_cpt.CptPredefinita Then
            ' Only the default test's row is coloured, and only in edit mode. A value of -1
            ' matches no row.
            e.CellStyle.BackColor = SystemColors.Info
            e.CellStyle.ForeColor = SystemColors.InfoText
            e.FormattingApplied = True
        End If

    End Sub

    '
    ' Stampa del numero di riga
    '
    Private Sub c_gri_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles c_gri.RowPostPaint

        ' Controlla
        If m_cpt Is Nothing Then Exit Sub

        ' Prepara il numero di riga
        Dim srid As String = (e.RowIndex + 1).ToString()

        ' Disegna il numero di riga
        Dim pt As PointF
        ' The 1-based row number is drawn in the row header, 15 px right and 4 px down from the
        ' row's corner.
        If c_cpt.CtlModalita = CtrCtlProvaCpt.Modalita.Selezione OrElse e.RowIndex <> m_cpt.CptPredefinita Then
            pt = New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            Using sb As SolidBrush = New SolidBrush(c_gri.RowHeadersDefaultCellStyle.ForeColor)
                e.Graphics.DrawString(srid, c_gri.DefaultCellStyle.Font, sb, pt)
            End Using
        Else
            ' The default test's number is drawn on a highlight background so that it stands out
            ' in the header.
            pt = New PointF(e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + 4)
            Dim sz As SizeF = e.Graphics.MeasureString(srid, c_gri.DefaultCellStyle.Font)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, New RectangleF(pt, sz))
            e.Graphics.DrawString(srid, c_gri.DefaultCellStyle.Font, SystemBrushes.HighlightText, pt)
        End If

    End Sub

    '
    ' Gestione del doppio-click sulla intestazione di riga
    '
    Private Sub c_gri_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles c_gri.RowHeaderMouseDoubleClick

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Controlla
        If m_cpt Is Nothing Then Exit Sub

        ' Seleziona solo in modalita' diversa da selezione
        If c_cpt.CtlModalita = CtrCtlProvaCpt.Modalita.Selezione Then Exit Sub

        ' Controlla l'indice
        Dim ris As Integer = e.RowIndex
        If ris < 0 Then Exit Sub

        ' Imposta la nuova prova predefinita
        Dim isp As Integer = m_cpt.CptPredefinita
        ' Double-clicking a row header makes that row the default test without changing the
        ' selection.
        m_cpt.CptPredefinita = ris

        ' Imposta lo stato dei controlli
        m_eventoff = True

        ' Forza il ridisegno
        If isp >= 0 Then
            c_gri.InvalidateRow(isp)
        End If
        If ris >= 0 Then
            c_gri.InvalidateRow(ris)
        End If
        c_gri.Update()

        ' Aggiorna il pulsante
        c_cpt_pre.Checked = True

        ' Fine
        m_eventoff = False

    End Sub

    '
    ' Cambiamento dell'oggetto cpt
    '
    Private Sub c_cpt_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpt.ISDatoCambiato

        ' Segnala
        If m_eventoff Then Exit Sub

        ' Aggiorna la cella relativa
        m_eventoff = True
        ' Edits made in the side panel, such as a name change, are shown in the selected grid
        ' rows.
        For i As Integer = 0 To c_gri.SelectedRows.Count - 1
            c_gri.InvalidateRow(c_gri.SelectedRows(i).Index)
        Next
        c_gri.Update()
        m_eventoff = False

        ' Segnala
        SegnalaDatoCambiato()

    End Sub

    '
    ' Aggiunge l'oggetto
    '
    Private Sub c_cpt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_agg.Click

        ' Controlla
        If m_cpt Is Nothing Then
            Exit Sub
        End If

        ' Aggiunge la prova cpt
        m_cpt.CptAggiungi("Nuova prova CPT")

        ' Aggiorna lo stato del controllo suscita la selezione
        m_eventoff = True

        ' Aggiorna
        CtrAggiorna()
        c_gri.ClearSelection()
        ' CtrAggiorna has already rebound the list, so the new last row exists and is selected.
        c_gri.Rows(m_cpt.CptNumero - 1).Selected = True

        ' Aggiorna il bottone di eliminazione
        c_cpt_eli.Enabled = True
        c_cpt_svu.Enabled = True
        c_cpt_dup.Enabled = True
        c_cpt_pre.Enabled = True

        ' Aggiorna la prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    '
    ' Elimina l'oggetto
    '
    Private Sub c_cpt_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_eli.Click

        ' Controlla
        If m_cpt Is Nothing Then
            Exit Sub
        End If

        ' Imposta l'indice selezionato
        Dim si As Integer = -1
        If c_gri.SelectedRows.Count > 0 Then
            si = c_gri.SelectedRows(0).Index
        End If

        ' Elimina il campo selezionato
        '   Le righe selezionate sono eliminate a partire dall'indice piu' alto
        Dim sel As New System.Collections.Generic.List(Of Integer)
        For Each r As DataGridViewRow In c_gri.SelectedRows
            sel.Add(r.Index)
        Next
        sel.Sort()
        For i As Integer = sel.Count - 1 To 0 Step -1
            m_cpt.CptElimina(sel(i))
        Next

        ' Aggiorna lo stato del controllo suscita la selezione
        m_eventoff = True

        ' Aggiorna
        CtrAggiorna()
        c_gri.ClearSelection()
        If si >= 0 AndAlso si <= c_gri.Rows.Count - 1 Then
            c_gri.Rows(si).Selected = True
        ElseIf si >= 0 AndAlso c_gri.Rows.Count > 0 Then
            ' When the removed row was the last one, the selection moves to the new last row.
            c_gri.Rows(c_gri.Rows.Count - 1).Selected = True
        End If

        ' Aggiorna il bottone di eliminazione
        c_cpt_eli.Enabled = (si >= 0)
        c_cpt_svu.Enabled = (c_gri.Rows.Count > 0)
        c_cpt_dup.Enabled = (si >= 0)
        c_cpt_pre.Enabled = (si >= 0)

        ' Aggiorna la prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    '
    ' Svuota la lista delle prove cpt
    '
    Private Sub c_cpt_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_svu.Click

        ' Controlla
        If m_cpt Is Nothing Then
            Exit Sub
        End If

        ' Svuota l'elenco delle prove
        m_cpt.CptSvuota()

        ' Aggiorna lo stato del controllo suscita la selezione
        m_eventoff = True

        ' Aggiorna
        CtrAggiorna()
        ' After clearing there are no rows, so every button except Aggiungi is disabled.
        c_cpt_eli.Enabled = False
        c_cpt_svu.Enabled = False
        c_cpt_dup.Enabled = False
        c_cpt_pre.Enabled = False

        ' Aggiorna la prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    '
    ' Duplica l'oggetto
    '
    Private Sub c_cpt_dup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_dup.Click

        ' Controlla
        If m_cpt Is Nothing Then
            Exit Sub
        End If

        ' Imposta l'indice selezionato
        Dim si As Integer = -1
        If c_gri.SelectedRows.Count > 0 Then
            si = c_gri.SelectedRows(0).Index
        End If
        ' Nothing is duplicated when no row is selected.
        If si < 0 Then Exit Sub

        ' Duplica la prova selezionata
        m_cpt.CptAggiungi(New CtlProvaCpt(m_cpt.ProvaCpt(si)))

        ' Aggiorna lo stato del controllo suscita la selezione
        m_eventoff = True

        ' Aggiorna
        CtrAggiorna()
        c_gri.ClearSelection()
        c_gri.Rows(m_cpt.CptNumero - 1).Selected = True

        ' Aggiorna il bottone di eliminazione
        c_cpt_eli.Enabled = True
        c_cpt_svu.Enabled = True
        c_cpt_dup.Enabled = True
        c_cpt_pre.Enabled = True

        ' Aggiorna la prova cpt
        CtrAggiornaProva()

        ' Fine
        m_eventoff = False
        SegnalaDatoCambiato()

    End Sub

    '
    ' Imposta la prova predefinita
    '
    Private Sub c_cpt_pre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cpt_pre.CheckedChanged

        ' Controlla
        If m_eventoff Then Exit Sub
        If m_cpt Is Nothing Then Exit Sub

        ' Determina la prova selezionata
        Dim ipre As Integer = -1
        If c_gri.SelectedRows.Count > 0 Then
            ipre = c_gri.SelectedRows(0).Index
        End If
        ' Unchecking the box, or having no selection, leaves no default at all (-1).
        If ipre < 0 OrElse c_cpt_pre.Checked = False Then
            Dim ipv As Integer = m_cpt.CptPredefinita
            m_cpt.CptPredefinita = -1
            If ipv >= 0 Then
                c_gri.InvalidateRow(ipv)
                c_gri.Update()
            End If
            Exit Sub
        End If

        ' Imposta la nuova prova predefinita
        Dim isp As Integer = m_cpt.CptPredefinita
        m_cpt.CptPredefinita = ipre

        ' Imposta lo stato dei controlli
        m_eventoff = True

        ' Forza il ridisegno
        If isp >= 0 Then
            c_gri.InvalidateRow(isp)
        End If
        If ipre >= 0 Then
            c_gri.InvalidateRow(ipre)
        End If
        c_gri.Update()
        ' Focus returns to the grid after the check box has been clicked.
        c_gri.Focus()

        ' Fine
        m_eventoff = False

    End Sub

End Class
