''' <summary>
''' A Windows Forms user control that edits a table of N, CsiA3 and CsiA4 values through a grid
''' bound to a BindingSource. The constructor and the public setter or refresh method rebind the
''' grid to the table's data and apply its read-only flag, with m_eventoff raised so that no
''' validation or change notification runs meanwhile. Each cell edit is validated by column index,
''' so N stays an integer strictly between its neighbours and the Csi values stay positive numbers.
''' Committed changes are passed on to subscribers as ISDatoCambiato, and the two Csi column headers
''' are painted by hand.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p6pIII
    'Dichiarazione di un evento personalizzato da gestire al di fuori del controllo
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)


#Region "Variabili locali"
    'Variabili per la gestione dei dati
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The table being edited; every rebind reads SolaLettura and Dati from it, so it must not be
    ''' Nothing when CtrAggiorna runs.
    ''' </summary>
    Private m_tab As NorNTC14gen08.TabellaCap6p6pIII
#End Region

#Region "Interfaccia standard"

    'Costruttore
    Public Sub New()
        'Richiamo il costruttore del mio padre
        MyBase.New()
        'Richiamo il progettista di form per inizializzare la videata (non disegnare nulla prima di questo punto altrimenti è sbagliato)
        InitializeComponent()
        ' A table must exist before CtrImposta, because CtrImposta ends by binding the grid to
        ' m_tab.Dati.
        m_tab = New NorNTC14gen08.TabellaCap6p6pIII(False)
        CtrImposta()
        ' m_eventoff starts True, so the grid events raised by the first binding are ignored; it
        ' is cleared only once setup is done.
        m_eventoff = False
    End Sub

    'Proprietà per passare la tabella al controllo e visualizzare il suo contenuto e vederla aggiornata
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p6pIII
        Get
            TabDati = m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p6pIII)
            m_tab = value
            ' Swapping the data source can raise cell events, so they are muted until the rebind
            ' is done.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    'Metodo per aggiornare la visualizzazione della tabella nel controllo
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region

