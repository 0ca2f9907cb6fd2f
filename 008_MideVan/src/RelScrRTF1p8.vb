' Writes a report as an RTF file, appending control words through a StreamWriter that is reopened
' and closed on the same path. Calls must come in order: AvviaNuovo empties the file, then
' PreparaStili fills the named-style tables and writes the header, font, colour and style tables
' while leaving the outer brace open. ApriCorpo then reopens the file for append, the Scrivi*
' members write the elements, and ChiudiCorpo closes the brace and the file. Paragraphs, table
' cells and captions share one inline loop: escaped text, character styles from TestoStiTes, and
' images as hex PNG. Colours are mapped by IndiceColore onto a fixed 17-entry colour table.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
''' <summary>
''' scrittore relazione RTF
''' </summary>
Public NotInheritable Class RelScrRTF1p8
   Implements IRelScrittore
    'output ----------------------------------------
   Private m_nf As String = String.Empty, m_tout As StreamWriter = Nothing
   'imamgini
   Private m_is_imgn As Int32 = 0, m_is_imgi As Int32 = 0
   ''' <summary>
   ''' Level of the last title written by ScriviTitolo, returned by InfoLivTitolo; it is 0 after
   ''' AvviaNuovo until a title is written.
   ''' </summary>
   Private m_is_ult As Int32 = 0
   'stili
   Private m_st_par As New SortedList(Of String, String)
   ''' <summary>
   ''' Together with m_st_par above, these map a style name to its character-formatting string from
   ''' TestoStiTes. PreparaStili fills them, and they are read by name when an element uses a named
   ''' style, so a name never added makes the lookup throw KeyNotFoundException.
   ''' </summary>
   Private m_st_tab As New SortedList(Of String, String)
   Private m_st_img As New SortedList(Of String, String)
   'proprieta ---------------------------------------
   ''' <summary>
   ''' nome file completo prodotto
   ''' </summary>
   Public ReadOnly Property FileNomeCompleto() As String
      Get
         ' Empty before the first AvviaNuovo, and empty again if creating the file failed.
         Return m_nf
      End Get
   End Property
   'interfaccia------------------------------------------------------------------
   ''' <summary>
   '''  inizializza il procedimento di scrittura in un nuovo file, sovrascrivendo file precedenti
   ''' </summary>
   ''' <param name="nome">file su cui scrivere</param>
   Public Sub AvviaNuovo(ByVal nome As String)
      ' Resets all per-document state so one instance can write several files in turn; the style
      ' tables are filled again later by PreparaStili.
      m_is_imgn = 0 : m_is_imgi = 0
      m_is_ult = 0
      m_st_par.Clear()
      m_st_tab.Clear()
      m_st_img.Clear()
      m_nf = nome
      Try
         ' Creates the file or truncates an existing one. On failure the path is cleared so
         ' FileNomeCompleto reports no file, and the exception still reaches the caller.
         TXTCrea(m_nf)
      Catch ex As Exception
         m_nf = String.Empty
         Throw
      End Try
   End Sub
   '--------------------------------------------------------------------------------------------------------
   '                                  file di output TEXT
   '--------------------------------------------------------------------------------------------------------
   Private Sub TXTCrea(ByVal nomefile As String)
      ' Opened with append False only to create or empty the file, then closed at once; every
      ' later write reopens in append mode. ASCII is enough for body text because TestoStringa
      ' escapes every character at or above 0x80.
      m_tout = New StreamWriter(nomefile, False, Encoding.ASCII)
      m_tout.Close()
   End Sub
   Private Function TXTApri(ByVal nomefile As String) As Boolean
      Try
         ' Appends to the existing file. A failure is reported as False rather than thrown, and
         ' m_tout keeps its previous value.
         m_tout = New StreamWriter(nomefile, True, Encoding.ASCII)
         Return True
      Catch
         Return False
      End Try
   End Function
   Private Function TXTChiudi() As Boolean
      Try
         ' Any exception, including a NullReferenceException when no writer is open, turns into
         ' False; the callers that check the result raise an IOException.
         m_tout.Close() : m_tout = Nothing
         Return True
      Catch
         Return False
      End Try
   End Function
   '--------------------------------------------------------------------------------------------------------
   '                                  scrittura elementi
   '--------------------------------------------------------------------------------------------------------
   Private Sub RelScriviParagrafo(ByVal p As RelEParagrafo)
      'stile
      Select Case p.TipoStile
         ' A named style writes \ltrpar followed by the stored character formatting, and an empty
         ' stored string falls back to the Normal style \s0. The caller has already written
         ' \pard\plain, so this starts from default paragraph settings.
         Case RelEParagrafo.RelStiParTipo.Nome
            Dim st_par As String = m_st_par.Item(p.NomeStile)
            If Not String.IsNullOrEmpty(st_par) Then
               m_tout.Write("\ltrpar")
               m_tout.Write(st_par)
            Else
               m_tout.Write("\ltrpar\s0")
            End If
         Case Else ' RelEParagrafo.RelStiParTipo.Proprio stile proprio gia testato
            m_tout.Write("\ltrpar\s0")
      End Select
      'parti
      Dim ind As Int32, tes As RelTesto, ste_txt As String
      ' Each inline item may carry text, an image and a line break at once. They are written in
      ' that order, so a break flagged on an item follows its own text and image.
      For ind = 0 To p.NumeroInlinea - 1
         'testo
         If p.Leggi(ind).UsaTesto Then
            m_tout.Write("{")
            tes = p.Leggi(ind).Testo
            ' The space ends the last control word, so text such as "bold" after \b is not read as
            ' the word \bbold.
            If tes.StileProprio Then
               m_tout.Write(TestoStiTes(tes.Stile)) : m_tout.Write(" ")
            End If
            m_tout.Write(TestoStringa(tes.Stringa))
            m_tout.Write("}")
         End If
         'immagine
         If p.Leggi(ind).UsaImmagine Then
            ste_txt = TestoImmagine(p.Leggi(ind).Immagine)
            m_tout.Write(ste_txt)
            m_is_imgn = m_is_imgn + 1 : m_is_imgi = m_is_imgi + 1
         End If
         'ritorno a capo
         If p.Leggi(ind).UsaACapo Then
            ' A line break inside the same paragraph, wrapped in its own group.
            m_tout.Write("{ \line }")
         End If
      Next
      ' Ends the paragraph; with zero inline items this still writes an empty paragraph.
      m_tout.Write("\par")
   End Sub
   Private Sub RelScriviTabella(ByVal t As RelETabella)
      m_tout.WriteLine()
      ' hw is 10000 integer-divided by t.IntervalloColonne(), and each cell gets hw times its own
      ' IntervalloColonne. With 4, and cells of 1 and 3, hw is 2500 and the right edges are 2500
      ' and 10000; with 3, hw is 3333, so three single cells end at 9999. A value of 0 raises
      ' DivideByZeroException.
      Dim w As Int32, hw As Int32, wr As Int32 = 10000
      w = t.IntervalloColonne() : hw = wr \ w
      'imposta la larghezza delle celle
      Dim rn As Int32, rt As RelTabRiga, pos As Int32
      Dim icn As Int32, cl As RelTabCella
      Dim ind As Int32, ind2 As Int32
      Dim is_img As String
      Dim tes As RelTesto
      For rn = 0 To t.NumeroRighe - 1
         'righe
         rt = t.LeggiInd(rn)
         ' Each row repeats its full definition: gap, centring, padding, the zero-based row index
         ' and, on the final row only, \lastrow.
         m_tout.Write("\trowd")
         m_tout.Write("\trgaph10\trqc\trpaddl10\trpaddr10\trpaddfl3\trpaddfr3")
         m_tout.Write(String.Format("\irow{0}\irowband{0}", rn))
         If rn = t.NumeroRighe - 1 Then
            m_tout.Write("\lastrow")
         End If
         pos = 0
         'stile della larghezza e bordi delle celle
         For icn = 0 To rt.NumeroCelle - 1
            cl = rt.Leggi(icn)
            m_tout.Write(" ")
            ' Cell formatting must precede that cell's \cellx. A cell without its own style gets
            ' vertical centring and single 10-twip borders on all four sides, the same defaults
            ' TestoStiCel uses for unset values.
            If cl.StileProprio Then
               m_tout.Write(TestoStiCel(cl.Stile))
            Else
               m_tout.Write("\clvertalc")
               m_tout.Write("\clbrdrt\brdrs\brdrw10") : m_tout.Write("\clbrdrl\brdrs\brdrw10")
               m_tout.Write("\clbrdrb\brdrs\brdrw10") : m_tout.Write("\clbrdrr\brdrs\brdrw10")
            End If
            'spessore colonne delle celle
            pos = pos + hw * cl.IntervalloColonne
            ' \cellx takes the cell's right edge, not its width, so pos accumulates across the row
            ' and restarts at 0 for the next row.
            m_tout.Write(String.Format("\cellx{0}", pos))
         Next
         'testo e immagini delle celle
         m_tout.Write(" ")
         ' All cell contents of the row are written inside one group, which is closed just before
         ' \row.
         m_tout.Write("{")
         For ind = 0 To rt.NumeroCelle - 1
            cl = rt.Leggi(ind)
            'paragrafo formattazione singola
            If ind > 0 Then
               m_tout.Write(" ")
            End If
            ' Every cell starts a fresh paragraph marked as in-table, and \plain resets character
            ' formatting so the previous cell's text styles are not carried over.
            m_tout.Write("\pard\intbl\plain")
            'stile relativo della tabella
            If t.TipoStile = RelETabella.RelStiTabTipo.Nome Then
               ' The table's named style applies to each cell's paragraph. An empty stored string
               ' writes nothing, while an unknown name throws.
               Dim st_par As String = m_st_tab.Item(t.NomeStile)
               If Not String.IsNullOrEmpty(st_par) Then
                  m_tout.Write(st_par)
               End If
            End If
            'stile della cella
            If cl.StileProprio Then
               ' Only the horizontal part of the cell alignment belongs here, because the vertical
               ' part was written with the cell definition. Unstyled cells are justified.
               m_tout.Write(TestoStiCelAllOr(cl.Stile))
            Else
               m_tout.Write("\qj")
            End If
            'inserisce i testi
            For ind2 = 0 To cl.NumeroInlinea - 1
               'testo
               If cl.Leggi(ind2).UsaTesto Then
                  m_tout.Write("{")
                  tes = cl.Leggi(ind2).Testo
                  If tes.StileProprio Then
                     m_tout.Write(TestoStiTes(tes.Stile))
                     m_tout.Write(" ")
                  End If
                  m_tout.Write(TestoStringa(tes.Stringa))
                  m_tout.Write("}")
               End If
               'immagine
               If cl.Leggi(ind2).UsaImmagine Then
                  is_img = TestoImmagine(cl.Leggi(ind2).Immagine)
                  m_tout.Write(is_img)
                  m_is_imgn = m_is_imgn + 1 : m_is_imgi = m_is_imgi + 1
               End If
               If cl.Leggi(ind2).UsaACapo Then
                  m_tout.Write("{ \line }")
               End If
            Next
            'fine cella
            m_tout.Write("\cell")
         Next
         ' Closes the content group; \row then ends the row, and WriteLine puts each row on its
         ' own line.
         m_tout.Write("}")
         'fine riga
         m_tout.WriteLine("\row")
      Next
   End Sub
   Private Sub RelScriviImmagine(ByVal i As RelEImmagine)
      'immagine inlinea: almeno una obbligatoria
      m_tout.Write("\pard\plain \qc ")
      ' The image is always written, centred, as its own paragraph; the caption paragraph follows
      ' only when DidUsa is set.
      Dim is_img As String = TestoImmagine(i.ImgImmagine)
      m_tout.Write(is_img)
      m_tout.Write("\par")
      m_is_imgn = m_is_imgn + 1 : m_is_imgi = m_is_imgi + 1
      If i.DidUsa Then
         'didascalia
         Dim ind As Int32, tes As RelTesto
         Select Case i.TipoStile
            Case RelEImmagine.RelStiImgTipo.Nome
               ' Captions use the image-style table; without a usable named style they fall back
               ' to Normal, centred.
               Dim st_par As String = m_st_img.Item(i.NomeStile)
               If Not String.IsNullOrEmpty(st_par) Then
                  m_tout.Write("\ltrpar")
                  m_tout.Write(st_par)
               Else
                  m_tout.Write("\ltrpar\s0 \qc")
               End If
            Case Else
               m_tout.Write("\ltrpar\s0 \qc")
         End Select
         For ind = 0 To i.DidNumeroInlinea - 1
            'testo
            If i.Leggi(ind).UsaTesto Then
               m_tout.Write("{")
               tes = i.Leggi(ind).Testo
               If tes.StileProprio Then
                  m_tout.Write(TestoStiTes(tes.Stile)) : m_tout.Write(" ")
               End If
               m_tout.Write(TestoStringa(tes.Stringa))
               m_tout.Write("}")
            End If
            'immagine
            If i.Leggi(ind).UsaImmagine Then
               is_img = TestoImmagine(i.Leggi(ind).Immagine)
               m_tout.Write(is_img)
               m_is_imgn = m_is_imgn + 1 : m_is_imgi = m_is_imgi + 1
            End If
            'ritorno a capo
            If i.Leggi(ind).UsaACapo Then
               m_tout.Write("{ \line }")
            End If
         Next
         m_tout.Write("\par")
      End If
   End Sub
   '----------------------------------
   '                       colori
   '----------------------------------
   Private Function IndiceColore(ByVal c As Color) As Int32
      ' The 17 indices match the \colortbl written by PreparaStili, where index 0 is the empty
      ' default entry. Exact matches for the 14 pure colours are tried first.
      If c.R = 0 AndAlso c.G = 0 AndAlso c.B = 0 Then
         Return 1
      End If
      If c.R = 0 AndAlso c.G = 0 AndAlso c.B = 255 Then
         Return 2
      End If
      If c.R = 0 AndAlso c.G = 255 AndAlso c.B = 255 Then
         Return 3
      End If
      If c.R = 0 AndAlso c.G = 255 AndAlso c.B = 0 Then
         Return 4
      End If
      If c.R = 255 AndAlso c.G = 0 AndAlso c.B = 255 Then
         Return 5
      End If
      If c.R = 255 AndAlso c.G = 0 AndAlso c.B = 0 Then
         Return 6
      End If
      If c.R = 255 AndAlso c.G = 255 AndAlso c.B = 0 Then
         Return 7
      End If
      If c.R = 255 AndAlso c.G = 255 AndAlso c.B = 255 Then
         Return 8
      End If
      If c.R = 0 AndAlso c.G = 0 AndAlso c.B = 128 Then
         Return 9
      End If
      If c.R = 0 AndAlso c.G = 128 AndAlso c.B = 128 Then
         Return 10
      End If
      If c.R = 0 AndAlso c.G = 128 AndAlso c.B = 0 Then
         Return 11
      End If
      If c.R = 128 AndAlso c.G = 0 AndAlso c.B = 128 Then
         Return 12
      End If
      If c.R = 128 AndAlso c.G = 0 AndAlso c.B = 0 Then
         Return 13
      End If
      If c.R = 128 AndAlso c.G = 128 AndAlso c.B = 0 Then
         Return 14
      End If
      ' Remaining greys (all three channels equal) are binned by level: up to 116 gives 15
      ' (105,105,105), up to 160 gives 16 (128,128,128), and anything brighter gives 17
      ' (211,211,211). For example, (100,100,100) gives 15, (150,150,150) gives 16 and
      ' (200,200,200) gives 17.
      If c.R = c.G AndAlso c.R = c.B AndAlso c.R <= 116 Then
         Return 15
      End If
      If c.R = c.G AndAlso c.R = c.B AndAlso c.R <= 160 Then
         Return 16
      End If
      If c.R = c.G AndAlso c.R = c.B Then
         Return 17
      End If
      ' Any other colour takes the table entry with the smallest Col.Distanza, starting from
      ' black. Because the comparison is strict, a tie keeps the earlier index.
      Dim best As Int32 = 1, d1 As Int32, d2 As Int32
      d1 = Col.Distanza(c, Color.Black) : d2 = Col.Distanza(c, Color.Blue)
      If d2 < d1 Then
         best = 2 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Cyan)
      If d2 < d1 Then
         best = 3 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Lime)
      If d2 < d1 Then
         best = 4 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Magenta)
      If d2 < d1 Then
         best = 5 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Red)
      If d2 < d1 Then
         best = 6 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Yellow)
      If d2 < d1 Then
         best = 7 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.White)
      If d2 < d1 Then
         best = 8 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Navy)
      If d2 < d1 Then
         best = 9 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Teal)
      If d2 < d1 Then
         best = 10 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Green)
      If d2 < d1 Then
         best = 11 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Purple)
      If d2 < d1 Then
         best = 12 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Maroon)
      If d2 < d1 Then
         best = 13 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.Olive)
      If d2 < d1 Then
         best = 14 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.FromArgb(255, 105, 105, 105))
      If d2 < d1 Then
         best = 15 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.FromArgb(255, 128, 128, 128))
      If d2 < d1 Then
         best = 16 : d1 = d2
      End If
      d2 = Col.Distanza(c, Color.FromArgb(255, 211, 211, 211))
      If d2 < d1 Then
         best = 17 : d1 = d2
      End If
      Return best
   End Function
   '-----------------------------------------------------------------------------------------------------
   '                                        testo
   '-----------------------------------------------------------------------------------------------------
   Private Function TestoStringa(ByVal txt As String) As String
      ' Null or empty text yields an empty string, so nothing is written between the group braces.
      If String.IsNullOrEmpty(txt) Then
         Return String.Empty
      End If
      ' The capacity assumes about two output characters per input character; longer escapes
      ' simply grow the builder.
      Dim sb As New StringBuilder(2 * txt.Length)
      Dim i As Int32 = 0, v As Int32
      For i = 0 To txt.Length - 1
         ' Backslash and braces are RTF syntax and must be escaped to be shown as text.
         If txt(i) = "\"c Then
            sb.Append("\\")
         ElseIf txt(i) = "{"c Then
            sb.Append("\{")
         ElseIf txt(i) = "}"c Then
            sb.Append("\}")
         Else
            v = Convert.ToInt32(txt(i))
            If v < &H80 Then
               sb.Append(txt(i))
            Else
               If v < &H100 Then
                  ' Characters 0x80–0xFF become a hex escape. Since v is at least 0x80, the X
                  ' format always gives two digits; for example, é (233) becomes \'E9.
                  sb.AppendFormat("\'{0:X}", v)
               Else
                  sb.AppendFormat("\u{0}?", v)
               End If
            End If
         End If
      Next
      Return sb.ToString
   End Function
   '-------------------------------------------------------------------------------------------------------
   '                                 immagine
   '-------------------------------------------------------------------------------------------------------
   Private Function TestoImmagine(ByVal rimg As RelImmagine) As String
      'dimensioni foglio
      Dim fnw As Single, fnh As Single, sig As New Size
      'calcola le dimensioni dell'immagine in pixel (in questo caso 1 pixel = 1 twip)
      Rel.DimensioniImmagine(rimg, 16.5!, 24, fnw, fnh, sig) 'dimensioni foglio attuale
      'punti in twip
      Dim img_w As Int32 = Convert.ToInt32(fnw * 566.929133858)
      ' fnw and fnh, filled by Rel.DimensioniImmagine, are multiplied by 566.929133858, which is
      ' 1440/2.54, the twips per centimetre; a value of 10 thus gives 5669 twips.
      Dim img_h As Int32 = Convert.ToInt32(fnh * 566.929133858)
      'legge l'immagine e la trasforma in una sequenza di byte
      Dim relimg As Image, ms As New MemoryStream(), ibytes() As Byte
      ' The file is reloaded and re-encoded as PNG in memory whatever its original format, so
      ' \pngblip always matches the data.
      relimg = Image.FromFile(rimg.FileNomeCompleto())
      relimg.Save(ms, ImageFormat.Png)
      ' BitConverter gives pairs like AB-CD; removing the dashes leaves the plain hex RTF expects,
      ' two characters per byte.
      ibytes = ms.ToArray()
      '..converte i byte in stringa esadecimale
      Dim is_img As String = BitConverter.ToString(ibytes, 0).Replace("-", String.Empty)
      'codice RTF
      Dim txt As String
      ' \picw and \pich carry the pixel size, while \picwgoal and \pichgoal carry the display size
      ' in twips computed above; the scale stays at 100 percent.
      txt = "{\pict\pngblip\picscalex100\picscaley100" & _
            "\picw" & relimg.Width.ToString & "\pich" & relimg.Height.ToString & _
            "\picwgoal" & img_w.ToString & "\pichgoal" & img_h.ToString & "\hex " & _
            is_img & _
            "}"
      ' Both the image and the stream are released only after their values have been read.
      relimg.Dispose() : ms.Dispose()
      Return txt
   End Function
   'stili
   Private Function TestoStiTes(ByVal stxt As RelStileTes) As String
      ' Builds character formatting only. Each part is written only when its Usa flag is set, so
      ' an unset part keeps whatever the surrounding paragraph or group already has.
      Dim sb As New StringBuilder()
      'stile carattere: font
      If stxt.UsaCar Then
         ' Font indices refer to the \fonttbl in PreparaStili: 0 is Times New Roman, 1 Arial, 2
         ' Courier New and 3 Symbol. A name is matched by case-sensitive substring, and any
         ' unmatched name falls back to 0.
         Select Case stxt.CarTipo
            Case RelStileTes.RelCarTipo.Greco
               sb.Append("\f3")
            Case RelStileTes.RelCarTipo.Nome
               If stxt.CarNome.Contains("Roman") Then
                  sb.Append("\f0")
               ElseIf stxt.CarNome.Contains("Arial") Then
                  sb.Append("\f1")
               ElseIf stxt.CarNome.Contains("Courier") Then
                  sb.Append("\f2")
               Else
                  sb.Append("\f0")
               End If
            Case Else
               sb.Append("\f0")
         End Select
      End If
      'carattere altezza
      If stxt.UsaCarAltezza Then
         ' \fs is in half-points, so a height of 12 becomes \fs24.
         sb.Append("\fs" & CStr(2 * stxt.CarAltezza))
      End If
      'carattere colore
      If stxt.UsaCarColore Then
         sb.Append(String.Format("\cf{0}", IndiceColore(stxt.CarColore)))
      End If
      'grassetto
      If stxt.UsaGrassetto Then
         ' Bold and italic are written explicitly on or off, so a style can also cancel formatting
         ' set by a named style.
         sb.Append(If(stxt.Grassetto, "\b", "\b0"))
      End If
      'corsivo
      If stxt.UsaCorsivo Then
         sb.Append(If(stxt.Corsivo, "\i", "\i0"))
      End If
      'posizione
      If stxt.UsaPosizione Then
         ' Other position values write nothing.
         Select Case stxt.Posizione
            Case RelStileTes.RelPosTesto.Apice
               sb.Append("\super")
            Case RelStileTes.RelPosTesto.Pedice
               sb.Append("\sub")
            Case RelStileTes.RelPosTesto.Normale
               sb.Append("\nosupersub")
         End Select
      End If
      Return sb.ToString
   End Function
   Private Function TestoStiCel(ByVal t As RelStileCel) As String
      ' Builds the cell-definition part: vertical alignment from the combined alignment value,
      ' four borders and an optional background. Each unset border defaults to a single 10-twip
      ' line, and an explicit false writes \brdrnone.
      Dim sb As New StringBuilder()
      'allineamento posizione incolonnamento
      If t.UsaAllineamento Then
         Select Case t.Allineamento
            Case RelStileCel.RelAllCella.VCentroHCentro
               sb.Append("\clvertalc")
            Case RelStileCel.RelAllCella.VCentroHSinistra
               sb.Append("\clvertalc")
            Case RelStileCel.RelAllCella.VCentroHDestra
               sb.Append("\clvertalc")
            Case RelStileCel.RelAllCella.VAltoHCentro
               sb.Append("\clvertalt")
            Case RelStileCel.RelAllCella.VAltoHSinistra
               sb.Append("\clvertalt")
            Case RelStileCel.RelAllCella.VAltoHDestra
               sb.Append("\clvertalt")
            Case RelStileCel.RelAllCella.VBassoHCentro
               sb.Append("\clvertalb")
            Case RelStileCel.RelAllCella.VBassoHSinistra
               sb.Append("\clvertalb")
            Case RelStileCel.RelAllCella.VBassoHDestra
               sb.Append("\clvertalb")
         End Select
      Else
         sb.Append("\clvertalc")
      End If
      'riga sinistra
      If t.UsaRigaSin Then
         If t.RigaSin Then
            sb.Append("\clbrdrl\brdrs\brdrw10")
         Else
            sb.Append("\clbrdrl\brdrnone")
         End If
      Else
         sb.Append("\clbrdrl\brdrs\brdrw10")
      End If
      'riga sopra
      If t.UsaRigaSup Then
         If t.RigaSup Then
            sb.Append("\clbrdrt\brdrs\brdrw10")
         Else
            sb.Append("\clbrdrt\brdrnone")
         End If
      Else
         sb.Append("\clbrdrt\brdrs\brdrw10")
      End If
      'riga destra
      If t.UsaRigaDes Then
         If t.RigaDes Then
            sb.Append("\clbrdrr\brdrs\brdrw10")
         Else
            sb.Append("\clbrdrr\brdrnone")
         End If
      Else
         sb.Append("\clbrdrr\brdrs\brdrw10")
      End If
      'riga sotto
      If t.UsaRigaInf Then
         If t.RigaInf Then
            sb.Append("\clbrdrb\brdrs\brdrw10")
         Else
            sb.Append("\clbrdrb\brdrnone")
         End If
      Else
         sb.Append("\clbrdrb\brdrs\brdrw10")
      End If
      'sfondo colore
      If t.UsaSfoColore Then
         ' Background colour goes through the same colour-table index as text.
         sb.Append(String.Format("\clcbpat{0}", IndiceColore(t.SfoColore)))
      End If
      Return sb.ToString
   End Function
   Private Function TestoStiCelAllOr(ByVal t As RelStileCel) As String
      'allineamento orizzontale
      If t.UsaAllineamento Then
         ' Only the horizontal half of the combined alignment is used here. With no alignment set,
         ' or an unlisted value, the paragraph is justified.
         Select Case t.Allineamento
            Case RelStileCel.RelAllCella.VCentroHCentro
               Return "\qc"
            Case RelStileCel.RelAllCella.VCentroHSinistra
               Return "\ql"
            Case RelStileCel.RelAllCella.VCentroHDestra
               Return "\qr"
            Case RelStileCel.RelAllCella.VAltoHCentro
               Return "\qc"
            Case RelStileCel.RelAllCella.VAltoHSinistra
               Return "\ql"
            Case RelStileCel.RelAllCella.VAltoHDestra
               Return "\qr"
            Case RelStileCel.RelAllCella.VBassoHCentro
               Return "\qc"
            Case RelStileCel.RelAllCella.VBassoHSinistra
               Return "\ql"
            Case RelStileCel.RelAllCella.VBassoHDestra
               Return "\qr"
         End Select
      End If
      Return "\qj"
   End Function
   '-------------------------------------------------------------------------------------------------------
   '                                 interfaccia IRelScrittore 
   '-------------------------------------------------------------------------------------------------------
   Private ReadOnly Property InfoLivTitolo() As Int32 Implements IRelScrittore.InfoLivTitolo
      Get
         ' Returns 0 until ScriviTitolo has run for the current file.
         Return m_is_ult
      End Get
   End Property
   Private Sub PreparaStili(ByVal st As RelInsStili, ByVal ops As RelOpzScrittore) Implements IRelScrittore.PreparaStili
      ' Opens the file created by AvviaNuovo for append. The style tables are rebuilt from st, so
      ' a second call does not mix in old names, and duplicate names within one group make
      ' SortedList.Add throw ArgumentException.
      TXTApri(m_nf) : m_st_par.Clear() : m_st_tab.Clear() : m_st_img.Clear()
      'carica gli strimg degli stili
      Dim ind As Int32
      ' paragrafo
      For ind = 0 To st.StiParNumero - 1
         ' Paragraph, table and image styles each keep only the TestoStiTes string of their
         ' StileTesto.
         m_st_par.Add(st.StiPar(ind).Nome, TestoStiTes(st.StiPar(ind).StileTesto))
      Next
      'tabella
      For ind = 0 To st.StiTabNumero - 1
         m_st_tab.Add(st.StiTab(ind).Nome, TestoStiTes(st.StiTab(ind).StileTesto))
      Next
      'immagine
      For ind = 0 To st.StiImgNumero - 1
         m_st_img.Add(st.StiImg(ind).Nome, TestoStiTes(st.StiImg(ind).StileTesto))
      Next
      'head
      m_tout.WriteLine("{\rtf\ansi\ansicpg1252\uc1")
      ' \deff0 makes font 0 the default font.
      m_tout.WriteLine("\deff0\stshfloch0\stshfhich0")
      'font table
      m_tout.WriteLine("{\fonttbl{\f0\froman\fcharset0\fprq2 Times New Roman;}{\f1\fswiss\fcharset0\fprq2 Arial;}{\f2\fmodern\fcharset0\fprq1 Courier New;}{\f3\ftech\fcharset2\fprq2 Symbol;}}")
      'colori
      m_tout.WriteLine("{\colortbl;\red0\green0\blue0;\red0\green0\blue255;\red0\green255\blue255;\red0\green255\blue0;\red255\green0\blue255;\red255\green0\blue0;\red255\green255\blue0;\red255\green255\blue255;\red0\green0\blue128;\red0\green128\blue128;\red0\green128\blue0;\red128\green0\blue128;\red128\green0\blue0;\red128\green128\blue0;\red105\green105\blue105;\red128\green128\blue128;\red211\green211\blue211;}")
      'style sheet---------------------------------------------------------------------------------------------------------------------------------------------------------
      m_tout.Write("{\stylesheet")
      ' The stylesheet defines Normal as \s0 and heading 1–9 as \s1–\s9. ScriviTitolo writes the
      ' same paragraph properties inline, so the two must be changed together.
      m_tout.Write("{\ql \li0\ri0\widctlpar\wrapdefault\faauto\adjustright\rin0\lin0\itap0 \snext0 Normal;}")
      m_tout.Write("{\s1" & _
            "\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel0\adjustright\rin0\lin0\itap0 \b\f0\fs32\kerning32" & _
            " \sbasedon0 \snext0 heading 1;}")

      m_tout.Write("{\s2" & _
            "\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel1\adjustright\rin0\lin0\itap0 \b\i\f0\fs28" & _
            " \sbasedon0 \snext0 heading 2;}")

      m_tout.Write("{\s3" & _
            "\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel2\adjustright\rin0\lin0\itap0 \b\f0\fs26" & _
            " \sbasedon0 \snext0 heading 3;}")

      m_tout.Write("{\s4" & _
            "\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel3\adjustright\rin0\lin0\itap0 \b\f0\fs28" & _
            " \sbasedon0 \snext0 heading 4;}")

      m_tout.Write("{\s5" & _
            "\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel4\adjustright\rin0\lin0\itap0 \b\i\f0\fs26" & _
            " \sbasedon0 \snext0 heading 5;}")

      m_tout.Write("{\s6" & _
            "\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel5\adjustright\rin0\lin0\itap0 \b\f0\fs22" & _
            " \sbasedon0 \snext0 heading 6;}")

      m_tout.Write("{\s7" & _
            "\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel6\adjustright\rin0\lin0\itap0 \f0\fs24" & _
            " \sbasedon0 \snext0 heading 7;}")

      m_tout.Write("{\s8" & _
            "\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel7\adjustright\rin0\lin0\itap0 \i\f0\fs24" & _
            " \sbasedon0 \snext0 heading 8;}")

      m_tout.Write("{\s9" & _
            "\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto" & _
            "\outlinelevel8\adjustright\rin0\lin0\itap0 \f0\fs22" & _
            " \sbasedon0 \snext0 heading 9;}")
      m_tout.WriteLine("}")
      'info sul documento----------------------------------------------------------------------------------------------------------------------------------------------------
      Dim dtn As Date = DateTime.Now
      ' The info group records a fixed title and author, plus the creation time to the minute,
      ' taken from the local clock at this call.
      m_tout.Write("{\info")
      m_tout.Write("{\title Relazione}{\author mideVan}{\operator mideVan}")
      m_tout.Write("{")
      m_tout.Write(String.Format("\creatim\yr{0}\mo{1}\dy{2}\hr{3}\min{4}", dtn.Year, dtn.Month, dtn.Day, dtn.Hour, dtn.Minute))
      m_tout.Write("}")
      m_tout.WriteLine("}")
      ' \viewkind1 asks the reader to open the document in page layout view.
      m_tout.WriteLine("\viewkind1")
      ' The header must be written out and closed before ApriCorpo reopens the file; a failed
      ' close becomes an IOException naming the file.
      If Not TXTChiudi() Then
         Throw New IOException("Scrittura non completata: " & m_nf)
      End If
   End Sub
   Private Sub ApriCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ApriCorpo
      ' Reopens for append; the body goes inside the outer group still open from PreparaStili.
      TXTApri(m_nf)
   End Sub
   Private Sub ScriviCopertina(ByVal c As RelCopertina, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviCopertina
      'titolo principale
      If c.TitUsa Then
         ' Each title, subtitle and text paragraph is centred with \qc before the shared paragraph
         ' writer adds its style, and \pard resets paragraph settings between entries.
         Dim itit As Int32
         For itit = 0 To c.TitNumeroTesti - 1
            m_tout.WriteLine()
            m_tout.Write("\pard\plain \qc ")
            RelScriviParagrafo(c.TitLeggiInd(itit))
         Next
      End If
      'sotto titolo
      If c.STitUsa Then
         Dim istit As Int32
         For istit = 0 To c.STitNumeroTesti - 1
            m_tout.WriteLine()
            m_tout.Write("\pard\plain \qc ")
            RelScriviParagrafo(c.STitLeggiInd(istit))
         Next
      End If
      'immagine
      If c.ImgUsa Then
         ' No \pard is written here because RelScriviImmagine starts its own centred paragraph.
         m_tout.WriteLine()
         RelScriviImmagine(c.ImgImmagine)
      End If
      'testo
      If c.TesUsa Then
         Dim ites As Int32
         For ites = 0 To c.TesNumeroTesti - 1
            m_tout.WriteLine()
            m_tout.Write("\pard\plain \qc ")
            RelScriviParagrafo(c.TesLeggiInd(ites))
         Next
      End If
      'fine copertina
      m_tout.WriteLine()
      ' An empty paragraph followed by \sect ends the cover as its own section, and \sectd resets
      ' the new section's settings.
      m_tout.Write("\pard\plain ")
      m_tout.Write("\par")
      m_tout.WriteLine("\sect\sectd \ltrsect\linex0\headery708\footery708\colsx708\endnhere\sectlinegrid360\sectdefaultcl\sftnbj")
   End Sub
   Private Sub ScriviTitolo(ByVal t As RelETitolo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTitolo
      m_tout.WriteLine()
      m_tout.Write("\pard\plain ")
      ' Levels 1 to 9 write the same properties as the matching stylesheet heading. Any other
      ' level writes no style, so the title stays a plain paragraph, yet m_is_ult still records
      ' that level.
      Select Case t.Livello
         Case 1
            m_tout.Write("\ltrpar\s1\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto\outlinelevel0\adjustright\rin0\lin0\itap0 \b\f0\fs32\kerning32 ")
         Case 2
            m_tout.Write("\ltrpar\s2\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto\outlinelevel1\adjustright\rin0\lin0\itap0 \b\i\f0\fs28 ")
         Case 3
            m_tout.Write("\ltrpar\s3\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto\outlinelevel2\adjustright\rin0\lin0\itap0 \b\f0\fs26 ")
         Case 4
            m_tout.Write("\ltrpar\s4\ql \li0\ri0\sb240\sa60\keepn\widctlpar\wrapdefault\faauto\outlinelevel3\adjustright\rin0\lin0\itap0 \b\f0\fs28 ")
         Case 5
            m_tout.Write("\ltrpar\s5\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto\outlinelevel4\adjustright\rin0\lin0\itap0 \b\i\f0\fs26 ")
         Case 6
            m_tout.Write("\ltrpar\s6\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto\outlinelevel5\adjustright\rin0\lin0\itap0 \b\f0\fs22 ")
         Case 7
            m_tout.Write("\ltrpar\s7\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto\outlinelevel6\adjustright\rin0\lin0\itap0 \f0\fs24 ")
         Case 8
            m_tout.Write("\ltrpar\s8\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto\outlinelevel7\adjustright\rin0\lin0\itap0 \i\f0\fs24 ")
         Case 9
            m_tout.Write("\ltrpar\s9\ql \li0\ri0\sb240\sa60\widctlpar\wrapdefault\faauto\outlinelevel8\adjustright\rin0\lin0\itap0 \f0\fs22 ")
      End Select
      ' The title text is escaped and grouped so its content is read as text inside the heading
      ' paragraph.
      m_tout.Write("{")
      m_tout.Write(TestoStringa(t.Stringa))
      m_tout.Write("}")
      m_tout.Write("\par")
      'interfaccia
      m_is_ult = t.Livello
   End Sub
   Private Sub ScriviParagrafo(ByVal p As RelEParagrafo, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviParagrafo
      m_tout.WriteLine()
      ' Resets paragraph and character settings before the shared writer adds style and content.
      m_tout.Write("\pard\plain ")
      RelScriviParagrafo(p)
   End Sub
   Private Sub ScriviTabella(ByVal t As RelETabella, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviTabella
      ' No reset is written here because each cell starts its own \pard\intbl.
      RelScriviTabella(t)
   End Sub
   Private Sub ScriviImmagine(ByVal i As RelEImmagine, ByVal ops As RelOpzScrittore) Implements IRelScrittore.ScriviImmagine
      m_tout.WriteLine() : RelScriviImmagine(i)
   End Sub
   Private Sub ChiudiCorpo(ByVal ops As RelOpzScrittore) Implements IRelScrittore.ChiudiCorpo
      ' Closes the outer group opened by PreparaStili; without it the braces in the file do not
      ' balance.
      m_tout.WriteLine("}")
      ' A failed close is reported as an IOException, since the written data may not have reached
      ' the file.
      If Not TXTChiudi() Then
         Throw New IOException("Scrittura non completata: " & m_nf)
      End If
   End Sub
End Class
