' A user control that shows a NorNTC17gen18.TabellaCap6p6pIII table in the grid c_gri, bound
' through the BindingSource c_bs, and raises ISDatoCambiato when the user commits a cell change.
' The constructor calls CtrImposta, which maps the three columns and then calls CtrAggiorna to
' bind the data and apply the table's read-only flag. TabDati and TabAggiorna rebind through
' CtrAggiorna. The m_eventoff flag is shared by every path that rebinds the grid: while it is
' True, the validation and change handlers return at once. The grid's header cells for the two Csi
' columns are painted by hand with a Greek glyph and a subscript.
Imports System.ComponentModel
Imports System.ComponentModel.Design
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p6pIII
#Region "Eventi"
    ' dichiarazione di un evento
    Public Event ISDatoCambiato(sender As Object, e As EventArgs)
#End Region
#Region "Variabili private"
    ''' <summary>
    ''' Starts True so that the binding done inside the constructor neither validates cells nor
    ''' raises ISDatoCambiato; the constructor clears it only once loading is complete.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_tab As NorNTC17gen18.TabellaCap6p6pIII
#End Region
#Region "Costruzione e reset"
    Sub New()
        InitializeComponent()
        m_tab = New NorNTC17gen18.TabellaCap6p6pIII(False)
        ' carica i dati visibili
        CtrImposta()
        m_eventoff = False
    End Sub
#End Region
#Region "Metodi e proprietà pubbliche: elimina caricamento diretto"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' oggetto dati
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p6pIII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p6pIII)
            ' Replacing the table rebinds the grid with m_eventoff raised, so the grid events
            ' fired during rebinding are ignored and no change is reported to listeners.
            m_tab = value
            m_eventoff = True
            '  aggiorna i dati visibili
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Call this after the current table's contents have been changed from outside, to refresh the
    ''' grid without raising ISDatoCambiato.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        ' aggiorna i dati visibili
        CtrAggiorna()
        m_eventoff = False

    End Sub
