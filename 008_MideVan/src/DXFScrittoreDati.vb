'********************************************"
'   CLASSE PER GESTIRE LA SCRITTURA           *"
'   DATI DEL FILE DXF                         *"
'*******************************************"
Friend NotInheritable Class DXFScrittoreDati
    Inherits DXFScrittore
    'COSTRUTTORE
    Friend Sub New(ByVal sw As System.IO.StreamWriter, ByVal indcg As Boolean)
        MyBase.New(sw, indcg)
    End Sub

#Region "SEZIONI"
    Friend Sub ScriviSection(ByVal st As Dxf.DXFSectionType)
        'SCRIVO LA DICITURA SECTION
        ScriviParametroStr(0, "SECTION")
        ' A value that matches no Case writes "0 SECTION" with no group 2 name after it.
        Select Case st
            Case Dxf.DXFSectionType.Blocks
                ScriviParametroStr(2, "BLOCKS")
            Case Dxf.DXFSectionType.Classes
                ScriviParametroStr(2, "CLASSES")
            Case Dxf.DXFSectionType.Entities
                ScriviParametroStr(2, "ENTITIES")
            Case Dxf.DXFSectionType.Header
                ScriviParametroStr(2, "HEADER")
            Case Dxf.DXFSectionType.Objects
                ScriviParametroStr(2, "OBJECTS")
            Case Dxf.DXFSectionType.Tables
                ScriviParametroStr(2, "TABLES")
        End Select
    End Sub
    'SCRIVE LA FINE DELLA SEZIONE
    Friend Sub ScriviEndSection()
        ScriviParametroStr(0, "ENDSEC")
    End Sub
    'SCRIVE LA FINE DEL FILE
    Friend Sub ScriviEndFile()
        ' EOF has to be the last group of the file, after the last ENDSEC.
        ScriviParametroStr(0, "EOF")
    End Sub
#End Region

#Region "HEADER DATABASE"
    'SCRIVE L'HEADER
    Friend Sub ScriviHeader(ByVal h As Dxf.DXFHeader)
        ScriviParametroStr(9, "$ACADVER")
        ScriviParametroStr(1, h.ACADVER)
        ScriviParametroStr(9, "$EXTMIN")
        ScriviParametroReal(10, h.EXTMIN.X)
        ScriviParametroReal(20, h.EXTMIN.Y)
        ScriviParametroReal(30, h.EXTMIN.Z)
        ScriviParametroStr(9, "$EXTMAX")
        ScriviParametroReal(10, h.EXTMAX.X)
        ScriviParametroReal(20, h.EXTMAX.Y)
        ScriviParametroReal(30, h.EXTMAX.Z)
        ' The limits are two-dimensional, so only groups 10 and 20 are written, unlike the
        ' extents above, which also write group 30.
        ScriviParametroStr(9, "$LIMMIN")
        ScriviParametroReal(10, h.LIMMIN.X)
        ScriviParametroReal(20, h.LIMMIN.Y)
        ScriviParametroStr(9, "$LIMMAX")
        ScriviParametroReal(10, h.LIMMAX.X)
        ScriviParametroReal(20, h.LIMMAX.Y)
        ScriviParametroStr(9, "$ORTHOMODE")
        ScriviParametroInt(70, h.ORTHOMODE)
        ScriviParametroStr(9, "$REGENMODE")
        ScriviParametroInt(70, h.REGENMODE)
        ScriviParametroStr(9, "$FILLMODE")
        ScriviParametroInt(70, h.FILLMODE)
        ScriviParametroStr(9, "$QTEXTMODE")
        ScriviParametroInt(70, h.QTEXTMODE)
        ScriviParametroStr(9, "$LTSCALE")
        ScriviParametroReal(40, h.LTSCALE)
        ScriviParametroStr(9, "$TEXTSIZE")
        ScriviParametroReal(40, h.TEXTSIZE)
        ScriviParametroStr(9, "$TEXTSTYLE")
        ScriviParametroStr(7, h.TEXTSTYLE)
        ScriviParametroStr(9, "$CLAYER")
        ScriviParametroStr(8, h.CLAYER)
        ScriviParametroStr(9, "$CELTYPE")
        ScriviParametroStr(6, h.CELTYPE)
        ScriviParametroStr(9, "$CECOLOR")
        ScriviParametroInt(62, h.CECOLOR)
        ScriviParametroStr(9, "$CELTSCALE")
        ScriviParametroReal(40, h.CELTSCALE)
        ScriviParametroStr(9, "$DIMSCALE")
        ScriviParametroReal(40, h.DIMSCALE)
        ScriviParametroStr(9, "$DIMSTYLE")
        ScriviParametroStr(2, h.DIMSTYLE)
        ScriviParametroStr(9, "$DIMTXSTY")
        ScriviParametroStr(7, h.DIMTXSTY)
        ScriviParametroStr(9, "$ANGBASE")
        ScriviParametroReal(50, h.ANGBASE)
        ScriviParametroStr(9, "$ANGDIR")
        ScriviParametroInt(70, h.ANGDIR)
        ' $HANDSEED is read as the next free handle. It should be greater than every handle
        ' written in the file.
        ScriviParametroStr(9, "$HANDSEED")
        ScriviParametroStr(5, h.HANDSEED)
        ' The user coordinate systems are always written as the world system. Origin (0,0,0),
        ' X axis (1,0,0) and Y axis (0,1,0) do not depend on the header object.
        ScriviParametroStr(9, "$UCSBASE")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$UCSNAME")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$UCSORG")
        ScriviParametroReal(10, 0)
        ScriviParametroReal(20, 0)
        ScriviParametroReal(30, 0)
        ScriviParametroStr(9, "$UCSXDIR")
        ScriviParametroReal(10, 1)
        ScriviParametroReal(20, 0)
        ScriviParametroReal(30, 0)
        ScriviParametroStr(9, "$UCSYDIR")
        ScriviParametroReal(10, 0)
        ScriviParametroReal(20, 1)
        ScriviParametroReal(30, 0)
        ' The paper-space coordinate system gets the same fixed world values as the
        ' model-space one above.
        ScriviParametroStr(9, "$PUCSBASE")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$PUCSNAME")
        ScriviParametroStr(2, "")
        ScriviParametroStr(9, "$PUCSORG")
        ScriviParametroReal(10, 0)
        ScriviParametroReal(20, 0)
        ScriviParametroReal(30, 0)
        ScriviParametroStr(9, "$PUCSXDIR")
        ScriviParametroReal(10, 1)
        ScriviParametroReal(20, 0)
        ScriviParametroReal(30, 0)
        ScriviParametroStr(9, "$PUCSYDIR")
        ScriviParametroReal(10, 0)
        ScriviParametroReal(20, 1)
        ScriviParametroReal(30, 0)
        ' $WORLDVIEW is always written as 1, whatever the header holds.
        ScriviParametroStr(9, "$WORLDVIEW")
        ScriviParametroInt(70, 1)
        ScriviParametroStr(9, "$PDMODE")
        ScriviParametroInt(70, h.PDMODE)
        ScriviParametroStr(9, "$PDSIZE")
        ScriviParametroReal(40, h.PDSIZE)
    End Sub
