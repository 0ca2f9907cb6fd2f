' Writes a report into a Microsoft Word document through Office automation, one element at a time,
' as the IRelScrittore writer of the report engine. All writing goes through one shared insertion
' range, m_ran: each writer adds a paragraph after it, inserts its content, styles that content
' and collapses the range to its end so the next element follows. The expected order is AvviaNuovo
' or AvviaEsistente, then PreparaStili, ApriCorpo, the cover, headings, paragraphs, tables and
' images, and finally ChiudiCorpo, followed by FileSalva or FileSalvaEChiudi. Named styles are
' created once in the document and later looked up by a prefixed name, and the table of contents
' is added empty with the cover and filled in only at ChiudiCorpo.
Imports System.Drawing
Imports Word = Microsoft.Office.Interop.Word

''' <summary>
''' Componente per la creazione di relazioni in formato Microsoft Word 2010
''' </summary>
Public Class EstOfficeRelScrWord10
    Implements IRelScrittore

#Region "Dichiarazioni"

    ''' <summary>
    ''' The Word instance that owns the document. It is set only through AvviaEsistente or WordApp,
    ''' and FileSalvaEChiudi quits and releases it.
    ''' </summary>
    Private m_app As Word.Application = Nothing

    ''' <summary>
    ''' Exposes the Word instance so a caller can pass in one it already controls. Replacing it
    ''' after AvviaEsistente does not change m_doc or m_ran.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Property WordApp() As Word.Application
        Get
            Return m_app
        End Get
        Set(ByVal value As Word.Application)
            m_app = value
        End Set
    End Property

    ''' <summary>
    ''' The document that every writer, style lookup, table of contents and footer operation
    ''' targets. It must be set before any IRelScrittore call.
    ''' </summary>
    Private m_doc As Word.Document = Nothing

    <CLSCompliant(False)> _
    Public Property WordDoc() As Word.Document
        Get
            Return m_doc
        End Get
        Set(ByVal value As Word.Document)
            m_doc = value
        End Set
    End Property

    ''' <summary>
    ''' The current insertion point. Each writer starts by adding a paragraph after it and ends with
    ''' it collapsed past the new content. After tables, pictures and the table of contents, it is
    ''' reassigned to a new range.
    ''' </summary>
    Private m_ran As Word.Range = Nothing

    <CLSCompliant(False)> _
    Public Property WordRange() As Word.Range
        Get
            Return m_ran
        End Get
        Set(ByVal value As Word.Range)
            m_ran = value
        End Set
    End Property


    ''' <summary>
    ''' When true, ApriCorpo switches Word to a draft view with picture placeholders and ChiudiCorpo
    ''' switches back to print view. Keep it unchanged between those two calls so the view is
    ''' restored.
    ''' </summary>
    Private m_mopword As Boolean = False

    Public Property VelocizzaWord() As Boolean
        Get
            Return m_mopword
        End Get
        Set(ByVal value As Boolean)
            m_mopword = value
        End Set
    End Property


    ''' <summary>
    ''' Read in two places: AvviaEsistente makes Word visible when it is true, and FileSalvaEChiudi
    ''' leaves Word running when it is true so the user can keep working with the document.
    ''' </summary>
    Private m_visword As Boolean = False

    Public Property VisualizzaWord() As Boolean
        Get
            Return m_visword
        End Get
        Set(ByVal value As Boolean)
            m_visword = value
        End Set
    End Property

#End Region

#Region "Avvio di MS Word"

    ''' <summary>
    ''' Starts a private Word instance with a new blank document, then hands all three objects to
    ''' AvviaEsistente so both start paths share the same setup.
    ''' </summary>
    Public Sub AvviaNuovo()
        Dim mwapp As Word.Application
        Dim mwdoc As Word.Document
        Dim mwran As Word.Range
        mwapp = New Word.Application
        mwdoc = mwapp.Documents.Add()
        With mwdoc
            ' Takes the whole body of the new document and clears it, so the first
            ' InsertParagraphAfter starts from an empty document.
            mwran = .Range()
        End With
        With mwran
            .Delete()
        End With
        AvviaEsistente(mwapp, mwdoc, mwran)

    End Sub

    <CLSCompliant(False)> _
    Public Sub AvviaEsistente(ByRef wa As Word.Application, ByRef wd As Word.Document, ByRef wr As Word.Range)
        ' Resets the last heading level so InfoLivTitolo reports 0 until a heading is written into
        ' this document.
        m_is_ult = 0

        m_app = wa
        m_doc = wd
        m_ran = wr
        ' Visibility is only ever switched on here. With VisualizzaWord false, an instance passed
        ' in keeps whatever visibility it already had.
        If m_visword Then
            m_app.Visible = True
        End If
    End Sub

    Public Sub FileSalva(ByVal nomefile As String)
        ' wdFormatDocument writes Word's binary .doc format whatever extension nomefile carries.
        ' The application is left running.
        m_doc.SaveAs(nomefile, Word.WdSaveFormat.wdFormatDocument)
    End Sub

    Public Sub FileSalvaEChiudi(ByVal nomefile As String)
        m_doc.SaveAs(nomefile, Word.WdSaveFormat.wdFormatDocument)
        ' Word is quit only when it was not shown to the user. A visible instance stays open with
        ' the saved document.
        If (Not m_visword) Then
            m_app.Quit()
        End If
        ' Only a COM object can be released: the stand-in of Word (stubs/Word) is not one.
        If System.Runtime.InteropServices.Marshal.IsComObject(m_app) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_app)
        End If
    End Sub

