' Writes the fixed skeleton of a DXF drawing to a StreamWriter supplied by the caller, as pairs of
' lines: a group code, then its value. Separate methods emit the HEADER, CLASSES, BLOCKS and
' OBJECTS sections and each symbol table, mostly with constant default content. ImpostaHandle must
' run first. It loads the fixed hexadecimal handles that the writer methods use to link things
' together: records to their owners, block records to layouts, and dictionaries to their entries
' and back through reactor groups. ProssimoHandle then hands out further handles counting up from
' above the fixed ones, and the handle seed reaches the header only through the argument of
' ScriviDefaultSectionHeader. Every value goes through ScriviParametroStr, which alone decides the
' group-code layout, using the flag given at construction.
Option Strict On
Option Explicit On
''' <summary>
''' Holds no drawing content of its own. Its state is the output stream, the group-code padding flag
''' and the integer handles, and each writer method turns some of them into text.
''' </summary>
Friend Class DXFScrittore
    ''' <summary>
    ''' Output target. It is only written to with WriteLine and is never flushed or closed in this
    ''' class, so the caller keeps control of its lifetime.
    ''' </summary>
    Private m_sw As IO.StreamWriter
    ''' <summary>
    ''' When True, ScriviParametroStr right-aligns each group code to at least three characters.
    ''' When False, codes are written as plain digits.
    ''' </summary>
    Private m_indcg As Boolean
    ''' <summary>
    ''' Handles of the nine symbol tables. Each is written under code 5 in its TABLE header and
    ''' under 330 in the records that table owns.
    ''' </summary>
    Private m_h_tvp As Integer
    Private m_h_tlt As Integer
    Private m_h_tla As Integer
    Private m_h_tst As Integer
    Private m_h_tvi As Integer
    Private m_h_tuc As Integer
    Private m_h_tai As Integer
    Private m_h_tds As Integer
    Private m_h_tbr As Integer
    ''' <summary>
    ''' Handles of the default table records: one VPORT, three LTYPE, one LAYER, one STYLE, two
    ''' APPID and one DIMSTYLE. They are kept in the same order that the name/handle overloads list
    ''' the records.
    ''' </summary>
    Private m_h_vp0 As Integer
    Private m_h_lt0 As Integer
    Private m_h_lt1 As Integer
    Private m_h_lt2 As Integer
    Private m_h_la0 As Integer
    Private m_h_st0 As Integer
    Private m_h_ai0 As Integer
    Private m_h_ai1 As Integer
    Private m_h_ds0 As Integer
    ''' <summary>
    ''' Handles of the three block records (m_h_ms, m_h_ps, m_h_ps0), plus the BLOCK and ENDBLK
    ''' entities of the block each one owns, paired by the suffixes 0, 1 and 2.
    ''' </summary>
    Private m_h_ms As Integer
    Private m_h_ps As Integer
    Private m_h_ps0 As Integer
    Private m_h_bl0 As Integer
    Private m_h_eb0 As Integer
    Private m_h_bl1 As Integer
    Private m_h_eb1 As Integer
    Private m_h_bl2 As Integer
    Private m_h_eb2 As Integer
    ''' <summary>
    ''' Handles of the root dictionary (m_h_dic0) and of the named dictionaries it lists in
    ''' ScriviDefaultSectionObjects. Each child writes m_h_dic0 both in its reactor group and as its
    ''' owner.
    ''' </summary>
    Private m_h_dic0 As Integer
    Private m_h_diccol As Integer
    Private m_h_dicgro As Integer
    Private m_h_diclay As Integer
    Private m_h_dicmat As Integer
    Private m_h_dicmls As Integer
    Private m_h_dicpse As Integer
    Private m_h_dicpsn As Integer
    Private m_h_dicsts As Integer
    Private m_h_dichrt As Integer
    Private m_h_dicvad As Integer
    ''' <summary>
    ''' Handles of the extension dictionaries attached to the three LAYOUT objects through code 360.
    ''' </summary>
    Private m_h_dicrt0 As Integer
    Private m_h_dicrt1 As Integer
    Private m_h_dicrt2 As Integer
    ''' <summary>
    ''' Handles of the four XRECORD objects. m_h_xre0 is the root dictionary's DWGPROPS entry, and
    ''' the other three sit one in each layout extension dictionary.
    ''' </summary>
    Private m_h_xre0 As Integer
    Private m_h_xre1 As Integer
    Private m_h_xre2 As Integer
    Private m_h_xre3 As Integer
    ''' <summary>
    ''' Handles of the LAYOUT objects. The block records point to them through LayoutHandle, and
    ''' each layout points back to its block record under code 330.
    ''' </summary>
    Private m_h_lay1 As Integer
    Private m_h_lay2 As Integer
    Private m_h_laym As Integer
    ''' <summary>
    ''' Handles of single objects referenced from dictionaries and records: the STANDARD mline
    ''' style, the plot-style placeholder (also the layer's code 390), the Standard table style and
    ''' the four DICTIONARYVAR objects.
    ''' </summary>
    Private m_h_mls0 As Integer
    Private m_h_plh0 As Integer
    Private m_h_tbs0 As Integer
    Private m_h_dva0 As Integer
    Private m_h_dva1 As Integer
    Private m_h_dva2 As Integer
    Private m_h_dva3 As Integer
    ''' <summary>
    ''' Counter behind ProssimoHandle. It holds the last handle handed out, not the next one.
    ''' </summary>
    Private m_handle As Integer
    '
    Friend Sub New(ByVal sw As IO.StreamWriter, ByVal indcg As Boolean)
        AsmControl.AsmStatusCheck(Me.GetType(), Me, True)
        m_sw = sw
        m_indcg = indcg
        '
        m_h_tvp = 0
        m_h_tlt = 0
        m_h_tla = 0
        m_h_tst = 0
        m_h_tvi = 0
        m_h_tuc = 0
        m_h_tai = 0
        m_h_tds = 0
        m_h_tbr = 0
        m_h_vp0 = 0
        m_h_lt0 = 0
        m_h_lt1 = 0
        m_h_lt2 = 0
        m_h_la0 = 0
        m_h_st0 = 0
        m_h_ai0 = 0
        m_h_ai1 = 0
        m_h_ds0 = 0
        m_h_ms = 0
        m_h_ps = 0
        m_h_ps0 = 0
        m_h_bl0 = 0
        m_h_eb0 = 0
        m_h_bl1 = 0
        m_h_eb1 = 0
        m_h_bl2 = 0
        m_h_eb2 = 0
        m_h_dic0 = 0
        m_h_diccol = 0
        m_h_dicgro = 0
        m_h_diclay = 0
        m_h_dicmat = 0
        m_h_dicmls = 0
        m_h_dicpse = 0
        m_h_dicpsn = 0
        m_h_dicsts = 0
        m_h_dichrt = 0
        m_h_dicvad = 0
        m_h_dicrt0 = 0
        m_h_dicrt1 = 0
        m_h_dicrt2 = 0
        m_h_xre0 = 0
        m_h_xre1 = 0
        m_h_xre2 = 0
        m_h_xre3 = 0
        m_h_lay1 = 0
        m_h_lay2 = 0
        m_h_laym = 0
        m_h_mls0 = 0
        m_h_plh0 = 0
        m_h_tbs0 = 0
        m_h_dva0 = 0
        m_h_dva1 = 0
        m_h_dva2 = 0
        m_h_dva3 = 0
        m_handle = 0
    End Sub
    '
    Friend ReadOnly Property HandleVPortTable() As Integer
        Get
            ' These read-only properties let other code point at the tables, block records and
            ' placeholder without duplicating the numbers. They return 0 until ImpostaHandle has
            ' run.
            Return m_h_tvp
        End Get
    End Property
    Friend ReadOnly Property HandleLTypeTable() As Integer
        Get
            Return m_h_tlt
        End Get
    End Property
    Friend ReadOnly Property HandleLayerTable() As Integer
        Get
            Return m_h_tla
        End Get
    End Property
    Friend ReadOnly Property HandleStyleTable() As Integer
        Get
            Return m_h_tst
        End Get
    End Property
    Friend ReadOnly Property HandleViewTable() As Integer
        Get
            Return m_h_tvi
        End Get
    End Property
    Friend ReadOnly Property HandleUcsTable() As Integer
        Get
            Return m_h_tuc
        End Get
    End Property
    Friend ReadOnly Property HandleAppIdTable() As Integer
        Get
            Return m_h_tai
        End Get
    End Property
    Friend ReadOnly Property HandleDimStyleTable() As Integer
        Get
            Return m_h_tds
        End Get
    End Property
    Friend ReadOnly Property HandleBlockRecordTable() As Integer
        Get
            Return m_h_tbr
        End Get
    End Property
    ''' <summary>
    ''' Block record handles, which GeneraDefaultBlocks uses as owners of the blocks; m_h_ms owns
    ''' the *Model_Space block.
    ''' </summary>
    Friend ReadOnly Property HandleModelSpaceBlockRecord() As Integer
        Get
            Return m_h_ms
        End Get
    End Property
    Friend ReadOnly Property HandlePaperSpaceBlockRecord() As Integer
        Get
            Return m_h_ps
        End Get
    End Property
    Friend ReadOnly Property HandlePaperSpace0BlockRecord() As Integer
        Get
            Return m_h_ps0
        End Get
    End Property
    ''' <summary>
    ''' The same handle that the LAYER record writes under 390 and that the plot style name
    ''' dictionary uses both as its only entry and as its default.
    ''' </summary>
    Friend ReadOnly Property HandlePlotStylePlaceHolder() As Integer
        Get
            Return m_h_plh0
        End Get
    End Property
    '
    Friend Sub ImpostaHandle()
        ' Loads the fixed handle map. These values are cross-referenced throughout the writer
        ' methods (owners, reactors, dictionary entries, layout links), so changing a field here
        ' moves every reference to it at once. However, the values must stay distinct from each
        ' other and from those ProssimoHandle returns.
        m_h_tvp = &H8
        m_h_tlt = &H5
        m_h_tla = &H2
        m_h_tst = &H3
        m_h_tvi = &H6
        m_h_tuc = &H7
        m_h_tai = &H9
        m_h_tds = &HA
        m_h_tbr = &H1

        ' Record handles reach the file as uppercase hex text produced by String.Format with "X",
        ' e.g. &H14 is written as "14" and &H11F as "11F".
        m_h_vp0 = &H11F
        m_h_lt0 = &H14
        m_h_lt1 = &H15
        m_h_lt2 = &H16
        m_h_la0 = &H10
        m_h_st0 = &H11
        m_h_ai0 = &H12
        m_h_ai1 = &H9E
        m_h_ds0 = &H27

        ' Block records and the begin/end handles of their blocks, read by
        ' GeneraDefaultBlockRecord and GeneraDefaultBlocks.
        m_h_ms = &H1F
        m_h_ps = &HD2
        m_h_ps0 = &HD6
        m_h_bl0 = &H20
        m_h_eb0 = &H21
        m_h_bl1 = &HD4
        m_h_eb1 = &HD5
        m_h_bl2 = &HD8
        m_h_eb2 = &HD9

        ' Root dictionary and its named children. The root is written first with owner 0, and each
        ' child names it as reactor and owner.
        m_h_dic0 = &HC
        m_h_diccol = &H6B
        m_h_dicgro = &HD
        m_h_diclay = &H1A
        m_h_dicmat = &H6A
        m_h_dicmls = &H17
        m_h_dicpse = &H19
        m_h_dicpsn = &HE
        m_h_dicsts = &H7E
        m_h_dichrt = &H121
        m_h_dicvad = &H5E

        ' Extension dictionaries of Layout1, Layout2 and Model, in that order (dicrt0, dicrt1,
        ' dicrt2), even though their numeric values are not in that order.
        m_h_dicrt0 = &H124
        m_h_dicrt1 = &H126
        m_h_dicrt2 = &H122

        ' m_h_xre0 belongs to DWGPROPS, while xre1, xre2 and xre3 follow the same Layout1,
        ' Layout2, Model order as the extension dictionaries.
        m_h_xre0 = &H120
        m_h_xre1 = &H125
        m_h_xre2 = &H127
        m_h_xre3 = &H123
        m_h_lay1 = &HD3
        m_h_lay2 = &HD7
        m_h_laym = &H22
        m_h_mls0 = &H18
        m_h_plh0 = &HF
        m_h_tbs0 = &H7F
        m_h_dva0 = &H84
        m_h_dva1 = &H5F
        m_h_dva2 = &H63
        m_h_dva3 = &HE9

        ' The counter starts at &H12C (300), above the highest fixed handle here, &H127 (295).
        ' Handles from ProssimoHandle therefore cannot collide with the map, as long as none of
        ' the fixed values is raised past 300.
        m_handle = &H12C
        '
    End Sub
    Friend Function ProssimoHandle() As Integer
        ' Pre-increments, so the first call after ImpostaHandle returns &H12D (301) and each later
        ' call returns one more. Uniqueness rests only on the starting value set in ImpostaHandle.
        m_handle = m_handle + 1
        Return m_handle
    End Function
    '
    Friend Sub ScriviParametroStr(ByVal gc As Integer, ByVal sv As String)
        ' aggiunge spazi
        If m_indcg Then
            ' Pads the code on the left with spaces to width 3: 5 becomes "  5" and 70 becomes "
            ' 70", while 330 and four-digit codes such as 1001 are left as they are.
            Dim sgc As String = Convert.ToString(gc)
            If sgc.Length < 3 Then
                sgc = New String(" "c, 3 - sgc.Length) & sgc
            End If
            m_sw.WriteLine(sgc)
        Else
            ' Writes the integer with no padding, e.g. code 5 is written as "5".
            m_sw.WriteLine(gc)
        End If
        ' The value always goes on the following line, so each call produces exactly two lines,
        ' and an empty string gives an empty value line.
        m_sw.WriteLine(sv)
    End Sub
    '
    Friend Sub ScriviParametroInt(ByVal gc As Integer, ByVal sv As Integer)
        ' Used for counts and flags; e.g. 256 is written as "256".
        ScriviParametroStr(gc, Convert.ToString(sv))
    End Sub
    '
    Friend Sub ScriviParametroHex(ByVal gc As Integer, ByVal sv As Integer)
        '    composizre numero nel formato X
        ScriviParametroStr(gc, String.Format("{0:X}", sv))
    End Sub
    '
    Friend Sub ScriviParametroReal(ByVal gc As Integer, ByVal sv As Double)
        ' Uses Convert.ToString(Double), so 1.0 is written as "1", 0.0 as "0" and 1.0E+20 as
        ' "1E+20". This differs from the literal strings such as "1.0" that other methods pass
        ' straight to ScriviParametroStr.
        ScriviParametroStr(gc, Convert.ToString(sv))
    End Sub
    '
    Friend Sub ScriviDefaultTableVPort()
        ' Table wrapper: code 0 TABLE, the table name under 2, its handle under 5, owner "0" under
        ' 330, a subclass marker, and under 70 a count that matches the records written before
        ' ENDTAB.
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "VPORT")
        ScriviParametroHex(5, m_h_tvp)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ScriviParametroInt(70, 1)
        ' Writes the single *Active record, which matches the count of 1 above; adding a record
        ' here means raising that count.
        ScriviDefaultVPort()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultVPort(ByRef n() As String, ByRef h() As String)
        ' Returns parallel arrays instead of writing: n(i) is a record name and h(i) is that
        ' record's handle as hex text. A caller can list the default entries without touching the
        ' stream.
        n = New String() {"*Active"}
        h = New String() {String.Format("{0:X}", m_h_vp0)} ' handle
    End Sub
    '
    Friend Sub ScriviDefaultVPort()
        ' parametri Vport - in ordine di Group Code
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ' Takes the name and handle from the array overload, so what is written cannot drift from
        ' what that overload reports.
        ScriviDefaultVPort(names, [handles])
        ScriviParametroStr(0, "VPORT")
        ' The handle is already hex text at this point, so it goes through ScriviParametroStr
        ' rather than ScriviParametroHex. The owner on the next line is the VPORT table handle.
        ScriviParametroStr(5, [handles](0))
        ScriviParametroHex(330, m_h_tvp)
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        ScriviParametroStr(100, "AcDbViewportTableRecord")
        ScriviParametroStr(2, names(0)) ' name
        ScriviParametroStr(70, "0")
        ' From here on, the view geometry is a set of fixed literal strings and is not computed
        ' from any drawing content.
        ScriviParametroStr(10, "0.0")
        ScriviParametroStr(20, "0.0")
        ScriviParametroStr(11, "1.0")
        ScriviParametroStr(21, "1.0")
        ScriviParametroStr(12, "887.64572514819781")
        ScriviParametroStr(22, "534.844161508787")
        ScriviParametroStr(13, "0.0")
        ScriviParametroStr(23, "0.0")
        ScriviParametroStr(14, "10.0")
        ScriviParametroStr(24, "10.0")
        ScriviParametroStr(15, "10.0")
        ScriviParametroStr(25, "10.0")
        ScriviParametroStr(16, "0.0")
        ScriviParametroStr(26, "0.0")
        ScriviParametroStr(36, "1.0")
        ScriviParametroStr(17, "1.0")
        ScriviParametroStr(27, "0.0")
        ScriviParametroStr(37, "0.0")
        ScriviParametroStr(40, "1069.688323017574")
        ScriviParametroStr(41, "1.6596343178621651")
        ScriviParametroStr(42, "50.0")
        ScriviParametroStr(43, "0.0")
        ScriviParametroStr(44, "0.0")
        ScriviParametroStr(50, "0.0")
        ScriviParametroStr(51, "0.0")
        ScriviParametroStr(71, "0")
        ScriviParametroStr(72, "1000")
        ScriviParametroStr(73, "1")
        ScriviParametroStr(74, "2")
        ScriviParametroStr(75, "0")
        ScriviParametroStr(76, "0")
        ScriviParametroStr(77, "0")
        ScriviParametroStr(78, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(65, "1")
        ScriviParametroStr(110, "0.0")
        ScriviParametroStr(120, "0.0")
        ScriviParametroStr(130, "0.0")
        ScriviParametroStr(111, "1.0")
        ScriviParametroStr(121, "0.0")
        ScriviParametroStr(131, "0.0")
        ScriviParametroStr(112, "0.0")
        ScriviParametroStr(122, "1.0")
        ScriviParametroStr(132, "0.0")
        ScriviParametroStr(79, "0")
        ScriviParametroStr(146, "0.0")
    End Sub
    '
    Friend Sub ScriviDefaultTableLType()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "LTYPE")
        ScriviParametroHex(5, m_h_tlt)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Count 3 matches the ByBlock, ByLayer and Continuous records written by
        ' ScriviDefaultLType.
        ScriviParametroInt(70, 3)
        ScriviDefaultLType()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultLType(ByRef n() As String, ByRef h() As String)
        ' Index order matters: 0 is ByBlock, 1 is ByLayer and 2 is Continuous, matched to m_h_lt0,
        ' m_h_lt1 and m_h_lt2. The writer below indexes the arrays by these positions.
        n = New String() {"ByBlock", "ByLayer", "Continuous"}
        h = New String() {String.Format("{0:X}", m_h_lt0), _
                          String.Format("{0:X}", m_h_lt1), _
                          String.Format("{0:X}", m_h_lt2)}
    End Sub
    '
    Friend Sub ScriviDefaultLType()
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ScriviDefaultLType(names, [handles])
        ' Three records are written one after another, and each ends where the next code 0 begins.
        ScriviParametroStr(0, "LTYPE")
        ScriviParametroStr(5, [handles](0))
        ScriviParametroHex(330, m_h_tlt)
        ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
        ScriviParametroStr(100, "AcDbLinetypeTableRecord") ' subclass
        ScriviParametroStr(2, names(0))
        ScriviParametroStr(70, "0")
        ScriviParametroStr(3, "")
        ScriviParametroStr(72, "65")
        ' Each linetype writes a dash count of 0 under 73 and a total length of 0.0 under 40, so
        ' no dash elements follow. Only the description under 3 differs between the records, and
        ' it is empty for the first two.
        ScriviParametroStr(73, "0")
        ScriviParametroStr(40, "0.0")
        ScriviParametroStr(0, "LTYPE")
        ScriviParametroStr(5, [handles](1))
        ScriviParametroHex(330, m_h_tlt)
        ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
        ScriviParametroStr(100, "AcDbLinetypeTableRecord") ' subclass
        ScriviParametroStr(2, names(1))
        ScriviParametroStr(70, "0")
        ScriviParametroStr(3, "")
        ScriviParametroStr(72, "65")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(40, "0.0")
        ScriviParametroStr(0, "LTYPE")
        ScriviParametroStr(5, [handles](2))
        ScriviParametroHex(330, m_h_tlt)
        ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
        ScriviParametroStr(100, "AcDbLinetypeTableRecord") ' subclass
        ScriviParametroStr(2, names(2))
        ScriviParametroStr(70, "0")
        ScriviParametroStr(3, "Solid line")
        ScriviParametroStr(72, "65")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(40, "0.0")
    End Sub
    '
    Friend Sub ScriviDefaultTableLayer()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "LAYER")
        ScriviParametroHex(5, m_h_tla)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' One record, layer "0", which the header names under $CLAYER.
        ScriviParametroInt(70, 1)
        ScriviDefaultLayer()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultLayer(ByRef n() As String, ByRef h() As String)
        n = New String() {"0"}
        ' m_h_la0 = &H10 becomes "10".
        h = New String() {String.Format("{0:X}", m_h_la0)}
    End Sub
    '
    Friend Sub ScriviDefaultLayer()
        ' parametri DefaultLayer - in ordine di Group Code
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ScriviDefaultLayer(names, [handles])
        ScriviParametroStr(0, "LAYER")
        ScriviParametroStr(5, [handles](0))
        ScriviParametroHex(330, m_h_tla)
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        ScriviParametroStr(100, "AcDbLayerTableRecord")
        ScriviParametroStr(2, names(0)) ' name
        ScriviParametroStr(70, "0")
        ' Layer 0 uses colour 7 and linetype "Continuous". That name must exist in the LTYPE table
        ' written by ScriviDefaultLType.
        ScriviParametroStr(62, "7")
        ScriviParametroStr(6, "Continuous")
        ScriviParametroStr(290, "1")
        ScriviParametroStr(370, "-3")
        ' Links the layer to the ACDBPLACEHOLDER object written near the end of the OBJECTS
        ' section.
        ScriviParametroHex(390, m_h_plh0)
    End Sub
    '
    Friend Sub ScriviDefaultTableStyle()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "STYLE")
        ScriviParametroHex(5, m_h_tst)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' One record, "Standard".
        ScriviParametroInt(70, 1)
        ScriviDefaultStyle()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultStyle(ByRef n() As String, ByRef h() As String)
        ' The name "Standard" is also written as a literal by the header ($TEXTSTYLE, $DIMTXSTY)
        ' and by the table style cells, so renaming it here needs those changed as well.
        n = New String() {"Standard"}
        h = New String() {String.Format("{0:X}", m_h_st0)}
    End Sub
    '
    Friend Sub ScriviDefaultStyle()
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ScriviDefaultStyle(names, [handles])
        ScriviParametroStr(0, "STYLE")
        ScriviParametroStr(5, [handles](0))
        ScriviParametroHex(330, m_h_tst)
        ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
        ScriviParametroStr(100, "AcDbTextStyleTableRecord") ' subclass
        ScriviParametroStr(2, names(0)) ' name
        ScriviParametroStr(70, "0")
        ScriviParametroStr(40, "0.0")
        ScriviParametroStr(41, "1.0")
        ScriviParametroStr(50, "0.0")
        ScriviParametroStr(71, "0")
        ScriviParametroStr(42, "2.5")
        ' Font file name under 3, followed by an empty big-font name under 4.
        ScriviParametroStr(3, "txt")
        ScriviParametroStr(4, "")
    End Sub
    '
    Friend Sub ScriviDefaultTableView()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "VIEW")
        ScriviParametroHex(5, m_h_tvi)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Empty table: count 0 and nothing between the header and ENDTAB.
        ScriviParametroInt(70, 0)
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultTableUcs()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "UCS")
        ScriviParametroHex(5, m_h_tuc)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Empty like VIEW. The header's $UCSNAME and $PUCSNAME are empty strings, so no UCS record
        ' is referenced.
        ScriviParametroInt(70, 0)
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultTableAppId()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "APPID")
        ScriviParametroHex(5, m_h_tai)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Count 2 matches the ACAD and ACAD_PSEXT records.
        ScriviParametroInt(70, 2)
        ScriviDefaultAppId()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultAppId(ByRef n() As String, ByRef h() As String)
        ' ACAD_PSEXT is the application name used under 1001 by the Model layout's extended data,
        ' so it has to stay in this list.
        n = New String() {"ACAD", "ACAD_PSEXT"}
        h = New String() {String.Format("{0:X}", m_h_ai0), String.Format("{0:X}", m_h_ai1)}
    End Sub
    '
    Friend Sub ScriviDefaultAppId()
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ScriviDefaultAppId(names, [handles])
        ScriviParametroStr(0, "APPID")
        ScriviParametroStr(5, [handles](0))
        ScriviParametroHex(330, m_h_tai)
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        ScriviParametroStr(100, "AcDbRegAppTableRecord")
        ScriviParametroStr(2, names(0))
        ScriviParametroStr(70, "0")
        ScriviParametroStr(0, "APPID")
        ScriviParametroStr(5, [handles](1))
        ScriviParametroHex(330, m_h_tai)
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        ScriviParametroStr(100, "AcDbRegAppTableRecord")
        ScriviParametroStr(2, names(1))
        ScriviParametroStr(70, "0")
    End Sub
    '
    Friend Sub ScriviDefaultTableDimStyle()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "DIMSTYLE")
        ScriviParametroHex(5, m_h_tds)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ScriviParametroInt(70, 1)
        ' The dim style table carries an extra subclass: 71 gives the number of handles that
        ' follow under 340 (here one), pointing at the ISO-25 record.
        ScriviParametroStr(100, "AcDbDimStyleTable")
        ScriviParametroInt(71, 1)
        ScriviParametroHex(340, m_h_ds0)
        ScriviDefaultDimStyle()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Sub ScriviDefaultDimStyle(ByRef n() As String, ByRef h() As String)
        ' ISO-25 is also the literal the header writes for $DIMSTYLE.
        n = New String() {"ISO-25"}
        h = New String() {String.Format("{0:X}", m_h_ds0)}
    End Sub
    '
    Friend Sub ScriviDefaultDimStyle()
        Dim names() As String = Nothing
        Dim [handles]() As String = Nothing
        ScriviDefaultDimStyle(names, [handles])
        ScriviParametroStr(0, "DIMSTYLE")
        ' DIMSTYLE records carry their handle under 105, not under the code 5 used by the other
        ' records written in this class.
        ScriviParametroStr(105, [handles](0)) ' simbolo
        ScriviParametroHex(330, m_h_tds)
        ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
        ScriviParametroStr(100, "AcDbDimStyleTableRecord") ' subclass
        ScriviParametroStr(2, names(0))
        ScriviParametroStr(70, "0")
        ' Dimension settings are fixed literal strings; none of them is derived from the handle
        ' map or from drawing data.
        ScriviParametroStr(41, "2.5")
        ScriviParametroStr(42, "0.625")
        ScriviParametroStr(43, "3.75")
        ScriviParametroStr(44, "1.25")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(74, "0")
        ScriviParametroStr(77, "1")
        ScriviParametroStr(78, "8")
        ScriviParametroStr(140, "2.5")
        ScriviParametroStr(141, "2.5")
        ScriviParametroStr(143, "0.03937007874016")
        ScriviParametroStr(147, "0.625")
        ScriviParametroStr(171, "3")
        ScriviParametroStr(172, "1")
        ScriviParametroStr(271, "2")
        ScriviParametroStr(272, "2")
        ScriviParametroStr(274, "3")
        ScriviParametroStr(278, "44")
        ScriviParametroStr(283, "0")
        ScriviParametroStr(284, "8")
        ' The literal "11" equals m_h_st0 (&H11) written in hex, which is the Standard text style
        ' handle. It is not read from the field, so the two must change together.
        ScriviParametroStr(340, "11")
    End Sub
    '
    Friend Sub ScriviDefaultTableBlockRecord()
        ScriviParametroStr(0, "TABLE")
        ScriviParametroStr(2, "BLOCK_RECORD")
        ScriviParametroHex(5, m_h_tbr)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Count 3 matches the three elements returned by GeneraDefaultBlockRecord.
        ScriviParametroInt(70, 3)
        ScriviDefaultBlockRecord()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    '
    Friend Function GeneraDefaultBlockRecord() As Dxf.DXFBlockRecord()
        ' Dim v(2) gives indexes 0 to 2, so three records: *Model_Space, *Paper_Space and
        ' *Paper_Space0. Each is owned by the block record table.
        Dim v(2) As Dxf.DXFBlockRecord
        v(0) = New Dxf.DXFBlockRecord
        v(0).Handle = String.Format("{0:X}", m_h_ms)
        v(0).OwnerHandle = String.Format("{0:X}", m_h_tbr)
        v(0).Name = "*Model_Space"
        ' LayoutHandle links each record to its LAYOUT object: model to m_h_laym, *Paper_Space to
        ' m_h_lay1 and *Paper_Space0 to m_h_lay2. Each layout names its record back under 330.
        v(0).LayoutHandle = String.Format("{0:X}", m_h_laym)

        v(1) = New Dxf.DXFBlockRecord
        v(1).Handle = String.Format("{0:X}", m_h_ps)
        v(1).OwnerHandle = String.Format("{0:X}", m_h_tbr)
        v(1).Name = "*Paper_Space"
        v(1).LayoutHandle = String.Format("{0:X}", m_h_lay1)

        v(2) = New Dxf.DXFBlockRecord
        v(2).Handle = String.Format("{0:X}", m_h_ps0)
        v(2).OwnerHandle = String.Format("{0:X}", m_h_tbr)
        v(2).Name = "*Paper_Space0"
        v(2).LayoutHandle = String.Format("{0:X}", m_h_lay2)

        Return v
    End Function
    ''' <summary>
    ''' Writes whatever GeneraDefaultBlockRecord returns, so the record data has one source, and the
    ''' loop follows the array length.
    ''' </summary>
    Friend Sub ScriviDefaultBlockRecord()
        'vettore degli oggetti BlockRecord
        Dim v As Dxf.DXFBlockRecord() = Me.GeneraDefaultBlockRecord()
        ' scrittura dati
        ' parametri BlockRecord - in ordine di Group Code
        For i As Integer = 0 To v.Length - 1
            ' Values in the record objects are already hex text, which is why codes 5, 330 and 340
            ' go through ScriviParametroStr.
            ScriviParametroStr(0, "BLOCK_RECORD")
            ScriviParametroStr(5, v(i).Handle)
            ScriviParametroStr(330, v(i).OwnerHandle)
            ScriviParametroStr(100, "AcDbSymbolTableRecord") ' subclass
            ScriviParametroStr(100, "AcDbBlockTableRecord") ' subclass
            ScriviParametroStr(2, v(i).Name) ' name
            ScriviParametroStr(340, v(i).LayoutHandle)
        Next
    End Sub
    '
    Friend Sub ScriviDefaultSectionHeader(ByVal hs As Integer)
        'Hs handle seed
        ScriviParametroStr(0, "SECTION")
        ' Each header variable is a code 9 name followed by the pairs that hold its value.
        ScriviParametroStr(2, "HEADER")
        ScriviParametroStr(9, "$ACADVER")
        ' Format version string, written verbatim.
        ScriviParametroStr(1, "AC1015")
        ScriviParametroStr(9, "$EXTMIN")
        ' Extents are written the wrong way round on purpose of the values given: the minimum is
        ' 1E+20 and the maximum is -1E+20, so the minimum is above the maximum. Limits are both
        ' set to the origin.
        ScriviParametroReal(10, 1.0E+20)
        ScriviParametroReal(20, 1.0E+20)
        ScriviParametroReal(30, 1.0E+20)
        ScriviParametroStr(9, "$EXTMAX")
        ScriviParametroReal(10, -1.0E+20)
        ScriviParametroReal(20, -1.0E+20)
        ScriviParametroReal(30, -1.0E+20)
        ScriviParametroStr(9, "$LIMMIN")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroStr(9, "$LIMMAX")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroStr(9, "$ORTHOMODE")
        ScriviParametroInt(70, 0)
        ScriviParametroStr(9, "$REGENMODE")
        ScriviParametroInt(70, 1)
        ScriviParametroStr(9, "$FILLMODE")
        ScriviParametroInt(70, 1)
        ScriviParametroStr(9, "$QTEXTMODE")
        ScriviParametroInt(70, 0)
        ScriviParametroStr(9, "$LTSCALE")
        ScriviParametroReal(40, 1.0)
        ScriviParametroStr(9, "$TEXTSIZE")
        ScriviParametroReal(40, 10.0)
        ScriviParametroStr(9, "$TEXTSTYLE")
        ' The header names text style Standard, layer "0", linetype ByLayer and dim style ISO-25
        ' as literals. These refer to records from the table writers, so a renamed record needs
        ' the matching line here updated.
        ScriviParametroStr(7, "Standard")
        ScriviParametroStr(9, "$CLAYER")
        ScriviParametroStr(8, "0")
        ScriviParametroStr(9, "$CELTYPE")
        ScriviParametroStr(6, "ByLayer")
        ScriviParametroStr(9, "$CECOLOR")
        ScriviParametroInt(62, 256)
        ScriviParametroStr(9, "$CELTSCALE")
        ScriviParametroReal(40, 1.0)
        ScriviParametroStr(9, "$DIMSCALE")
        ScriviParametroReal(40, 1.0)
        ScriviParametroStr(9, "$DIMSTYLE")
        ScriviParametroStr(2, "ISO-25")
        ScriviParametroStr(9, "$DIMTXSTY")
        ScriviParametroStr(7, "Standard")
        ScriviParametroStr(9, "$ANGBASE")
        ScriviParametroReal(50, 0.0)
        ScriviParametroStr(9, "$ANGDIR")
        ScriviParametroInt(70, 0)
        ScriviParametroStr(9, "$HANDSEED")
        ' Writes whatever the caller passes, in hex like the other handles; e.g. 301 becomes
        ' "12D". This method does not read m_handle itself.
        ScriviParametroHex(5, hs)
        ScriviParametroStr(9, "$UCSBASE")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$UCSNAME")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$UCSORG")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$UCSXDIR")
        ScriviParametroReal(10, 1.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$UCSYDIR")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 1.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$PUCSBASE")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$PUCSNAME")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$PUCSORG")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$PUCSXDIR")
        ScriviParametroReal(10, 1.0)
        ScriviParametroReal(20, 0.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$PUCSYDIR")
        ScriviParametroReal(10, 0.0)
        ScriviParametroReal(20, 1.0)
        ScriviParametroReal(30, 0.0)
        ScriviParametroStr(9, "$WORLDVIEW")
        ScriviParametroInt(70, 1)
        ScriviParametroStr(9, "$PDMODE")
        ScriviParametroInt(70, 0)
        ScriviParametroStr(9, "$PDSIZE")
        ScriviParametroReal(40, 0.0)
        ' Closes the HEADER section; the caller starts the next section.
        ScriviParametroStr(0, "ENDSEC")
    End Sub
    '
    Friend Sub ScriviDefaultSectionClasses()
        ' Declares five classes, one for each non-plain object type written by
        ' ScriviDefaultSectionObjects: dictionary with default, placeholder, layout, dictionary
        ' variable and table style.
        ScriviParametroStr(0, "SECTION")
        ScriviParametroStr(2, "CLASSES")
        ScriviParametroStr(0, "CLASS")
        ' Each class record gives the record name under 1 (the text used after code 0 in OBJECTS),
        ' the class name under 2, the application under 3, then codes 90, 280 and 281.
        ScriviParametroStr(1, "ACDBDICTIONARYWDFLT")
        ScriviParametroStr(2, "AcDbDictionaryWithDefault")
        ScriviParametroStr(3, "ObjectDBX Classes")
        ScriviParametroStr(90, "0")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(0, "CLASS")
        ScriviParametroStr(1, "ACDBPLACEHOLDER")
        ScriviParametroStr(2, "AcDbPlaceHolder")
        ScriviParametroStr(3, "ObjectDBX Classes")
        ScriviParametroStr(90, "0")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(0, "CLASS")
        ScriviParametroStr(1, "LAYOUT")
        ScriviParametroStr(2, "AcDbLayout")
        ScriviParametroStr(3, "ObjectDBX Classes")
        ScriviParametroStr(90, "0")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(0, "CLASS")
        ScriviParametroStr(1, "DICTIONARYVAR")
        ScriviParametroStr(2, "AcDbDictionaryVar")
        ScriviParametroStr(3, "ObjectDBX Classes")
        ScriviParametroStr(90, "0")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(0, "CLASS")
        ScriviParametroStr(1, "TABLESTYLE")
        ScriviParametroStr(2, "AcDbTableStyle")
        ScriviParametroStr(3, "ObjectDBX Classes")
        ' TABLESTYLE is the only class with a non-zero value under 90; the others write "0".
        ScriviParametroStr(90, "2047")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")
        ScriviParametroStr(0, "ENDSEC")
    End Sub
    '
    Friend Function GeneraDefaultBlocks() As Dxf.DXFBlock()
        ' New Dxf.DXFBlock(2) {} gives three slots. Each block is owned by the block record at the
        ' same index in GeneraDefaultBlockRecord and uses the same name.
        Dim bk() As Dxf.DXFBlock = New Dxf.DXFBlock(2) {}
        ' blocco modello
        bk(0) = New Dxf.DXFBlock
        bk(0).Handle = String.Format("{0:X}", m_h_bl0)
        bk(0).OwnerHandle = String.Format("{0:X}", m_h_ms)
        ' Space 0 marks the model space block, while the two paper space blocks use 1. The end
        ' marker repeats the same value in EndBlockSpace.
        bk(0).Space = 0
        bk(0).LayerName = "0"

        bk(0).Name = "*Model_Space"
        bk(0).Flags = Dxf.DXFBlockFlags.Zero
        ' punto bas deve
        bk(0).BasePoint.X = 0.0
        bk(0).BasePoint.Y = 0.0
        bk(0).BasePoint.Z = 0.0

        bk(0).Description = String.Empty
        bk(0).XRefPathName = String.Empty
        ' block end
        bk(0).EndBlockHandle = String.Format("{0:X}", m_h_eb0)
        bk(0).EndBlockSpace = 0
        bk(0).EndBlockLayerName = "0"
        '
        ' blocco presentazione
        bk(1) = New Dxf.DXFBlock
        bk(1).Handle = String.Format("{0:X}", m_h_bl1)
        bk(1).OwnerHandle = String.Format("{0:X}", m_h_ps)
        ' Paper space block, owned by the *Paper_Space record m_h_ps.
        bk(1).Space = 1
        bk(1).LayerName = "0"

        bk(1).Name = "*Paper_Space"
        bk(1).Flags = Dxf.DXFBlockFlags.Zero
        ' punto bas deve
        bk(1).BasePoint.X = 0.0
        bk(1).BasePoint.Y = 0.0
        bk(1).BasePoint.Z = 0.0

        bk(1).Description = String.Empty
        bk(1).XRefPathName = String.Empty
        ' block end
        bk(1).EndBlockHandle = String.Format("{0:X}", m_h_eb1)
        bk(1).EndBlockSpace = 1
        bk(1).EndBlockLayerName = "0"
        '
        ' blocco presentazione 0
        bk(2) = New Dxf.DXFBlock
        bk(2).Handle = String.Format("{0:X}", m_h_bl2)
        bk(2).OwnerHandle = String.Format("{0:X}", m_h_ps0)
        ' Second paper space block, owned by *Paper_Space0 (m_h_ps0). It is also written with
        ' space 1.
        bk(2).Space = 1
        bk(2).LayerName = "0"

        bk(2).Name = "*Paper_Space0"
        bk(2).Flags = Dxf.DXFBlockFlags.Zero
        ' punto bas deve
        bk(2).BasePoint.X = 0.0
        bk(2).BasePoint.Y = 0.0
        bk(2).BasePoint.Z = 0.0

        bk(2).Description = String.Empty
        bk(2).XRefPathName = String.Empty
        ' block end
        bk(2).EndBlockHandle = String.Format("{0:X}", m_h_eb2)
        bk(2).EndBlockSpace = 1
        bk(2).EndBlockLayerName = "0"
        '
        Return bk
        '
    End Function
    '
    Friend Sub ScriviDefaultSectionBlocks()
        ' vettore blocchi standard
        Dim bk() As Dxf.DXFBlock = GeneraDefaultBlocks()
        '
        ScriviParametroStr(0, "SECTION")
        ScriviParametroStr(2, "BLOCKS")
        ' parametri blocco - 
        For i As Integer = 0 To bk.Length - 1
            ' hader blocco
            ScriviParametroStr(0, "BLOCK")
            ' Each block is a BLOCK header immediately followed by its ENDBLK, with no entities
            ' between them. The name is written twice, under 2 and under 3.
            ScriviParametroStr(5, bk(i).Handle)
            ScriviParametroStr(330, bk(i).OwnerHandle)
            ScriviParametroStr(100, "AcDbEntity")
            ScriviParametroInt(67, bk(i).Space)
            ScriviParametroStr(8, bk(i).LayerName)
            ScriviParametroStr(100, "AcDbBlockBegin")
            ScriviParametroStr(2, bk(i).Name)
            ' Flags goes out through ScriviParametroInt as the enum's integer value; all three
            ' blocks use DXFBlockFlags.Zero.
            ScriviParametroInt(70, bk(i).Flags)
            ' Base point coordinates go through ScriviParametroReal, so 0.0 appears as "0".
            ScriviParametroReal(10, bk(i).BasePoint.X)
            ScriviParametroReal(20, bk(i).BasePoint.Y)
            ScriviParametroReal(30, bk(i).BasePoint.Z)
            ScriviParametroStr(3, bk(i).Name)
            ScriviParametroStr(4, bk(i).Description)
            ScriviParametroStr(1, bk(i).XRefPathName)
            ' hader block end
            ScriviParametroStr(0, "ENDBLK")
            ScriviParametroStr(5, bk(i).EndBlockHandle)
            ' ENDBLK reuses the block's owner handle, so the block and its end marker belong to
            ' the same block record.
            ScriviParametroStr(330, bk(i).OwnerHandle)
            ScriviParametroStr(100, "AcDbEntity")
            ScriviParametroInt(67, bk(i).EndBlockSpace)
            ScriviParametroStr(8, bk(i).EndBlockLayerName)
            ScriviParametroStr(100, "AcDbBlockEnd")
        Next
        '
        ScriviParametroStr(0, "ENDSEC")
    End Sub
    '
    Friend Sub ScriviDefaultSectionObjects()
        ' OBJECTS begins with the root dictionary. It has owner "0" and one named entry per child,
        ' each a code 3 name followed by a code 350 handle.
        ScriviParametroStr(0, "SECTION")
        '
        ScriviParametroStr(2, "OBJECTS")
        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dic0)
        ScriviParametroStr(330, "0")
        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "ACAD_COLOR")
        ScriviParametroHex(350, m_h_diccol)
        ScriviParametroStr(3, "ACAD_GROUP")
        ScriviParametroHex(350, m_h_dicgro)
        ScriviParametroStr(3, "ACAD_LAYOUT")
        ScriviParametroHex(350, m_h_diclay)
        ScriviParametroStr(3, "ACAD_MATERIAL")
        ScriviParametroHex(350, m_h_dicmat)
        ScriviParametroStr(3, "ACAD_MLINESTYLE")
        ScriviParametroHex(350, m_h_dicmls)

        ScriviParametroStr(3, "ACAD_PLOTSETTINGS")
        ScriviParametroHex(350, m_h_dicpse)
        ScriviParametroStr(3, "ACAD_PLOTSTYLENAME")
        ScriviParametroHex(350, m_h_dicpsn)
        ScriviParametroStr(3, "ACAD_TABLESTYLE")
        ScriviParametroHex(350, m_h_dicsts)
        ScriviParametroStr(3, "ACDBHEADERROUNDTRIPXREC")
        ScriviParametroHex(350, m_h_dichrt)
        ScriviParametroStr(3, "AcDbVariableDictionary")
        ScriviParametroHex(350, m_h_dicvad)

        ScriviParametroStr(3, "DWGPROPS")
        ' DWGPROPS maps to the XRECORD m_h_xre0, which is written later in this section.
        ScriviParametroHex(350, m_h_xre0)

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_diccol)

        ' Each child dictionary has the same shape: its handle, a reactor group naming the root,
        ' the root again as owner under 330, the subclass and 281. Entries follow only where the
        ' dictionary has any.
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicgro)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_diclay)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ' The layout dictionary maps Layout1, Layout2 and Model to m_h_lay1, m_h_lay2 and
        ' m_h_laym. These are the same handles the block records carry as LayoutHandle.
        ScriviParametroStr(3, "Layout1")
        ScriviParametroHex(350, m_h_lay1)
        ScriviParametroStr(3, "Layout2")
        ScriviParametroHex(350, m_h_lay2)
        ScriviParametroStr(3, "Model")
        ScriviParametroHex(350, m_h_laym)
        '
        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicmat)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicmls)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "Standard")
        ' The Standard entry resolves to the MLINESTYLE object written after the layouts.
        ScriviParametroHex(350, m_h_mls0)

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicpse)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")

        ' The plot style name dictionary uses the ACDBDICTIONARYWDFLT type declared in CLASSES.
        ' Both its only entry and its default under 340 point at the placeholder m_h_plh0.
        ScriviParametroStr(0, "ACDBDICTIONARYWDFLT")
        ScriviParametroHex(5, m_h_dicpsn)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "Normal")
        ScriviParametroHex(350, m_h_plh0)

        ScriviParametroStr(100, "AcDbDictionaryWithDefault")
        ScriviParametroHex(340, m_h_plh0)

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicsts)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "Standard")
        ' Entry pointing at the TABLESTYLE object m_h_tbs0.
        ScriviParametroHex(350, m_h_tbs0)

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dichrt)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")

        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicvad)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dic0)

        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(281, "1")
        ' Four variables, each mapped to a DICTIONARYVAR written further down: CTABLESTYLE to
        ' m_h_dva0 ("STANDARD"), DIMASSOC to m_h_dva1 ("2"), HIDETEXT to m_h_dva2 ("1") and
        ' PROJECTNAME to m_h_dva3 (empty).
        ScriviParametroStr(3, "CTABLESTYLE")
        ScriviParametroHex(350, m_h_dva0)
        ScriviParametroStr(3, "DIMASSOC")
        ScriviParametroHex(350, m_h_dva1)
        ScriviParametroStr(3, "HIDETEXT")
        ScriviParametroHex(350, m_h_dva2)
        ScriviParametroStr(3, "PROJECTNAME")
        ScriviParametroHex(350, m_h_dva3)
        ' The XRECORD listed by the root as DWGPROPS; its reactor group names the root dictionary.
        ScriviParametroStr(0, "XRECORD")
        ScriviParametroHex(5, m_h_xre0)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dic0)
        ScriviParametroStr(102, "}")

        ScriviParametroStr(100, "AcDbXrecord")
        ScriviParametroStr(280, "1")
        ' Contents are fixed literals; the numbers under 40, 41 and 42 are written verbatim as
        ' text.
        ScriviParametroStr(1, "DWGPROPS COOKIE")
        ScriviParametroStr(2, "")
        ScriviParametroStr(3, "")
        ScriviParametroStr(4, "")
        ScriviParametroStr(5, "")
        ScriviParametroStr(6, "")
        ScriviParametroStr(7, "")
        ScriviParametroStr(8, "Autodesk")
        ScriviParametroStr(9, "")
        ScriviParametroStr(300, "=")
        ScriviParametroStr(301, "=")
        ScriviParametroStr(302, "=")
        ScriviParametroStr(303, "=")
        ScriviParametroStr(304, "=")
        ScriviParametroStr(305, "=")
        ScriviParametroStr(306, "=")
        ScriviParametroStr(307, "=")
        ScriviParametroStr(308, "=")
        ScriviParametroStr(309, "=")
        ScriviParametroStr(40, "0.0023916782407407")
        ScriviParametroStr(41, "2454158.60687897")
        ScriviParametroStr(42, "2454160.432778137")
        ScriviParametroStr(1, "")
        ScriviParametroStr(90, "0")

        ' Three LAYOUT objects follow in the order Layout1, Layout2, Model. Each opens with an
        ' extension dictionary group (360) and a reactor group naming the layout dictionary
        ' m_h_diclay, which is also its owner.
        ScriviParametroStr(0, "LAYOUT")
        ScriviParametroHex(5, m_h_lay1)
        ScriviParametroStr(102, "{ACAD_XDICTIONARY")
        ScriviParametroHex(360, m_h_dicrt0)
        ScriviParametroStr(102, "}")

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_diclay)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_diclay)

        ' Plot settings are fixed literals and are identical for Layout1 and Layout2 except for
        ' the value under 74 (0 here, 5 for Layout2).
        ScriviParametroStr(100, "AcDbPlotSettings")
        ScriviParametroStr(1, "")
        ScriviParametroStr(2, "C:\Documents and Settings\utente\Application Data\Autodesk\AutoCAD 2005\R16.1\enu\plotters\Default Windows System Printer.pc3")
        ScriviParametroStr(4, "")
        ScriviParametroStr(6, "")
        ScriviParametroStr(40, "0.0")
        ScriviParametroStr(41, "0.0")
        ScriviParametroStr(42, "0.0")
        ScriviParametroStr(43, "0.0")
        ScriviParametroStr(44, "0.0")
        ScriviParametroStr(45, "0.0")
        ScriviParametroStr(46, "0.0")
        ScriviParametroStr(47, "0.0")
        ScriviParametroStr(48, "0.0")
        ScriviParametroStr(49, "0.0")
        ScriviParametroStr(140, "0.0")
        ScriviParametroStr(141, "0.0")
        ScriviParametroStr(142, "1.0")
        ScriviParametroStr(143, "1.0")
        ScriviParametroStr(70, "688")
        ScriviParametroStr(72, "0")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(74, "0")
        ScriviParametroStr(7, "")
        ScriviParametroStr(75, "16")
        ScriviParametroStr(147, "1.0")
        ScriviParametroStr(148, "0.0")
        ScriviParametroStr(149, "0.0")

        ' Layout part: the name under 1, tab order under 71 (Layout1 1, Layout2 2, Model 0), and
        ' the owning block record under the final 330.
        ScriviParametroStr(100, "AcDbLayout")
        ScriviParametroStr(1, "Layout1")
        ScriviParametroStr(70, "1")
        ScriviParametroStr(71, "1")
        ScriviParametroStr(10, "0.0")
        ScriviParametroStr(20, "0.0")
        ScriviParametroStr(11, "12.0")
        ScriviParametroStr(21, "9.0")
        ScriviParametroStr(12, "0.0")
        ScriviParametroStr(22, "0.0")
        ScriviParametroStr(32, "0.0")
        ScriviParametroStr(14, "0.0")
        ScriviParametroStr(24, "0.0")
        ScriviParametroStr(34, "0.0")
        ScriviParametroStr(15, "0.0")
        ScriviParametroStr(25, "0.0")
        ScriviParametroStr(35, "0.0")
        ScriviParametroStr(146, "0.0")
        ScriviParametroStr(13, "0.0")
        ScriviParametroStr(23, "0.0")
        ScriviParametroStr(33, "0.0")
        ScriviParametroStr(16, "1.0")
        ScriviParametroStr(26, "0.0")
        ScriviParametroStr(36, "0.0")
        ScriviParametroStr(17, "0.0")
        ScriviParametroStr(27, "1.0")
        ScriviParametroStr(37, "0.0")
        ScriviParametroStr(76, "0")
        ' Back-link to the *Paper_Space block record, whose LayoutHandle is m_h_lay1.
        ScriviParametroHex(330, m_h_ps)
        '
        ScriviParametroStr(0, "LAYOUT")
        ScriviParametroHex(5, m_h_lay2)

        ScriviParametroStr(102, "{ACAD_XDICTIONARY")
        ' Layout2 gets its own extension dictionary, m_h_dicrt1, which names m_h_lay2 as its
        ' owner.
        ScriviParametroHex(360, m_h_dicrt1)
        ScriviParametroStr(102, "}")

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_diclay)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_diclay)

        ScriviParametroStr(100, "AcDbPlotSettings")
        ScriviParametroStr(1, "")
        ScriviParametroStr(2, "C:\Documents and Settings\utente\Application Data\Autodesk\AutoCAD 2005\R16.1\enu\plotters\Default Windows System Printer.pc3")
        ScriviParametroStr(4, "")
        ScriviParametroStr(6, "")
        ScriviParametroStr(40, "0.0")
        ScriviParametroStr(41, "0.0")
        ScriviParametroStr(42, "0.0")
        ScriviParametroStr(43, "0.0")
        ScriviParametroStr(44, "0.0")
        ScriviParametroStr(45, "0.0")
        ScriviParametroStr(46, "0.0")
        ScriviParametroStr(47, "0.0")
        ScriviParametroStr(48, "0.0")
        ScriviParametroStr(49, "0.0")
        ScriviParametroStr(140, "0.0")
        ScriviParametroStr(141, "0.0")
        ScriviParametroStr(142, "1.0")
        ScriviParametroStr(143, "1.0")
        ScriviParametroStr(70, "688")
        ScriviParametroStr(72, "0")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(74, "5")
        ScriviParametroStr(7, "")
        ScriviParametroStr(75, "16")
        ScriviParametroStr(147, "1.0")
        ScriviParametroStr(148, "0.0")
        ScriviParametroStr(149, "0.0")

        ScriviParametroStr(100, "AcDbLayout")
        ScriviParametroStr(1, "Layout2")
        ScriviParametroStr(70, "1")
        ScriviParametroStr(71, "2")
        ScriviParametroStr(10, "0.0")
        ScriviParametroStr(20, "0.0")
        ScriviParametroStr(11, "12.0")
        ScriviParametroStr(21, "9.0")
        ScriviParametroStr(12, "0.0")
        ScriviParametroStr(22, "0.0")
        ScriviParametroStr(32, "0.0")
        ScriviParametroStr(14, "0.0")
        ScriviParametroStr(24, "0.0")
        ScriviParametroStr(34, "0.0")
        ScriviParametroStr(15, "0.0")
        ScriviParametroStr(25, "0.0")
        ScriviParametroStr(35, "0.0")
        ScriviParametroStr(146, "0.0")
        ScriviParametroStr(13, "0.0")
        ScriviParametroStr(23, "0.0")
        ScriviParametroStr(33, "0.0")
        ScriviParametroStr(16, "1.0")
        ScriviParametroStr(26, "0.0")
        ScriviParametroStr(36, "0.0")
        ScriviParametroStr(17, "0.0")
        ScriviParametroStr(27, "1.0")
        ScriviParametroStr(37, "0.0")
        ScriviParametroStr(76, "0")
        ' Back-link to *Paper_Space0, matching its LayoutHandle m_h_lay2.
        ScriviParametroHex(330, m_h_ps0)
        '
        ScriviParametroStr(0, "LAYOUT")
        ScriviParametroHex(5, m_h_laym)

        ScriviParametroStr(102, "{ACAD_XDICTIONARY")
        ' The Model layout's extension dictionary is m_h_dicrt2, which names m_h_laym as its
        ' owner.
        ScriviParametroHex(360, m_h_dicrt2)
        ScriviParametroStr(102, "}")

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_diclay)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_diclay)

        ' The Model layout's plot settings differ from the paper layouts in device, paper name and
        ' margins. They are also fixed literals.
        ScriviParametroStr(100, "AcDbPlotSettings")
        ScriviParametroStr(1, "")
        ScriviParametroStr(2, "none_device")
        ScriviParametroStr(4, "ISO_A4_(210.00_x_297.00_MM)")
        ScriviParametroStr(6, "")
        ScriviParametroStr(40, "7.5")
        ScriviParametroStr(41, "20")
        ScriviParametroStr(42, "7.5")
        ScriviParametroStr(43, "20.0")
        ScriviParametroStr(44, "210.0")
        ScriviParametroStr(45, "297.0")
        ScriviParametroStr(46, "11.54999923706054")
        ScriviParametroStr(47, "-13.65000009536743")
        ScriviParametroStr(48, "0.0")
        ScriviParametroStr(49, "0.0")
        ScriviParametroStr(140, "0.0")
        ScriviParametroStr(141, "0.0")
        ScriviParametroStr(142, "0.0")
        ScriviParametroStr(143, "8.704084754739808")
        ScriviParametroStr(70, "11952")
        ScriviParametroStr(72, "1")
        ScriviParametroStr(73, "0")
        ScriviParametroStr(74, "0")
        ScriviParametroStr(7, "")
        ScriviParametroStr(75, "0")
        ScriviParametroStr(147, "0.1148885871608098")
        ScriviParametroStr(148, "0.0")
        ScriviParametroStr(149, "0.0")

        ScriviParametroStr(100, "AcDbLayout")
        ScriviParametroStr(1, "Model")
        ScriviParametroStr(70, "1")
        ScriviParametroStr(71, "0")
        ScriviParametroStr(10, "0.0")
        ScriviParametroStr(20, "0.0")
        ScriviParametroStr(11, "12.0")
        ScriviParametroStr(21, "9.0")
        ScriviParametroStr(12, "0.0")
        ScriviParametroStr(22, "0.0")
        ScriviParametroStr(32, "0.0")
        ScriviParametroStr(14, "0.0")
        ScriviParametroStr(24, "0.0")
        ScriviParametroStr(34, "0.0")
        ScriviParametroStr(15, "0.0")
        ScriviParametroStr(25, "0.0")
        ScriviParametroStr(35, "0.0")
        ScriviParametroStr(146, "0.0")
        ScriviParametroStr(13, "0.0")
        ScriviParametroStr(23, "0.0")
        ScriviParametroStr(33, "0.0")
        ScriviParametroStr(16, "1.0")
        ScriviParametroStr(26, "0.0")
        ScriviParametroStr(36, "0.0")
        ScriviParametroStr(17, "0.0")
        ScriviParametroStr(27, "0.0")
        ScriviParametroStr(37, "0.0")
        ScriviParametroStr(76, "0")
        ' Back-link to *Model_Space, matching its LayoutHandle m_h_laym.
        ScriviParametroHex(330, m_h_ms)

        ' Extended data keyed by ACAD_PSEXT, the second APPID record. The group runs from the 1001
        ' name to the 1070 value.
        ScriviParametroStr(1001, "ACAD_PSEXT") ' XDATA: start
        ScriviParametroStr(1000, "None")
        ScriviParametroStr(1000, "None")
        ScriviParametroStr(1000, "Not applicable")
        ScriviParametroStr(1000, "The layout will not be plotted unless a new plotter configuration name is selected.")
        ScriviParametroStr(1070, "0") ' XDATA: end

        ' Owned by the mline style dictionary m_h_dicmls, which lists it as Standard.
        ScriviParametroStr(0, "MLINESTYLE")
        ScriviParametroHex(5, m_h_mls0)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicmls)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicmls)
        ScriviParametroStr(100, "AcDbMlineStyle")
        ScriviParametroStr(2, "STANDARD")
        ScriviParametroStr(70, "0")
        ScriviParametroStr(62, "256")
        ScriviParametroStr(51, "90.0")
        ScriviParametroStr(52, "90.0")

        ' Element count 2, followed by exactly two groups of offset (49), colour (62) and linetype
        ' (6), at +0.5 and -0.5. Adding an element needs the count raised.
        ScriviParametroStr(71, "2")
        ScriviParametroStr(49, "0.5")
        ScriviParametroStr(62, "256")
        ScriviParametroStr(6, "BYLAYER")
        ScriviParametroStr(49, "-0.5")
        ScriviParametroStr(62, "256")
        ScriviParametroStr(6, "BYLAYER")

        ' The placeholder has only its handle and a reactor/owner pair naming the plot style name
        ' dictionary. Both the LAYER record and that dictionary point at it.
        ScriviParametroStr(0, "ACDBPLACEHOLDER")
        ScriviParametroHex(5, m_h_plh0)

        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicpsn)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicpsn)

        ' Uses the TABLESTYLE type declared in CLASSES and is owned by the table style dictionary
        ' m_h_dicsts.
        ScriviParametroStr(0, "TABLESTYLE")
        ScriviParametroHex(5, m_h_tbs0)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicsts)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicsts)

        ScriviParametroStr(100, "AcDbTableStyle")
        ScriviParametroStr(3, "Standard")
        ScriviParametroStr(70, "0")
        ScriviParametroStr(71, "0")
        ScriviParametroStr(40, "1.5")
        ScriviParametroStr(41, "1.5")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(281, "0")

        ' Three cell-style groups follow, each opened by code 7 "Standard" and closed by code 69.
        ' They differ only under 140 (4.5, 6.0, 4.5) and 170 (2, 5, 5).
        ScriviParametroStr(7, "Standard")
        ScriviParametroStr(140, "4.5")
        ScriviParametroStr(170, "2")
        ScriviParametroStr(62, "0")
        ScriviParametroStr(63, "7")
        ScriviParametroStr(283, "0")
        ScriviParametroStr(274, "-2")
        ScriviParametroStr(284, "1")
        ScriviParametroStr(64, "0")
        ScriviParametroStr(275, "-2")
        ScriviParametroStr(285, "1")
        ScriviParametroStr(65, "0")
        ScriviParametroStr(276, "-2")
        ScriviParametroStr(286, "1")
        ScriviParametroStr(66, "0")
        ScriviParametroStr(277, "-2")
        ScriviParametroStr(287, "1")
        ScriviParametroStr(67, "0")
        ScriviParametroStr(278, "-2")
        ScriviParametroStr(288, "1")
        ScriviParametroStr(68, "0")
        ScriviParametroStr(279, "-2")
        ScriviParametroStr(289, "1")
        ScriviParametroStr(69, "0")

        ScriviParametroStr(7, "Standard")
        ScriviParametroStr(140, "6.0")
        ScriviParametroStr(170, "5")
        ScriviParametroStr(62, "0")
        ScriviParametroStr(63, "7")
        ScriviParametroStr(283, "0")
        ScriviParametroStr(274, "-2")
        ScriviParametroStr(284, "1")
        ScriviParametroStr(64, "0")
        ScriviParametroStr(275, "-2")
        ScriviParametroStr(285, "1")
        ScriviParametroStr(65, "0")
        ScriviParametroStr(276, "-2")
        ScriviParametroStr(286, "1")
        ScriviParametroStr(66, "0")
        ScriviParametroStr(277, "-2")
        ScriviParametroStr(287, "1")
        ScriviParametroStr(67, "0")
        ScriviParametroStr(278, "-2")
        ScriviParametroStr(288, "1")
        ScriviParametroStr(68, "0")
        ScriviParametroStr(279, "-2")
        ScriviParametroStr(289, "1")
        ScriviParametroStr(69, "0")

        ScriviParametroStr(7, "Standard")
        ScriviParametroStr(140, "4.5")
        ScriviParametroStr(170, "5")
        ScriviParametroStr(62, "0")
        ScriviParametroStr(63, "7")
        ScriviParametroStr(283, "0")
        ScriviParametroStr(274, "-2")
        ScriviParametroStr(284, "1")
        ScriviParametroStr(64, "0")
        ScriviParametroStr(275, "-2")
        ScriviParametroStr(285, "1")
        ScriviParametroStr(65, "0")
        ScriviParametroStr(276, "-2")
        ScriviParametroStr(286, "1")
        ScriviParametroStr(66, "0")
        ScriviParametroStr(277, "-2")
        ScriviParametroStr(287, "1")
        ScriviParametroStr(67, "0")
        ScriviParametroStr(278, "-2")
        ScriviParametroStr(288, "1")
        ScriviParametroStr(68, "0")
        ScriviParametroStr(279, "-2")
        ScriviParametroStr(289, "1")
        ScriviParametroStr(69, "0")
        '
        ScriviParametroStr(0, "DICTIONARYVAR")
        ScriviParametroHex(5, m_h_dva0)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(100, "DictionaryVariables")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(1, "STANDARD")
        '
        ScriviParametroStr(0, "DICTIONARYVAR")
        ScriviParametroHex(5, m_h_dva1)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(100, "DictionaryVariables")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(1, "2")
        '
        ScriviParametroStr(0, "DICTIONARYVAR")
        ScriviParametroHex(5, m_h_dva2)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(100, "DictionaryVariables")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(1, "1")
        '
        ScriviParametroStr(0, "DICTIONARYVAR")
        ScriviParametroHex(5, m_h_dva3)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicvad)
        ScriviParametroStr(100, "DictionaryVariables")
        ScriviParametroStr(280, "0")
        ScriviParametroStr(1, "")
        '
        ScriviParametroStr(0, "DICTIONARY")
        ' Extension dictionary of Layout1, owned by it under 330. It holds one ACAD_XREC_ROUNDTRIP
        ' entry under 360 pointing at m_h_xre1, and the next two dictionaries repeat this for
        ' Layout2 and Model.
        ScriviParametroHex(5, m_h_dicrt0)
        ScriviParametroHex(330, m_h_lay1)
        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(280, "1")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "ACAD_XREC_ROUNDTRIP")
        ScriviParametroHex(360, m_h_xre1)
        '
        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicrt1)
        ScriviParametroHex(330, m_h_lay2)
        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(280, "1")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "ACAD_XREC_ROUNDTRIP")
        ScriviParametroHex(360, m_h_xre2)
        '
        ScriviParametroStr(0, "DICTIONARY")
        ScriviParametroHex(5, m_h_dicrt2)
        ScriviParametroHex(330, m_h_laym)
        ScriviParametroStr(100, "AcDbDictionary")
        ScriviParametroStr(280, "1")
        ScriviParametroStr(281, "1")
        ScriviParametroStr(3, "ACAD_XREC_ROUNDTRIP")
        ScriviParametroHex(360, m_h_xre3)
        '
        ScriviParametroStr(0, "XRECORD")
        ' Three identical XRECORDs, each owned by the extension dictionary that lists it: xre1 by
        ' dicrt0, xre2 by dicrt1 and xre3 by dicrt2.
        ScriviParametroHex(5, m_h_xre1)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicrt0)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicrt0)
        ScriviParametroStr(100, "AcDbXrecord")
        ScriviParametroStr(280, "1")
        ' Contents are name/value pairs: a name under 102 followed by an integer under 70.
        ScriviParametroStr(102, "SHADEPLOT")
        ScriviParametroStr(70, "0")
        ScriviParametroStr(102, "SHADEPLOTRESLEVEL")
        ScriviParametroStr(70, "2")
        ScriviParametroStr(102, "SHADEPLOTCUSTOMDPI")
        ScriviParametroStr(70, "300")
        '
        ScriviParametroStr(0, "XRECORD")
        ScriviParametroHex(5, m_h_xre2)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicrt1)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicrt1)
        ScriviParametroStr(100, "AcDbXrecord")
        ScriviParametroStr(280, "1")
        ScriviParametroStr(102, "SHADEPLOT")
        ScriviParametroStr(70, "0")
        ScriviParametroStr(102, "SHADEPLOTRESLEVEL")
        ScriviParametroStr(70, "2")
        ScriviParametroStr(102, "SHADEPLOTCUSTOMDPI")
        ScriviParametroStr(70, "300")
        '
        ScriviParametroStr(0, "XRECORD")
        ScriviParametroHex(5, m_h_xre3)
        ScriviParametroStr(102, "{ACAD_REACTORS")
        ScriviParametroHex(330, m_h_dicrt2)
        ScriviParametroStr(102, "}")
        ScriviParametroHex(330, m_h_dicrt2)
        ScriviParametroStr(100, "AcDbXrecord")
        ScriviParametroStr(280, "1")
        ScriviParametroStr(102, "SHADEPLOT")
        ScriviParametroStr(70, "0")
        ScriviParametroStr(102, "SHADEPLOTRESLEVEL")
        ScriviParametroStr(70, "2")
        ScriviParametroStr(102, "SHADEPLOTCUSTOMDPI")
        ScriviParametroStr(70, "300")
        '
        ScriviParametroStr(0, "ENDSEC")
    End Sub
    '
End Class