#End Region

#Region "TABELLE-VPORT-LTYPE-LAYER-STYLE-VIEW-UCS-APPID-DIMSTYLE-BLOCK_RECORD"
    'SCRIVE LE INFO GENERALI PER TUTTE LE TABELLE
    'ad eccezione dello STILE DI QUOTATURE
    Friend Sub ScriviTable(ByVal t As Dxf.DXFTable)
        'DICITURA TABLE
        ScriviParametroStr(0, "TABLE")
        ' A table type that matches no Case writes "0 TABLE" with no group 2 name. Only the
        ' DIMSTYLE table has its own overload, which also writes the dimension-style handle
        ' list.
        Select Case t.TableType
            Case Dxf.DXFTableType.VPort
                ScriviParametroStr(2, "VPORT")
            Case Dxf.DXFTableType.LType
                ScriviParametroStr(2, "LTYPE")
            Case Dxf.DXFTableType.Layer
                ScriviParametroStr(2, "LAYER")
            Case Dxf.DXFTableType.Style
                ScriviParametroStr(2, "STYLE")
            Case Dxf.DXFTableType.View
                ScriviParametroStr(2, "VIEW")
            Case Dxf.DXFTableType.UCS
                ScriviParametroStr(2, "UCS")
            Case Dxf.DXFTableType.AppID
                ScriviParametroStr(2, "APPID")
            Case Dxf.DXFTableType.DimStyle
                ScriviParametroStr(2, "DIMSTYLE")
            Case Dxf.DXFTableType.BlockRecord
                ScriviParametroStr(2, "BLOCK_RECORD")
        End Select
        'HANDLE
        ScriviParametroStr(5, t.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, t.OwnerHandle)
        'DETTAGLI SIMBOL-TABLE
        ScriviParametroStr(100, "AcDbSymbolTable")
        ' Group 70 takes the maximum entry count as stored in the table object. It is not
        ' counted from the records written after it.
        ScriviParametroInt(70, t.MaxNumEntries)
    End Sub
    'SCRIVE LE INFO GENERALI PER LA TABELLA DEGLI STILI-QUOTA
    Friend Sub ScriviTable(ByVal t As Dxf.DXFDimStyleTable)
        'DICITURA TABLE
        ScriviParametroStr(0, "TABLE")
        ' This overload adds the "AcDbDimStyleTable" subclass and the list of dimension-style
        ' handles after the common symbol-table groups.
        ScriviParametroStr(2, "DIMSTYLE")
        'HANDLE
        ScriviParametroStr(5, t.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, t.OwnerHandle)
        'DETTAGLI SIMBOL-TABLE
        ScriviParametroStr(100, "AcDbSymbolTable")
        ScriviParametroInt(70, t.MaxNumEntries)
        'DETTAGLI TABELLA STILI QUOTA
        ScriviParametroStr(100, "AcDbDimStyleTable")
        ' This count is set separately from the handle array that follows.
        ScriviParametroInt(71, t.NumDimStyleHandles)
        'SCRIVE I VARI HANDLE DEGLI STILI QUOTA
        For i As Integer = 0 To t.DimStyleHandles.Length - 1
            ' Group 71 takes NumDimStyleHandles, but this loop writes one group 340 for each
            ' element of DimStyleHandles. The count and the array length have to agree.
            ScriviParametroStr(340, t.DimStyleHandles(i))
        Next
    End Sub
    'SCRIVE LA FINE DELLA TABELLA
    Friend Sub ScriviEndTable()
        ScriviParametroStr(0, "ENDTAB")
    End Sub
    'SCRIVE UN COMMENTO
    Friend Sub ScriviComment(ByVal txt As String)
        ' Group 999 holds a comment. Its text is written as passed, on one line.
        ScriviParametroStr(999, txt)
    End Sub
    'SCRIVE UNA RIGA TIPO NELLA TABELLA RIGHE-TIPO
    Friend Sub ScriviLType(ByVal lt As Dxf.DXFLType)
        'DICITURA LTYPE
        ScriviParametroStr(0, "LTYPE")
        'HANDLE
        ScriviParametroStr(5, lt.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, lt.OwnerHandle)
        'DETTAGLI SIMBOL-TABLEB-RECORD
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        'DETTAGLI LT-TABLE-R
        ScriviParametroStr(100, "AcDbLinetypeTableRecord")
        'NOME
        ScriviParametroStr(2, lt.Name)
        'FLAG BIBLIOTECA
        ScriviParametroInt(70, lt.StandardFlags)
        'DESCRIZIONE
        ScriviParametroStr(3, lt.DescriptiveText)
        'ALLINEAMENTO
        ScriviParametroStr(72, lt.AlignmentCode)
        'NUMERO ELEMENTI
        ScriviParametroInt(73, lt.ElementsNumber)
        'LUNGHEZZA COMPLESSIVA TRATTEGGIO
        ScriviParametroReal(40, lt.TotalPatternLenght)
        'SCRIVO I VARI ELEMENTI
        For i As Integer = 0 To lt.Elements.Length - 1
            ' Group 73 above takes ElementsNumber, while this loop writes every entry of
            ' Elements. Each dash length is followed by 74 = 0, so no element carries an
            ' embedded shape or text.
            ScriviParametroReal(49, lt.Elements(i))
            ScriviParametroStr(74, "0")
        Next
    End Sub
    'SCRIVE UN LAYER NELLA TABELLA LAYER
    Friend Sub ScriviLayer(ByVal la As Dxf.DXFLayer)
        'DICITURA LAYER
        ScriviParametroStr(0, "LAYER")
        'HANDLE
        ScriviParametroStr(5, la.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, la.OwnerHandle)
        'DETTAGLI SIMBOL-TABLEB-RECORD
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        'DETTAGLI LAYER-TABLE-R
        ScriviParametroStr(100, "AcDbLayerTableRecord")
        'NOME
        ScriviParametroStr(2, la.Name)
        'FLAG BIBLIOTECA
        ScriviParametroInt(70, la.StandardFlags)
        'COLORE
        ScriviParametroInt(62, la.Color)
        'RIGA-TIPO
        ScriviParametroStr(6, la.LineType)
        'PLOTTING-FLAG
        ScriviParametroInt(290, la.PlottingFlag)
        'LINE-WEIGHT
        ScriviParametroInt(370, la.LineWeight)
        'HANDLE NOME STILE DI TRACCIATURA
        ScriviParametroStr(390, la.PlotStyleNameHandle)
    End Sub
    'SCRIVE UNO STILE NELLA TABELLA DEGLI STILI (TEXT-STYLE-TABLE)
    Friend Sub ScriviStyle(ByVal st As Dxf.DXFStyle)
        'DICITURA STYLE
        ScriviParametroStr(0, "STYLE")
        'HANDLE
        ScriviParametroStr(5, st.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, st.OwnerHandle)
        'DETTAGLI SIMBOL-TABLEB-RECORD
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        'DETTAGLI TEXT-STYLE-TABLE-R
        ScriviParametroStr(100, "AcDbTextStyleTableRecord")
        'NOME
        ScriviParametroStr(2, st.Name)
        'FLAG BIBLIOTECA
        ScriviParametroInt(70, st.StandardFlags)
        'ALTEZZA FISSA TESTO
        ScriviParametroReal(40, st.FixedTextHeight)
        'FATTORE LARGHEZZA
        ScriviParametroReal(41, st.WidthFactor)
        'ANGOLO OBLIQUO
        ScriviParametroReal(50, st.ObliqueAngle)
        'FLAG GENERAZIONE TESTO
        ScriviParametroInt(71, st.TextGenerationFlags)
        'ULTIMA ALTEZZA TESTO UTILIZZATA
        ScriviParametroReal(42, st.Height)
        'NOME FONT PRINC.
        ScriviParametroStr(3, st.PrimaryFontFileName)
        'NOME BIG FONT
        ScriviParametroStr(4, st.BigFontFileName)
    End Sub
    'SCRIVE UNO STILE NELLA TABELLA DEGLI STILI DI QUOTA
    Friend Sub ScriviDimStyle(ByVal st As Dxf.DXFDimStyle)
        'DICITURA DIMSTYLE
        ScriviParametroStr(0, "DIMSTYLE")
        'HANDLE
        ScriviParametroStr(105, st.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, st.OwnerHandle)
        'DETTAGLI SIMBOL-TABLEB-RECORD
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        'DETTAGLI DIMSTYLE-TABLE-RECORD
        ScriviParametroStr(100, "AcDbDimStyleTableRecord")
        'NOME
        ScriviParametroStr(2, st.Name)
        'FLAG BIBLIOTECA
        ScriviParametroInt(70, st.StandardFlags)
        'PARAMETRI FORMATTAZIONE
        ScriviParametroReal(41, st.DIMASZ)
        ScriviParametroReal(42, st.DIMEXO)
        ScriviParametroReal(43, st.DIMDLI)
        ScriviParametroReal(44, st.DIMEXE)
        ScriviParametroInt(73, st.DIMTIH)
        ScriviParametroInt(74, st.DIMTOH)
        ScriviParametroInt(77, st.DIMTAD)
        ScriviParametroInt(78, st.DIMZIN)
        ScriviParametroReal(140, st.DIMTXT)
        ScriviParametroReal(141, st.DIMCEN)
        ScriviParametroReal(143, st.DIMALTF)
        ScriviParametroReal(147, st.DIMGAP)
        ScriviParametroInt(171, st.DIMALTD)
        ScriviParametroInt(172, st.DIMTOFL)
        ScriviParametroInt(271, st.DIMDEC)
        ScriviParametroInt(272, st.DIMTDEC)
        ScriviParametroInt(274, st.DIMALTTD)
        ScriviParametroInt(278, st.DIMDSEP)
        ScriviParametroInt(283, st.DIMTOLJ)
        ScriviParametroInt(284, st.DIMTZIN)
        ' Group 340 has to hold the handle of a STYLE record, not a style name.
        ScriviParametroStr(340, st.TextStyleHandle)
    End Sub
    'SCRIVE UN BLOCK RECORD NELLA TABELLA BLOCK_RECORD
    Friend Sub ScriviBlockRecord(ByVal bl As Dxf.DXFBlockRecord)
        'DICITURA BLOCK_RECORD
        ScriviParametroStr(0, "BLOCK_RECORD")
        'HANDLE
        ScriviParametroStr(5, bl.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, bl.OwnerHandle)
        'DETTAGLI SIMBOL-TABLEB-RECORD
        ScriviParametroStr(100, "AcDbSymbolTableRecord")
        'DETTAGLI BLOCK-TABLE-RECORD 
        ScriviParametroStr(100, "AcDbBlockTableRecord")
        'NOME
        ScriviParametroStr(2, bl.Name)
        'LAYOUT HANDLE (SOLO PER BLOCK RECORD DEL SYMBOL TABLE!)
        ScriviParametroStr(340, bl.LayoutHandle)
    End Sub