#End Region

#Region "IRelScrittore"

    ''' <summary>
    ''' Level of the most recent heading written, reset to 0 by AvviaEsistente and by ApriCorpo.
    ''' </summary>
    Private m_is_ult As Int32 = 0

    Private ReadOnly Property IRelScrittore_InfoLivTitolo() As Integer Implements IRelScrittore.InfoLivTitolo
        Get
            Return m_is_ult
        End Get
    End Property

    Private Sub IRelScrittore_PreparaStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore) Implements IRelScrittore.PreparaStili
        ' Must run before any element that names a style, because the apply methods look styles up
        ' by their prefixed names in m_doc.Styles and a missing name makes Word raise an error.
        RelScriviStili(st)
    End Sub

    Private Sub IRelScrittore_ApriCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ApriCorpo
        ' Resets the heading level again, so a body opened on a document that already holds
        ' headings starts counting afresh.
        WordDisattivaOpzioni()
        m_is_ult = 0
    End Sub

    Private Sub IRelScrittore_ScriviCopertina(ByVal c As RelCopertina, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviCopertina
        ' The table of contents goes right after the cover, which ends with a page break, so the
        ' contents list gets its own page. At this point it is empty, because no headings exist
        ' yet.
        RelScriviCopertina(c)
        If (ops.CreaSommario) Then
            RelSommarioCrea()
        End If
    End Sub

    Private Sub IRelScrittore_ScriviTitolo(ByVal t As RelETitolo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTitolo
        RelScriviTitolo(t)
        ' Records the level after writing, so InfoLivTitolo gives callers the level of the heading
        ' just placed. Example: after a level 2 heading it returns 2.
        m_is_ult = t.Livello
    End Sub

    Private Sub IRelScrittore_ScriviParagrafo(ByVal p As RelEParagrafo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviParagrafo
        RelScriviParagrafo(p)
    End Sub

    Private Sub IRelScrittore_ScriviTabella(ByVal t As RelETabella, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTabella
        RelScriviTabella(t)
    End Sub

    Private Sub IRelScrittore_ScriviImmagine(ByVal i As RelEImmagine, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviImmagine
        ' An image whose file is missing is skipped entirely, including its caption, instead of
        ' being passed to AddPicture.
        If (i.ImgImmagine.FileEsiste()) Then
            RelScriviImmagine(i)
        End If
    End Sub

    Private Sub IRelScrittore_ChiudiCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ChiudiCorpo
        ' The update must come after every heading has been written, or the table of contents
        ' stays as empty as it was when created. Page numbers follow, and the view options are
        ' restored last.
        If (ops.CreaSommario) Then
            RelSommarioAggiorna()
        End If
        RelNumPagCrea()
        WordAttivaOpzioni()

    End Sub

#End Region

    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    ' SCRITTURA IN WORD
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------

#Region "Scrittura copertina"

    ''' <summary>
    ''' Writes the cover blocks in a fixed order: title texts, subtitle texts, the image and then
    ''' the remaining texts. Each block appears only when its flag is set, and an empty list writes
    ''' nothing.
    ''' </summary>
    Private Sub RelScriviCopertina(ByVal c As RelCopertina)
        Dim i As Integer
        If (c.TitUsa) Then
            For i = 0 To c.TitNumeroTesti - 1
                RelScriviParagrafo(c.TitLeggiInd(i))
            Next
        End If
        If (c.STitUsa) Then
            For i = 0 To c.STitNumeroTesti - 1
                RelScriviParagrafo(c.STitLeggiInd(i))
            Next
        End If
        If (c.ImgUsa) Then
            RelScriviImmagine(c.ImgImmagine)
        End If
        If (c.TesUsa) Then
            For i = 0 To c.TesNumeroTesti - 1
                RelScriviParagrafo(c.TesLeggiInd(i))
            Next
        End If
        With m_ran
            ' The page break ends the cover, so whatever is written next starts on a new page.
            .InsertBreak(Word.WdBreakType.wdPageBreak)
        End With
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
    End Sub

#End Region

