' Reads and writes DXF text as pairs of lines: an integer group code line followed by a value
' line. DXFLeggiParametro reads one pair and every search here builds on it, consuming the stream
' forward until a wanted pair appears. Section and table lookups therefore depend on where earlier
' calls left the stream.
Imports System.IO


Public Module EstACad
#Region "Lettura"

  ''' <summary>
  ''' Blank lines before the code are skipped, and a code that fails to parse becomes -1. The
  ''' function returns False if the stream ends before the value line.
  ''' </summary>
  Function DXFLeggiParametro(ByVal sr As System.IO.StreamReader, ByRef gc As Integer, ByRef sv As String) As Boolean
    If sr.EndOfStream Then Return False
    Dim sa As String = sr.ReadLine()
    sa = sa.Trim
    While sa.Length <= 0
      If sr.EndOfStream Then Return False
      sa = sr.ReadLine()
      sa = sa.Trim
    End While
    Try
      gc = Int32.Parse(sa)
    Catch ex As Exception
      gc = -1
    End Try
    If sr.EndOfStream Then Return False
    sv = sr.ReadLine()
    If sv.Length > 0 Then
      If Char.IsWhiteSpace(sv, 0) OrElse Char.IsWhiteSpace(sv, sv.Length - 1) Then
        sv = sv.Trim
      End If
    End If
    Return True
  End Function
  ''' <summary>
  ''' Pairs are consumed until both code and value match, so the stream is left just past the match.
  ''' </summary>
  Function DXFLeggiTrovaParametro(ByVal sr As System.IO.StreamReader, ByVal gc As Integer, ByVal sv As String) As Boolean
    Dim rcgc As Integer = -1
    Dim rcsv As String = String.Empty
    While Not sr.EndOfStream
      If DXFLeggiParametro(sr, rcgc, rcsv) = False Then Return False
      If gc = rcgc Then
        If sv = rcsv Then Return True
      End If
    End While
    Return False
  End Function
  ''' <summary>
  ''' Whichever pair comes first wins; for example (0,"TABLE") versus (0,"ENDSEC") stops at the
  ''' section end instead of running into the next section.
  ''' </summary>
  Function DXFLeggiTrovaParametro(ByVal sr As System.IO.StreamReader, ByVal gc1 As Integer, ByVal sv1 As String, ByVal gc2 As Integer, ByVal sv2 As String) As Integer '1 se risultato1, 2 se risultato2, 0 se errore
    Dim rcgc As Integer = -1
    Dim rcsv As String = String.Empty
    While Not sr.EndOfStream
      If DXFLeggiParametro(sr, rcgc, rcsv) = False Then Return 0
      If gc1 = rcgc Then
        If sv1 = rcsv Then Return 1
      End If
      If gc2 = rcgc Then
        If sv2 = rcsv Then Return 2
      End If
    End While
    Return 0
  End Function
  Function DXFLeggiTrovaSezione(ByVal sr As System.IO.StreamReader) As Dxf.DXFSectionType
    Dim i As Boolean = DXFLeggiTrovaParametro(sr, 0, "SECTION")
    If i = False Then Return 0
    Dim rcgc As Integer = 0
    Dim rcsv As String = String.Empty
    ' The pair right after SECTION carries the section name, and its group code is not checked.
    If DXFLeggiParametro(sr, rcgc, rcsv) = False Then Return Dxf.DXFSectionType.unknown
    Select Case rcsv
      Case "HEADER"
        Return Dxf.DXFSectionType.header
      Case "TABLES"
        Return Dxf.DXFSectionType.tables
      Case "BLOCKS"
        Return Dxf.DXFSectionType.blocks
      Case "ENTITIES"
        Return Dxf.DXFSectionType.entities
      Case Else
        Return Dxf.DXFSectionType.unknown
    End Select
  End Function
  Function DXFLeggiTrovaTabella(ByVal sr As System.IO.StreamReader) As Dxf.DXFTableType
    ' Only a TABLE met before ENDSEC counts, and any other outcome returns the enum's zero value.
    Dim i As Integer = DXFLeggiTrovaParametro(sr, 0, "TABLE", 0, "ENDSEC")
    If i <> 1 Then Return 0
    Dim rcgc As Integer = 0
    Dim rcsv As String = String.Empty
    If DXFLeggiParametro(sr, rcgc, rcsv) = False Then Return Dxf.DXFTableType.Unknown
    Select Case rcsv
      Case "LAYER"
        Return Dxf.DXFTableType.Layer
      Case "LTYPE"
        Return Dxf.DXFTableType.LType
      Case "STYLE"
        Return Dxf.DXFTableType.Style
      Case "DIMSTYLE"
        Return Dxf.DXFTableType.Dimstyle
      Case Else
        Return Dxf.DXFTableType.Unknown
    End Select
  End Function

#End Region

#Region "scrittura"
  ''' <summary>
  ''' Writing code then value on separate lines gives the layout DXFLeggiParametro reads.
  ''' </summary>
  Sub DXFScriviParametro(ByVal sw As System.IO.StreamWriter, ByVal gc As Integer, ByVal sv As String)
    sw.WriteLine(gc)
    sw.WriteLine(sv)
  End Sub
#End Region
End Module
