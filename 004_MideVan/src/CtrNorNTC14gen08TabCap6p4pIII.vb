' Shows a table of integer N values, each paired with two positive coefficients, in an editable
' WinForms grid and tells its owner when a cell changes. The table object lives in m_tab, is bound
' through the c_bs binding source to c_gri, and is rebound by CtrAggiorna whenever it is replaced
' or refreshed. While m_eventoff is True, cell validation and change notification are skipped, so
' construction and rebinding raise nothing. An edit first passes CellValidating, then
' CellValueChanged raises ISDatoCambiato to each subscriber, and the headers of the two
' coefficient columns are drawn by hand as a glyph with a subscript.
Imports MideVan.NorNTC14gen08

''' <summary>
''' When the control is double-clicked in the designer, ISDatoCambiato is the event that gets wired
''' up.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p4pIII
    ' ****************************************************************************** EVENTI
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ' ****************************************************************************** VARIABILI MEMBRO
    Private m_eventoff As Boolean
    Private m_tab As TabellaCap6p4pIII

    ' ****************************************************************************** COSTRUZIONE
    Public Sub New()
        ' Set before InitializeComponent so that grid events raised while designer code and the
        ' first binding run are ignored.
        Me.m_eventoff = True
        Me.InitializeComponent()
        Me.m_tab = New TabellaCap6p4pIII(False)
        Me.CtrImposta()
        Me.m_eventoff = False
    End Sub

    ' ****************************************************************************** VISUALIZZAZIONE
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As TabellaCap6p4pIII
        Get
            Return Me.m_tab
        End Get
        Set(ByVal value As TabellaCap6p4pIII)
            ' Replacing the table rebinds the grid with events off, so the swap raises no
            ' ISDatoCambiato; the attributes keep this value out of the property grid and out of
            ' designer-generated code.
            Me.m_tab = value
            Me.m_eventoff = True
            Me.CtrAggiorna()
            Me.m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Rebinds the current table without raising ISDatoCambiato; call it after changing the table's
    ''' data or its read-only state from outside, so the grid reflects the change.
    ''' </summary>
    Public Sub TabAggiorna()
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub
    Private Sub CtrImposta()
        ' Must run before the first binding: with autogeneration off, only the designer columns
        ' appear, and each is filled from the property named in its DataPropertyName (N, Csi1,
        ' Csi2) on the rows of Dati.
        Me.c_gri.AutoGenerateColumns = False
        Me.c_col_N.DataPropertyName = "N"
        Me.c_col_csi1.DataPropertyName = "Csi1"
        Me.c_col_csi2.DataPropertyName = "Csi2"
        Me.CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        ' The flags are read from SolaLettura on every rebind, so a read-only table blocks
        ' editing, adding and deleting both in the binding source and in the grid.
        Me.c_bs.AllowNew = Not Me.m_tab.SolaLettura
        Me.c_gri.ReadOnly = Me.m_tab.SolaLettura
        Me.c_gri.AllowUserToAddRows = Not Me.m_tab.SolaLettura
        Me.c_gri.AllowUserToDeleteRows = Not Me.m_tab.SolaLettura
        ' The grid is bound to c_bs rather than directly to Dati, so AllowNew on the binding
        ' source also governs creation of new rows.
        Me.c_bs.DataSource = Me.m_tab.Dati
        Me.c_gri.DataSource = Me.c_bs
    End Sub
    ''' <summary>
    ''' Handlers are called one at a time in subscription order, each receiving this control as
    ''' sender and EventArgs.Empty.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' si accerta che ci sia almeno un ascoltatore
        If Me.ISDatoCambiatoEvent Is Nothing Then Return
        ' qua si potrebbe controllare se UC è valido
        ' recupera la lista dei riceventi e li avvisa uno ad uno
        Dim lista_riceventi() As [Delegate] = Me.ISDatoCambiatoEvent.GetInvocationList()
        For Each ricevente As ISDatoCambiatoEventHandler In lista_riceventi
            ricevente.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ' ****************************************************************************** EVENTI VISUAL C_GIA
    Private Sub c_gri_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        If Me.m_eventoff Then Return
        Dim riga As System.Windows.Forms.DataGridViewRow = Me.c_gri.Rows(e.RowIndex)
        ' The placeholder row at the bottom for new entries is not validated.
        If riga.IsNewRow Then Return
        Dim cella As System.Windows.Forms.DataGridViewCell = riga.Cells(e.ColumnIndex)
        Dim value As Object = e.FormattedValue

        ' The check is chosen by column position, so the designer column order must stay N, Csi1,
        ' Csi2.
        Select Case e.ColumnIndex
            ''''''''''''''''''''''''''''''''''''''''''' 0 -> N
            Case 0
                riga.ErrorText = String.Empty
                Dim val As Integer
                If Not Integer.TryParse(e.FormattedValue.ToString, val) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                End If
                ' E' > Precedente
                If e.RowIndex > 0 Then
                    If val <= Me.m_tab.N(e.RowIndex - 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                ' E' < Successivo
                If e.RowIndex < Me.m_tab.NumeroCoppie - 1 Then
                    If val >= Me.m_tab.N(e.RowIndex + 1) Then
                        e.Cancel = True
                        riga.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If
            ''''''''''''''''''''''''''''''''''''''''''' 1 -> Csi1
            Case 1
                riga.ErrorText = String.Empty
                Dim val As Double
                ' No culture is passed, so parsing follows the current culture, including its
                ' decimal separator.
                If Not Double.TryParse(e.FormattedValue.ToString, val) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ' Zero is rejected too.
                ElseIf val <= 0 Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            ''''''''''''''''''''''''''''''''''''''''''' 2 -> Csi2
            Case 2
                ' Same rule as Csi1: 0.5 is accepted, while 0 and -3 are refused.
                riga.ErrorText = String.Empty
                Dim val As Double
                If Not Double.TryParse(e.FormattedValue.ToString, val) Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito non è un numero."
                ElseIf val <= 0 Then
                    e.Cancel = True
                    riga.ErrorText = "Il valore inserito è negativo o nullo."
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Raised after a value has been committed to a cell; the notification does not say which cell
    ''' changed.
    ''' </summary>
    Private Sub c_gri_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        If Me.m_eventoff Then Return
        Me.SegnalaDatoCambiato()
    End Sub

    ' ****************************************************************************** GESTIONE ERRORI VISUAL C_GIA
    Private Sub c_gri_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError
        ' riporta solo il messaggio di errore perchè è generato quando si preme ESCADPE cosa voluta quindi non va in errore.
        Dim msg As String = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                                          e.Exception.GetType.ToString, e.Exception.Message, e.Context)
        ' Shows the exception type, its message and the DataErrorContext flags in a plain message
        ' box.
        MessageBox.Show(msg)
    End Sub
    Private Sub c_gri_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting
        ' RowIndex -1 is the column header row; only the two coefficient headers are custom drawn,
        ' and the N header keeps the standard look.
        If e.RowIndex = -1 AndAlso (e.ColumnIndex = 1 OrElse e.ColumnIndex = 2) Then
            ' Passing False leaves out the selection highlight.
            e.PaintBackground(e.CellBounds, False)
            Dim br As Brush = New SolidBrush(Me.c_gri.ForeColor)
            Dim pos_x As Single = e.CellBounds.X
            Dim pos_y As Single = e.CellBounds.Y
            ' disegna csi
            Try
                ' Draws the character x in the Symbol font and moves pos_x past its measured width
                ' so the subscript follows it. If that font cannot be created, the word Csi in the
                ' grid font takes its place.
                Dim f As New Font("Symbol", Me.c_gri.Font.Size, FontStyle.Regular, Me.c_gri.Font.Unit)
                e.Graphics.DrawString("x", f, br, pos_x, pos_y)
                pos_x += e.Graphics.MeasureString("x", f, Integer.MaxValue).Width
                f.Dispose()
            Catch ex As Exception
                ' se il font non esiste (specie sotto linux) o crea un'eccezzione lo usa sotto lo script
                e.Graphics.DrawString("Csi", Me.c_gri.Font, br, pos_x, pos_y)
                pos_x += e.Graphics.MeasureString("Csi", Me.c_gri.Font, Integer.MaxValue).Width
            End Try
            ' disegna pedice
            Try
                ' The subscript uses half the grid font size and is shifted down by half the font
                ' size: for an 8-point grid font it is drawn at 4 points, 4 units below the top of
                ' the cell.
                Dim f As New Font(Me.c_gri.Font.FontFamily, 0.5 * Me.c_gri.Font.Size, Me.c_gri.Font.Style, Me.c_gri.Font.Unit)
                pos_y += 0.5 * Me.c_gri.Font.Size
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("1", f, br, pos_x, pos_y)
                    Case 2
                        e.Graphics.DrawString("2", f, br, pos_x, pos_y)
                End Select
                f.Dispose()
            Catch ex As Exception
                ' The fallback draws the digit at full grid font size at the same position.
                Select Case e.ColumnIndex
                    Case 1
                        e.Graphics.DrawString("1", Me.c_gri.Font, br, pos_x, pos_y)
                    Case 2
                        e.Graphics.DrawString("2", Me.c_gri.Font, br, pos_x, pos_y)
                End Select
            End Try
            br.Dispose()
            ' Marks the header cell as painted, so the grid does not draw its default header text
            ' on top.
            e.Handled = True
        End If
    End Sub

End Class