#Region "Scrittura paragrafi"

    ''' <summary>
    ''' Each inline piece of a paragraph may carry text, a picture and a line break, and they are
    ''' written in that order within the piece. Every piece is appended at m_ran, and the range is
    ''' collapsed after each one so the next piece follows it.
    ''' </summary>
    Private Sub RelScriviParagrafo(ByVal p As RelEParagrafo)
        Dim ip As Integer
        Dim rtes As RelTesto
        Dim WordPic As Word.InlineShape
        ' Opens a new paragraph so this text never joins the end of the previous element.
        m_ran.InsertParagraphAfter()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With

        For ip = 0 To p.NumeroInlinea - 1
            If (p.Leggi(ip).UsaTesto) Then
                rtes = p.Leggi(ip).Testo
                m_ran.InsertAfter(rtes.Stringa)
                ' InsertAfter has widened m_ran to the text just added. The paragraph's general
                ' style is applied to it first, so any text style of its own applied next
                ' overrides only the character formatting it flags.
                WRanApplicaStileParGen(m_ran, p)
                If (rtes.StileProprio) Then
                    WRanApplicaStile(m_ran, rtes.Stile)
                End If
                With m_ran
                    .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                End With

            End If
            If (p.Leggi(ip).UsaImmagine) Then
                Dim drpath As String
                drpath = p.Leggi(ip).Immagine.FileNomeCompleto()
                ' The picture is linked neither to its file nor saved with a link (False), but
                ' stored in the document (True). It is placed at the collapsed point and then
                ' sized to fit the page.
                WordPic = m_doc.InlineShapes.AddPicture(drpath, False, True, m_ran)
                RelRidimensionaImmagine(p.Leggi(ip).Immagine, WordPic, m_doc)
                With m_ran
                    .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                End With
            End If
            If (p.Leggi(ip).UsaACapo) Then
                m_ran.InsertAfter(Environment.NewLine)
                With m_ran
                    .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                End With
            End If
        Next

    End Sub

#End Region

#Region "Scrittura tabella"

    ''' <summary>
    ''' Builds a Word table sized from the report table's row and column counts, applies its named
    ''' style, and then fills each row from its last cell to its first. Finally m_ran is moved to
    ''' just after the table.
    ''' </summary>
    Private Sub RelScriviTabella(ByVal t As RelETabella)
        Dim ir As Integer, ic As Integer, ica As Integer
        Dim nc As Integer, nr As Integer
        Dim d As Integer, dcurr As Integer, ip As Integer
        Dim rcella As RelTabCella
        Dim rtabrig As RelTabRiga
        Dim rtes As RelTesto
        Dim wcel As Word.Cell
        Dim wran As Word.Range
        Dim wtab As Word.Table
        Dim WordPic As Word.InlineShape
        Dim drpath As String

        m_ran.InsertParagraphAfter()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
        nr = t.IntervalloRighe
        nc = t.IntervalloColonne
        ' wdWord9TableBehavior makes a table with Word's default grid, and wdAutoFitContent sizes
        ' the columns to what they hold.
        wtab = m_doc.Tables.Add(m_ran, nr, nc, Word.WdDefaultTableBehavior.wdWord9TableBehavior, _
                Word.WdAutoFitBehavior.wdAutoFitContent)

        WRanApplicaStileTabGen(wtab, t)

        For ir = 0 To nr - 1
            rtabrig = t.LeggiInd(ir)
            ' ic indexes the report cells of the row from last to first. dcurr is the rightmost
            ' Word column of the row not yet filled, counting from 1.
            ic = rtabrig.NumeroCelle - 1
            dcurr = nc
            ' Going right to left keeps the column numbers of the cells still to the left valid,
            ' because a merge renumbers only the cells that come after it in the row.
            For ica = rtabrig.NumeroCelle - 1 To 0 Step -1
                rcella = rtabrig.Leggi(ic)
                d = rcella.IntervalloColonne
                ' A cell spanning d columns starts at column dcurr-d+1. Example: nc=4 with spans
                ' 1,2,1. The last cell goes to column 4 and dcurr becomes 3. The middle cell
                ' merges columns 2 and 3 and dcurr becomes 1. The first cell goes to column 1.
                wcel = wtab.Cell(ir + 1, dcurr - d + 1)
                If (d > 1) Then
                    wcel.Merge(wtab.Cell(ir + 1, dcurr))
                    dcurr = dcurr - d
                    ic = ic - 1
                Else
                    dcurr = dcurr - 1
                    ic = ic - 1
                End If
                wran = wcel.Range
                ' Pieces are taken last to first and each is inserted before the previous one at
                ' the start of the cell, so they end up in their original order.
                For ip = rcella.NumeroInlinea - 1 To 0 Step -1
                    If (rcella.Leggi(ip).UsaTesto) Then
                        rtes = rcella.Leggi(ip).Testo
                        wran.InsertBefore(rtes.Stringa)
                        ' On the first piece wran is the whole cell, and later it is only the
                        ' inserted text. Clearing direct font and paragraph formatting leaves the
                        ' text with the table style before any style of its own is applied.
                        wran.Font.Reset()
                        wran.ParagraphFormat.Reset()
                        If (rtes.StileProprio) Then
                            WRanApplicaStile(wran, rtes.Stile)
                        End If

                        With wran
                            .Collapse(Word.WdCollapseDirection.wdCollapseStart)
                        End With
                    End If
                    If (rcella.Leggi(ip).UsaImmagine) Then
                        drpath = rcella.Leggi(ip).Immagine.FileNomeCompleto()
                        WordPic = m_doc.InlineShapes.AddPicture(drpath, False, True, wran)
                        RelRidimensionaImmagine(rcella.Leggi(ip).Immagine, WordPic, m_doc)
                        With wran
                            .Collapse(Word.WdCollapseDirection.wdCollapseStart)
                        End With
                    End If
                    If (rcella.Leggi(ip).UsaACapo) Then
                        wran.InsertAfter(Environment.NewLine)
                        With wran
                            .Collapse(Word.WdCollapseDirection.wdCollapseStart)
                        End With
                    End If

                Next
                ' The cell style is applied after its content, so the alignment set through the
                ' cell range reaches every paragraph already inserted.
                If (rcella.StileProprio) Then
                    WCelApplicaStile(wcel, rcella.Stile)
                End If
            Next
        Next

        ' Collapsing the table's own range places the insertion point after the table, since m_ran
        ' still sits at the point where the table was inserted.
        m_ran = wtab.Range()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
    End Sub

