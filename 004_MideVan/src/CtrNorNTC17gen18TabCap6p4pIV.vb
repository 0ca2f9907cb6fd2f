''' <summary>
''' Controllo per l'edit della tabella 6.4.p.IV delle NTC 2018.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p4pIV
    ''' <summary>
    ''' True until the constructor finishes. It is raised again around every programmatic rebinding,
    ''' so CellValidating and CellValueChanged act only on edits typed by the user.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The edited table. Its Dati feeds the grid, SolaLettura drives the edit permissions, and its
    ''' N values and NumeroCoppie are read when column 0 is validated.
    ''' </summary>
    Private m_tab As NorNTC14gen08.TabellaCap6p4pIV

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC14gen08.TabellaCap6p4pIV(False)
        ' Inizializza il controllo.
        CtrImposta()
        ' Validation and change notification become active only now, after the first binding.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Tabella 6.4.p.IV delle NTC 2018.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pIV
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pIV)
            ' A new table replaces the old one and the grid is rebound to its Dati. The flag keeps
            ' that rebinding from being reported as a user change.
            m_tab = value

            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Aggiorna la tabella.
    ''' </summary>
    Public Sub TabAggiorna()
        ' Rereads the current table, for example after code outside the control has changed its
        ' rows, without firing ISDatoCambiato.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        ' Auto-generation is disabled so the designer columns stay the only ones. The mapping of
        ' N, Csi3 and Csi4 to columns 0, 1, 2 is what the validation and header code index by.
        c_gri.AutoGenerateColumns = False

        c_col_N.DataPropertyName = "N"
        c_col_csi3.DataPropertyName = "Csi3"
        c_col_csi4.DataPropertyName = "Csi4"

        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        ' A read-only table blocks editing, adding and deleting on both the binding source and the
        ' grid.
        c_bs.AllowNew = Not m_tab.SolaLettura

        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura

        ' The binding source takes the current table's rows first and is then given to the grid,
        ' so the displayed rows always belong to m_tab.
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs
    End Sub

    ''' <summary>
    ''' Evento generato quando un qualsiasi dato del controllo cambia.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private Sub SegnalaDatoCambiato()
        ' Without subscribers the event field is Nothing and nothing is raised.
        If ISDatoCambiatoEvent Is Nothing Then
            Exit Sub
        End If

        Dim d As ISDatoCambiatoEventHandler
        ' Every handler in the invocation list receives this control and empty arguments.
        For Each d In ISDatoCambiatoEvent.GetInvocationList()
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Private Sub c_gri_CellValidating(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
                                     Handles c_gri.CellValidating
        If m_eventoff Then
            Exit Sub
        End If

        Dim row As System.Windows.Forms.DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' The empty new-row line is not validated, so the user can leave it without error.
        If row.IsNewRow Then
            Exit Sub
        End If

        Dim cell As System.Windows.Forms.DataGridViewCell = row.Cells(e.ColumnIndex)
        Dim dato As Object = e.FormattedValue

        Select Case e.ColumnIndex
            Case 0
                ' Clearing the row error first lets a corrected value remove a previous message.
                row.ErrorText = String.Empty

                Dim tmpInt32 As Int32
                If Not Int32.TryParse(e.FormattedValue.ToString(), tmpInt32) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                End If

                ' N must stay strictly increasing down the table, so it is compared only with the
                ' neighbours that exist. For example, at row 0 of three rows with N values 5, 8,
                ' 12, only the upper bound applies: 7 passes, while 8 cancels the edit.
                If e.RowIndex > 0 Then
                    If tmpInt32 <= m_tab.N(e.RowIndex - 1) Then
                        e.Cancel = True
                        row.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                If e.RowIndex < (m_tab.NumeroCoppie - 1) Then
                    If tmpInt32 >= m_tab.N(e.RowIndex + 1) Then
                        e.Cancel = True
                        row.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If
            ' Both coefficient columns need a parsable Double above zero. For example, 1.2 is
            ' accepted, while 0 or -0.3 keeps the cell in edit with an error.
            Case 1
                row.ErrorText = String.Empty

                Dim tmpDbl As Double
                If Not Double.TryParse(e.FormattedValue.ToString(), tmpDbl) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                ElseIf tmpDbl <= 0 Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            Case 2
                row.ErrorText = String.Empty

                Dim tmpDbl As Double
                If Not Double.TryParse(e.FormattedValue.ToString(), tmpDbl) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                ElseIf tmpDbl <= 0 Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito è negativo o nullo."
                End If
        End Select
    End Sub

    Private Sub c_gri_CellValueChanged(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                       Handles c_gri.CellValueChanged
        ' Programmatic rebinding is excluded, so subscribers hear only about user edits.
        If m_eventoff Then
            Exit Sub
        End If
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gri_DataError(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
                                Handles c_gri.DataError
        ' This method passes the error out to the display.
        Dim msg As String = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                                          e.Exception.GetType().ToString(), _
                                          e.Exception.Message, _
                                          e.Context)
        ' Binding and conversion failures are reported in a message box with the exception type,
        ' its message and the context.
        System.Windows.Forms.MessageBox.Show(msg)
    End Sub

    Private Sub c_gri_CellPainting(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
                                   Handles c_gri.CellPainting

        ' Only the header row (index -1) of the two coefficient columns is drawn here. The N
        ' column and all data cells use the default painting.
        If e.RowIndex <> -1 Then
            Exit Sub
        End If

        If e.ColumnIndex <> 1 AndAlso e.ColumnIndex <> 2 Then
            Exit Sub
        End If

        ' The header text is not painted, leaving room for the custom label.
        e.PaintBackground(e.CellBounds, False)

        Dim br As Drawing.Brush = New Drawing.SolidBrush(c_gri.ForeColor)
        Dim x As Single = e.CellBounds.X
        Dim y As Single = e.CellBounds.Y

        Dim fontSimbolo As Drawing.Font
        Try
            ' The base symbol is "x" in the Symbol font, which renders as a Greek letter. If that
            ' font cannot be created, "Csi" is drawn in the grid font. The next position x is
            ' moved past what was drawn.
            fontSimbolo = New Drawing.Font("Symbol", c_gri.Font.Size, Drawing.FontStyle.Regular, c_gri.Font.Unit)
            e.Graphics.DrawString("x", fontSimbolo, br, x, y)
            x += e.Graphics.MeasureString("x", fontSimbolo, Int32.MaxValue).Width
            fontSimbolo.Dispose()
        Catch ex As Exception
            e.Graphics.DrawString("Csi", c_gri.Font, br, x, y)
            x += e.Graphics.MeasureString("Csi", c_gri.Font, Int32.MaxValue).Width
        End Try

        Dim fontNumero As Drawing.Font
        Try
            ' The subscript 3 or 4 uses half the grid font size and is drawn half a font size
            ' lower. For example, a 10-point grid font gives a 5-point digit shifted 5 units down.
            ' On failure, the digit is drawn in the normal font at the same lowered spot.
            fontNumero = New Drawing.Font(c_gri.Font.FontFamily, 0.5F * c_gri.Font.Size, c_gri.Font.Style, c_gri.Font.Unit)
            y += 0.5F * c_gri.Font.Size
            Select Case e.ColumnIndex
                Case 1
                    e.Graphics.DrawString("3", fontNumero, br, x, y)
                Case 2
                    e.Graphics.DrawString("4", fontNumero, br, x, y)
            End Select
            fontNumero.Dispose()
        Catch ex As Exception
            Select Case e.ColumnIndex
                Case 1
                    e.Graphics.DrawString("3", c_gri.Font, br, x, y)
                Case 2
                    e.Graphics.DrawString("4", c_gri.Font, br, x, y)
            End Select
        End Try

        br.Dispose()
        ' Tells the grid the header is already drawn, so it does not paint its default caption
        ' over it.
        e.Handled = True

    End Sub

End Class
