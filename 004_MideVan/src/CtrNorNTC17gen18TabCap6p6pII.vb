' Shows the pairs held in a TabellaCap6p6pII in an editable grid with columns N, CsiA1 and CsiA2,
' bound to the table's Dati through the binding source c_bs. The constructor, TabDati and
' TabAggiorna all rebind the grid through CtrAggiorna while m_eventoff is raised, so loading data
' from code is never reported as a user edit. When a user edits a cell, validation keeps N an
' integer that is strictly increasing down the rows and keeps CsiA1 and CsiA2 strictly positive.
' Every accepted change raises ISDatoCambiato, and custom painting draws the headers of the two
' Csi columns as a symbol with a small subscript.
Imports PBase
Imports NorNTC17gen18

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> Partial Public Class CtrNorNTC17gen18TabCap6p6pII
    Inherits System.Windows.Forms.UserControl

#Region " Definizione Eventi Controllo "

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region " Definizione Membri "

    ''' <summary>
    ''' Starts True so that events fired during InitializeComponent and the first binding are
    ''' ignored; the constructor clears it only after CtrImposta has run.
    ''' </summary>
    Private m_eventoff As Boolean = True

    ' Dati
    Private m_tab As NorNTC17gen18.TabellaCap6p6pII 'Tabella dei dati inseriti

#End Region

#Region " Costruttori "

    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        m_tab = New NorNTC17gen18.TabellaCap6p6pII(False) 'Creazione oggetto TAblleCap
        CtrImposta()
        m_eventoff = False


    End Sub

#End Region

#Region " Dichiarazioni Proprietà "

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p6pII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p6pII)
            ' Swapping the table rebinds the grid with the handlers muted, so assigning data from
            ' code never raises ISDatoCambiato.
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Re-reads the current table in place, for use when its content or SolaLettura has been
    ''' changed from outside the control.
    ''' </summary>
    Public Sub TabAggiorna()

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

#End Region

#Region "Macro procedura AggiornaControllo"
    Private Sub CtrImposta()
        ' With auto-generation off, only the designer columns appear, and each is matched by
        ' DataPropertyName to a property of the items in m_tab.Dati.
        c_gri.AutoGenerateColumns = False
        ' Assegno le colonne
        c_col_N.DataPropertyName = "N"
        c_col_csia1.DataPropertyName = "CsiA1"
        c_col_csia2.DataPropertyName = "CsiA2"
        CtrAggiorna()
    End Sub

    'procedura aggiornamento del controllo
    Private Sub CtrAggiorna()
        ' Assegno i dati alla griglia tramite binding source c_bs
        c_bs.AllowNew = Not m_tab.SolaLettura
        ' The single SolaLettura flag drives editing, adding and deleting on the grid, and also
        ' AllowNew on the binding source, so the two cannot disagree.
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs      ' Diverso dalla tabella
    End Sub
#End Region

#Region "Macro procedura Segnala Dato cambiato"

    Private Sub SegnalaDatoCambiato()

        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        ' Calls each subscriber in turn with Me as sender; when there are no subscribers the event
        ' field is Nothing and nothing happens.
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next

    End Sub
#End Region

