' Shows the rows of a NorNTC14gen08.TabellaCap6p6pII in the grid c_gri through the BindingSource
' c_bs, and raises ISDatoCambiato when the user changes a cell. CtrImposta maps the three columns
' to properties once, then CtrAggiorna binds m_tab.Dati and sets whether rows may be edited, added
' or deleted from SolaLettura. The TabDati setter and TabAggiorna run that rebinding with
' m_eventoff set, so the grid events raised during binding are ignored. CellValidating checks a
' new N against the table's values at the neighbouring rows and requires both Csi values to be
' positive. CellPainting draws the two Csi headers as a symbol with a subscript.
Option Strict On

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p6pII

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that grid events raised during construction and the first binding are
    ''' ignored; the constructor clears it at the end.
    ''' </summary>
    Dim m_eventoff As Boolean = True
    Dim m_tab As NorNTC14gen08.TabellaCap6p6pII   'oggetto principale visualizzato

    Public Sub New()

        ' chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC14gen08.TabellaCap6p6pII(False)
        CtrImposta()
        m_eventoff = False

    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati As NorNTC14gen08.TabellaCap6p6pII
        Get
            Return (m_tab)
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p6pII)
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Public Sub TabAggiorna()

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub CtrImposta()

        ' DataGridView

        c_gri.AutoGenerateColumns = False
        ' With AutoGenerateColumns off, only the designer columns appear, each bound by property
        ' name to the items of the bound list.
        c_col_N.DataPropertyName = "N"
        c_col_csia1.DataPropertyName = "CsiA1"
        c_col_csia2.DataPropertyName = "CsiA2"

        CtrAggiorna()

    End Sub

    Private Sub CtrAggiorna()

        c_bs.AllowNew = Not m_tab.SolaLettura         ' Questa proprietà è True se è consentito aggiungere nuovi elementi all'elenco tramite AddNew o l'utente; in caso contrario, false.
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura
        ' Rebinding on every call makes the grid follow a table that was replaced through TabDati.
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs

    End Sub

    Private Sub SegnalaDatoCambiato()

        If ISDatoCambiatoEvent Is Nothing Then Return
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next

    End Sub

    Private Sub c_gri_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating

        If m_eventoff Then Return

        Dim row As DataGridViewRow = c_gri.Rows(e.RowIndex)
        ' The placeholder row for new entries is not validated, so leaving it empty raises no
        ' error.
        If row.IsNewRow Then Return

        Dim cel As DataGridViewCell = row.Cells(e.ColumnIndex)
        Dim val As Object = e.FormattedValue

        Select Case e.ColumnIndex

            Case 0
                ' ErrorText is cleared first so that an earlier message disappears once the value
                ' passes; a failing check sets it again, and Cancel keeps the cell in edit mode.
                row.ErrorText = String.Empty
                Dim value_new_N As Integer
                ' If parsing fails, value_new_N stays 0 and the neighbour checks below still run,
                ' so their message can replace this one.
                If Not Integer.TryParse(e.FormattedValue.ToString, value_new_N) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                End If
                ' Example: if the table gives 5 for the row above and 9 for the row below, then 7
                ' passes, 5 fails this check and 9 fails the next; row 0 has no row above to
                ' compare.
                If e.RowIndex > 0 Then
                    If value_new_N <= m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        row.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                ' Only rows before index NumeroCoppie - 1 are compared with the following row.
                If e.RowIndex < (m_tab.NumeroCoppie - 1) Then
                    If value_new_N >= m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        row.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If

            Case 1
                row.ErrorText = String.Empty
                Dim value_new_Csia1 As Double
                If Not Double.TryParse(e.FormattedValue.ToString, value_new_Csia1) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                ElseIf value_new_Csia1 <= 0 Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito è negativo o nullo."
                End If

            Case 2
                row.ErrorText = String.Empty
                Dim value_new_Csia2 As Double
                If Not Double.TryParse(e.FormattedValue.ToString, value_new_Csia2) Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito non è un numero."
                ElseIf value_new_Csia2 <= 0 Then
                    e.Cancel = True
                    row.ErrorText = "Il valore inserito è negativo o nullo."
                End If

        End Select

    End Sub

    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged

        If m_eventoff Then Return

        ' Runs for each committed cell change outside a rebinding, with no comparison to the
        ' previous value.
        SegnalaDatoCambiato()

    End Sub

    Private Sub c_gri_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError

        ' Reports the exception type, its message and the grid's error context in a message box;
        ' e.Cancel is left unchanged.
        Dim str As String = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                                          e.Exception.GetType.ToString, e.Exception.Message, _
                                          e.Context)
        MessageBox.Show(str)

    End Sub

    Private Sub c_gri_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting

        ' Only the header cells of columns 1 and 2 are painted here; every other cell keeps
        ' default painting because e.Handled stays False.
        If e.RowIndex <> -1 Then Return
        If e.ColumnIndex <> 1 AndAlso e.ColumnIndex <> 2 Then Return

        e.PaintBackground(e.CellBounds, False)

        Dim colbrush As Brush = New SolidBrush(c_gri.ForeColor)
        Dim x As Single = e.CellBounds.X
        Dim y As Single = e.CellBounds.Y

        Try
            ' In the Symbol font the letter x appears as the Greek xi; if creating or drawing with
            ' that font throws, the plain text "Csi " is written instead.
            Dim fontSimbolo As Font = New Font("Symbol", c_gri.Font.Size, FontStyle.Regular, c_gri.Font.Unit)
            e.Graphics.DrawString("x", fontSimbolo, colbrush, x, y)
            ' x advances by the drawn width so that the subscript starts right after the symbol.
            x += e.Graphics.MeasureString("x", fontSimbolo, Int32.MaxValue).Width
            fontSimbolo.Dispose()
        Catch ex As Exception
            e.Graphics.DrawString("Csi ", c_gri.Font, colbrush, x, y)
            x += e.Graphics.MeasureString("Csi ", c_gri.Font, Int32.MaxValue).Width
        End Try

        Try
            ' The subscript uses half the grid font size and is shifted down by half the size:
            ' with a 10-point font it is drawn at 5 points, 5 units lower.
            Dim fontPedice As Font = New Font(c_gri.Font.FontFamily, 0.5F * c_gri.Font.Size, c_gri.Font.Style, c_gri.Font.Unit)
            y += (0.5F * c_gri.Font.Size)
            Select Case e.ColumnIndex
                Case 1
                    e.Graphics.DrawString("a1", fontPedice, colbrush, x, y)
                Case 2
                    e.Graphics.DrawString("a2", fontPedice, colbrush, x, y)
            End Select
            fontPedice.Dispose()
        Catch ex As Exception
            Select Case e.ColumnIndex
                Case 1
                    e.Graphics.DrawString("a1", c_gri.Font, colbrush, x, y)
                Case 2
                    e.Graphics.DrawString("a2", c_gri.Font, colbrush, x, y)
            End Select
        End Try

        colbrush.Dispose()
        ' Handled stops the grid from painting these header cells itself, which would cover the
        ' custom text.
        e.Handled = True

    End Sub

End Class