#End Region

#Region "Scrittura titoli"

    ''' <summary>
    ''' Writes a heading as its own paragraph and gives it a heading style, which is what the table
    ''' of contents collects when it is updated.
    ''' </summary>
    Private Sub RelScriviTitolo(ByVal t As RelETitolo)
        m_ran.InsertParagraphAfter()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
        m_ran.InsertAfter(t.Stringa)
        WRanApplicaTitolo(m_ran, t.Livello)
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
    End Sub

#End Region

#Region "Scrittura immagini"

    ''' <summary>
    ''' Writes a picture paragraph sized to the page. When the caption is enabled, a following
    ''' paragraph is added with its inline texts, pictures and line breaks. The caption uses the
    ''' same image style as the picture.
    ''' </summary>
    Private Sub RelScriviImmagine(ByVal i As RelEImmagine)
        Dim id As Integer
        Dim rtes As RelTesto
        Dim drpath As String
        Dim WordPic As Word.InlineShape

        drpath = i.ImgImmagine.FileNomeCompleto()
        m_ran.InsertParagraphAfter()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With

        WordPic = m_doc.InlineShapes.AddPicture(drpath, False, True, m_ran)
        RelRidimensionaImmagine(i.ImgImmagine, WordPic, m_doc)
        ' m_ran is moved to the picture itself, so the image style is applied to the picture's
        ' paragraph and the collapse that follows lands after the picture.
        m_ran = WordPic.Range()
        WRanApplicaStileImgGen(m_ran, i)
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With

        ' The caption gets its own paragraph, so its styling does not change the picture line's
        ' paragraph.
        If (i.DidUsa) Then
            m_ran.InsertParagraphAfter()
            With m_ran
                .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
            End With
            For id = 0 To i.DidNumeroInlinea - 1
                If (i.Leggi(id).UsaTesto) Then
                    rtes = i.Leggi(id).Testo
                    m_ran.InsertAfter(rtes.Stringa)
                    WRanApplicaStileImgGen(m_ran, i)
                    If (rtes.StileProprio) Then
                        WRanApplicaStile(m_ran, rtes.Stile)
                    End If
                    With m_ran
                        .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                    End With
                End If
                If (i.Leggi(id).UsaImmagine) Then
                    drpath = i.Leggi(id).Immagine.FileNomeCompleto()
                    WordPic = m_doc.InlineShapes.AddPicture(drpath, False, True, m_ran)
                    With m_ran
                        .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                    End With
                End If
                If (i.Leggi(id).UsaACapo) Then
                    m_ran.InsertAfter(Environment.NewLine)
                    With m_ran
                        .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                    End With
                End If
            Next
        End If

    End Sub

#End Region

#Region "Ridimensione immagine"

    ''' <summary>
    ''' Fits a picture within 80% of the printable page. Word's page measures are in points and are
    ''' converted to centimetres (1 pt = 0.035277776 cm) for DimensioniImmagine. The width and
    ''' height it returns are converted back (1 cm = 28.346457 pt) before being set on the shape.
    ''' </summary>
    Private Sub RelRidimensionaImmagine(ByVal i As RelImmagine, ByRef plInlineShape As Word.InlineShape, ByRef plDoc As Word.Document)
        Dim miah As Single = plDoc.PageSetup.PageHeight - plDoc.PageSetup.BottomMargin - plDoc.PageSetup.TopMargin
        Dim miaw As Single
        Dim ih As Single, iw As Single
        miaw = plDoc.PageSetup.PageWidth - plDoc.PageSetup.LeftMargin - plDoc.PageSetup.RightMargin
        ' Example: a 595.3 pt wide page with 72 pt margins on each side leaves 451.3 pt. That
        ' converts to about 15.92 cm, so the width limit passed on is about 12.74 cm.
        miaw = miaw * 0.035277776F
        miah = miah * 0.035277776F
        Dim s As New Drawing.Size
        ' The limits passed are 80% of the printable width and height. iw and ih come back by
        ' reference as the size to use in centimetres, and s is not read afterwards.
        Rel.DimensioniImmagine(i, 0.8F * miaw, 0.8F * miah, iw, ih, s)
        iw = iw * 28.346457F
        ih = ih * 28.346457F
        plInlineShape.Width = iw
        plInlineShape.Height = ih
    End Sub