#Region "Macro procedura  che gestisce evento su cella"

    Private Sub c_gri_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        If m_eventoff Then Exit Sub

        ' se è la riga della nuova linea non faccio validazione
        Dim c_ce_ed As DataGridViewCell
        Dim c_vl As Object

        Dim r As DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' The placeholder row for new entries is skipped, so leaving it empty never blocks focus.
        If r.IsNewRow Then Exit Sub

        c_ce_ed = r.Cells(e.ColumnIndex)      ' Cella attiva
        c_vl = e.FormattedValue               ' Valore attivo in formato stringa

        ' Controllo in base alla colonna
        Select Case e.ColumnIndex
            Case 0                        ' N
                r.ErrorText = String.Empty
                ' Controllo numero intero
                Dim l_n As Integer
                ' If parsing fails, l_n stays 0 and the neighbour checks below still run, so
                ' ErrorText may show the ordering message while the edit stays cancelled.
                If Not Integer.TryParse(e.FormattedValue.ToString, l_n) Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                End If

                ' Controllo che sia maggiore del precedente
                If e.RowIndex > 0 Then
                    ' Compares the new N with the value the table's indexer returns for each
                    ' neighbour. For example, with N values 1, 3, 5, editing the middle row to 2
                    ' passes, while 1 or 5 is rejected.
                    If l_n <= m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        r.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                ' Controllo che sia minore del successivo
                If e.RowIndex < m_tab.NumeroCoppie - 1 Then
                    If l_n >= m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        r.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If

            Case 1                        ' CsiA1
                r.ErrorText = String.Empty
                Dim l_n As Double
                ' Controllo numero positivo

                If Not Double.TryParse(e.FormattedValue.ToString, l_n) Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                ElseIf l_n <= 0 Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito è negativo o nullo."
                End If

            Case 2                        ' CsiA2
                r.ErrorText = String.Empty
                Dim l_n As Double
                ' Controllo numero positivo

                If Not Double.TryParse(e.FormattedValue.ToString, l_n) Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                ElseIf l_n <= 0 Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            Case Else
        End Select
    End Sub

    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        ' Gestione di variazione del dato da parte dell'utente eseguita con SegnalaDatoCambiato ()
        If m_eventoff Then Exit Sub
        ' Fires for every committed cell value, including rows added or values changed by the
        ' user; rebinding is muted by m_eventoff.
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Handling this event stops the grid's default error dialog; the exception type, message and
    ''' context are shown in a message box instead.
    ''' </summary>
    Private Sub c_gri_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError

        Dim l_msg As String = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                                               e.Exception.GetType().ToString(), _
                                               e.Exception.Message, _
                                               e.Context)
        MessageBox.Show(l_msg)

    End Sub
    'CORREZIONE DEL SIMBOLO
    Private Sub c_gri_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting
        ' RowIndex -1 is the header row; only the headers of columns 1 and 2 are painted here, and
        ' all other cells keep default painting.
        If e.RowIndex = -1 Then
            If e.ColumnIndex <> 1 AndAlso e.ColumnIndex <> 2 Then
                Exit Sub
            End If

            ' Disegno solo para personalizzata
            e.PaintBackground(e.CellBounds, False)

            Dim textBrush As System.Drawing.Brush = New System.Drawing.SolidBrush(c_gri.ForeColor)
            Dim x As Single = e.CellBounds.X
            Dim y As Single = e.CellBounds.Y

            Try
                ' Draws the column's symbol glyph in the Symbol font; if that font cannot be
                ' created, the plain text "Csi " is drawn instead.
                Dim f As New Font("Symbol", Me.c_gri.Font.Size, FontStyle.Regular, Me.c_gri.Font.Unit)
                e.Graphics.DrawString("x", f, textBrush, x, y)
                ' Advances x by the width of the drawn glyph so the subscript follows it directly.
                x += e.Graphics.MeasureString("x", f, Integer.MaxValue).Width
                f.Dispose()
            Catch ex As Exception
                e.Graphics.DrawString("Csi ", c_gri.Font, textBrush, x, y)
                x += e.Graphics.MeasureString("Csi ", c_gri.Font, Integer.MaxValue).Width
            End Try

            Try
                ' The subscript uses a font half the grid's size and is shifted down by half the
                ' font size; for a size 8 font it is drawn at size 4, 4 units lower.
                Dim f As New Font( _
                        c_gri.Font.FontFamily, _
                        0.5! * c_gri.Font.Size, _
                        c_gri.Font.Style, _
                        c_gri.Font.Unit)
                y += 0.5! * c_gri.Font.Size
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("a1", f, textBrush, x, y)
                    Case 2
                        e.Graphics.DrawString("a2", f, textBrush, x, y)
                End Select
                f.Dispose()
            Catch ex As Exception
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("a1", c_gri.Font, textBrush, x, y)
                    Case 2
                        e.Graphics.DrawString("a2", c_gri.Font, textBrush, x, y)
                End Select
            End Try

            textBrush.Dispose()
            ' Marks the header as painted so the grid does not draw its default caption over the
            ' custom one.
            e.Handled = True


        End If
    End Sub
#End Region

End Class
