''' <summary>
''' Double-clicking the control in the designer creates an ISDatoCambiato handler.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p4pV

    'Comunicazione all'esterno dell'avvenuta modifica dei dati della tabella
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    'Indica che con gli eventi è tutto spento
    Private m_eventoff As Boolean = True

    'Dati della tabella
    Private m_tab As NorNTC14gen08.TabellaCap6p4pV

    '****************************************************
    ' Costruttori
    '****************************************************
    Public Sub New()
        '
        ' Chiamata richiesta dalla finestra di progettazione.
        '
        InitializeComponent()

        ' Istanza la tabella dei dati
        m_tab = New NorNTC14gen08.TabellaCap6p4pV(False)

        ' Aggiorna il contenuto del controllo
        CtrImposta()

        ' Abilita la generazione degli eventi
        m_eventoff = False

    End Sub

    '****************************************************
    ' Proprietà che rendono visibili i dati che armeggiamo
    '****************************************************
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility( _
                          System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pV
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pV)
            ' Imposta il riferimento all'oggetto 
            m_tab = value

            ' Aggiorna il contenuto del controllo
            m_eventoff = True
            ' Events stay off while rebinding, so cell changes caused by loading a new table never
            ' raise ISDatoCambiato.
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    '****************************************************
    ' Aggiorna le informazioni visibili, a parte se stesso
    '****************************************************
    Public Sub TabAggiorna()
        ' Same guard as in the TabDati setter: refreshing from the current table does not notify
        ' the host of a change.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '****************************************************
    ' Imposta il controllo: da eseguire una volta sola
    '****************************************************
    Private Sub CtrImposta()

        ' Imposta l'origine dati
        c_gri.AutoGenerateColumns = False
        ' These names must match the properties of the items in m_tab.Dati. With
        ' AutoGenerateColumns off, only these three columns are shown.
        c_col_N.DataPropertyName = "N"
        c_col_csi5.DataPropertyName = "Csi5"
        c_col_csi6.DataPropertyName = "Csi6"

        ' Aggiorna il controllo
        CtrAggiorna()
    End Sub

    '****************************************************
    ' Aggiorna il contenuto del controllo
    '****************************************************
    Private Sub CtrAggiorna()

        ' Collega la tabella
        c_bs.AllowNew = Not m_tab.SolaLettura
        ' A read-only table also blocks adding and deleting rows in the grid. AllowNew is set
        ' before the source is attached.
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura
        ' The grid is rebound every time, so a table assigned through TabDati replaces the old one
        ' in view.
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs
    End Sub

    '****************************************************
    ' Segnala che è cambiato un dato
    '****************************************************
    Private Sub SegnalaDatoCambiato()
        ' Se non c'è nessuno - niente da fare!
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        ' Lancia l'evento
        Dim ev As ISDatoCambiatoEventHandler
        ' Each handler is called with this control as sender and EventArgs.Empty. If one throws,
        ' the handlers after it are not reached.
        For Each d As [Delegate] In ISDatoCambiatoEvent.[GetInvocationList]
            ev = CType(d, ISDatoCambiatoEventHandler)
            ev.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    '****************************************************
    ' Procedura di controllo dei dati inseriti nella griglia
    '****************************************************
    Private Sub c_gri_CellValidating(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
        Handles c_gri.CellValidating
        ' Se non c'è nessuno in ascolto - niente da fare!
        If m_eventoff Then Exit Sub

        ' Se la riga è l'ultima - niente da fare!
        Dim riga As DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' The placeholder row for new entries is skipped, so the user can leave it empty without
        ' being blocked.
        If riga.IsNewRow Then Exit Sub

        ' Recupera il nome della colonna e della proprietà che si sta modificando
        Dim cella As DataGridViewCell = riga.Cells(e.ColumnIndex)
        Dim valore As Object = e.FormattedValue

        ' A seconda della colonna devo controllare il dato che è stato inserito
        Dim d As Double
        Dim i As Integer
        ' These indexes follow the column order set in the designer: 0 is N, 1 is Csi5, 2 is Csi6.
        Select Case e.ColumnIndex
            Case 0
                ' La colonna 0 è quella che riguarda il numero
                riga.ErrorText = String.Empty

                ' Controllo della congruità del dato
                If Not Integer.TryParse(e.FormattedValue.ToString, i) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                End If
                If e.RowIndex > 0 Then
                    ' The count must lie strictly between the values the table gives for the
                    ' previous and next rows. With neighbours 10 and 20, only 11 to 19 is
                    ' accepted.
                    If i <= Me.m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                ' NumeroCoppie - 1 is the last data row, so the check against the following row
                ' runs only when such a row exists.
                If e.RowIndex < m_tab.NumeroCoppie - 1 Then
                    If i >= Me.m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If

            Case 1
                ' La colonna 1 è quella che riguarda Csi5
                riga.ErrorText = String.Empty

                ' Controllo della congruità del dato
                If Not Double.TryParse(e.FormattedValue.ToString, d) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ElseIf d <= 0 Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If

            Case 2
                ' La colonna 2 è quella che riguarda Csi6
                riga.ErrorText = String.Empty

                ' Controllo della congruità del dato
                If Not Double.TryParse(e.FormattedValue.ToString, d) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ElseIf d <= 0 Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If
        End Select
    End Sub

    '****************************************************
    ' Si avverte che il dato è cambiato
    '****************************************************
    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles c_gri.CellValueChanged
        ' Se non c'è nessuno in ascolto - niente da fare!
        If m_eventoff Then Exit Sub

        ' Lancia l'evento
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Binding and format errors are shown to the user with exception type, message and context,
    ''' instead of the grid's default dialog.
    ''' </summary>
    Private Sub c_gri_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
        Handles c_gri.DataError
        Dim Message As String = _
            String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                            e.Exception.GetType.ToString, e.Exception.Message, e.Context)
        MessageBox.Show(Message)
    End Sub

    '****************************************************
    ' Procedura che gestisce la scrittura delle intestazioni
    ' di colonna e della prima cella.
    '****************************************************
    Private Sub c_gri_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
        Handles c_gri.CellPainting

        ' Si lavora solo per intestazioni
        If e.RowIndex <> -1 Then Exit Sub

        ' Si lavora solo per determinate colonne
        If e.ColumnIndex <> 1 AndAlso e.ColumnIndex <> 2 Then Exit Sub

        ' Prende il normale rettangolo della cella
        e.PaintBackground(e.CellBounds, False)

        ' setta il pennello
        Dim Brush As System.Drawing.Brush = New System.Drawing.SolidBrush(Me.c_gri.ForeColor)

        ' Prender margini X e Y
        Dim margineX As Single = e.CellBounds.X
        Dim margineY As Single = e.CellBounds.Y
        If e.ColumnIndex = 1 OrElse e.ColumnIndex = 2 Then
            ' font simbol
            Dim f As System.Drawing.Font
            Try
                ' In the Symbol font the letter x draws as the Greek xi. If creating or drawing
                ' with it throws, the plain text Csi is written instead.
                f = New System.Drawing.Font("Symbol", c_gri.Font.Size, _
                                  System.Drawing.FontStyle.Regular, c_gri.Font.Unit)
                ' scriviamo nel datagrid il nostro valore
                e.Graphics.DrawString("x", f, Brush, margineX, margineY)

                ' X moves past the drawn letter so the digit follows it on the same line.
                margineX += e.Graphics.MeasureString("x", f, Int32.MaxValue).Width
                f.Dispose()
            Catch ex As Exception
                ' Scrive senza il font speciale
                e.Graphics.DrawString("Csi", c_gri.Font, Brush, margineX, margineY)

                margineX += e.Graphics.MeasureString("Csi", c_gri.Font, Int32.MaxValue).Width

            End Try

            Dim f1 As System.Drawing.Font
            Try
                f1 = New System.Drawing.Font(c_gri.Font.FontFamily, CSng(0.5 * c_gri.Font.Size), _
                                  c_gri.Font.Style, c_gri.Font.Unit)

                ' scriviamo nel datagrid il nostro valore
                margineY += 0.5F * c_gri.Font.Size
                ' Column 1 gets 5 and column 2 gets 6, matching the Csi5 and Csi6 headers.
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("5", f1, Brush, margineX, margineY)
                    Case 2
                        e.Graphics.DrawString("6", f1, Brush, margineX, margineY)
                End Select
                f1.Dispose()
            Catch ex As Exception
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("5", c_gri.Font, Brush, margineX, margineY)
                    Case 2
                        e.Graphics.DrawString("6", c_gri.Font, Brush, margineX, margineY)
                End Select
            End Try

        End If

        ' libera il pennello
        Brush.Dispose()
        Brush = Nothing

        ' la cella è stata disegnata
        e.Handled = True
    End Sub
End Class