#End Region
#Region "Routine private"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    '''  Impostazione iniziale del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()
        '
        '  carica i dati visibili
        '
        c_gri.AutoGenerateColumns = False
        ' With AutoGenerateColumns off, only the designer columns appear, in designer order;
        ' CellValidating and CellPainting rely on that order, with N at index 0, CsiA3 at 1 and
        ' CsiA4 at 2.
        c_col_N.DataPropertyName = "N"
        c_col_csia3.DataPropertyName = "CsiA3"
        c_col_csia4.DataPropertyName = "CsiA4"
        CtrAggiorna()
    End Sub
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Carica gli oggetti visibili sul controllo dal dato
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()
        '
        '  binding source
        '
        c_bs.AllowNew = Not m_tab.SolaLettura
        ' The table's SolaLettura flag alone decides whether the grid can be edited and whether
        ' rows can be added or deleted.
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not m_tab.SolaLettura
        c_gri.AllowUserToDeleteRows = Not m_tab.SolaLettura
        ' The BindingSource receives the data before the grid is attached to it, so the grid binds
        ' to an already-filled source.
        c_bs.DataSource = m_tab.Dati
        '
        '   grid
        '
        c_gri.DataSource = c_bs
    End Sub
    '---------------------------------------------------------------------------------------
    ''' <summary>
    '''  Segnala che il dato e' variato tramite l'evento ISDatoCambiato
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' se l'evento è off, esci
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' segnala che il dato è cambiato
        Dim lista As [Delegate]() = ISDatoCambiatoEvent.GetInvocationList
        ' Each handler is invoked in turn with an empty EventArgs; an exception thrown by one
        ' handler stops the handlers after it.
        Dim objElementoLista As ISDatoCambiatoEventHandler
        For Each objElementoLista In lista
            objElementoLista.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

    Private Sub c_gri_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        If m_eventoff Then Exit Sub
        ' The placeholder row for new entries is not validated.
        Dim riga As DataGridViewRow = c_gri.Rows(e.RowIndex)
        If riga.IsNewRow Then Exit Sub
        Dim cella As DataGridViewCell = riga.Cells(e.ColumnIndex)
        Dim newValue As Object = e.FormattedValue

        Select Case e.ColumnIndex
            Case 0  ' beta 
                riga.ErrorText = String.Empty
                Dim VarTemp As Integer
                If (Not Integer.TryParse(e.FormattedValue.ToString, VarTemp)) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                End If

                ' Column 0 must be strictly increasing, checked against its neighbours through
                ' m_tab's indexer. For example, with neighbours 5 and 10, values 6 to 9 are
                ' accepted, 5 is rejected as not above the previous value, and 10 as not below the
                ' next. The first row has no lower check and the last row (NumeroCoppie - 1) has
                ' no upper check.
                If e.RowIndex > 0 Then
                    If VarTemp <= m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                If (e.RowIndex < m_tab.NumeroCoppie - 1) Then
                    If VarTemp >= m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If
            Case 1  ' Csi A3
                riga.ErrorText = String.Empty
                Dim VarTemp As Double
                ' Both Csi columns need a Double, parsed with the current culture, that is
                ' strictly positive; 0 is rejected along with negative values.
                If (Not Double.TryParse(e.FormattedValue.ToString, VarTemp)) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ElseIf (VarTemp <= 0) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            Case 2  ' Csi A4
                riga.ErrorText = String.Empty
                Dim VarTemp As Double
                If (Not Double.TryParse(e.FormattedValue.ToString, VarTemp)) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ElseIf (VarTemp <= 0) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If
        End Select


    End Sub

    ''' <summary>
    ''' This fires only after validation has passed and the value has been committed, so listeners
    ''' see accepted values only.
    ''' </summary>
    Private Sub c_gri_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        If m_eventoff Then Exit Sub
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gri_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles c_gri.DataError

        ' Replaces the grid's default data-error dialog with a message box showing the exception
        ' type, the message and the error context.
        Dim errmess As String = _
            String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
            e.Exception.[GetType]().ToString(), e.Exception.Message, e.Context)
        MessageBox.Show(errmess)
    End Sub

    Private Sub c_gri_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting
        ' RowIndex -1 is the header row; the column 0 header is left to the grid's default
        ' painting.
        If (e.RowIndex = -1) Then
            '
            '  titolo colonna
            '
            Select Case e.ColumnIndex
                Case 0
                    '
                    '  Beta
                    '
                    '  niente
                    '
                Case 1, 2
                    '
                    '   Csi
                    '
                    '   pulisce la cella
                    '
                    e.PaintBackground(e.CellBounds, False)
                    '
                    '   scrive il testo
                    '
                    Dim brush As Brush = New SolidBrush(Me.c_gri.ForeColor)
                    Dim x As Single = e.CellBounds.X
                    Dim y As Single = e.CellBounds.Y
                    Try
                        ' In the Symbol font, "x" renders as the Greek xi. If creating or drawing
                        ' with this font throws, the plain text "Csi " is drawn instead.
                        Dim csi As New Font("Symbol", Me.c_gri.Font.Size, FontStyle.Regular, Me.c_gri.Font.Unit)
                        e.Graphics.DrawString("x", csi, brush, x, y)
                        ' x moves past the measured width of the glyph so that the subscript
                        ' starts right after it.
                        x += e.Graphics.MeasureString("x", csi, Integer.MaxValue).Width
                        csi.Dispose()
                    Catch ex As Exception
                        e.Graphics.DrawString("Csi ", Me.c_gri.Font, brush, x, y)
                        x += e.Graphics.MeasureString("Csi ", Me.c_gri.Font, Integer.MaxValue).Width
                    End Try
                    Try
                        ' The subscript uses half the grid font size and is shifted down by half
                        ' that size; with a font of size 8, the text is size 4 and drawn 4 units
                        ' lower.
                        Dim susc As New Font(Me.c_gri.Font.FontFamily, 0.5 * Me.c_gri.Font.Size, Me.c_gri.Font.Style, Me.c_gri.Font.Unit)
                        y += 0.5 * Me.c_gri.Font.Size
                        Select Case e.ColumnIndex
                            Case 1
                                e.Graphics.DrawString("a3", susc, brush, x, y)
                            Case 2
                                e.Graphics.DrawString("a4", susc, brush, x, y)
                        End Select
                        susc.Dispose()
                    Catch ex As Exception
                        Select Case e.ColumnIndex
                            Case 1
                                e.Graphics.DrawString("a3", Me.c_gri.Font, brush, x, y)
                            Case 2
                                e.Graphics.DrawString("a4", Me.c_gri.Font, brush, x, y)
                        End Select
                    End Try
                    brush.Dispose()
                    ' Marking the event handled stops the default header painting, so any header
                    ' text set in the designer is not shown for these two columns.
                    e.Handled = True
            End Select
        End If
    End Sub

#End Region '  routine private
End Class
