Imports System.Text
Imports System.IO
Imports System.Globalization
''' <summary>
''' Funzioni per gestire gli appunti tipo CDataGrid
''' </summary>
''' <remarks></remarks>
''' <summary>
''' Clipboard tables: CSV uses the current culture's list separator, plain text uses tabs.
''' </summary>
Public Module AppAppunti

    ''' <summary>
    ''' Controllo la presenza di dati in formato CSV sgli appunti
    ''' </summary>
    ''' <returns>Vero se Valori presenti</returns>
    ''' <remarks></remarks>
    Public Function CsvDisponibili() As Boolean
        Return CsvDisponibili(True)
    End Function

    ''' <summary>
    ''' Controllo la presenza di dati in formato CSV sgli appunti
    ''' </summary>
    ''' <param name="conv">se vero cerca anche in un file di testo Dati Tabed</param>
    ''' <returns>Vero se Valori presenti</returns>
    ''' <remarks></remarks>
    Public Function CsvDisponibili(conv As Boolean) As Boolean
        Dim d As IDataObject = Clipboard.GetDataObject()
        If d Is Nothing Then Return False
        If (conv) Then
            ' When both are present, CSV is chosen over text. The True argument also accepts
            ' formats that can be converted.
            If d.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then Return True
            If d.GetDataPresent(DataFormats.Text, True) Then Return True
        Else
            If d.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Restituisce le dimensioni di un array contenuto negli appunti.
    ''' </summary>
    ''' <param name="nrig">Righe</param>
    ''' <param name="ncol">Colonne</param>
    ''' <returns>Vero se la conversione è andata a buon fine.</returns>
    ''' <remarks></remarks>
    Public Function CSVDimensioni(ByRef nrig As Integer, ByRef ncol As Integer) As Boolean
        Return CSVDimensioni(True, nrig, ncol)
    End Function

    ''' <summary>
    ''' Restituisce le dimensioni di un array contenuto negli appunti, riconosce separatore CSV es: comando o punto e virgola
    ''' </summary>
    ''' <param name="conv">se vero verifica anche la presenza di dati in formato testo tipo tabellato tab</param>
    ''' <param name="nrig">Righe</param>
    ''' <param name="ncol">Colonne</param>
    ''' <returns>Vero se la conversione è andata a buon fine.</returns>
    ''' <remarks></remarks>
    Public Function CSVDimensioni(conv As Boolean, ByRef nrig As Integer, ByRef ncol As Integer) As Boolean
        Dim amap(-1) As Char
        Dim id As IDataObject = Clipboard.GetDataObject()

        If id Is Nothing Then Return False

        Dim tr As TextReader = Nothing
        Dim s As Stream
        If (conv) Then
            If id.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then
                s = TryCast(id.GetData(DataFormats.CommaSeparatedValue), Stream)
                If s IsNot Nothing Then tr = CsvLettore(s)
                ' The separator is the current culture's ListSeparator, e.g. "," or ";". The copy
                ' methods use the same separator, so copy and paste on one machine match.
                amap = CultureInfo.CurrentCulture.TextInfo.ListSeparator.ToCharArray
            ElseIf id.GetDataPresent(DataFormats.Text, True) Then
                Dim str As String = TryCast(id.GetData(DataFormats.Text), String)
                tr = New StringReader(str)
                ' Plain text is split only on tab.
                amap = {Chr(9)}
            End If
        Else
            If id.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then
                s = TryCast(id.GetData(DataFormats.CommaSeparatedValue), Stream)
                If s IsNot Nothing Then tr = CsvLettore(s)
                amap = CultureInfo.CurrentCulture.TextInfo.ListSeparator.ToCharArray
            End If
        End If

        If tr IsNot Nothing Then
            nrig = 0
            ncol = 0
            Dim ln As String
            Dim af() As String
            ' Counting stops at the first empty line, or a line holding one control character;
            ' later lines are ignored. Example: "1;2;3", "4;5", "" gives nrig 2, ncol 3.
            Do While tr.Peek > -1
                ln = tr.ReadLine()
                If ln Is Nothing OrElse ln.Length <= 0 OrElse ln.Length = 1 AndAlso Char.IsControl(ln(0)) Then
                    Return True
                Else
                    ' Split does no quote handling, so a field that contains the separator becomes
                    ' two columns.
                    af = ln.Split(amap)
                    nrig = nrig + 1
                    ncol = Math.Max(ncol, af.Length)
                End If
            Loop
            ' Can return True with nrig 0 for empty text. CSVIncolla checks for that.
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Restituisce un array contenuto negli appunti.
    ''' </summary>
    ''' <returns>Vettore trovato</returns>
    ''' <remarks></remarks>
    Public Function CSVIncolla() As String(,)
        Return CSVIncolla(True)
    End Function

    ''' <summary>
    ''' Restituisce un array contenuto negli appunti, riconosce separatore CSV es: comando o punto e virgola.
    ''' </summary>
    ''' <param name="conv">se vero verifica anche la presenza di dati in formato testo tipo tabellato tab.</param>
    ''' <returns>Vettore trovato.</returns>
    ''' <remarks></remarks>
    Public Function CSVIncolla(conv As Boolean) As String(,)
        ' With no usable data, a 0 by 0 array is returned.
        Dim res As String(,) = New String(-1, -1) {}
        Dim nrig As Integer, ncol As Integer
        ' The clipboard is fetched again here. The sizes from the first pass fix the array bounds.
        If CSVDimensioni(conv, nrig, ncol) AndAlso (nrig > 0 And ncol > 0) Then
            Dim amap(-1) As Char
            Dim id As IDataObject = Clipboard.GetDataObject()
            If id Is Nothing Then Return res

            Dim tr As TextReader = Nothing
            Dim s As Stream
            If (conv) Then
                If id.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then
                    s = TryCast(id.GetData(DataFormats.CommaSeparatedValue), Stream)
                    If s IsNot Nothing Then tr = CsvLettore(s)
                    amap = CultureInfo.CurrentCulture.TextInfo.ListSeparator.ToCharArray
                ElseIf id.GetDataPresent(DataFormats.Text, True) Then
                    Dim str As String = TryCast(id.GetData(DataFormats.Text), String)
                    tr = New StringReader(str)
                    amap = {Chr(9)}
                End If
            Else
                If id.GetDataPresent(DataFormats.CommaSeparatedValue, True) Then
                    s = TryCast(id.GetData(DataFormats.CommaSeparatedValue), Stream)
                    If s IsNot Nothing Then tr = CsvLettore(s)
                    amap = CultureInfo.CurrentCulture.TextInfo.ListSeparator.ToCharArray
                End If
            End If

            If tr IsNot Nothing Then
                ' Every cell ends up non-Nothing: short rows are padded with String.Empty.
                ' Example: with ncol 3, row "4;5" becomes "4","5","".
                ReDim res(nrig - 1, ncol - 1)
                For i As Integer = 0 To nrig - 1
                    Dim ln As String = tr.ReadLine()
                    If ln Is Nothing OrElse ln.Length <= 0 OrElse (ln.Length = 1 AndAlso Char.IsControl(ln(0))) Then
                        For j As Integer = 0 To ncol - 1
                            res(i, j) = String.Empty
                        Next
                    Else
                        Dim af() As String = ln.Split(amap)
                        For j As Integer = 0 To af.Length - 1
                            res(i, j) = af(j)
                        Next
                        For j As Integer = af.Length To ncol - 1
                            res(i, j) = String.Empty
                        Next
                    End If
                Next
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Copia un array monodimensionale in formato CSV negli appunti.
    ''' </summary>
    ''' <param name="v">Array ad 1 dimensione da copiare nel buffer di scambio.</param>
    ''' <remarks></remarks>
    Public Sub CSVCopia(ByVal v() As Double)
        Dim fs As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To v.Length - 1
            ' Formatted with the current culture, the same culture that supplies the separator.
            sb.Append(Convert.ToString(v(i)))
            If i <> v.Length - 1 Then sb.Append(fs)
        Next
        CSVCopia(sb.ToString())
    End Sub

    ''' <summary>
    ''' Copia un array bidimensionale in formato CSV negli appunti.
    ''' </summary>
    ''' <param name="v">Array a 2 dimensioni da copiare nel buffer di scambio.</param>
    ''' <remarks></remarks>
    Public Sub CSVCopia2(ByVal v(,) As Double)
        Dim fs As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
        ' Rows are joined with Environment.NewLine, and no newline is added after the last row.
        Dim rs As String = Environment.NewLine
        Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To v.GetUpperBound(0)
            For j As Integer = 0 To v.GetUpperBound(1)
                sb.Append(Convert.ToString(v(i, j)))
                If j <> v.GetUpperBound(1) Then sb.Append(fs)
            Next
            If i <> v.GetUpperBound(0) Then sb.Append(rs)
        Next
        CSVCopia(sb.ToString())
    End Sub

    ''' <summary>
    ''' Copia un array monodimensionale in formato CSV negli appunti.
    ''' </summary>
    ''' <param name="v">Array a 1 dimensioni da copiare nel buffer di scambio.</param>
    ''' <remarks></remarks>
    Public Sub CSVCopia(ByVal v() As String)
        Dim fs As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To v.Length - 1
            sb.Append(v(i))
            If i <> v.Length - 1 Then sb.Append(fs)
        Next
        CSVCopia(sb.ToString())
    End Sub

    ''' <summary>
    ''' Copia un array bidimensionale in formato CSV negli appunti.
    ''' </summary>
    ''' <param name="v">Array a 2 dimensioni da copiare nel buffer di scambio.</param>
    ''' <remarks></remarks>
    Public Sub CSVCopia2(ByVal v(,) As String)
        Dim fs As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Dim rs As String = Environment.NewLine
        Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To v.GetUpperBound(0)
            For j As Integer = 0 To v.GetUpperBound(1)
                sb.Append(v(i, j))
                If j <> v.GetUpperBound(1) Then sb.Append(fs)
            Next
            If i <> v.GetUpperBound(0) Then sb.Append(rs)
        Next
        CSVCopia(sb.ToString())
    End Sub

    ''' <summary>
    ''' Copia una [stringa in formato Csv] negli appunti.
    ''' </summary>
    ''' <param name="csv">Stringa da copiare negli appunti</param>
    ''' <remarks></remarks>
    Private Sub CSVCopia(ByVal csv As String)
        ' Stored as a UTF-8 stream. The paste side reads it as UTF-8, and uses the system ANSI
        ' code page only for data that is not valid UTF-8.
        Dim vals As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim byts() As Byte = vals.GetBytes(csv)
        Dim ms As MemoryStream = New MemoryStream(byts)
        Dim dob As DataObject = New DataObject()
        dob.SetData(DataFormats.CommaSeparatedValue, ms)
        ' True keeps the data on the clipboard after the application exits.
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' Legge un flusso CSV come UTF-8; se non valido usa la code page ANSI di sistema.
    ''' </summary>
    Private Function CsvLettore(ByVal s As Stream) As TextReader
        Dim ms As MemoryStream = New MemoryStream()
        s.CopyTo(ms)
        Try
            ms.Position = 0
            Return New StringReader(New StreamReader(ms, New UTF8Encoding(False, True)).ReadToEnd())
        Catch ex As DecoderFallbackException
            ms.Position = 0
            Return New StringReader(New StreamReader(ms, Encoding.Default).ReadToEnd())
        End Try
    End Function

    ''' <summary>
    ''' Copia in formato Serializable [oggetto generico] negli appunti, deve avere l'attributo Serializable
    ''' questo attributo è normalmente dichiarato prima della Classe dell'oggetto da serializzare.
    ''' </summary>
    ''' <typeparam name="T">Tipo oggetto</typeparam>
    ''' <param name="obj">Oggetto da copiare in appunti</param>
    ''' <remarks></remarks>
    Public Sub TCopia(Of T)(ByVal obj As T)
        ' The object is stored under its run-time type, not T, so obj must not be Nothing. A
        ' derived object is only found again by asking for its own type.
        Dim tp As Type = obj.GetType
        Dim dob As DataObject = New DataObject()
        dob.SetData(tp, obj)
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' Controlla se negli [appunti è presente in formato Serializable] [oggetto generico]
    ''' </summary>
    ''' <typeparam name="T">Tipo oggetto</typeparam>
    ''' <returns>Vero se è disponibile il tipo richiesto</returns>
    ''' <remarks></remarks>
    Public Function TRecuperabile(Of T)() As Boolean
        Dim tp As Type = GetType(T)
        Dim d As IDataObject = Clipboard.GetDataObject()
        If d.GetDataPresent(tp) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Recupera dagli [appunti è presente in formato Serializable] [oggetto generico] se disponibile
    ''' </summary>
    ''' <typeparam name="T">Tipo oggetto</typeparam>
    ''' <returns>Oggetto recuperato o Nothing</returns>
    ''' <remarks></remarks>
    Public Function TRecupera(Of T)() As T
        Dim tp As Type = GetType(T)
        Dim d As IDataObject = Clipboard.GetDataObject()
        If d.GetDataPresent(tp) Then
            Return CType(d.GetData(tp), T)
        End If
        ' For a value type T this gives T's default value, not a null.
        Return Nothing
    End Function
End Module
