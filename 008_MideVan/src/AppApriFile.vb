' Reads a data file, in XML or binary form, one header and then one record at a time, keeping the
' open reader and its format in module-level state. A caller opens the file with IniziaLettura or
' IniziaLetturaBin, which fills an InfoProgramma with the header. It then calls LeggiValore with
' an InfoDato until it returns False, and closes with TerminaLettura. Because the readers are
' shared fields, only one file can be read at a time, and LeggiValore needs a successful opening
' call first. InfoDato keeps each value as text and parses it into a typed value only when asked.
Imports System.Xml
Imports System.IO

Public Module AppApriFile
    ''' <summary>
    ''' m_rdr serves the XML format and m_rdrb the binary one; each is set by its opening function
    ''' and set back to Nothing when it is closed.
    ''' </summary>
    Dim m_rdr As XmlTextReader
    Dim m_rdrb As BinaryReader
    ''' <summary>
    ''' Set by whichever opening function last created its reader; LeggiValore and TerminaLettura
    ''' choose their branch from it, and it starts as XML.
    ''' </summary>
    Dim m_ff As FormatoFile = FormatoFile.XML

    <Serializable()> _
    Public Enum FormatoFile
        XML
        Bin
    End Enum
    ''' <summary>
    ''' Returns True at the first MideVanDati element, after copying the header from its
    ''' attributes. The reader is left on that element so LeggiValore carries on from there. It
    ''' returns False if the file cannot be opened or has no such element.
    ''' </summary>
    Public Function IniziaLettura(ByVal nome_file As String, ByVal dati As InfoProgramma) As Boolean
        Try
            m_rdr = New XmlTextReader(nome_file)
            m_ff = FormatoFile.XML
        Catch ex As Exception
            Return False
        End Try

        ' Significant whitespace is kept, but the loop below looks only at elements and
        ' attributes, so text nodes are passed over.
        m_rdr.Normalization = True
        m_rdr.WhitespaceHandling = WhitespaceHandling.Significant
        Try
            Do While m_rdr.Read()
                If (m_rdr.NodeType = XmlNodeType.Element) AndAlso (m_rdr.LocalName = "MideVanDati") Then
                    Do While m_rdr.MoveToNextAttribute()
                        Select Case m_rdr.LocalName
                            Case "nome_programma"
                                dati.Nome = m_rdr.Value
                            Case "versione_programma"
                                dati.Versione = m_rdr.Value
                            Case "data"
                                ' The date attribute must be in XML schema date-time form and is
                                ' converted to UTC.
                                dati.Data = System.Xml.XmlConvert.ToDateTime(m_rdr.Value, XmlDateTimeSerializationMode.Utc)
                        End Select
                    Loop
                    m_rdr.MoveToElement()
                    Return True
                End If
            Loop
        Catch ex As Exception
            If (m_rdr IsNot Nothing) Then
                m_rdr.Close()
            End If
            m_rdr = Nothing
            Return False
        End Try
        m_rdr.Close()
        m_rdr = Nothing
        Return False
    End Function

    ''' <summary>
    ''' The binary header is, in order, a length-prefixed string for the name, one for the version,
    ''' and an Int64 for the date. It returns False if the file cannot be opened or the header is
    ''' cut short, and in that case closes the stream.
    ''' </summary>
    Public Function IniziaLetturaBin(ByVal nome_file As String, ByVal dati As InfoProgramma) As Boolean
        Try
            m_rdrb = New BinaryReader(File.Open(nome_file, FileMode.Open))
            m_ff = FormatoFile.Bin
        Catch ex As Exception
            Return False
        End Try

        Try
            dati.Nome = m_rdrb.ReadString
            dati.Versione = m_rdrb.ReadString
            Dim ldt As Int64 = m_rdrb.ReadInt64
            ' The Int64 is decoded with Date.FromBinary, so it also carries the Kind of the stored
            ' date.
            dati.Data = Date.FromBinary(ldt)
        Catch ex As Exception
            If (m_rdrb IsNot Nothing) Then
                m_rdrb.Close()
            End If
            m_rdrb = Nothing
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Fills the given InfoDato with the next record and returns True, or returns False when there
    ''' are no more records. The same object can be reused on every call, since each field is
    ''' written again.
    ''' </summary>
    Public Function LeggiValore(ByVal dato As InfoDato) As Boolean
        If (m_ff = FormatoFile.Bin) Then
            ' Records are read back to back with no count, so the end of the stream between two
            ' records is the only end marker.
            If m_rdrb.BaseStream.Position >= m_rdrb.BaseStream.Length Then Return False
            ' Type tag of the record: 0 string, 1 Double, 2 Integer, 3 Boolean, 4 Date; with any
            ' other tag no value is read.
            Dim ival As Integer = m_rdrb.ReadInt32
            ' In binary form the row number is the stream's byte position just after the tag, not
            ' a line of text.
            dato.NumeroRiga = m_rdrb.BaseStream.Position
            dato.Nome = m_rdrb.ReadString
            ' Must come before the typed setters below, because setting Valore clears every cached
            ' typed value.
            dato.Valore = String.Empty
            Select Case ival
                Case 0 : dato.Valore = m_rdrb.ReadString
                Case 1 : dato.ValoreDouble = m_rdrb.ReadDouble
                Case 2 : dato.ValoreInteger = m_rdrb.ReadInt32
                Case 3 : dato.ValoreBoolean = m_rdrb.ReadBoolean
                Case 4 : dato.ValoreDate = Date.FromBinary(m_rdrb.ReadInt64)
            End Select
            ' The index count follows the value, and then one Int32 for each index.
            dato.NumeroIndici = m_rdrb.ReadInt32
            For i As Integer = 0 To dato.NumeroIndici - 1
                dato.Indice(i) = m_rdrb.ReadInt32
            Next
            Return True
        End If

        Try
            ' Other nodes are skipped. The closing MideVanDati ends the data with False.
            Do While m_rdr.Read()
                ' Attributes must come in a fixed order: n or nome, v or val, ni or numind, then
                ' i0/ind0, i1/ind1 and so on, for example n="x" v="3" ni="2" i0="1" i1="4".
                If (m_rdr.NodeType = XmlNodeType.Element) AndAlso (m_rdr.LocalName = "Dato") Then
                    dato.NumeroRiga = m_rdr.LineNumber
                    If (Not m_rdr.MoveToFirstAttribute OrElse (m_rdr.LocalName <> "n" AndAlso m_rdr.LocalName <> "nome")) Then
                        Throw New ApplicationException(String.Format("Formato non corretto (Riga {0}, Colonna {1}).", m_rdr.LineNumber, m_rdr.LinePosition))
                    End If
                    dato.Nome = m_rdr.Value
                    If (Not m_rdr.MoveToNextAttribute OrElse (m_rdr.LocalName <> "v" AndAlso m_rdr.LocalName <> "val")) Then
                        Throw New InvalidDataException(String.Format("Formato non corretto (Riga {0}, Colonna {1}).", m_rdr.LineNumber, m_rdr.LinePosition))
                    End If
                    dato.Valore = m_rdr.Value
                    If (Not m_rdr.MoveToNextAttribute OrElse (m_rdr.LocalName <> "ni" AndAlso m_rdr.LocalName <> "numind")) Then
                        Throw New InvalidDataException(String.Format("Formato non corretto (Riga {0}, Colonna {1}).", m_rdr.LineNumber, m_rdr.LinePosition))
                    End If
                    ' An ni value that is not an integer makes XmlConvert throw, and the catch
                    ' below closes the reader.
                    dato.NumeroIndici = XmlConvert.ToInt32(m_rdr.Value)
                    For i As Integer = 0 To dato.NumeroIndici - 1
                        If (Not m_rdr.MoveToNextAttribute OrElse (m_rdr.LocalName <> String.Format("i{0}", i) AndAlso m_rdr.LocalName <> String.Format("ind{0}", i))) Then
                            Throw New InvalidDataException(String.Format("Formato non corretto (Riga {0}, Colonna {1}).", m_rdr.LineNumber, m_rdr.LinePosition))
                        End If
                        dato.Indice(i) = XmlConvert.ToInt32(m_rdr.Value)
                    Next
                    ' Returning the reader to the element lets the next Read go on from after this
                    ' Dato.
                    m_rdr.MoveToElement()
                    Return True 'dato letto, ok
                ElseIf (m_rdr.NodeType = XmlNodeType.EndElement) AndAlso (m_rdr.LocalName = "MideVanDati") Then
                    Return False
                End If
            Loop
        Catch ex As Exception
            ' The reader is closed and cleared before the exception is rethrown, so the caller
            ' does not need TerminaLettura after a format error.
            If (m_rdr IsNot Nothing) Then
                m_rdr.Close()
            End If
            m_rdr = Nothing
            Throw
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Closes only the reader that matches the current format, and can be called more than once
    ''' safely.
    ''' </summary>
    Public Sub TerminaLettura()
        If (m_ff = FormatoFile.Bin) Then
            If (m_rdrb IsNot Nothing) Then
                m_rdrb.Close()
                m_rdrb = Nothing
            End If
        Else
            If (m_rdr IsNot Nothing) Then
                m_rdr.Close()
                m_rdr = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Header of the file: program name, version and date, filled by either opening function.
    ''' </summary>
    Public Class InfoProgramma
        Dim m_nome As String
        Dim m_versione As String
        Dim m_data As Date

        Public Property Nome As String
            Get
                Return m_nome
            End Get
            Set(value As String)
                m_nome = value
            End Set
        End Property
        Public Property Versione As String
            Get
                Return m_versione
            End Get
            Set(value As String)
                m_versione = value
            End Set
        End Property
        Public Property Data As Date
            Get
                Return m_data
            End Get
            Set(value As Date)
                m_data = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One record: name, value, row number and up to six integer indices.
    ''' </summary>
    Public Class InfoDato
        Dim m_irig As Integer = 0
        Dim m_nome As String = String.Empty
        Dim m_val As String = String.Empty
        Dim m_vald As Double? = Nothing
        Dim m_vali As Integer? = Nothing
        Dim m_valb As Boolean? = Nothing
        Dim m_valdt As Date? = Nothing
        Dim m_numind As Integer = 0
        ''' <summary>
        ''' Upper bound 5 gives room for indices 0 to 5; a larger index makes the Indice property
        ''' throw.
        ''' </summary>
        Dim m_ind(5) As Integer

        Public Property NumeroRiga As Integer
            Get
                Return m_irig
            End Get
            Set(value As Integer)
                m_irig = value
            End Set
        End Property
        Public Property Nome As String
            Get
                Return m_nome
            End Get
            Set(value As String)
                m_nome = value
            End Set
        End Property
        Public Property Valore As String
            Get
                Return m_val
            End Get
            Set(value As String)
                m_val = value
                ' Clearing the caches makes the typed getters parse the new text instead of
                ' returning a value left by an earlier record.
                m_vald = Nothing
                m_vali = Nothing
                m_valb = Nothing
                m_valdt = Nothing
            End Set
        End Property
        Public Property ValoreDouble As Double
            Get
                ' A value set directly by the binary reader is returned as it is; otherwise the
                ' text is parsed on each call.
                If m_vald.HasValue Then Return m_vald
                Try
                    Return XmlConvert.ToDouble(m_val)
                Catch ex As Exception
                    ' The row number is added to the message so a bad value can be found in the
                    ' file; for example Valore "abc" fails here.
                    Throw New InfoDatoException(String.Format("Errore alla riga {0} : {1}", m_irig, ex.Message), ex)
                End Try
            End Get
            Friend Set(value As Double)
                m_vald = value
            End Set
        End Property
        Public Property ValoreInteger As Integer
            Get
                If m_vali.HasValue Then Return m_vali
                Try
                    Return XmlConvert.ToInt32(m_val)
                Catch ex As Exception
                    Throw New InfoDatoException(String.Format("Errore alla riga {0} : {1}", m_irig, ex.Message), ex)
                End Try
            End Get
            Friend Set(value As Integer)
                m_vali = value
            End Set
        End Property
        Public Property ValoreBoolean As Boolean
            Get
                If m_valb.HasValue Then Return m_valb
                Try
                    ' XmlConvert accepts only true, false, 1 and 0, so "yes" raises
                    ' InfoDatoException.
                    Return XmlConvert.ToBoolean(m_val)
                Catch ex As Exception
                    Throw New InfoDatoException(String.Format("Errore alla riga {0} : {1}", m_irig, ex.Message), ex)
                End Try
            End Get
            Friend Set(value As Boolean)
                m_valb = value
            End Set
        End Property
        Public Property ValoreDate As Date
            Get
                If m_valdt.HasValue Then Return m_valdt
                Try
                    ' The text is read as an XML schema date-time and returned in UTC.
                    Return XmlConvert.ToDateTime(m_val, XmlDateTimeSerializationMode.Utc)
                Catch ex As Exception
                    Throw New InfoDatoException(String.Format("Errore alla riga {0} : {1}", m_irig, ex.Message), ex)
                End Try
            End Get
            Friend Set(value As Date)
                m_valdt = value
            End Set
        End Property

        Public Property NumeroIndici As Integer
            Get
                Return m_numind
            End Get
            Set(value As Integer)
                m_numind = value
            End Set
        End Property
        ''' <summary>
        ''' Default property, so a record can be indexed directly, as dato(0); reading past the
        ''' array is reported as InfoDatoException with the row.
        ''' </summary>
        Default Public Property Indice(i As Integer) As Integer
            Get
                Try
                    Return m_ind(i)
                Catch ex As Exception
                    Throw New InfoDatoException(String.Format("Errore alla riga {0} : {1}", m_irig, ex.Message), ex)
                End Try
            End Get
            Set(value As Integer)
                m_ind(i) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Raised by the InfoDato getters when a value or index cannot be read, wrapping the original
    ''' exception.
    ''' </summary>
    Public Class InfoDatoException
        Inherits ApplicationException

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal s As String)
            MyBase.New(s)
        End Sub
        Public Sub New(ByVal s As String, inner As Exception)
            MyBase.New(s, inner)
        End Sub
    End Class


End Module
