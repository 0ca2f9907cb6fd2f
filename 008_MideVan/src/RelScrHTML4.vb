''' <summary>
''' Implementazione di un <see cref="IRelScrittore">scrittore</see> di relazione descrittiva in formato HTML 4.
''' </summary>
''' <remarks>
''' 	<para>Il formato di uscita è composto da un file principale in formato HTML e da uno 
'''  secondario in formato CSS (comune a tutti i file generabili con quest'implementazione).
'''  Il file HTML può fare riferimento (nel caso in cui vi siano immagini da inserire nella relazione)
'''  a un numero arbitrario di file a formato specifico (BMP o JPG in base alla tipologia).</para>
''' 	<para>Gli stili sono sempre inseriti necessariamente in file CSS (in file separato
'''  nel caso in cui <see cref="RelScrHTML4.FileCSSEsterno">FileCSSEsterno=True</see>; nel file
'''  principale altrimenti).</para>
'''  <para>La classe è un <see cref="System.Object">Object</see> e non eredita nessun'altra classe.</para>
'''  <para>Tutte le variabili sono utilizzabili anche senza avere richiamato il metodo
'''  <see cref="RelScrHTML4.AvviaNuovo(String)"></see>.</para>
''' </remarks>
Public NotInheritable Class RelScrHTML4
	Implements IRelScrittore

	''' <summary>
	''' Only one writer is open at a time. Each block of output opens it with TXTApri and closes it
	''' with TXTChiudi, so between calls it is Nothing and no file handle is held.
	''' </summary>
	Private m_tout As IO.StreamWriter		' stream scrittura file di testo
	''' <summary>
	''' Base name without folder or extension, for example "prova" for "C:\rel\prova.html". It is
	''' also prefixed to every attachment name, as in "provaImgN1.jpg".
	''' </summary>
	Private m_nf As String					' nome file completo (senza estensione)
	''' <summary>
	''' Folder of the main file; empty when the name passed to AvviaNuovo has no folder, and then
	''' every path is relative to the current directory.
	''' </summary>
	Private m_pf As String					' percorso file completo
	''' <summary>
	''' Folder name relative to m_pf, "&lt;name&gt;_files" unless the caller gives one. It holds the
	''' external CSS file and the copied images.
	''' </summary>
	Private m_ca As String					' cartella allegati (senza separatori)

	Private Const m_ef = ".html"			' estensione file principale
	Private Const m_ef_css = ".css"			' estensione file degli stili (css)
	''' <summary>
	''' Must be set before AvviaNuovo and left unchanged until PreparaStili has run. It decides both
	''' which files are created and whether the styles go into the HEAD or into a linked file.
	''' </summary>
	Private m_css As Boolean				' vero per generare un file stili esterno
	''' <summary>
	''' True from the constructor; RelScriviImmagine reads it to choose a one-cell table or a plain
	''' paragraph around each figure.
	''' </summary>
	Private m_utpi As Boolean				' utlizza tabelle per impaginazione
	''' <summary>
	''' Counts the figures written by ScriviImmagine, so the next label is "Figura n. " followed by
	''' this value plus one. Inline and cover images do not change it.
	''' </summary>
	Private m_is_imgn As Integer			' (n. immagini stampate - 1)
	''' <summary>
	''' Index of the next image file. Every successful image copy (figure, inline or caption) uses
	''' ImgN(value+1) and then increments it, so no two images share a file name.
	''' </summary>
	Private m_is_imgi As Integer			' (n. immagini inserite - 1)
	''' <summary>
	''' Level of the last heading written, exposed through InfoLivTitolo; zero until a heading is
	''' written.
	''' </summary>
	Private m_is_ult As Integer				' livello ultimo titolo

	Public Sub New()
		m_nf = String.Empty
		m_pf = String.Empty
		m_ca = String.Empty
		m_css = False
		m_tout = Nothing
		m_utpi = True
		m_is_imgn = 0
		m_is_imgi = 0
		m_is_ult = 0
	End Sub

	''' <summary>
	''' Full path of the main file, for example "C:\rel\prova.html"; empty before AvviaNuovo because
	''' m_nf is empty.
	''' </summary>
	Public ReadOnly Property FileNomeCompletoHTML() As String
		Get
			Return (NomeFileCompletoPrincipale(m_ef))
		End Get
	End Property

	''' <summary>
	''' With an external stylesheet this is "&lt;folder&gt;\&lt;ca&gt;\&lt;name&gt;.css". Otherwise
	''' it returns the HTML file itself, because the styles are embedded there.
	''' </summary>
	Public ReadOnly Property FileNomeCompletoCSS() As String
		Get
			If (m_css) Then
				Return (NomeFileCompletoAllegato(m_ef_css))
			End If

			Return (NomeFileCompletoPrincipale(m_ef))
		End Get
	End Property

	''' <summary>
	''' For example "C:\rel" and "prova_files" give "C:\rel\prova_files". With no folder only the
	''' relative name is returned.
	''' </summary>
	Public ReadOnly Property FileNomeCompletoCartellaAllegati() As String
		Get
			If (String.IsNullOrEmpty(m_pf)) Then
				Return (m_ca)
			End If
			Return (m_pf & IO.Path.DirectorySeparatorChar & m_ca)
		End Get
	End Property

	Public ReadOnly Property FileNome() As String
		Get
			Return (m_nf)
		End Get
	End Property

	Public ReadOnly Property FilePercorso() As String
		Get
			Return (m_pf)
		End Get
	End Property

	Public Property FileCSSEsterno() As Boolean
		Get
			Return (m_css)
		End Get
		Set(ByVal value As Boolean)
			m_css = value
		End Set
	End Property

	''' <summary>
	''' Crea un file vuoto utilizzando un
	''' nome specificato. Eventuali
	''' file gia` esistenti vengono <b>sovrascritti</b> senza
	''' chiedere alcuna conferma.
	''' </summary>
	''' <param name="nome">percorso e nome file richiesti</param>
	Public Sub AvviaNuovo(ByVal nome As String)
		AvviaNuovo(nome, Nothing)
	End Sub

	''' <summary>
	''' Resets the image and heading counters. It then derives name, folder and attachments folder
	''' from the given path, dropping any extension it had. Finally it creates the files empty,
	''' overwriting existing ones.
	''' </summary>
	Public Sub AvviaNuovo(ByVal nome As String, ByVal ca As String)
		m_is_imgn = 0
		m_is_imgi = 0
		m_is_ult = 0
		' "C:\rel\prova.htm" gives "prova", so the output is always written as "prova.html".
		m_nf = IO.Path.GetFileNameWithoutExtension(nome)
		m_pf = IO.Path.GetDirectoryName(nome)
		If (String.IsNullOrEmpty(ca)) Then
			m_ca = m_nf & "_files"
		Else
			m_ca = ca
		End If

		Try

			' Opening with overwrite truncates any earlier report, so later appends start from an
			' empty file.
			TXTCrea(FileNomeCompletoHTML)
			' The folder is created before the CSS file because, with FileCSSEsterno True, the CSS
			' path lies inside it. When FileCSSEsterno is False, the CSS name is the HTML file
			' itself, which is simply recreated empty.
			If (Not IO.Directory.Exists(FileNomeCompletoCartellaAllegati)) Then
				IO.Directory.CreateDirectory(FileNomeCompletoCartellaAllegati)
			End If
			TXTCrea(FileNomeCompletoCSS)

		Catch ex As Exception

			' Clearing name and folder makes every file-name property return empty after a
			' failure; m_ca keeps its new value. The exception is then rethrown to the caller.
			m_nf = String.Empty
			m_pf = String.Empty
			Throw

		End Try
	End Sub

	Public Sub AvviaTemporaneo()
		Dim x As String

		' GetTempFileName creates an empty .tmp file, and only its folder and base name are used.
		' The report is therefore written beside it, with the .html extension, and the .tmp file
		' is deleted.
		x = IO.Path.GetTempFileName()
		IO.File.Delete(x)
		AvviaNuovo(x)
	End Sub

	Private ReadOnly Property InfoLivTitolo As Integer Implements IRelScrittore.InfoLivTitolo
		Get
			Return (m_is_ult)
		End Get
	End Property

	''' <summary>
	''' Scrittura di un gruppo di stili-base.
	''' </summary>
	''' <remarks>
	''' Gli stili scritti sono quelli corrispondenti ai
	''' diversi parametri previsti dalla relazione (stili del testo e
	''' allineamenti per paragrafi, tabelle e immagini).
	''' </remarks>
	Private Sub PreparaStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore) Implements IRelScrittore.PreparaStili
		' Output is appended in call order, so this must run after AvviaNuovo and before ApriCorpo
		' for the HEAD to precede the BODY.
		RelScriviStili(st, ops)
	End Sub

	''' <summary>
	''' Appends the opening BODY tag, then restarts the counters. Body images are therefore named
	''' from ImgN1, and figures are labelled from "Figura n. 1".
	''' </summary>
	Private Sub ApriCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ApriCorpo
		Dim n As String

		n = FileNomeCompletoHTML

		TXTApri(n)
		TXTRiga("<BODY>")
		TXTChiudi()

		m_is_imgn = 0
		m_is_imgi = 0
		m_is_ult = 0
	End Sub

	Private Sub ScriviCopertina(ByVal c As RelCopertina, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviCopertina
		RelScriviCopertina(c)
	End Sub

	Private Sub ScriviTitolo(ByVal t As RelETitolo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTitolo
		RelScriviTitolo(t)
		' The level is stored after writing, so InfoLivTitolo reports the heading just written.
		m_is_ult = t.Livello
	End Sub

	Private Sub ScriviParagrafo(ByVal p As RelEParagrafo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviParagrafo
		RelScriviParagrafo(p)
	End Sub

	Private Sub ScriviTabella(ByVal t As RelETabella, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTabella
		RelScriviTabella(t)
	End Sub

	''' <summary>
	''' Copies the figure into the attachments folder as ImgN(m_is_imgi+1). When the copy fails,
	''' nothing is written and neither counter moves.
	''' </summary>
	Private Sub ScriviImmagine(ByVal i As RelEImmagine, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviImmagine
		Dim nfc As String
		Dim nfr As String
		Dim nfi As Boolean
		Dim alt As String

		nfc = NomeFileCompletoImgNum(m_is_imgi, i.ImgImmagine.Formato)
		nfr = NomeFileRelativoImgNum(m_is_imgi, i.ImgImmagine.Formato)
		nfi = i.ImgImmagine.FileCopia(nfc)

		If (nfi) Then
			alt = "Figura n. " & (m_is_imgn + 1)
			' Incremented before the figure is written because caption images inside
			' RelScriviImmagine also take their file name from m_is_imgi. Without this step the
			' first caption image would overwrite the figure's own file.
			m_is_imgi += 1
			' The relative path uses "/" so the browser resolves it on any system, for example
			' "prova_files/provaImgN2.jpg".
			RelScriviImmagine(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c), i, alt)

			' Incremented last, so the non-JPG link text written inside RelScriviImmagine shows
			' the same number as the alt label.
			m_is_imgn += 1
		End If
	End Sub

	Private Sub ChiudiCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ChiudiCorpo
		Dim n As String

		n = FileNomeCompletoHTML

		TXTApri(n)
		TXTRiga("</BODY>")
		TXTChiudi()
	End Sub

	''' <summary>
	''' Each style set is written in the same order: paragraphs, then tables, then images. Inline,
	''' the rules are placed inside a STYLE element in the HEAD of the HTML file. Otherwise they go
	''' into the CSS file, and the HEAD only links it.
	''' </summary>
	Private Sub RelScriviStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore)
		Dim sti As RelStileImg
		Dim stp As RelStilePar
		Dim stt As RelStileTab
		Dim n As String
		Dim c As String

		If (Not m_css) Then
			n = FileNomeCompletoHTML

			TXTApri(n)
			TXTRiga("<HEAD>")
			TXTRiga("<TITLE>Relazione</TITLE>")
			TXTRiga("<STYLE type=""text/css"">")
			' The HTML comment markers around the rules hide them from browsers that do not
			' understand STYLE.
			TXTRiga("<!--")
			For i = 0 To st.StiParNumero - 1

				stp = st(i)
				StiParInserisci(stp)

			Next
			For i = 0 To st.StiTabNumero - 1

				stt = st.StiTab(i)
				StiTabInserisci(stt)

			Next
			For i = 0 To st.StiImgNumero - 1

				sti = st.StiImg(i)
				StiImgInserisci(sti)

			Next
			TXTRiga("-->")
			TXTRiga("</STYLE>")
			TXTRiga("</HEAD>")
			TXTChiudi()
		Else
			c = FileNomeCompletoCSS

			TXTApri(c)
			For i = 0 To st.StiParNumero - 1

				stp = st(i)
				StiParInserisci(stp)

			Next
			For i = 0 To st.StiTabNumero - 1

				stt = st.StiTab(i)
				StiTabInserisci(stt)

			Next
			For i = 0 To st.StiImgNumero - 1

				sti = st.StiImg(i)
				StiImgInserisci(sti)

			Next
			TXTChiudi()

			n = FileNomeCompletoHTML
			' Path relative to the HTML file, for example "prova_files\prova.css", because the CSS
			' file lives in the attachments folder.
			c = NomeFileRelativoCss()

			TXTApri(n)
			TXTRiga("<HEAD>")
			TXTRiga("<TITLE>Relazione</TITLE>")
			TXTRiga("<LINK rel=""StyleSheet"" href=""" & c & """>")
			TXTRiga("</HEAD>")
			TXTChiudi()
		End If
	End Sub

	''' <summary>
	''' Writes the cover as title paragraphs, subtitle paragraphs, image and body paragraphs, each
	''' only when its flag is set. A horizontal rule closes it. The cover image goes to
	''' "&lt;name&gt;Copertina.&lt;ext&gt;" and does not move either image counter.
	''' </summary>
	Private Sub RelScriviCopertina(ByVal c As RelCopertina)
		Dim nfc As String
		Dim nfr As String
		Dim nfi As Boolean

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
			nfc = NomeFileCompletoImgPre("Copertina", c.ImgImmagine.ImgImmagine.Formato)
			nfr = NomeFileRelativoImgPre("Copertina", c.ImgImmagine.ImgImmagine.Formato)
			nfi = c.ImgImmagine.ImgImmagine.FileCopia(nfc)

			If (nfi) Then
				' The cover passes "Copertina" as label, and m_is_imgn is unchanged, so a non-JPG
				' cover link reads "Immagine n. (current count + 1) (Copertina)".
				RelScriviImmagine(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c), c.ImgImmagine, "Copertina")
			End If
		End If
		If (c.TesUsa) Then
			For i = 0 To c.TesNumeroTesti - 1

				RelScriviParagrafo(c.TesLeggiInd(i))

			Next
		End If

		TXTApri(FileNomeCompletoHTML)
		TXTRiga("<HR width=""80%"" size=""4"">")
		TXTChiudi()
	End Sub

	''' <summary>
	''' Each inline item may carry text, an image and a line break, checked independently and in
	''' that order, so one item can produce all three. An unknown style type falls back to a plain
	''' P.
	''' </summary>
	Private Sub RelScriviParagrafo(ByVal p As RelEParagrafo)
		Dim r As RelTesto
		Dim f As Boolean
		Dim nfc As String
		Dim nfr As String
		Dim s As Size
		Dim hi As Single
		Dim wi As Single

		TXTApri(FileNomeCompletoHTML)
		Select Case (p.TipoStile)

			Case RelEParagrafo.RelStiParTipo.PreDef
				TXTRiga("<P>")

			Case RelEParagrafo.RelStiParTipo.Nome
				TXTRiga("<P class=""" & StiParNomeCSS(p.NomeStile) & """>")

			Case Else
				TXTRiga("<P>")

		End Select
		For i = 0 To p.NumeroInlinea - 1

			If (p.Leggi(i).UsaTesto) Then
				r = p.Leggi(i).Testo

				' A text with its own style is wrapped in a SPAN whose style attribute receives
				' the same declarations StiTesInserisci writes into CSS rules.
				If (r.StileProprio) Then
					TXTTesto("<SPAN style=""")
					StiTesInserisci(r.Stile)
					TXTTesto(""">")
				End If
				TXTTesto(HTMLTesto(r.Stringa))
				If (r.StileProprio) Then
					TXTTesto("</SPAN>")
				End If
			End If
			If (p.Leggi(i).UsaImmagine) Then
				' Inline images use the running counter too, so the first one in a fresh body
				' becomes "<name>ImgN1.<ext>" and the next figure uses ImgN2.
				nfc = NomeFileCompletoImgNum(m_is_imgi, p.Leggi(i).Immagine.Formato)
				nfr = NomeFileRelativoImgNum(m_is_imgi, p.Leggi(i).Immagine.Formato)
				f = p.Leggi(i).Immagine.FileCopia(nfc)

				If (f) Then
					s = Size.Empty
					' Only JPG images get a computed size; other formats are written as a link
					' with the text "immagine", so their size is not needed.
					If (p.Leggi(i).Immagine.Formato = RelImmagine.RelImgFormato.Jpg) Then
						Rel.DimensioniImmagine(p.Leggi(i).Immagine, 16.5F, 24.0F, wi, hi, s)
					End If

					Select Case (p.Leggi(i).Immagine.Formato)
						Case RelImmagine.RelImgFormato.Jpg
							TXTTesto("<IMG src=""")
							TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
							TXTTesto(""" width=""")
							TXTTesto(s.Width.ToString())
							TXTTesto(""" height=""")
							TXTTesto(s.Height.ToString())
							TXTTesto(""">")

						Case Else
							TXTTesto("<A href=""")
							TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
							TXTTesto(""">")
							TXTTesto("immagine")
							TXTTesto("</A>")

					End Select
					m_is_imgi += 1
				End If
			End If

			If (p.Leggi(i).UsaACapo) Then
				TXTTesto("<BR>")
			End If
		Next

		TXTRigheVuote(1)
		TXTRiga("</P>")
		TXTChiudi()
	End Sub

	''' <summary>
	''' Every table gets border, rules and zero spacing as fixed attributes; a named style only adds
	''' a class. Rows and cells follow the model order, and cell content uses the same inline-item
	''' rules as paragraphs.
	''' </summary>
	Private Sub RelScriviTabella(ByVal t As RelETabella)
		Dim c As RelTabCella
		Dim s As RelTabRiga
		Dim r As RelTesto
		Dim f As Boolean
		Dim nfc As String
		Dim nfr As String
		Dim e As Size
		Dim hi As Single
		Dim wi As Single

		TXTApri(FileNomeCompletoHTML)
		Select Case (t.TipoStile)

			Case RelETabella.RelStiTabTipo.PreDef
				TXTRiga("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"">")

			Case RelETabella.RelStiTabTipo.Nome
				TXTRiga("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"" class=""" & StiTabNomeCSS(t.NomeStile) & """>")

			Case Else
				TXTRiga("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"">")

		End Select
		For i = 0 To t.NumeroRighe - 1

			s = t.LeggiInd(i)

			TXTRiga("<TR>")
			For j = 0 To s.NumeroCelle - 1

				c = s.Leggi(j)

				TXTTesto("<TD")
				' The span is written for every cell, for example colspan="2" for a cell covering
				' two columns.
				TXTTesto(" colspan=""" & c.IntervalloColonne & """")
				If (c.StileProprio) Then
					TXTTesto(" style=""")
					' Cell alignment, borders and background are written inline, inside the style
					' attribute of that cell only.
					StiCelInserisci(c.Stile)
					TXTTesto("""")
				End If
				TXTTesto(">")
				TXTRigheVuote(1)
				For x = 0 To c.NumeroInlinea - 1

					If (c.Leggi(x).UsaTesto) Then
						r = c.Leggi(x).Testo

						If (r.StileProprio) Then
							TXTTesto("<SPAN style=""")
							StiTesInserisci(r.Stile)
							TXTTesto(""">")
						End If
						TXTTesto(HTMLTesto(r.Stringa))
						If (r.StileProprio) Then
							TXTTesto("</SPAN>")
						End If
					End If
					If (c.Leggi(x).UsaImmagine) Then
						nfc = NomeFileCompletoImgNum(m_is_imgi, c.Leggi(x).Immagine.Formato)
						nfr = NomeFileRelativoImgNum(m_is_imgi, c.Leggi(x).Immagine.Formato)
						f = c.Leggi(x).Immagine.FileCopia(nfc)

						If (f) Then
							e = Size.Empty
							If (c.Leggi(x).Immagine.Formato = RelImmagine.RelImgFormato.Jpg) Then
								Rel.DimensioniImmagine(c.Leggi(x).Immagine, 16.5F, 24.0F, wi, hi, e)
							End If

							Select Case (c.Leggi(x).Immagine.Formato)
								Case RelImmagine.RelImgFormato.Jpg
									TXTTesto("<IMG src=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""" width=""")
									TXTTesto(e.Width.ToString())
									TXTTesto(""" height=""")
									TXTTesto(e.Height.ToString())
									TXTTesto(""">")

								Case Else
									TXTTesto("<A href=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""">")
									TXTTesto("immagine")
									TXTTesto("</A>")

							End Select
							m_is_imgi += 1
						End If
					End If

					If (c.Leggi(x).UsaACapo) Then
						TXTTesto("<BR>")
					End If
				Next
				TXTRigheVuote(1)
				TXTRiga("</TD>")
			Next
			TXTRiga("</TR>")
		Next
		TXTRiga("</TABLE>")
		TXTChiudi()
	End Sub

	''' <summary>
	''' Levels 1 to 6 map to H1 to H6; any other level, such as 0 or 7, is written as a plain
	''' paragraph. The same switch chooses the closing tag, so opening and closing always match.
	''' </summary>
	Private Sub RelScriviTitolo(ByVal t As RelETitolo)
		TXTApri(FileNomeCompletoHTML)
		Select Case (t.Livello)

			Case 1
				TXTRiga("<H1>")

			Case 2
				TXTRiga("<H2>")

			Case 3
				TXTRiga("<H3>")

			Case 4
				TXTRiga("<H4>")

			Case 5
				TXTRiga("<H5>")

			Case 6
				TXTRiga("<H6>")

			Case Else
				TXTRiga("<P>")

		End Select

		TXTRiga(HTMLTesto(t.Stringa))
		Select Case (t.Livello)

			Case 1
				TXTRiga("</H1>")

			Case 2
				TXTRiga("</H2>")

			Case 3
				TXTRiga("</H3>")

			Case 4
				TXTRiga("</H4>")

			Case 5
				TXTRiga("</H5>")

			Case 6
				TXTRiga("</H6>")

			Case Else
				TXTRiga("</P>")

		End Select
		TXTChiudi()
	End Sub

	''' <summary>
	''' Receives the already copied file as a "/"-separated relative path. It also gets the label
	''' used as alt text or link text. Any caption images are copied here as well, advancing
	''' m_is_imgi for each one copied.
	''' </summary>
	Private Sub RelScriviImmagine(ByVal nfi As String, ByVal i As RelEImmagine, ByVal alt As String)
		Dim nfc As String
		Dim nfr As String
		Dim f As Boolean
		Dim e As Size
		Dim hi As Single
		Dim wi As Single

		e = Size.Empty
		If (i.ImgImmagine.Formato = RelImmagine.RelImgFormato.Jpg) Then
			Rel.DimensioniImmagine(i.ImgImmagine, 16.5F, 24.0F, wi, hi, e)
		End If

		' With m_utpi True, its value from the constructor, the figure goes in a centred one-cell
		' table with the caption in a second row; otherwise it is written inside a paragraph.
		If (Not m_utpi) Then
			' in un paragrafo

			TXTApri(FileNomeCompletoHTML)
			Select Case (i.TipoStile)

				Case RelEImmagine.RelStiImgTipo.PreDef
					TXTRiga("<P>")

				Case RelEImmagine.RelStiImgTipo.Nome
					TXTTesto("<P class=""" & StiImgNomeCSS(i.NomeStile) & """>")

				Case Else
					TXTRiga("<P>")

			End Select

			Select Case (i.ImgImmagine.Formato)

				Case RelImmagine.RelImgFormato.Jpg
					TXTTesto("<IMG src=""")
					TXTTesto(nfi)
					TXTTesto(""" width=""")
					TXTTesto(e.Width.ToString())
					TXTTesto(""" height=""")
					TXTTesto(e.Height.ToString())
					TXTTesto(""" alt=""")
					TXTTesto(alt)
					TXTTesto(""">")
					' The clearing break pushes the caption below the image instead of beside it.
					If (i.DidUsa) Then
						TXTTesto("<BR clear=""all"">")
					End If

				Case Else
					TXTTesto("<A href=""")
					TXTTesto(nfi)
					TXTTesto(""">")
					' For non-JPG files the link text combines the figure number and the label,
					' for example "Immagine n. 1 (Figura n. 1)".
					TXTTesto("Immagine n. " & (m_is_imgn + 1) & " (" & alt & ")")
					TXTTesto("</A>")

			End Select

			If (i.DidUsa) Then

				Dim r As RelTesto

				For e2 = 0 To i.DidNumeroInlinea - 1

					If (i.Leggi(e2).UsaTesto) Then
						r = i.Leggi(e2).Testo

						If (r.StileProprio) Then
							TXTTesto("<SPAN style=""")
							StiTesInserisci(r.Stile)
							TXTTesto(""">")
						End If
						TXTTesto(HTMLTesto(r.Stringa))
						If (r.StileProprio) Then
							TXTTesto("</SPAN>")
						End If
					End If
					If (i.Leggi(e2).UsaImmagine) Then
						nfc = NomeFileCompletoImgNum(m_is_imgi, i.Leggi(e2).Immagine.Formato)
						nfr = NomeFileRelativoImgNum(m_is_imgi, i.Leggi(e2).Immagine.Formato)
						f = i.Leggi(e2).Immagine.FileCopia(nfc)

						If (f) Then
							e = Size.Empty
							If (i.Leggi(e2).Immagine.Formato = RelImmagine.RelImgFormato.Jpg) Then
								Rel.DimensioniImmagine(i.Leggi(e2).Immagine, 16.5F, 24.0F, wi, hi, e)
							End If

							Select Case (i.Leggi(e2).Immagine.Formato)
								Case RelImmagine.RelImgFormato.Jpg
									TXTTesto("<IMG src=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""" width=""")
									TXTTesto(e.Width.ToString())
									TXTTesto(""" height=""")
									TXTTesto(e.Height.ToString())
									TXTTesto(""">")

								Case Else
									TXTTesto("<A href=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""">")
									TXTTesto("immagine")
									TXTTesto("</A>")

							End Select
							m_is_imgi += 1
						End If
					End If

					If (i.Leggi(e2).UsaACapo) Then
						TXTTesto("<BR>")
					End If
				Next
			End If

			TXTRiga("</P>")
			TXTChiudi()
		Else
			' in una tabella

			TXTApri(FileNomeCompletoHTML)
			Select Case (i.TipoStile)

				Case RelEImmagine.RelStiImgTipo.PreDef
					' The default and unknown cases centre the table inline with auto width and
					' auto side margins, the same rule StiImgInserisci writes for centred image
					' styles.
					TXTRiga("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"" style=""width: auto; margin-left: auto; margin-right: auto;"">")

				Case RelEImmagine.RelStiImgTipo.Nome
					TXTTesto("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"" class=""" & StiImgNomeCSS(i.NomeStile) & """>")

				Case Else
					TXTRiga("<TABLE border=""1"" rules=""all"" cellspacing=""0"" cellpadding=""0"" style=""width: auto; margin-left: auto; margin-right: auto;"">")

			End Select

			Select Case (i.ImgImmagine.Formato)

				Case RelImmagine.RelImgFormato.Jpg
					TXTTesto("<TR align=""center"" valign=""middle""><TD style=""padding: 0px;"">")
					TXTTesto("<IMG src=""")
					TXTTesto(nfi)
					TXTTesto(""" width=""")
					TXTTesto(e.Width.ToString())
					TXTTesto(""" height=""")
					TXTTesto(e.Height.ToString())
					TXTTesto(""" alt=""")
					TXTTesto(alt)
					TXTTesto(""">")
					TXTTesto("</TD></TR>")

				Case Else
					TXTTesto("<TR align=""center"" valign=""middle""><TD style=""padding: 0px;"">")
					TXTTesto("<A href=""")
					TXTTesto(nfi)
					TXTTesto(""">")
					TXTTesto("Immagine n. " & (m_is_imgn + 1) & " (" & alt & ")")
					TXTTesto("</A>")
					TXTTesto("</TD></TR>")

			End Select

			If (i.DidUsa) Then

				Dim r As RelTesto

				' The caption occupies its own row beneath the image, so it is centred under the
				' figure.
				TXTTesto("<TR align=""center"" valign=""middle""><TD>")
				For e2 = 0 To i.DidNumeroInlinea - 1

					If (i.Leggi(e2).UsaTesto) Then
						r = i.Leggi(e2).Testo

						If (r.StileProprio) Then
							TXTTesto("<SPAN style=""")
							StiTesInserisci(r.Stile)
							TXTTesto(""">")
						End If
						TXTTesto(HTMLTesto(r.Stringa))
						If (r.StileProprio) Then
							TXTTesto("</SPAN>")
						End If
					End If
					If (i.Leggi(e2).UsaImmagine) Then
						nfc = NomeFileCompletoImgNum(m_is_imgi, i.Leggi(e2).Immagine.Formato)
						nfr = NomeFileRelativoImgNum(m_is_imgi, i.Leggi(e2).Immagine.Formato)
						f = i.Leggi(e2).Immagine.FileCopia(nfc)

						If (f) Then
							e = Size.Empty
							If (i.Leggi(e2).Immagine.Formato = RelImmagine.RelImgFormato.Jpg) Then
								Rel.DimensioniImmagine(i.Leggi(e2).Immagine, 16.5F, 24.0F, wi, hi, e)
							End If

							Select Case (i.Leggi(e2).Immagine.Formato)
								Case RelImmagine.RelImgFormato.Jpg
									TXTTesto("<IMG src=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""" width=""")
									TXTTesto(e.Width.ToString())
									TXTTesto(""" height=""")
									TXTTesto(e.Height.ToString())
									TXTTesto(""">")

								Case Else
									TXTTesto("<A href=""")
									TXTTesto(nfr.Replace(IO.Path.DirectorySeparatorChar, "/"c))
									TXTTesto(""">")
									TXTTesto("immagine")
									TXTTesto("</A>")

							End Select
							m_is_imgi += 1
						End If
					End If

					If (i.Leggi(e2).UsaACapo) Then
						TXTTesto("<BR>")
					End If
				Next
				TXTTesto("</TD></TR>")
			End If

			TXTRiga("</TABLE>")
			TXTChiudi()
		End If
	End Sub

#Region "Stili"

	''' <summary>
	''' Produces a rule like ".StiPar_Corpo_testo { font-weight: bold;" followed by the alignment
	''' line and "}". An alignment outside the four cases writes no text-align.
	''' </summary>
	Private Sub StiParInserisci(ByVal stp As RelStilePar)
		TXTRiga("." & StiParNomeCSS(stp.Nome) & " {")
		StiTesInserisci(stp.StileTesto)
		TXTRiga("")
		Select Case (stp.Allineamento)

			Case RelStilePar.RelAllTesto.Sinistra
				TXTRiga("text-align: left;")

			Case RelStilePar.RelAllTesto.Centro
				TXTRiga("text-align: center;")

			Case RelStilePar.RelAllTesto.Destra
				TXTRiga("text-align: right;")

			Case RelStilePar.RelAllTesto.Giustificato
				TXTRiga("text-align: justify;")

		End Select
		TXTRiga("}")
	End Sub

	''' <summary>
	''' Table alignment is done with margins: auto on both sides centres the table, and a zero
	''' margin on one side pins it to that edge.
	''' </summary>
	Private Sub StiTabInserisci(ByVal stt As RelStileTab)
		TXTRiga("." & StiTabNomeCSS(stt.Nome) & " {")
		StiTesInserisci(stt.StileTesto)
		TXTRiga("")
		Select Case (stt.Allineamento)

			Case RelStileTab.RelAllTabella.Centro
				TXTRiga("width: auto;")
				TXTRiga("margin-left: auto;")
				TXTRiga("margin-right: auto;")

			Case RelStileTab.RelAllTabella.Sinistra
				TXTRiga("width: auto;")
				TXTRiga("margin-left: 0;")
				TXTRiga("margin-right: auto;")

			Case RelStileTab.RelAllTabella.Destra
				TXTRiga("width: auto;")
				TXTRiga("margin-left: auto;")
				TXTRiga("margin-right: 0;")

		End Select
		TXTRiga("}")
	End Sub

	Private Sub StiImgInserisci(ByVal sti As RelStileImg)
		TXTRiga("." & StiImgNomeCSS(sti.Nome) & " {")
		StiTesInserisci(sti.StileTesto)
		TXTRiga("")
		Select Case (sti.Allineamento)

			Case RelStileImg.RelAllImmagine.Centro
				TXTRiga("width: auto;")
				TXTRiga("margin-left: auto;")
				TXTRiga("margin-right: auto;")

			Case RelStileImg.RelAllImmagine.Sinistra
				TXTRiga("width: auto;")
				TXTRiga("margin-left: 0;")
				TXTRiga("margin-right: auto;")

			Case RelStileImg.RelAllImmagine.Destra
				TXTRiga("width: auto;")
				TXTRiga("margin-left: auto;")
				TXTRiga("margin-right: 0;")

		End Select
		TXTRiga("}")
	End Sub

	''' <summary>
	''' Each declaration starts with a space and carries its own semicolon, so the output fits both
	''' inside a CSS rule and inside a style attribute. A property is written only when its Usa flag
	''' is set; the paired value then picks, for example, bold or normal.
	''' </summary>
	Private Sub StiTesInserisci(ByVal stxt As RelStileTes)
		If (stxt.UsaCar) Then
			Select Case (stxt.CarTipo)

				' Greek text is rendered through the Symbol font.
				Case RelStileTes.RelCarTipo.Greco
					TXTTesto(" font-family: Symbol;")

				Case RelStileTes.RelCarTipo.Nome
					TXTTesto(" font-family: " & stxt.CarNome & ";")

			End Select
		End If
		If (stxt.UsaCarAltezza) Then
			TXTTesto(" font-size: " & stxt.CarAltezza & ";")
		End If
		' Only the red, green and blue channels are written; for example pure red gives "color:
		' rgb(255,0,0);".
		If (stxt.UsaCarColore) Then
			TXTTesto(" color: ")
			TXTTesto("rgb(")
			TXTTesto(stxt.CarColore.R.ToString())
			TXTTesto(",")
			TXTTesto(stxt.CarColore.G.ToString())
			TXTTesto(",")
			TXTTesto(stxt.CarColore.B.ToString())
			TXTTesto(");")
		End If
		If (stxt.UsaGrassetto) Then
			If (stxt.Grassetto) Then
				TXTTesto(" font-weight: bold;")
			Else
				TXTTesto(" font-weight: normal;")
			End If
		End If
		If (stxt.UsaCorsivo) Then
			If (stxt.Corsivo) Then
				TXTTesto(" font-style: italic;")
			Else
				TXTTesto(" font-style: normal;")
			End If
		End If
		If (stxt.UsaPosizione) Then
			Select Case (stxt.Posizione)

				Case RelStileTes.RelPosTesto.Apice
					TXTTesto(" vertical-align: super;")

				Case RelStileTes.RelPosTesto.Pedice
					TXTTesto(" vertical-align: sub;")

				Case RelStileTes.RelPosTesto.Normale
					TXTTesto(" vertical-align: baseline;")

			End Select
		End If
	End Sub

	''' <summary>
	''' Each of the nine alignments is split into a horizontal and a vertical value. Each border
	''' side is written only when its Usa flag is set, and then as solid or none.
	''' </summary>
	Private Sub StiCelInserisci(ByVal t As RelStileCel)
		If (t.UsaAllineamento) Then
			Select Case (t.Allineamento)

				Case RelStileCel.RelAllCella.VCentroHCentro
					TXTTesto(" text-align: center;")
					TXTTesto(" vertical-align: middle;")

				Case RelStileCel.RelAllCella.VCentroHSinistra
					TXTTesto(" text-align: left;")
					TXTTesto(" vertical-align: middle;")

				Case RelStileCel.RelAllCella.VCentroHDestra
					TXTTesto(" text-align: right;")
					TXTTesto(" vertical-align: middle;")

				Case RelStileCel.RelAllCella.VAltoHCentro
					TXTTesto(" text-align: center;")
					TXTTesto(" vertical-align: top;")

				Case RelStileCel.RelAllCella.VAltoHSinistra
					TXTTesto(" text-align: left;")
					TXTTesto(" vertical-align: top;")

				Case RelStileCel.RelAllCella.VAltoHDestra
					TXTTesto(" text-align: right;")
					TXTTesto(" vertical-align: top;")

				Case RelStileCel.RelAllCella.VBassoHCentro
					TXTTesto(" text-align: center;")
					TXTTesto(" vertical-align: bottom;")

				Case RelStileCel.RelAllCella.VBassoHSinistra
					TXTTesto(" text-align: left;")
					TXTTesto(" vertical-align: bottom;")

				Case RelStileCel.RelAllCella.VBassoHDestra
					TXTTesto(" text-align: right;")
					TXTTesto(" vertical-align: bottom;")

			End Select
		End If
		If (t.UsaRigaDes) Then
			If (t.RigaDes) Then
				TXTTesto(" border-right: solid;")
			Else
				TXTTesto(" border-right: none;")
			End If
		End If
		If (t.UsaRigaSin) Then
			If (t.RigaSin) Then
				TXTTesto(" border-left: solid;")
			Else
				TXTTesto(" border-left: none;")
			End If
		End If
		If (t.UsaRigaSup) Then
			If (t.RigaSup) Then
				TXTTesto(" border-top: solid;")
			Else
				TXTTesto(" border-top: none;")
			End If
		End If
		If (t.UsaRigaInf) Then
			If (t.RigaInf) Then
				TXTTesto(" border-bottom: solid;")
			Else
				TXTTesto(" border-bottom: none;")
			End If
		End If
		If (t.UsaSfoColore) Then
			TXTTesto(" background-color: ")
			TXTTesto("rgb(")
			TXTTesto(t.SfoColore.R.ToString())
			TXTTesto(",")
			TXTTesto(t.SfoColore.G.ToString())
			TXTTesto(",")
			TXTTesto(t.SfoColore.B.ToString())
			TXTTesto(");")
		End If
	End Sub

#End Region

#Region "Gestione nomi file"

	''' <summary>
	''' Spaces become underscores and a prefix is added, so "Corpo testo" gives
	''' "StiPar_Corpo_testo". An empty name gives an empty class, and the name must not be Nothing
	''' because Replace is called on it.
	''' </summary>
	Private Function StiParNomeCSS(ByVal ns As String) As String

		Dim x As String

		x = ns.Replace(" ", "_")
		If (Not String.IsNullOrEmpty(x)) Then
			Return ("StiPar_" & x)
		End If

		Return (String.Empty)
	End Function

	Private Function StiTabNomeCSS(ByVal ns As String) As String

		Dim x As String

		x = ns.Replace(" ", "_")
		If (Not String.IsNullOrEmpty(x)) Then
			Return ("StiTab_" & x)
		End If

		Return (String.Empty)
	End Function

	Private Function StiImgNomeCSS(ByVal ns As String) As String

		Dim x As String

		x = ns.Replace(" ", "_")
		If (Not String.IsNullOrEmpty(x)) Then
			Return ("StiImg_" & x)
		End If

		Return (String.Empty)
	End Function

#End Region

#Region "Entita` di scrittura su testo"

	' crea nuovo file
	Private Sub TXTCrea(ByVal nomefile As String)
		' Append False truncates an existing file; the writer is closed at once, leaving an empty
		' file for later appends.
		m_tout = New IO.StreamWriter(nomefile, False, System.Text.Encoding.UTF8) ' overwrite
		m_tout.Close()
	End Sub

	' apertura file esistente (compreso quello appena creato)
	Private Function TXTApri(ByVal nomefile As String) As Boolean
		' apre un file esistente

		Try

			' Append True places each block after everything written before, which is why the
			' order of calls fixes the order of the document.
			m_tout = New IO.StreamWriter(nomefile, True, System.Text.Encoding.UTF8)
			Return (True)

		Catch

			' On failure the error reaches the caller, so no block of the report is lost unnoticed.
			Throw

		End Try
	End Function

	''' <summary>
	''' A writer that is already Nothing raises a null reference error; the general Catch turns that
	''' into False.
	''' </summary>
	Private Function TXTChiudi() As Boolean
		Try

			m_tout.Close()
			m_tout = Nothing
			Return (True)

		Catch ex As IO.IOException

			' A failed flush (e.g. a full disk) leaves the file cut short, so the caller is told.
			Throw

		Catch

			Return (False)

		End Try
	End Function

	''' <summary>
	''' With no file open the text is dropped and False is returned; callers do not check the
	''' result.
	''' </summary>
	Private Function TXTTesto(ByVal testo As String) As Boolean

		If (m_tout Is Nothing) Then
			Return (False)
		End If
		m_tout.Write(testo)

		Return (True)
	End Function

	Private Function TXTRiga(ByVal riga As String) As Boolean
		If (m_tout Is Nothing) Then
			Return (False)
		End If
		m_tout.WriteLine(riga)

		Return (True)
	End Function

	Private Function TXTRigheVuote(ByVal n As Integer) As Boolean
		If (m_tout Is Nothing) Then
			Return (False)
		End If
		For i As Integer = 1 To n
			m_tout.WriteLine()
		Next

		Return (True)
	End Function

	''' <summary>
	''' "&amp;" is replaced first so the entities added for "&lt;" and "&gt;" are not escaped again;
	''' for example "a&lt;b &amp; c" becomes "a&amp;lt;b &amp;amp; c".
	''' </summary>
	Private Function HTMLTesto(ByVal s As String) As String
		If (String.IsNullOrEmpty(s)) Then
			Return (s)
		End If

		Return (s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;"))
	End Function

#End Region

#Region "Dati per nome file"

	''' <summary>
	''' For example "C:\rel", "prova" and ".html" give "C:\rel\prova.html". Without a base name the
	''' result is empty, even if a folder is known.
	''' </summary>
	Private Function NomeFileCompletoPrincipale(ByVal ext As String) As String

		If (Not String.IsNullOrEmpty(m_pf)) Then
			If (Not String.IsNullOrEmpty(m_nf)) Then
				Return (m_pf & IO.Path.DirectorySeparatorChar & m_nf & ext)
			End If

			Return (String.Empty)
		End If

		If (Not String.IsNullOrEmpty(m_nf)) Then
			Return (m_nf & ext)
		End If

		Return (String.Empty)
	End Function

	''' <summary>
	''' The suffix is appended directly to the base name, so an image suffix "ImgN1.jpg" gives
	''' "C:\rel\prova_files\provaImgN1.jpg". Without a folder it falls back to the relative form.
	''' </summary>
	Private Function NomeFileCompletoAllegato(ByVal ext As String) As String

		If (Not String.IsNullOrEmpty(m_pf)) Then
			If (Not String.IsNullOrEmpty(m_ca)) Then
				If (Not String.IsNullOrEmpty(m_nf)) Then
					Return (m_pf & IO.Path.DirectorySeparatorChar & m_ca & IO.Path.DirectorySeparatorChar & m_nf & ext)
				End If

				Return (String.Empty)
			End If

			If (Not String.IsNullOrEmpty(m_nf)) Then
				Return (m_pf & IO.Path.DirectorySeparatorChar & m_nf & ext)
			End If

			Return (String.Empty)
		End If

		Return (NomeFileRelativoAllegato(ext))
	End Function

	''' <summary>
	''' Path as seen from the HTML file, for example "prova_files\provaImgN1.jpg". Without an
	''' attachments folder the file sits next to the HTML file.
	''' </summary>
	Private Function NomeFileRelativoAllegato(ByVal ext As String) As String

		If (Not String.IsNullOrEmpty(m_ca)) Then
			If (Not String.IsNullOrEmpty(m_nf)) Then
				Return (m_ca & IO.Path.DirectorySeparatorChar & m_nf & ext)
			End If

			Return (String.Empty)
		End If

		If (Not String.IsNullOrEmpty(m_nf)) Then
			Return (m_nf & ext)
		End If

		Return (String.Empty)
	End Function

	''' <summary>
	''' The stored index is zero-based while file names start at one, so index 0 gives "ImgN1".
	''' </summary>
	Private Function NomeFileRelativoImgNum(ByVal i As Integer, ByVal f As RelImmagine.RelImgFormato) As String
		Return (NomeFileRelativoImgPre(String.Format("ImgN{0}", i + 1), f))
	End Function

	Private Function NomeFileCompletoImgNum(ByVal i As Integer, ByVal f As RelImmagine.RelImgFormato) As String
		Return (NomeFileCompletoImgPre(String.Format("ImgN{0}", i + 1), f))
	End Function

	''' <summary>
	''' The format adds the extension to the passed name: "bmp", "jpg", "bin" for an unknown format,
	''' or "tmp" otherwise. Callers pass expressions, so the ByRef change reaches no caller
	''' variable.
	''' </summary>
	Private Function NomeFileRelativoImgPre(ByRef ext As String, ByVal f As RelImmagine.RelImgFormato) As String
		Select Case (f)
			Case RelImmagine.RelImgFormato.Bmp
				ext = ext & ".bmp"
			Case RelImmagine.RelImgFormato.Jpg
				ext = ext & ".jpg"
			Case RelImmagine.RelImgFormato.Ignoto
				ext = ext & ".bin"
			Case Else
				ext = ext & ".tmp"
		End Select
		Return (NomeFileRelativoAllegato(ext))
	End Function

	Private Function NomeFileCompletoImgPre(ByRef ext As String, ByVal f As RelImmagine.RelImgFormato) As String
		Select Case (f)
			Case RelImmagine.RelImgFormato.Bmp
				ext = ext & ".bmp"
			Case RelImmagine.RelImgFormato.Jpg
				ext = ext & ".jpg"
			Case RelImmagine.RelImgFormato.Ignoto
				ext = ext & ".bin"
			Case Else
				ext = ext & ".tmp"
		End Select
		Return (NomeFileCompletoAllegato(ext))
	End Function

	''' <summary>
	''' Used for the href of the LINK element, so it must match where FileNomeCompletoCSS puts the
	''' stylesheet.
	''' </summary>
	Private Function NomeFileRelativoCss() As String

		Return (NomeFileRelativoAllegato(m_ef_css))
	End Function

#End Region

End Class
