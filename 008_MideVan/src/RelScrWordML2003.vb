' Writes a report as a single WordML 2003 XML document through a forward-only XmlTextWriter,
' implementing the IRelScrittore calls that the report engine makes. A caller starts with
' AvviaNuovo or AvviaTemporaneo, which opens the file and leaves the root wordDocument element
' open. It then calls PreparaStili for document properties, fonts, styles and settings, and
' ApriCorpo, which opens body and a wx:sect. Cover, titles, paragraphs, tables and images follow,
' then ChiudiCorpo and FileSalvaEChiudi. Every element helper writes into the one shared writer
' m_wrt, and each opened element is closed by a bare WriteEndElement, so the order of calls
' decides the nesting.
Imports System.IO
Imports System.Xml
Imports System.Text

''' <summary>
''' Classe che implementa un Relatore Scrittore in formato WordML 2003.
''' </summary>
''' <remarks></remarks>
Public Class RelScrWordML2003
	Implements IRelScrittore
	'
	Private m_wrt As XmlTextWriter = Nothing			'Lo scrittore di file XML
	''' <summary>
	''' Base file name without extension, taken from the name given to AvviaNuovo; FileNomeCompleto
	''' appends ".xml" to it.
	''' </summary>
	Private m_nf As String = String.Empty				'Nome file
	''' <summary>
	''' Directory part of the name given to AvviaNuovo; it stays empty for a bare file name, which
	''' makes FileNomeCompleto produce a relative path.
	''' </summary>
	Private m_pf As String = String.Empty				'Percorso file
	' ID usati per definire la tabella contenente la figura durante la scrittura di immagini di nuovo formato
	Private m_utpi As Boolean = True					'Usa tabelle per posizionare immagini di nuovo formato?
	''' <summary>
	''' Count of figures written through ScriviImmagine; it numbers the "Figura n." alternative
	''' text, so the first figure gets 1.
	''' </summary>
	Private m_is_imgn As Integer = 0					'Numero immagine
	''' <summary>
	''' Next number for binData and imagedata names; RelScriviImmagineFormato reads it and then
	''' increments it, so every embedded picture in one document gets its own name.
	''' </summary>
	Private m_is_imgi As Integer = 1					'Ultimo indice per identificatore immagine
	''' <summary>
	''' Level of the most recent title passed to ScriviTitolo, read back through InfoLivTitolo; zero
	''' means no title has been written yet.
	''' </summary>
	Private m_is_ult As Integer = 0						'Livello dell'ultimo titolo

	''' <summary>
	''' Ottiene il nome completo del file (nome+percorso)
	''' </summary>
	Public ReadOnly Property FileNomeCompleto() As String
		Get
			' Builds directory + separator + name + ".xml". For example,
			' AvviaNuovo("C:\out\rep.doc") leaves m_pf "C:\out" and m_nf "rep", giving
			' "C:\out\rep.xml". Without a base name the result is empty, whatever the directory.
			If m_pf <> String.Empty Then
				If m_nf <> String.Empty Then
					Return m_pf & IO.Path.DirectorySeparatorChar & m_nf & ".xml"
				Else
					Return String.Empty
				End If
			Else
				If m_nf <> String.Empty Then
					Return m_nf & ".xml"
				Else
					Return String.Empty
				End If
			End If
		End Get
	End Property
	''' <summary>
	''' Ottiene il nome del file senza estensione
	''' </summary>
	Public ReadOnly Property FileNome() As String
		Get
			Return m_nf
		End Get
	End Property
	''' <summary>
	''' Ottiene il percorso del file senza il nome file
	''' </summary>
	Public ReadOnly Property FilePercorso() As String
		Get
			Return m_pf
		End Get
	End Property
	''' <summary>
	''' Procede con le operazioni preliminari (apertura file)
	''' </summary>
	Public Sub AvviaNuovo(ByVal nome As String)
		' Resets all counters so that a reused instance numbers figures and picture names from the
		' start again.
		m_is_imgn = 0					'Azzera numero immagine
		m_is_imgi = 1					'Azzera indice per identificatore immagine
		m_is_ult = 0					'Azzera livello ultimo titolo
		' Any extension in the given name is dropped, because FileNomeCompleto always adds ".xml";
		' "rep.doc" is written as "rep.xml".
		m_nf = System.IO.Path.GetFileNameWithoutExtension(nome)
		m_pf = System.IO.Path.GetDirectoryName(nome)
		Try
			' Creates the file and writes the XML header and the open root element; it fails if
			' the directory is missing or the file can't be created.
			XMLApri()
		Catch ex As Exception
			' On failure both names are cleared, so FileNomeCompleto returns an empty string, and
			' a writer that was already created is closed before the exception is passed on to the
			' caller.
			m_nf = String.Empty
			m_pf = String.Empty
			If (m_wrt IsNot Nothing) Then m_wrt.Close()
			Throw
		End Try
	End Sub
	''' <summary>
	''' Procede con le operazioni preliminari (apertura file)
	''' per creare un file temporaneo
	''' </summary>
	Public Sub AvviaTemporaneo()
		' GetTempFileName creates an empty file with a unique name in the temp directory. That
		' file is deleted, and AvviaNuovo then writes a sibling file with the same base name and
		' the ".xml" extension.
		Dim ntmp As String = IO.Path.GetTempFileName()
		IO.File.Delete(ntmp)
		AvviaNuovo(ntmp)
	End Sub
	''' <summary>
	''' A processo completato salva e chiude il file
	''' </summary>
	Public Sub FileSalvaEChiudi()
		' Closes the root element, finishes the document and releases the file; ChiudiCorpo must
		' come first, or body and wx:sect are closed here by WriteEndDocument without the ending
		' that ChiudiCorpo writes.
		XMLChiudi()
	End Sub
	''' <summary>
	''' Ottiene il livello dell'ultimo titolo scritto
	''' </summary>
	Private ReadOnly Property InfoLivTitolo() As Integer Implements IRelScrittore.InfoLivTitolo
		Get
			' Returns the level stored by ScriviTitolo; before any title, and after each
			' AvviaNuovo or ApriCorpo, it is zero.
			Return m_is_ult
		End Get
	End Property
	''' <summary>
	''' Procede con la scrittura degli stili nel documento
	''' </summary>
	Private Sub PreparaStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore) Implements IRelScrittore.PreparaStili
		' Must run after the file is opened and before ApriCorpo: the writer is forward-only, so
		' properties, fonts and styles have to be written ahead of body in the stream.
		RelScriviStili(st, ops)
	End Sub
	''' <summary>
	''' Prepara lo scrittore a ricevere dati
	''' </summary>
	Private Sub ApriCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ApriCorpo
		' Both elements stay open until ChiudiCorpo. RelScriviCopertina closes the current wx:sect
		' and opens a new one, so the cover must be written after this call.
		XMLElementoWord("body")
		XMLElementoWordAux("sect")
		' The same reset as in AvviaNuovo, so that figure numbering starts at 1 for each body that
		' is opened.
		m_is_imgn = 0					'Azzera numero immagine
		m_is_imgi = 1					'Azzera indice per identificatore immagine
		m_is_ult = 0					'Azzera livello ultimo titolo
	End Sub
	''' <summary>
	''' Scrive la copertina del documento
	''' </summary>
	Private Sub ScriviCopertina(ByVal c As RelCopertina, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviCopertina
		' Writes the cover paragraphs and ends the cover section; see RelScriviCopertina for the
		' section handling.
		RelScriviCopertina(c)
	End Sub
	''' <summary>
	''' The level is stored only after the title markup has been written, so InfoLivTitolo reports
	''' the title most recently completed.
	''' </summary>
	Private Sub ScriviTitolo(ByVal t As RelETitolo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTitolo
		RelScriviTitolo(t)
		m_is_ult = t.Livello
	End Sub
	Private Sub ScriviParagrafo(ByVal p As RelEParagrafo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviParagrafo
		RelScriviParagrafo(p)
	End Sub
	Private Sub ScriviTabella(ByVal t As RelETabella, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTabella
		RelScriviTabella(t)
	End Sub
	Private Sub ScriviImmagine(ByVal i As RelEImmagine, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviImmagine
		Dim ti As String
		' Alternative text for the picture, one more than the figures written so far; with
		' m_is_imgn at 2 this gives "Figura n. 3".
		ti = "Figura n. " & CStr(m_is_imgn + 1)
		RelScriviImmagine(i, ti)
		' Only figures written through this method are counted; the cover picture goes straight to
		' RelScriviImmagine and leaves the count unchanged.
		m_is_imgn = m_is_imgn + 1
	End Sub
	''' <summary>
	''' Procede con le operazioni conclusive da svolgere per il corpo del documento
	''' </summary>
	Private Sub ChiudiCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ChiudiCorpo
		' Closes in the reverse order of ApriCorpo: first the wx:sect (the one reopened by the
		' cover, if there was one), then body.
		m_wrt.WriteEndElement()	'Chiusura tag sect
		m_wrt.WriteEndElement()	'Chiusura tag body
	End Sub
	''' <summary>
	''' Scrittura dello stile del documento
	''' </summary>
	Private Sub RelScriviStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore)
		' Fixed sequence of top-level parts: document properties, fonts, styles (built-in first,
		' then the caller's paragraph, table and image styles), shape defaults and document
		' settings.
		RelScriviStiliPropDocOffice(ops)
		RelScriviStiliFont()
		XMLElementoWord("styles")
		XMLElementoWord("versionOfBuiltInStylenames")
		XMLAttributoWord("val", "4")
		m_wrt.WriteEndElement()
		XMLElementoWord("latentStyles")
		XMLAttributoWord("defLockedState", "off")
		XMLAttributoWord("latentStyleCount", "156")
		m_wrt.WriteEndElement()
		RelScriviStiliStandard()
		Dim i As Integer
		Dim si As RelStilePar
		' Each collection is read by index from 0 to its count minus 1, so a count of zero writes
		' none of that kind of style.
		For i = 0 To st.StiParNumero - 1
			si = st.StiPar(i)
			StiParInserisci(si)
		Next

		Dim u As Integer
		Dim su As RelStileTab
		For u = 0 To st.StiTabNumero - 1
			su = st.StiTab(u)
			StiTabInserisci(su)
		Next

		Dim p As Integer
		Dim sp As RelStileImg
		For p = 0 To st.StiImgNumero - 1
			sp = st.StiImg(p)
			StiImgInserisci(sp)
		Next

		' Closes w:styles; shapeDefaults and docPr are written after it as siblings, not inside
		' it.
		m_wrt.WriteEndElement()
		RelScriviStiliShapeDefaults()
		RelScriviStiliDocPr()
	End Sub
	''' <summary>
	''' Scrittura delle proprietà del documento
	''' </summary>
	Private Sub RelScriviStiliPropDocOffice(ByVal ops As RelOpzScrittore)
		XMLElementoOffice("DocumentProperties")
		XMLElementoOffice("Author")
		' The author field takes ops.Pubblicita exactly as given; WriteString escapes any markup
		' characters in it.
		m_wrt.WriteString(ops.Pubblicita)
		m_wrt.WriteEndElement()
		XMLElementoOffice("Revision")
		m_wrt.WriteString("1")
		m_wrt.WriteEndElement()
		XMLElementoOffice("Created")
		' Created and LastSaved both read DateTime.Now and are serialized in UTC form by
		' XmlConvert, so they hold nearly the same instant.
		m_wrt.WriteString(XmlConvert.ToString(DateTime.Now, XmlDateTimeSerializationMode.Utc))
		m_wrt.WriteEndElement()
		XMLElementoOffice("LastSaved")
		m_wrt.WriteString(XmlConvert.ToString(DateTime.Now, XmlDateTimeSerializationMode.Utc))
		m_wrt.WriteEndElement()
		XMLElementoOffice("Company")
		m_wrt.WriteString("Ditta Esempio")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura delle proprietà documento
	''' </summary>
	Private Sub RelScriviStiliDocPr()
		' Document-wide settings. Each child element is opened, given its attributes and closed at
		' once, except compat, which holds its own children.
		XMLElementoWord("docPr")
		XMLElementoWord("view")
		XMLAttributoWord("val", "print")
		m_wrt.WriteEndElement()
		XMLElementoWord("zoom")
		XMLAttributoWord("val", "best-fit")
		XMLAttributoWord("percent", "148")
		m_wrt.WriteEndElement()
		XMLElementoWord("doNotEmbedSystemFonts")
		m_wrt.WriteEndElement()
		XMLElementoWord("proofState")
		XMLAttributoWord("grammar", "clean")
		m_wrt.WriteEndElement()
		XMLElementoWord("defaultTabStop")
		XMLAttributoWord("val", "708")
		m_wrt.WriteEndElement()
		XMLElementoWord("hyphenationZone")
		XMLAttributoWord("val", "283")
		m_wrt.WriteEndElement()
		XMLElementoWord("punctuationKerning")
		m_wrt.WriteEndElement()
		XMLElementoWord("characterSpacingControl")
		XMLAttributoWord("val", "DontCompress")
		m_wrt.WriteEndElement()
		XMLElementoWord("optimizeForBrowser")
		m_wrt.WriteEndElement()
		XMLElementoWord("validateAgainstSchema")
		m_wrt.WriteEndElement()
		XMLElementoWord("saveInvalidXML")
		XMLAttributoWord("val", "off")
		m_wrt.WriteEndElement()
		XMLElementoWord("ignoreMixedContent")
		XMLAttributoWord("val", "off")
		m_wrt.WriteEndElement()
		XMLElementoWord("alwaysShowPlaceholderText")
		XMLAttributoWord("val", "on")
		m_wrt.WriteEndElement()
		' compat contains the five following flags; the two closes at its end close compat and
		' then docPr.
		XMLElementoWord("compat")
		XMLElementoWord("breakWrappedTables")
		m_wrt.WriteEndElement()
		XMLElementoWord("snapToGridInCell")
		m_wrt.WriteEndElement()
		XMLElementoWord("wrapTextWithPunct")
		m_wrt.WriteEndElement()
		XMLElementoWord("useAsianBreakRules")
		m_wrt.WriteEndElement()
		XMLElementoWord("dontGrowAutofit")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura dei font classici
	''' </summary>
	Private Sub RelScriviStiliFont()
		' Sets Times New Roman for all four script slots (ascii, fareast, h-ansi, cs) as the
		' document default.
		XMLElementoWord("fonts")
		XMLElementoWord("defaultFonts")
		XMLAttributoWord("ascii", "Times New Roman")
		XMLAttributoWord("fareast", "Times New Roman")
		XMLAttributoWord("h-ansi", "Times New Roman")
		XMLAttributoWord("cs", "Times New Roman")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura degli stili Shape Default
	''' </summary>
	Private Sub RelScriviStiliShapeDefaults()
		' The o: elements carry v:ext attributes; both prefixes are already declared on the root
		' element, so no extra namespace declarations are written here.
		XMLElementoWord("shapeDefaults")
		XMLElementoOffice("shapedefaults")
		XMLAttributoVml("ext", "edit")
		XMLAttributoVml("spidmax", "3074")
		m_wrt.WriteEndElement()
		XMLElementoOffice("shapelayout")
		XMLAttributoVml("ext", "edit")
		XMLElementoOffice("idmap")
		XMLAttributoVml("ext", "edit")
		XMLAttributoVml("data", "1")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrive gli stili MS Word di default.
	''' </summary>
	Private Sub RelScriviStiliStandard()
		' Built-in styles that other methods refer to by id: Normale as the base of every style,
		' Titolo1 to Titolo9 for RelScriviTitolo, Grigliatabella for tables and image blocks, and
		' Didascalia for captions. Changing any id here breaks those references.
		XMLElementoWord("style")
		' Two attributes are written on one line; the default flag makes Normale the paragraph
		' style that unstyled paragraphs use.
		XMLAttributoWord("type", "paragraph") : XMLAttributoWord("default", "on")
		XMLAttributoWord("styleId", "Normale")
		' w:name holds the English built-in name, while wx:uiName holds the localized name that is
		' shown to the user.
		XMLElementoWord("name") : XMLAttributoWord("val", "Normal")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWord("sz") : XMLAttributoWord("val", "24")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "24")
		m_wrt.WriteEndElement()
		XMLElementoWord("lang") : XMLAttributoWord("val", "IT") : XMLAttributoWord("fareast", "IT") : XMLAttributoWord("bidi", "AR-SA")
		m_wrt.WriteEndElement()
		' Closes rPr and then the Normale style element; each style block below ends the same way.
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		' Heading styles follow one pattern: style id TitoloN, name "heading N", based on Normale,
		' and outlineLvl N-1, so Titolo1 is level 0 and Titolo9 is level 8.
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo1")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 1")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 1")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo1")
		m_wrt.WriteEndElement()
		XMLElementoWord("keepNext")
		m_wrt.WriteEndElement()
		' Titolo1 keeps 260 before its paragraph and the other headings keep 240; all of them keep
		' 60 after.
		XMLElementoWord("spacing") : XMLAttributoWord("before", "260") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "0")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWord("rFonts") : XMLAttributoWord("ascii", "Arial") : XMLAttributoWord("h-ansi", "Arial") : XMLAttributoWord("cs", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("kern") : XMLAttributoWord("val", "32")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "32")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "32")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo2")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 2")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 2")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo2")
		m_wrt.WriteEndElement()
		XMLElementoWord("keepNext")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "1")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWord("rFonts") : XMLAttributoWord("ascii", "Arial") : XMLAttributoWord("h-ansi", "Arial") : XMLAttributoWord("cs", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("i")
		m_wrt.WriteEndElement()
		XMLElementoWord("i-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "28")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "28")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo3")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 3")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 3")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo3")
		m_wrt.WriteEndElement()
		XMLElementoWord("keepNext")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "2")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWord("rFonts") : XMLAttributoWord("ascii", "Arial") : XMLAttributoWord("h-ansi", "Arial") : XMLAttributoWord("cs", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "26")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "26")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		' From Titolo4 onward the pPr has no keepNext; only Titolo1 to Titolo3 write it.
		XMLAttributoWord("styleId", "Titolo4")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 4")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 4")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo4")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "3")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "28")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "28")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo5")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 5")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 5")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo5")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "4")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("i")
		m_wrt.WriteEndElement()
		XMLElementoWord("i-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "26")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "26")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo6")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 6")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 6")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo6")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "5")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "22")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "22")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo7")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 7")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 7")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo7")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "6")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo8")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 8")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 8")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo8")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "7")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		XMLElementoWord("i")
		m_wrt.WriteEndElement()
		XMLElementoWord("i-cs")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Titolo9")
		XMLElementoWord("name") : XMLAttributoWord("val", "heading 9")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Titolo 9")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Titolo9")
		m_wrt.WriteEndElement()
		XMLElementoWord("spacing") : XMLAttributoWord("before", "240") : XMLAttributoWord("after", "60")
		m_wrt.WriteEndElement()
		XMLElementoWord("outlineLvl") : XMLAttributoWord("val", "8")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWord("rFonts") : XMLAttributoWord("ascii", "Arial") : XMLAttributoWord("h-ansi", "Arial") : XMLAttributoWord("cs", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Arial")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "22")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "22")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		' Default character style, marked semiHidden, with no run properties of its own.
		XMLElementoWord("style") : XMLAttributoWord("type", "character") : XMLAttributoWord("default", "on") : XMLAttributoWord("styleId", "Carpredefinitoparagrafo")
		XMLElementoWord("name") : XMLAttributoWord("val", "Default Paragraph Font")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Car. predefinito paragrafo")
		m_wrt.WriteEndElement()
		XMLElementoWord("semiHidden")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("style") : XMLAttributoWord("type", "list") : XMLAttributoWord("default", "on") : XMLAttributoWord("styleId", "Nessunelenco")
		XMLElementoWord("name") : XMLAttributoWord("val", "No List")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Nessun elenco")
		m_wrt.WriteEndElement()
		XMLElementoWord("semiHidden")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		' Default table style, whose tblPr sets a zero indent and cell margins of 108 on the left
		' and right.
		XMLElementoWord("style") : XMLAttributoWord("type", "table") : XMLAttributoWord("default", "on") : XMLAttributoWord("styleId", "Tabellanormale")
		XMLElementoWord("name") : XMLAttributoWord("val", "Normal Table")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Tabella normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("semiHidden")
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("tblPr")
		XMLElementoWord("tblInd") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("tblCellMar")
		XMLElementoWord("top") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("left") : XMLAttributoWord("w", "108") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("bottom") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("right") : XMLAttributoWord("w", "108") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		' Table grid with single borders on all outer and inner edges, each with the wx:bdrwidth
		' hint. It is not marked default, so tables name it explicitly.
		XMLElementoWord("style") : XMLAttributoWord("type", "table") : XMLAttributoWord("styleId", "Grigliatabella")
		XMLElementoWord("name") : XMLAttributoWord("val", "Table Grid")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Griglia tabella")
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("tblPr")
		XMLElementoWord("tblInd") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("tblBorders")
		XMLElementoWord("top") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("left") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("bottom") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("right") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("insideH") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("insideV") : XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4") : XMLAttributoWordAux("bdrwidth", "10")
		XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("tblCellMar")
		XMLElementoWord("top") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("left") : XMLAttributoWord("w", "108") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("bottom") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		XMLElementoWord("right") : XMLAttributoWord("w", "108") : XMLAttributoWord("type", "dxa")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
		' Caption style: bold, with sz 20, and semiHidden; RelScriviImmagine uses it for captions
		' when the image has no named style.
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph")
		XMLAttributoWord("styleId", "Didascalia")
		XMLElementoWord("name") : XMLAttributoWord("val", "caption")
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", "Didascalia")
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("next") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("semiHidden")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", "Didascalia")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("rPr")
		XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Times New Roman")
		m_wrt.WriteEndElement()
		XMLElementoWord("b")
		m_wrt.WriteEndElement()
		XMLElementoWord("b-cs")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz") : XMLAttributoWord("val", "20")
		m_wrt.WriteEndElement()
		XMLElementoWord("sz-cs") : XMLAttributoWord("val", "20")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement() : m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Prepara l'immagine in ingresso per la scrittura. Restituisce un
	''' riferimento all'immagine da inserire nel campo src dell'elemento
	''' imagedata e le dimensioni finali dell'immagine.
	''' </summary>
	Private Sub RelScriviImmagineFormato(ByVal i As RelImmagine, ByRef ind As String, ByRef iwmm As Single, ByRef ihmm As Single)
		' A format that matches none of the three cases leaves extd empty, so the name then has no
		' extension.
		Dim extd As String = String.Empty
		Select Case i.Formato
			Case RelImmagine.RelImgFormato.Bmp : extd = ".bmp"
			Case RelImmagine.RelImgFormato.Jpg : extd = ".jpg"
			Case RelImmagine.RelImgFormato.Ignoto : extd = ".bin"
		End Select

		'Calcolo identificatore
		ind = String.Format("{0}", m_is_imgi)
		m_is_imgi = m_is_imgi + 1
		' Left-pads with zeros to six characters; a number that already has six or more digits is
		' left as it is.
		While ind.Length < 6 : ind = "0" & ind : End While
		ind = String.Format("wordml://02{0}{1}", ind, extd)

		'Calcolo dimensione immagine in mm
		Dim idv As Size					'Informazione immagine
		idv = Size.Empty				'Inizializza a vuoto
		' DimensioniImmagine fills iwmm and ihmm through ByRef, using the two limits given here;
		' idv is passed in empty.
		Rel.DimensioniImmagine(i, 16.5F, 24.0F, iwmm, ihmm, idv)
		' Both values are multiplied by ten before RelScriviImmagineDati writes them as mm in the
		' shape style; a width of 12.5 becomes 125, written "125.00mm".
		iwmm = iwmm * 10
		ihmm = ihmm * 10
	End Sub
	''' <summary>
	''' Produce un elemento immagine semplice
	''' </summary>
	Private Sub RelScriviImmagineDati(ByVal i As RelImmagine, ByVal ind As String, ByVal iwmm As Single, ByVal ihmm As Single, ByVal alt As String)
		' One run holds the whole picture. binData carries the bytes under the name ind, and
		' v:imagedata points to the same name through src, so both must use the identical string.
		XMLElementoWord("r")
		XMLElementoWord("pict")
		XMLElementoWord("binData")
		XMLAttributoWord("name", ind)
		' Writes the file contents as base64 text inside binData; if the file can't be read,
		' binData stays empty and the document goes on.
		XMLFileBase64(i.FileNomeCompleto())
		m_wrt.WriteEndElement()
		XMLElementoVml("shape")
		' The invariant culture forces a dot as decimal separator whatever the machine locale, and
		' F2 gives two decimals, for example "width:125.00mm;height:80.50mm".
		m_wrt.WriteAttributeString("style", String.Format(Globalization.CultureInfo.InvariantCulture, "width:{0:F2}mm;height:{1:F2}mm", iwmm, ihmm))
		XMLElementoVml("imagedata")
		m_wrt.WriteAttributeString("src", ind)
		' o:title is written only for a non-empty alt; inline pictures in paragraphs, cells and
		' captions pass String.Empty and so get none.
		If Not String.IsNullOrEmpty(alt) Then XMLAttributoOffice("title", alt)
		' Closes imagedata, shape, pict and r, in that order.
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura della copertina.
	''' </summary>
	Private Sub RelScriviCopertina(ByVal c As RelCopertina)
		'Elementi della copertina
		Dim i As Integer
		' Cover order: title texts, subtitle texts, picture, then other texts; each group is
		' written only when its Usa flag is set.
		If c.TitUsa = True Then
			For i = 0 To c.TitNumeroTesti - 1
				RelScriviParagrafo(c.TitLeggiInd(i))
			Next
		End If
		If c.STitUsa = True Then
			For i = 0 To c.STitNumeroTesti - 1
				RelScriviParagrafo(c.STitLeggiInd(i))
			Next
		End If
		If c.ImgUsa = True Then
			' Empty paragraphs before and after the cover picture separate it from the texts
			' around it.
			XMLElementoWord("p") : m_wrt.WriteEndElement()
			' Goes straight to RelScriviImmagine with the fixed alt "Copertina", so this picture
			' doesn't advance the figure count.
			RelScriviImmagine(c.ImgImmagine, "Copertina")
			XMLElementoWord("p") : m_wrt.WriteEndElement()
		End If
		If c.TesUsa = True Then
			For i = 0 To c.TesNumeroTesti - 1
				RelScriviParagrafo(c.TesLeggiInd(i))
			Next
		End If

		'Elemento per chiudere la pagina
		XMLElementoWord("p")
		XMLElementoWord("pPr")
		XMLElementoWord("sectPr")
		XMLElementoWord("pgSz") : XMLAttributoWord("w", "11906") : XMLAttributoWord("h", "16838")
		m_wrt.WriteEndElement()
		XMLElementoWord("pgMar") : XMLAttributoWord("top", "1417") : XMLAttributoWord("right", "1134") : XMLAttributoWord("bottom", "1134")
		XMLAttributoWord("left", "1134") : XMLAttributoWord("header", "708") : XMLAttributoWord("footer", "708") : XMLAttributoWord("gutter", "0")
		m_wrt.WriteEndElement()
		XMLElementoWord("docGrid") : XMLAttributoWord("line-pitch", "360")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()	'Chiusura tag p
		' Closes the wx:sect opened by ApriCorpo and opens a new one for the rest of the body;
		' ChiudiCorpo later closes that new one.
		m_wrt.WriteEndElement()	'Chiusura tag sect
		XMLElementoWordAux("sect")
	End Sub
	''' <summary>
	''' Scrittura di un paragrafo
	''' </summary>
	Private Sub RelScriviParagrafo(ByVal p As RelEParagrafo)
		XMLElementoWord("p")
		' A pPr is written only for a named style; other paragraphs get no pPr and use the default
		' Normale style.
		If p.TipoStile = RelEParagrafo.RelStiParTipo.Nome Then
			XMLElementoWord("pPr")
			XMLElementoWord("pStyle") : XMLAttributoWord("val", StiParNomeXML(p.NomeStile))
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()
		End If

		Dim i As Integer
		Dim si As RelTesto
		' Each inline item may carry text, a picture and a line break together; they are written
		' in that order, each as its own run.
		For i = 0 To p.NumeroInlinea - 1
			If p.Leggi(i).UsaTesto Then
				si = p.Leggi(i).Testo
				XMLElementoWord("r")
				' Run properties must come before w:t inside the run, so the text style is written
				' first.
				If si.StileProprio Then StiTesInserisci(si.Stile)
				XMLElementoWord("t")
				m_wrt.WriteString(si.Stringa)
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()
			End If
			If p.Leggi(i).UsaImmagine Then
				' Name and size are worked out first, which also advances the picture counter;
				' RelScriviImmagineDati then writes its own w:r, so the picture stays outside any
				' text run.
				Dim ind As String = String.Empty
				Dim lar As Single
				Dim alt As Single
				RelScriviImmagineFormato(p.Leggi(i).Immagine, ind, lar, alt)
				RelScriviImmagineDati(p.Leggi(i).Immagine, ind, lar, alt, String.Empty)
			End If
			' A line break is written as its own run holding an empty w:br.
			If p.Leggi(i).UsaACapo Then
				XMLElementoWord("r")
				XMLElementoWord("br")
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()
			End If
		Next

		' Closes w:p; if nothing was written, the paragraph is empty.
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura di una tabella
	''' </summary>
	Private Sub RelScriviTabella(ByVal t As RelETabella)
		' The table properties come first; tblPr stays open until all style, width and look
		' settings are written.
		XMLElementoWord("tbl")
		XMLElementoWord("tblPr")
		' A named table style is used through its StiTab_ id; otherwise the grid style is applied
		' and the table is centered.
		If t.TipoStile = RelETabella.RelStiTabTipo.Nome Then
			XMLElementoWord("tblStyle") : XMLAttributoWord("val", StiTabNomeXML(t.NomeStile))
			m_wrt.WriteEndElement()
		Else
			XMLElementoWord("tblStyle") : XMLAttributoWord("val", "Grigliatabella")
			m_wrt.WriteEndElement()
			XMLElementoWord("jc") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
		End If
		' Width 0 with type auto leaves the table width to its content.
		XMLElementoWord("tblW") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "auto")
		m_wrt.WriteEndElement()
		XMLElementoWord("tblLook") : XMLAttributoWord("val", "01E0")
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()

		Dim i As Integer
		Dim sr As RelTabRiga
		' Rows and cells are written in the order the model gives them; a row with no cells
		' produces an empty w:tr.
		For i = 0 To t.NumeroRighe - 1
			sr = t.LeggiInd(i)
			XMLElementoWord("tr")
			Dim u As Integer
			Dim su As RelTabCella
			For u = 0 To sr.NumeroCelle - 1
				su = sr.Leggi(u)
				XMLElementoWord("tc")
				' tcPr has to be the first child of w:tc, so the cell properties are written
				' before the cell's paragraph.
				StiCelInserisci(su.IntervalloColonne, su.StileProprio, su.Stile)
				' Each cell gets exactly one paragraph, even when it has no inline items, and
				' every inline item of the cell goes into it.
				XMLElementoWord("p")
				StiCelInserisciPar(su.StileProprio, su.Stile)
				Dim p As Integer
				Dim sp As RelTesto
				For p = 0 To su.NumeroInlinea - 1
					If su.Leggi(p).UsaTesto Then
						sp = su.Leggi(p).Testo
						XMLElementoWord("r")
						If sp.StileProprio Then StiTesInserisci(sp.Stile)
						XMLElementoWord("t")
						m_wrt.WriteString(sp.Stringa)
						m_wrt.WriteEndElement()
						m_wrt.WriteEndElement()
					End If
					If su.Leggi(p).UsaImmagine Then
						Dim ind As String = String.Empty
						Dim lar As Single
						Dim alt As Single
						RelScriviImmagineFormato(su.Leggi(p).Immagine, ind, lar, alt)
						RelScriviImmagineDati(su.Leggi(p).Immagine, ind, lar, alt, String.Empty)
					End If
					If su.Leggi(p).UsaACapo Then
						XMLElementoWord("r")
						XMLElementoWord("br")
						m_wrt.WriteEndElement()
						m_wrt.WriteEndElement()
					End If
				Next
				' Closes the cell paragraph and then the cell; the close after the cell loop ends
				' the row.
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()
			Next
			m_wrt.WriteEndElement()
		Next
		m_wrt.WriteEndElement()

		' An empty paragraph follows every table, so whatever comes next starts in its own
		' paragraph rather than touching the table.
		XMLElementoWord("p")
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura di un titolo
	''' </summary>
	Private Sub RelScriviTitolo(ByVal t As RelETitolo)
		Dim tstl As String						'Descrizione stile
		' The level is placed directly in the style id; level 2 gives "Titolo2". Only levels 1 to
		' 9 match a style written by RelScriviStiliStandard.
		tstl = String.Format("Titolo{0}", t.Livello)

		XMLElementoWord("p")
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", tstl)
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		XMLElementoWord("r")
		XMLElementoWord("t")
		' The whole title goes into one run with no run properties; the heading style supplies its
		' font and size.
		m_wrt.WriteString(t.Stringa)
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura di una immagine
	''' </summary>
	Private Sub RelScriviImmagine(ByVal i As RelEImmagine, ByVal alt As String)
		Dim iwmm As Single
		Dim ihmm As Single
		Dim ind As String = String.Empty
		' The name and size are fixed before any markup, so this picture takes the next identifier
		' ahead of any pictures inside the caption.
		RelScriviImmagineFormato(i.ImgImmagine, ind, iwmm, ihmm)

		'Scelta immagine di nuovo formato
		If m_utpi Then
			' With m_utpi set, the picture is placed in a centered single-column grid table whose
			' borders are all set to nil, so no lines show around it.
			XMLElementoWord("tbl")
			XMLElementoWord("tblPr")
			XMLElementoWord("tblStyle") : XMLAttributoWord("val", "Grigliatabella")
			m_wrt.WriteEndElement()
			XMLElementoWord("tblW") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("jc") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
			XMLElementoWord("tblBorders")
			XMLElementoWord("top") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("left") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("bottom") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("right") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("insideH") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("insideV") : XMLAttributoWord("val", "nil") : XMLAttributoWord("sz", "0")
			XMLAttributoWordAux("bdrwidth", "0") : XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()
			XMLElementoWord("tblLook") : XMLAttributoWord("val", "01E0")
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()

			' First row, centered, holding the picture cell.
			XMLElementoWord("tr")
			XMLElementoWord("trPr")
			XMLElementoWord("jc") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()

			' Cell with automatic width and vertical centering; it stays open while the picture
			' paragraph is written.
			XMLElementoWord("tc")
			XMLElementoWord("tcPr")
			XMLElementoWord("tcW") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "auto")
			m_wrt.WriteEndElement()
			XMLElementoWord("vAlign") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()
		End If

		'Paragrafo dell'immagine
		XMLElementoWord("p")
		' A named image style is applied through its StiImg_ id; without one the paragraph is
		' centered directly.
		XMLElementoWord("pPr")
		If i.TipoStile = RelEImmagine.RelStiImgTipo.Nome Then
			XMLElementoWord("pStyle") : XMLAttributoWord("val", StiImgNomeXML(i.NomeStile))
			m_wrt.WriteEndElement()
		Else
			XMLElementoWord("jc") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
		End If
		m_wrt.WriteEndElement()

		' The alt text from the caller becomes o:title on the picture.
		RelScriviImmagineDati(i.ImgImmagine, ind, iwmm, ihmm, alt)

		' Closes the picture paragraph.
		m_wrt.WriteEndElement()

		'Scrittura della didascalia
		If i.DidUsa Then
			' Inside the table the caption goes in a second row: the picture cell and its row are
			' closed, and a second centered row and cell are opened the same way.
			If m_utpi Then
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()

				XMLElementoWord("tr")
				XMLElementoWord("trPr")
				XMLElementoWord("jc") : XMLAttributoWord("val", "center")
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()

				XMLElementoWord("tc")
				XMLElementoWord("tcPr")
				XMLElementoWord("tcW") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "auto")
				m_wrt.WriteEndElement()
				XMLElementoWord("vAlign") : XMLAttributoWord("val", "center")
				m_wrt.WriteEndElement()
				m_wrt.WriteEndElement()
			End If

			' The caption paragraph uses the named image style when there is one, otherwise
			' Didascalia, and is always centered.
			XMLElementoWord("p")
			XMLElementoWord("pPr")
			XMLElementoWord("pStyle")
			If i.TipoStile = RelEImmagine.RelStiImgTipo.Nome Then
				XMLAttributoWord("val", StiImgNomeXML(i.NomeStile))
			Else
				XMLAttributoWord("val", "Didascalia")
			End If
			m_wrt.WriteEndElement()
			XMLElementoWord("jc") : XMLAttributoWord("val", "center")
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()


			Dim j As Integer
			' Caption inline items follow the same text, picture and line-break order as ordinary
			' paragraphs.
			For j = 0 To i.DidNumeroInlinea - 1
				If i.Leggi(j).UsaTesto Then
					Dim s As RelTesto
					XMLElementoWord("r")
					s = i.Leggi(j).Testo
					If s.StileProprio Then StiTesInserisci(s.Stile)
					XMLElementoWord("t")
					m_wrt.WriteString(s.Stringa)
					m_wrt.WriteEndElement()
					m_wrt.WriteEndElement()
				End If
				If i.Leggi(j).UsaImmagine Then
					' ind, iwmm and ihmm are reused here; the main picture has already been
					' written, so overwriting them only affects this inline picture, which gets a
					' new identifier.
					RelScriviImmagineFormato(i.Leggi(j).Immagine, ind, iwmm, ihmm)
					RelScriviImmagineDati(i.Leggi(j).Immagine, ind, iwmm, ihmm, String.Empty)
				End If
				If i.Leggi(j).UsaACapo Then
					XMLElementoWord("r")
					XMLElementoWord("br")
					m_wrt.WriteEndElement()
					m_wrt.WriteEndElement()
				End If
			Next
			m_wrt.WriteEndElement()
		End If

		' Closes the open cell, row and table; without a caption that is the picture cell, with a
		' caption the caption cell. An empty paragraph then follows the table.
		If m_utpi Then
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()
			m_wrt.WriteEndElement()

			XMLElementoWord("p")
			m_wrt.WriteEndElement()
		End If
	End Sub
	''' <summary>
	''' Inserimento stile paragrafo
	''' </summary>
	Private Sub StiParInserisci(ByVal stp As RelStilePar)
		' The caller's paragraph style gets the same StiPar_ id for styleId, name and pStyle, so
		' RelScriviParagrafo can refer to it with StiParNomeXML, while uiName keeps the name as
		' given.
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph") : XMLAttributoWord("styleId", StiParNomeXML(stp.Nome))
		XMLElementoWord("name") : XMLAttributoWord("val", StiParNomeXML(stp.Nome))
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", stp.Nome)
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", StiParNomeXML(stp.Nome))
		m_wrt.WriteEndElement()
		' Left alignment writes no jc element; centered, right and justified map to "center",
		' "right" and "both".
		Select Case stp.Allineamento
			Case RelStilePar.RelAllTesto.Sinistra
			Case RelStilePar.RelAllTesto.Centro
				XMLElementoWord("jc") : XMLAttributoWord("val", "center")
				m_wrt.WriteEndElement()
			Case RelStilePar.RelAllTesto.Destra
				XMLElementoWord("jc") : XMLAttributoWord("val", "right")
				m_wrt.WriteEndElement()
			Case RelStilePar.RelAllTesto.Giustificato
				XMLElementoWord("jc") : XMLAttributoWord("val", "both")
				m_wrt.WriteEndElement()
		End Select
		m_wrt.WriteEndElement()
		' The style's run properties follow its closed pPr, as a sibling inside the style element.
		StiTesInserisci(stp.StileTesto)
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Inserimento stile tabella
	''' </summary>
	Private Sub StiTabInserisci(ByVal stt As RelStileTab)
		' Table styles have no uiName and are based on Grigliatabella, so they inherit the grid
		' borders.
		XMLElementoWord("style")
		XMLAttributoWord("type", "table") : XMLAttributoWord("styleId", StiTabNomeXML(stt.Nome))
		XMLElementoWord("name") : XMLAttributoWord("val", StiTabNomeXML(stt.Nome))
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Grigliatabella")
		m_wrt.WriteEndElement()
		XMLElementoWord("tblPr")
		' Left alignment writes nothing; only centered and right alignment add a jc to tblPr.
		Select Case stt.Allineamento
			Case RelStileTab.RelAllTabella.Sinistra
			Case RelStileTab.RelAllTabella.Centro
				XMLElementoWord("jc") : XMLAttributoWord("val", "center")
				m_wrt.WriteEndElement()
			Case RelStileTab.RelAllTabella.Destra
				XMLElementoWord("jc") : XMLAttributoWord("val", "right")
				m_wrt.WriteEndElement()
		End Select
		m_wrt.WriteEndElement()
		StiTesInserisci(stt.StileTesto)
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Inserimento stile immagine
	''' </summary>
	Private Sub StiImgInserisci(ByVal sti As RelStileImg)
		' Image styles are paragraph styles, since the picture and its caption sit in paragraphs;
		' their ids use the StiImg_ prefix.
		XMLElementoWord("style")
		XMLAttributoWord("type", "paragraph") : XMLAttributoWord("styleId", StiImgNomeXML(sti.Nome))
		XMLElementoWord("name") : XMLAttributoWord("val", StiImgNomeXML(sti.Nome))
		m_wrt.WriteEndElement()
		XMLElementoWordAux("uiName") : XMLAttributoWordAux("val", sti.Nome)
		m_wrt.WriteEndElement()
		XMLElementoWord("basedOn") : XMLAttributoWord("val", "Normale")
		m_wrt.WriteEndElement()
		XMLElementoWord("pPr")
		XMLElementoWord("pStyle") : XMLAttributoWord("val", StiImgNomeXML(sti.Nome))
		m_wrt.WriteEndElement()
		Select Case sti.Allineamento
			Case RelStileImg.RelAllImmagine.Sinistra
			Case RelStileImg.RelAllImmagine.Centro
				XMLElementoWord("jc") : XMLAttributoWord("val", "center")
				m_wrt.WriteEndElement()
			Case RelStileImg.RelAllImmagine.Destra
				XMLElementoWord("jc") : XMLAttributoWord("val", "right")
				m_wrt.WriteEndElement()
		End Select
		m_wrt.WriteEndElement()
		StiTesInserisci(sti.StileTesto)
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura tag stile testo
	''' </summary>
	Private Sub StiTesInserisci(ByVal stxt As RelStileTes)
		' rPr is always written, even when no flag is set, and is then empty.
		XMLElementoWord("rPr")
		If stxt.UsaCar Then
			Select Case stxt.CarTipo
				Case RelStileTes.RelCarTipo.Greco
					' The Greco font type is written as the Symbol font for ascii and h-ansi only;
					' a named font also fills the cs slot.
					XMLElementoWord("rFonts") : XMLAttributoWord("ascii", "Symbol") : XMLAttributoWord("h-ansi", "Symbol")
					m_wrt.WriteEndElement()
					XMLElementoWordAux("font") : XMLAttributoWordAux("val", "Symbol")
					m_wrt.WriteEndElement()
				Case RelStileTes.RelCarTipo.Nome
					XMLElementoWord("rFonts") : XMLAttributoWord("ascii", stxt.CarNome) : XMLAttributoWord("h-ansi", stxt.CarNome)
					XMLAttributoWord("cs", stxt.CarNome)
					m_wrt.WriteEndElement()
					XMLElementoWordAux("font") : XMLAttributoWordAux("val", stxt.CarNome)
					m_wrt.WriteEndElement()
			End Select
		End If
		If stxt.UsaCarAltezza Then
			' sz is in half-points, so the height is doubled; a height of 12 writes "24". The same
			' value goes to sz-cs.
			XMLElementoWord("sz") : XMLAttributoWord("val", String.Format("{0}", 2 * stxt.CarAltezza))
			m_wrt.WriteEndElement()
			XMLElementoWord("sz-cs") : XMLAttributoWord("val", String.Format("{0}", 2 * stxt.CarAltezza))
			m_wrt.WriteEndElement()
		End If
		If stxt.UsaCarColore Then
			' The colour is written in the HTML form produced by ColorTranslator.ToHtml.
			XMLElementoWord("color") : XMLAttributoWord("val", System.Drawing.ColorTranslator.ToHtml(stxt.CarColore))
			m_wrt.WriteEndElement()
		End If
		' Bold is written only when it is both enabled and set; a false value writes nothing, so
		' the run keeps what its style gives it.
		If stxt.UsaGrassetto AndAlso stxt.Grassetto Then
			XMLElementoWord("b")
			m_wrt.WriteEndElement()
		End If
		If stxt.UsaCorsivo AndAlso stxt.Corsivo Then
			XMLElementoWord("i")
			m_wrt.WriteEndElement()
		End If
		' Only superscript and subscript write vertAlign; any other position writes nothing.
		If stxt.UsaPosizione Then
			Select Case stxt.Posizione
				Case RelStileTes.RelPosTesto.Apice
					XMLElementoWord("vertAlign") : XMLAttributoWord("val", "superscript")
					m_wrt.WriteEndElement()
				Case RelStileTes.RelPosTesto.Pedice
					XMLElementoWord("vertAlign") : XMLAttributoWord("val", "subscript")
					m_wrt.WriteEndElement()
			End Select
		End If
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura tag stile cella
	''' </summary>
	Private Sub StiCelInserisci(ByVal ic As Integer, ByVal ust As Boolean, ByVal t As RelStileCel)
		' tcPr always gets an automatic width, even when the cell has no style of its own.
		XMLElementoWord("tcPr")
		XMLElementoWord("tcW") : XMLAttributoWord("w", "0") : XMLAttributoWord("type", "auto")
		m_wrt.WriteEndElement()
		' A span other than 1 is written as gridSpan; a cell spanning 3 columns gets val "3".
		If ic <> 1 Then
			XMLElementoWord("gridSpan") : XMLAttributoWord("val", String.Format("{0}", ic))
			m_wrt.WriteEndElement()
		End If
		If ust Then
			' tcBorders is opened only when at least one side has its Usa flag set, so a cell that
			' leaves all four sides alone has no border element.
			If t.UsaRigaDes OrElse t.UsaRigaSin OrElse t.UsaRigaSup OrElse t.UsaRigaInf Then
				XMLElementoWord("tcBorders")
				If t.UsaRigaSup Then
					XMLElementoWord("top")
					' A side that is in use and set gets a single line of sz 4; a side that is in
					' use but not set gets "nil", which removes the border inherited from the
					' table style.
					If t.RigaSup Then
						XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4")
						XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
					Else
						XMLAttributoWord("val", "nil")
					End If
					m_wrt.WriteEndElement()
				End If
				If t.UsaRigaSin Then
					XMLElementoWord("left")
					If t.RigaSin Then
						XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4")
						XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
					Else
						XMLAttributoWord("val", "nil")
					End If
					m_wrt.WriteEndElement()
				End If
				If t.UsaRigaInf Then
					XMLElementoWord("bottom")
					If t.RigaInf Then
						XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4")
						XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
					Else
						XMLAttributoWord("val", "nil")
					End If
					m_wrt.WriteEndElement()
				End If
				If t.UsaRigaDes Then
					XMLElementoWord("right")
					If t.RigaDes Then
						XMLAttributoWord("val", "single") : XMLAttributoWord("sz", "4")
						XMLAttributoWord("space", "0") : XMLAttributoWord("color", "auto")
					Else
						XMLAttributoWord("val", "nil")
					End If
					m_wrt.WriteEndElement()
				End If
				m_wrt.WriteEndElement()
			End If
			' Only the vertical half of the alignment is used here; the horizontal half goes to
			' StiCelInserisciPar.
			If t.UsaAllineamento Then
				Select Case t.Allineamento
					Case RelStileCel.RelAllCella.VCentroHCentro, _
							RelStileCel.RelAllCella.VCentroHSinistra, _
							RelStileCel.RelAllCella.VCentroHDestra
						XMLElementoWord("vAlign") : XMLAttributoWord("val", "center")
						m_wrt.WriteEndElement()
					Case RelStileCel.RelAllCella.VAltoHCentro, _
							RelStileCel.RelAllCella.VAltoHSinistra, _
							RelStileCel.RelAllCella.VAltoHDestra
					' Top-aligned cases write no vAlign.
					Case RelStileCel.RelAllCella.VBassoHCentro, _
							RelStileCel.RelAllCella.VBassoHSinistra, _
							RelStileCel.RelAllCella.VBassoHDestra
						XMLElementoWord("vAlign") : XMLAttributoWord("val", "bottom")
						m_wrt.WriteEndElement()
				End Select
			End If
			' Background shading with a clear pattern, filled with the HTML form of the cell
			' colour.
			If t.UsaSfoColore Then
				XMLElementoWord("shd")
				XMLAttributoWord("val", "clear") : XMLAttributoWord("color", "auto") : XMLAttributoWord("fill", System.Drawing.ColorTranslator.ToHtml(t.SfoColore))
				m_wrt.WriteEndElement()
			End If
		End If
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Scrittura tag paragrafo della cella
	''' </summary>
	Private Sub StiCelInserisciPar(ByVal ust As Boolean, ByVal t As RelStileCel)
		' Cells without their own style get no pPr at all and keep the default paragraph
		' alignment.
		If Not ust Then Exit Sub
		XMLElementoWord("pPr")
		If t.UsaAllineamento Then
			XMLElementoWord("jc")
			Select Case t.Allineamento
				' Each horizontal position maps to one jc value whatever the vertical part;
				' VBassoHDestra, for example, gives "right".
				Case RelStileCel.RelAllCella.VCentroHCentro, RelStileCel.RelAllCella.VAltoHCentro, RelStileCel.RelAllCella.VBassoHCentro : XMLAttributoWord("val", "center")
				Case RelStileCel.RelAllCella.VCentroHDestra, RelStileCel.RelAllCella.VAltoHDestra, RelStileCel.RelAllCella.VBassoHDestra : XMLAttributoWord("val", "right")
				Case RelStileCel.RelAllCella.VCentroHSinistra, RelStileCel.RelAllCella.VAltoHSinistra, RelStileCel.RelAllCella.VBassoHSinistra : XMLAttributoWord("val", "left")
			End Select
			m_wrt.WriteEndElement()
		End If
		m_wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Costruisce il nome XML di uno stile di paragrafo
	''' </summary>
	Private Function StiParNomeXML(ByVal ns As String) As String
		' Spaces become underscores and the prefix is added: "Corpo testo" gives
		' "StiPar_Corpo_testo". An empty name gives an empty string, with no prefix.
		Dim ms As String = ns.Replace(" ", "_")
		If ms <> String.Empty Then
			Return "StiPar_" & ms
		Else
			Return String.Empty
		End If
	End Function
	''' <summary>
	''' Costruisce il nome XML di uno stile di tabella
	''' </summary>
	Private Function StiTabNomeXML(ByVal ns As String) As String
		' The same rule with the StiTab_ prefix, so ids written by StiTabInserisci and references
		' from RelScriviTabella match.
		Dim ms As String = ns.Replace(" ", "_")
		If ms <> String.Empty Then
			Return "StiTab_" & ms
		Else
			Return String.Empty
		End If
	End Function
	''' <summary>
	''' Costruisce il nome XML di uno stile di immagine
	''' </summary>
	Private Function StiImgNomeXML(ByVal ns As String) As String
		' The same rule with the StiImg_ prefix, shared by StiImgInserisci and RelScriviImmagine.
		Dim ms As String = ns.Replace(" ", "_")
		If ms <> String.Empty Then
			Return "StiImg_" & ms
		Else
			Return String.Empty
		End If
	End Function
	''' <summary>
	''' Apre il file XML e scrive la sua intestazione
	''' </summary>
	Private Sub XMLApri()
		' Creates or overwrites the file at FileNomeCompleto, with UTF-8 encoding; m_nf must be
		' set before this call.
		m_wrt = New XmlTextWriter(FileNomeCompleto, Encoding.UTF8)
		m_wrt.Formatting = Formatting.Indented
		m_wrt.Indentation = 2
		m_wrt.QuoteChar = """"c
		m_wrt.Namespaces = True

		' The XML declaration is written with standalone="yes", followed by the processing
		' instruction that marks the file as a Word document.
		m_wrt.WriteStartDocument(True)
		m_wrt.WriteProcessingInstruction("mso-application", "progid=""Word.Document""")
		XMLElementoWord("wordDocument")
		' The four prefixes are declared once on the root element with the same URIs the helper
		' methods use, so the writer finds them in scope and doesn't repeat the declarations on
		' inner elements.
		m_wrt.WriteAttributeString("xmlns", "w", Nothing, "http://schemas.microsoft.com/office/word/2003/wordml")
		m_wrt.WriteAttributeString("xmlns", "v", Nothing, "urn:schemas-microsoft-com:vml")
		m_wrt.WriteAttributeString("xmlns", "wx", Nothing, "http://schemas.microsoft.com/office/word/2003/auxHint")
		m_wrt.WriteAttributeString("xmlns", "o", Nothing, "urn:schemas-microsoft-com:office:office")
		XMLAttributoWord("macrosPresent", "no")
		XMLAttributoWord("embeddedObjPresent", "no")
		XMLAttributoWord("ocxPresent", "no")
		' Preserves whitespace in the whole document, so leading and trailing spaces in text runs
		' are kept.
		m_wrt.WriteAttributeString("xml:space", "", "preserve")
	End Sub
	''' <summary>
	''' Chiude il file XML
	''' </summary>
	Private Sub XMLChiudi()
		' Closes wordDocument; WriteEndDocument then closes anything still open, and Close flushes
		' the file and releases it.
		m_wrt.WriteEndElement()
		m_wrt.WriteEndDocument()
		m_wrt.Close()
		' The writer is cleared so that a later AvviaNuovo starts with a new one, and so that its
		' error path finds no closed writer to close again.
		m_wrt = Nothing
	End Sub
	''' <summary>
	''' Scrittura elemento in namespace Word 2003
	''' </summary>
	Private Sub XMLElementoWord(ByVal nome As String)
		' Every Word element uses the w prefix declared on the root, so no new declaration is
		' written.
		m_wrt.WriteStartElement("w", nome, "http://schemas.microsoft.com/office/word/2003/wordml")
	End Sub
	''' <summary>
	''' Scrittura attributo in namespace Word 2003
	''' </summary>
	Private Sub XMLAttributoWord(ByVal nome As String, ByVal valore As String)
		m_wrt.WriteAttributeString("w", nome, "http://schemas.microsoft.com/office/word/2003/wordml", valore)
	End Sub
	''' <summary>
	''' Scrittura elemento in namespace Word 2003-Auxiliary hint
	''' </summary>
	Private Sub XMLElementoWordAux(ByVal nome As String)
		' Auxiliary hint elements use the wx prefix declared on the root.
		m_wrt.WriteStartElement("wx", nome, "http://schemas.microsoft.com/office/word/2003/auxHint")
	End Sub
	''' <summary>
	''' Scrittura attributo in namespace Word 2003-Auxiliary hint
	''' </summary>
	Private Sub XMLAttributoWordAux(ByVal nome As String, ByVal valore As String)
		m_wrt.WriteAttributeString("wx", nome, "http://schemas.microsoft.com/office/word/2003/auxHint", valore)
	End Sub
	''' <summary>
	''' Scrittura elemento in namespace Office
	''' </summary>
	Private Sub XMLElementoOffice(ByVal nome As String)
		' Office elements use the o prefix declared on the root.
		m_wrt.WriteStartElement("o", nome, "urn:schemas-microsoft-com:office:office")
	End Sub
	''' <summary>
	''' Scrittura attributo in namespace Office
	''' </summary>
	Private Sub XMLAttributoOffice(ByVal nome As String, ByVal valore As String)
		m_wrt.WriteAttributeString("o", nome, "urn:schemas-microsoft-com:office:office", valore)
	End Sub
	''' <summary>
	''' Scrittura elemento in namespace VML
	''' </summary>
	Private Sub XMLElementoVml(ByVal nome As String)
		' VML elements use the v prefix declared on the root.
		m_wrt.WriteStartElement("v", nome, "urn:schemas-microsoft-com:vml")
	End Sub
	''' <summary>
	''' Scrittura attributo in namespace VML
	''' </summary>
	Private Sub XMLAttributoVml(ByVal nome As String, ByVal valore As String)
		m_wrt.WriteAttributeString("v", nome, "urn:schemas-microsoft-com:vml", valore)
	End Sub
	''' <summary>
	''' Scrittura codificata in base64 di un file
	''' </summary>
	Private Sub XMLFileBase64(ByVal nf As String)
		Dim br As BinaryReader = Nothing
		Try
			' Opens the file read-only, wrapped in a BinaryReader; closing the reader also closes
			' the stream.
			br = New BinaryReader(IO.File.OpenRead(nf))
			' The whole file is read in one call; a length too large for CInt raises an overflow,
			' which lands in the Catch.
			Dim bt() As Byte = br.ReadBytes(CInt(br.BaseStream.Length))
			m_wrt.WriteBase64(bt, 0, bt.Length)
			br.Close()
		Catch ex As Exception
			' Any error, from a missing file to a failed read, is swallowed once the reader is
			' closed, leaving binData with no content.
			If br IsNot Nothing Then br.Close()
			'Ignora il codice binario
		End Try
	End Sub
	''' <summary>
	''' Ottiene il nome file completo (nome+percorso) con l'estensione indicata
	''' </summary>
	Private Function NomeFileCompleto(ByVal ext As String) As String
		' Same path rules as FileNomeCompleto, but with the given extension; ".bin" with m_pf
		' "C:\out" and m_nf "rep" gives "C:\out\rep.bin", and without a base name the result is
		' empty.
		If m_pf <> String.Empty Then
			If m_nf <> String.Empty Then
				Return m_pf & IO.Path.DirectorySeparatorChar & m_nf & ext
			Else
				Return String.Empty
			End If
		Else
			If m_nf <> String.Empty Then
				Return m_nf & ext
			Else
				Return String.Empty
			End If
		End If
	End Function
End Class