#End Region

#Region "BLOCKS"
    'SCRIVE UN BLOCCO
    Friend Sub ScriviBlock(ByVal bl As Dxf.DXFBlock)
        'DICITURA BLOCK
        ScriviParametroStr(0, "BLOCK")
        'HANDLE
        ScriviParametroStr(5, bl.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, bl.OwnerHandle)
        'DETTAGLI ENTITA'
        ScriviParametroStr(100, "AcDbEntity")
        'FLAG SPAZIO PAPER/MODEL ENTITA'
        ScriviParametroInt(67, bl.Space)
        'NOME LAYER
        ScriviParametroStr(8, bl.LayerName)
        'DETTAGLI BLOCCO
        ScriviParametroStr(100, "AcDbBlockBegin")
        'NOME BLOCCO
        ScriviParametroStr(2, bl.Name)
        'FLAG
        ScriviParametroInt(70, bl.Flags)
        'PUNTO BASE BLOCCO
        ScriviParametroReal(10, bl.BasePoint.X)
        ScriviParametroReal(20, bl.BasePoint.Y)
        ScriviParametroReal(30, bl.BasePoint.Z)
        'RIPETE IL NOME DEL BLOCCO
        ScriviParametroStr(3, bl.Name)
        'DESCRIZIONE BLOCCO
        ScriviParametroStr(4, bl.Description)
        'RIFERIMENTO ESTERNO XREF
        ScriviParametroStr(1, bl.XRefPathName)
        'SCRIVE LE ENTITA' DEL BLOCCO
        ScriviEntities(bl.Entities)
        'DICITURA FINE BLOCCO
        ScriviParametroStr(0, "ENDBLK")
        'HANDLE FINE BLOCCO
        ScriviParametroStr(5, bl.EndBlockHandle)
        'OWNER HANDLE FINE BLOCCO
        ScriviParametroStr(330, bl.OwnerHandle)
        'DETTAGLI FINE ENTITA'
        ScriviParametroStr(100, "AcDbEntity")
        'FLAG SPAZIO PAPER/MODEL ENTITA' FINE BLOCCO
        ScriviParametroInt(67, bl.EndBlockSpace)
        'NOME LAYER ENTITA' FINE BLOCCO
        ScriviParametroStr(8, bl.EndBlockLayerName)
        'DETTAGLI BLOCCO
        ScriviParametroStr(100, "AcDbBlockEnd")
    End Sub
