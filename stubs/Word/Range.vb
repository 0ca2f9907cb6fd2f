' Stand-in for Microsoft Word's interop assembly (Range and character and paragraph formats):
' Word is a host program that is not to be had here. Only the members that EstOfficeRelScrWord10
' calls. A range is a pair of positions in a text store; inserting and deleting text moves the
' other ranges of the same store as Word does. Formats are only remembered.
Option Strict On

Imports System.Text

Namespace Microsoft.Office.Interop.Word

    ''' <summary>Text of a document or of a table cell, with the ranges open on it.</summary>
    Friend Class TestoArchivio
        Friend Const SegnoTabella As Char = ChrW(&HFFFC)

        Friend ReadOnly Testo As New StringBuilder()
        Private ReadOnly m_range As New List(Of WeakReference)

        Friend ReadOnly Property Lunghezza() As Integer
            Get
                Return Testo.Length
            End Get
        End Property

        Friend Sub Registra(ByVal r As Range)
            m_range.Add(New WeakReference(r))
        End Sub

        ''' <summary>Inserts s at pos; the other ranges move when they lie after pos.</summary>
        Friend Sub Inserisci(ByVal pos As Integer, ByVal s As String, ByVal autore As Range)
            Testo.Insert(pos, s)
            For Each w As WeakReference In m_range
                Dim r As Range = TryCast(w.Target, Range)
                If r Is Nothing OrElse r Is autore Then Continue For
                If r.Start > pos Then r.Start += s.Length
                If r.End > pos OrElse (r.End = pos AndAlso r.Start < pos) Then r.End += s.Length
            Next
            m_range.RemoveAll(Function(x) Not x.IsAlive)
        End Sub

        ''' <summary>Deletes the text from da to a; the other ranges move back.</summary>
        Friend Sub Elimina(ByVal da As Integer, ByVal a As Integer, ByVal autore As Range)
            If a <= da Then Return
            Testo.Remove(da, a - da)
            For Each w As WeakReference In m_range
                Dim r As Range = TryCast(w.Target, Range)
                If r Is Nothing OrElse r Is autore Then Continue For
                r.Start = Sposta(r.Start, da, a)
                r.End = Sposta(r.End, da, a)
            Next
        End Sub

        Private Shared Function Sposta(ByVal p As Integer, ByVal da As Integer, ByVal a As Integer) As Integer
            If p <= da Then Return p
            If p >= a Then Return p - (a - da)
            Return da
        End Function
    End Class

    ''' <summary>A stretch of text between Start and End of a document or a cell.</summary>
    Public Class Range
        Friend ReadOnly Archivio As TestoArchivio
        Private ReadOnly m_font As New Font()
        Private ReadOnly m_pf As New ParagraphFormat()

        Friend Sub New(ByVal arc As TestoArchivio, ByVal inizio As Integer, ByVal fine As Integer)
            Archivio = arc
            Start = inizio
            [End] = fine
            arc.Registra(Me)
        End Sub

        Public Property Start() As Integer
        Public Property [End]() As Integer

        ''' <summary>The style given to the range: a Style, a name or a WdBuiltinStyle.</summary>
        Public Property Style() As Object

        Public ReadOnly Property Text() As String
            Get
                Return Archivio.Testo.ToString(Start, [End] - Start)
            End Get
        End Property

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

        Public Sub Collapse(Optional ByVal Direction As Object = WdCollapseDirection.wdCollapseStart)
            If CType(Direction, WdCollapseDirection) = WdCollapseDirection.wdCollapseEnd Then
                Start = [End]
            Else
                [End] = Start
            End If
        End Sub

        ''' <summary>Deletes the text of the range, which is left collapsed where it was.</summary>
        Public Function Delete() As Integer
            Dim n As Integer = [End] - Start
            Archivio.Elimina(Start, [End], Me)
            [End] = Start
            Return n
        End Function

        ''' <summary>Adds the text at the end of the range, which grows to hold it.</summary>
        Public Sub InsertAfter(ByVal Text As String)
            If String.IsNullOrEmpty(Text) Then Return
            Archivio.Inserisci([End], Text, Me)
            [End] += Text.Length
        End Sub

        ''' <summary>Adds the text at the start of the range, which grows to hold it.</summary>
        Public Sub InsertBefore(ByVal Text As String)
            If String.IsNullOrEmpty(Text) Then Return
            Archivio.Inserisci(Start, Text, Me)
            [End] += Text.Length
        End Sub

        Public Sub InsertParagraphAfter()
            InsertAfter(ControlChars.Cr)
        End Sub

        ''' <summary>Replaces the range with a page break and leaves it collapsed after it.</summary>
        Public Sub InsertBreak(Optional ByVal Type As Object = WdBreakType.wdPageBreak)
            Delete()
            Archivio.Inserisci(Start, ControlChars.FormFeed, Me)
            Start += 1
            [End] = Start
        End Sub
    End Class

    Public Class Font
        Public Property Name() As String = "Times New Roman"
        Public Property Size() As Single = 12.0F
        Public Property Color() As WdColor = WdColor.wdColorAutomatic
        Public Property Bold() As Integer
        Public Property Italic() As Integer
        Public Property Superscript() As Integer
        Public Property Subscript() As Integer

        ''' <summary>Drops the direct character formatting.</summary>
        Public Sub Reset()
            Name = "Times New Roman" : Size = 12.0F : Color = WdColor.wdColorAutomatic
            Bold = 0 : Italic = 0 : Superscript = 0 : Subscript = 0
        End Sub
    End Class

    Public Class ParagraphFormat
        Public Property Alignment() As WdParagraphAlignment
        Public Property LeftIndent() As Single
        Public Property RightIndent() As Single
        Public Property SpaceBefore() As Single
        Public Property SpaceAfter() As Single
        Public Property FirstLineIndent() As Single
        Public Property CharacterUnitLeftIndent() As Single
        Public Property CharacterUnitRightIndent() As Single
        Public Property CharacterUnitFirstLineIndent() As Single
        Public Property LineUnitBefore() As Single
        Public Property LineUnitAfter() As Single

        ''' <summary>Drops the direct paragraph formatting.</summary>
        Public Sub Reset()
            Alignment = WdParagraphAlignment.wdAlignParagraphLeft
            LeftIndent = 0 : RightIndent = 0 : SpaceBefore = 0 : SpaceAfter = 0 : FirstLineIndent = 0
            CharacterUnitLeftIndent = 0 : CharacterUnitRightIndent = 0 : CharacterUnitFirstLineIndent = 0
            LineUnitBefore = 0 : LineUnitAfter = 0
        End Sub
    End Class

    Public Class Borders
        Private ReadOnly m_bordi As New Dictionary(Of WdBorderType, Border)

        Default Public ReadOnly Property Item(ByVal Index As WdBorderType) As Border
            Get
                If Not m_bordi.ContainsKey(Index) Then m_bordi.Add(Index, New Border())
                Return m_bordi(Index)
            End Get
        End Property
    End Class

    Public Class Border
        Public Property Visible() As Boolean = True
        Public Property LineStyle() As WdLineStyle = WdLineStyle.wdLineStyleSingle
        Public Property LineWidth() As WdLineWidth = WdLineWidth.wdLineWidth025pt
    End Class

    Public Class Shading
        Public Property BackgroundPatternColor() As WdColor = WdColor.wdColorAutomatic
    End Class

End Namespace
