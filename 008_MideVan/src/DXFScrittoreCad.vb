' Collects drawing calls for segments, polylines, polygons, arcs, circles, texts and dimensions
' into in-memory lists, and writes them as a DXF file only when the drawing ends. AvviaScrittura
' empties every list and makes index 0 the active layer. The ICadDxf drawing methods turn each
' call's style into shared table entries (linetypes, text styles, dimension styles), reusing an
' entry whose values match exactly, and store entities that refer to those entries and to the
' active layer by list index. Each dimension becomes a DIMENSION entity plus an anonymous block
' and block record holding its drawn lines and text; a polygon or circle whose hatch style is
' visible also adds a HATCH linked back to it. TerminaScrittura first gives every stored object a
' handle, then writes HEADER, CLASSES, TABLES, BLOCKS, ENTITIES and OBJECTS in that order and
' closes with EOF.
Imports System.Drawing
Imports VB = Microsoft.VisualBasic

Friend NotInheritable Class DXFScrittoreCad
  Inherits DXFScrittore
  Implements ICadDxf

#Region "Variabili private"

  ''' <summary>
  ''' Linetype entries created by CreaStile. Entities store their position here as LTypeIndex, so
  ''' entries are only appended and never reordered until AvviaScrittura clears the list.
  ''' </summary>
  Private m_lt As New List(Of DxfLType)
  ''' <summary>
  ''' Layers registered through ScriviLayer(String). Writing any entity reads m_la at the entity's
  ''' LayerIndex, so at least one layer must be registered before TerminaScrittura whenever entities
  ''' exist.
  ''' </summary>
  Private m_la As New List(Of DxfLayer)
  ''' <summary>
  ''' Text styles matched by font name and height; texts, dimensions and dimension styles reach them
  ''' through a StyleIndex.
  ''' </summary>
  Private m_st As New List(Of DxfStyle)
  ''' <summary>
  ''' Dimension styles; each keeps the index of its text style in m_st.
  ''' </summary>
  Private m_ds As New List(Of DxfDimStyle)

  ''' <summary>
  ''' Top-level entity lists are written to ENTITIES one kind after another, so output is grouped by
  ''' kind rather than following call order.
  ''' </summary>
  Private m_line As New List(Of DxfLine)
  Private m_lwpolyline As New List(Of DxfLWPolyline)
  Private m_arc As New List(Of DxfArc)
  Private m_circle As New List(Of DxfCircle)
  Private m_text As New List(Of DxfText)
  Private m_dimension As New List(Of DxfDimension)
  ''' <summary>
  ''' One block record per dimension, appended in step with m_dimblock so that a block's
  ''' BlockRecordIndex points at its own record.
  ''' </summary>
  Private m_dimblockrecord As New List(Of DxfDimBlockRecord)
  Private m_dimblock As New List(Of DxfDimBlock)
  ''' <summary>
  ''' Hatches refer to their boundary by index in m_lwpolyline or m_circle, so those lists must keep
  ''' their order.
  ''' </summary>
  Private m_hatch As New List(Of DxfHatch)

  ''' <summary>
  ''' Index in m_la of the active layer given to each new entity; 0 is also the fallback when
  ''' AttivaLayer gets an unknown name.
  ''' </summary>
  Private m_ila As Integer = 0
  ''' <summary>
  ''' Handle value passed to the header writer; AvviaScrittura resets it and AssegnaHandle
  ''' overwrites it with the handle that follows the last one given out.
  ''' </summary>
  Private m_hs As Integer = 65535

#End Region

#Region "Costruttore"

  ''' <summary>
  ''' The writer and the flag are passed unchanged to DXFScrittore, which does the actual writing of
  ''' group codes.
  ''' </summary>
  Friend Sub New(ByVal sw As System.IO.StreamWriter, ByVal indcg As Boolean)
    MyBase.New(sw, indcg)
  End Sub

#End Region

