' Builds the printable report for the strut-and-tie check of a short corbel and returns it as a
' RelRelazione. CreaRelazione first draws a header with GDI+ into a temporary JPEG, then calls the
' Cap_ procedures in a fixed order, and last applies the standard table and image styles. Each
' Cap_ procedure appends titles, paragraphs, tables and images to the report it is given. Each
' element is created with its parent (report, table or row) as the constructor argument, and no
' other step links it in, so the order of the New calls is the order in the document. The Img_
' procedures render CAD drawings to temporary JPEG files, which are then embedded by path. All
' values come from module-level state (gm1_, mt1_, clc_, cr1_, the rel_ flags and so on) filled
' elsewhere, so the calculation must have run before CreaRelazione is called.
Imports omnia = MideVan

Module Relazione

    ''' <summary>
    ''' Returns a new report for the current module state. The header goes in first so it opens the
    ''' document, the title follows, the optional chapters are gated by the rel_ flags, and the
    ''' verification chapter is always added.
    ''' </summary>
    Public Function CreaRelazione() As omnia.RelRelazione
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim nfDis As String
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim rp As New omnia.RelRelazione()
        Dim rptxt As omnia.RelEImmagine

        nfDis = System.IO.Path.GetTempFileName()
        SalvaDisegnoIntestazione(nfDis, 650)
        ' Creating the image element with rp as parent is the step that places the header in the
        ' report. It happens before Cap_Titolo, so the header sits above the title.
        rptxt = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rp)

        ' titolo
        Cap_Titolo(rp)

        ' Each flag decides only whether a chapter appears, not where. The sequence normativa,
        ' units, materials, symbols, geometry, reinforcement stays fixed whichever chapters are
        ' switched on.
        If rel_normativa Then Cap_Normativa(rp)

        If rel_unita Then Cap_Unitamisura(rp)

        If rel_materiale Then Cap_Materiali(rp)

        If rel_simbologia Then Cap_Simbologia(rp)

        If rel_geometria Then Cap_Geometria(rp)

        If rel_armatura Then Cap_Armatura(rp)

        ' The verification chapter has no flag here. Its own rel_ver_ flags choose which of its
        ' three subsections it writes.
        Cap_Verifiche(rp)


        ' assegna stili standard
        omnia.Rel.AssegnaStileTabellaStandard(rp, 12, "Times New Roman", omnia.RelStileTab.RelAllTabella.Centro, "MideVan Tabella")
        ' These calls run after every chapter has been added, so the tables and images already in
        ' rp are the ones they reach. Both use 12-point Times New Roman, centred, under the given
        ' style names.
        omnia.Rel.AssegnaStileImmagineStandard(rp, 12, "Times New Roman", omnia.RelStileImg.RelAllImmagine.Centro, "MideVan Immagine")

        CreaRelazione = rp
    End Function


    ''' <summary>
    ''' Renders the header into a bitmap lar pixels wide and lar/4 high, then saves it to nf as
    ''' JPEG. With lar = 650, CInt(162.5) rounds to even, giving 162 px. At 96 dpi that is about
    ''' 42.9 mm, just enough for the 42 mm the header layout needs (30 mm box, 2 mm gap, 10 mm
    ''' strip).
    ''' </summary>
    Public Sub SalvaDisegnoIntestazione(ByVal nf As String, ByVal lar As Integer)
        Dim fmt As System.Drawing.Imaging.ImageFormat = Drawing.Imaging.ImageFormat.Jpeg
        Dim h As Integer = CInt(lar / 4)
        Dim bmp As New System.Drawing.Bitmap(lar, h)
        Dim gr As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        ' A new bitmap starts with transparent black pixels, and JPEG has no alpha channel.
        ' Clearing to white keeps the background from saving as black.
        gr.Clear(Drawing.Color.White)
        ' Converts the bitmap width from pixels to millimetres at the Graphics resolution. For
        ' example, 25.4 × 650 / 96 ≈ 172 mm, so the millimetre layout in DisegnaIntestazione spans
        ' the whole bitmap width.
        DisegnaIntestazione(gr, (25.4F * lar / gr.DpiX))
        ' The Graphics is released before Save. The bitmap alone then holds the finished drawing.
        gr.Dispose()
        bmp.Save(nf, fmt)
        bmp.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the header in millimetres on any Graphics, either a bitmap or a page. The layout is
    ''' four boxes: r1, a 30×30 logo box at the origin; r2, the project text box 2 mm to its right;
    ''' and r3 and r4, 10 mm strips 2 mm below r1 and r2. With pag_lar = 171, r2 starts at x = 32
    ''' and is 137 mm wide, so it ends at 169 with a 2 mm margin.
    ''' </summary>
    Public Sub DisegnaIntestazione(ByVal g As System.Drawing.Graphics, Optional ByVal pag_lar As Single = 171)
        ' After this, every rectangle coordinate, pen width and font size below is read as
        ' millimetres at scale 1.
        g.PageUnit = Drawing.GraphicsUnit.Millimeter
        g.PageScale = 1
        Dim ft As System.Drawing.Font
        Dim img As System.Drawing.Image
        Dim pn As System.Drawing.Pen
        Dim r1 As New System.Drawing.RectangleF With {.Y = 0, .X = 0, .Height = 30, .Width = 30}
        ' r2's width is pag_lar minus the 30 mm logo box and 4 mm of gaps, so the text box grows
        ' or shrinks with the page width while r1 keeps its size.
        Dim r2 As New System.Drawing.RectangleF With {.Y = r1.Top, .X = r1.Right + 2, .Height = r1.Height, .Width = pag_lar - r1.Width - 4}
        ' Both strips are one third of the boxes above them, which is 10 mm for the 30 mm boxes,
        ' and they share the same top at y = 32.
        Dim r3 As New System.Drawing.RectangleF With {.Y = r1.Bottom + 2, .X = r1.Left, .Height = r1.Height / 3, .Width = r1.Width}
        Dim r4 As New System.Drawing.RectangleF With {.Y = r2.Bottom + 2, .X = r2.Left, .Height = r2.Height / 3, .Width = r2.Width}
        ' The logo box is filled white first, so a logo with transparent areas or a different
        ' aspect ratio shows white rather than the underlying pixels.
        g.FillRectangle(Drawing.Brushes.White, r1)

        ' The user logo in dg1_filogo is used only when the file exists and loads and draws
        ' without an exception. A missing file, or any failure inside the Try, falls back to the
        ' image from App.LogoCalrara drawn in the same box.
        If IO.File.Exists(dg1_filogo) Then
            Try
                img = Drawing.Image.FromFile(dg1_filogo)
                Disegni.DisegnaImmagineCentrata(g, img, r1)
                img.Dispose()
            Catch ex As Exception
                img = omnia.App.LogoCalrara()
                Disegni.DisegnaImmagineCentrata(g, img, r1)
                img.Dispose()
            End Try
        Else
            img = omnia.App.LogoCalrara()
            Disegni.DisegnaImmagineCentrata(g, img, r1)
            img.Dispose()
        End If


        ' Each border uses its own 0.2 mm black pen, created and disposed around a single
        ' DrawRectangle.
        pn = New Drawing.Pen(Drawing.Color.Black, 0.2F)
        g.DrawRectangle(pn, r1.Left, r1.Top, r1.Width, r1.Height)
        pn.Dispose()

        pn = New Drawing.Pen(Drawing.Color.Black, 0.2F)
        g.DrawRectangle(pn, r2.Left, r2.Top, r2.Width, r2.Height)
        pn.Dispose()
        ' The font height is r2.Height / 8 = 3.75 mm with the unit set explicitly to millimetres.
        ' It fits inside each of the six 5 mm rows the text box is divided into below.
        ft = New Drawing.Font("Arial", r2.Height / 8, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Millimeter)

        pn = New Drawing.Pen(Drawing.Color.Black, 0.1F)
        pn.DashPattern = New Single() {0.1F, 0.2F}
        pn.DashStyle = Drawing.Drawing2D.DashStyle.Custom

        ' LineLimit keeps only lines that fit completely, and EllipsisCharacter cuts overflowing
        ' text with an ellipsis. A long dg1_ value is therefore shortened inside its own 5 mm row
        ' instead of spilling into the next row.
        Dim sf As New System.Drawing.StringFormat
        sf.Alignment = Drawing.StringAlignment.Near
        sf.LineAlignment = Drawing.StringAlignment.Near
        sf.FormatFlags = Drawing.StringFormatFlags.LineLimit
        sf.Trimming = Drawing.StringTrimming.EllipsisCharacter

        ' Row k (0 to 5) starts at r2.Top + k × r2.Height / 6 and is r2.Height / 6 high, so the
        ' six rows cover the box exactly. The spaces after each label roughly line up the values
        ' in proportional Arial.
        Dim r1t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString("Descrizione :    " & dg1_descprg, ft, Drawing.Brushes.Black, r1t, sf)

        Dim r2t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top + r2.Height / 6, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString(" Committente :  " & dg1_commit, ft, Drawing.Brushes.Black, r2t, sf)

        Dim r3t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top + r2.Height * 2 / 6, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString(" Località :          " & dg1_locsito, ft, Drawing.Brushes.Black, r3t, sf)

        Dim r4t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top + r2.Height * 3 / 6, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString(" Progettista :     " & dg1_proget, ft, Drawing.Brushes.Black, r4t, sf)

        Dim r5t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top + r2.Height * 4 / 6, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString(" Direttl Lavori :  " & dg1_dirlav, ft, Drawing.Brushes.Black, r5t, sf)

        Dim r6t As New System.Drawing.RectangleF With {.X = r2.Left, .Y = r2.Top + r2.Height * 5 / 6, .Width = r2.Width, .Height = r2.Height / 6}
        g.DrawString(" Impresa :          " & dg1_impresa, ft, Drawing.Brushes.Black, r6t, sf)


        ' The font and pen are released here because a new font is created for the bottom strip
        ' later.
        ft.Dispose()
        pn.Dispose()

        ' ******************************** logo mideVan piccolo
        pn = New Drawing.Pen(Drawing.Color.Black, 0.2F)

        ' The small logo from the embedded resource is centred in the 10 mm strip under the main
        ' logo, and its border is drawn afterwards so the outline sits on top of the image.
        img = LogoOmniaPiccolo()
        Disegni.DisegnaImmagineCentrata(g, img, r3)
        img.Dispose()
        pn.Dispose()

        pn = New Drawing.Pen(Drawing.Color.Black, 0.2F)
        g.DrawRectangle(pn, r3.Left, r3.Top, r3.Width, r3.Height)
        pn.Dispose()

        ' ******************************** STRINGA SOFTWARE
        pn = New Drawing.Pen(Drawing.Color.Black, 0.2F)
        ' The footer strip r4 gets its border before its text, so the text is drawn over the box.
        g.DrawRectangle(pn, r4.Left, r4.Top, r4.Width, r4.Height)
        pn.Dispose()
        ' The font is a third of r4's height (about 3.3 mm). The vbCrLf in the string splits it
        ' into two lines that both fit in the 10 mm strip, and the StringFormat from the text box
        ' still trims any overflow.
        ft = New Drawing.Font("Times new roman", r4.Height / 3, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Millimeter)
        g.DrawString(" Software: IS Mensola" & vbCrLf & " di Studio Esempio srl, Via Esempio 1, 00000 Città - 000 0000000 - www.esempio.example", ft, Drawing.Brushes.DarkGreen, r4, sf)
        ft.Dispose()


    End Sub


    ''' <summary>
    ''' Loads the small logo embedded in the executing assembly under its manifest name, which is
    ''' the root namespace plus the file name. GetManifestResourceStream returns Nothing for a name
    ''' that is not embedded, and the image load then fails. The stream is left open, as GDI+ needs
    ''' for an image read from a stream. The caller disposes the returned image.
    ''' </summary>
    Public Function LogoOmniaPiccolo() As Drawing.Image
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resource As String = "IS_Mensola.LogoMideVan3.jpg"
        Dim strm As System.IO.Stream = assembly.GetManifestResourceStream(resource)
        Dim img As Drawing.Image = Drawing.Image.FromStream(strm, True)
        LogoOmniaPiccolo = img
    End Function


#Region "PARAGRAFI"

    ''' <summary>
    ''' Adds the level-1 title. The leading spaces are part of the text and push it to the right
    ''' inside the title style.
    ''' </summary>
    Public Sub Cap_Titolo(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        ept = New omnia.RelETitolo("                     - VERIFICA MENSOLA TOZZA -", 1, rl)
    End Sub


    ''' <summary>
    ''' Adds a level-2 heading, then the reference text between paragraphs holding a single space,
    ''' which act as vertical spacers.
    ''' </summary>
    Public Sub Cap_Normativa(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo


        ept = New omnia.RelETitolo("- NORMATIVA", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" Eurocodice 2, versione: UNI EN 1992-1-1:2005 (6.2.2; 6.5; J.3)")
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

    End Sub


    ''' <summary>
    ''' Adds a two-column table. The first row holds bold headings. In the second row, the left cell
    ''' has the concrete data and the right cell the steel data, one quantity per line. A symbol
    ''' with a subscript is written as separate Inserisci calls: the base letter, then the subscript
    ''' in Pedice position. Letters in the Greco character type stand for Greek symbols.
    ''' </summary>
    Public Sub Cap_Materiali(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim et As omnia.RelETabella
        Dim rg As omnia.RelTabRiga
        Dim ce As omnia.RelTabCella

        ept = New omnia.RelETitolo("- CARATTERISTICHE MATERIALI", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        Dim s As omnia.RelStileTes
        s = New omnia.RelStileTes
        s.Grassetto = True

        ' The table, row and cell are each constructed with their parent. Every later New
        ' RelTabCella(rg) adds a column to the current row, and every New RelTabRiga(et) starts a
        ' new row.
        et = New omnia.RelETabella(rl)
        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)

        ce.Inserisci("- Calcestruzzo Mensola: ", s)

        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("- Acciaio: ", s)

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)

        ce.Inserisci("Classe = " & mt1_cls_descr)
        ' ACapo starts a new line inside the same cell, so all concrete values stay in one table
        ' cell.
        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("ck", omnia.RelStileTes.RelPosTesto.Pedice)
        ' "{0:N2}" gives two decimals with thousands grouping in the current culture. For example,
        ' 250 prints as "250.00" or "250,00" depending on the culture's separators.
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_cls_fck) & " daN/cmq")


        ce.ACapo()
        ce.Inserisci("g", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
        ' CStr prints the partial safety factor with no fixed number of decimals, unlike the N2
        ' values around it.
        ce.Inserisci("= " & CStr(mt1_cls_gammac))


        ce.ACapo()
        ce.Inserisci("a", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("cc", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_cls_alfacc))

        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("cd", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_cls_fcd) & " daN/cmq")


        ' The corrected fcd lines appear only when the coefficient is not exactly 1 (an exact
        ' floating-point comparison). The verification chapter always compares against
        ' mt1_cls_fcd_corr, labelled fcd', whether or not these lines appear here.
        If mt1_cls_fcd_coeff <> 1 Then
            ce.ACapo()
            ce.Inserisci("coeff. fcd = " & mt1_cls_fcd_coeff.ToString)
            ce.ACapo()
            ce.Inserisci("f")
            ce.Inserisci("cd", omnia.RelStileTes.RelPosTesto.Pedice)
            ce.Inserisci("'= " & String.Format("{0:N2}", mt1_cls_fcd_corr) & " daN/cmq")
        End If

        ce.ACapo()
        ce.Inserisci("e", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("c,2", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_cls_epsilonC2) & " %")

        ce.ACapo()
        ce.Inserisci("e", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("cu,2", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_cls_epsilonCu2) & " %")

        ' A second cell in the same row, so the steel values sit beside the concrete ones.
        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("Tipo = " & mt1_acc_descr)
        ce.ACapo()
        ce.Inserisci("E = " & CStr(mt1_acc_E) & " daN/cmq")

        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("yk", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_fyk) & " daN/cmq")

        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("tk", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_ftk) & " daN/cmq")

        ce.ACapo()
        ce.Inserisci("e", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("yd", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_epsilonYD) & " %")

        ce.ACapo()
        ce.Inserisci("e", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("ud", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_epsilonUD) & " %")

        ce.ACapo()
        ce.Inserisci("g", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("s", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & CStr(mt1_acc_gammaS))

        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("yd", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_fyd) & " daN/cmq")

        ce.ACapo()
        ce.Inserisci("f")
        ce.Inserisci("ud", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci("= " & String.Format("{0:N2}", mt1_acc_fud) & " daN/cmq")

    End Sub

    ''' <summary>
    ''' Adds the level-2 heading and a fixed list of the units that apply wherever a value in the
    ''' report has no unit of its own.
    ''' </summary>
    Public Sub Cap_Unitamisura(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo

        ept = New omnia.RelETitolo("- UNITA' DI MISURA", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("Ove non indicate le unità di misura si intendono:")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Forze         [daN]")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Pressioni     [daN/cmq]")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Lunghezze     [cm]")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Deformazioni  [‰]")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

    End Sub

    ''' <summary>
    ''' Adds the geometry chapter. The optional drawing comes first, then the input dimensions
    ''' printed with ToString, then the derived steel and concrete areas from the clc_ fields.
    ''' </summary>
    Public Sub Cap_Geometria(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni
        Dim opt As omnia.UMis.OpzTesto
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim ic As omnia.RelEImmagine
        Dim nfDis As String
        Dim s As omnia.RelStileTes

        s = New omnia.RelStileTes
        s.Grassetto = True
        cnv = omnia.UMisConvenzioni.Predefinito
        opt = omnia.UMis.OpzTesto.Predefinito

        ept = New omnia.RelETitolo("- GEOMETRIA E DATI", 2, rl)
        ' rel_geometria_dis only decides whether the drawing is added. The temp file is created
        ' and filled by Img_Geometria before the image element reads it.
        If rel_geometria_dis Then
            nfDis = System.IO.Path.GetTempFileName()
            Img_Geometria(nfDis)
            ic = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)
        End If

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("Geometria :", s)

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Hs = " & gm1_Hs.ToString & " (larghezza pilastro superiore)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Hi = " & gm1_Hi.ToString & " (larghezza pilastro inferiore)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- F = " & gm1_F.ToString & " (sbalzo mensola)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- a")
        epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
        epr.Inserisci(" = " & gm1_ac.ToString & " (distanza forza applicata dal filo interno del pilastro superiore)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- S1 = " & gm1_S1.ToString & " (altezza mensola principale)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- S2 = " & gm1_S2.ToString & " (altezza rastremazione mensola)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- B = " & gm1_B.ToString & " (profondità della mensola e dei pilastri)")


        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Piattina di carico: spessore = " & pt1_spes.ToString & " cm, larghezza = " & pt1_larg.ToString & " cm")


        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("Dati fissi e calcolati:", s)

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        ' Steel areas are rounded to one decimal with Math.Round, which rounds halves to even by
        ' default. The unit "cm" gets a separate superscript "2".
        epr.Inserisci("Afp = " & Math.Round(clc_fm_Aa, 1).ToString & "cm")
        epr.Inserisci("2", omnia.RelStileTes.RelPosTesto.Apice)
        epr.Inserisci(" (area acciaio ferro principale)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("Aso = " & Math.Round(clc_so_Aa, 1).ToString & "cm")
        epr.Inserisci("2", omnia.RelStileTes.RelPosTesto.Apice)
        epr.Inserisci(" (area staffe orizzontali presenti nell'altezza (h")
        epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
        epr.Inserisci(") della mensola)")

        ' Without vertical stirrups the report prints a fixed 0.0 instead of clc_sv_Aa, so
        ' whatever clc_sv_Aa holds does not reach the text.
        If sv1_presente Then
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("Asv = " & Math.Round(clc_sv_Aa, 1).ToString & "cm")
            epr.Inserisci("2", omnia.RelStileTes.RelPosTesto.Apice)
            epr.Inserisci(" (area staffe verticali)")
        Else
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("Asv = 0.0 cm")
            epr.Inserisci("2", omnia.RelStileTes.RelPosTesto.Apice)
            epr.Inserisci(" (area staffe verticali)")
        End If


        epr = New omnia.RelEParagrafo(rl)
        ' Ac is rounded to a whole number, with halves going to the even integer: 12.5 prints as
        ' 12 and 13.5 as 14.
        epr.Inserisci("Ac = " & Math.Round(clc_Ac).ToString & " cm")
        epr.Inserisci("2", omnia.RelStileTes.RelPosTesto.Apice)
        epr.Inserisci(" (area cls per verifica al taglio)")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

    End Sub

    ''' <summary>
    ''' Adds the reinforcement chapter. It has up to three blocks, each with a bold label, a CAD
    ''' image written to its own temporary JPEG, and the count, diameter and spacing or offset. The
    ''' vertical stirrup block appears only when sv1_presente is true.
    ''' </summary>
    Public Sub Cap_Armatura(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni
        Dim opt As omnia.UMis.OpzTesto
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim ic As omnia.RelEImmagine
        Dim nfDis As String
        Dim s As omnia.RelStileTes

        s = New omnia.RelStileTes
        s.Grassetto = True
        cnv = omnia.UMisConvenzioni.Predefinito
        opt = omnia.UMis.OpzTesto.Predefinito

        ept = New omnia.RelETitolo("- ARMATURA", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- FERRO PRINCIPALE:", s)
        ' Each image gets a new temporary file, because the image element is built from a path and
        ' each drawing has to stay on disk under its own name.
        nfDis = System.IO.Path.GetTempFileName()

        Img_FerroPrincipale(nfDis)
        ic = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- numero = " & fm1_num.ToString)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Ø = " & fm1_phi.ToString & " cm")
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- ""rientro"" in % = " & fm1_rientro.ToString & " %")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- STAFFE ORIZZONTALI:", s)
        nfDis = System.IO.Path.GetTempFileName()

        Img_StaffeOrizz(nfDis)
        ic = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)
        epr = New omnia.RelEParagrafo(rl)
        ' The count shown is one less than so2_numTot. For example, so2_numTot = 6 prints "numero
        ' = 5".
        epr.Inserisci("- numero = " & (so2_numTot - 1).ToString)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- Ø = " & so1_phi.ToString & " cm")
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci("- passo = " & so1_pas.ToString & " cm")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")
        ' The vertical stirrup block, with its drawing and its closing spacer, is skipped entirely
        ' when sv1_presente is false.
        If sv1_presente Then
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("- STAFFE VERTICALI:", s)
            nfDis = System.IO.Path.GetTempFileName()

            Img_StaffeVert(nfDis)
            ic = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("- numero = " & sv2_numTot.ToString)
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("- Ø = " & sv1_phi.ToString & " cm")
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("- passo = " & sv1_pas.ToString & " cm")

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")
        End If

    End Sub

    ''' <summary>
    ''' Adds a table of load sets. The first row holds the bold column headings, then there is one
    ''' row per set from 0 to cr1_NumSes − 1, numbered from 1 in the first column. cr1_Fed, cr1_Hed
    ''' and cr1_Desc must each hold at least cr1_NumSes entries. With cr1_NumSes = 0 only the
    ''' heading row is written.
    ''' </summary>
    Public Sub Cap_Carichi(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim et As omnia.RelETabella
        Dim rg As omnia.RelTabRiga
        Dim ce As omnia.RelTabCella

        ept = New omnia.RelETitolo("- SESTETTI DI CARICO", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")


        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        Dim s As omnia.RelStileTes
        s = New omnia.RelStileTes
        s.Grassetto = True

        et = New omnia.RelETabella(rl)
        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)

        ce.Inserisci("Sest. ", s)

        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("Fv [daN]", s)

        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("Fc [daN]", s)

        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("Descrizione", s)

        For i As Integer = 0 To cr1_NumSes - 1
            rg = New omnia.RelTabRiga(et)

            ce = New omnia.RelTabCella(rg)
            ce.Inserisci((i + 1).ToString)

            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(cr1_Fed(i).ToString)

            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(cr1_Hed(i).ToString)

            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(cr1_Desc(i))

        Next

    End Sub

    ''' <summary>
    ''' Adds the symbols chapter: a reference figure from an embedded resource, then a two-column
    ''' table pairing each check with its consequence. The inner rows switch off their top and
    ''' bottom rules so the body reads as one block under the heading row. Only the last row keeps
    ''' RigaInf true, which closes the table.
    ''' </summary>
    Public Sub Cap_Simbologia(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni = omnia.UMisConvenzioni.Predefinito
        Dim opt As omnia.UMis.OpzTesto = omnia.UMis.OpzTesto.Predefinito
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim et As omnia.RelETabella
        Dim rg As omnia.RelTabRiga
        Dim ce As omnia.RelTabCella
        Dim nfDis As String
        Dim img As Drawing.Image
        Dim im1 As omnia.RelEImmagine

        ept = New omnia.RelETitolo("- SIMBOLOGIA E RIFERIMENTI NORMATIVI", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        ' Img_Norma returns an image loaded from a resource, not a file. It is saved to a
        ' temporary JPEG because the report image element takes a path, and then disposed once
        ' saved.
        nfDis = System.IO.Path.GetTempFileName()
        img = Img_Norma()
        img.Save(nfDis, Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
        im1 = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        Dim s, s2 As omnia.RelStileTes
        s = New omnia.RelStileTes
        s.Grassetto = True
        s2 = New omnia.RelStileTes
        ' s2 uses a smaller character height for the explanatory notes under each formula, setting
        ' them apart from the formulas.
        s2.CarAltezza = 10

        et = New omnia.RelETabella(rl)
        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)

        ce.Inserisci("- Controlli - ", s)

        ce = New omnia.RelTabCella(rg)
        ce.Inserisci("- Conseguenze - ", s)

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ' Every cell calls StileCrea before it touches ce.Stile. The border flags are set on the
        ' style that call gives the cell.
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("(1) 1 < tgØ <= 2.5")

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("condizione necessaria per poter applicare questo modello")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("(2) a")
        ce.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" <= 0.5 h")
        ce.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("staffe orizzontali in misura:")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci(" ")

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("Aso >= k")
        ce.Inserisci("1", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" Afp")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci(" ")

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ' The k1 and k2 values in these notes are text. The checks that use 0.25 and 0.5 write
        ' those numbers separately in Cap_Verifiche.
        ce.Inserisci("(Aso = area staffe orizzontali, Afp = area ferri principali, k", s2)
        ce.Inserisci("1", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" = 0.25)", s2)

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("(3) a")
        ce.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" > 0.5 h")
        ce.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("staffe verticali in misura:")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci(" ")

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("Asv >= k")
        ce.Inserisci("2", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" Fed/f")
        ce.Inserisci("yd", omnia.RelStileTes.RelPosTesto.Pedice)

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci(" ")

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("(Asv = area staffe verticali, k", s2)
        ce.Inserisci("2", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" = 0.5)", s2)

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("cls", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" < f")
        ce.Inserisci("cd", omnia.RelStileTes.RelPosTesto.Pedice)

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("verifica puntone")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("acc", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" < f")
        ce.Inserisci("yd", omnia.RelStileTes.RelPosTesto.Pedice)

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = False
        ce.Stile.RigaSup = False
        ce.Inserisci("verifica tirante")

        rg = New omnia.RelTabRiga(et)
        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ' RigaInf is true here so the last row draws the table's bottom rule that the rows above
        ' left off.
        ce.Stile.RigaInf = True
        ce.Stile.RigaSup = False
        ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
        ce.Inserisci("cls-piattina", omnia.RelStileTes.RelPosTesto.Pedice)
        ce.Inserisci(" < f")
        ce.Inserisci("cd", omnia.RelStileTes.RelPosTesto.Pedice)

        ce = New omnia.RelTabCella(rg)
        ce.StileCrea()
        ce.Stile.RigaInf = True
        ce.Stile.RigaSup = False
        ce.Inserisci("verifica cls sotto la piattina di carico")

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

    End Sub

    ''' <summary>
    ''' Adds the verification chapter with three optional subsections: the corbel length rule, a
    ''' detailed block for each load set, and a summary table. The paired styles follow one rule:
    ''' names ending in c are green for a passed check and names ending in p are red for a failed
    ''' one. The variants with CarAltezza 8 are the smaller text used in the summary table.
    ''' </summary>
    Public Sub Cap_Verifiche(ByVal rl As omnia.RelRelazione)
        Dim cnv As omnia.UMisConvenzioni
        Dim opt As omnia.UMis.OpzTesto
        Dim ept As omnia.RelETitolo
        Dim epr As omnia.RelEParagrafo
        Dim et As omnia.RelETabella
        Dim rg As omnia.RelTabRiga
        Dim ce As omnia.RelTabCella
        Dim nfDis As String
        Dim im1 As omnia.RelEImmagine
        Dim s7 As New omnia.RelStileTes
        s7.Grassetto = True
        Dim s7_2, s7_3 As omnia.RelStileTes
        Dim s8 As New omnia.RelStileTes
        s8.Grassetto = True
        s8.CarAltezza = 8
        s7_2 = New omnia.RelStileTes(omnia.RelStileTes.RelCarTipo.Greco)
        s7_2.Grassetto = True
        s7_3 = New omnia.RelStileTes(omnia.RelStileTes.RelCarTipo.Greco)
        s7_3.Grassetto = True
        s7_3.CarAltezza = 8


        cnv = omnia.UMisConvenzioni.Predefinito
        opt = omnia.UMis.OpzTesto.Predefinito

        Dim s5c As New omnia.RelStileTes
        s5c.Grassetto = True
        s5c.CarColore = Drawing.Color.Green

        Dim s5p As New omnia.RelStileTes
        s5p.Grassetto = True
        s5p.CarColore = Drawing.Color.Red

        Dim s6c As New omnia.RelStileTes
        s6c.CarColore = Drawing.Color.Green

        Dim s6p As New omnia.RelStileTes
        s6p.CarColore = Drawing.Color.Red

        Dim s9c As New omnia.RelStileTes
        s9c.CarColore = Drawing.Color.Green
        s9c.CarAltezza = 8

        Dim s9p As New omnia.RelStileTes
        s9p.CarColore = Drawing.Color.Red
        s9p.CarAltezza = 8


        ept = New omnia.RelETitolo("- VERIFICHE", 2, rl)
        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")


        ' The branch comes from clc_acMin05hc, and hc is shown as S1 + S2. For example, S1 = 30
        ' and S2 = 20 give 0.5 × 50 = 25, so ac = 20 prints "(20 <= 25)" and the horizontal
        ' stirrup check follows.
        If rel_ver_lunghezzamensola Then
            ept = New omnia.RelETitolo("- LUNGHEZZA MENSOLA:", 3, rl)
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")

            If clc_acMin05hc Then
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("a")
                epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
                epr.Inserisci(" <= 0.5 * h")
                epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
                epr.Inserisci("  (" & gm1_ac.ToString & " <= " & (0.5 * (gm1_S1 + gm1_S2)).ToString & ")")
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("- occorre verificare la presenza di staffe chiuse orizzontali:")
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("Aso >= k1 * Afp : ")


                ' The colour and the verdict come from the flag clc_so_Aamin, while the numbers
                ' are rebuilt here with k1 = 0.25. For example, Aso = 3.1 and Afp = 10 print "(3.1
                ' >= 2.5)". If the flag and those numbers ever disagreed, the verdict would still
                ' follow the flag.
                If clc_so_Aamin Then
                    epr.Inserisci("  (" & Math.Round(clc_so_Aa, 1).ToString & " >= " & Math.Round(0.25 * clc_fm_Aa, 1).ToString & ")", s6c)
                    epr.Inserisci("  Verificato", s5c)
                Else
                    epr.Inserisci("  (" & Math.Round(clc_so_Aa, 1).ToString & " >= " & Math.Round(0.25 * clc_fm_Aa, 1).ToString & ")", s6p)
                    epr.Inserisci("  Non Verificato", s5p)
                End If

                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("- non occorre verificare la presenza di staffe chiuse verticali.")
            Else
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("a")
                epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
                epr.Inserisci(" > 0.5 * h")
                epr.Inserisci("c", omnia.RelStileTes.RelPosTesto.Pedice)
                epr.Inserisci("  (" & gm1_ac.ToString & " > " & (0.5 * (gm1_S1 + gm1_S2)).ToString & ")")
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("- non occorre verificare la presenza di staffe chiuse orizzontali.")
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("- occorre verificare la presenza di staffe chiuse verticali:")
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("Asv >= k2 * Fed/fyd  SOLO quando  Fed > Vrd")

                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("si rimanda alle verifiche dei singoli sestetti")
            End If
        End If


        ' The per-set subsection prints a legend of the force symbols once, then loops over every
        ' load set.
        If rel_ver_sestetti Then
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")


            ept = New omnia.RelETitolo("- VERIFICHE SINGOLI SESTETTI:", 3, rl)

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")


            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("Simboli :")

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("F")
            epr.Inserisci("ed", omnia.RelStileTes.RelPosTesto.Pedice)
            epr.Inserisci(" = forza verticale [daN]; H")
            epr.Inserisci("ed", omnia.RelStileTes.RelPosTesto.Pedice)
            epr.Inserisci(" = forza orizzontale [daN]; Fp = puntone [daN]; Ft = tirante [daN]")


            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")

            ' For set i (shown as i + 1) the block holds a bold heading with the description, the
            ' overall verdict from SestettoVerificato_, an optional zoomed drawing, and a
            ' borderless two-column table. The left column lists forces and Vrd, and the right
            ' column lists each check with its numbers and a coloured verdict.
            For i As Integer = 0 To cr1_NumSes - 1
                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci("Sest." & (i + 1).ToString, s7)
                epr.Inserisci(" (" & cr1_Desc(i) & ")")

                epr = New omnia.RelEParagrafo(rl)
                If SestettoVerificato_(i) Then
                    epr.Inserisci("Verificato", s5c)
                Else
                    epr.Inserisci("Non Verificato", s5p)
                End If

                ' A drawing is added for each set only when rel_ver_sestetti_dis is set. Each one
                ' gets its own temporary file from Img_GeoZoom for index i.
                If rel_ver_sestetti_dis Then
                    nfDis = System.IO.Path.GetTempFileName()
                    Img_GeoZoom(nfDis, i)
                    im1 = New omnia.RelEImmagine(nfDis, omnia.RelImmagine.RelImgFormato.jpg, rl)
                End If

                epr = New omnia.RelEParagrafo(rl)
                epr.Inserisci(" ")
                Dim s As omnia.RelStileTes
                s = New omnia.RelStileTes
                s.Grassetto = True

                et = New omnia.RelETabella(rl)
                rg = New omnia.RelTabRiga(et)

                ' All four borders are turned off on every cell of this table, so it lays out the
                ' values without ruling.
                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- F")
                ce.Inserisci("ed", omnia.RelStileTes.RelPosTesto.Pedice)
                ce.Inserisci(" = " & Math.Round(cr1_Fed(i)).ToString & " daN")

                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- 1 < tg Ø <= 2.5")
                ' The geometric check is 1 < tgØ <= 2.5. The verdict comes from clc_geomOk(i), and
                ' clc_tgphi(i) is rounded to one decimal only for display.
                If clc_geomOk(i) Then
                    ce.Inserisci("  (1 < " & Math.Round(clc_tgphi(i), 1).ToString & " <= 2.5)", s6c)
                    ce.Inserisci("  Verificato", s5c)
                Else
                    ce.Inserisci("  (1 < " & Math.Round(clc_tgphi(i), 1).ToString & " <= 2.5)", s6p)
                    ce.Inserisci("  Non Verificato", s5p)
                End If


                rg = New omnia.RelTabRiga(et)
                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- H")
                ce.Inserisci("ed", omnia.RelStileTes.RelPosTesto.Pedice)
                ce.Inserisci(" = " & Math.Round(cr1_Hed(i)).ToString & " daN")

                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- ")
                ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
                ce.Inserisci("cls", omnia.RelStileTes.RelPosTesto.Pedice)
                ce.Inserisci(" < fcd'")
                ' The strut stress clc_SigP(i) is compared against the corrected fcd. The verdict
                ' comes from clc_clsOk(i), with both numbers shown to one decimal.
                If clc_clsOk(i) Then
                    ce.Inserisci("  (" & Math.Round(clc_SigP(i), 1).ToString & " < " & Math.Round(mt1_cls_fcd_corr, 1).ToString & ")", s6c)
                    ce.Inserisci("  Verificato", s5c)
                Else
                    ce.Inserisci("  (" & Math.Round(clc_SigP(i), 1).ToString & " < " & Math.Round(mt1_cls_fcd_corr, 1).ToString & ")", s6p)
                    ce.Inserisci("  Non Verificato", s5p)
                End If

                rg = New omnia.RelTabRiga(et)
                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- Fp = " & Math.Round(clc_D(i), 1).ToString & " daN (puntone)")

                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- ")
                ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
                ce.Inserisci("cls-pattina", omnia.RelStileTes.RelPosTesto.Pedice)
                ce.Inserisci(" < fcd'")
                ' The bearing stress under the load plate, clc_SigPiatt(i), is also reported
                ' against the corrected fcd, with the verdict taken from clc_clsPiattOk(i).
                If clc_clsPiattOk(i) Then
                    ce.Inserisci("  (" & Math.Round(clc_SigPiatt(i), 1).ToString & " < " & Math.Round(mt1_cls_fcd_corr, 1).ToString & ")", s6c)
                    ce.Inserisci("  Verificato", s5c)
                Else
                    ce.Inserisci("  (" & Math.Round(clc_SigPiatt(i), 1).ToString & " < " & Math.Round(mt1_cls_fcd_corr, 1).ToString & ")", s6p)
                    ce.Inserisci("  Non Verificato", s5p)
                End If


                rg = New omnia.RelTabRiga(et)
                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- Ft = " & Math.Round(clc_T(i), 1).ToString & " daN (tirante)")


                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- ")
                ce.Inserisci("s", omnia.RelStileTes.RelCarTipo.Greco)
                ce.Inserisci("acc", omnia.RelStileTes.RelPosTesto.Pedice)
                ce.Inserisci(" < fyd")
                ' The tie stress clc_SigT(i) is reported against the steel design strength
                ' mt1_acc_fyd, with the verdict taken from clc_accOk(i).
                If clc_accOk(i) Then
                    ce.Inserisci("  (" & Math.Round(clc_SigT(i), 1).ToString & " < " & Math.Round(mt1_acc_fyd, 1).ToString & ")", s6c)
                    ce.Inserisci("  Verificato", s5c)
                Else
                    ce.Inserisci("  (" & Math.Round(clc_SigT(i), 1).ToString & " < " & Math.Round(mt1_acc_fyd, 1).ToString & ")", s6p)
                    ce.Inserisci("  Non Verificato", s5p)
                End If

                rg = New omnia.RelTabRiga(et)
                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- Vrd = " & Math.Round(clc_Vrd(i), 1).ToString & " daN ")

                ce = New omnia.RelTabCella(rg)
                ce.StileCrea()
                ce.Stile.RigaInf = False
                ce.Stile.RigaSup = False
                ce.Stile.RigaDes = False
                ce.Stile.RigaSin = False
                ce.Inserisci("- staffe verticali = ")
                ' There are three outcomes. If stirrups are not needed, the reason shown depends
                ' on clc_acMin05hc. If they are needed but none are present, a red warning is
                ' shown. Otherwise clc_sv_Aa is compared with 0.5 × Fed / fyd. For example, Fed =
                ' 20000 and fyd = 3913 give 2.6, and the colour comes from clc_sv_Aamin(i).
                If Not clc_sv_neces(i) Then
                    If clc_acMin05hc Then
                        ce.Inserisci("non necessarie (ac < 0.5 hc)", s6c)
                    Else
                        ce.Inserisci("non necessarie (Fed < Vrd)", s6c)
                    End If
                ElseIf clc_sv_neces(i) And Not sv1_presente Then
                    ce.Inserisci("- Inserire Staffe Verticali!", s5p)
                Else
                    ce.Inserisci(" Asv >= k2 Fed/f ")
                    If clc_sv_Aamin(i) Then
                        ce.Inserisci(" (" & Math.Round(clc_sv_Aa, 1).ToString & " >= " & Math.Round(0.5 * cr1_Fed(i) / mt1_acc_fyd, 1).ToString & ")", s5c)
                        ce.Inserisci("  Verificato", s5c)
                    Else
                        ce.Inserisci(" (" & Math.Round(clc_sv_Aa, 1).ToString & " >= " & Math.Round(0.5 * cr1_Fed(i) / mt1_acc_fyd, 1).ToString & ")", s5p)
                        ce.Inserisci("  Non Verificato", s5p)
                    End If
                End If

            Next


        End If

        epr = New omnia.RelEParagrafo(rl)
        epr.Inserisci(" ")

        ' The summary table has two heading rows. The first row drops its bottom rule and the
        ' second drops its top rule, so each column heading and its note in brackets read as one
        ' cell. Then there is one row per load set, in index order.
        If rel_ver_riassunto Then
            ept = New omnia.RelETitolo("- RIASSUNTO VERIFICHE:", 3, rl)
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci(" ")

            epr = New omnia.RelEParagrafo(rl)
            ' rel_ver_sestMax changes only this caption here. The same flag filters the rows in
            ' the loop below.
            If rel_ver_sestMax Then
                epr.Inserisci("Tabella riassuntiva Verifiche:  (si riportano solo i sestetti che hanno generato i valori più gravosi)")
            Else
                epr.Inserisci("Tabella riassuntiva Verifiche:")
            End If

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("")

            Dim s6 As omnia.RelStileTes
            s6 = New omnia.RelStileTes
            s6.Grassetto = True
            s6.Corsivo = True
            Dim s6_2 As omnia.RelStileTes
            s6_2 = New omnia.RelStileTes
            s6_2.Grassetto = True
            s6_2.Corsivo = True
            s6_2.CarAltezza = 8
            Dim s11 As omnia.RelStileTes
            s11 = New omnia.RelStileTes
            s11.Corsivo = True
            Dim s11_2 As omnia.RelStileTes
            s11_2 = New omnia.RelStileTes
            s11_2.Corsivo = True
            s11_2.CarAltezza = 8
            Dim s11_3 As omnia.RelStileTes
            s11_3 = New omnia.RelStileTes
            s11_3.CarAltezza = 8


            et = New omnia.RelETabella(rl)
            rg = New omnia.RelTabRiga(et)
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Se.", s11_2)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Descr.", s11_2)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Fed", s11_2)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Hed", s11_2)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Vrd", s11_2)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("tg Ø", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("s", s7_3)
            ce.Inserisci("cls", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("s", s7_3)
            ce.Inserisci("acc", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Aso", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Asv", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("s", s7_3)
            ce.Inserisci("cls", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("Ver", s8)
            ce.StileCrea()
            ce.Stile.RigaInf = False

            rg = New omnia.RelTabRiga(et)
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(" ", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(" ", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(" ", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(" ", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci(" ", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(geom.)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(puntone)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(tirante)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(min)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(min)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("(piattina)", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False
            ce = New omnia.RelTabCella(rg)
            ce.Inserisci("si/no", s11_3)
            ce.StileCrea()
            ce.Stile.RigaSup = False

            Dim indTgphi, indClsP, indAccT, indAsomin, indSvmin, indclsPiatt As Integer
            ' Each index is the load set that SestettoValoriMax_ returns for one kind of check. A
            ' row whose index matches gets a "!" beside that value.
            indTgphi = SestettoValoriMax_(TipoVerifica.tgphi)
            indClsP = SestettoValoriMax_(TipoVerifica.sigcls)
            indAccT = SestettoValoriMax_(TipoVerifica.sigacc)
            indAsomin = SestettoValoriMax_(TipoVerifica.AsominMax)
            indSvmin = SestettoValoriMax_(TipoVerifica.AsvminMax)
            indclsPiatt = SestettoValoriMax_(TipoVerifica.sigpiatt)

            For i As Integer = 0 To cr1_NumSes - 1
                ' With rel_ver_sestMax set, a set is skipped unless it is the returned index for
                ' at least one of tgphi, strut stress, tie stress, Asv minimum or plate stress.
                ' For example, with 4 sets where those indices are 2, 2, 0, 2, 2, only sets 1 and
                ' 3 (numbered from 1) are listed.
                If rel_ver_sestMax AndAlso i <> indTgphi And i <> indClsP And i <> indAccT And i <> indSvmin And i <> indclsPiatt Then Continue For
                rg = New omnia.RelTabRiga(et)

                ce = New omnia.RelTabCella(rg)
                ce.Inserisci((i + 1).ToString, s11_3)

                ce = New omnia.RelTabCella(rg)
                Dim s As String

                ' The description is trimmed, and anything longer than 20 characters keeps its
                ' first 19 plus "…", so the cell never exceeds 20 characters. A 25-character
                ' description becomes 19 characters and the ellipsis, while one of exactly 20 is
                ' left unchanged.
                s = cr1_Desc(i).Trim
                If s.Length > 20 Then
                    s = s.Substring(0, 19)
                    s &= "…"
                End If

                ce.Inserisci(s, s11_3)

                ce = New omnia.RelTabCella(rg)
                ce.Inserisci(Math.Round(cr1_Fed(i)).ToString, s11_3)

                ce = New omnia.RelTabCella(rg)
                ce.Inserisci(Math.Round(cr1_Hed(i)).ToString, s11_3)

                ce = New omnia.RelTabCella(rg)
                ce.Inserisci(Math.Round(clc_Vrd(i), 0).ToString, s11_3)

                'tgphi
                ce = New omnia.RelTabCella(rg)
                ' Each check cell takes its colour from the matching clc_ flag, shown in the small
                ' green or red style, and adds a bold "!" when this set is the worst case for that
                ' check.
                If clc_geomOk(i) Then
                    ce.Inserisci(Math.Round(clc_tgphi(i), 1).ToString, s9c)
                Else
                    ce.Inserisci(Math.Round(clc_tgphi(i), 1).ToString, s9p)
                End If

                If i = indTgphi Then
                    ce.Inserisci("!", s6_2)
                End If

                'SigP
                ce = New omnia.RelTabCella(rg)
                If clc_clsOk(i) Then
                    ce.Inserisci(Math.Round(clc_SigP(i), 1).ToString, s9c)
                Else
                    ce.Inserisci(Math.Round(clc_SigP(i), 1).ToString, s9p)

                End If
                If i = indClsP Then
                    ce.Inserisci("!", s6_2)
                End If

                'SigT
                ce = New omnia.RelTabCella(rg)
                If clc_accOk(i) Then
                    ce.Inserisci(Math.Round(clc_SigT(i), 1).ToString, s9c)
                Else
                    ce.Inserisci(Math.Round(clc_SigT(i), 1).ToString, s9p)
                End If
                If i = indAccT Then
                    ce.Inserisci("!", s6_2)
                End If

                'ASO
                ce = New omnia.RelTabCella(rg)
                ' The Aso value is the same on every row, because clc_so_Aamin_ does not depend on
                ' the set. It is coloured only when ac <= 0.5 hc, where the check applies;
                ' otherwise it is printed in plain text with "(*)".
                If clc_acMin05hc Then

                    If clc_so_Aamin Then
                        ce.Inserisci(Math.Round(clc_so_Aamin_, 1).ToString, s9c)
                    Else
                        ce.Inserisci(Math.Round(clc_so_Aamin_, 1).ToString, s9p)
                    End If

                Else
                    ce.Inserisci(Math.Round(clc_so_Aamin_, 1).ToString & "(*)", s11_3)
                End If

                'Asv
                ce = New omnia.RelTabCella(rg)
                ' The Asv cell follows the same three outcomes as the per-set text. When stirrups
                ' are not needed the value gets "(*)", or reads 0.0(*) if there are none. When
                ' they are needed but absent it shows a red 0.0. Otherwise the value is coloured
                ' by clc_sv_Aamin(i), and only in that last case can a "!" appear.
                If Not clc_sv_neces(i) Then

                    If sv1_presente Then
                        ce.Inserisci(Math.Round(clc_sv_Aamin_(i), 1).ToString & "(*)", s11_3)
                    Else
                        ce.Inserisci("0.0(*)", s11_3)
                    End If

                ElseIf clc_sv_neces(i) And sv1_presente = False Then
                    ce.Inserisci("0.0", s9p)
                Else
                    If clc_sv_Aamin(i) Then
                        ce.Inserisci(Math.Round(clc_sv_Aamin_(i), 1).ToString, s9c)
                    Else
                        ce.Inserisci(Math.Round(clc_sv_Aamin_(i), 1).ToString, s9p)
                    End If
                    If i = indSvmin Then
                        ce.Inserisci("!", s6_2)
                    End If
                End If

                'SigPiatt
                ce = New omnia.RelTabCella(rg)
                If clc_clsPiattOk(i) Then
                    ce.Inserisci(Math.Round(clc_SigPiatt(i), 1).ToString, s9c)
                Else
                    ce.Inserisci(Math.Round(clc_SigPiatt(i), 1).ToString, s9p)
                End If
                If i = indclsPiatt Then
                    ce.Inserisci("!", s6_2)
                End If

                'verificato/nn
                ce = New omnia.RelTabCella(rg)
                ' The last column repeats the overall verdict from SestettoVerificato_(i) as SI or
                ' NO, in green or red.
                If SestettoVerificato_(i) Then
                    ce.Inserisci("SI", s9c)
                Else
                    ce.Inserisci("NO", s9p)
                End If
            Next

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("")

            ' The legend explains the three marks used in the table: the superscript (*), the "!"
            ' and the two colours.
            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("(*)", omnia.RelStileTes.RelPosTesto.Apice)
            epr.Inserisci(" = valore aggiunto per completezza ma non richiesto per questa verifica.")

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("!", s6)
            epr.Inserisci(" = indice del valore più gravoso")

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("Verde ", s6c)
            epr.Inserisci("= verifica superata")

            epr = New omnia.RelEParagrafo(rl)
            epr.Inserisci("Rosso ", s6p)
            epr.Inserisci("= verifica Non superata")
        End If


    End Sub


    ''' <summary>
    ''' Builds the general drawing at scale 1 with the origin at 0,0, adding layers in order: corbel
    ''' elevation, plan, dimensions, bars in colour, then the loads. It is then rasterised with
    ''' ImmagineBitmap and saved as JPEG over the temporary file nf.
    ''' </summary>
    Public Sub Img_Geometria(ByVal nf As String)
        Dim xd As New omnia.CadDisegno
        xd.ImpostaScala(1.0, 0.0, 0.0)
        Disegni.DisegnaMensola(xd, Disegni.Tipo_Riempimento.Vuoto, False)
        Disegni.DisegnaMensolaPianta(xd, Disegni.Tipo_Riempimento.Vuoto)
        Disegni.DisegnaQuoteMensola(xd, 5, True)
        Disegni.DisegnaFerri(xd, Disegni.Tipo_Riempimento_ferri.Colore)
        Disegni.DisegnaCarichi(xd, False, 0, False)
        Dim img As Drawing.Image = omnia.Cad.ImmagineBitmap(xd, 500)
        img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the zoomed drawing for load set ind: the corbel, its dimensions, only that set's
    ''' loads, and the forces computed from cr1_Fed(ind) and cr1_Hed(ind). ind must be a valid index
    ''' into the cr1_ arrays.
    ''' </summary>
    Public Sub Img_GeoZoom(ByVal nf As String, ByVal ind As Integer)
        Dim xd As New omnia.CadDisegno
        xd.ImpostaScala(1.0, 0.0, 0.0)
        Disegni.DisegnaMensola(xd, Disegni.Tipo_Riempimento.Vuoto, True)
        Disegni.DisegnaQuoteMensola(xd, 4, False)
        Disegni.DisegnaCarichi(xd, True, ind, True)
        Verifica.Forze(xd, cr1_Fed(ind), cr1_Hed(ind), ind)
        Dim img As Drawing.Image = omnia.Cad.ImmagineBitmap(xd, 300)
        img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Each of these three procedures draws one reinforcement detail alone on a new drawing and
    ''' saves it to nf. They differ only in the Disegni routine called.
    ''' </summary>
    Public Sub Img_FerroPrincipale(ByVal nf As String)
        Dim xd As New omnia.CadDisegno
        xd.ImpostaScala(1.0, 0.0, 0.0)
        Disegni.DIsegnaFerroPrincipale(xd, Disegni.Tipo_Riempimento_ferri.Colore)
        Dim img As Drawing.Image = omnia.Cad.ImmagineBitmap(xd, 150)
        img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
    End Sub

    Public Sub Img_StaffeOrizz(ByVal nf As String)
        Dim xd As New omnia.CadDisegno
        xd.ImpostaScala(1.0, 0.0, 0.0)
        Disegni.DIsegnaStaffeOrizz(xd, Disegni.Tipo_Riempimento_ferri.Colore)
        Dim img As Drawing.Image = omnia.Cad.ImmagineBitmap(xd, 150)
        img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
    End Sub

    Public Sub Img_StaffeVert(ByVal nf As String)
        Dim xd As New omnia.CadDisegno
        xd.ImpostaScala(1.0, 0.0, 0.0)
        Disegni.DIsegnaStaffeVert(xd, Disegni.Tipo_Riempimento_ferri.Colore)
        Dim img As Drawing.Image = omnia.Cad.ImmagineBitmap(xd, 150)
        img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the code reference figure from the assembly's embedded resources, using the same
    ''' pattern as LogoOmniaPiccolo. The stream is kept open for the image's lifetime, and
    ''' Cap_Simbologia disposes the image after saving it.
    ''' </summary>
    Public Function Img_Norma() As Drawing.Image
        Dim img As Drawing.Image
        Dim assembly_ As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resource_ As String = "IS_Mensola.Fig_Ec2_col3.jpg"
        Dim strm_ As System.IO.Stream = assembly_.GetManifestResourceStream(resource_)
        img = Drawing.Image.FromStream(strm_, True)
        Img_Norma = img
    End Function

#End Region

End Module
