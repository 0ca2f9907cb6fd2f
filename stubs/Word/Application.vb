' Stand-in for Microsoft Word's interop assembly (Application, Documents, Document and what a
' document holds): Word is a host program that is not to be had here. Only the members that
' EstOfficeRelScrWord10 calls. The document keeps its text in memory and SaveAs writes it out as
' plain text; layout, fonts and styles are only remembered.
Option Strict On

Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    ''' <summary>The word processor: holds the open documents.</summary>
    Public Class Application
        Private ReadOnly m_docs As New Documents()

        Public ReadOnly Property Documents() As Documents
            Get
                Return m_docs
            End Get
        End Property

        Public Property Visible() As Boolean

        ''' <summary>Closes every document without saving it.</summary>
        Public Sub Quit()
            m_docs.Lista.Clear()
            Visible = False
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly Lista As New List(Of Document)

        Public Function Add() As Document
            Dim d As New Document()
            Lista.Add(d)
            Return d
        End Function
    End Class

    ''' <summary>A document: one text store with tables placed in it by a marker character, a page setup (A4, 2.5 cm margins, in points), styles and sections.</summary>
    Public Class Document
        Friend ReadOnly Testo As New TestoArchivio()
        Friend ReadOnly Tabelle As New List(Of Table)

        Private ReadOnly m_ils As InlineShapes
        Private ReadOnly m_tabs As Tables
        Private ReadOnly m_tocs As New TablesOfContents()
        Private ReadOnly m_secs As New Sections()
        Private ReadOnly m_ps As New PageSetup()
        Private ReadOnly m_win As New Window()
        Private ReadOnly m_stili As New Styles()

        Public Sub New()
            m_ils = New InlineShapes(Me)
            m_tabs = New Tables(Me)
        End Sub

        ''' <summary>The whole text of the document.</summary>
        Public Function Range() As Range
            Return New Range(Testo, 0, Testo.Lunghezza)
        End Function

        Public ReadOnly Property InlineShapes() As InlineShapes
            Get
                Return m_ils
            End Get
        End Property

        Public ReadOnly Property Tables() As Tables
            Get
                Return m_tabs
            End Get
        End Property

        Public ReadOnly Property TablesOfContents() As TablesOfContents
            Get
                Return m_tocs
            End Get
        End Property

        Public ReadOnly Property Sections() As Sections
            Get
                Return m_secs
            End Get
        End Property

        Public ReadOnly Property PageSetup() As PageSetup
            Get
                Return m_ps
            End Get
        End Property

        Public ReadOnly Property ActiveWindow() As Window
            Get
                Return m_win
            End Get
        End Property

        Public ReadOnly Property Styles() As Styles
            Get
                Return m_stili
            End Get
        End Property

        ''' <summary>Writes the text of the document to the file: paragraphs on their own lines,
        ''' tables one row a line with cells separated by tabs.</summary>
        Public Sub SaveAs(ByVal FileName As Object, ByVal FileFormat As Object)
            Dim sb As New StringBuilder()
            Dim it As Integer = 0
            For Each c As Char In Testo.Testo.ToString()
                Select Case c
                    Case TestoArchivio.SegnoTabella
                        Tabelle(it).ScriviTesto(sb) : it += 1
                    Case ControlChars.Cr
                        sb.Append(Environment.NewLine)
                    Case Else
                        sb.Append(c)
                End Select
            Next
            File.WriteAllText(CStr(FileName), sb.ToString(), Encoding.UTF8)
        End Sub
    End Class

    Public Class Window
        Private ReadOnly m_view As New View()

        Public ReadOnly Property View() As View
            Get
                Return m_view
            End Get
        End Property
    End Class

    Public Class View
        Public Property Type() As WdViewType = WdViewType.wdPrintView
        Public Property Draft() As Boolean
        Public Property ShowPicturePlaceHolders() As Boolean
    End Class

    ''' <summary>Page size and margins in points: A4 with 2.5 cm margins.</summary>
    Public Class PageSetup
        Public Property PageWidth() As Single = 595.3F
        Public Property PageHeight() As Single = 841.9F
        Public Property TopMargin() As Single = 70.85F
        Public Property BottomMargin() As Single = 70.85F
        Public Property LeftMargin() As Single = 70.85F
        Public Property RightMargin() As Single = 70.85F
    End Class

    Public Class Styles
        Private ReadOnly m_stili As New Dictionary(Of String, Style)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Adds a style; as in Word, a name already in use is refused.</summary>
        Public Function Add(ByVal Name As String, ByVal Type As Object) As Style
            If m_stili.ContainsKey(Name) Then
                Throw New ArgumentException("Il nome di stile """ & Name & """ esiste già.")
            End If
            Dim s As New Style()
            m_stili.Add(Name, s)
            Return s
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As Style
            Get
                Dim s As Style = Nothing
                If Not m_stili.TryGetValue(CStr(Index), s) Then
                    Throw New ArgumentException("Lo stile """ & CStr(Index) & """ non esiste.")
                End If
                Return s
            End Get
        End Property
    End Class

    Public Class Style
        Private ReadOnly m_font As New Font()
        Private ReadOnly m_pf As New ParagraphFormat()
        Private ReadOnly m_tab As New TableStyle()

        Public ReadOnly Property Font() As Font
            Get
                Return m_font
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat() As ParagraphFormat
            Get
                Return m_pf
            End Get
        End Property

        Public ReadOnly Property Table() As TableStyle
            Get
                Return m_tab
            End Get
        End Property
    End Class

    Public Class TableStyle
        Private ReadOnly m_bordi As New Borders()

        Public Property Alignment() As WdRowAlignment
        Public ReadOnly Property Borders() As Borders
            Get
                Return m_bordi
            End Get
        End Property
    End Class

    Public Class Sections
        Implements IEnumerable

        Private ReadOnly m_secs As New List(Of Section) From {New Section()}

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_secs.GetEnumerator()
        End Function
    End Class

    Public Class Section
        Private ReadOnly m_pie As New HeadersFooters()
        Private ReadOnly m_test As New HeadersFooters()

        Public ReadOnly Property Footers() As HeadersFooters
            Get
                Return m_pie
            End Get
        End Property

        Public ReadOnly Property Headers() As HeadersFooters
            Get
                Return m_test
            End Get
        End Property
    End Class

    Public Class HeadersFooters
        Private ReadOnly m_hf As New Dictionary(Of WdHeaderFooterIndex, HeaderFooter)

        Default Public ReadOnly Property Item(ByVal Index As WdHeaderFooterIndex) As HeaderFooter
            Get
                If Not m_hf.ContainsKey(Index) Then m_hf.Add(Index, New HeaderFooter())
                Return m_hf(Index)
            End Get
        End Property
    End Class

    Public Class HeaderFooter
        Private ReadOnly m_pn As New PageNumbers()

        Public Property LinkToPrevious() As Boolean = True
        Public ReadOnly Property PageNumbers() As PageNumbers
            Get
                Return m_pn
            End Get
        End Property
    End Class

    Public Class PageNumbers
        ' The plain-text save has no pages: nothing is numbered.
        Public Function Add(ByVal PageNumberAlignment As Object, ByVal FirstPage As Object) As Object
            Return Me
        End Function
    End Class

End Namespace