#End Region

#Region "Crea indice"

    ''' <summary>
    ''' Adds a table of contents built from heading styles of levels 1 to 9, with right-aligned page
    ''' numbers. It then moves past the table and adds a page break so the body starts on a fresh
    ''' page.
    ''' </summary>
    Private Sub RelSommarioCrea()
        Dim msom As Word.TableOfContents
        m_ran.InsertParagraphAfter()
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
        ' UseFields:=False means only heading styles feed the contents, which is why
        ' WRanApplicaTitolo maps levels 1 to 9 onto Word's built-in heading styles.
        msom = m_doc.TablesOfContents.Add(Range:=m_ran, _
            UseHeadingStyles:=True, LowerHeadingLevel:=9, _
            UpperHeadingLevel:=1, UseFields:=False, RightAlignPageNumbers:=True, _
            IncludePageNumbers:=True)
        ' The insertion point is moved to the end of the table of contents, so the page break and
        ' everything after it follow the contents instead of landing inside them.
        m_ran = msom.Range
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With
        With m_ran
            .InsertBreak(Word.WdBreakType.wdPageBreak)
        End With
        With m_ran
            .Collapse(Word.WdCollapseDirection.wdCollapseEnd)
        End With

    End Sub

#End Region

#Region "Aggiorna indici"

    Private Sub RelSommarioAggiorna()
        Dim som As Word.TableOfContents
        ' Updates every table of contents in the document, including one that came with a document
        ' passed to AvviaEsistente.
        For Each som In m_doc.TablesOfContents
            som.Update()
        Next
    End Sub

#End Region

#Region "Scrive i numeri di pagina"

    Private Sub RelNumPagCrea()
        Dim s As Word.Section
        ' Each section gets its own footer. Unlinking it from the previous section stops the page
        ' number added here from also changing an earlier section's footer.
        For Each s In m_doc.Sections
            With s
                .Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).LinkToPrevious = False
                .Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).LinkToPrevious = False
                ' Page numbers are right-aligned, and True shows a number on the first page of the
                ' section as well.
                .Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).PageNumbers.Add(Word.WdPageNumberAlignment.wdAlignPageNumberRight, True)
            End With
        Next s
    End Sub

#End Region

#Region "Applicazione stile per WORD"

    ''' <summary>
    ''' Creates one Word style for each named style of the report (paragraph, table and image
    ''' styles), so that the elements that name a style take it. As in RelScrWordML2003, a prefix
    ''' for each kind keeps a paragraph, a table and an image style of the same name apart.
    ''' </summary>
    Private Sub RelScriviStili(ByVal st As RelInsStili)
        Dim ind As Integer
        For ind = 0 To st.StiParNumero - 1
            Dim stp As RelStilePar = st.StiPar(ind)
            Dim wst As Word.Style = m_doc.Styles.Add("StiPar_" & stp.Nome, Word.WdStyleType.wdStyleTypeParagraph)
            StiParImpostaStiWord(stp, wst)
        Next
        For ind = 0 To st.StiTabNumero - 1
            Dim stt As RelStileTab = st.StiTab(ind)
            Dim wst As Word.Style = m_doc.Styles.Add("StiTab_" & stt.Nome, Word.WdStyleType.wdStyleTypeTable)
            StiTabImpostaStiWord(stt, wst)
        Next
        For ind = 0 To st.StiImgNumero - 1
            Dim sti As RelStileImg = st.StiImg(ind)
            Dim wst As Word.Style = m_doc.Styles.Add("StiImg_" & sti.Nome, Word.WdStyleType.wdStyleTypeParagraph)
            StiImgImpostaStiWord(sti, wst)
        Next
    End Sub

    ''' <summary>
    ''' A paragraph that names a style takes the Word style made by RelScriviStili; any other
    ''' takes Normal.
    ''' </summary>
    Private Sub WRanApplicaStileParGen(ByRef wran As Word.Range, ByVal p As RelEParagrafo)
        If p.TipoStile = RelEParagrafo.RelStiParTipo.Nome Then
            ' The lookup uses the same StiPar_ prefix as RelScriviStili, so a paragraph whose
            ' style name was never created makes this call fail.
            wran.Style = m_doc.Styles("StiPar_" & p.NomeStile)
        Else
            wran.Style = Word.WdBuiltinStyle.wdStyleNormal
        End If
    End Sub

    ''' <summary>
    ''' A table that names a style takes the Word table style made by RelScriviStili; any other
    ''' keeps the table behaviour it was created with.
    ''' </summary>
    Private Sub WRanApplicaStileTabGen(ByVal wtab As Word.Table, ByVal t As RelETabella)
        If t.TipoStile = RelETabella.RelStiTabTipo.Nome Then
            ' The style is given as a prefixed name, so it must have been created as a table style
            ' by RelScriviStili.
            wtab.Style = "StiTab_" & t.NomeStile
        End If
    End Sub

    ''' <summary>
    ''' Headings of level 1 to 9 take Word's built-in heading styles, which the table of
    ''' contents reads; any other level stays plain text.
    ''' </summary>
    Private Sub WRanApplicaTitolo(ByRef wran As Word.Range, ByVal livello As Integer)
        If livello >= 1 AndAlso livello <= 9 Then
            ' Word's built-in heading constants count downward from Heading 1, so subtracting
            ' (livello - 1) steps to the wanted level. Example: level 3 gives wdStyleHeading1 - 2,
            ' which is Heading 3.
            wran.Style = CType(Word.WdBuiltinStyle.wdStyleHeading1 - (livello - 1), Word.WdBuiltinStyle)
        End If
    End Sub

    ''' <summary>
    ''' A picture (and its caption) that names a style takes the Word style made by
    ''' RelScriviStili; any other takes Normal, centred.
    ''' </summary>
    Private Sub WRanApplicaStileImgGen(ByRef wran As Word.Range, ByVal i As RelEImmagine)
        If i.TipoStile = RelEImmagine.RelStiImgTipo.Nome Then
            ' Both the picture paragraph and each caption piece go through here, so the picture
            ' and its caption share one alignment.
            wran.Style = m_doc.Styles("StiImg_" & i.NomeStile)
        Else
            wran.Style = Word.WdBuiltinStyle.wdStyleNormal
            wran.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        End If
    End Sub

    ''' <summary>
    ''' Applies a text style's character settings to a range that has just been written. It is
    ''' called after the paragraph or image style, so its flagged parts override them.
    ''' </summary>
    Private Sub WRanApplicaStile(ByRef wran As Word.Range, ByRef t As RelStileTes)
        With wran.Font
            ' Only the parts flagged as in use are changed; everything else keeps what the
            ' range already has. Italic and bold take the style's own value, on or off.
            If (t.UsaCar) Then
                Select Case t.CarTipo
                    Case RelStileTes.RelCarTipo.Greco
                        ' A Greco font type is written with the Symbol font. An unrecognised font
                        ' type falls back to Times New Roman.
                        .Name = "Symbol"
                    Case RelStileTes.RelCarTipo.Nome
                        .Name = t.CarNome
                    Case Else
                        .Name = "Times New Roman"
                End Select
            End If
            If (t.UsaCarAltezza) Then
                .Size = t.CarAltezza
            End If
            If (t.UsaCarColore) Then
                .Color = WordColore(t.CarColore)
            End If
            If (t.UsaCorsivo) Then
                .Italic = WordBooleano(t.Corsivo)
            End If
            If (t.UsaGrassetto) Then
                .Bold = WordBooleano(t.Grassetto)
            End If
            ' Normale clears both superscript and subscript; Apice and Pedice set one without
            ' clearing the other.
            If (t.UsaPosizione) Then
                Select Case t.Posizione
                    Case RelStileTes.RelPosTesto.Apice
                        .Superscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Pedice
                        .Subscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Normale
                        .Superscript = WordBooleano(False)
                        .Subscript = WordBooleano(False)
                End Select
            End If
        End With
    End Sub


    ''' <summary>
    ''' Applies a cell style to one Word cell. The nine alignment values each set both the
    ''' horizontal alignment of the cell's paragraphs and the vertical position of the cell content.
    ''' Each border is shown or hidden only when its side is flagged in use. The background is
    ''' changed only when its flag is set.
    ''' </summary>
    Private Sub WCelApplicaStile(ByRef wcel As Word.Cell, ByRef t As RelStileCel)
        If (t.UsaAllineamento) Then
            Select Case t.Allineamento
                Case RelStileCel.RelAllCella.VCentroHCentro
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter

                Case RelStileCel.RelAllCella.VCentroHSinistra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter

                Case RelStileCel.RelAllCella.VCentroHDestra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter

                Case RelStileCel.RelAllCella.VAltoHCentro
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalTop

                Case RelStileCel.RelAllCella.VAltoHSinistra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalTop

                Case RelStileCel.RelAllCella.VAltoHDestra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalTop

                Case RelStileCel.RelAllCella.VBassoHCentro
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalBottom

                Case RelStileCel.RelAllCella.VBassoHSinistra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalBottom

                Case RelStileCel.RelAllCella.VBassoHDestra
                    wcel.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                    wcel.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalBottom

            End Select
        End If
        With wcel
            ' A side whose flag is off keeps the border from the table style.
            If (t.UsaRigaDes) Then
                .Borders(Word.WdBorderType.wdBorderRight).Visible = t.RigaDes
            End If
            If (t.UsaRigaSin) Then
                .Borders(Word.WdBorderType.wdBorderLeft).Visible = t.RigaSin
            End If
            If (t.UsaRigaSup) Then
                .Borders(Word.WdBorderType.wdBorderTop).Visible = t.RigaSup
            End If
            If (t.UsaRigaInf) Then
                .Borders(Word.WdBorderType.wdBorderBottom).Visible = t.RigaInf
            End If
        End With
        ' The colour goes through WordColore, so any colour other than its five listed ones
        ' becomes Word's automatic shading.
        If (t.UsaSfoColore) Then
            wcel.Shading.BackgroundPatternColor = WordColore(t.SfoColore)
        End If
    End Sub