#End Region

#Region "ENTITIES"
    'SCRIVE UNO SPECIFICO GRUPPO DI ENTITA'
    Friend Sub ScriviEntities(ByVal e As DXFEntities)
        'SCRIVE LE LINEE
        For i As Integer = 0 To e.NumeroEntLine - 1
            ' Entities are always written grouped by kind in this fixed order: lines, points,
            ' circles, ellipses, texts, mtexts, solids, arcs, inserts, lwpolylines, polylines,
            ' dimensions. Their order of creation across kinds is not kept. ScriviBlock also
            ' uses this method for the entities between BLOCK and ENDBLK.
            ScriviEntLine(e.EntLine(i))
        Next
        'SCRIVE I PUNTI
        For i As Integer = 0 To e.NumeroEntPoint - 1
            ScriviEntPoint(e.EntPoint(i))
        Next
        'SCRIVE I CERCHI
        For i As Integer = 0 To e.NumeroEntCircle - 1
            ScriviEntCircle(e.EntCircle(i))
        Next
        'SCRIVE GLI ELLISSI
        For i As Integer = 0 To e.NumeroEntEllipse - 1
            ScriviEntEllipse(e.EntEllipse(i))
        Next
        'SCRIVE I TESTI
        For i As Integer = 0 To e.NumeroEntText - 1
            ScriviEntText(e.EntText(i))
        Next
        'SCRIVE I TESTI MULTILINEA
        For i As Integer = 0 To e.NumeroEntMText - 1
            ScriviEntMText(e.EntMText(i))
        Next
        'SOLIDI
        For i As Integer = 0 To e.NumeroEntSolid - 1
            ScriviEntSolid(e.EntSolid(i))
        Next
        'ARCHI DI CERCHIO
        For i As Integer = 0 To e.NumeroEntArc - 1
            ScriviEntArc(e.EntArc(i))
        Next
        'INSERIMENTO BLOCCHI
        For i As Integer = 0 To e.NumeroEntInsert - 1
            ScriviEntInsert(e.EntInsert(i))
        Next
        'LWPOLYLINE
        For i As Integer = 0 To e.NumeroEntLWPolyline - 1
            ScriviEntLWPolyline(e.EntLWPolyline(i))
        Next
        'POLYLINE
        For i As Integer = 0 To e.NumeroEntPolyline - 1
            ScriviEntPolyline(e.EntPolyline(i))
        Next
        'QUOTE
        For i As Integer = 0 To e.NumeroEntDimension - 1
            ScriviEntDimension(e.EntDimension(i))
        Next
    End Sub
    'SCRIVE UNA ENTITA' LINEA
    Friend Sub ScriviEntLine(ByVal e As Dxf.DXFEntLine)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "LINE", "AcDbLine")
        'SPESSORE
        If e.Thickness <> 0 Then
            ' A thickness of zero is the default when group 39 is absent, so it is written
            ' only when it is nonzero. The other entities follow the same rule.
            ScriviParametroReal(39, e.Thickness)
        End If
        'PRIMO PUNTO ESTREMO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'SECONDO PUNTO ESTREMO
        ScriviParametroReal(11, e.Point1.X)
        ScriviParametroReal(21, e.Point1.Y)
        ScriviParametroReal(31, e.Point1.Z)
    End Sub
    'SCRIVE UN PUNTO
    Friend Sub ScriviEntPoint(ByVal e As Dxf.DXFEntPoint)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "POINT", "AcDbPoint")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'DEFINIZIONE DEL PUNTO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
    End Sub
    'SCRIVE UN CERCHIO
    Friend Sub ScriviEntCircle(ByVal e As Dxf.DXFEntCircle)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "CIRCLE", "AcDbCircle")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'DEFINIZIONE DEL CENTRO DEL CERCHIO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'RAGGIO
        ScriviParametroReal(40, e.Radius)
    End Sub
    'SCRIVE UN ELLISSE
    Friend Sub ScriviEntEllipse(ByVal e As Dxf.DXFEntEllipse)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "ELLIPSE", "AcDbEllipse")
        'SCRIVE CENTRO ELLISSE
        ScriviParametroReal(10, e.CenterPoint.X)
        ScriviParametroReal(20, e.CenterPoint.Y)
        ScriviParametroReal(30, e.CenterPoint.Z)
        'ESTREMI ASSE MAGGIORE ELLISSE
        ScriviParametroReal(11, e.MajorAxisEndPoint.X)
        ' In DXF, groups 11/21/31 of an ellipse are read as the major-axis endpoint relative
        ' to the centre, not as an absolute point.
        ScriviParametroReal(21, e.MajorAxisEndPoint.Y)
        ScriviParametroReal(31, e.MajorAxisEndPoint.Z)
        'RAPPORTO TRA ASSE MINORE E ASSE MAGGIORE
        ScriviParametroReal(40, e.MinorToMajorRatio)
        'ANGOLO PUNTO INIZIALE
        ScriviParametroReal(41, e.StartParam)
        'ANGOLO PUNTO FINALE
        ScriviParametroReal(42, e.EndParam)
    End Sub
    'SCRIVE UN TESTO
    Friend Sub ScriviEntText(ByVal e As Dxf.DXFEntText)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "TEXT", "AcDbText")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'NOME STILE DEL TESTO (SE DIVERSO DA STANDARD)
        If String.Compare(e.TextStyleName, "STANDARD") <> 0 Then
            ' This comparison is case-sensitive. A style named "Standard" differs from
            ' "STANDARD" and is written to group 7.
            ScriviParametroStr(7, e.TextStyleName)
        End If
        'PRIMO PUNTO DI ALLINEAMENTO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'ALTEZZA
        ScriviParametroReal(40, e.Height)
        'TESTO
        If e.StrText.Contains(Environment.NewLine) = False Then
            ScriviParametroStr(1, e.StrText)
        Else
            'SEPARO LE VARIE STRINGHE TRAMITE IL RITORNO CARRELLO
            Dim aCont() As String = e.StrText.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            ' Group 1 here is written as a single line, so the text is split on
            ' Environment.NewLine and the pieces are joined with one space. RemoveEmptyEntries
            ' drops blank lines, so "A", CRLF, CRLF, "B" becomes "A B". Text made only of line
            ' breaks becomes an empty string.
            Dim sTxt As String = String.Empty
            For d As Integer = 0 To aCont.Length - 1
                If d > 0 Then
                    sTxt += " " & aCont(d)
                Else
                    sTxt += aCont(d)
                End If
            Next
            ScriviParametroStr(1, sTxt)
        End If
        'ANGOLO DI ROTAZIONE (SOLO SE DIVERSO DA ZERO)
        If e.RotationAngle <> 0 Then
            ScriviParametroReal(50, e.RotationAngle)
        End If
        'JUSTIFICAZIONE ORIZZONTALE (SOLO SE DIVERSA DA SINISTRA)
        If (e.Justification And &HFFS) <> 0 Then
            ' Bits 0-7 of Justification give the horizontal justification for group 72, and
            ' bits 8-15 give the vertical one for group 73 further down. For example, &H0201
            ' writes 72 = 1 and 73 = 2. A nonzero low byte, or any text generation flag, also
            ' makes the second alignment point (groups 11/21/31) be written. With a zero low
            ' byte and no flags, that point is left out.
            ScriviParametroInt(72, CType(e.Justification, Short) And &HFFS)
        End If
        'SE LA GIUSTIFICAZIONE O ORIENTAMENTO NON SONO
        'SINISTRA - BASE
        If (e.Justification And &HFFS) <> 0 OrElse
            e.TextGenerationFlags <> Dxf.DXFTextGenerationFlags.Zero Then
            'SECONDO PUNTO DI ALLINEAMENTO
            ScriviParametroReal(11, e.SecondAlignmentPoint.X)
            ScriviParametroReal(21, e.SecondAlignmentPoint.Y)
            ScriviParametroReal(31, e.SecondAlignmentPoint.Z)
        End If
        'FLAGS GENERAZIONE TESTO (SOLO SE DIVERSI DA ZERO)
        If e.TextGenerationFlags <> Dxf.DXFTextGenerationFlags.Zero Then
            ScriviParametroInt(71, e.TextGenerationFlags)
        End If
        'FATTORE DI SCALA X (SOLO SE DIVERSO DA UNO)
        If e.WidthFactor <> 1 Then
            ScriviParametroReal(41, e.WidthFactor)
        End If
        'RIPETE IL TIPO DI ENTITA'
        ScriviParametroStr(100, "AcDbText")
        'JUSTIFICAZIONE VERTICALE (SOLO SE DIVERSA DA BASELINE)
        If ((CType(e.Justification, Short) >> 8) And &HFFS) <> 0 Then
            ' The vertical justification has to come after the second "AcDbText" subclass
            ' marker, so the marker is repeated just above. Moving group 73 before it puts the
            ' value into the wrong subclass. The shift by 8 takes the high byte, so &H0201
            ' gives 73 = 2. A zero high byte means baseline and writes nothing.
            ScriviParametroInt(73, (CType(e.Justification, Short) >> 8) And &HFFS)
        End If
    End Sub
    'SCRIVE UN TESTO MULTILINEA
    Friend Sub ScriviEntMText(ByVal e As Dxf.DXFEntMText)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "MTEXT", "AcDbMText")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'PRIMO PUNTO DI ALLINEAMENTO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'ALTEZZA CARATTERE TESTO
        ScriviParametroReal(40, e.Height)
        'LARGHEZZA BOX
        ScriviParametroReal(41, e.RectangleWidth)
        'PUNTO DI ATTACCO
        ScriviParametroInt(71, e.AttachmentPoint)
        'DIREZIONE DISEGNO
        ScriviParametroInt(72, e.DrawingDirection)
        'A SECONDA DELLA LUNGHEZZA DEL TESTO (BLOCCHI DA 256) VIENE UTILIZZATO 1 O 3
        If e.StrText.Length <= 256 Then
            ' Text of up to 256 characters goes out as one group 1. From 257 to 512 characters
            ' it is cut into a group 3 of 256 characters and a group 1 with the rest. Longer text
            ' writes the first 256 as group 3, then 256-character group 3 chunks while more
            ' than 256 remain, then the remainder as group 1. For example, 700 characters give
            ' group 3 (0-255), group 3 (256-511) and group 1 (512-699, 188 characters).
            ScriviParametroStr(1, e.StrText)
        ElseIf e.StrText.Length <= 512 Then
            ScriviParametroStr(3, e.StrText.Substring(0, 256))
            ScriviParametroStr(1, e.StrText.Substring(256, e.StrText.Length - 256))
        Else
            ScriviParametroStr(3, e.StrText.Substring(0, 256))
            Dim idx As Integer = 256
            ' The strict ">" keeps the final group 1 between 1 and 256 characters long. A
            ' remainder of exactly 256 is written as the closing group 1, not as one more
            ' group 3.
            While e.StrText.Length - idx > 256
                ScriviParametroStr(3, e.StrText.Substring(idx, 256))
                idx += 256
            End While
            ScriviParametroStr(1, e.StrText.Substring(idx, e.StrText.Length - idx))
        End If
        'NOME STILE DEL TESTO (SE DIVERSO DA STANDARD)
        If String.Compare(e.TextStyleName, "STANDARD") <> 0 Then
            ScriviParametroStr(7, e.TextStyleName)
        End If
        'PUNTO DI ALLINEAMENTO SECONDARIO
        If (e.SecondAlignmentPoint.X <> 0 OrElse e.SecondAlignmentPoint.Y <> 0 OrElse e.SecondAlignmentPoint.Z <> 0) Then
            ' The secondary point is written only when at least one coordinate is nonzero. An
            ' all-zero point is left out.
            ScriviParametroReal(11, e.SecondAlignmentPoint.X)
            ScriviParametroReal(21, e.SecondAlignmentPoint.Y)
            ScriviParametroReal(31, e.SecondAlignmentPoint.Z)
        End If
        'ANGOLO ROTAZIONE
        If e.RotationAngle <> 0 Then
            ScriviParametroReal(50, e.RotationAngle)
        End If
        'STILE LINEA
        If e.LineSpacingStyle <> Dxf.DXFMTextLineSpacing.AtLeast Then
            ' The AtLeast spacing style and a spacing factor of 1 are the defaults, so those
            ' values are not written.
            ScriviParametroInt(73, e.LineSpacingStyle)
        End If
        'FATTORE LINEA
        If e.LineSpacingFactor <> 1 Then
            ScriviParametroReal(44, e.LineSpacingFactor)
        End If
    End Sub
    'SCRIVE UN SOLIDO
    Friend Sub ScriviEntSolid(ByVal e As Dxf.DXFEntSolid)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "SOLID", "AcDbTrace")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'RIPETUTO PER OGNI VERTICE
        'PRIMO PUNTO ESTREMO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'SECONDO PUNTO ESTREMO
        ScriviParametroReal(11, e.Point1.X)
        ScriviParametroReal(21, e.Point1.Y)
        ScriviParametroReal(31, e.Point1.Z)
        'TERZO PUNTO ESTREMO
        ScriviParametroReal(12, e.Point2.X)
        ScriviParametroReal(22, e.Point2.Y)
        ScriviParametroReal(32, e.Point2.Z)
        'QUARTO PUNTO ESTREMO (SE NON COINCIDE CON IL PRIMO)
        ScriviParametroReal(13, e.Point3.X)
        ScriviParametroReal(23, e.Point3.Y)
        ScriviParametroReal(33, e.Point3.Z)
    End Sub
    'SCRIVE UN ARCO DI CERCHIO
    Friend Sub ScriviEntArc(ByVal e As Dxf.DXFEntArc)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "ARC", "AcDbCircle")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'CENTRO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'RAGGIO
        ScriviParametroReal(40, e.Radius)
        'DETTAGLI ARCO
        ScriviParametroStr(100, "AcDbArc")
        'ANGOLO INIZIO E FINE
        ScriviParametroReal(50, e.StartAngle)
        ' DXF reads arc angles in groups 50 and 51 in degrees, counterclockwise from start to
        ' end.
        ScriviParametroReal(51, e.EndAngle)
    End Sub
    'SCRIVE UN INSERT DI BLOCCO
    Friend Sub ScriviEntInsert(ByVal e As Dxf.DXFEntInsert)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "INSERT", "AcDbBlockReference")
        'HANDLE BLOCK-HEADER
        ScriviParametroStr(2, e.BlockHeaderName)
        'PUNTO DI INSERIMENTO
        ScriviParametroReal(10, e.Point0.X)
        ScriviParametroReal(20, e.Point0.Y)
        ScriviParametroReal(30, e.Point0.Z)
        'SCALA
        ScriviParametroReal(41, e.XScale)
        ScriviParametroReal(42, e.YScale)
        ScriviParametroReal(43, e.ZScale)
        'ANGOLO ROTAZIONE
        ScriviParametroReal(50, e.RotationAngle)
    End Sub
    'SCRIVE UNA LW-POLYLINE
    Friend Sub ScriviEntLWPolyline(ByVal e As Dxf.DXFEntLWPolyline)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "LWPOLYLINE", "AcDbPolyline")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'INFO POLYLINE
        'FLAG
        ScriviParametroInt(70, e.Flag)
        'NUMERO VERTICI
        ScriviParametroInt(90, e.NVertex)
        'RIPETUTI PER LE COORDINATE DEI VERTICI
        For i As Integer = 0 To e.Vertex.Length - 1
            ' Group 90 takes NVertex, but this loop runs over Vertex.Length, so the two must
            ' be equal. Only X and Y go out for each vertex, and any Z is dropped.
            ScriviParametroReal(10, e.Vertex(i).X)
            ScriviParametroReal(20, e.Vertex(i).Y)
        Next
    End Sub
    'SCRIVE UN POLYLINE (VERTEX2D E N SEQEND)
    Friend Sub ScriviEntPolyline(ByVal e As Dxf.DXFEntPolyline)
        'SCRIVE PRIMA INFO GENERALI ENTITA' VALIDI PER SEQEND
        'POLYLINE
        ScriviEntity(e, "POLYLINE", "AcDb3dPolyline")
        'SPESSORE
        If e.Thickness <> 0 Then
            ScriviParametroReal(39, e.Thickness)
        End If
        'INFO POLYLINE
        'FLAG
        ScriviParametroInt(70, e.Flag)
        'SEGUONO I VERTEX
        For i As Integer = 0 To e.Vertex.Length - 1
            'VERTEX
            ScriviEntity(e.Vertex(i), "VERTEX", "AcDbVertex")
            ' Each vertex is written as a separate VERTEX entity with its own handle, owner
            ' and layer taken from the vertex. After the last vertex, a SEQEND entity with
            ' EndSeqHandle closes the sequence and uses the polyline as owner and its layer. The
            ' polyline has no vertex count group, so the vertex list ends only at SEQEND.
            ScriviParametroStr(100, "AcDb3dPolylineVertex")
            'FLAG
            ScriviParametroInt(70, e.Vertex(i).Flag)
            'PUNTO VERTICE
            ScriviParametroReal(10, e.Vertex(i).Point.X)
            ScriviParametroReal(20, e.Vertex(i).Point.Y)
            ScriviParametroReal(30, e.Vertex(i).Point.Z)
            'BULGE
            ScriviParametroReal(42, e.Vertex(i).Bulge)
        Next
        'SEQEND
        ScriviParametroStr(0, "SEQEND")
        'HANDLE
        ScriviParametroStr(5, e.EndSeqHandle)
        'OWNER HANDLE
        ScriviParametroStr(330, e.Handle)
        'DETTAGLI DELLA SOTTOENTITA'
        ScriviParametroStr(100, "AcDbEntity")
        'LAYER
        ScriviParametroStr(8, e.LayerName)
    End Sub
    'SCRIVE UNA QUOTA
    Friend Sub ScriviEntDimension(ByVal e As Dxf.DXFEntDimension)
        ' Only the low four bits of DimensionType choose the subclass and the points written
        ' in the Select Case below. For example, &H21 And &HF gives 1. The full value, higher
        ' flag bits included, is still written to group 70. A kind that matches no Case writes
        ' only the common dimension groups.
        Dim dt As Dxf.DXFDimensionFlags = CType(CType(e.DimensionType, Short) And &HFS, Dxf.DXFDimensionFlags)
        'SCRIVE PRIMA INFO GENERALI ENTITA'
        ScriviEntity(e, "DIMENSION", "AcDbDimension")
        'TESTO ASSOCIATIVITA' QUOTA
        If e.UserDimText.Contains(Environment.NewLine) = False Then
            ScriviParametroStr(1, e.UserDimText)
        Else
            'SEPARO LE VARIE STRINGHE TRAMITE IL RITORNO CARRELLO
            Dim aCont() As String = e.UserDimText.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            ' The text is flattened the same way as in ScriviEntText: empty lines are dropped
            ' and the remaining pieces are joined with a single space.
            Dim sTxt As String = String.Empty
            For d As Integer = 0 To aCont.Length - 1
                If d > 0 Then
                    sTxt += " " & aCont(d)
                Else
                    sTxt += aCont(d)
                End If
            Next
            ScriviParametroStr(1, sTxt)
        End If
        'NOME BLOCCO ANONIMO DELLA QUOTA
        ScriviParametroStr(2, e.BlockName)
        'PUNTO DI RIFERIMENTO DELLA LINEA DI QUOTA
        ScriviParametroReal(10, e.DimLineDefPoint.X)
        ScriviParametroReal(20, e.DimLineDefPoint.Y)
        ScriviParametroReal(30, e.DimLineDefPoint.Z)
        'PUNTO MEDIANO DEL TESTO DELLA QUOTA
        ScriviParametroReal(11, e.TxtMidPoint.X)
        ScriviParametroReal(21, e.TxtMidPoint.Y)
        ScriviParametroReal(31, e.TxtMidPoint.Z)
        'TIPO QUOTA
        ScriviParametroInt(70, e.DimensionType)
        'PUNTO DI ATTACCO
        ScriviParametroInt(71, e.AttachmentPoint)
        'NOME DELLO STILE QUOTA
        ScriviParametroStr(3, e.DimStyleName)
        'ANGOLO ROTAZIONE TESTO
        ScriviParametroReal(53, e.TxtRotationAngle)
        'IN ACCORDO AL TIPO DI QUOTA
        Select Case dt
            ' Aligned and rotated dimensions share DefPoint3 and DefPoint4 under
            ' "AcDbAlignedDimension". Only the rotated kind adds the angle in group 50 and
            ' then the "AcDbRotatedDimension" marker, in that order.
            Case Dxf.DXFDimensionFlags.Aligned,
                Dxf.DXFDimensionFlags.RotatedHorizontalVertical
                'DETTAGLIO QUOTA LINEARE
                ScriviParametroStr(100, "AcDbAlignedDimension")
                'DEFPOINT 3
                ScriviParametroReal(13, e.DefPoint3.X)
                ScriviParametroReal(23, e.DefPoint3.Y)
                ScriviParametroReal(33, e.DefPoint3.Z)
                'DEFPOINT 4
                ScriviParametroReal(14, e.DefPoint4.X)
                ScriviParametroReal(24, e.DefPoint4.Y)
                ScriviParametroReal(34, e.DefPoint4.Z)
                'SE LA QUOTA è INCLINATA
                If dt = Dxf.DXFDimensionFlags.RotatedHorizontalVertical Then
                    'ANGOLO
                    ScriviParametroReal(50, e.DimAngle)
                    'DETTAGLIO
                    ScriviParametroStr(100, "AcDbRotatedDimension")
                End If
            Case Dxf.DXFDimensionFlags.Diameter,
                Dxf.DXFDimensionFlags.Radius
                'DETTAGLIO QUOTA RADIALE
                If dt = Dxf.DXFDimensionFlags.Radius Then
                    ScriviParametroStr(100, "AcDbRadialDimension")
                Else
                    ScriviParametroStr(100, "AcDbDiametricDimension")
                End If
                'DEFPOINT5
                ScriviParametroReal(15, e.DefPoint5.X)
                ScriviParametroReal(25, e.DefPoint5.Y)
                ScriviParametroReal(35, e.DefPoint5.Z)
                'LUNGHEZZA LEADER
                ScriviParametroReal(40, e.LeaderLength)
            Case Dxf.DXFDimensionFlags.Angular
                'DETTAGLIO QUOTA ANGOLARE
                ScriviParametroStr(100, "AcDb3PointAngularDimension")
                'DEFPOINT3
                ScriviParametroReal(13, e.DefPoint3.X)
                ScriviParametroReal(23, e.DefPoint3.Y)
                ScriviParametroReal(33, e.DefPoint3.Z)
                'DEFPOINT4
                ScriviParametroReal(14, e.DefPoint4.X)
                ScriviParametroReal(24, e.DefPoint4.Y)
                ScriviParametroReal(34, e.DefPoint4.Z)
                'DEFPPOINT5 (PUNTO SU VERTICE)
                ScriviParametroReal(15, e.DefPoint5.X)
                ScriviParametroReal(25, e.DefPoint5.Y)
                ScriviParametroReal(35, e.DefPoint5.Z)
                'DEFPOINT6 (PUNTO LIMITE LINEA DI QUOTA)
                ScriviParametroReal(16, e.DefPoint6.X)
                ScriviParametroReal(26, e.DefPoint6.Y)
                ScriviParametroReal(36, e.DefPoint6.Z)
            Case Dxf.DXFDimensionFlags.Ordinate
                'DETTAGLIO QUOTA ORDINATA
                ScriviParametroStr(100, "AcDbOrdinateDimension")
                'DEFPOINT3 (PUNTO DI RIFERIMENTO DEFINITO DAL DEFPOINT5 DELLA QUOTA)
                ScriviParametroReal(13, e.DefPoint3.X)
                ScriviParametroReal(23, e.DefPoint3.Y)
                ScriviParametroReal(33, e.DefPoint3.Z)
                'DEFPOINT4 (PUNTO DELLA QUOTELLA)
                ScriviParametroReal(14, e.DefPoint4.X)
                ScriviParametroReal(24, e.DefPoint4.Y)
                ScriviParametroReal(34, e.DefPoint4.Z)
        End Select
    End Sub

    'SCRIVE LE INFORMAZIONI STANDARD DI UN'ENTITA'
    'en è la dicitura identificativa 
    'sc è la dicitura identificativa della sottoclasse
    Private Sub ScriviEntity(ByVal e As Dxf.DXFEntity, ByVal en As String, ByVal sc As String)
        'TIPO DI ENTITA'
        ScriviParametroStr(0, en)
        'HANDLE
        ScriviParametroStr(5, e.Handle)
        'OWNER HANDLE
        ScriviParametroStr(330, e.OwnerHandle)
        'SCRIVE I DATI DELL'ENTITA'
        ScriviParametroStr(100, "AcDbEntity")
        'LAYER
        ScriviParametroStr(8, e.LayerName)
        'RIGA-TIPO ENTITA' (SOLO SE DEFINITO E DIVERSO DA BYLAYER)
        If String.Compare(e.LTypeName, "BYLAYER", True) <> 0 Then
            ' The check ignores case, so "ByLayer" and "bylayer" are left out too. Any other
            ' name, including an empty one, is written to group 6.
            ScriviParametroStr(6, e.LTypeName)
        End If
        'COLORE ENTITA' (SOLO SE DIVERSO DA BYLAYER)
        If e.Color <> 256 Then
            ' In DXF, colour 256 means BYLAYER, which is the default when group 62 is absent.
            ' That is why it is not written.
            ScriviParametroInt(62, e.Color)
        End If
        'SCALA RIGA-TIPO ENTITA' (SOLO SE DIVERSO DA 1)
        If e.LTypeScale <> 1 Then
            ' A scale of exactly 1 is the default when group 48 is missing. The test is an
            ' exact floating-point comparison, so a value like 0.9999999 is still written.
            ScriviParametroReal(48, e.LTypeScale)
        End If
        'LINE-WEIGHT (SE DIVERSO DA DEFAULT)
        If e.LineWeight <> 0 Then
            ' A line weight of 0 is left out of group 370. Every other value, negative ones
            ' included, is written as given.
            ScriviParametroInt(370, e.LineWeight)
        End If
        'SI INVLUDONO I DATI DELLA SOTTOCLASSE
        ScriviParametroStr(100, sc)
    End Sub
#End Region

End Class 'FINE CLASSE DXFScrittoreDati
