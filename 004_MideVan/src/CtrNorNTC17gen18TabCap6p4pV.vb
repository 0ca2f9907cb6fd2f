''' <summary>
''' Wraps a DataGridView that edits the rows of a TabellaCap6p4pV table: an integer column N and two
''' positive real columns, Csi5 and Csi6. The table's Dati is bound through c_bs, and its
''' SolaLettura flag decides whether rows can be edited, added or deleted. CellValidating checks
''' each edit before it is accepted, and each accepted change raises ISDatoCambiato. The m_eventoff
''' flag mutes validation and notification during construction and while the table is rebound.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p4pV
    ''' <summary>
    ''' Starts True so that grid events raised while the designer components are built and first
    ''' bound are ignored; the constructor clears it only as its last step.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC14gen08.TabellaCap6p4pV(False)
        CtrImposta()
        m_eventoff = False
    End Sub
    Private m_tab As NorNTC14gen08.TabellaCap6p4pV
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pV
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pV)
            m_tab = value
            ' Rebinding can raise cell events on the grid; muting them keeps those events from
            ' being validated or reported as user changes.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Rebinds the current table, for callers that changed its rows or its SolaLettura flag from
    ''' outside the control.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub CtrImposta()
        ' The columns come from the designer, so automatic generation is off and each column is
        ' tied by name to a property of the row objects.
        c_gri.AutoGenerateColumns = False
        c_col_N.DataPropertyName = "N"
        c_col_csi5.DataPropertyName = "Csi5"
        c_col_csi6.DataPropertyName = "Csi6"
        CtrAggiorna()

    End Sub
    Private Sub CtrAggiorna()
        ' SolaLettura sets all four edit permissions together; the BindingSource is filled first
        ' and then handed to the grid.
        c_bs.AllowNew = Not (m_tab.SolaLettura)
        c_gri.ReadOnly = m_tab.SolaLettura
        c_gri.AllowUserToAddRows = Not (m_tab.SolaLettura)
        c_gri.AllowUserToDeleteRows = Not (m_tab.SolaLettura)
        c_bs.DataSource = m_tab.Dati
        c_gri.DataSource = c_bs
    End Sub
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the delegate behind the event and is Nothing when no handler is
        ' attached; the handlers run in subscription order.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
    Private Sub c_gri_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles c_gri.CellValidating
        If m_eventoff Then Exit Sub
        Dim r As System.Windows.Forms.DataGridViewRow
        Dim c1 As System.Windows.Forms.DataGridViewCell
        Dim v1
        r = c_gri.Rows(e.RowIndex)
        If r.IsNewRow Then Exit Sub
        c1 = r.Cells(e.ColumnIndex)
        v1 = e.FormattedValue
        Select Case e.ColumnIndex
            Case 0
                Dim i0 As Integer
                r.ErrorText = String.Empty
                ' N must be an integer strictly between the values the table's indexer gives for
                ' the neighbouring rows; with 3 above and 7 below, only 4, 5 and 6 pass. Cancel
                ' keeps the focus in the cell, and when several checks fail, the message from the
                ' last one is shown.
                If Not Integer.TryParse(e.FormattedValue.ToString, i0) Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                End If
                If e.RowIndex > 0 Then
                    If i0 <= m_tab(e.RowIndex - 1) Then
                        e.Cancel = True
                        r.ErrorText = "Il valore inserito è minore o uguale al precedente."
                    End If
                End If
                If e.RowIndex < (m_tab.NumeroCoppie - 1) Then
                    If i0 >= m_tab(e.RowIndex + 1) Then
                        e.Cancel = True
                        r.ErrorText = "Il valore inserito è maggiore o uguale al successivo."
                    End If
                End If
            Case 1
                Dim d1 As Double
                r.ErrorText = String.Empty
                ' Csi5 must parse as a Double in the current culture and be greater than zero, so
                ' 0 and -1.5 are both rejected; Csi6 follows the same rule.
                If Not Double.TryParse(e.FormattedValue.ToString, d1) Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                ElseIf d1 <= 0.0# Then
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito è negativo o nullo."
                End If
            Case 2
                Dim d1 As Double
                r.ErrorText = String.Empty
                If Double.TryParse(e.FormattedValue.ToString, d1) Then
                    If d1 <= 0.0# Then
                        e.Cancel = True
                        r.ErrorText = "Il valore inserito è negativo o nullo."
                    End If
                Else
                    e.Cancel = True
                    r.ErrorText = "Il valore inserito non è un numero."
                End If
        End Select
    End Sub

    Private Sub c_gri_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles c_gri.CellValueChanged
        If m_eventoff Then Exit Sub

        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Replaces the grid's default error dialog with a message that gives the exception type, its
    ''' text and the DataGridViewDataErrorContext flags.
    ''' </summary>
    Private Sub c_gri_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles c_gri.DataError
        Dim msg As String
        msg = String.Format("Errore nei dati:" & vbCrLf & "{0}" & vbCrLf & "{1}" & vbCrLf & "DataErrorContext: {2}", _
                        e.Exception.GetType.ToString, e.Exception.Message, e.Context)

        System.Windows.Forms.MessageBox.Show(msg)
    End Sub

    Private Sub c_gri_CellPainting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles c_gri.CellPainting
        ' Row index -1 is the column header row; only the Csi5 and Csi6 headers are drawn here.
        If e.RowIndex = -1 Then
            'Testo sulle intestazioni
            If e.ColumnIndex = 1 OrElse e.ColumnIndex = 2 Then
                Dim cancello As Boolean = False

                e.PaintBackground(e.CellBounds, cancello)

                'Disegna il testo
                Dim wb As Brush = New SolidBrush(Me.c_gri.ForeColor)
                Dim cx As Single = e.CellBounds.X
                Dim cy As Single = e.CellBounds.Y
                Try
                    ' In the Symbol font the letter x appears as the Greek xi; if the font cannot
                    ' be created, the plain text Csi is drawn instead. In both cases the measured
                    ' width moves cx to the end of the letter.
                    Dim ft As New Font("Symbol", Me.c_gri.Font.Size, FontStyle.Regular, Me.c_gri.Font.Unit)
                    e.Graphics.DrawString("x", ft, wb, cx, cy)

                    cx += e.Graphics.MeasureString("x", ft, Integer.MaxValue).Width
                    ft.Dispose()
                Catch ex As Exception
                    e.Graphics.DrawString("Csi", Me.c_gri.Font, wb, cx, cy)

                    cx += e.Graphics.MeasureString("Csi", Me.c_gri.Font, Integer.MaxValue).Width
                End Try

                Try
                    ' The digit is drawn at half the grid font size and lowered by half the full
                    ' size, so an 8-point font gives a 4-point subscript placed 4 units down.
                    Dim ft2 As New Font(Me.c_gri.Font.FontFamily, 0.5F * Me.c_gri.Font.Size, Me.c_gri.Font.Style, Me.c_gri.Font.Unit)
                    cy += 0.5F * Me.c_gri.Font.Size
                    Select Case e.ColumnIndex
                        Case 1
                            e.Graphics.DrawString("5", ft2, wb, cx, cy)
                        Case 2
                            e.Graphics.DrawString("6", ft2, wb, cx, cy)
                    End Select

                    ft2.Dispose()
                Catch ex As Exception
                    Select Case e.ColumnIndex
                        Case 1
                            e.Graphics.DrawString("5", Me.c_gri.Font, wb, cx, cy)
                        Case 2
                            e.Graphics.DrawString("6", Me.c_gri.Font, wb, cx, cy)
                    End Select
                End Try
                wb.Dispose()

                ' Marks the cell as painted so the grid does not draw its own header text over
                ' this one.
                e.Handled = True
            End If
        End If


    End Sub

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
End Class
