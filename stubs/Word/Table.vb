' Stand-in for Microsoft Word's interop assembly (tables, pictures and tables of contents): Word
' is a host program that is not to be had here. Only the members that EstOfficeRelScrWord10
' calls. A table is a grid of cells, each with its own text, placed in the document by a marker;
' a picture is written as its file name in brackets; a table of contents stays empty.
Option Strict On

Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    Public Class Tables
        Private ReadOnly m_doc As Document

        Friend Sub New(ByVal doc As Document)
            m_doc = doc
        End Sub

        ''' <summary>Puts a table of NumRows by NumColumns empty cells in place of the range.</summary>
        Public Function Add(ByVal Range As Range, ByVal NumRows As Integer, ByVal NumColumns As Integer, _
                            Optional ByVal DefaultTableBehavior As Object = Nothing, _
                            Optional ByVal AutoFitBehavior As Object = Nothing) As Table
            If NumRows < 1 OrElse NumColumns < 1 Then
                Throw New ArgumentOutOfRangeException("NumRows", "Una tabella ha almeno una riga e una colonna.")
            End If
            Range.Delete()
            Dim pos As Integer = Range.Start
            ' The new table's marker comes after the markers of the tables already before it.
            Dim prima As Integer = 0
            For i As Integer = 0 To pos - 1
                If m_doc.Testo.Testo(i) = TestoArchivio.SegnoTabella Then prima += 1
            Next
            m_doc.Testo.Inserisci(pos, TestoArchivio.SegnoTabella, Range)
            Dim t As New Table(m_doc.Testo, pos, NumRows, NumColumns)
            m_doc.Tabelle.Insert(prima, t)
            Return t
        End Function
    End Class

    Public Class Table
        Private ReadOnly m_arc As TestoArchivio
        Private ReadOnly m_segno As Range
        Private ReadOnly m_celle(,) As Cell

        Friend Sub New(ByVal arc As TestoArchivio, ByVal pos As Integer, ByVal nr As Integer, ByVal nc As Integer)
            m_arc = arc
            m_segno = New Range(arc, pos, pos + 1)
            ReDim m_celle(nr - 1, nc - 1)
            For r As Integer = 0 To nr - 1
                For c As Integer = 0 To nc - 1
                    m_celle(r, c) = New Cell(r + 1, c + 1, Me)
                Next
            Next
        End Sub

        ''' <summary>Name of the table style given to the table.</summary>
        Public Property Style() As Object

        ''' <summary>The cell at row and column, both counted from 1.</summary>
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Return m_celle(Row - 1, Column - 1)
        End Function

        Public Function Range() As Range
            Return New Range(m_arc, m_segno.Start, m_segno.End)
        End Function

        ''' <summary>One line a row, the text of the cells separated by tabs.</summary>
        Friend Sub ScriviTesto(ByVal sb As StringBuilder)
            For r As Integer = 0 To m_celle.GetLength(0) - 1
                Dim prima As Boolean = True
                For c As Integer = 0 To m_celle.GetLength(1) - 1
                    If m_celle(r, c).UnitaA IsNot Nothing Then Continue For
                    If Not prima Then sb.Append(ControlChars.Tab)
                    sb.Append(m_celle(r, c).Archivio.Testo.ToString().Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c))
                    prima = False
                Next
                sb.Append(Environment.NewLine)
            Next
        End Sub
    End Class

    Public Class Cell
        Friend ReadOnly Archivio As New TestoArchivio()
        Friend UnitaA As Cell
        Private ReadOnly m_tab As Table
        Private ReadOnly m_bordi As New Borders()
        Private ReadOnly m_sfondo As New Shading()

        Friend Sub New(ByVal riga As Integer, ByVal colonna As Integer, ByVal tab As Table)
            RowIndex = riga
            ColumnIndex = colonna
            m_tab = tab
        End Sub

        Public ReadOnly Property RowIndex() As Integer
        Public ReadOnly Property ColumnIndex() As Integer
        Public Property VerticalAlignment() As WdCellVerticalAlignment

        ''' <summary>The whole text of the cell.</summary>
        Public ReadOnly Property Range() As Range
            Get
                Return New Range(Archivio, 0, Archivio.Lunghezza)
            End Get
        End Property

        Public ReadOnly Property Borders() As Borders
            Get
                Return m_bordi
            End Get
        End Property

        Public ReadOnly Property Shading() As Shading
            Get
                Return m_sfondo
            End Get
        End Property

        ''' <summary>Joins this cell with the cells of the same row up to MergeTo: their text
        ''' moves into this one.</summary>
        Public Sub Merge(ByVal MergeTo As Cell)
            If MergeTo.RowIndex <> RowIndex OrElse MergeTo.ColumnIndex < ColumnIndex Then
                Throw New ArgumentException("Le celle da unire non formano un rettangolo.")
            End If
            For c As Integer = ColumnIndex + 1 To MergeTo.ColumnIndex
                Dim altra As Cell = m_tab.Cell(RowIndex, c)
                Archivio.Inserisci(Archivio.Lunghezza, altra.Archivio.Testo.ToString(), Nothing)
                altra.UnitaA = Me
            Next
        End Sub
    End Class

    Public Class InlineShapes
        Private ReadOnly m_doc As Document

        Friend Sub New(ByVal doc As Document)
            m_doc = doc
        End Sub

        ''' <summary>Puts the picture at the start of the range; its size comes from the image
        ''' file, in points.</summary>
        Public Function AddPicture(ByVal FileName As String, Optional ByVal LinkToFile As Object = Nothing, _
                                   Optional ByVal SaveWithDocument As Object = Nothing, _
                                   Optional ByVal Range As Object = Nothing) As InlineShape
            Dim larg As Single, alt As Single
            Using img As Image = Image.FromFile(FileName)
                larg = img.Width * 72.0F / img.HorizontalResolution
                alt = img.Height * 72.0F / img.VerticalResolution
            End Using
            Dim ran As Range = TryCast(Range, Range)
            If ran Is Nothing Then ran = m_doc.Range()
            Dim testo As String = "[" & Path.GetFileName(FileName) & "]"
            Dim pos As Integer = ran.Start
            ran.Archivio.Inserisci(pos, testo, Nothing)
            Dim s As New InlineShape(New Range(ran.Archivio, pos, pos + testo.Length), FileName)
            s.Width = larg
            s.Height = alt
            Return s
        End Function
    End Class

    Public Class InlineShape
        Private ReadOnly m_ran As Range

        Friend Sub New(ByVal ran As Range, ByVal nomefile As String)
            m_ran = ran
            NomeFile = nomefile
        End Sub

        Friend ReadOnly Property NomeFile() As String
        Public Property Width() As Single
        Public Property Height() As Single

        Public Function Range() As Range
            Return New Range(m_ran.Archivio, m_ran.Start, m_ran.End)
        End Function
    End Class

    Public Class TablesOfContents
        Implements IEnumerable

        Private ReadOnly m_lista As New List(Of TableOfContents)

        ''' <summary>Places an (empty) table of contents at the range.</summary>
        Public Function Add(ByVal Range As Range, Optional ByVal UseHeadingStyles As Object = Nothing, _
                            Optional ByVal UpperHeadingLevel As Object = Nothing, _
                            Optional ByVal LowerHeadingLevel As Object = Nothing, _
                            Optional ByVal UseFields As Object = Nothing, _
                            Optional ByVal RightAlignPageNumbers As Object = Nothing, _
                            Optional ByVal IncludePageNumbers As Object = Nothing) As TableOfContents
            Dim t As New TableOfContents(New Range(Range.Archivio, Range.Start, Range.End))
            m_lista.Add(t)
            Return t
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lista.GetEnumerator()
        End Function
    End Class

    Public Class TableOfContents
        Private ReadOnly m_ran As Range

        Friend Sub New(ByVal ran As Range)
            m_ran = ran
        End Sub

        Public ReadOnly Property Range() As Range
            Get
                Return m_ran
            End Get
        End Property

        Public Sub Update()
        End Sub
    End Class

End Namespace