#Region "Funzioni colore"

  ''' <summary>
  ''' Delegates to Dxf.IndiceACI to turn a Color into the AutoCAD Color Index value stored on
  ''' entities.
  ''' </summary>
  Private Function ColoreACI(ByVal col As Color) As Integer
    Return Dxf.IndiceACI(col)
  End Function

  ''' <summary>
  ''' 256 is the DXF colour index meaning BYLAYER; ScriviEntity leaves group 62 out when an entity
  ''' carries it.
  ''' </summary>
  Private Function ColoreACIByLayer() As Integer
    Return 256
  End Function

  ''' <summary>
  ''' 0 is the DXF colour index meaning BYBLOCK.
  ''' </summary>
  Private Function ColoreACIByBlock() As Integer
    Return 0
  End Function

#End Region

#Region "Funzioni spessore"

  ''' <summary>
  ''' Treats the value as millimetres and returns one of the fixed DXF lineweights in hundredths of
  ''' a millimetre: clamp to 0..2.11, round to two decimals, scale by 100, then move up to the next
  ''' allowed step. For example 0.33 gives 33, which is above 30, so 35 is returned; 0.07 gives 7
  ''' and becomes 9; 2.05 gives 205 and becomes 211; negatives become 0.
  ''' </summary>
  Private Function LineWeightMm(ByVal v As Double) As Short
    ' Clamping comes before rounding so the scaled value always fits the table below and a Short.
    v = Math.Max(0.0#, v)
    v = Math.Min(2.11, v)
    v = Math.Round(v, 2)
    ' CShort rounds the scaled value, so a product a hair off a whole number still lands on that
    ' number.
    Dim x As Short = CShort(v * 100.0#)
    ' A thickness of 0 yields 0, which ScriviEntity treats as not set and omits from the output.
    If x <= 0 Then
      Return 0
    ElseIf x <= 5 Then
      Return 5
    ElseIf x <= 9 Then
      Return 9
    ElseIf x <= 13 Then
      Return 13
    ElseIf x <= 15 Then
      Return 15
    ElseIf x <= 18 Then
      Return 18
    ElseIf x <= 20 Then
      Return 20
    ElseIf x <= 25 Then
      Return 25
    ElseIf x <= 30 Then
      Return 30
    ElseIf x <= 35 Then
      Return 35
    ElseIf x <= 40 Then
      Return 40
    ElseIf x <= 50 Then
      Return 50
    ElseIf x <= 53 Then
      Return 53
    ElseIf x <= 60 Then
      Return 60
    ElseIf x <= 70 Then
      Return 70
    ElseIf x <= 80 Then
      Return 80
    ElseIf x <= 90 Then
      Return 90
    ElseIf x <= 100 Then
      Return 100
    ElseIf x <= 106 Then
      Return 106
    ElseIf x <= 120 Then
      Return 120
    ElseIf x <= 140 Then
      Return 140
    ElseIf x <= 158 Then
      Return 158
    ElseIf x <= 200 Then
      Return 200
    Else
      Return 211
    End If
  End Function

  ''' <summary>
  ''' DXF lineweight -3 is the default lineweight; layers and every text, hatch and dimension entity
  ''' use it.
  ''' </summary>
  Private Function LineWeightStandard() As Short
    Return -3
  End Function

  ''' <summary>
  ''' -2 is the DXF lineweight code for BYLAYER.
  ''' </summary>
  Private Function LineWeightByLayer() As Short
    Return -2
  End Function

  ''' <summary>
  ''' -1 is the DXF lineweight code for BYBLOCK.
  ''' </summary>
  Private Function LineWeightByBlock() As Short
    Return -1
  End Function

#End Region

#Region "Funzioni stile"

  ''' <summary>
  ''' For a stroke style: resolves the linetype through CreaStile, takes the colour from the style's
  ''' average fill colour when a fill is used and from col otherwise, and converts the stroke
  ''' thickness, measured on the sheet through tr_rf's averaged scale, into a DXF lineweight.
  ''' </summary>
  Private Sub ParametriStile(ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto, ByRef ilt As Integer, ByRef iaci As Integer, ByRef lw As Short)

    CreaStile(csttr, tr_rf, ilt)
    If csttr.UsaRiempimento Then
      iaci = ColoreACI(csttr.Riempimento.ColoreMedio())
    Else
      iaci = ColoreACI(col)
    End If
    ' Because the thickness goes through the transform's scale, the same style drawn at different
    ' scales can end up with different lineweights.
    lw = LineWeightMm(Cad.LunghezzaFoglioDaStile(csttr.Tratto.Spessore, csttr.DimensioniStile, tr_rf.MatScalaMediata))

  End Sub

  ''' <summary>
  ''' For a hatch style only the colour is resolved; hatches get the default lineweight and no
  ''' linetype.
  ''' </summary>
  Private Sub ParametriStile(ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstre As CadStileRetino, ByRef iaci As Integer, ByRef lw As Short)

    If cstre.UsaRiempimento Then
      iaci = ColoreACI(cstre.Riempimento.ColoreMedio())
    Else
      iaci = ColoreACI(col)
    End If
    lw = LineWeightStandard()

  End Sub

  ''' <summary>
  ''' For a text style: finds or creates the text style entry for its font and height, and picks the
  ''' colour from the text fill when that is enabled.
  ''' </summary>
  Private Sub ParametriStile(ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstte As CadStileTesto, ByRef ist As Integer, ByRef iaci As Integer, ByRef lw As Short)

    CreaStile(cstte, tr_rf, ist)
    If cstte.UsaRiempimentoTesto Then
      iaci = ColoreACI(cstte.RiempimentoTesto.ColoreMedio())
    Else
      iaci = ColoreACI(col)
    End If
    lw = LineWeightStandard()

  End Sub

  ''' <summary>
  ''' For a dimension style: creates or reuses the text style, the dimension-line and extension-line
  ''' linetypes and the dimension style, returning all four indices; the entity colour follows the
  ''' dimension-line fill when enabled.
  ''' </summary>
  Private Sub ParametriStile(ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstqu As CadStileQuota, ByRef ist As Integer, ByRef iltq As Integer, ByRef ilte As Integer, ByRef ids As Integer, ByRef iaci As Integer, ByRef lw As Short)

    CreaStile(cstqu, tr_rf, ist, iltq, ilte, ids)
    If cstqu.UsaRiempimentoLinea Then
      iaci = ColoreACI(cstqu.RiempimentoLinea.ColoreMedio())
    Else
      iaci = ColoreACI(col)
    End If
    lw = LineWeightStandard()

  End Sub

#End Region

#Region "Funzioni crea stile"

  ''' <summary>
  ''' Returns -1 for a continuous stroke, which ScriviEntity writes as Continuous. Otherwise
  ''' converts each dash entry to a drawing length and reuses an m_lt entry with exactly the same
  ''' lengths, or appends one named Stile plus its 1-based position, e.g. the third linetype created
  ''' is Stile3.
  ''' </summary>
  Private Sub CreaStile(ByVal csttr As CadStileTratto, ByVal tr_rf As G2dTrasf, ByRef ilt As Integer)

    If csttr.Tratto.Continuo Then
      ilt = -1
    Else
      Dim stvett(csttr.Tratto.Tratteggio.Length - 1) As Double
      Dim i As Integer
      For i = 0 To stvett.Length - 1
        ' Lengths are real drawing lengths through the averaged scale, so the same dash pattern
        ' drawn at two scales becomes two distinct linetypes.
        stvett(i) = Cad.LunghezzaRealeDaStile(csttr.Tratto.Tratteggio(i), csttr.DimensioniStile, tr_rf.MatScalaMediata)
      Next i
      ilt = TrovaLType(stvett)
      If ilt < 0 Then
        ' The name is built from the count before adding, so names stay unique within the linetype
        ' table as long as entries are never removed.
        m_lt.Add(New DxfLType(String.Format("Stile{0}", m_lt.Count + 1), stvett))
        ilt = m_lt.Count - 1
      End If
    End If

  End Sub

  ''' <summary>
  ''' Text height is converted to a real length first, and lookup is by font name and that height; a
  ''' new style is named after its 1-based position in m_st, a numbering separate from the linetype
  ''' and dimension style tables.
  ''' </summary>
  Private Sub CreaStile(ByVal cstte As CadStileTesto, ByVal tr_rf As G2dTrasf, ByRef ist As Integer)
    Dim hf As Double = Cad.LunghezzaRealeDaStile(cstte.Testo.Altezza, cstte.DimensioniStile, tr_rf.MatScalaMediata)

    ist = TrovaStyle(cstte.Testo.NomeFont, hf)
    If ist < 0 Then
      m_st.Add(New DxfStyle(String.Format("Stile{0}", m_st.Count + 1), cstte.Testo.NomeFont, hf))
      ist = m_st.Count - 1
    End If

  End Sub

  ''' <summary>
  ''' Repeats the text and stroke logic for the dimension's text, dimension line and extension line,
  ''' then matches a dimension style on arrow size, extension offset, text height, text gap,
  ''' text-only flag, the three average fill colours and the text style index.
  ''' </summary>
  Private Sub CreaStile(ByVal cstqu As CadStileQuota, ByVal tr_rf As G2dTrasf, ByRef ist As Integer, ByRef iltq As Integer, ByRef ilte As Integer, ByRef ids As Integer)
    Dim hf As Double = Cad.LunghezzaRealeDaStile(cstqu.Testo.Altezza, cstqu.DimensioniStile, tr_rf.MatScalaMediata)

    ist = TrovaStyle(cstqu.Testo.NomeFont, hf)
    If ist < 0 Then
      m_st.Add(New DxfStyle(String.Format("Stile{0}", m_st.Count + 1), cstqu.Testo.NomeFont, hf))
      ist = m_st.Count - 1
    End If

    ' The dimension line and the extension line may each be continuous (-1) or get a linetype
    ' entry; when their dash patterns are equal they share one entry.
    If cstqu.Linea.Continuo Then
      iltq = -1
    Else
      Dim stvett(cstqu.Linea.Tratteggio.Length - 1) As Double
      Dim i As Integer

      For i = 0 To stvett.Length - 1
        stvett(i) = Cad.LunghezzaRealeDaStile(cstqu.Linea.Tratteggio(i), cstqu.DimensioniStile, tr_rf.MatScalaMediata)
      Next i

      iltq = TrovaLType(stvett)
      If iltq < 0 Then
        m_lt.Add(New DxfLType(String.Format("Stile{0}", m_lt.Count + 1), stvett))
        iltq = m_lt.Count - 1
      End If
    End If

    If cstqu.Estensione.Continuo Then
      ilte = -1
    Else
      Dim stvett(cstqu.Estensione.Tratteggio.Length - 1) As Double
      Dim i As Integer

      For i = 0 To stvett.Length - 1
        stvett(i) = Cad.LunghezzaRealeDaStile(cstqu.Estensione.Tratteggio(i), cstqu.DimensioniStile, tr_rf.MatScalaMediata)
      Next i

      ilte = TrovaLType(stvett)
      If ilte < 0 Then
        m_lt.Add(New DxfLType(String.Format("Stile{0}", m_lt.Count + 1), stvett))
        ilte = m_lt.Count - 1
      End If
    End If

    ' All four sizes use the same conversion as the text height above, so txh always equals hf.
    Dim asz As Double = Cad.LunghezzaRealeDaStile(cstqu.DimensioniPuntaFreccia, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    Dim exo As Double = Cad.LunghezzaRealeDaStile(cstqu.DistanzaEstensione, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    Dim txh As Double = Cad.LunghezzaRealeDaStile(cstqu.Testo.Altezza, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    Dim gap As Double = Cad.LunghezzaRealeDaStile(cstqu.DistanzaTestoLinea, cstqu.DimensioniStile, tr_rf.MatScalaMediata)

    ' The text style index takes part in the match, so two dimension styles differing only in font
    ' or text height stay separate.
    ids = TrovaDimStyle(asz, exo, txh, gap, cstqu.DisegnaSoloTesto, cstqu.RiempimentoLinea.ColoreMedio(), cstqu.RiempimentoEstensione.ColoreMedio(), cstqu.RiempimentoTesto.ColoreMedio(), ist)
    If ids < 0 Then
      m_ds.Add(New DxfDimStyle(String.Format("Stile{0}", m_ds.Count + 1), asz, exo, txh, gap, cstqu.DisegnaSoloTesto, cstqu.RiempimentoLinea.ColoreMedio(), cstqu.RiempimentoEstensione.ColoreMedio(), cstqu.RiempimentoTesto.ColoreMedio()))
      ids = m_ds.Count - 1
      ' The text style index is set after construction because the DxfDimStyle constructor starts
      ' it at -1; ScriviDimStyle later uses it to write the text style handle.
      m_ds(ids).StyleIndex = ist
    End If

  End Sub

#End Region

#Region "Funzioni trova"

  ''' <summary>
  ''' Linear search with a case-insensitive comparison, so WALLS and walls are the same layer;
  ''' returns -1 when absent.
  ''' </summary>
  Private Function TrovaLayer(ByVal lan As String) As Integer

    For i As Integer = 0 To m_la.Count - 1
      If String.Compare(m_la(i).Name, lan, True) = 0 Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ''' <summary>
  ''' Matches only a linetype with the same number of elements, each exactly equal as a Double; no
  ''' tolerance is applied, so values differing in the last bit create a new entry.
  ''' </summary>
  Private Function TrovaLType(ByVal pv() As Double) As Integer
    Dim f As Boolean

    For i As Integer = 0 To m_lt.Count - 1
      If m_lt(i).Elements.Length = pv.Length Then
        f = True
        For j As Integer = 0 To pv.Length - 1
          If m_lt(i).Elements(j) <> pv(j) Then
            f = False
            Exit For
          End If
        Next j
        If f Then
          Return i
        End If
      End If
    Next i

    Return -1

  End Function

  ''' <summary>
  ''' Matches on the font name with the = operator and on exact height equality; returns the first
  ''' match or -1.
  ''' </summary>
  Private Function TrovaStyle(ByVal nf As String, ByVal hf As Double) As Integer

    For i As Integer = 0 To m_st.Count - 1
      If m_st(i).FontName = nf AndAlso m_st(i).FontHeight = hf Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ''' <summary>
  ''' Colours are compared through ToArgb, so two colours with the same ARGB value match even if one
  ''' was created by name and the other from components, which Color's own equality would treat as
  ''' different.
  ''' </summary>
  Private Function TrovaDimStyle(ByVal asz As Double, ByVal exo As Double, ByVal txh As Double, ByVal gap As Double, ByVal dst As Boolean, ByVal cln As Color, ByVal ces As Color, ByVal ctx As Color, ByVal ist As Integer) As Integer

    For i As Integer = 0 To m_ds.Count - 1
      If m_ds(i).ArrowSize = asz AndAlso m_ds(i).DimLineOffset = exo AndAlso m_ds(i).TexhHeight = txh AndAlso m_ds(i).TextOffset = gap AndAlso m_ds(i).TextOnly = dst AndAlso m_ds(i).DimLineColor.ToArgb = cln.ToArgb AndAlso m_ds(i).ExtLineColor.ToArgb = ces.ToArgb AndAlso m_ds(i).TextColor.ToArgb = ctx.ToArgb AndAlso m_ds(i).StyleIndex = ist Then
        Return i
      End If
    Next i

    Return -1

  End Function

#End Region

