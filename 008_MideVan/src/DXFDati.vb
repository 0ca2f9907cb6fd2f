' Holds a DXF drawing in memory and reads or writes it as a whole. The drawing is a header, five
' table descriptors, six ordered lists of table entries and blocks, and an entity collection.
' Reading empties every list, then hands this object to a reader that fills it back. Writing first
' adds the standard table entries and space blocks when they are missing. It then numbers every
' object with hexadecimal handles taken from the writer, and only after that emits the sections in
' a fixed order, so handles and owner links exist before anything is written. The per-type list
' operations go through private interface implementations, each of which forwards to one list.
Imports Dxf

''' <summary>
''' Implements the generic enumerable, collection and list interfaces six times, once per element
''' type. Each implementing member is Private, so outside code reaches a given list only by casting
''' an instance to the matching interface, and the public wrappers below do the same cast on Me.
''' Each interface's members map to exactly one private list, so counts, indexes and enumeration are
''' kept separately per type.
''' </summary>
Public NotInheritable Class DXFDati
    Implements IEnumerable(Of DXFDimStyle)
    Implements ICollection(Of DXFDimStyle)
    Implements IList(Of DXFDimStyle)

    Implements IEnumerable(Of DXFBlockRecord)
    Implements ICollection(Of DXFBlockRecord)
    Implements IList(Of DXFBlockRecord)

    Implements IEnumerable(Of DXFLayer)
    Implements ICollection(Of DXFLayer)
    Implements IList(Of DXFLayer)

    Implements IEnumerable(Of DXFLType)
    Implements ICollection(Of DXFLType)
    Implements IList(Of DXFLType)

    Implements IEnumerable(Of DXFStyle)
    Implements ICollection(Of DXFStyle)
    Implements IList(Of DXFStyle)

    Implements IEnumerable(Of DXFBlock)
    Implements ICollection(Of DXFBlock)
    Implements IList(Of DXFBlock)

    ''' <summary>
    ''' Header section data; its HANDSEED is overwritten at the end of every handle assignment done
    ''' before a write.
    ''' </summary>
    Private m_header As New Dxf.DXFHeader
    ''' <summary>
    ''' Table descriptors carry a table type, an entry count and handles. MaxNumEntries is
    ''' recomputed from the matching list just before writing, so code that edits the lists need not
    ''' keep it up to date.
    ''' </summary>
    Private m_tb_ltype As New Dxf.DXFTable
    Private m_tb_layer As New Dxf.DXFTable
    Private m_tb_style As New Dxf.DXFTable
    ''' <summary>
    ''' The dimension style table has its own type because it also holds a list of dimension style
    ''' handles and their number, which Svuota resets to an empty array and zero.
    ''' </summary>
    Private m_tb_dimstyle As New Dxf.DXFDimStyleTable
    Private m_tb_blockrecord As New Dxf.DXFTable
    ''' <summary>
    ''' Entry lists keep insertion order. That is the order written to file and the order in which
    ''' handles are handed out. Names are not forced to be unique, and the Trova lookups return the
    ''' first match.
    ''' </summary>
    Private m_ltype As New List(Of Dxf.DXFLType)
    Private m_layer As New List(Of Dxf.DXFLayer)
    Private m_style As New List(Of Dxf.DXFStyle)
    Private m_dimstyle As New List(Of Dxf.DXFDimStyle)
    Private m_blockrecord As New List(Of Dxf.DXFBlockRecord)
    Private m_block As New List(Of Dxf.DXFBlock)
    ''' <summary>
    ''' Entities are not covered by the list interfaces; they are reached through the Entities
    ''' property and are emptied, numbered and written by calls to their own methods.
    ''' </summary>
    Private m_entity As New DXFEntities

    Property Header() As Dxf.DXFHeader
        Get
            Return m_header
        End Get
        Set(ByVal val As Dxf.DXFHeader)
            m_header = val
        End Set
    End Property

    ''' <summary>
    ''' Setting a table property replaces the descriptor object, but the next write still overwrites
    ''' its type, entry count, handle and owner handle.
    ''' </summary>
    Property TableLType() As Dxf.DXFTable
        Get
            Return m_tb_ltype
        End Get
        Set(ByVal val As Dxf.DXFTable)
            m_tb_ltype = val
        End Set
    End Property

    Property TableLayer() As Dxf.DXFTable
        Get
            Return m_tb_layer
        End Get
        Set(ByVal val As Dxf.DXFTable)
            m_tb_layer = val
        End Set
    End Property

    Property TableStyle() As Dxf.DXFTable
        Get
            Return m_tb_style
        End Get
        Set(ByVal val As Dxf.DXFTable)
            m_tb_style = val
        End Set
    End Property

    Property TableDimStyle() As Dxf.DXFDimStyleTable
        Get
            Return m_tb_dimstyle
        End Get
        Set(ByVal val As Dxf.DXFDimStyleTable)
            m_tb_dimstyle = val
        End Set
    End Property

    Property TableBlockRecord() As Dxf.DXFTable
        Get
            Return m_tb_blockrecord
        End Get
        Set(ByVal val As Dxf.DXFTable)
            m_tb_blockrecord = val
        End Set
    End Property

    ''' <summary>
    ''' Count of the dimension style list, read through the private ICollection implementation
    ''' because that member cannot be called by name; the other Numero properties do the same for
    ''' their own lists.
    ''' </summary>
    ReadOnly Property NumeroDimStyle() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFDimStyle)).Count
        End Get
    End Property

    ReadOnly Property NumeroBlockRecord() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFBlockRecord)).Count
        End Get
    End Property

    ReadOnly Property NumeroLayer() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFLayer)).Count
        End Get
    End Property

    ReadOnly Property NumeroLType() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFLType)).Count
        End Get
    End Property

    ReadOnly Property NumeroStyle() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFStyle)).Count
        End Get
    End Property

    ReadOnly Property NumeroBlock() As Integer
        Get
            Return DirectCast(Me, ICollection(Of Dxf.DXFBlock)).Count
        End Get
    End Property

    Property Entities() As DXFEntities
        Get
            Return m_entity
        End Get
        Set(ByVal val As DXFEntities)
            m_entity = val
        End Set
    End Property

    ''' <summary>
    ''' Linear search that compares names ignoring case and returns the first match, or Nothing when
    ''' none matches; for example "continuous" finds an entry named "Continuous". A Nothing argument
    ''' matches only an entry whose Name is also Nothing, because String.Compare treats two Nothing
    ''' values as equal and orders Nothing before any string. The other Trova functions work the
    ''' same way on their own lists.
    ''' </summary>
    Function TrovaLType(ByVal n As String) As Dxf.DXFLType
        For i As Integer = 0 To m_ltype.Count - 1
            If (String.Compare(m_ltype(i).Name, n, True) = 0) Then
                Return m_ltype(i)
            End If
        Next
        Return Nothing
    End Function

    Function TrovaLayer(ByVal n As String) As Dxf.DXFLayer
        For i As Integer = 0 To m_layer.Count - 1
            If (String.Compare(m_layer(i).Name, n, True) = 0) Then
                Return m_layer(i)
            End If
        Next
        Return Nothing
    End Function

    Function TrovaStyle(ByVal n As String) As Dxf.DXFStyle
        For i As Integer = 0 To m_style.Count - 1
            If (String.Compare(m_style(i).Name, n, True) = 0) Then
                Return m_style(i)
            End If
        Next
        Return Nothing
    End Function

    Function TrovaDimStyle(ByVal n As String) As Dxf.DXFDimStyle
        For i As Integer = 0 To m_dimstyle.Count - 1
            If (String.Compare(m_dimstyle(i).Name, n, True) = 0) Then
                Return m_dimstyle(i)
            End If
        Next
        Return Nothing
    End Function

    Function TrovaBlockRecord(ByVal n As String) As Dxf.DXFBlockRecord
        For i As Integer = 0 To m_blockrecord.Count - 1
            If (String.Compare(m_blockrecord(i).Name, n, True) = 0) Then
                Return m_blockrecord(i)
            End If
        Next
        Return Nothing
    End Function

    Function TrovaBlock(ByVal n As String) As Dxf.DXFBlock
        For i As Integer = 0 To m_block.Count - 1
            If (String.Compare(m_block(i).Name, n, True) = 0) Then
                Return m_block(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The reader is built around this instance first, and Svuota then empties all lists and the
    ''' entity collection, so the read starts from an empty drawing instead of adding to old
    ''' content. The stream is not closed here; LeggiFile takes care of that.
    ''' </summary>
    Sub Leggi(ByVal sr As System.IO.StreamReader, ByVal sel As Boolean)
        Dim lett As New MideVan.DXFLettoreDati(Me)
        Svuota()
        lett.Leggi(sr)
    End Sub

    ''' <summary>
    ''' Opens the file, reads it and closes it. On any exception the stream is closed if it was
    ''' opened, and the same exception is rethrown with its original stack. By then Svuota may
    ''' already have emptied the drawing, so a failed read does not leave the previous content in
    ''' place.
    ''' </summary>
    Sub LeggiFile(ByVal fn As String, ByVal sel As Boolean)
        Dim sr As System.IO.StreamReader = Nothing
        Try
            sr = New System.IO.StreamReader(fn)
            Leggi(sr, sel)
            sr.Close()
        Catch ex As Exception
            If Not (sr Is Nothing) Then sr.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Default entries must exist before handles are assigned so that they get
    ''' numbered, and handles must be assigned before any section is written, because table, block
    ''' and entity records carry handles and owner handles that refer to one another. These steps
    ''' change this object, but writing twice adds no duplicate defaults, since existing defaults
    ''' are found by name and reused.
    ''' </summary>
    Sub Scrivi(ByVal sw As System.IO.StreamWriter)
        Dim scr As New DXFScrittoreDati(sw, False)

        ImpostaTablesDefault()
        ImpostaBlocksDefault()
        ' Besides numbering the objects, this stores HANDSEED in the header, which is why the
        ' header section can only be written after it.
        AssegnaHandle(scr)

        'HEADER - Para. 14.1.1 - pag. 187
        ScriviSectionHeader(scr)

        'CLASSES - Para. 14.1.2 - pag. 196
        ScriviSectionClasses(scr)

        'TABLES - Para. 14.1.3 - pag. 196
        ScriviSectionTables(scr)

        'BLOCKS - Para. 14.1.4 - pag. 277
        ScriviSectionBlocks(scr)

        'ENTITIES - Para.14.1.5 - pag. 292
        ScriviSectionEntities(scr)

        'OBJECTS - Para. 14.1.6 - pag. 420
        ScriviSectionObjects(scr)

        'EOF
        scr.ScriviEndFile()
    End Sub

    ''' <summary>
    ''' Creates or overwrites the file (append is False) using the system default encoding, writes
    ''' the whole drawing and closes it. On failure the writer is closed if it was created and the
    ''' exception is rethrown, so a failed write can leave a partial file on disk.
    ''' </summary>
    Sub ScriviFile(ByVal fn As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            sw = New System.IO.StreamWriter(fn, False, System.Text.Encoding.Default)
            Scrivi(sw)
            sw.Close()
        Catch ex As Exception
            If Not (sw Is Nothing) Then sw.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets the drawing to empty. The table descriptors keep their objects, types and handles but
    ''' get an entry count of zero, and every list plus the entity collection is cleared. Defaults
    ''' are not recreated here; they come back at the next write.
    ''' </summary>
    Sub Svuota()
        m_tb_ltype.MaxNumEntries = 0
        m_tb_layer.MaxNumEntries = 0
        m_tb_style.MaxNumEntries = 0
        m_tb_dimstyle.MaxNumEntries = 0
        m_tb_dimstyle.NumDimStyleHandles = 0
        ' Dim arr(-1) makes a zero-length array, not Nothing. The table keeps that reference, and
        ' Erase only sets the local variable to Nothing.
        Dim arr(-1) As String
        m_tb_dimstyle.DimStyleHandles = arr
        Erase arr
        m_tb_blockrecord.MaxNumEntries = 0

        m_ltype.Clear()
        m_layer.Clear()
        m_style.Clear()
        m_dimstyle.Clear()
        m_blockrecord.Clear()
        m_block.Clear()
        m_entity.Svuota()
    End Sub

    ''' <summary>
    ''' Appends without checking names, so a second entry with an existing name is kept but is never
    ''' returned by TrovaDimStyle, which stops at the first. The Aggiungi, Rimuovi, Elimina and
    ''' Svuota wrappers for the other five types follow the same pattern through their own interface
    ''' casts.
    ''' </summary>
    Sub AggiungiDimStyle(ByVal e As Dxf.DXFDimStyle)
        DirectCast(Me, ICollection(Of Dxf.DXFDimStyle)).Add(e)
    End Sub

    Sub RimuoviDimStyle()
        ' Removes the last entry. On an empty list the index is -1, and List.RemoveAt throws
        ' ArgumentOutOfRangeException.
        DirectCast(Me, IList(Of Dxf.DXFDimStyle)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFDimStyle)).Count - 1)
    End Sub

    Sub EliminaDimStyle(ByVal ind As Integer)
        ' Removes by position and shifts later entries down one place; ind must be from 0 to the
        ' count minus one, or List.RemoveAt throws.
        DirectCast(Me, IList(Of Dxf.DXFDimStyle)).RemoveAt(ind)
    End Sub

    Sub SvuotaDimStyle()
        DirectCast(Me, ICollection(Of Dxf.DXFDimStyle)).Clear()
    End Sub

    Sub AggiungiBlockRecord(ByVal e As Dxf.DXFBlockRecord)
        DirectCast(Me, ICollection(Of Dxf.DXFBlockRecord)).Add(e)
    End Sub

    Sub RimuoviBlockRecord()
        ' Removing a space block record through these wrappers is undone at the next write, which
        ' re-inserts any missing *Model_Space, *Paper_Space or *Paper_Space0 record at its fixed
        ' index.
        DirectCast(Me, IList(Of Dxf.DXFBlockRecord)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFBlockRecord)).Count - 1)
    End Sub

    Sub EliminaBlockRecord(ByVal ind As Integer)
        DirectCast(Me, IList(Of Dxf.DXFBlockRecord)).RemoveAt(ind)
    End Sub

    Sub SvuotaBlockRecord()
        DirectCast(Me, ICollection(Of Dxf.DXFBlockRecord)).Clear()
    End Sub

    Sub AggiungiLayer(ByVal e As Dxf.DXFLayer)
        ' Layer order matters at write time, because the first layer's handle becomes the layout
        ' handle of every block record.
        DirectCast(Me, ICollection(Of Dxf.DXFLayer)).Add(e)
    End Sub

    Sub RimuoviLayer()
        DirectCast(Me, IList(Of Dxf.DXFLayer)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFLayer)).Count - 1)
    End Sub

    Sub EliminaLayer(ByVal ind As Integer)
        DirectCast(Me, IList(Of Dxf.DXFLayer)).RemoveAt(ind)
    End Sub

    Sub SvuotaLayer()
        DirectCast(Me, ICollection(Of Dxf.DXFLayer)).Clear()
    End Sub

    Sub AggiungiLType(ByVal e As Dxf.DXFLType)
        DirectCast(Me, ICollection(Of Dxf.DXFLType)).Add(e)
    End Sub

    Sub RimuoviLType()
        DirectCast(Me, IList(Of Dxf.DXFLType)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFLType)).Count - 1)
    End Sub

    Sub EliminaLType(ByVal ind As Integer)
        DirectCast(Me, IList(Of Dxf.DXFLType)).RemoveAt(ind)
    End Sub

    Sub SvuotaLType()
        DirectCast(Me, ICollection(Of Dxf.DXFLType)).Clear()
    End Sub

    Sub AggiungiStyle(ByVal e As Dxf.DXFStyle)
        ' The first style in the list supplies the text style handle of every dimension style at
        ' write time; appending changes which style that is only when the list was empty.
        DirectCast(Me, ICollection(Of Dxf.DXFStyle)).Add(e)
    End Sub

    Sub RimuoviStyle()
        DirectCast(Me, IList(Of Dxf.DXFStyle)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFStyle)).Count - 1)
    End Sub

    Sub EliminaStyle(ByVal ind As Integer)
        DirectCast(Me, IList(Of Dxf.DXFStyle)).RemoveAt(ind)
    End Sub

    Sub SvuotaStyle()
        DirectCast(Me, ICollection(Of Dxf.DXFStyle)).Clear()
    End Sub

    Sub AggiungiBlock(ByVal e As Dxf.DXFBlock)
        ' Blocks added here, other than the three space blocks, are owned in the written file by
        ' the *Model_Space block record's handle.
        DirectCast(Me, ICollection(Of Dxf.DXFBlock)).Add(e)
    End Sub

    Sub RimuoviBlock()
        DirectCast(Me, IList(Of Dxf.DXFBlock)).RemoveAt(DirectCast(Me, ICollection(Of Dxf.DXFBlock)).Count - 1)
    End Sub

    Sub EliminaBlock(ByVal ind As Integer)
        DirectCast(Me, IList(Of Dxf.DXFBlock)).RemoveAt(ind)
    End Sub

    Sub SvuotaBlock()
        DirectCast(Me, ICollection(Of Dxf.DXFBlock)).Clear()
    End Sub

    ''' <summary>
    ''' Makes sure the tables contain the line types ByBlock, ByLayer and Continuous, layer 0, text
    ''' style Standard and dimension style ISO-25. Each is looked up by name ignoring case, and a
    ''' missing one is appended to its list. A found one has every field listed below overwritten
    ''' with the fixed values, including the name, so edits to those fields do not survive a write.
    ''' Each table's type is set and its entry count recomputed from its list after its defaults are
    ''' in place.
    ''' </summary>
    Private Sub ImpostaTablesDefault()
        Dim lt As Dxf.DXFLType = Nothing
        Dim ly As Dxf.DXFLayer = Nothing
        Dim st As Dxf.DXFStyle = Nothing
        Dim dm As Dxf.DXFDimStyle = Nothing
        'Table LTYPE
        m_tb_ltype.TableType = Dxf.DXFTableType.LType
        'ByBlock
        lt = TrovaLType("ByBlock")
        If (lt Is Nothing) Then
            lt = New Dxf.DXFLType
            m_ltype.Add(lt)
        End If
        ' Setting Name after the lookup also normalizes case, so an entry read as "BYBLOCK" is
        ' written as "ByBlock".
        lt.Name = "ByBlock"
        lt.StandardFlags = Dxf.DXFLTypeFlags.Zero
        lt.DescriptiveText = String.Empty
        lt.AlignmentCode = "65"
        lt.ElementsNumber = 0
        lt.TotalPatternLenght = 0.0
        'ByLayer
        lt = TrovaLType("ByLayer")
        If (lt Is Nothing) Then
            lt = New Dxf.DXFLType
            m_ltype.Add(lt)
        End If
        lt.Name = "ByLayer"
        lt.StandardFlags = Dxf.DXFLTypeFlags.Zero
        lt.DescriptiveText = String.Empty
        lt.AlignmentCode = "65"
        lt.ElementsNumber = 0
        lt.TotalPatternLenght = 0.0
        'Continuous
        lt = TrovaLType("Continuous")
        If (lt Is Nothing) Then
            lt = New Dxf.DXFLType
            m_ltype.Add(lt)
        End If
        lt.Name = "Continuous"
        lt.StandardFlags = Dxf.DXFLTypeFlags.Zero
        lt.DescriptiveText = "Solid line"
        lt.AlignmentCode = "65"
        lt.ElementsNumber = 0
        lt.TotalPatternLenght = 0.0
        'Assegna
        m_tb_ltype.MaxNumEntries = m_ltype.Count

        'Table LAYER
        m_tb_layer.TableType = Dxf.DXFTableType.Layer
        'Layer 0
        ly = TrovaLayer("0")
        If (ly Is Nothing) Then
            ly = New Dxf.DXFLayer
            m_layer.Add(ly)
        End If
        ly.Name = "0"
        ly.StandardFlags = Dxf.DXFLayerFlags.Zero
        ly.Color = 7
        ' The line type is referred to by name; the Continuous entry ensured above is guaranteed
        ' to exist under that exact spelling.
        ly.LineType = "Continuous"
        ly.PlottingFlag = 1
        ly.LineWeight = -3

        'Assegna
        m_tb_layer.MaxNumEntries = m_layer.Count

        'Table STYLE
        m_tb_style.TableType = Dxf.DXFTableType.Style
        'Standard
        st = TrovaStyle("Standard")
        ' Standard is appended at the end when missing, so it becomes the first style, and the one
        ' dimension styles refer to, only if no styles existed before.
        If (st Is Nothing) Then
            st = New Dxf.DXFStyle
            m_style.Add(st)
        End If
        st.Name = "Standard"
        st.StandardFlags = Dxf.DXFStyleFlags.Zero
        st.FixedTextHeight = 0.0
        st.WidthFactor = 1.0
        st.ObliqueAngle = 0.0
        st.TextGenerationFlags = Dxf.DXFTextGenerationFlags.Zero
        st.Height = 2.5
        st.PrimaryFontFileName = "txt"
        st.BigFontFileName = String.Empty
        'Assegna
        m_tb_style.MaxNumEntries = m_style.Count

        'Table DIMSTYLE
        m_tb_dimstyle.TableType = Dxf.DXFTableType.DimStyle
        'ISO25
        dm = TrovaDimStyle("ISO-25")
        ' Only the dimension variables assigned below are reset on a found ISO-25 entry; anything
        ' not assigned here keeps its current value.
        If (dm Is Nothing) Then
            dm = New Dxf.DXFDimStyle
            m_dimstyle.Add(dm)
        End If
        dm.Name = "ISO-25"
        dm.StandardFlags = Dxf.DXFDimStyleFlags.Zero
        dm.DIMASZ = 2.5
        dm.DIMEXO = 0.625
        dm.DIMDLI = 3.75
        dm.DIMEXE = 1.25
        dm.DIMTIH = 0
        dm.DIMTOH = 0
        dm.DIMTAD = 1
        dm.DIMZIN = 8
        dm.DIMTXT = 2.5
        dm.DIMCEN = 2.5
        dm.DIMALTF = 0.03937007874016
        dm.DIMGAP = 0.625
        dm.DIMALTD = 3
        dm.DIMTOFL = 1
        dm.DIMDEC = 2
        dm.DIMTDEC = 2
        dm.DIMALTTD = 3
        dm.DIMDSEP = 44
        dm.DIMTOLJ = 0
        dm.DIMTZIN = 8
        'Assegna
        m_tb_dimstyle.MaxNumEntries = m_dimstyle.Count

        'Table BLOCK_RECORD
        m_tb_blockrecord.TableType = Dxf.DXFTableType.BlockRecord
        'Assegna
        m_tb_blockrecord.MaxNumEntries = 0
    End Sub

    ''' <summary>
    ''' Ensures the three space block records and blocks exist, inserting any missing one at index
    ''' 0, 1 or 2 so it leads its list and is written first. Unlike the table defaults, entries that
    ''' already exist are left untouched wherever they sit. Must run after ImpostaTablesDefault,
    ''' because the block record count of zero set there is replaced here by the real count.
    ''' </summary>
    Private Sub ImpostaBlocksDefault()
        Dim bk As Dxf.DXFBlock = Nothing
        Dim br As Dxf.DXFBlockRecord = Nothing
        '*Model_Space BLOCK_RECORD
        br = TrovaBlockRecord("*Model_Space")
        If (br Is Nothing) Then
            br = New Dxf.DXFBlockRecord
            br.Name = "*Model_Space"
            m_blockrecord.Insert(0, br)
        End If
        '*Model_Space BLOCK
        bk = TrovaBlock("*Model_Space")
        If (bk Is Nothing) Then
            bk = New Dxf.DXFBlock
            bk.Name = "*Model_Space"
            bk.Flags = Dxf.DXFBlockFlags.Zero
            bk.BasePoint.X = 0.0
            bk.BasePoint.Y = 0.0
            bk.BasePoint.Z = 0.0
            ' Space is 0 for the model space block and 1 for both paper space blocks, for the
            ' block start and its end marker alike.
            bk.Space = 0
            bk.LayerName = "0"
            bk.XRefPathName = String.Empty
            bk.EndBlockSpace = 0
            bk.EndBlockLayerName = "0"
            m_block.Insert(0, bk)
        End If
        '*Paper_Space BLOCK_RECORD
        br = TrovaBlockRecord("*Paper_Space")
        If (br Is Nothing) Then
            br = New Dxf.DXFBlockRecord
            br.Name = "*Paper_Space"
            ' Index 1 is in range because the *Model_Space record is already in the list, either
            ' found or inserted above. By the same reasoning there are at least two distinct
            ' records before the insert at index 2 below.
            m_blockrecord.Insert(1, br)
        End If
        '*Paper_Space BLOCK
        bk = TrovaBlock("*Paper_Space")
        If (bk Is Nothing) Then
            bk = New Dxf.DXFBlock
            bk.Name = "*Paper_Space"
            bk.Flags = Dxf.DXFBlockFlags.Zero
            bk.BasePoint.X = 0.0
            bk.BasePoint.Y = 0.0
            bk.BasePoint.Z = 0.0
            bk.Space = 1
            bk.LayerName = "0"
            bk.XRefPathName = String.Empty
            bk.EndBlockSpace = 1
            bk.EndBlockLayerName = "0"
            ' As with the records, the block list already holds the *Model_Space block here, so
            ' index 1 is valid.
            m_block.Insert(1, bk)
        End If
        '*Paper_Space0 BLOCK_RECORD
        br = TrovaBlockRecord("*Paper_Space0")
        If (br Is Nothing) Then
            br = New Dxf.DXFBlockRecord
            br.Name = "*Paper_Space0"
            m_blockrecord.Insert(2, br)
        End If
        '*Paper_Space0 BLOCK
        bk = TrovaBlock("*Paper_Space0")
        If (bk Is Nothing) Then
            bk = New Dxf.DXFBlock
            bk.Name = "*Paper_Space0"
            bk.Flags = Dxf.DXFBlockFlags.Zero
            bk.BasePoint.X = 0.0
            bk.BasePoint.Y = 0.0
            bk.BasePoint.Z = 0.0
            bk.Space = 1
            bk.LayerName = "0"
            bk.XRefPathName = String.Empty
            bk.EndBlockSpace = 1
            bk.EndBlockLayerName = "0"
            m_block.Insert(2, bk)
        End If
        'Assegna
        m_tb_blockrecord.MaxNumEntries = m_blockrecord.Count
    End Sub

    ''' <summary>
    ''' Sets every handle and handle reference of the table descriptors, their entries, the blocks
    ''' and the entities to the text "0", covering the same fields that AssegnaHandle fills.
    ''' </summary>
    Private Sub AzzeraHandle()
        'Tables
        m_tb_ltype.Handle = "0"
        m_tb_ltype.OwnerHandle = "0"
        m_tb_layer.Handle = "0"
        m_tb_layer.OwnerHandle = "0"
        m_tb_style.Handle = "0"
        m_tb_style.OwnerHandle = "0"
        m_tb_dimstyle.Handle = "0"
        m_tb_dimstyle.OwnerHandle = "0"
        m_tb_blockrecord.Handle = "0"
        m_tb_blockrecord.OwnerHandle = "0"
        'Tables entry
        For i As Integer = 0 To m_ltype.Count - 1
            m_ltype(i).Handle = "0"
            m_ltype(i).OwnerHandle = "0"
        Next
        For i As Integer = 0 To m_layer.Count - 1
            m_layer(i).Handle = "0"
            m_layer(i).OwnerHandle = "0"
            m_layer(i).PlotStyleNameHandle = "0"
        Next
        For i As Integer = 0 To m_style.Count - 1
            m_style(i).Handle = "0"
            m_style(i).OwnerHandle = "0"
        Next
        For i As Integer = 0 To m_dimstyle.Count - 1
            m_dimstyle(i).Handle = "0"
            m_dimstyle(i).OwnerHandle = "0"
            m_dimstyle(i).TextStyleHandle = "0"
        Next
        For i As Integer = 0 To m_blockrecord.Count - 1
            m_blockrecord(i).Handle = "0"
            m_blockrecord(i).OwnerHandle = "0"
            m_blockrecord(i).LayoutHandle = "0"
        Next
        For i As Integer = 0 To m_block.Count - 1
            m_block(i).Handle = "0"
            m_block(i).OwnerHandle = "0"
            m_block(i).EndBlockHandle = "0"
        Next
        'Entities
        m_entity.AzzeraHandle()
    End Sub

    ''' <summary>
    ''' Numbers all objects in a fixed order. The table descriptors first get fixed table handles
    ''' from the writer, with owner "0". Line types, layers, styles and dimension styles then take
    ''' successive ProssimoHandle values, followed by the space blocks, the other block records, the
    ''' other blocks and the entities. One more value finally becomes HANDSEED. Handles are
    ''' uppercase hexadecimal text, so a value of 26 becomes "1A". Owner links copy the owner's
    ''' handle text, which is why owners are numbered before what they own.
    ''' </summary>
    Private Sub AssegnaHandle(ByVal sc As DXFScrittoreDati)
        sc.ImpostaHandle()

        'Tables
        m_tb_ltype.Handle = String.Format("{0:X}", sc.HandleLTypeTable)
        m_tb_ltype.OwnerHandle = "0"
        m_tb_layer.Handle = String.Format("{0:X}", sc.HandleLayerTable)
        m_tb_layer.OwnerHandle = "0"
        m_tb_style.Handle = String.Format("{0:X}", sc.HandleStyleTable)
        m_tb_style.OwnerHandle = "0"
        m_tb_dimstyle.Handle = String.Format("{0:X}", sc.HandleDimStyleTable)
        m_tb_dimstyle.OwnerHandle = "0"
        m_tb_blockrecord.Handle = String.Format("{0:X}", sc.HandleBlockRecordTable)
        m_tb_blockrecord.OwnerHandle = "0"
        'Tables entry
        For i As Integer = 0 To m_ltype.Count - 1
            m_ltype(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            ' The table handle was set above in this same call, so each entry points to the
            ' current table handle, not a stale one.
            m_ltype(i).OwnerHandle = m_tb_ltype.Handle
        Next
        For i As Integer = 0 To m_layer.Count - 1
            m_layer(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            m_layer(i).OwnerHandle = m_tb_layer.Handle
            ' Every layer gets the same plot style handle from the writer rather than one of its
            ' own.
            m_layer(i).PlotStyleNameHandle = String.Format("{0:X}", sc.HandlePlotStylePlaceHolder)
        Next
        For i As Integer = 0 To m_style.Count - 1
            m_style(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            m_style(i).OwnerHandle = m_tb_style.Handle
        Next
        For i As Integer = 0 To m_dimstyle.Count - 1
            m_dimstyle(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            m_dimstyle(i).OwnerHandle = m_tb_dimstyle.Handle
            ' Styles were numbered in the previous loop, so m_style(0).Handle already holds its
            ' new value here. With no styles the reference is left empty.
            If (m_style.Count > 0) Then
                m_dimstyle(i).TextStyleHandle = m_style(0).Handle
            Else
                m_dimstyle(i).TextStyleHandle = String.Empty
            End If
        Next
        'Blocks
        Dim dbk As Dxf.DXFBlock = Nothing
        Dim dbr As Dxf.DXFBlockRecord = Nothing
        '*Model_Space
        dbk = TrovaBlock("*Model_Space")
        dbr = TrovaBlockRecord("*Model_Space")
        If (Not dbk Is Nothing) AndAlso (Not dbr Is Nothing) Then
            dbr.Handle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
            dbr.OwnerHandle = m_tb_blockrecord.Handle
            ' Layers were numbered above, so the first layer's handle is current. With no layers
            ' the layout handle is empty.
            If (m_layer.Count > 0) Then
                dbr.LayoutHandle = m_layer(0).Handle
            Else
                dbr.LayoutHandle = String.Empty
            End If

            dbk.Handle = String.Format("{0:X}", sc.ProssimoHandle)
            dbk.EndBlockHandle = String.Format("{0:X}", sc.ProssimoHandle)
            ' dbr.Handle is already text, and a format item applied to a string ignores the X
            ' specifier, so the owner handle is that same text unchanged.
            dbk.OwnerHandle = String.Format("{0:X}", dbr.Handle)
        End If
        '*Paper_Space
        dbk = TrovaBlock("*Paper_Space")
        dbr = TrovaBlockRecord("*Paper_Space")
        If (Not dbk Is Nothing) AndAlso (Not dbr Is Nothing) Then
            dbr.Handle = String.Format("{0:X}", sc.HandlePaperSpaceBlockRecord)
            dbr.OwnerHandle = m_tb_blockrecord.Handle
            If (m_layer.Count > 0) Then
                dbr.LayoutHandle = m_layer(0).Handle
            Else
                dbr.LayoutHandle = String.Empty
            End If

            dbk.Handle = String.Format("{0:X}", sc.ProssimoHandle)
            dbk.EndBlockHandle = String.Format("{0:X}", sc.ProssimoHandle)
            dbk.OwnerHandle = String.Format("{0:X}", dbr.Handle)
        End If
        '*Paper_Space0
        dbk = TrovaBlock("*Paper_Space0")
        dbr = TrovaBlockRecord("*Paper_Space0")
        If (Not dbk Is Nothing) AndAlso (Not dbr Is Nothing) Then
            dbr.Handle = String.Format("{0:X}", sc.HandlePaperSpace0BlockRecord)
            dbr.OwnerHandle = m_tb_blockrecord.Handle
            If (m_layer.Count > 0) Then
                dbr.LayoutHandle = m_layer(0).Handle
            Else
                dbr.LayoutHandle = String.Empty
            End If

            dbk.Handle = String.Format("{0:X}", sc.ProssimoHandle)
            dbk.EndBlockHandle = String.Format("{0:X}", sc.ProssimoHandle)
            dbk.OwnerHandle = String.Format("{0:X}", dbr.Handle)
        End If
        'altri
        For i As Integer = 0 To m_blockrecord.Count - 1
            ' The three space records were numbered above with fixed handles from the writer and
            ' are skipped here. These name tests ignore case, like the Trova lookups.
            If (String.Compare(m_blockrecord(i).Name, "*Model_Space", True) = 0) Then Continue For
            If (String.Compare(m_blockrecord(i).Name, "*Paper_Space", True) = 0) Then Continue For
            If (String.Compare(m_blockrecord(i).Name, "*Paper_Space0", True) = 0) Then Continue For
            ' The remaining records are numbered in list order after the space blocks, so their
            ' handles come from later ProssimoHandle reads than those of the three space blocks.
            m_blockrecord(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            m_blockrecord(i).OwnerHandle = m_tb_blockrecord.Handle
            If (m_layer.Count > 0) Then
                m_blockrecord(i).LayoutHandle = m_layer(0).Handle
            Else
                m_blockrecord(i).LayoutHandle = String.Empty
            End If
        Next
        For i As Integer = 0 To m_block.Count - 1
            If (String.Compare(m_block(i).Name, "*Model_Space", True) = 0) Then Continue For
            If (String.Compare(m_block(i).Name, "*Paper_Space", True) = 0) Then Continue For
            If (String.Compare(m_block(i).Name, "*Paper_Space0", True) = 0) Then Continue For
            m_block(i).Handle = String.Format("{0:X}", sc.ProssimoHandle)
            m_block(i).EndBlockHandle = String.Format("{0:X}", sc.ProssimoHandle)
            ' Each non-space block takes two successive reads, for the block and its end marker,
            ' and its owner is the model space record's fixed handle formatted as hexadecimal.
            m_block(i).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        'Entities
        m_entity.AssegnaHandle(sc)

        ' Read after the entities have been numbered, so HANDSEED is the writer's next value after
        ' every handle assigned in this call.
        m_header.HANDSEED = String.Format("{0:X}", sc.ProssimoHandle)
    End Sub

    Private Sub ScriviSectionHeader(ByVal sc As DXFScrittoreDati)
        ' The header is written as it stands after AssegnaHandle, including the HANDSEED stored
        ' there.
        sc.ScriviSection(Dxf.DXFSectionType.Header)
        sc.ScriviHeader(m_header)
        sc.ScriviEndSection()
    End Sub

    Private Sub ScriviSectionClasses(ByVal sc As DXFScrittoreDati)
        ' The classes section comes entirely from the writer's defaults; nothing held by this
        ' object is used.
        sc.ScriviDefaultSectionClasses()
    End Sub

    ''' <summary>
    ''' Writes the tables in the fixed order VPORT, LTYPE, LAYER, STYLE, VIEW, UCS, APPID, DIMSTYLE
    ''' and BLOCK_RECORD. VPORT, VIEW, UCS and APPID come from writer defaults. The other five are
    ''' written as a table header from the descriptor, then each entry in list order, then an
    ''' end-table record.
    ''' </summary>
    Private Sub ScriviSectionTables(ByVal sc As DXFScrittoreDati)
        'inizio tables
        sc.ScriviSection(Dxf.DXFSectionType.Tables)
        'VPORT
        sc.ScriviDefaultTableVPort()
        'LTYPE
        sc.ScriviTable(m_tb_ltype)
        For i As Integer = 0 To m_ltype.Count - 1
            sc.ScriviLType(m_ltype(i))
        Next
        sc.ScriviEndTable()
        'LAYER
        sc.ScriviTable(m_tb_layer)
        For i As Integer = 0 To m_layer.Count - 1
            sc.ScriviLayer(m_layer(i))
        Next
        sc.ScriviEndTable()
        'STYLE
        sc.ScriviTable(m_tb_style)
        For i As Integer = 0 To m_style.Count - 1
            sc.ScriviStyle(m_style(i))
        Next
        sc.ScriviEndTable()
        'VIEW
        sc.ScriviDefaultTableView()
        'UCS
        sc.ScriviDefaultTableUcs()
        'APPID
        sc.ScriviDefaultTableAppId()
        'DIMSTYLE
        sc.ScriviTable(m_tb_dimstyle)
        For i As Integer = 0 To m_dimstyle.Count - 1
            sc.ScriviDimStyle(m_dimstyle(i))
        Next
        sc.ScriviEndTable()
        'BLOCK_RECORD
        sc.ScriviTable(m_tb_blockrecord)
        For i As Integer = 0 To m_blockrecord.Count - 1
            sc.ScriviBlockRecord(m_blockrecord(i))
        Next
        sc.ScriviEndTable()

        'fine tables
        sc.ScriviEndSection()
    End Sub

    Private Sub ScriviSectionBlocks(ByVal sc As DXFScrittoreDati)
        'inizio blocks
        sc.ScriviSection(Dxf.DXFSectionType.Blocks)

        ' Blocks are written in list order, which starts with any space blocks that
        ' ImpostaBlocksDefault inserted at the front.
        For i As Integer = 0 To m_block.Count - 1
            sc.ScriviBlock(m_block(i))
        Next

        'fine blocks
        sc.ScriviEndSection()
    End Sub

    Private Sub ScriviSectionEntities(ByVal sc As DXFScrittoreDati)
        'inizio entities
        sc.ScriviSection(Dxf.DXFSectionType.Entities)

        'SCRITTURA ENTITà 
        sc.ScriviEntities(m_entity)

        'fine entities
        sc.ScriviEndSection()
    End Sub

    Private Sub ScriviSectionObjects(ByVal sc As DXFScrittoreDati)
        ' Like the classes section, the objects section is written entirely from the writer's
        ' defaults.
        sc.ScriviDefaultSectionObjects()
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function

#Region "IEnumerable(Of DXFDimStyle) Members"

    Private Function GetEnumeratorDimStyle() As System.Collections.Generic.IEnumerator(Of Dxf.DXFDimStyle) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFDimStyle).GetEnumerator
        ' Each private member in these regions forwards to a single list with List(Of T)
        ' behaviour; the returned enumerator throws if its list is changed while it is being
        ' enumerated.
        Return Me.m_dimstyle.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFDimStyle) Members"

    Private Sub AddDimStyle(ByVal item As Dxf.DXFDimStyle) Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).Add
        ' Reached through the cast in AggiungiDimStyle; it accepts Nothing and duplicate entries,
        ' just as List(Of T).Add does.
        Me.m_dimstyle.Add(item)
    End Sub

    Private Sub ClearDimStyle() Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).Clear
        Me.m_dimstyle.Clear()
    End Sub

    Private Function ContainsDimStyle(ByVal item As Dxf.DXFDimStyle) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).Contains
        ' Contains, IndexOf and Remove use the element type's Equals, which is reference equality
        ' unless that type overrides it; they do not compare names the way the Trova functions do.
        Return Me.m_dimstyle.Contains(item)
    End Function

    Private Sub CopyToDimStyle(ByVal array() As Dxf.DXFDimStyle, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).CopyTo
        Me.m_dimstyle.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountDimStyle() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).Count
        Get
            Return Me.m_dimstyle.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyDimStyle() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).IsReadOnly
        Get
            ' Reports a writable collection, which matches the Add, Remove, Insert and Clear
            ' members that all change the list.
            Return False
        End Get
    End Property

    Private Function RemoveDimStyle(ByVal item As Dxf.DXFDimStyle) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFDimStyle).Remove
        Return Me.m_dimstyle.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFDimStyle) Members"

    Private Function IndexOfDimStyle(ByVal item As Dxf.DXFDimStyle) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFDimStyle).IndexOf
        Return Me.m_dimstyle.IndexOf(item)
    End Function

    Private Sub InsertDimStyle(ByVal index As Integer, ByVal item As Dxf.DXFDimStyle) Implements System.Collections.Generic.IList(Of Dxf.DXFDimStyle).Insert
        ' The index may equal the count, which appends the item; any larger or negative index
        ' throws ArgumentOutOfRangeException.
        Me.m_dimstyle.Insert(index, item)
    End Sub

    Private Property ItemDimStyle(ByVal index As Integer) As Dxf.DXFDimStyle Implements System.Collections.Generic.IList(Of Dxf.DXFDimStyle).Item
        Get
            Return Me.m_dimstyle.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFDimStyle)
            ' The setter replaces the entry at that index without checking its name against the
            ' others.
            Me.m_dimstyle.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtDimStyle(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFDimStyle).RemoveAt
        Me.m_dimstyle.RemoveAt(index)
    End Sub

#End Region

#Region "IEnumerable(Of DXFBlockRecord) Members"

    Private Function GetEnumeratorBlockRecord() As System.Collections.Generic.IEnumerator(Of Dxf.DXFBlockRecord) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFBlockRecord).GetEnumerator
        ' Block record members forward to m_blockrecord exactly as the dimension style members
        ' forward to their list.
        Return Me.m_blockrecord.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFBlockRecord) Members"

    Private Sub AddBlockRecord(ByVal item As Dxf.DXFBlockRecord) Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).Add
        Me.m_blockrecord.Add(item)
    End Sub

    Private Sub ClearBlockRecord() Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).Clear
        Me.m_blockrecord.Clear()
    End Sub

    Private Function ContainsBlockRecord(ByVal item As Dxf.DXFBlockRecord) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).Contains
        Return Me.m_blockrecord.Contains(item)
    End Function

    Private Sub CopyToBlockRecord(ByVal array() As Dxf.DXFBlockRecord, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).CopyTo
        Me.m_blockrecord.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountBlockRecord() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).Count
        Get
            Return Me.m_blockrecord.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyBlockRecord() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function RemoveBlockRecord(ByVal item As Dxf.DXFBlockRecord) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlockRecord).Remove
        Return Me.m_blockrecord.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFBlockRecord) Members"

    Private Function IndexOfBlockRecord(ByVal item As Dxf.DXFBlockRecord) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFBlockRecord).IndexOf
        Return Me.m_blockrecord.IndexOf(item)
    End Function

    Private Sub InsertBlockRecord(ByVal index As Integer, ByVal item As Dxf.DXFBlockRecord) Implements System.Collections.Generic.IList(Of Dxf.DXFBlockRecord).Insert
        ' Inserting before index 3 pushes space records away from the front; the next write
        ' re-inserts only missing ones and leaves those it finds in place.
        Me.m_blockrecord.Insert(index, item)
    End Sub

    Private Property ItemBlockRecord(ByVal index As Integer) As Dxf.DXFBlockRecord Implements System.Collections.Generic.IList(Of Dxf.DXFBlockRecord).Item
        Get
            Return Me.m_blockrecord.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFBlockRecord)
            Me.m_blockrecord.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtBlockRecord(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFBlockRecord).RemoveAt
        Me.m_blockrecord.RemoveAt(index)
    End Sub

#End Region

#Region "IEnumerable(Of DXFLayer) Members"

    Private Function GetEnumeratorLayer() As System.Collections.Generic.IEnumerator(Of Dxf.DXFLayer) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFLayer).GetEnumerator
        ' Layer members forward to m_layer in the same way; changing position 0 changes which
        ' handle becomes the layout handle of every block record at the next write.
        Return Me.m_layer.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFLayer) Members"

    Private Sub AddLayer(ByVal item As Dxf.DXFLayer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).Add
        Me.m_layer.Add(item)
    End Sub

    Private Sub ClearLayer() Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).Clear
        Me.m_layer.Clear()
    End Sub

    Private Function ContainsLayer(ByVal item As Dxf.DXFLayer) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).Contains
        Return Me.m_layer.Contains(item)
    End Function

    Private Sub CopyToLayer(ByVal array() As Dxf.DXFLayer, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).CopyTo
        Me.m_layer.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountLayer() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).Count
        Get
            Return Me.m_layer.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyLayer() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function RemoveLayer(ByVal item As Dxf.DXFLayer) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLayer).Remove
        Return Me.m_layer.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFLayer) Members"

    Private Function IndexOfLayer(ByVal item As Dxf.DXFLayer) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFLayer).IndexOf
        Return Me.m_layer.IndexOf(item)
    End Function

    Private Sub InsertLayer(ByVal index As Integer, ByVal item As Dxf.DXFLayer) Implements System.Collections.Generic.IList(Of Dxf.DXFLayer).Insert
        Me.m_layer.Insert(index, item)
    End Sub

    Private Property ItemLayer(ByVal index As Integer) As Dxf.DXFLayer Implements System.Collections.Generic.IList(Of Dxf.DXFLayer).Item
        Get
            Return Me.m_layer.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFLayer)
            Me.m_layer.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtLayer(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFLayer).RemoveAt
        ' Throws ArgumentOutOfRangeException when the index is outside 0 to the count minus one,
        ' as every RemoveAt in these regions does.
        Me.m_layer.RemoveAt(index)
    End Sub

#End Region

#Region "IEnumerable(Of DXFLType) Members"

    Private Function GetEnumeratorLType() As System.Collections.Generic.IEnumerator(Of Dxf.DXFLType) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFLType).GetEnumerator
        ' Line type members forward to m_ltype in the same way; entries are numbered and written
        ' in this list's order.
        Return Me.m_ltype.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFLType) Members"

    Private Sub AddLType(ByVal item As Dxf.DXFLType) Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).Add
        Me.m_ltype.Add(item)
    End Sub

    Private Sub ClearLType() Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).Clear
        Me.m_ltype.Clear()
    End Sub

    Private Function ContainsLType(ByVal item As Dxf.DXFLType) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).Contains
        Return Me.m_ltype.Contains(item)
    End Function

    Private Sub CopyToLType(ByVal array() As Dxf.DXFLType, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).CopyTo
        Me.m_ltype.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountLType() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).Count
        Get
            Return Me.m_ltype.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyLType() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function RemoveLType(ByVal item As Dxf.DXFLType) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFLType).Remove
        Return Me.m_ltype.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFLType) Members"

    Private Function IndexOfLType(ByVal item As Dxf.DXFLType) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFLType).IndexOf
        Return Me.m_ltype.IndexOf(item)
    End Function

    Private Sub InsertLType(ByVal index As Integer, ByVal item As Dxf.DXFLType) Implements System.Collections.Generic.IList(Of Dxf.DXFLType).Insert
        Me.m_ltype.Insert(index, item)
    End Sub

    Private Property ItemLType(ByVal index As Integer) As Dxf.DXFLType Implements System.Collections.Generic.IList(Of Dxf.DXFLType).Item
        Get
            Return Me.m_ltype.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFLType)
            Me.m_ltype.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtLType(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFLType).RemoveAt
        Me.m_ltype.RemoveAt(index)
    End Sub

#End Region

#Region "IEnumerable(Of DXFStyle) Members"

    Private Function GetEnumeratorStyle() As System.Collections.Generic.IEnumerator(Of Dxf.DXFStyle) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFStyle).GetEnumerator
        ' Style members forward to m_style in the same way; position 0 decides the text style
        ' handle of every dimension style at write time.
        Return Me.m_style.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFStyle) Members"

    Private Sub AddStyle(ByVal item As Dxf.DXFStyle) Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).Add
        Me.m_style.Add(item)
    End Sub

    Private Sub ClearStyle() Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).Clear
        Me.m_style.Clear()
    End Sub

    Private Function ContainsStyle(ByVal item As Dxf.DXFStyle) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).Contains
        Return Me.m_style.Contains(item)
    End Function

    Private Sub CopyToStyle(ByVal array() As Dxf.DXFStyle, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).CopyTo
        Me.m_style.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountStyle() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).Count
        Get
            Return Me.m_style.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyStyle() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function RemoveStyle(ByVal item As Dxf.DXFStyle) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFStyle).Remove
        Return Me.m_style.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFStyle) Members"

    Private Function IndexOfStyle(ByVal item As Dxf.DXFStyle) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFStyle).IndexOf
        Return Me.m_style.IndexOf(item)
    End Function

    Private Sub InsertStyle(ByVal index As Integer, ByVal item As Dxf.DXFStyle) Implements System.Collections.Generic.IList(Of Dxf.DXFStyle).Insert
        Me.m_style.Insert(index, item)
    End Sub

    Private Property ItemStyle(ByVal index As Integer) As Dxf.DXFStyle Implements System.Collections.Generic.IList(Of Dxf.DXFStyle).Item
        Get
            Return Me.m_style.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFStyle)
            Me.m_style.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtStyle(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFStyle).RemoveAt
        Me.m_style.RemoveAt(index)
    End Sub

#End Region

#Region "IEnumerable(Of DXFBlock) Members"

    Private Function GetEnumeratorBlock() As System.Collections.Generic.IEnumerator(Of Dxf.DXFBlock) Implements System.Collections.Generic.IEnumerable(Of Dxf.DXFBlock).GetEnumerator
        ' Block members forward to m_block in the same way; lookups by name still go through
        ' TrovaBlock, not through these members.
        Return Me.m_block.GetEnumerator
    End Function

#End Region

#Region "ICollection(Of DXFBlock) Members"

    Private Sub AddBlock(ByVal item As Dxf.DXFBlock) Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).Add
        Me.m_block.Add(item)
    End Sub

    Private Sub ClearBlock() Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).Clear
        Me.m_block.Clear()
    End Sub

    Private Function ContainsBlock(ByVal item As Dxf.DXFBlock) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).Contains
        Return Me.m_block.Contains(item)
    End Function

    Private Sub CopyToBlock(ByVal array() As Dxf.DXFBlock, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).CopyTo
        Me.m_block.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property CountBlock() As Integer Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).Count
        Get
            Return Me.m_block.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnlyBlock() As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function RemoveBlock(ByVal item As Dxf.DXFBlock) As Boolean Implements System.Collections.Generic.ICollection(Of Dxf.DXFBlock).Remove
        Return Me.m_block.Remove(item)
    End Function

#End Region

#Region "IList(Of DXFBlock) Members"

    Private Function IndexOfBlock(ByVal item As Dxf.DXFBlock) As Integer Implements System.Collections.Generic.IList(Of Dxf.DXFBlock).IndexOf
        Return Me.m_block.IndexOf(item)
    End Function

    Private Sub InsertBlock(ByVal index As Integer, ByVal item As Dxf.DXFBlock) Implements System.Collections.Generic.IList(Of Dxf.DXFBlock).Insert
        Me.m_block.Insert(index, item)
    End Sub

    Private Property ItemBlock(ByVal index As Integer) As Dxf.DXFBlock Implements System.Collections.Generic.IList(Of Dxf.DXFBlock).Item
        Get
            Return Me.m_block.Item(index)
        End Get
        Set(ByVal value As Dxf.DXFBlock)
            Me.m_block.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAtBlock(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Dxf.DXFBlock).RemoveAt
        ' Removes a block by position; a removed space block is recreated with default values at
        ' the next write.
        Me.m_block.RemoveAt(index)
    End Sub

#End Region
End Class