#Region "Codice utilizzato internamente"

    'Routine per inizializzare la videata
    Private Sub CtrImposta()
        ' The columns come from the designer and are matched to the data by DataPropertyName,
        ' which keeps the column order fixed for the index checks in CellValidating.
        c_gri.AutoGenerateColumns = False
        c_col_N.DataPropertyName = "N"
        c_col_csia3.DataPropertyName = "CsiA3"
        c_col_csia4.DataPropertyName = "CsiA4"
        CtrAggiorna()
    End Sub

    'Routine per gestire l'aggiornamento dell'interfaccia
    Private Sub CtrAggiorna()
        ' When the table is read-only, the BindingSource and the grid both refuse new rows,
        ' deletions and edits.
        c_bs.AllowNew = Not m_tab.SolaLettura
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura
        ' The BindingSource is given the new data before the grid is pointed at it, so the grid
        ' always binds to current data.
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs
    End Sub

    'Routina per gestire l'evento in ambito di Omnia
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the event field is Nothing, so the loop is skipped.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each myDelegate As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            myDelegate.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Returning with e.Cancel set keeps focus in the cell, and the reason is shown in the row's
    ''' ErrorText.
    ''' </summary>
    Private Sub c_gri_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        'Se la videata è in fase di impostazione non fare nulla
        If m_eventoff Then Exit Sub
        Dim mydgr As DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' The placeholder row for new entries is not checked until it holds data.
        If mydgr.IsNewRow Then Exit Sub
        Dim mydgc As DataGridViewCell = mydgr.Cells(e.ColumnIndex)
        Dim newValue As Object = e.FormattedValue
        Select Case e.ColumnIndex
            ' N must be an integer strictly greater than the previous row's value and smaller than
            ' the next one's. For example, with neighbours 3 and 7, an entry of 5 passes, while 3
            ' or 7 is rejected.
            Case 0  'N
                mydgr.ErrorText = String.Empty
                Dim newInteger As Integer
                If Not Integer.TryParse(e.FormattedValue.ToString, newInteger) Then
                    e.Cancel = True
                    mydgr.ErrorText = "Il valore inserito non è un numero."
                End If
                If e.RowIndex > 0 Then
                    If newInteger <= m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        mydgr.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                ' The last row, at index NumeroCoppie - 1, has no successor, so only its lower
                ' bound is checked.
                If e.RowIndex < m_tab.NumeroCoppie - 1 Then
                    If newInteger >= m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        mydgr.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If

            Case 1  'CsiA3
                mydgr.ErrorText = String.Empty
                Dim newValdbl As Double
                If Not Double.TryParse(e.FormattedValue.ToString, newValdbl) Then
                    e.Cancel = True
                    mydgr.ErrorText = "Il valore inserito non è un numero."
                End If
                ' The sign check runs only if parsing succeeded, so an unparsable entry keeps the
                ' "not a number" message. Zero and negative values are rejected.
                If Not e.Cancel AndAlso newValdbl <= 0 Then
                    e.Cancel = True
                    mydgr.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            Case 2  'CsiA4
                mydgr.ErrorText = String.Empty
                Dim newValdbl As Double
                If Not Double.TryParse(e.FormattedValue.ToString, newValdbl) Then
                    e.Cancel = True
                    mydgr.ErrorText = "Il valore inserito non è un numero."
                End If
                If Not e.Cancel AndAlso newValdbl <= 0 Then
                    e.Cancel = True
                    mydgr.ErrorText = "Il valore inserito è negativo o nullo."
                End If

        End Select


    End Sub

    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        'Se la videata è in fase di impostazione non fare nulla
        If m_eventoff Then Exit Sub
        ' This is reached only for changes made while events are enabled, so programmatic
        ' rebinding does not notify subscribers.
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gri_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError
        ' Conversion or commit errors in the grid are shown to the user with the exception type,
        ' its message and the grid's error context.
        Dim msg As String = String.Format("Errore nei dati:" & vbLf & "{0}" & vbLf & "{1}" & vbLf & "DataErrorContext: {2}", _
        e.Exception.GetType().ToString(), _
        e.Exception.Message, _
        e.Context)
        MessageBox.Show(msg)
    End Sub

    Private Sub c_gri_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting
        ' RowIndex -1 is the header row. Only the headers of columns 1 and 2 are custom-painted,
        ' and every other cell keeps the default painting.
        If e.RowIndex = -1 Then
            If e.ColumnIndex = 1 OrElse e.ColumnIndex = 2 Then
                e.PaintBackground(e.CellBounds, False)

                Dim mybrush As System.Drawing.Brush = New SolidBrush(c_gri.ForeColor)

                Dim myX As Single = e.CellBounds.X
                Dim myY As Single = e.CellBounds.Y

                Dim myFont As System.Drawing.Font
                Try
                    ' The main letter is drawn in the Symbol font. If creating it throws, the
                    ' plain text "Csi " is drawn in the grid font instead, and myX advances by the
                    ' measured width of whichever text was drawn.
                    myFont = New Font("Symbol", Me.c_gri.Font.Size, FontStyle.Regular, Me.c_gri.Font.Unit)

                    e.Graphics.DrawString("x", myFont, mybrush, myX, myY)
                    myX += e.Graphics.MeasureString("x", myFont, Integer.MaxValue).Width
                    myFont.Dispose()
                Catch ex As Exception
                    e.Graphics.DrawString("Csi ", Me.c_gri.Font, mybrush, myX, myY)
                    myX += e.Graphics.MeasureString("Csi ", Me.c_gri.Font, Integer.MaxValue).Width
                End Try

                Dim myFont2 As System.Drawing.Font
                Try
                    ' The subscript uses half the grid font's size and is drawn lower by half that
                    ' size. For example, a grid font of 8 gives a 4-size subscript placed 4 units
                    ' below the top of the cell.
                    myFont2 = New Font(Me.c_gri.Font.FontFamily, 0.5F * Me.c_gri.Font.Size, Me.c_gri.Font.Style, Me.c_gri.Font.Unit)

                    myY += 0.5F * Me.c_gri.Font.Size
                    Select Case e.ColumnIndex
                        Case 1
                            e.Graphics.DrawString("a3", myFont2, mybrush, myX, myY)
                        Case 2
                            e.Graphics.DrawString("a4", myFont2, mybrush, myX, myY)
                    End Select
                    myFont2.Dispose()
                Catch ex As Exception
                    Select Case e.ColumnIndex
                        Case 1
                            e.Graphics.DrawString("a3", Me.c_gri.Font, mybrush, myX, myY)
                        Case 2
                            e.Graphics.DrawString("a4", Me.c_gri.Font, mybrush, myX, myY)
                    End Select
                End Try

                mybrush.Dispose()
                ' This stops the grid from painting the default header text over the custom
                ' drawing.
                e.Handled = True
            End If
        End If
    End Sub

#End Region

End Class