#Region "Funzioni private"

  ''' <summary>
  ''' Gives every stored object a handle and must run before any section is written, because records
  ''' cite each other's handles: the DIMSTYLE table lists its records' handles, dimension blocks
  ''' cite their block record and hatches cite their boundary entity. Order is table entries,
  ''' dimension block records, dimension blocks with their contents and end marker, then entities by
  ''' kind.
  ''' </summary>
  Private Sub AssegnaHandle()
    ' Starts the base-class handle sequence that ProssimoHandle draws from.
    ImpostaHandle()

    For i As Integer = 0 To m_lt.Count - 1
      m_lt(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_la.Count - 1
      m_la(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_st.Count - 1
      m_st(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_ds.Count - 1
      m_ds(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_dimblockrecord.Count - 1
      m_dimblockrecord(i).Handle = ProssimoHandle()
    Next i

    ' Lines and texts inside a dimension block get handles here, not in the entity loops below,
    ' since they live only in the block's own lists.
    For i As Integer = 0 To m_dimblock.Count - 1
      m_dimblock(i).Handle = ProssimoHandle()

      For j As Integer = 0 To m_dimblock(i).EntLines.Count - 1
        m_dimblock(i).EntLines(j).Handle = ProssimoHandle()
      Next j

      For j As Integer = 0 To m_dimblock(i).EntText.Count - 1
        m_dimblock(i).EntText(j).Handle = ProssimoHandle()
      Next j

      m_dimblock(i).EndBlockHandle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_line.Count - 1
      m_line(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_lwpolyline.Count - 1
      m_lwpolyline(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_arc.Count - 1
      m_arc(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_circle.Count - 1
      m_circle(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_text.Count - 1
      m_text(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_dimension.Count - 1
      m_dimension(i).Handle = ProssimoHandle()
    Next i

    For i As Integer = 0 To m_hatch.Count - 1
      m_hatch(i).Handle = ProssimoHandle()
    Next i

    ' The handle following the last one assigned is kept for the header.
    m_hs = ProssimoHandle()

  End Sub

  Private Sub ScriviSectionHeader()
    ScriviDefaultSectionHeader(m_hs)
  End Sub

  Private Sub ScriviSectionClasses()
    ScriviDefaultSectionClasses()
  End Sub

  ''' <summary>
  ''' Each table this writer opens is filled first with the base class's default records and then
  ''' with the entries collected here, so group 70 counts both. Table order is VPORT, LTYPE, LAYER,
  ''' STYLE, VIEW, UCS, APPID, DIMSTYLE, BLOCK_RECORD.
  ''' </summary>
  Private Sub ScriviSectionTables()
    Dim nu2() As String = Nothing
    Dim nu() As String = Nothing
    Dim bra() As Dxf.DXFBlockRecord
    Dim i As Integer

    ScriviParametroStr(0, "SECTION")
    ScriviParametroStr(2, "TABLES")

    ScriviDefaultTableVPort()
    ' nu is read right after each of these default-table calls, and its length is added to the
    ' collected count in the following table header.
    ScriviDefaultLType(nu2, nu)

    ScriviParametroStr(0, "TABLE")
    ScriviParametroStr(2, "LTYPE")
    ScriviParametroHex(5, HandleLTypeTable)
    ScriviParametroStr(330, "0")
    ScriviParametroStr(100, "AcDbSymbolTable")
    ' Example: with 3 default entries and 2 collected linetypes, group 70 is written as 5.
    ScriviParametroInt(70, nu.Length + m_lt.Count)

    ScriviDefaultLType()
    For i = 0 To m_lt.Count - 1
      ScriviLType(m_lt(i))
    Next i
    ScriviParametroStr(0, "ENDTAB")

    ScriviDefaultLayer(nu2, nu)

    ScriviParametroStr(0, "TABLE")
    ScriviParametroStr(2, "LAYER")
    ScriviParametroHex(5, HandleLayerTable)
    ScriviParametroStr(330, "0")
    ScriviParametroStr(100, "AcDbSymbolTable")
    ScriviParametroInt(70, nu.Length + m_la.Count)

    ScriviDefaultLayer()
    For i = 0 To m_la.Count - 1
      ScriviLayer(m_la(i))
    Next i
    ScriviParametroStr(0, "ENDTAB")

    ScriviDefaultStyle(nu2, nu)

    ScriviParametroStr(0, "TABLE")
    ScriviParametroStr(2, "STYLE")
    ScriviParametroHex(5, HandleStyleTable)
    ScriviParametroStr(330, "0")
    ScriviParametroStr(100, "AcDbSymbolTable")
    ScriviParametroInt(70, nu.Length + m_st.Count)

    ScriviDefaultStyle()
    For i = 0 To m_st.Count - 1
      ScriviStyle(m_st(i))
    Next i
    ScriviParametroStr(0, "ENDTAB")

    ScriviDefaultTableView()
    ScriviDefaultTableUcs()
    ScriviDefaultTableAppId()

    ScriviDefaultDimStyle(nu2, nu)

    ScriviParametroStr(0, "TABLE")
    ScriviParametroStr(2, "DIMSTYLE")
    ScriviParametroHex(5, HandleDimStyleTable)
    ScriviParametroStr(330, "0")
    ScriviParametroStr(100, "AcDbSymbolTable")
    ScriviParametroInt(70, nu.Length + m_ds.Count)
    ScriviParametroStr(100, "AcDbDimStyleTable")
    ScriviParametroInt(71, nu.Length + m_ds.Count)
    ' The DIMSTYLE table also lists the handles of all its records in 340 groups before the
    ' records themselves, defaults by their string handles and collected ones as hex; this is why
    ' handles must already be assigned.
    For i = 0 To nu.Length - 1
      ScriviParametroStr(340, nu(i))
    Next i
    For i = 0 To m_ds.Count - 1
      ScriviParametroHex(340, m_ds(i).Handle)
    Next i

    ScriviDefaultDimStyle()
    For i = 0 To m_ds.Count - 1
      ScriviDimStyle(m_ds(i))
    Next i
    ScriviParametroStr(0, "ENDTAB")

    ' Block records combine the default ones and one per dimension block, all under one table
    ' header.
    bra = GeneraDefaultBlockRecord()
    ScriviParametroStr(0, "TABLE")
    ScriviParametroStr(2, "BLOCK_RECORD")
    ScriviParametroHex(5, HandleBlockRecordTable)
    ScriviParametroStr(330, "0")
    ScriviParametroStr(100, "AcDbSymbolTable")
    ScriviParametroInt(70, bra.Length + m_dimblockrecord.Count)

    For i = 0 To bra.Length - 1
      ScriviBlockRecord(bra(i))
    Next i
    For i = 0 To m_dimblockrecord.Count - 1
      ScriviDimBlockRecord(m_dimblockrecord(i))
    Next i
    ScriviParametroStr(0, "ENDTAB")

    ScriviParametroStr(0, "ENDSEC")

  End Sub

  ''' <summary>
  ''' Default blocks come first, then one anonymous block per dimension, in the order the dimensions
  ''' were added.
  ''' </summary>
  Private Sub ScriviSectionBlocks()
    Dim bl() As Dxf.DXFBlock
    Dim i As Integer

    bl = GeneraDefaultBlocks()

    ScriviParametroStr(0, "SECTION")
    ScriviParametroStr(2, "BLOCKS")

    For i = 0 To bl.Length - 1
      ScriviBlock(bl(i))
    Next i

    For i = 0 To m_dimblock.Count - 1
      ScriviDimBlock(m_dimblock(i))
    Next i

    ScriviParametroStr(0, "ENDSEC")
  End Sub

  ''' <summary>
  ''' Every top-level entity is owned by the model space block record; hatches come last, after the
  ''' polylines and circles they reference.
  ''' </summary>
  Private Sub ScriviSectionEntities()
    ScriviParametroStr(0, "SECTION")
    ScriviParametroStr(2, "ENTITIES")
    For i As Integer = 0 To m_line.Count - 1
      ScriviEntLine(m_line(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_lwpolyline.Count - 1
      ScriviEntLWPolyline(m_lwpolyline(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_arc.Count - 1
      ScriviEntArc(m_arc(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_circle.Count - 1
      ScriviEntCircle(m_circle(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_text.Count - 1
      ScriviEntText(m_text(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_dimension.Count - 1
      ScriviEntDimension(m_dimension(i), HandleModelSpaceBlockRecord)
    Next i
    For i As Integer = 0 To m_hatch.Count - 1
      ScriviEntHatch(m_hatch(i), HandleModelSpaceBlockRecord)
    Next i

    ScriviParametroStr(0, "ENDSEC")
  End Sub

  ''' <summary>
  ''' Only the base class's default objects are written here; nothing collected by this writer goes
  ''' into OBJECTS.
  ''' </summary>
  Private Sub ScriviSectionObjects()
    ScriviDefaultSectionObjects()
  End Sub

  ''' <summary>
  ''' Collected layers are written with fixed properties: colour 7, Continuous linetype, plotting
  ''' flag set, default lineweight and the base class's plot style placeholder handle.
  ''' </summary>
  Private Sub ScriviLayer(ByVal la As DxfLayer)
    ScriviParametroStr(0, "LAYER")
    ScriviParametroHex(5, la.Handle)
    ScriviParametroHex(330, HandleLayerTable)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbLayerTableRecord")
    ScriviParametroStr(2, la.Name)
    ScriviParametroInt(70, 0)
    ScriviParametroInt(62, 7)
    ScriviParametroStr(6, "Continuous")
    ScriviParametroInt(290, 1)
    ScriviParametroInt(370, LineWeightStandard())
    ScriviParametroHex(390, HandlePlotStylePlaceHolder)
  End Sub

  ''' <summary>
  ''' The pattern length in group 40 is the sum of all elements; even positions are written as
  ''' dashes (positive) and odd positions as gaps (negative), e.g. elements {5, 2, 1, 2} give 40 =
  ''' 10 and 49 values 5, -2, 1, -2.
  ''' </summary>
  Private Sub ScriviLType(ByVal lt As DxfLType)
    Dim ldt As Double
    Dim i As Integer

    ScriviParametroStr(0, "LTYPE")
    ScriviParametroHex(5, lt.Handle)
    ScriviParametroHex(330, HandleLTypeTable)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbLinetypeTableRecord")
    ScriviParametroStr(2, lt.Name)
    ScriviParametroInt(70, 0)
    ScriviParametroStr(3, String.Empty)
    ScriviParametroInt(72, 65)
    ' Group 73 is the element count, and each element below is followed by its own 74 group.
    ScriviParametroInt(73, lt.Elements.Length)
    ldt = 0
    For i = 0 To lt.Elements.Length - 1
      ldt += lt.Elements(i)
    Next i
    ScriviParametroReal(40, ldt)
    For i = 0 To lt.Elements.Length - 1
      If i Mod 2 = 0 Then
        ScriviParametroReal(49, lt.Elements(i))
      Else
        ScriviParametroReal(49, -lt.Elements(i))
      End If
      ScriviParametroStr(74, "0")
    Next i
  End Sub

  ''' <summary>
  ''' Maps the font name to a font file by the first matching substring, tested in the order shown
  ''' with String.Contains, which is case-sensitive; names matching none fall back to txt. The
  ''' height goes into 42 (last height used) while 40 stays 0, so the style does not fix the text
  ''' height.
  ''' </summary>
  Private Sub ScriviStyle(ByVal st As DxfStyle)
    Dim fn As String

    fn = "txt"
    If st.FontName.Contains("Arial") Then
      fn = "ARIAL.TTF"
    ElseIf st.FontName.Contains("Times") Then
      fn = "TIMES.TTF"
    ElseIf st.FontName.Contains("Symbol") Then
      fn = "SYMBOL.TTF"
    ElseIf st.FontName.Contains("Courier") Then
      fn = "COUR.TTF"
    ElseIf st.FontName.Contains("Comic") Then
      fn = "comic.TTF"
    ElseIf st.FontName.Contains("Verdana") Then
      fn = "verdana.TTF"
    End If

    ScriviParametroStr(0, "STYLE")
    ScriviParametroHex(5, st.Handle)
    ScriviParametroHex(330, HandleStyleTable)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbTextStyleTableRecord")
    ScriviParametroStr(2, st.Name)
    ScriviParametroInt(70, 0)
    ScriviParametroReal(40, 0)
    ScriviParametroReal(41, 1)
    ScriviParametroReal(50, 0)
    ScriviParametroInt(71, 0)
    ScriviParametroReal(42, st.FontHeight)
    ScriviParametroStr(3, fn)
    ScriviParametroStr(4, String.Empty)
  End Sub

  ''' <summary>
  ''' DIMSTYLE records carry their handle in group 105 rather than 5.
  ''' </summary>
  Private Sub ScriviDimStyle(ByVal ds As DxfDimStyle)
    Dim ilc, ile, itc As Integer

    ScriviParametroStr(0, "DIMSTYLE")
    ScriviParametroHex(105, ds.Handle)
    ScriviParametroHex(330, HandleDimStyleTable)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbDimStyleTableRecord")
    ScriviParametroStr(2, ds.Name)
    ScriviParametroInt(70, 0)

    ' The arrow size also drives 141 and, halved, groups 44 and 46.
    ScriviParametroReal(41, ds.ArrowSize)
    ScriviParametroReal(42, 0.625)
    ScriviParametroReal(43, 3.75)
    ScriviParametroReal(44, 0.5 * ds.ArrowSize)
    ScriviParametroReal(46, 0.5 * ds.ArrowSize)
    ScriviParametroInt(73, 0)
    ScriviParametroInt(74, 0)
    ' Suppression flags for the extension lines are written only for text-only styles, together
    ' with 281 and 282 below for the dimension lines.
    If ds.TextOnly Then
      ScriviParametroStr(75, "1")
      ScriviParametroStr(76, "1")
    End If
    ScriviParametroInt(77, 1)
    ScriviParametroInt(78, 8)
    ScriviParametroReal(140, ds.TexhHeight)
    ScriviParametroReal(141, ds.ArrowSize)
    ScriviParametroReal(143, 0.03937007874016)
    ScriviParametroReal(147, ds.TextOffset)
    ScriviParametroInt(171, 3)
    ScriviParametroInt(172, 1)
    ScriviParametroInt(174, 1)

    'Solo per versione AutoCad successiva alla 14
    ilc = Dxf.IndiceACI(ds.DimLineColor)
    ' The three stored average colours become colour indices for dimension line, extension line
    ' and text.
    ScriviParametroInt(176, ilc)
    ile = Dxf.IndiceACI(ds.ExtLineColor)
    ScriviParametroInt(177, ile)
    itc = Dxf.IndiceACI(ds.TextColor)
    ScriviParametroInt(178, itc)

    ScriviParametroInt(271, 2)
    ScriviParametroInt(272, 2)
    ScriviParametroInt(274, 3)
    ScriviParametroInt(278, 44)

    If ds.TextOnly Then
      ScriviParametroStr(281, "1")
      ScriviParametroStr(282, "1")
    End If
    ScriviParametroInt(283, 0)
    ScriviParametroInt(284, 8)

    ' StyleIndex must be a valid m_st index, which CreaStile sets for every style it creates.
    ScriviParametroHex(340, m_st(ds.StyleIndex).Handle)
  End Sub

  ''' <summary>
  ''' Default block records arrive with string handles from the base class and are written as given,
  ''' unlike collected records whose integer handles go through ScriviParametroHex.
  ''' </summary>
  Private Sub ScriviBlockRecord(ByVal br As Dxf.DXFBlockRecord)
    ScriviParametroStr(0, "BLOCK_RECORD")
    ScriviParametroStr(5, br.Handle)
    ScriviParametroStr(330, br.OwnerHandle)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbBlockTableRecord")
    ScriviParametroStr(2, br.Name)
    ScriviParametroStr(340, br.LayoutHandle)
  End Sub

  ''' <summary>
  ''' Writes a default block and its ENDBLK as one unit, with no entities written between them.
  ''' </summary>
  Private Sub ScriviBlock(ByVal bl As Dxf.DXFBlock)
    ScriviParametroStr(0, "BLOCK")
    ScriviParametroStr(5, bl.Handle)
    ScriviParametroStr(330, bl.OwnerHandle)
    ScriviParametroStr(100, "AcDbEntity")
    ScriviParametroInt(67, bl.Space)
    ScriviParametroStr(8, bl.LayerName)
    ScriviParametroStr(100, "AcDbBlockBegin")
    ScriviParametroStr(2, bl.Name)
    ScriviParametroInt(70, bl.Flags)
    ScriviParametroReal(10, bl.BasePoint.X)
    ScriviParametroReal(20, bl.BasePoint.Y)
    ScriviParametroReal(30, bl.BasePoint.Z)
    ScriviParametroStr(3, bl.Name)
    ScriviParametroStr(4, bl.Description)
    ScriviParametroStr(1, bl.XRefPathName)
    ScriviParametroStr(0, "ENDBLK")
    ScriviParametroStr(5, bl.EndBlockHandle)
    ScriviParametroStr(330, bl.OwnerHandle)
    ScriviParametroStr(100, "AcDbEntity")
    ScriviParametroInt(67, bl.EndBlockSpace)
    ScriviParametroStr(8, bl.EndBlockLayerName)
    ScriviParametroStr(100, "AcDbBlockEnd")
  End Sub

  ''' <summary>
  ''' Owner is the BLOCK_RECORD table and the layout handle is written as 0.
  ''' </summary>
  Private Sub ScriviDimBlockRecord(ByVal br As DxfDimBlockRecord)
    ScriviParametroStr(0, "BLOCK_RECORD")
    ScriviParametroHex(5, br.Handle)
    ScriviParametroHex(330, HandleBlockRecordTable)
    ScriviParametroStr(100, "AcDbSymbolTableRecord")
    ScriviParametroStr(100, "AcDbBlockTableRecord")
    ScriviParametroStr(2, br.Name)
    ScriviParametroStr(340, "0")
  End Sub

  ''' <summary>
  ''' Writes an anonymous block (70 = 1) with its base point at the origin, so its lines and texts
  ''' keep absolute drawing coordinates. The BLOCK, its entities and ENDBLK are all owned by the
  ''' block's own record, found through BlockRecordIndex, and sit on the layer that was active when
  ''' the dimension was created.
  ''' </summary>
  Private Sub ScriviDimBlock(ByVal bl As DxfDimBlock)
    ScriviParametroStr(0, "BLOCK")
    ScriviParametroHex(5, bl.Handle)
    ScriviParametroHex(330, m_dimblockrecord(bl.BlockRecordIndex).Handle)
    ScriviParametroStr(100, "AcDbEntity")
    ScriviParametroStr(8, m_la(bl.LayerIndex).Name)
    ScriviParametroStr(100, "AcDbBlockBegin")
    ScriviParametroStr(2, bl.Name)
    ScriviParametroInt(70, 1)
    ScriviParametroReal(10, 0.0#)
    ScriviParametroReal(20, 0.0#)
    ScriviParametroReal(30, 0.0#)
    ScriviParametroStr(3, bl.Name)
    For i As Integer = 0 To bl.EntLines.Count - 1
      ScriviEntLine(bl.EntLines(i), m_dimblockrecord(bl.BlockRecordIndex).Handle)
    Next i
    For i As Integer = 0 To bl.EntText.Count - 1
      ScriviEntText(bl.EntText(i), m_dimblockrecord(bl.BlockRecordIndex).Handle)
    Next i

    ScriviParametroStr(0, "ENDBLK")
    ScriviParametroHex(5, bl.EndBlockHandle)
    ScriviParametroHex(330, m_dimblockrecord(bl.BlockRecordIndex).Handle)
    ScriviParametroStr(100, "AcDbEntity")
    ScriviParametroStr(8, m_la(bl.LayerIndex).Name)
    ScriviParametroStr(100, "AcDbBlockEnd")
  End Sub

  ''' <summary>
  ''' Writes the common entity header. Optional groups carrying a default are left out: linetype
  ''' when the named linetype is BYLAYER, colour when the index is 256, linetype scale when 1,
  ''' lineweight when 0.
  ''' </summary>
  Private Sub ScriviEntity(ByVal en As String, ByVal sc As String, ByVal e As DxfEntity, ByVal oh As Integer)
    ScriviParametroStr(0, en)
    ScriviParametroHex(5, e.Handle)
    ScriviParametroHex(330, oh)
    ScriviParametroStr(100, "AcDbEntity")
    ScriviParametroStr(8, m_la(e.LayerIndex).Name)
    ' An out-of-range linetype index, including -1, is written as Continuous; index 0 writes the
    ' first collected linetype's name, e.g. Stile1.
    If e.LTypeIndex < 0 OrElse e.LTypeIndex >= m_lt.Count Then
      ScriviParametroStr(6, "Continuous")
    ElseIf String.Compare(m_lt(e.LTypeIndex).Name, "BYLAYER", True) <> 0 Then
      ScriviParametroStr(6, m_lt(e.LTypeIndex).Name)
    End If
    If e.ACIColor <> 256 Then
      ScriviParametroInt(62, e.ACIColor)
    End If
    If e.LTypeScale <> 1.0# Then
      ScriviParametroReal(48, e.LTypeScale)
    End If
    If e.LineWeight <> 0 Then
      ScriviParametroInt(370, e.LineWeight)
    End If

    ScriviParametroStr(100, sc)
  End Sub

  ''' <summary>
  ''' Only 2D points are stored, so both Z values are written as 0.
  ''' </summary>
  Private Sub ScriviEntLine(ByVal e As DxfLine, ByVal oh As Integer)
    ScriviEntity("LINE", "AcDbLine", e, oh)
    Me.ScriviParametroReal(10, e.Point0.x)
    Me.ScriviParametroReal(20, e.Point0.y)
    ScriviParametroReal(30, 0.0#)
    Me.ScriviParametroReal(11, e.Point1.x)
    Me.ScriviParametroReal(21, e.Point1.y)
    ScriviParametroReal(31, 0.0#)
  End Sub

  ''' <summary>
  ''' Writes vertex count, constant width 0, closed flag and the 2D vertices in stored order.
  ''' </summary>
  Private Sub ScriviEntLWPolyline(ByVal e As DxfLWPolyline, ByVal oh As Integer)
    ScriviEntity("LWPOLYLINE", "AcDbPolyline", e, oh)
    ScriviParametroInt(90, e.Vertex.Length)
    ScriviParametroStr(43, "0.0")
    If e.Closed Then
      ScriviParametroInt(70, 1)
    Else
      ScriviParametroInt(70, 0)
    End If
    For i As Integer = 0 To e.Vertex.Length - 1
      ScriviParametroReal(10, e.Vertex(i).x)
      ScriviParametroReal(20, e.Vertex(i).y)
    Next i
  End Sub

  ''' <summary>
  ''' Angles are already in degrees, converted in ScriviArco; the ARC writes the AcDbCircle subclass
  ''' with centre and radius before AcDbArc with the angles.
  ''' </summary>
  Private Sub ScriviEntArc(ByVal e As DxfArc, ByVal oh As Integer)
    ScriviEntity("ARC", "AcDbCircle", e, oh)
    Me.ScriviParametroReal(10, e.Center.x)
    Me.ScriviParametroReal(20, e.Center.y)
    ScriviParametroReal(30, 0.0#)
    ScriviParametroReal(40, e.Radius)
    ScriviParametroStr(100, "AcDbArc")
    ScriviParametroReal(50, e.StartAngle)
    ScriviParametroReal(51, e.EndAngle)
  End Sub

  Private Sub ScriviEntCircle(ByVal e As DxfCircle, ByVal oh As Integer)
    ScriviEntity("CIRCLE", "AcDbCircle", e, oh)
    Me.ScriviParametroReal(10, e.Center.x)
    Me.ScriviParametroReal(20, e.Center.y)
    ScriviParametroReal(30, 0.0#)
    ScriviParametroReal(40, e.Radius)

  End Sub

  ''' <summary>
  ''' Falls back to STANDARD and height 2.5 when the style index is out of range; the style name is
  ''' written only when it differs from STANDARD in a case-sensitive comparison.
  ''' </summary>
  Private Sub ScriviEntText(ByVal e As DxfText, ByVal oh As Integer)
    Dim nf, st() As String
    Dim sc As String
    Dim i As Integer
    Dim hf As Double

    nf = "STANDARD"
    hf = 2.5
    If e.StyleIndex >= 0 AndAlso e.StyleIndex < m_st.Count Then
      nf = m_st(e.StyleIndex).Name
      hf = m_st(e.StyleIndex).FontHeight
    End If

    ScriviEntity("TEXT", "AcDbText", e, oh)

    If String.Compare(nf, "STANDARD") <> 0 Then
      ScriviParametroStr(7, nf)
    End If

    Me.ScriviParametroReal(10, e.Point.x)
    Me.ScriviParametroReal(20, e.Point.y)
    ScriviParametroReal(30, 0.0#)
    ScriviParametroReal(40, hf)
    If Not e.Text.Contains(Environment.NewLine) Then
      ScriviParametroStr(1, e.Text)
    Else
      ' Multi-line text is joined into one line with single spaces and blank lines are dropped,
      ' e.g. A, NewLine, NewLine, B becomes A B; only the platform NewLine sequence counts as a
      ' break.
      st = e.Text.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
      sc = String.Empty
      For i = 0 To st.Length - 1
        If i > 0 Then
          sc &= " " & st(i)
        Else
          sc &= st(i)
        End If
      Next i
      ScriviParametroStr(1, sc)
    End If
    ' Rotation is stored in radians and written in degrees, and only when it is not zero.
    If e.RotationAngle <> 0.0# Then
      ScriviParametroReal(50, 180.0# * e.RotationAngle / Math.PI)
    End If
    ' The horizontal and vertical justification codes are always written, and the second alignment
    ' point repeats the insertion point.
    Select Case e.Justification.AllinOr
      Case G2d.AllinOriz.Centro
        ScriviParametroInt(72, 1)
      Case G2d.AllinOriz.Destra
        ScriviParametroInt(72, 0)
      Case Else
        ScriviParametroInt(72, 2)
    End Select
    Me.ScriviParametroReal(11, e.Point.x)
    Me.ScriviParametroReal(21, e.Point.y)
    ScriviParametroReal(31, 0.0#)
    ScriviParametroStr(100, "AcDbText")
    Select Case e.Justification.AllinVe
      Case G2d.AllinVert.Sopra
        ScriviParametroInt(73, 1)
      Case G2d.AllinVert.Sotto
        ScriviParametroInt(73, 3)
      Case Else
        ScriviParametroInt(73, 2)
    End Select

  End Sub

  ''' <summary>
  ''' Resolves the dimension style name, defaulting to ISO-25 when the index is out of range, and
  ''' links the entity to its anonymous block through group 2.
  ''' </summary>
  Private Sub ScriviEntDimension(ByVal e As DxfDimension, ByVal oh As Integer)
    Dim nf, ds As String
    Dim st() As String
    Dim sc As String

    nf = "STANDARD"
    If e.StyleIndex >= 0 AndAlso e.StyleIndex < m_st.Count Then
      nf = m_st(e.StyleIndex).Name
    End If

    ds = "ISO-25"
    If e.DimStyleIndex >= 0 AndAlso e.DimStyleIndex < m_ds.Count Then
      ds = m_ds(e.DimStyleIndex).Name
    End If


    ScriviEntity("DIMENSION", "AcDbDimension", e, oh)

    ScriviParametroStr(2, e.DimBlockName)

    ' Group 1 is written only for user-supplied text, joined to one line as in ScriviEntText; for
    ' automatic text it is omitted.
    If e.UserText Then
      If Not e.Text.Contains(Environment.NewLine) Then
        ScriviParametroStr(1, e.Text)
      Else
        st = e.Text.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        sc = String.Empty
        For i As Integer = 0 To st.Length - 1
          If i > 0 Then
            sc &= " " & st(i)
          Else
            sc &= st(i)
          End If
        Next i
        ScriviParametroStr(1, sc)
      End If
    End If
    ' Both the definition point (10) and the text midpoint (11) are set to the text position.
    Me.ScriviParametroReal(10, e.PointText.x)
    Me.ScriviParametroReal(20, e.PointText.y)
    ScriviParametroReal(30, 0.0#)

    Me.ScriviParametroReal(11, e.PointText.x)
    Me.ScriviParametroReal(21, e.PointText.y)
    ScriviParametroReal(31, 0.0#)

    If e.DimType = Cad.TipoQuota.Allineata Then
      ScriviParametroInt(70, 1)
    Else
      ScriviParametroInt(70, 0)
    End If

    ' The attachment point follows a 3 by 3 grid numbered 1 to 9 from top-left to bottom-right; a
    ' combination not listed writes no group 71.
    Select Case e.AttachmentPoint.AllinOr
      Case G2d.AllinOriz.Centro
        Select Case e.AttachmentPoint.AllinVe
          Case G2d.AllinVert.Centro
            ScriviParametroInt(71, 5)
          Case G2d.AllinVert.Sopra
            ScriviParametroInt(71, 2)
          Case G2d.AllinVert.Sotto
            ScriviParametroInt(71, 8)
        End Select
      Case G2d.AllinOriz.Destra
        Select Case e.AttachmentPoint.AllinVe
          Case G2d.AllinVert.Centro
            ScriviParametroInt(71, 6)
          Case G2d.AllinVert.Sopra
            ScriviParametroInt(71, 3)
          Case G2d.AllinVert.Sotto
            ScriviParametroInt(71, 9)
        End Select
      Case G2d.AllinOriz.Sinistra
        Select Case e.AttachmentPoint.AllinVe
          Case G2d.AllinVert.Centro
            ScriviParametroInt(71, 4)
          Case G2d.AllinVert.Sopra
            ScriviParametroInt(71, 1)
          Case G2d.AllinVert.Sotto
            ScriviParametroInt(71, 7)
        End Select
    End Select
    ' Example: a horizontal dimension from (0,0) to (3,4) stores 3 here.
    ScriviParametroReal(42, e.ActualMeasurement)
    ScriviParametroStr(3, ds)
    ScriviParametroStr(100, "AcDbAlignedDimension")
    Me.ScriviParametroReal(13, e.Point0.x)
    Me.ScriviParametroReal(23, e.Point0.y)
    ScriviParametroReal(33, 0.0#)
    Me.ScriviParametroReal(14, e.Point1.x)
    Me.ScriviParametroReal(24, e.Point1.y)
    ScriviParametroReal(34, 0.0#)
    ' Horizontal dimensions write no rotation and vertical ones 90 degrees; both add the rotated
    ' subclass after the aligned one.
    If e.DimType <> Cad.TipoQuota.Allineata Then
      If e.DimType = Cad.TipoQuota.Verticale Then
        ScriviParametroReal(50, 90.0#)
      End If
      ScriviParametroStr(100, "AcDbRotatedDimension")
    End If

  End Sub

  ''' <summary>
  ''' Writes a single-path associative HATCH at zero elevation with extrusion (0,0,1), taking its
  ''' boundary from the polyline or circle at SourceIndex. The 97/330 pair links it back to that
  ''' entity's handle, which is why handles are assigned before writing.
  ''' </summary>
  Private Sub ScriviEntHatch(ByVal e As DxfHatch, ByVal oh As Integer)

    ScriviEntity("HATCH", "AcDbHatch", e, oh)
    ScriviParametroStr(10, "0.0")
    ScriviParametroStr(20, "0.0")
    ScriviParametroStr(30, "0.0")
    ScriviParametroStr(210, "0.0")
    ScriviParametroStr(220, "0.0")
    ScriviParametroStr(230, "1.0")
    ScriviParametroStr(2, e.PatternName)
    ' The solid-fill flag is set only for the SOLID pattern, compared case-insensitively.
    If String.Compare(e.PatternName, "SOLID", True) = 0 Then
      ScriviParametroStr(70, "1")
    Else
      ScriviParametroStr(70, "0")
    End If
    ScriviParametroStr(71, "1")
    ScriviParametroStr(91, "1")
    ScriviParametroStr(92, "1")
    Dim f As Integer
    Select Case e.SourceType
      Case DxfHatch.Source.LWPolyline
        ' Each vertex opens a straight edge to the next one, and the modulo closes the outline:
        ' with 3 vertices the edges are 0 to 1, 1 to 2 and 2 to 0.
        ScriviParametroInt(93, m_lwpolyline(e.SourceIndex).Vertex.Length)
        For i As Integer = 0 To m_lwpolyline(e.SourceIndex).Vertex.Length - 1
          f = (i + 1) Mod m_lwpolyline(e.SourceIndex).Vertex.Length
          ScriviParametroStr(72, "1")
          ScriviParametroReal(10, m_lwpolyline(e.SourceIndex).Vertex(i).x)
          ScriviParametroReal(20, m_lwpolyline(e.SourceIndex).Vertex(i).y)
          ScriviParametroReal(11, m_lwpolyline(e.SourceIndex).Vertex(f).x)
          ScriviParametroReal(21, m_lwpolyline(e.SourceIndex).Vertex(f).y)

        Next i
      ' A circle becomes a single full arc edge from 0 to 360 degrees, counterclockwise.
      Case DxfHatch.Source.Circle
        ScriviParametroStr(93, "1")
        ScriviParametroStr(72, "2")
        Me.ScriviParametroReal(10, m_circle(e.SourceIndex).Center.x)
        Me.ScriviParametroReal(20, m_circle(e.SourceIndex).Center.y)
        ScriviParametroReal(40, m_circle(e.SourceIndex).Radius)
        ScriviParametroStr(50, "0.0")
        ScriviParametroStr(51, "360.0")
        ScriviParametroStr(73, "1")
    End Select

    ' One source boundary object per hatch, whose handle follows.
    ScriviParametroStr(97, "1")
    Select Case e.SourceType
      Case DxfHatch.Source.LWPolyline
        ScriviParametroHex(330, m_lwpolyline(e.SourceIndex).Handle)
      Case DxfHatch.Source.Circle
        ScriviParametroHex(330, m_circle(e.SourceIndex).Handle)
    End Select

    ScriviParametroStr(75, "0")
    ScriviParametroStr(76, "1")

    ' Pattern data is written only for non-solid hatches: angles go from radians to degrees, and
    ' each pattern line gets base point 0, its stored offsets and no dashes.
    If String.Compare(e.PatternName, "SOLID", True) <> 0 Then
      ScriviParametroReal(52, 180.0# * e.PatternAngle / Math.PI)
      ScriviParametroReal(41, e.PatternScale)
      ScriviParametroStr(77, "0")
      ScriviParametroInt(78, e.PatternLineAngle.Length)
      For i As Integer = 0 To e.PatternLineAngle.Length - 1
        ScriviParametroReal(53, 180.0# * e.PatternLineAngle(i) / Math.PI)
        ScriviParametroStr(43, "0.0")
        ScriviParametroStr(44, "0.0")
        ScriviParametroReal(45, e.PatternLineOffsetX(i))
        ScriviParametroReal(46, e.PatternLineOffsetY(i))
        ScriviParametroStr(79, "0")
      Next i
    End If

    ' One seed point at the origin.
    ScriviParametroStr(98, "1")
    ScriviParametroStr(10, "0.0")
    ScriviParametroStr(20, "0.0")

  End Sub

#End Region

#Region "Funzioni protette"

  ''' <summary>
  ''' Must be called before drawing: empties every list so nothing from a previous drawing is
  ''' written, and makes index 0 the active layer again.
  ''' </summary>
  Private Sub AvviaScrittura() Implements ICadDxf.AvviaScrittura

    m_lt.Clear()
    m_la.Clear()
    m_st.Clear()
    m_ds.Clear()

    m_line.Clear()
    m_lwpolyline.Clear()
    m_arc.Clear()
    m_circle.Clear()
    m_text.Clear()
    m_dimension.Clear()
    m_dimblockrecord.Clear()
    m_dimblock.Clear()
    m_hatch.Clear()

    m_ila = 0
    ' m_hs is only read after AssegnaHandle has replaced it.
    m_hs = 4095

  End Sub

  ''' <summary>
  ''' Handles are assigned first because the sections written afterwards read them; sections follow
  ''' the fixed DXF order and end with EOF.
  ''' </summary>
  Private Sub TerminaScrittura() Implements ICadDxf.TerminaScrittura

    AssegnaHandle()
    ScriviSectionHeader()
    ScriviSectionClasses()
    ScriviSectionTables()
    ScriviSectionBlocks()
    ScriviSectionEntities()
    ScriviSectionObjects()

    ScriviParametroStr(0, "EOF")

  End Sub

#End Region

#Region "ICadDxfLivelli"

  ''' <summary>
  ''' Later drawing calls use the found layer; an unknown name falls back to index 0 without an
  ''' error.
  ''' </summary>
  Public Sub AttivaLayer(ByVal lan As String) Implements ICadDxfLivelli.AttivaLayer

    m_ila = TrovaLayer(lan)
    If m_ila < 0 Then
      m_ila = 0
    End If

  End Sub

  ''' <summary>
  ''' Registers a layer once: empty names are ignored and a name already present, in any letter
  ''' case, is not added again. A layer must be registered before AttivaLayer can select it.
  ''' </summary>
  Private Sub ScriviLayer(ByVal lan As String) Implements ICadDxfLivelli.ScriviLayer
    Dim i As Integer

    If lan.Length <= 0 Then
      Exit Sub
    End If

    i = TrovaLayer(lan)
    If i < 0 Then
      m_la.Add(New DxfLayer(lan))
    End If

  End Sub

#End Region

#Region "ICadDxfDisegno"

  ''' <summary>
  ''' Each drawing call only records an entity; nothing reaches the stream until TerminaScrittura.
  ''' </summary>
  Private Sub ScriviSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto) Implements ICadDxfDisegno.ScriviSegmento
    Dim en As DxfLine
    Dim iaci, ilt As Integer
    Dim ln As Short

    ParametriStile(tr_rf, col, csttr, ilt, iaci, ln)
    ' Linetype scale is always 1 for drawn entities, so group 48 is never written for them.
    en = New DxfLine(m_ila, ilt, iaci, 1.0#, ln)
    en.Point0 = p0
    en.Point1 = p1

    m_line.Add(en)

  End Sub

  Private Sub ScriviPolilinea(ByVal pol As G2dPolilinea, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto) Implements ICadDxfDisegno.ScriviPolilinea
    Dim en As DxfLWPolyline
    Dim iaci, ilt As Integer
    Dim ln As Short

    ' A polyline with no vertices produces no entity.
    If pol.NumVertici <= 0 Then
      Exit Sub
    End If

    ParametriStile(tr_rf, col, csttr, ilt, iaci, ln)
    en = New DxfLWPolyline(m_ila, ilt, iaci, 1.0#, ln)

    ' Vertices are copied one by one into a new array sized to the vertex count.
    Dim pu(pol.NumVertici - 1) As G2dPunto

    For i As Integer = 0 To pu.Length - 1
      pu(i) = pol(i)
    Next i
    en.Vertex = pu
    en.Closed = False

    m_lwpolyline.Add(en)

  End Sub

  ''' <summary>
  ''' Same as ScriviPolilinea but closed, followed by a hatch bound to this polyline when the hatch
  ''' style is visible.
  ''' </summary>
  Private Sub ScriviPoligono(ByVal pol As G2dPoligono, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino) Implements ICadDxfDisegno.ScriviPoligono
    Dim en As DxfLWPolyline
    Dim iaci, ilt As Integer
    Dim ln As Short

    If pol.NumVertici <= 0 Then
      Exit Sub
    End If

    ParametriStile(tr_rf, col, csttr, ilt, iaci, ln)
    en = New DxfLWPolyline(m_ila, ilt, iaci, 1.0#, ln)

    Dim pu(pol.NumVertici - 1) As G2dPunto

    For i As Integer = 0 To pu.Length - 1
      pu(i) = pol(i)
    Next i
    en.Vertex = pu
    en.Closed = True

    m_lwpolyline.Add(en)
    ' Count - 1 is the index of the polyline just added, which the hatch keeps as SourceIndex.
    AggiungiHatch(DxfHatch.Source.LWPolyline, m_lwpolyline.Count - 1, tr_rf, col, cstre)

  End Sub

  ''' <summary>
  ''' Adds nothing when the hatch style is not visible. Pattern fills map each motif to ANSI31
  ''' (single lines) or ANSI37 (crossed lines) with a base angle; anything else becomes SOLID with
  ''' empty pattern-line arrays.
  ''' </summary>
  Private Sub AggiungiHatch(ByVal st As DxfHatch.Source, ByVal pind As Integer, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstre As CadStileRetino)
    Dim en As DxfHatch
    Dim iaci As Integer
    Dim ln As Short

    If Not cstre.Visibile Then
      Exit Sub
    End If

    ParametriStile(tr_rf, col, cstre, iaci, ln)
    ' Hatches take no linetype (-1) and the colour from the hatch style.
    en = New DxfHatch(m_ila, -1, iaci, 1.0#, ln)
    en.SourceType = st
    en.SourceIndex = pind
    en.PatternScale = 1.0#

    If cstre.UsaRiempimento AndAlso cstre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo Then
      Select Case cstre.Riempimento.MotivoStile
        Case CadDatiTinta.StileMotivo.DiagonaleIndietro
          'angolo 0
          en.PatternName = "ANSI31"
          en.PatternAngle = 0.0#
        Case CadDatiTinta.StileMotivo.Verticale
          'angolo 45
          en.PatternName = "ANSI31"
          en.PatternAngle = Math.PI / 4.0#
        Case CadDatiTinta.StileMotivo.DiagonaleAvanti
          'angolo 90
          en.PatternName = "ANSI31"
          en.PatternAngle = Math.PI / 2.0#
        Case CadDatiTinta.StileMotivo.Orizzontale
          'angolo 135
          en.PatternName = "ANSI31"
          en.PatternAngle = 3.0# / 4.0# * Math.PI
        Case CadDatiTinta.StileMotivo.CroceDiagonale
          'angolo 0
          en.PatternName = "ANSI37"
          en.PatternAngle = 0.0#
        Case CadDatiTinta.StileMotivo.Croce
          'angolo 45
          en.PatternName = "ANSI37"
          en.PatternAngle = Math.PI / 4.0#
      End Select
      ' Pattern line angles are the base angle plus 45 degrees, plus 135 degrees for the second
      ' line of crossed patterns; e.g. Orizzontale has base 3π/4, giving one line at π, written as
      ' 180 degrees.
      Select Case cstre.Riempimento.MotivoStile
        Case CadDatiTinta.StileMotivo.Orizzontale, CadDatiTinta.StileMotivo.Verticale, CadDatiTinta.StileMotivo.DiagonaleAvanti, CadDatiTinta.StileMotivo.DiagonaleIndietro
          ReDim en.PatternLineAngle(0)
          ReDim en.PatternLineOffsetX(0)
          ReDim en.PatternLineOffsetY(0)
          en.PatternLineAngle(0) = Math.PI / 4.0# + en.PatternAngle
          en.PatternLineOffsetX(0) = -2.245064030267287
          en.PatternLineOffsetY(0) = -2.245064030267288
        Case Else
          ReDim en.PatternLineAngle(1)
          ReDim en.PatternLineOffsetX(1)
          ReDim en.PatternLineOffsetY(1)
          en.PatternLineAngle(0) = Math.PI / 4.0# + en.PatternAngle
          en.PatternLineAngle(1) = 3.0# / 4.0# * Math.PI + en.PatternAngle
          en.PatternLineOffsetX(0) = -2.245064030267287
          en.PatternLineOffsetX(1) = 2.245064030267288
          en.PatternLineOffsetY(0) = -2.245064030267288
          en.PatternLineOffsetY(1) = -2.245064030267287
      End Select
    Else
      en.PatternName = "SOLID"
      en.PatternAngle = 0.0#
      ' ReDim to -1 leaves empty arrays rather than Nothing, so their Length is 0.
      ReDim en.PatternLineAngle(-1)
      ReDim en.PatternLineOffsetX(-1)
      ReDim en.PatternLineOffsetY(-1)
    End If

    m_hatch.Add(en)

  End Sub

  ''' <summary>
  ''' Angles arrive in radians and are stored in degrees, e.g. π/2 becomes 90.
  ''' </summary>
  Private Sub ScriviArco(ByVal c As G2dPunto, ByVal r As Double, ByVal ai As Double, ByVal af As Double, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto) Implements ICadDxfDisegno.ScriviArco
    Dim en As DxfArc
    Dim iaci, ilt As Integer
    Dim ln As Short

    ParametriStile(tr_rf, col, csttr, ilt, iaci, ln)
    en = New DxfArc(m_ila, ilt, iaci, 1.0#, ln)
    en.Center = c
    en.Radius = r
    en.StartAngle = 180.0# * ai / Math.PI
    en.EndAngle = 180.0# * af / Math.PI

    m_arc.Add(en)

  End Sub

  Private Sub ScriviCerchio(ByVal c As G2dPunto, ByVal r As Double, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino) Implements ICadDxfDisegno.ScriviCerchio
    Dim en As DxfCircle
    Dim iaci, ilt As Integer
    Dim ln As Short

    ' Non-positive radii produce neither circle nor hatch.
    If r <= 0.0# Then
      Exit Sub
    End If

    ParametriStile(tr_rf, col, csttr, ilt, iaci, ln)
    en = New DxfCircle(m_ila, ilt, iaci, 1.0#, ln)
    en.Center = c
    en.Radius = r

    m_circle.Add(en)

    ' The hatch is tied to the circle just appended, at index Count - 1.
    AggiungiHatch(DxfHatch.Source.Circle, m_circle.Count - 1, tr_rf, col, cstre)

  End Sub

  ''' <summary>
  ''' Stores the text with its style index; texts carry no linetype (-1).
  ''' </summary>
  Private Sub ScriviTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstte As CadStileTesto) Implements ICadDxfDisegno.ScriviTesto
    Dim en As DxfText
    Dim iaci, ist As Integer
    Dim ln As Short

    ParametriStile(tr_rf, col, cstte, ist, iaci, ln)
    en = New DxfText(m_ila, -1, iaci, 1.0#, ln)
    en.Point = p0
    en.Text = s
    en.RotationAngle = ang
    en.Justification = all
    en.StyleIndex = ist

    m_text.Add(en)

  End Sub

  ''' <summary>
  ''' Records one dimension as three linked objects: the DIMENSION entity, a block record and an
  ''' anonymous block named *D plus a 1-based counter, e.g. *D1 for the first. The block's extension
  ''' lines, dimension line, arrow strokes and label are computed here with the Cad helpers.
  ''' </summary>
  Private Sub ScriviQuota(ByVal pl0 As G2dPunto, ByVal pl1 As G2dPunto, ByVal ptes As G2dPunto, ByVal ta As Boolean, ByVal s As String, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, ByVal tr_rf As G2dTrasf, ByVal col As System.Drawing.Color, ByVal cstqu As CadStileQuota) Implements ICadDxfDisegno.ScriviQuota
    Dim en As DxfDimension
    Dim enb As DxfDimBlock
    Dim enr As DxfDimBlockRecord
    Dim iaci, ist, ids, iltq, ilte As Integer
    Dim ln As Short

    Dim pl(1) As G2dPunto
    Dim pte(1) As G2dPunto
    Dim pd(1) As G2dPunto
    Dim hae As Double
    Dim clo, cle As Boolean
    Dim helo As Double
    Dim pf0(3), pf1(3) As G2dPunto
    Dim s0 As String
    Dim ta0 As Double
    Dim hextxt As Double
    Dim aat0 As G2d.Allineamento
    Dim tat0 As Double
    Dim pt As G2dPunto
    Dim pts0(1) As G2dPunto

    ParametriStile(tr_rf, col, cstqu, ist, iltq, ilte, ids, iaci, ln)

    ' The DIMENSION entity has no linetype of its own; its colour follows the dimension-line fill
    ' when that is enabled.
    en = New DXFScrittoreCad.DxfDimension(m_ila, -1, iaci, 1.0#, ln)
    en.DimBlockName = String.Format("*D{0}", m_dimension.Count + 1)
    en.Point0 = pl0
    en.Point1 = pl1
    en.PointText = ptes
    ' Example: from (1,2) to (4,6) a horizontal dimension measures 3 and a vertical one 4; other
    ' kinds take the square root of G2d.DistanzaPuntoPunto2.
    Select Case taq
      Case Cad.TipoQuota.Orizzontale
        en.ActualMeasurement = Math.Abs(pl0.x - pl1.x)
      Case Cad.TipoQuota.Verticale
        en.ActualMeasurement = Math.Abs(pl0.y - pl1.y)
      Case Else
        en.ActualMeasurement = Math.Sqrt(G2d.DistanzaPuntoPunto2(pl0, pl1))
    End Select
    ' ta means automatic text, so UserText is its negation.
    en.UserText = Not ta
    en.Text = s
    en.DimType = taq
    en.AttachmentPoint = all
    en.StyleIndex = ist
    en.DimStyleIndex = ids

    m_dimension.Add(en)

    ' The block record is added before the block so that Count - 1 is the record's index.
    enr = New DXFScrittoreCad.DxfDimBlockRecord(en.DimBlockName)
    m_dimblockrecord.Add(enr)
    enb = New DXFScrittoreCad.DxfDimBlock(en.DimBlockName, m_ila, m_dimblockrecord.Count - 1)

    ' pl(0)=Cad.proiez del punto d'inizio della retta di quota sull'asse  
    ' pl(1)=Cad.proiez del punto finale di quota sull'asse 
    ' pte(0)=Cad.proiez del punto di inizio linea di quota
    ' pte(1)=Cad.proiez del punto di fine linea di quota
    ' pd(0)=pl(0)+vers90°(pte(0)-pl(0))
    ' pd(1)=pl(1)+vers90°(pte(1)-pl(1))
    Cad.CalcEleQuotaCalcolaPunti(pl0, pl1, ptes, taq, pl, pte)

    ' hae is reused: first as the extension offset for the extension computation, then as the
    ' arrow size.
    hae = Cad.LunghezzaRealeDaStile(cstqu.DistanzaEstensione, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    helo = Cad.LunghezzaRealeDaStile(cstqu.LunghezzaMaxEstensione, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    clo = False
    cle = False
    ' clo and cle are cleared first and report whether each extension line is drawn.
    Cad.CalcEleQuotaCalcolaEstensione(hae, helo, pl, pte, pd, clo, cle)

    hae = Cad.LunghezzaRealeDaStile(cstqu.DimensioniPuntaFreccia, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
    If Not cstqu.DisegnaSoloTesto Then
      Cad.CalcEleFrecceIniFin(hae, pte(0), pte(1), cstqu.StilePuntaFreccia, cstqu.StilePuntaFreccia, pf0, pf1)
    Else
      ' In text-only mode the end arrow style is Nessuno.
      Cad.CalcEleFrecceIniFin(hae, pte(0), pte(1), cstqu.StilePuntaFreccia, Cad.TipoPuntaFreccia.Nessuno, pf0, pf1)
    End If

    ' pts0 receives the dimension line points used below to place the text.
    Cad.CalcEleQuotaCalcolaLinea(pte, pf0, pf1, pts0)

    ' Text-only dimensions get no lines in their block, only the text.
    If Not cstqu.DisegnaSoloTesto Then
      ' Disegna le linee
      If clo Then
        ' Extension lines use the extension linetype, the dimension line and arrows the dimension
        ' linetype; all share the entity colour and lineweight.
        Dim en0 As New DxfLine(m_ila, ilte, iaci, 1.0#, ln)
        en0.Point0 = pd(0)
        en0.Point1 = pte(0)
        enb.EntLines.Add(en0)
      End If
      If cle Then
        Dim en0 As New DxfLine(m_ila, ilte, iaci, 1.0#, ln)
        en0.Point0 = pd(1)
        en0.Point1 = pte(1)
        enb.EntLines.Add(en0)
      End If
      Dim en1 As New DxfLine(m_ila, iltq, iaci, 1.0#, ln)
      en1.Point0 = pte(0)
      en1.Point1 = pte(1)
      enb.EntLines.Add(en1)

      ' Each arrow is drawn as one line from its first to its third computed point.
      If cstqu.StilePuntaFreccia <> Cad.TipoPuntaFreccia.Nessuno Then
        Dim enf0 As New DxfLine(m_ila, iltq, iaci, 1.0#, ln)
        enf0.Point0 = pf0(0)
        enf0.Point1 = pf0(2)
        enb.EntLines.Add(enf0)

        Dim enf1 As New DxfLine(m_ila, iltq, iaci, 1.0#, ln)
        enf1.Point0 = pf1(0)
        enf1.Point1 = pf1(2)
        enb.EntLines.Add(enf1)
      End If

    End If

    ' Automatic text is built from the two points by Cad.CalcEleQuotaStringa; an empty or Nothing
    ' label adds no text to the block.
    s0 = s
    If ta Then
      s0 = Cad.CalcEleQuotaStringa(pl0, pl1, taq, cstqu)
    End If


    If Not String.IsNullOrEmpty(s0) Then
      hextxt = Cad.LunghezzaRealeDaStile(cstqu.DistanzaTestoLinea, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
      Cad.CalcEleQuotaCalcolaTesto(hextxt, all, pl, pte, pts0, pf0, pf1, pt, ta0, aat0, tat0)
      ' The label uses the text style found for the dimension, so it shares font and height with
      ' the dimension style.
      Dim ent As New DxfText(m_ila, -1, iaci, 1.0#, ln)
      ent.Point = pt
      ent.Text = s0
      ent.RotationAngle = ta0
      ent.Justification = aat0
      ent.StyleIndex = ist
      enb.EntText.Add(ent)
    End If

    ' The block is appended after the dimension and its record, keeping m_dimension,
    ' m_dimblockrecord and m_dimblock in step by position.
    m_dimblock.Add(enb)

  End Sub

#End Region

#Region "DXF element"

  ''' <summary>
  ''' Base of all DXF records; the handle stays 0 until AssegnaHandle runs.
  ''' </summary>
  Private Class DxfElement
    Private m_h As Integer = 0

    Friend Sub New()
    End Sub

    Friend Property Handle() As Integer
      Get
        Return m_h
      End Get
      Set(ByVal value As Integer)
        m_h = value
      End Set
    End Property


  End Class

  ''' <summary>
  ''' Elements holds dash and gap lengths in drawing units, alternating and starting with a dash;
  ''' the array is stored by reference, so changing it later changes what TrovaLType matches.
  ''' </summary>
  Private Class DxfLType
    Inherits DxfElement

    Private m_ltn As String
    Private m_pv() As Double

    Friend Sub New(ByVal ltn As String, ByVal pv() As Double)
      m_ltn = ltn
      m_pv = pv
    End Sub

    Friend Property Name() As String
      Get
        Return m_ltn
      End Get
      Set(ByVal value As String)
        m_ltn = value
      End Set
    End Property

    Friend Property Elements() As Double()
      Get
        Return m_pv
      End Get
      Set(ByVal value As Double())
        m_pv = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' A layer is known only by its name; its other properties are fixed when written.
  ''' </summary>
  Private Class DxfLayer
    Inherits DxfElement

    Private m_lan As String

    Friend Sub New(ByVal lan As String)
      m_lan = lan
    End Sub

    Friend Property Name() As String
      Get
        Return m_lan
      End Get
      Set(ByVal value As String)
        m_lan = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' FontName is the font as given by the text style, not the file name written in the STYLE
  ''' record; FontHeight is in drawing units.
  ''' </summary>
  Private Class DxfStyle
    Inherits DxfElement

    Private m_stn As String
    Private m_nf As String
    Private m_hf As Double

    Friend Sub New(ByVal stn As String, ByVal nf As String, ByVal hf As Double)
      m_stn = stn
      m_nf = nf
      m_hf = hf
    End Sub

    Friend Property Name() As String
      Get
        Return m_stn
      End Get
      Set(ByVal value As String)
        m_stn = value
      End Set
    End Property

    Friend Property FontName() As String
      Get
        Return m_nf
      End Get
      Set(ByVal value As String)
        m_nf = value
      End Set
    End Property

    Friend Property FontHeight() As Double
      Get
        Return m_hf
      End Get
      Set(ByVal value As Double)
        m_hf = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Sizes are in drawing units; StyleIndex is -1 until set after construction.
  ''' </summary>
  Private Class DxfDimStyle
    Inherits DxfElement

    Private m_dsn As String
    Private m_asz As Double
    Private m_exo As Double
    Private m_txh As Double
    Private m_gap As Double
    Private m_dst As Boolean
    Private m_cln As Color
    Private m_ces As Color
    Private m_ctx As Color
    Private m_ist As Integer

    Friend Sub New(ByVal dsn As String, ByVal asz As Double, ByVal exo As Double, ByVal txh As Double, ByVal gap As Double, ByVal dst As Boolean, ByVal cln As Color, ByVal ces As Color, ByVal ctx As Color)
      m_dsn = dsn
      m_asz = asz
      m_exo = exo
      m_txh = txh
      m_gap = gap
      m_dst = dst
      m_cln = cln
      m_ces = ces
      m_ctx = ctx
      m_ist = -1
    End Sub

    Friend Property Name() As String
      Get
        Return m_dsn
      End Get
      Set(ByVal value As String)
        m_dsn = value
      End Set
    End Property

    Friend Property ArrowSize() As Double
      Get
        Return m_asz
      End Get
      Set(ByVal value As Double)
        m_asz = value
      End Set
    End Property

    Friend Property DimLineOffset() As Double
      Get
        Return m_exo
      End Get
      Set(ByVal value As Double)
        m_exo = value
      End Set
    End Property

    Friend Property TexhHeight() As Double
      Get
        Return m_txh
      End Get
      Set(ByVal value As Double)
        m_txh = value
      End Set
    End Property

    Friend Property TextOffset() As Double
      Get
        Return m_gap
      End Get
      Set(ByVal value As Double)
        m_gap = value
      End Set
    End Property

    Friend Property TextOnly() As Boolean
      Get
        Return m_dst
      End Get
      Set(ByVal value As Boolean)
        m_dst = value
      End Set
    End Property

    Friend Property DimLineColor() As Color
      Get
        Return m_cln
      End Get
      Set(ByVal value As Color)
        m_cln = value
      End Set
    End Property

    Friend Property ExtLineColor() As Color
      Get
        Return m_ces
      End Get
      Set(ByVal value As Color)
        m_ces = value
      End Set
    End Property

    Friend Property TextColor() As Color
      Get
        Return m_ctx
      End Get
      Set(ByVal value As Color)
        m_ctx = value
      End Set
    End Property

    Friend Property StyleIndex() As Integer
      Get
        Return m_ist
      End Get
      Set(ByVal value As Integer)
        m_ist = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Common entity data: indices into m_la and m_lt (-1 for no linetype), colour index, linetype
  ''' scale and DXF lineweight code.
  ''' </summary>
  Private Class DxfEntity
    Inherits DxfElement

    Private m_ila As Integer
    Private m_ilt As Integer
    Private m_iaci As Integer
    Private m_lts As Double
    Private m_lw As Short

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      m_ila = ila
      m_ilt = ilt
      m_iaci = iaci
      m_lts = lts
      m_lw = lw
    End Sub

    Friend Property LayerIndex() As Integer
      Get
        Return m_ila
      End Get
      Set(ByVal value As Integer)
        m_ila = value
      End Set
    End Property

    Friend Property LTypeIndex() As Integer
      Get
        Return m_ilt
      End Get
      Set(ByVal value As Integer)
        m_ilt = value
      End Set
    End Property

    Friend Property ACIColor() As Integer
      Get
        Return m_iaci
      End Get
      Set(ByVal value As Integer)
        m_iaci = value
      End Set
    End Property

    Friend Property LTypeScale() As Double
      Get
        Return m_lts
      End Get
      Set(ByVal value As Double)
        m_lts = value
      End Set
    End Property

    Friend Property LineWeight() As Short
      Get
        Return m_lw
      End Get
      Set(ByVal value As Short)
        m_lw = value
      End Set
    End Property

  End Class

  Private Class DxfLine
    Inherits DxfEntity

    Private m_p0 As G2dPunto
    Private m_p1 As G2dPunto

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property Point0() As G2dPunto
      Get
        Return m_p0
      End Get
      Set(ByVal value As G2dPunto)
        m_p0 = value
      End Set
    End Property

    Friend Property Point1() As G2dPunto
      Get
        Return m_p1
      End Get
      Set(ByVal value As G2dPunto)
        m_p1 = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Starts with an empty vertex array, so an entity never given vertices is written with count 0.
  ''' </summary>
  Private Class DxfLWPolyline
    Inherits DxfEntity

    Private m_p() As G2dPunto = New G2dPunto(-1) {}
    Private m_cl As Boolean = False

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property Vertex() As G2dPunto()
      Get
        Return m_p
      End Get
      Set(ByVal value As G2dPunto())
        m_p = value
      End Set
    End Property

    Friend Property Closed() As Boolean
      Get
        Return m_cl
      End Get
      Set(ByVal value As Boolean)
        m_cl = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Start and end angles are in degrees.
  ''' </summary>
  Private Class DxfArc
    Inherits DxfEntity

    Private m_c As G2dPunto
    Private m_r As Double
    Private m_sa As Double
    Private m_ea As Double

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property Center() As G2dPunto
      Get
        Return m_c
      End Get
      Set(ByVal value As G2dPunto)
        m_c = value
      End Set
    End Property

    Friend Property Radius() As Double
      Get
        Return m_r
      End Get
      Set(ByVal value As Double)
        m_r = value
      End Set
    End Property

    Friend Property StartAngle() As Double
      Get
        Return m_sa
      End Get
      Set(ByVal value As Double)
        m_sa = value
      End Set
    End Property

    Friend Property EndAngle() As Double
      Get
        Return m_ea
      End Get
      Set(ByVal value As Double)
        m_ea = value
      End Set
    End Property

  End Class

  Private Class DxfCircle
    Inherits DxfEntity

    Private m_c As G2dPunto
    Private m_r As Double

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property Center() As G2dPunto
      Get
        Return m_c
      End Get
      Set(ByVal value As G2dPunto)
        m_c = value
      End Set
    End Property

    Friend Property Radius() As Double
      Get
        Return m_r
      End Get
      Set(ByVal value As Double)
        m_r = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' RotationAngle is in radians; StyleIndex points into m_st, with out-of-range values falling
  ''' back to STANDARD when written.
  ''' </summary>
  Private Class DxfText
    Inherits DxfEntity

    Private m_p0 As G2dPunto
    Private m_txt As String
    Private m_ang As Double
    Private m_all As G2d.Allineamento
    Private m_ist As Integer

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property Point() As G2dPunto
      Get
        Return m_p0
      End Get
      Set(ByVal value As G2dPunto)
        m_p0 = value
      End Set
    End Property

    Friend Property Text() As String
      Get
        Return m_txt
      End Get
      Set(ByVal value As String)
        m_txt = value
      End Set
    End Property

    Friend Property RotationAngle() As Double
      Get
        Return m_ang
      End Get
      Set(ByVal value As Double)
        m_ang = value
      End Set
    End Property

    Friend Property Justification() As G2d.Allineamento
      Get
        Return m_all
      End Get
      Set(ByVal value As G2d.Allineamento)
        m_all = value
      End Set
    End Property

    Friend Property StyleIndex() As Integer
      Get
        Return m_ist
      End Get
      Set(ByVal value As Integer)
        m_ist = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Point0 and Point1 are the measured points and PointText the text position; DimBlockName must
  ''' equal the name of its DxfDimBlock and DxfDimBlockRecord.
  ''' </summary>
  Private Class DxfDimension
    Inherits DxfEntity

    Private m_dbn As String
    Private m_pl0 As G2dPunto
    Private m_pl1 As G2dPunto
    Private m_ptes As G2dPunto
    Private m_am As Double
    Private m_ta As Boolean
    Private m_s As String
    Private m_taq As Cad.TipoQuota
    Private m_all As G2d.Allineamento
    Private m_ist As Integer
    Private m_ids As Integer

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property DimBlockName() As String
      Get
        Return m_dbn
      End Get
      Set(ByVal value As String)
        m_dbn = value
      End Set
    End Property

    Friend Property Point0() As G2dPunto
      Get
        Return m_pl0
      End Get
      Set(ByVal value As G2dPunto)
        m_pl0 = value
      End Set
    End Property

    Friend Property Point1() As G2dPunto
      Get
        Return m_pl1
      End Get
      Set(ByVal value As G2dPunto)
        m_pl1 = value
      End Set
    End Property

    Friend Property PointText() As G2dPunto
      Get
        Return m_ptes
      End Get
      Set(ByVal value As G2dPunto)
        m_ptes = value
      End Set
    End Property

    Friend Property ActualMeasurement() As Double
      Get
        Return m_am
      End Get
      Set(ByVal value As Double)
        m_am = value
      End Set
    End Property

    Friend Property UserText() As Boolean
      Get
        Return m_ta
      End Get
      Set(ByVal value As Boolean)
        m_ta = value
      End Set
    End Property

    Friend Property Text() As String
      Get
        Return m_s
      End Get
      Set(ByVal value As String)
        m_s = value
      End Set
    End Property

    Friend Property DimType() As Cad.TipoQuota
      Get
        Return m_taq
      End Get
      Set(ByVal value As Cad.TipoQuota)
        m_taq = value
      End Set
    End Property

    Friend Property AttachmentPoint() As G2d.Allineamento
      Get
        Return m_all
      End Get
      Set(ByVal value As G2d.Allineamento)
        m_all = value
      End Set
    End Property

    Friend Property StyleIndex() As Integer
      Get
        Return m_ist
      End Get
      Set(ByVal value As Integer)
        m_ist = value
      End Set
    End Property

    Friend Property DimStyleIndex() As Integer
      Get
        Return m_ids
      End Get
      Set(ByVal value As Integer)
        m_ids = value
      End Set
    End Property

  End Class

  Private Class DxfHatch
    Inherits DxfEntity

    ''' <summary>
    ''' Tells which list SourceIndex refers to: m_lwpolyline or m_circle.
    ''' </summary>
    Friend Enum Source
      LWPolyline = 0
      Circle = 1
    End Enum
    Private m_ipl As Integer
    Private m_tpl As Source
    Private m_pn As String
    Private m_pa As Double
    Private m_ps As Double
    ''' <summary>
    ''' Angles are in radians; the three arrays are parallel, one entry per pattern line.
    ''' </summary>
    Private m_pla() As Double
    Private m_plox() As Double
    Private m_ploy() As Double

    Friend Sub New(ByVal ila As Integer, ByVal ilt As Integer, ByVal iaci As Integer, ByVal lts As Double, ByVal lw As Short)
      MyBase.New(ila, ilt, iaci, lts, lw)
    End Sub

    Friend Property SourceIndex() As Integer
      Get
        Return m_ipl
      End Get
      Set(ByVal value As Integer)
        m_ipl = value
      End Set
    End Property

    Friend Property SourceType() As Source
      Get
        Return m_tpl
      End Get
      Set(ByVal value As Source)
        m_tpl = value
      End Set
    End Property

    Friend Property PatternName() As String
      Get
        Return m_pn
      End Get
      Set(ByVal value As String)
        m_pn = value
      End Set
    End Property

    Friend Property PatternAngle() As Double
      Get
        Return m_pa
      End Get
      Set(ByVal value As Double)
        m_pa = value
      End Set
    End Property

    Friend Property PatternScale() As Double
      Get
        Return m_ps
      End Get
      Set(ByVal value As Double)
        m_ps = value
      End Set
    End Property

    Friend Property PatternLineAngle() As Double()
      Get
        Return m_pla
      End Get
      Set(ByVal value As Double())
        m_pla = value
      End Set
    End Property

    Friend Property PatternLineOffsetX() As Double()
      Get
        Return m_plox
      End Get
      Set(ByVal value As Double())
        m_plox = value
      End Set
    End Property

    Friend Property PatternLineOffsetY() As Double()
      Get
        Return m_ploy
      End Get
      Set(ByVal value As Double())
        m_ploy = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Carries only the name; owner and layout are fixed when written.
  ''' </summary>
  Private Class DxfDimBlockRecord
    Inherits DxfElement

    Private m_name As String

    Friend Sub New(ByVal bna As String)
      m_name = bna
    End Sub

    Friend Property Name() As String
      Get
        Return m_name
      End Get
      Set(ByVal value As String)
        m_name = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Holds the drawn content of one dimension; BlockRecordIndex indexes m_dimblockrecord and
  ''' LayerIndex indexes m_la.
  ''' </summary>
  Private Class DxfDimBlock
    Inherits DxfElement

    Private m_name As String
    Private m_ila As Integer
    Private m_ibr As Integer
    Private m_ebh As Integer
    Private m_line As List(Of DxfLine)
    Private m_text As List(Of DxfText)

    Friend Sub New(ByVal bna As String, ByVal ila As Integer, ByVal ibr As Integer)
      m_name = bna
      m_ila = ila
      m_ibr = ibr
      ' The end block handle is set by AssegnaHandle together with the block's own handle.
      m_ebh = 0
      m_line = New List(Of DXFScrittoreCad.DxfLine)
      m_text = New List(Of DXFScrittoreCad.DxfText)
    End Sub

    Friend Property Name() As String
      Get
        Return m_name
      End Get
      Set(ByVal value As String)
        m_name = value
      End Set
    End Property

    Friend Property LayerIndex() As Integer
      Get
        Return m_ila
      End Get
      Set(ByVal value As Integer)
        m_ila = value
      End Set
    End Property

    Friend Property BlockRecordIndex() As Integer
      Get
        Return m_ibr
      End Get
      Set(ByVal value As Integer)
        m_ibr = value
      End Set
    End Property

    Friend Property EndBlockHandle() As Integer
      Get
        Return m_ebh
      End Get
      Set(ByVal value As Integer)
        m_ebh = value
      End Set
    End Property

    ''' <summary>
    ''' The property is read-only but the list it returns is filled directly by ScriviQuota.
    ''' </summary>
    Friend ReadOnly Property EntLines() As List(Of DxfLine)
      Get
        Return m_line
      End Get
    End Property

    Friend ReadOnly Property EntText() As List(Of DxfText)
      Get
        Return m_text
      End Get
    End Property

  End Class

#End Region

End Class