#Region "Applica stile generico a stile Word"

    ''' <summary>
    ''' Copies a paragraph style into a Word paragraph style with the same font rules as
    ''' WRanApplicaStile. Alignment is always applied, and a value outside the four cases leaves the
    ''' Word style's own alignment.
    ''' </summary>
    Private Sub StiParImpostaStiWord(ByRef stp As RelStilePar, ByRef wst As Word.Style)
        With wst.Font
            If (stp.StileTesto.UsaCar) Then
                Select Case stp.StileTesto.CarTipo
                    Case RelStileTes.RelCarTipo.Greco
                        .Name = "Symbol"
                    Case RelStileTes.RelCarTipo.Nome
                        .Name = stp.StileTesto.CarNome
                    Case Else
                        .Name = "Times New Roman"
                End Select
            End If
            If (stp.StileTesto.UsaCarAltezza) Then
                .Size = stp.StileTesto.CarAltezza
            End If
            If (stp.StileTesto.UsaCarColore) Then
                .Color = WordColore(stp.StileTesto.CarColore)
            End If
            If (stp.StileTesto.UsaGrassetto) Then
                .Bold = WordBooleano(stp.StileTesto.Grassetto)
            End If
            If (stp.StileTesto.UsaCorsivo) Then
                .Italic = WordBooleano(stp.StileTesto.Corsivo)
            End If
            If (stp.StileTesto.UsaPosizione) Then
                Select Case stp.StileTesto.Posizione
                    Case RelStileTes.RelPosTesto.Apice
                        .Superscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Pedice
                        .Subscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Normale
                        .Superscript = WordBooleano(False)
                        .Subscript = WordBooleano(False)
                End Select
            End If
        End With
        With wst.ParagraphFormat
            ' Alignment has no in-use flag, unlike the font settings, so it is set every time a
            ' listed value is given.
            Select Case stp.Allineamento
                Case RelStilePar.RelAllTesto.Destra
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                Case RelStilePar.RelAllTesto.Giustificato
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphJustify
                Case RelStilePar.RelAllTesto.Sinistra
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                Case RelStilePar.RelAllTesto.Centro
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Copies a table style into a Word table style: font settings as for paragraphs, row
    ''' alignment, single 0.25 pt borders on every outer and inner edge, and no indents or spacing
    ''' on the paragraphs inside the table.
    ''' </summary>
    Private Sub StiTabImpostaStiWord(ByRef stp As RelStileTab, ByRef wst As Word.Style)
        With wst.Font
            If (stp.StileTesto.UsaCar) Then
                Select Case stp.StileTesto.CarTipo
                    Case RelStileTes.RelCarTipo.Greco
                        .Name = "Symbol"
                    Case RelStileTes.RelCarTipo.Nome
                        .Name = stp.StileTesto.CarNome
                    Case Else
                        .Name = "Times New Roman"
                End Select
            End If
            If (stp.StileTesto.UsaCarAltezza) Then
                .Size = stp.StileTesto.CarAltezza
            End If
            If (stp.StileTesto.UsaCarColore) Then
                .Color = WordColore(stp.StileTesto.CarColore)
            End If
            If (stp.StileTesto.UsaGrassetto) Then
                .Bold = WordBooleano(stp.StileTesto.Grassetto)
            End If
            If (stp.StileTesto.UsaCorsivo) Then
                .Italic = WordBooleano(stp.StileTesto.Corsivo)
            End If
            If (stp.StileTesto.UsaPosizione) Then
                Select Case stp.StileTesto.Posizione
                    Case RelStileTes.RelPosTesto.Apice
                        .Superscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Pedice
                        .Subscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Normale
                        .Superscript = WordBooleano(False)
                        .Subscript = WordBooleano(False)
                End Select
            End If
        End With
        With wst.Table
            ' The row alignment places the whole table on the page between the margins, and does
            ' not align the text inside the cells.
            Select Case stp.Allineamento
                Case RelStileTab.RelAllTabella.Centro
                    .Alignment = Word.WdRowAlignment.wdAlignRowCenter
                Case RelStileTab.RelAllTabella.Sinistra
                    .Alignment = Word.WdRowAlignment.wdAlignRowLeft
                Case RelStileTab.RelAllTabella.Destra
                    .Alignment = Word.WdRowAlignment.wdAlignRowRight
            End Select
        End With
        ' All six border kinds are set, including the horizontal and vertical lines between cells,
        ' so every cell of a table using this style is outlined.
        With wst.Table.Borders(Word.WdBorderType.wdBorderLeft)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        With wst.Table.Borders(Word.WdBorderType.wdBorderRight)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        With wst.Table.Borders(Word.WdBorderType.wdBorderTop)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        With wst.Table.Borders(Word.WdBorderType.wdBorderBottom)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        With wst.Table.Borders(Word.WdBorderType.wdBorderHorizontal)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        With wst.Table.Borders(Word.WdBorderType.wdBorderVertical)
            .LineStyle = Word.WdLineStyle.wdLineStyleSingle
            .LineWidth = Word.WdLineWidth.wdLineWidth025pt
        End With
        ' Zeroing indents and spacing in both points and character or line units stops Word's
        ' default paragraph spacing from padding every table cell.
        With wst.ParagraphFormat
            .LeftIndent = 0.0F
            .RightIndent = 0.0F
            .SpaceBefore = 0.0F
            .SpaceAfter = 0.0F
            .FirstLineIndent = 0.0F
            .CharacterUnitLeftIndent = 0.0F
            .CharacterUnitRightIndent = 0.0F
            .CharacterUnitFirstLineIndent = 0.0F
            .LineUnitBefore = 0.0F
            .LineUnitAfter = 0.0F
        End With

    End Sub

    ''' <summary>
    ''' Copies an image style into a Word paragraph style used for both the picture paragraph and
    ''' its caption. Font settings apply to the caption text, and the alignment positions the
    ''' picture and caption together.
    ''' </summary>
    Private Sub StiImgImpostaStiWord(ByRef sti As RelStileImg, ByRef wst As Word.Style)
        With wst.Font
            If (sti.StileTesto.UsaCar) Then
                Select Case sti.StileTesto.CarTipo
                    Case RelStileTes.RelCarTipo.Greco
                        .Name = "Symbol"
                    Case RelStileTes.RelCarTipo.Nome
                        .Name = sti.StileTesto.CarNome
                    Case Else
                        .Name = "Times New Roman"
                End Select
            End If
            If (sti.StileTesto.UsaCarAltezza) Then
                .Size = sti.StileTesto.CarAltezza
            End If
            If (sti.StileTesto.UsaCarColore) Then
                .Color = WordColore(sti.StileTesto.CarColore)
            End If
            If (sti.StileTesto.UsaGrassetto) Then
                .Bold = WordBooleano(sti.StileTesto.Grassetto)
            End If
            If (sti.StileTesto.UsaCorsivo) Then
                .Italic = WordBooleano(sti.StileTesto.Corsivo)
            End If
            If (sti.StileTesto.UsaPosizione) Then
                Select Case sti.StileTesto.Posizione
                    Case RelStileTes.RelPosTesto.Apice
                        .Superscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Pedice
                        .Subscript = WordBooleano(True)
                    Case RelStileTes.RelPosTesto.Normale
                        .Superscript = WordBooleano(False)
                        .Subscript = WordBooleano(False)
                End Select
            End If
        End With
        With wst.ParagraphFormat
            Select Case sti.Allineamento
                Case RelStileImg.RelAllImmagine.Sinistra
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                Case RelStileImg.RelAllImmagine.Centro
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                Case RelStileImg.RelAllImmagine.Destra
                    .Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
            End Select
        End With

    End Sub


#End Region

    ''' <summary>
    ''' Draft view with picture placeholders is switched on only when VelocizzaWord is set. It needs
    ''' m_doc to have an active window.
    ''' </summary>
    Private Sub WordDisattivaOpzioni()
        If (Not m_mopword) Then
            Exit Sub
        End If
        m_doc.ActiveWindow.View.Type = Word.WdViewType.wdNormalView
        m_doc.ActiveWindow.View.Draft = True
        m_doc.ActiveWindow.View.ShowPicturePlaceHolders = True
    End Sub
    ''' <summary>
    ''' Reverses WordDisattivaOpzioni in the opposite order and ends in print layout view. It runs
    ''' only under the same flag.
    ''' </summary>
    Private Sub WordAttivaOpzioni()
        If (Not m_mopword) Then
            Exit Sub
        End If
        m_doc.ActiveWindow.View.ShowPicturePlaceHolders = False
        m_doc.ActiveWindow.View.Draft = False
        m_doc.ActiveWindow.View.Type = Word.WdViewType.wdPrintView
    End Sub
    ''' <summary>
    ''' Maps a colour to one of five Word colours by exact ARGB comparison, so alpha counts as well.
    ''' Example: Color.FromArgb(255, 0, 0) matches Red, but the same colour with alpha 128 does not.
    ''' Any unmatched colour becomes wdColorAutomatic.
    ''' </summary>
    Private Function WordColore(ByVal col As Drawing.Color) As Word.WdColor
        Dim c As Integer = col.ToArgb()
        If (c = Color.Red.ToArgb()) Then
            Return Word.WdColor.wdColorRed
        End If
        If (c = Color.Blue.ToArgb()) Then
            Return Word.WdColor.wdColorBlue
        End If
        If (c = Color.Green.ToArgb()) Then
            Return Word.WdColor.wdColorGreen
        End If
        If (c = Color.Yellow.ToArgb()) Then
            Return Word.WdColor.wdColorYellow
        End If
        If (c = Color.Black.ToArgb()) Then
            Return Word.WdColor.wdColorBlack
        End If
        Return Word.WdColor.wdColorAutomatic
    End Function
    ''' <summary>
    ''' The font flags are set from an Integer rather than a Boolean: 1 for on and 0 for off.
    ''' </summary>
    Private Function WordBooleano(ByVal gr As Boolean) As Integer
        If (gr) Then
            Return 1
        End If
        Return 0
    End Function
#End Region


End Class
