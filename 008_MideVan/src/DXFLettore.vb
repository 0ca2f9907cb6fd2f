''' <summary>
''' Parses a text DXF stream, read as pairs of lines (an integer group code, then a value), into
''' header, table, block and entity objects, and hands each one to a Protected Overridable hook that
''' does nothing here, so a subclass collects what it needs. Leggi primes the first pair with
''' AvviaLettura and walks the sections with LeggiSections, which dispatches each recognised section
''' to its reader. Every reader shares one cursor, m_cg and m_dg, which always holds the last pair
''' read. A reader starts on its own 0-code pair and returns with the cursor on the next 0-code
''' pair, so the following reader tests it without reading. Entities inside a BLOCK are also added
''' to that block and reported through the two-argument hook overloads.
''' </summary>
Public Class DXFLettore
    ''' <summary>
    ''' Stream being parsed; it is set only while Leggi runs. Every reading method dereferences it
    ''' without a check, so they work only when called from inside Leggi.
    ''' </summary>
    Private m_sr As System.IO.StreamReader
    ''' <summary>
    ''' Invariant number format, so a value such as "2.5" parses the same whatever the current
    ''' culture is; every Parse call in the class passes it.
    ''' </summary>
    Private m_ifp As IFormatProvider
    ''' <summary>
    ''' Group code of the current pair; -1 stands for "no code", either because nothing has been
    ''' read yet or because the code line did not parse as an integer. No search or Select in the
    ''' class tests for -1, so such a pair never matches anything.
    ''' </summary>
    Private m_cg As Integer
    ''' <summary>
    ''' Value line of the current pair, kept as read except for trimming when it starts or ends with
    ''' whitespace; it may be empty.
    ''' </summary>
    Private m_dg As String
    ''' <summary>
    ''' Section being read, set before TrovataSection and the section reader run, so hooks can query
    ''' it through Sezione; it is None outside Leggi and also while ConclusaLettura runs.
    ''' </summary>
    Private m_sec As Dxf.DXFSectionType
    '***********************************************************************
    Public Sub New()
        AsmControl.AsmStatusCheck(Me.GetType, Me, True)
        '
        Me.m_sr = Nothing
        ' NumberFormat returns a NumberFormatInfo, which implements IFormatProvider and fixes the
        ' decimal separator to a point.
        m_ifp = System.Globalization.CultureInfo.InvariantCulture.NumberFormat()
        '
        Me.m_cg = -1
        Me.m_dg = String.Empty
        Me.m_sec = Dxf.DXFSectionType.None
        '
    End Sub
    '***********************************************************************
    Protected ReadOnly Property Sezione() As Dxf.DXFSectionType
        Get
            ' Lets subclass hooks tell which section they were called from; during TrovataSection
            ' it already holds the section just found, including Unknown for names LeggiSections
            ' has no reader for.
            Return Me.m_sec
        End Get
    End Property
    '***********************************************************************
    Public Sub Leggi(ByVal sr As System.IO.StreamReader)
        ' The caller owns the stream: Leggi neither opens nor closes it, and keeps only a
        ' reference until it returns. The reset below covers an earlier call that ended in an
        ' exception before reaching the reset at its end.
        Me.m_sr = sr
        '
        Me.m_cg = -1
        Me.m_dg = String.Empty
        Me.m_sec = Dxf.DXFSectionType.None
        '
        Me.AvviaLettura()
        ' Hook for subclasses, run once per Leggi after the first pair is read and before any
        ' section is parsed.
        Me.AvviataLettura()
        '
        Me.LeggiSections()
        '
        Me.ConclusaLettura()
        '
        Me.m_sr = Nothing
        '
        Me.m_cg = -1
        Me.m_dg = String.Empty
        Me.m_sec = Dxf.DXFSectionType.None
        '
    End Sub
    '***********************************************************************
    Private Sub AvviaLettura()
        ' Finds the first group code: blank lines and lines that fail Integer.Parse both set -1,
        ' which keeps the loop going. For example, lines "", "abc", " 0", "SECTION" give -1, -1
        ' (caught exception), then 0, and "SECTION" becomes the value. A line that parses to the
        ' number -1 also keeps the loop going.
        Me.m_cg = -1
        Me.m_dg = String.Empty
        Do While ((Me.m_cg = -1) AndAlso (Not Me.m_sr.EndOfStream))
            Try

                Dim str As String = Me.m_sr.ReadLine
                str = str.Trim
                If (str.Length > 0) Then
                    Me.m_cg = Integer.Parse(str, Me.m_ifp)
                Else
                    Me.m_cg = -1
                End If
            Catch ex As Exception
                Me.m_cg = -1
            End Try
        Loop
        ' If the stream ends right after the code line, m_cg keeps the parsed code and m_dg stays
        ' empty.
        If (Me.m_sr.EndOfStream) Then Exit Sub
        ' The value line is taken as it is, without skipping blanks, because an empty string is a
        ' legitimate value.
        Me.m_dg = Me.m_sr.ReadLine
        If (Me.m_dg.Length > 0) Then
            ' The edge test skips the Trim call for the common case of values without surrounding
            ' spaces; the result is the same as trimming unconditionally.
            If (Char.IsWhiteSpace(Me.m_dg, 0) OrElse Char.IsWhiteSpace(Me.m_dg, Me.m_dg.Length - 1)) Then
                Me.m_dg = Me.m_dg.Trim
            End If
        End If
    End Sub
    '***********************************************************************
    Private Function LeggiParametro() As Boolean
        ' Advances the cursor by exactly one pair and returns False when the stream ends before a
        ' full pair is read. On False after the code line, m_cg is new while m_dg still holds the
        ' previous value, and every caller stops reading at that point.
        If (Me.m_sr.EndOfStream) Then Return False
        Dim str As String = Me.m_sr.ReadLine()
        str = str.Trim
        ' Blank lines before a code are skipped, so "0", "", "", "8" reads as code 8 after the two
        ' empty lines, with the line that follows as its value.
        Do While (str.Length <= 0)
            If (Me.m_sr.EndOfStream) Then Return False
            str = Me.m_sr.ReadLine()
            str = str.Trim
        Loop
        Try
            ' Unlike AvviaLettura, an unparsable code line is not skipped: it becomes -1 and the
            ' next line is still consumed as its value, which keeps codes and values on
            ' alternating lines.
            Me.m_cg = Integer.Parse(str, Me.m_ifp)
        Catch ex As Exception
            Me.m_cg = -1
        End Try

        ' A code with no following value line counts as end of data.
        If (Me.m_sr.EndOfStream) Then Return False
        Me.m_dg = Me.m_sr.ReadLine
        If (Me.m_dg.Length > 0) Then
            If (Char.IsWhiteSpace(Me.m_dg, 0) OrElse Char.IsWhiteSpace(Me.m_dg, Me.m_dg.Length - 1)) Then
                Me.m_dg = Me.m_dg.Trim
            End If
        End If
        ' True means m_cg and m_dg now both describe the pair just read.
        Return True
    End Function
    '***********************************************************************
    Private Function TrovaParametro(ByVal cg As Integer, ByVal dg As String) As Boolean
        ' Tests the current pair before reading, so when the cursor already sits on the target
        ' nothing is consumed. Otherwise it reads pair by pair until both code and value match. On
        ' False the cursor is left on the last pair read.
        Do While ((Me.m_cg <> cg) OrElse (Me.m_dg <> dg))
            If (LeggiParametro() = False) Then Return False
        Loop
        Return True
    End Function
    '***********************************************************************
    Private Function TrovaParametro(ByVal cg1 As Integer, ByVal dg1 As String, ByVal cg2 As Integer, ByVal dg2 As String) As Integer
        ' 0 == non trovato
        ' 1 == trovato 1
        ' 2 == trovato 2
        '
        Do While True
            ' Searches for whichever of two pairs comes first, testing the current pair before
            ' reading. Callers pass an end marker such as ENDSEC or ENDTAB as the second pair, so
            ' a search for the next TABLE or BLOCK stops at the end of its section instead of
            ' running into a later section. When 2 is returned, the cursor rests on that end
            ' marker.
            If ((Me.m_cg = cg1) AndAlso (Me.m_dg = dg1)) Then
                Return 1
            End If
            If ((Me.m_cg = cg2) AndAlso (Me.m_dg = dg2)) Then
                Return 2
            End If

            If (LeggiParametro() = False) Then Return 0
        Loop
        Return 0
    End Function
    '***********************************************************************
    Private Function TrovaSection() As Dxf.DXFSectionType
        ' Skips every pair until 0/SECTION, so content of sections that have no reader, and
        ' anything left after a reader, is passed over here. A None result ends the loop in
        ' LeggiSections.
        If (TrovaParametro(0, "SECTION") = False) Then Return Dxf.DXFSectionType.None
        ' Unknown is returned for an unrecognised name, and None when the stream ends right after
        ' SECTION.
        If (LeggiParametro() = False) Then Return Dxf.DXFSectionType.None

        ' Only the value is matched; the code of the pair after SECTION is not checked. Classes
        ' and Objects are recognised, but LeggiSections has no reader for them, so the next
        ' TrovaSection skips their content.
        Select Case Me.m_dg
            Case "BLOCKS"
                Return Dxf.DXFSectionType.Blocks
            Case "CLASSES"
                Return Dxf.DXFSectionType.Classes
            Case "ENTITIES"
                Return Dxf.DXFSectionType.Entities
            Case "HEADER"
                Return Dxf.DXFSectionType.Header
            Case "OBJECTS"
                Return Dxf.DXFSectionType.Objects
            Case "TABLES"
                Return Dxf.DXFSectionType.Tables
            Case Else
        End Select
        Return Dxf.DXFSectionType.Unknown
    End Function
    '***********************************************************************
    Private Function TrovaTable() As Dxf.DXFTable
        ' Returns Nothing when 0/ENDSEC comes before 0/TABLE, when the stream ends, or when the
        ' pair after TABLE is not a code-2 name; each of these ends the loop in LeggiSecTables.
        If (TrovaParametro(0, "TABLE", 0, "ENDSEC") <> 1) Then Return Nothing
        If (LeggiParametro() = False OrElse (Me.m_cg <> 2)) Then Return Nothing

        ' The table name picks both the object and its TableType; DIMSTYLE is the only name that
        ' gets the DXFDimStyleTable subtype, which the 71 and 340 branches below cast to. An
        ' unrecognised name still yields a table, typed Unknown, so the section walk continues.
        Dim t As Dxf.DXFTable
        Select Case Me.m_dg
            Case "APPID"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.AppID

            Case "BLOCK_RECORD"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.BlockRecord

            Case "DIMSTYLE"
                t = New Dxf.DXFDimStyleTable
                t.TableType = Dxf.DXFTableType.DimStyle


            Case "LAYER"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.Layer

            Case "LTYPE"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.LType

            Case "STYLE"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.Style

            Case "UCS"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.UCS

            Case "VIEW"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.View

            Case "VPORT"
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.VPort

            Case Else
                t = New Dxf.DXFTable
                t.TableType = Dxf.DXFTableType.Unknown
        End Select

        ' Reads the table header pairs until the first code-0 pair, which is either the first
        ' record (for example 0/LAYER) or 0/ENDTAB for an empty table. The cursor stays there for
        ' the record reader that LeggiSecTables calls next. If the stream ends, the partly filled
        ' table is still returned.
        Do While (Me.LeggiParametro())
            Select Case Me.m_cg
                Case 5
                    t.Handle = Me.m_dg
                Case 330
                    t.OwnerHandle = Me.m_dg
                Case 70
                    ' A value that is not an integer in invariant format makes Integer.Parse
                    ' throw, and nothing in the class catches it, so the exception leaves Leggi.
                    t.MaxNumEntries = Integer.Parse(Me.m_dg, Me.m_ifp)
                Case 71
                    ' The TableType test guards the cast below; it holds only because DIMSTYLE is
                    ' the one case that creates a DXFDimStyleTable.
                    If (t.TableType = Dxf.DXFTableType.DimStyle) Then
                        Dim ts As Dxf.DXFDimStyleTable = t
                        ts.NumDimStyleHandles = Integer.Parse(Me.m_dg, Me.m_ifp)
                    End If
                Case 340
                    If (t.TableType = Dxf.DXFTableType.DimStyle) Then
                        Dim ts As Dxf.DXFDimStyleTable = t

                        ' Grows the array by one element and keeps the earlier handles: with
                        ' Length 2, ReDim sets the upper bound to 2, giving three slots, and the
                        ' new handle goes into index 2.
                        ReDim Preserve ts.DimStyleHandles(ts.DimStyleHandles.Length)
                        ts.DimStyleHandles(ts.DimStyleHandles.Length - 1) = Me.m_dg
                    End If
                Case Else
            End Select
            ' The code-0 test comes after the Select, so the pair that ends the header is left
            ' unconsumed for the next reader; code 0 matches no Case.
            If (Me.m_cg = 0) Then
                Exit Do
            End If

        Loop
        Return t
    End Function
    '***********************************************************************
    Private Function TrovaBlock() As Dxf.DXFBlock
        ' Returns Nothing only when no BLOCK appears before ENDSEC, or when the stream ends right
        ' after BLOCK. A block cut short later is returned partly filled. The header loop stops on
        ' the first 0 pair, which is the first entity or 0/ENDBLK.
        If (TrovaParametro(0, "BLOCK", 0, "ENDSEC") <> 1) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim bl As New Dxf.DXFBlock()

        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 2
                    ' Codes 2 and 3 both write Name, so whichever of them comes later in the
                    ' stream wins.
                    bl.Name = Me.m_dg
                Case 5
                    bl.Handle = Me.m_dg
                Case 330
                    bl.OwnerHandle = Me.m_dg
                Case 70
                    ' Byte.Parse throws on values outside 0..255 or on non-numeric text.
                    bl.Flags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 10
                    bl.BasePoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 20
                    bl.BasePoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 30
                    bl.BasePoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 3
                    bl.Name = Me.m_dg
                Case 4
                    bl.Description = Me.m_dg
                Case 67
                    bl.Space = Integer.Parse(Me.m_dg, Me.m_ifp)
                Case 8
                    bl.LayerName = Me.m_dg
                Case 1
                    bl.XRefPathName = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return bl
        Loop

        ' Passing bl routes every entity into bl.Entities and the two-argument hooks. On False
        ' (stream ended, or an entity reader returned Nothing) the block is returned without its
        ' ENDBLK data.
        If (Me.LeggiEntities(0, "ENDBLK", bl) = False) Then Return bl
        ' Steps off the 0/ENDBLK pair that LeggiEntities stopped on, so the loop below reads the
        ' end-of-block properties. That loop stops on the next 0 pair, usually the next BLOCK or
        ' ENDSEC.
        If (Me.LeggiParametro() = False) Then Return bl

        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 5
                    bl.EndBlockHandle = Me.m_dg
                Case 67
                    bl.EndBlockSpace = Integer.Parse(Me.m_dg, Me.m_ifp)
                Case 8
                    bl.EndBlockLayerName = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return bl
        Loop
        Return bl
    End Function
    '***********************************************************************
    Private Sub LeggiSections()
        ' Each pass finds one section, reports it, reads it when a reader exists, then searches
        ' for the next one from wherever the reader left the cursor, usually 0/ENDSEC. The loop
        ' ends when TrovaSection returns None, either at the end of the stream or when no further
        ' SECTION exists.
        Me.m_sec = Dxf.DXFSectionType.None

        Me.m_sec = TrovaSection()
        Do While (Me.m_sec <> Dxf.DXFSectionType.None)
            ' Runs before the section content is read and with m_sec already set; it also runs for
            ' Classes, Objects and Unknown sections, whose content no reader parses.
            Me.TrovataSection()
            Select Case Me.m_sec
                Case Dxf.DXFSectionType.Header
                    LeggiSecHeader()
                Case Dxf.DXFSectionType.Tables
                    LeggiSecTables()
                Case Dxf.DXFSectionType.Blocks
                    LeggiSecBlocks()
                Case Dxf.DXFSectionType.Entities
                    LeggiSecEntities()
            End Select
            Me.m_sec = TrovaSection()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiSecHeader()
        ' Steps off the 2/HEADER name pair. One DXFHeader is filled from variables announced by
        ' code 9 with their name as the value, and it is handed to LettoHeader even when the
        ' stream ends mid-header.
        If (LeggiParametro() = False) Then Exit Sub

        Dim r As New Dxf.DXFHeader()

        ' Ends on the first code-0 pair, normally 0/ENDSEC, leaving it for TrovaSection.
        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 9
                    ' Each known variable reads the pairs that follow it and keeps only the code
                    ' it expects; any variable not listed falls to Case Else.
                    Select Case Me.m_dg
                        Case "$ACADVER"
                            ' This Exit Do sits outside the inner loop, so it leaves the main
                            ' header loop.
                            If (Me.LeggiParametro() = False) Then Exit Do
                            ' Stops on the next 9 (next variable) or 0 (section end) without
                            ' consuming it, so the outer loop dispatches that pair on its next
                            ' pass without reading.
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 1
                                        r.ACADVER = Me.m_dg
                                    Case Else
                                End Select
                                ' Inside the inner loop Exit Do leaves only that loop; at stream
                                ' end the outer loop then reaches another LeggiParametro call that
                                ' also returns False and exits there.
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        ' For example, the pairs 9/$EXTMIN, 10/0.0, 20/-1.5, 30/0.0, 9/$EXTMAX set
                        ' X=0, Y=-1.5, Z=0 and stop on the 9 pair, which the outer loop then
                        ' dispatches as $EXTMAX.
                        Case "$EXTMIN"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 10
                                        r.EXTMIN.X = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 20
                                        r.EXTMIN.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 30
                                        r.EXTMIN.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$EXTMAX"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 10
                                        r.EXTMAX.X = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 20
                                        r.EXTMAX.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 30
                                        r.EXTMAX.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        ' Only X and Y are taken for the limits; a code 30 here, if present, is
                        ' ignored.
                        Case "$LIMMIN"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 10
                                        r.LIMMIN.X = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 20
                                        r.LIMMIN.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else

                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$LIMMAX"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 10
                                        r.LIMMAX.X = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case 20
                                        r.LIMMAX.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else

                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$ORTHOMODE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.ORTHOMODE = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$REGENMODE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.REGENMODE = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$FILLMODE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.FILLMODE = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$QTEXTMODE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.QTEXTMODE = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$LTSCALE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 40
                                        r.LTSCALE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$TEXTSIZE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 40
                                        r.TEXTSIZE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$TEXTSTYLE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 7
                                        r.TEXTSTYLE = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$CLAYER"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 8
                                        r.CLAYER = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$CELTYPE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 6
                                        r.CELTYPE = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$CECOLOR"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 62
                                        r.CECOLOR = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$CELTSCALE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 40
                                        r.CELTSCALE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$DIMSCALE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 40
                                        r.DIMSCALE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$DIMSTYLE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 2
                                        r.DIMSTYLE = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$DIMTXSTY"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 2
                                        r.DIMTXSTY = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$ANGBASE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 50
                                        r.ANGBASE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop
                        Case "$ANGDIR"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.ANGDIR = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$HANDSEED"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 5
                                        r.HANDSEED = Me.m_dg
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$PDMODE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 70
                                        r.PDMODE = Integer.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        Case "$PDSIZE"
                            If (Me.LeggiParametro() = False) Then Exit Do
                            Do While (Me.m_cg <> 9) AndAlso (Me.m_cg <> 0)
                                Select Case Me.m_cg
                                    Case 40
                                        r.PDSIZE = Double.Parse(Me.m_dg, Me.m_ifp)
                                    Case Else
                                End Select
                                If (Me.LeggiParametro() = False) Then Exit Do
                            Loop

                        ' An unlisted variable reads just one pair. Its remaining value pairs are
                        ' then consumed one by one by the outer Case Else until the next 9 pair:
                        ' for example, 9/$INSBASE followed by 10, 20 and 30 pairs takes three more
                        ' passes.
                        Case Else
                            If (Me.LeggiParametro() = False) Then Exit Do

                    End Select
                ' Reached for value pairs of skipped variables and for any stray pair that is
                ' neither a 9 nor a 0.
                Case Else
                    If (Me.LeggiParametro() = False) Then Exit Do
            End Select

        Loop
        ' Called once per HEADER section, with any variable not found left at the defaults
        ' DXFHeader gives it.
        Me.LettoHeader(r)
    End Sub
    '***********************************************************************
    Private Sub LeggiSecTables()
        ' One pass per TABLE. Every table gets its Trovata hook with the header before any record
        ' is read. Only LTYPE, LAYER, STYLE, DIMSTYLE and BLOCK_RECORD records are parsed; records
        ' of other tables are passed over by the next TrovaTable search for 0/TABLE.
        Dim tab As Dxf.DXFTable = TrovaTable()
        Do While (tab IsNot Nothing)
            Select Case tab.TableType

                Case Dxf.DXFTableType.VPort
                    Me.TrovataTableVPort(tab)

                Case Dxf.DXFTableType.LType
                    Me.TrovataTableLType(tab)
                    Me.LeggiTableLType()

                Case Dxf.DXFTableType.Layer
                    Me.TrovataTableLayer(tab)
                    Me.LeggiTableLayer()

                Case Dxf.DXFTableType.Style
                    Me.TrovataTableStyle(tab)
                    Me.LeggiTableStyle()

                Case Dxf.DXFTableType.View
                    Me.TrovataTableView(tab)

                Case Dxf.DXFTableType.UCS
                    Me.TrovataTableUcs(tab)

                Case Dxf.DXFTableType.AppID
                    Me.TrovataTableAppId(tab)

                Case Dxf.DXFTableType.DimStyle
                    ' Receives the table typed as DXFTable but passes it to a DXFDimStyleTable
                    ' parameter; this relies on TrovaTable creating that subtype for DIMSTYLE.
                    Me.TrovataTableDimStyle(tab)
                    Me.LeggiTableDimStyle()

                Case Dxf.DXFTableType.BlockRecord
                    Me.TrovataTableBlockRecord(tab)
                    Me.LeggiTableBlockRecord()
                Case Else
            End Select
            tab = TrovaTable()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiTableDimStyle()
        ' After TrovaTable, the cursor sits on the first 0 pair after the table header, so a
        ' DIMSTYLE record there is matched without reading. An empty table reaches ENDTAB first
        ' and nothing is read.
        If (TrovaParametro(0, "DIMSTYLE", 0, "ENDTAB") <> 1) Then Exit Sub
        Dim ds As Dxf.DXFDimStyle = LeggiDimStyle()
        ' Each LeggiDimStyle leaves the cursor on the next 0 pair; when that pair is not DIMSTYLE
        ' (normally 0/ENDTAB) it returns Nothing and the loop ends.
        Do While (ds IsNot Nothing)
            Me.LettoDimStyle(ds)
            ds = LeggiDimStyle()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiTableBlockRecord()
        ' Same pattern as the other table readers: records are read while the current pair is
        ' 0/BLOCK_RECORD, and the loop stops at the first other 0 pair.
        If (TrovaParametro(0, "BLOCK_RECORD", 0, "ENDTAB") <> 1) Then Exit Sub
        Dim br As Dxf.DXFBlockRecord = LeggiBlockRecord()
        Do While (br IsNot Nothing)
            Me.LettoBlockRecord(br)
            br = LeggiBlockRecord()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiTableLayer()
        ' LettoLayer gets layers in stream order, one call per record, after TrovataTableLayer has
        ' already received the table header.
        If (TrovaParametro(0, "LAYER", 0, "ENDTAB") <> 1) Then Exit Sub
        Dim la As Dxf.DXFLayer = LeggiLayer()
        Do While (la IsNot Nothing)
            Me.LettoLayer(la)
            la = LeggiLayer()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiTableLType()
        ' A stream that ends inside a record makes LeggiLType return the partial record; the
        ' following call then returns Nothing, because the cursor is no longer on a 0/LTYPE pair.
        If (TrovaParametro(0, "LTYPE", 0, "ENDTAB") <> 1) Then Exit Sub
        Dim lt As Dxf.DXFLType = LeggiLType()
        Do While (lt IsNot Nothing)
            Me.LettoLType(lt)
            lt = LeggiLType()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiTableStyle()
        ' Stops at 0/ENDTAB or any other 0 pair that is not STYLE; TrovaTable then resumes its
        ' search from there.
        If (TrovaParametro(0, "STYLE", 0, "ENDTAB") <> 1) Then Exit Sub
        Dim st As Dxf.DXFStyle = LeggiStyle()
        Do While (st IsNot Nothing)
            Me.LettoStyle(st)
            st = LeggiStyle()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiSecBlocks()
        ' Blocks are read back to back, because each TrovaBlock leaves the cursor past ENDBLK on
        ' the next 0 pair. Its search for 0/BLOCK stops at 0/ENDSEC, which ends the loop.
        Dim bl As Dxf.DXFBlock = TrovaBlock()
        Do While (bl IsNot Nothing)
            ' Called only after every entity of the block has already gone to the two-argument
            ' Letto hooks during TrovaBlock.
            Me.LettoBlock(bl)
            bl = TrovaBlock()
        Loop
    End Sub
    '***********************************************************************
    Private Sub LeggiSecEntities()
        ' Steps off the 2/ENTITIES name pair onto the first entity's 0 pair, because LeggiEntities
        ' dispatches on the current pair without reading first.
        If (Me.LeggiParametro() = False) Then Exit Sub

        ' Nothing as the block routes entities to the one-argument hooks. The result is ignored,
        ' so a truncated section simply ends the read.
        LeggiEntities(0, "ENDSEC", Nothing)
    End Sub
    '***********************************************************************
    Private Function LeggiLayer() As Dxf.DXFLayer
        ' Precondition: the cursor is on 0/LAYER. Reads the record's pairs until the next 0 pair,
        ' which is left unconsumed. A partial layer is returned if the stream ends.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "LAYER")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim la As New Dxf.DXFLayer()

        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 5
                    la.Handle = Me.m_dg
                Case 330
                    la.OwnerHandle = Me.m_dg
                Case 2
                    la.Name = Me.m_dg
                Case 70
                    ' Byte.Parse accepts 0..255 only; larger flag values throw.
                    la.StandardFlags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 62
                    la.Color = Integer.Parse(Me.m_dg, Me.m_ifp)
                Case 6
                    la.LineType = Me.m_dg
                Case 290
                    ' Code 290 is parsed as a Byte, so values such as "0" or "1" are expected;
                    ' text such as "True" would throw.
                    la.PlottingFlag = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 370
                    la.LineWeight = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 390
                    la.PlotStyleNameHandle = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return la
        Loop
        Return la
    End Function
    '***********************************************************************
    Private Function LeggiLType() As Dxf.DXFLType
        ' The declared element count (code 73) and the lengths (each code 49) are gathered
        ' separately and combined only when the record ends.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "LTYPE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim lt As New Dxf.DXFLType()
        Dim lastel As Integer = 0
        Dim el As New List(Of Double)()
        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 5
                    lt.Handle = Me.m_dg
                Case 330
                    lt.OwnerHandle = Me.m_dg
                Case 2
                    lt.Name = Me.m_dg
                Case 70
                    lt.StandardFlags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 3
                    lt.DescriptiveText = Me.m_dg
                Case 72
                    lt.AlignmentCode = Me.m_dg
                Case 73
                    ' Held in a local rather than stored, because the count published below is
                    ' limited by how many 49 values were actually read.
                    lastel = Integer.Parse(Me.m_dg, Me.m_ifp)
                Case 40
                    lt.TotalPatternLenght = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 49
                    ' Each 49 pair appends one length in stream order.
                    el.Add(Double.Parse(Me.m_dg, Me.m_ifp))
                Case Else
            End Select

            ' The same finishing as below is done on stream end, so a truncated linetype still
            ' gets consistent element data.
            If (Me.LeggiParametro() = False) Then
                lt.ElementsNumber = Math.Min(lastel, el.Count)
                lt.Elements = el.ToArray()
                Return lt
            End If
        Loop
        ' Capped at the number of lengths actually read: 73=4 with three 49 values gives 3; 73=2
        ' with three values gives 2, while Elements keeps all three.
        lt.ElementsNumber = Math.Min(lastel, el.Count)
        lt.Elements = el.ToArray()
        Return lt
    End Function
    '***********************************************************************
    Private Function LeggiStyle() As Dxf.DXFStyle
        ' Precondition: the cursor is on 0/STYLE; it returns with the cursor on the following 0
        ' pair, normally the next STYLE or ENDTAB.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "STYLE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim st As New Dxf.DXFStyle()

        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 5
                    st.Handle = Me.m_dg
                Case 330
                    st.OwnerHandle = Me.m_dg
                Case 2
                    st.Name = Me.m_dg
                Case 3
                    st.PrimaryFontFileName = Me.m_dg
                Case 4
                    st.BigFontFileName = Me.m_dg
                Case 70
                    st.StandardFlags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 71
                    st.TextGenerationFlags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 40
                    st.FixedTextHeight = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 41
                    st.WidthFactor = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 42
                    st.Height = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 50
                    st.ObliqueAngle = Double.Parse(Me.m_dg, Me.m_ifp)
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return st
        Loop
        Return st
    End Function
    '***********************************************************************
    Private Function LeggiDimStyle() As Dxf.DXFDimStyle
        ' Same shape as the other record readers, except that the handle is taken from code 105,
        ' not 5.
        If (Me.m_cg <> 0) OrElse (Me.m_dg <> "DIMSTYLE") Then Return Nothing
        If (Me.LeggiParametro() = False) Then Return Nothing

        Dim ds As New Dxf.DXFDimStyle()
        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 105
                    ds.Handle = Me.m_dg
                Case 330
                    ds.OwnerHandle = Me.m_dg
                Case 2
                    ds.Name = Me.m_dg
                Case 70
                    ds.StandardFlags = Byte.Parse(Me.m_dg, Me.m_ifp)
                Case 41
                    ds.DIMASZ = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 42
                    ds.DIMEXO = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 43
                    ds.DIMDLI = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 44
                    ds.DIMEXE = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 73
                    ' Codes in the 70s, 170s and 270s go through Short.Parse, so values outside
                    ' the Int16 range throw.
                    ds.DIMTIH = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 74
                    ds.DIMTOH = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 77
                    ds.DIMTAD = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 78
                    ds.DIMZIN = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 140
                    ds.DIMTXT = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 141
                    ds.DIMCEN = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 143
                    ds.DIMALTF = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 147
                    ds.DIMGAP = Double.Parse(Me.m_dg, Me.m_ifp)
                Case 171
                    ds.DIMALTD = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 172
                    ds.DIMTOFL = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 271
                    ds.DIMDEC = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 272
                    ds.DIMTDEC = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 274
                    ds.DIMALTTD = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 278
                    ds.DIMDSEP = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 283
                    ds.DIMTOLJ = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 284
                    ds.DIMTZIN = Short.Parse(Me.m_dg, Me.m_ifp)
                Case 340
                    ' Code 340 is stored as a plain string; nothing in this class resolves the
                    ' handle.
                    ds.TextStyleHandle = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return ds

        Loop
        Return ds
    End Function
    '***********************************************************************
    Private Function LeggiBlockRecord() As Dxf.DXFBlockRecord
        ' Precondition: the cursor is on 0/BLOCK_RECORD; only handle, owner, name and code 340 are
        ' kept, and every other code is read past.
        If (Me.m_cg <> 0) OrElse (Me.m_dg <> "BLOCK_RECORD") Then Return Nothing
        If (Me.LeggiParametro() = False) Then Return Nothing

        Dim br As New Dxf.DXFBlockRecord()
        Do While (Me.m_cg <> 0)

            Select Case Me.m_cg
                Case 5
                    br.Handle = Me.m_dg
                Case 330
                    br.OwnerHandle = Me.m_dg
                Case 2
                    br.Name = Me.m_dg
                Case 340
                    br.LayoutHandle = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return br

        Loop
        Return br
    End Function
    '***********************************************************************
    Private Function LeggiEntity(ByVal e As Dxf.DXFEntity) As Boolean
        ' Handles the properties common to every entity type. True tells the caller that the pair
        ' has been stored, so its own Select is skipped. False means the code is not common and
        ' may belong to the specific entity. The caller still reads the next pair either way.
        Select Case Me.m_cg
            Case 5
                e.Handle = Me.m_dg
                Return True

            Case 330
                e.OwnerHandle = Me.m_dg
                Return True

            Case 8
                e.LayerName = Me.m_dg
                Return True

            Case 62
                ' Colour is parsed as Short, so negative values are accepted, while non-numeric
                ' text throws.
                e.Color = Short.Parse(Me.m_dg, Me.m_ifp)
                Return True

            Case 6
                e.LTypeName = Me.m_dg
                Return True

            Case 48
                e.LTypeScale = Double.Parse(Me.m_dg, Me.m_ifp)
                Return True

            Case 370
                e.LineWeight = Short.Parse(Me.m_dg, Me.m_ifp)
                Return True

            Case Else
        End Select
        Return False
    End Function
    '***********************************************************************
    Private Function LeggiEntities(ByVal cg As Integer, ByVal dg As String, ByVal bl As Dxf.DXFBlock) As Boolean
        ' Reads entities until the current pair equals the given end marker, 0/ENDSEC or 0/ENDBLK.
        ' Each reader leaves the cursor on the next 0 pair, so the loop dispatches it without
        ' reading. Returns False when the stream ends or a reader returns Nothing.
        Do While (Me.m_cg <> cg) OrElse (Me.m_dg <> dg)
            ' Dispatch looks only at the value; each entity reader re-checks that the code is 0
            ' and returns Nothing otherwise, which stops this method with False.
            Select Case Me.m_dg
                Case "LINE"
                    Dim el As Dxf.DXFEntLine = LeggiEntLine()
                    If (el Is Nothing) Then Return False
                    ' Entities inside a block go into the block's list and the two-argument hook;
                    ' entities in the ENTITIES section go only to the one-argument hook.
                    If (bl Is Nothing) Then
                        Me.LettoEntLine(el)
                    Else
                        ' The entity is added before the hook runs, so the hook already sees it in
                        ' bl.Entities.
                        bl.Entities.AggiungiEntLine(el)
                        Me.LettoEntLine(el, bl)
                    End If
                Case "POINT"
                    Dim ep As Dxf.DXFEntPoint = LeggiEntPoint()
                    If (ep Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntPoint(ep)
                    Else
                        bl.Entities.AggiungiEntPoint(ep)
                        Me.LettoEntPoint(ep, bl)
                    End If

                Case "CIRCLE"
                    Dim ec As Dxf.DXFEntCircle = LeggiEntCircle()
                    If (ec Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntCircle(ec)
                    Else
                        bl.Entities.AggiungiEntCircle(ec)
                        Me.LettoEntCircle(ec, bl)
                    End If
                Case "ELLIPSE"
                    Dim ee As Dxf.DXFEntEllipse = LeggiEntEllipse()
                    If (ee Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntEllipse(ee)
                    Else
                        bl.Entities.AggiungiEntEllipse(ee)
                        Me.LettoEntEllipse(ee, bl)
                    End If
                Case "TEXT"
                    Dim et As Dxf.DXFEntText = LeggiEntText()
                    If (et Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntText(et)
                    Else
                        bl.Entities.AggiungiEntText(et)
                        Me.LettoEntText(et, bl)
                    End If

                Case "MTEXT"
                    Dim et As Dxf.DXFEntMText = LeggiEntMText()
                    If (et Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntMText(et)
                    Else
                        bl.Entities.AggiungiEntMText(et)
                        Me.LettoEntMText(et, bl)
                    End If
                Case "SOLID"
                    Dim es As Dxf.DXFEntSolid = LeggiEntSolid()
                    If (es Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntSolid(es)
                    Else
                        bl.Entities.AggiungiEntSolid(es)
                        Me.LettoEntSolid(es, bl)
                    End If

                Case "ARC"
                    Dim ea As Dxf.DXFEntArc = LeggiEntArc()
                    If (ea Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntArc(ea)
                    Else
                        bl.Entities.AggiungiEntArc(ea)
                        Me.LettoEntArc(ea, bl)
                    End If
                Case "INSERT"
                    Dim ei As Dxf.DXFEntInsert = LeggiEntInsert()
                    If (ei Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntInsert(ei)
                    Else
                        bl.Entities.AggiungiEntInsert(ei)
                        Me.LettoEntInsert(ei, bl)
                    End If

                Case "LWPOLYLINE"
                    Dim ep As Dxf.DXFEntLWPolyline = LeggiEntLWPolyline()
                    If (ep Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntLWPolyline(ep)
                    Else
                        bl.Entities.AggiungiEntLWPolyline(ep)
                        Me.LettoEntLWPolyline(ep, bl)
                    End If

                Case "POLYLINE"
                    Dim ep As Dxf.DXFEntPolyline = LeggiEntPolyline()
                    If (ep Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntPolyline(ep)
                    Else
                        bl.Entities.AggiungiEntPolyline(ep)
                        Me.LettoEntPolyline(ep, bl)
                    End If

                Case "DIMENSION"
                    Dim ed As Dxf.DXFEntDimension = LeggiEntDimension()
                    If (ed Is Nothing) Then Return False
                    If (bl Is Nothing) Then
                        Me.LettoEntDimension(ed)
                    Else
                        bl.Entities.AggiungiEntDimension(ed)
                        Me.LettoEntDimension(ed, bl)
                    End If

                ' Unsupported entity types, and pairs such as ATTRIB or SEQEND that can follow an
                ' INSERT, are skipped: one pair is read, then more until code 0. For example,
                ' 0/HATCH followed by its data and then 0/LINE stops on the LINE pair, which the
                ' next pass handles.
                Case Else
                    If (Me.LeggiParametro() = False) Then Return False
                    Do While (Me.m_cg <> 0)
                        If (Me.LeggiParametro() = False) Then Return False
                    Loop
            End Select
        Loop
        Return True
    End Function
    '***********************************************************************
    Private Function LeggiEntLine() As Dxf.DXFEntLine
        ' Precondition: the cursor is on 0/LINE; start point from codes 10/20/30 and end point
        ' from 11/21/31, each coordinate stored as soon as its pair is read.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "LINE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim el As New Dxf.DXFEntLine()
        el.EntityType = Dxf.DXFEntityType.Line
        Do While (Me.m_cg <> 0)
            ' Common properties are tried first; only codes LeggiEntity does not handle reach the
            ' Select below.
            If (Me.LeggiEntity(el) = False) Then
                Select Case Me.m_cg
                    Case 39
                        el.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        el.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        el.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        el.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 11
                        el.Point1.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        el.Point1.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        el.Point1.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            ' A stream ending mid-entity returns the line with whatever has been read so far.
            If (Me.LeggiParametro() = False) Then Return el
        Loop
        Return el
    End Function

    '***********************************************************************
    Private Function LeggiEntPoint() As Dxf.DXFEntPoint
        ' A single location from 10/20/30 plus thickness; everything else besides the common
        ' properties is read past.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "POINT")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ep As New Dxf.DXFEntPoint()
        ep.EntityType = Dxf.DXFEntityType.Point
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ep) = False) Then
                Select Case Me.m_cg
                    Case 39
                        ep.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        ep.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ep.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ep.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ep
        Loop
        Return ep
    End Function
    '***********************************************************************
    Private Function LeggiEntCircle() As Dxf.DXFEntCircle
        ' Centre from 10/20/30 and radius from code 40; the cursor ends on the next 0 pair.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "CIRCLE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ec As New Dxf.DXFEntCircle()
        ec.EntityType = Dxf.DXFEntityType.Circle
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ec) = False) Then
                Select Case Me.m_cg
                    Case 39
                        ec.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        ec.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ec.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ec.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 40
                        ec.Radius = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ec
        Loop
        Return ec
    End Function
    '***********************************************************************
    Private Function LeggiEntEllipse() As Dxf.DXFEntEllipse
        ' Thickness (39) is not read for ellipses. Start and end parameters (41/42) are stored as
        ' read.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "ELLIPSE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ee As New Dxf.DXFEntEllipse()
        ee.EntityType = Dxf.DXFEntityType.Ellipse
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ee) = False) Then
                Select Case Me.m_cg
                    Case 10
                        ee.CenterPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ee.CenterPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ee.CenterPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 11
                        ee.MajorAxisEndPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        ee.MajorAxisEndPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        ee.MajorAxisEndPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 40
                        ee.MinorToMajorRatio = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 41
                        ee.StartParam = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 42
                        ee.EndParam = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ee
        Loop
        Return ee
    End Function
    '***********************************************************************
    Private Function LeggiEntText() As Dxf.DXFEntText
        ' The horizontal (72) and vertical (73) justification codes are buffered in locals and
        ' combined only once the record ends, since they may arrive in any order.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "TEXT")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim et As New Dxf.DXFEntText()
        et.EntityType = Dxf.DXFEntityType.Text
        Dim al As Short = 0
        Dim ah As Short = 0
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(et) = False) Then
                Select Case Me.m_cg
                    Case 39
                        et.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 7
                        et.TextStyleName = Me.m_dg

                    Case 10
                        et.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        et.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        et.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 71
                        et.TextGenerationFlags = Byte.Parse(Me.m_dg, Me.m_ifp)

                    Case 72
                        ' Left at 0 when absent, so a TEXT with neither code gets Justification 0.
                        al = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 73
                        ah = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 11
                        et.SecondAlignmentPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        et.SecondAlignmentPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        et.SecondAlignmentPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 40
                        et.Height = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 41
                        et.WidthFactor = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 50
                        et.RotationAngle = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 1
                        et.StrText = Me.m_dg
                    Case Else
                End Select
            End If
            ' Justification is set on stream end as well, so a truncated TEXT still gets it.
            If (Me.LeggiParametro() = False) Then
                et.Justification = CType(((ah << 8) Or al), Dxf.DXFJustification)
                Return et
            End If
        Loop
        ' Horizontal code in the low byte, vertical code in the next byte: 72=1 and 73=2 give (2
        ' << 8) Or 1 = 513, which is then cast to DXFJustification.
        et.Justification = CType(((ah << 8) Or al), Dxf.DXFJustification)
        Return et
    End Function
    '***********************************************************************
    Private Function LeggiEntMText() As Dxf.DXFEntMText
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "MTEXT")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim et As New Dxf.DXFEntMText()
        et.EntityType = Dxf.DXFEntityType.MText
        ' Starts empty because codes 1 and 3 append with &= below.
        et.StrText = String.Empty

        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(et) = False) Then

                Select Case Me.m_cg
                    Case 39
                        et.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 7
                        et.TextStyleName = Me.m_dg
                    Case 10
                        et.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        et.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        et.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 11
                        et.SecondAlignmentPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        et.SecondAlignmentPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        et.SecondAlignmentPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 40
                        et.Height = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 41
                        et.RectangleWidth = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 71
                        et.AttachmentPoint = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 72
                        et.DrawingDirection = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 73
                        et.LineSpacingStyle = Byte.Parse(Me.m_dg, Me.m_ifp)
                    Case 44
                        et.LineSpacingFactor = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 50
                        et.RotationAngle = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 1
                        ' Codes 3 and 1 are both appended in stream order, so 3/"Hello " followed
                        ' by 1/"world" gives "Hello world".
                        et.StrText &= Me.m_dg
                    Case 3
                        et.StrText &= Me.m_dg
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return et
        Loop
        Return et
    End Function
    '***********************************************************************
    Private Function LeggiEntSolid() As Dxf.DXFEntSolid
        ' Four corners from the code groups 10-13/20-23/30-33; a corner whose codes are absent
        ' keeps the default of its point.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "SOLID")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim es As New Dxf.DXFEntSolid()
        es.EntityType = Dxf.DXFEntityType.Solid
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(es) = False) Then
                Select Case Me.m_cg
                    Case 39
                        es.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        es.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        es.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        es.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 11
                        es.Point1.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        es.Point1.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        es.Point1.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 12
                        es.Point2.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 22
                        es.Point2.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 32
                        es.Point2.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 13
                        es.Point3.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 23
                        es.Point3.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 33
                        es.Point3.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return es
        Loop
        Return es
    End Function
    '***********************************************************************
    Private Function LeggiEntArc() As Dxf.DXFEntArc
        ' Start and end angles (50/51) are stored as read, with no unit conversion.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "ARC")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ea As New Dxf.DXFEntArc()
        ea.EntityType = Dxf.DXFEntityType.Arc
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ea) = False) Then
                Select Case Me.m_cg
                    Case 39
                        ea.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        ea.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ea.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ea.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 40
                        ea.Radius = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 50
                        ea.StartAngle = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 51
                        ea.EndAngle = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ea
        Loop
        Return ea
    End Function
    '***********************************************************************
    Private Function LeggiEntInsert() As Dxf.DXFEntInsert
        ' Block name from code 2, insertion point, per-axis scales 41-43 and rotation 50.
        ' Attribute entities that follow an INSERT are not read here; LeggiEntities skips them.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "INSERT")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ei As New Dxf.DXFEntInsert()
        ei.EntityType = Dxf.DXFEntityType.Insert
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ei) = False) Then
                Select Case Me.m_cg
                    Case 2
                        ei.BlockHeaderName = Me.m_dg
                    Case 10
                        ei.Point0.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ei.Point0.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ei.Point0.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 41
                        ei.XScale = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 42
                        ei.YScale = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 43
                        ei.ZScale = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 50
                        ei.RotationAngle = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ei
        Loop
        Return ei
    End Function
    '***********************************************************************
    Private Function LeggiEntLWPolyline() As Dxf.DXFEntLWPolyline
        ' X (code 10) and Y (code 20) values go into separate lists in stream order and are paired
        ' by position when the record ends. Code 90 gives the declared vertex count; bulges and
        ' widths are not read.
        If (Me.m_cg <> 0) OrElse (Me.m_dg <> "LWPOLYLINE") Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim lw As New Dxf.DXFEntLWPolyline()
        lw.EntityType = Dxf.DXFEntityType.LWPolyline
        Dim nv As Integer = 0
        Dim xs As New List(Of Double)()
        Dim ys As New List(Of Double)()
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(lw) = False) Then
                Select Case Me.m_cg
                    Case 38
                        lw.Elevation = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 39
                        lw.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 70
                        ' The integer flag is cast directly to DXFLWPolylineFlags without checking
                        ' its bits.
                        lw.Flag = CType(Integer.Parse(Me.m_dg, Me.m_ifp), Dxf.DXFLWPolylineFlags)
                    Case 90
                        nv = Integer.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        xs.Add(Double.Parse(Me.m_dg, Me.m_ifp))
                    Case 20
                        ys.Add(Double.Parse(Me.m_dg, Me.m_ifp))
                    Case Else
                End Select
            End If
            ' Same vertex build as below, done on stream end so a truncated polyline keeps the
            ' vertices read so far.
            If (Me.LeggiParametro() = False) Then
                nv = Math.Min(Math.Min(nv, xs.Count), ys.Count)
                lw.NVertex = nv
                ReDim lw.Vertex(nv - 1)
                Dim i As Integer
                For i = 0 To (nv - 1)
                    lw.Vertex(i) = New Dxf.DXFRealPoint2D()
                    lw.Vertex(i).X = xs(i)
                    lw.Vertex(i).Y = ys(i)

                Next
                Return lw
            End If
        Loop
        ' The vertex count is the smallest of the declared count, the X count and the Y count:
        ' 90=3 with three 10s and two 20s gives 2 vertices, (xs(0), ys(0)) and (xs(1), ys(1)).
        nv = Math.Min(Math.Min(nv, xs.Count), ys.Count)
        lw.NVertex = nv
        ' With nv = 0 the upper bound is -1, which gives an empty array rather than Nothing.
        ReDim lw.Vertex(nv - 1)
        Dim j As Integer
        For j = 0 To (nv - 1)
            lw.Vertex(j) = New Dxf.DXFRealPoint2D()
            lw.Vertex(j).X = xs(j)
            lw.Vertex(j).Y = ys(j)

        Next
        Return lw
    End Function
    '***********************************************************************
    Private Function LeggiEntPolyline() As Dxf.DXFEntPolyline
        ' A POLYLINE is a header followed by VERTEX records and a SEQEND. The header loop stops on
        ' the first 0 pair, normally the first VERTEX. Only thickness and flags are specific to
        ' the header.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "POLYLINE")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim pl As New Dxf.DXFEntPolyline()
        pl.EntityType = Dxf.DXFEntityType.Polyline

        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(pl) = False) Then
                Select Case Me.m_cg
                    Case 39
                        pl.Thickness = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 70
                        pl.Flag = CType(Integer.Parse(Me.m_dg, Me.m_ifp), Dxf.DXFPolylineFlags)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return pl
        Loop

        Dim vs As New List(Of Dxf.DXFEntVertex)()
        ' Reads consecutive VERTEX records; each one leaves the cursor on the next 0 pair, so this
        ' test sees the next VERTEX or the SEQEND.
        Do While ((Me.m_cg = 0) AndAlso (Me.m_dg = "VERTEX"))
            Dim vt As Dxf.DXFEntVertex = LeggiEntVertex()
            ' Nothing only when the stream ends right after a VERTEX pair.
            If (vt Is Nothing) Then Exit Do
            vs.Add(vt)
        Loop
        ' The vertex array is stored before the SEQEND search, so every early return below still
        ' carries the vertices.
        pl.Vertex = vs.ToArray()
        '
        If (TrovaParametro(0, "SEQEND", 0, "ENDSEC") <> 1) Then Return pl
        ' Steps off 0/SEQEND; only its handle (code 5) is kept, and the cursor ends on the next 0
        ' pair. The SEQEND search stops at ENDSEC, so when no SEQEND precedes it the polyline is
        ' returned with the cursor on that ENDSEC.
        If (Me.LeggiParametro() = False) Then Return pl
        Do While (Me.m_cg <> 0)
            Select Case Me.m_cg
                Case 5
                    pl.EndSeqHandle = Me.m_dg
                Case Else
            End Select

            If (Me.LeggiParametro() = False) Then Return pl
        Loop
        Return pl
    End Function
    '***********************************************************************
    Private Function LeggiEntVertex() As Dxf.DXFEntVertex
        ' Position from 10/20/30, flags from 70 and bulge from 42; returns with the cursor on the
        ' next 0 pair, which is another VERTEX or the SEQEND.
        If (Me.m_cg <> 0) OrElse (Me.m_dg <> "VERTEX") Then Return Nothing
        If (Me.LeggiParametro() = False) Then Return Nothing

        Dim vt As New Dxf.DXFEntVertex()
        vt.EntityType = Dxf.DXFEntityType.Vertex

        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(vt) = False) Then
                Select Case Me.m_cg
                    Case 70
                        vt.Flag = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 10
                        vt.Point.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        vt.Point.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        vt.Point.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 42
                        vt.Bulge = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return vt
        Loop
        Return vt
    End Function
    '***********************************************************************
    Private Function LeggiEntDimension() As Dxf.DXFEntDimension
        ' Reads the definition points in the 10-16 code groups, text position 11/21/31, style,
        ' block and text strings. Codes 53 and 50 go to separate angle fields, and code 70 is
        ' stored as read without separating any bits.
        If ((Me.m_cg <> 0) OrElse (Me.m_dg <> "DIMENSION")) Then Return Nothing
        If (LeggiParametro() = False) Then Return Nothing

        Dim ed As New Dxf.DXFEntDimension()
        ed.EntityType = Dxf.DXFEntityType.Dimension
        Do While (Me.m_cg <> 0)
            If (Me.LeggiEntity(ed) = False) Then
                Select Case Me.m_cg
                    Case 1
                        ed.UserDimText = Me.m_dg
                    Case 2
                        ed.BlockName = Me.m_dg
                    Case 3
                        ed.DimStyleName = Me.m_dg
                    Case 10
                        ed.DimLineDefPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 20
                        ed.DimLineDefPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 30
                        ed.DimLineDefPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 11
                        ed.TxtMidPoint.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 21
                        ed.TxtMidPoint.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 31
                        ed.TxtMidPoint.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 70
                        ed.DimensionType = Short.Parse(Me.m_dg, Me.m_ifp)
                    Case 71
                        ed.AttachmentPoint = Short.Parse(Me.m_dg, Me.m_ifp)

                    Case 53
                        ed.TxtRotationAngle = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 50
                        ed.DimAngle = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 40
                        ed.LeaderLength = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 13
                        ed.DefPoint3.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 23
                        ed.DefPoint3.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 33
                        ed.DefPoint3.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 14
                        ed.DefPoint4.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 24
                        ed.DefPoint4.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 34
                        ed.DefPoint4.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 15
                        ed.DefPoint5.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 25
                        ed.DefPoint5.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 35
                        ed.DefPoint5.Z = Double.Parse(Me.m_dg, Me.m_ifp)

                    Case 16
                        ed.DefPoint6.X = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 26
                        ed.DefPoint6.Y = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case 36
                        ed.DefPoint6.Z = Double.Parse(Me.m_dg, Me.m_ifp)
                    Case Else
                End Select
            End If
            If (Me.LeggiParametro() = False) Then Return ed
        Loop
        Return ed
    End Function
    '***********************************************************************
    Protected Overridable Sub AvviataLettura()
    End Sub
    ''' <summary>
    ''' Runs after the last section, while m_sr still refers to the stream; m_sec is None by then,
    ''' because the section loop stopped on a None result.
    ''' </summary>
    Protected Overridable Sub ConclusaLettura()
    End Sub


    ''' <summary>
    ''' Called once for every section found, before its content is read, with Sezione already
    ''' reporting it.
    ''' </summary>
    Protected Overridable Sub TrovataSection()

    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoHeader(ByVal h As Dxf.DXFHeader)

    End Sub
    '***********************************************************************
    Protected Overridable Sub TrovataTableVPort(ByVal t As Dxf.DXFTable)
    End Sub
    ''' <summary>
    ''' The table hooks receive the header (handle, owner, max entries) before any of the table's
    ''' records reach their Letto hooks.
    ''' </summary>
    Protected Overridable Sub TrovataTableLType(ByVal t As Dxf.DXFTable)
    End Sub
    Protected Overridable Sub TrovataTableLayer(ByVal t As Dxf.DXFTable)
    End Sub
    Protected Overridable Sub TrovataTableStyle(ByVal t As Dxf.DXFTable)
    End Sub
    Protected Overridable Sub TrovataTableView(ByVal t As Dxf.DXFTable)
    End Sub
    Protected Overridable Sub TrovataTableUcs(ByVal t As Dxf.DXFTable)
    End Sub
    Protected Overridable Sub TrovataTableAppId(ByVal t As Dxf.DXFTable)
    End Sub
    ''' <summary>
    ''' Gets the DIMSTYLE table with its handle array grown one element per code-340 pair.
    ''' </summary>
    Protected Overridable Sub TrovataTableDimStyle(ByVal t As Dxf.DXFDimStyleTable)
    End Sub
    Protected Overridable Sub TrovataTableBlockRecord(ByVal t As Dxf.DXFTable)
    End Sub
    ''' <summary>
    ''' Called once per DIMSTYLE record, in stream order, after TrovataTableDimStyle.
    ''' </summary>
    Protected Overridable Sub LettoDimStyle(ByVal ds As Dxf.DXFDimStyle)
    End Sub

    ''' <summary>
    ''' Called once per BLOCK_RECORD record, in stream order.
    ''' </summary>
    Protected Overridable Sub LettoBlockRecord(ByVal br As Dxf.DXFBlockRecord)
    End Sub
    Protected Overridable Sub LettoLayer(ByVal la As Dxf.DXFLayer)
    End Sub
    Protected Overridable Sub LettoLType(ByVal lt As Dxf.DXFLType)
    End Sub
    Protected Overridable Sub LettoStyle(ByVal st As Dxf.DXFStyle)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoBlock(ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntLine(ByVal e As Dxf.DXFEntLine)
    End Sub
    ''' <summary>
    ''' The two-argument overloads fire for entities inside a BLOCK, after the entity is added to
    ''' bl.Entities and before LettoBlock runs for that block. The one-argument overloads fire only
    ''' for the ENTITIES section.
    ''' </summary>
    Protected Overridable Sub LettoEntLine(ByVal e As Dxf.DXFEntLine, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntPoint(ByVal e As Dxf.DXFEntPoint)
    End Sub
    ''' <summary>
    ''' Points in blocks arrive here with the owning block, in the order they appear inside it.
    ''' </summary>
    Protected Overridable Sub LettoEntPoint(ByVal e As Dxf.DXFEntPoint, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntCircle(ByVal e As Dxf.DXFEntCircle)
    End Sub
    Protected Overridable Sub LettoEntCircle(ByVal e As Dxf.DXFEntCircle, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntEllipse(ByVal e As Dxf.DXFEntEllipse)
    End Sub
    Protected Overridable Sub LettoEntEllipse(ByVal e As Dxf.DXFEntEllipse, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntText(ByVal e As Dxf.DXFEntText)
    End Sub
    Protected Overridable Sub LettoEntText(ByVal e As Dxf.DXFEntText, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntMText(ByVal e As Dxf.DXFEntMText)
    End Sub
    Protected Overridable Sub LettoEntMText(ByVal e As Dxf.DXFEntMText, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntSolid(ByVal e As Dxf.DXFEntSolid)
    End Sub
    Protected Overridable Sub LettoEntSolid(ByVal e As Dxf.DXFEntSolid, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntArc(ByVal e As Dxf.DXFEntArc)
    End Sub
    Protected Overridable Sub LettoEntArc(ByVal e As Dxf.DXFEntArc, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntInsert(ByVal e As Dxf.DXFEntInsert)
    End Sub
    Protected Overridable Sub LettoEntInsert(ByVal e As Dxf.DXFEntInsert, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntLWPolyline(ByVal e As Dxf.DXFEntLWPolyline)
    End Sub
    ''' <summary>
    ''' The polyline passed here already has its vertex array sized to the smallest of the declared,
    ''' X and Y counts.
    ''' </summary>
    Protected Overridable Sub LettoEntLWPolyline(ByVal e As Dxf.DXFEntLWPolyline, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntPolyline(ByVal e As Dxf.DXFEntPolyline)
    End Sub
    ''' <summary>
    ''' The old-style polyline arrives with its VERTEX records and SEQEND handle already read.
    ''' </summary>
    Protected Overridable Sub LettoEntPolyline(ByVal e As Dxf.DXFEntPolyline, ByVal bl As Dxf.DXFBlock)
    End Sub
    '***********************************************************************
    Protected Overridable Sub LettoEntDimension(ByVal e As Dxf.DXFEntDimension)
    End Sub
    ''' <summary>
    ''' The dimension entity inside a block arrives with its definition points filled only for the
    ''' codes present in the stream.
    ''' </summary>
    Protected Overridable Sub LettoEntDimension(ByVal e As Dxf.DXFEntDimension, ByVal bl As Dxf.DXFBlock)
    End Sub

    '***********************************************************************

End Class
