Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports Xunit
Imports MideVan

''' <summary>
''' Reports (008 Rel*). RelRelazione is behind the expiry check, so the tests begin behind it: they
''' build the parts it owns (styles, options, cover, elements) and hand them to each writer in the
''' order of RelRelazione.Esegui.
''' </summary>
Public Class CoreReportTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    ''' <summary>A line with the characters that RTF and HTML reserve.</summary>
    Private Const Riservati As String = "Dati in C:\lavori\lav001: qc < 10 MPa & Ed <= Rd"

    ''' <summary>The elements of a short report, as 012 Relazione builds them.</summary>
    Private Shared Function Elementi() As List(Of IRelElemento)
        Dim ele As New RelEInsElementi
        ele.Aggiungi(New RelETitolo("Verifica della mensola", 1))
        Dim par As New RelEParagrafo(ele)
        par.Inserisci("Luce di calcolo ")
        par.Inserisci(250.0, UMisGrandezza.Lunghezza, UMisSistema.SistemaSI, New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, 0))
        par.Inserisci(" ok", New RelStileTes(False, True))
        Dim tab As New RelETabella(ele)
        Dim rg As New RelTabRiga(tab)
        Dim ce As New RelTabCella(rg)
        ce.Inserisci("Classe = C25/30")
        ce = New RelTabCella(rg)
        ce.Inserisci("fck = 25")
        par = New RelEParagrafo(ele)
        par.Inserisci(Riservati)
        Dim l As New List(Of IRelElemento)
        For i As Integer = 0 To ele.Numero - 1
            l.Add(ele.Leggi(i))
        Next
        Return l
    End Function

    ''' <summary>What RelRelazione.Esegui does with its parts.</summary>
    Private Shared Sub Esegui(s As IRelScrittore)
        Dim ops As New RelOpzScrittore
        s.PreparaStili(New RelInsStili, ops)
        s.ApriCorpo(ops)
        For Each e As IRelElemento In Elementi()
            e.Esegui(s, New RelOpzRelazione, ops)
        Next
        s.ChiudiCorpo(ops)
    End Sub

    <Fact>
    Public Sub ReportIsWrittenInEachFormat()
        Dim dir As String = Path.Combine(TestRoot.Make(), "temp")

        Dim rtf As New RelScrRTF1p8
        rtf.AvviaNuovo(Path.Combine(dir, "rel"))
        Esegui(rtf)
        Dim t As String = File.ReadAllText(rtf.FileNomeCompleto)
        Assert.StartsWith("{\rtf\ansi", t)
        Assert.Contains("Verifica della mensola", t)
        Assert.Contains("{Luce di calcolo }{2.50}{\b\i0  ok}", t)
        Assert.Contains("Classe = C25/30", t)
        Assert.EndsWith("}", t.TrimEnd())
        ' A backslash is escaped, so a reader takes the text as written, not as a control word.
        Using rtb As New RichTextBox
            rtb.Rtf = t
            Assert.Contains(Riservati, rtb.Text)
        End Using

        Dim htm As New RelScrHTML4
        htm.AvviaNuovo(Path.Combine(dir, "relh.htm"))
        Esegui(htm)
        t = File.ReadAllText(htm.FileNomeCompletoHTML)
        Assert.Contains("Verifica della mensola", t)
        Assert.Contains("fck = 25", t)
        Assert.Contains("Dati in C:\lavori\lav001: qc &lt; 10 MPa &amp; Ed &lt;= Rd", t)
        Assert.EndsWith("</BODY>", t.TrimEnd())
        Assert.True(Directory.Exists(htm.FileNomeCompletoCartellaAllegati))

        Dim wml As New RelScrWordML2003
        wml.AvviaNuovo(Path.Combine(dir, "relw"))
        Esegui(wml)
        wml.FileSalvaEChiudi()
        Dim x As New Xml.XmlDocument
        x.Load(wml.FileNomeCompleto)
        Assert.Contains("Verifica della mensola", x.InnerText)
        Assert.Contains("Classe = C25/30", x.InnerText)
        Assert.Contains(Riservati, x.InnerText)

        Dim txt As New RelScrTxtFile
        txt.AvviaNuovo(Path.Combine(dir, "relt"))
        Esegui(txt)
        Assert.Equal({"", "VERIFICA DELLA MENSOLA", "", "Luce di calcolo 2.50 ok", "", "|Classe = C25/30|fck = 25|", "", Riservati},
                     File.ReadAllLines(txt.FileNomeCompleto))
    End Sub

    <Fact>
    Public Sub ReportAndDrawingClassesAreRefusedByTheExpiryCheck()
        ' The test host was linked long after 2020: every gated class refuses to be built.
        Assert.Throws(Of System.ComponentModel.LicenseException)(Function() New RelRelazione)
        Assert.Throws(Of System.ComponentModel.LicenseException)(Function() New CadDisegno)
        Assert.Throws(Of System.ComponentModel.LicenseException)(Function() New DXFLettoreLivelli)
        Assert.Throws(Of System.ComponentModel.LicenseException)(Function() New CtrMiniCad)
        ' Writing and reading a DXF go through the gated writer and reader; the refused read leaves
        ' the data as it was.
        Dim dati As New DXFDati
        Dim f As String = Path.Combine(TestRoot.Make(), "temp", "d.dxf")
        Assert.Throws(Of System.ComponentModel.LicenseException)(Sub() dati.ScriviFile(f))
        dati.AggiungiLayer(New Dxf.DXFLayer With {.Name = "A"})
        Assert.Throws(Of System.ComponentModel.LicenseException)(Sub() dati.LeggiFile(f, False))
        Assert.Equal(1, dati.NumeroLayer)
    End Sub

    <Fact>
    Public Sub PictureSavedByTheCodeAsJpegIsSizedInTheReport()
        ' Rel.vb saves the cover logo as JPEG; libgdiplus writes JPEGs with no density, reads 0 dpi
        ' back, and the RTF writer's size in twips overflowed. A picture stating no resolution is
        ' taken at 96 dpi, as GDI+ on Windows reads it.
        Dim dir As String = Path.Combine(TestRoot.Make(), "temp")
        Dim nf As String = Path.Combine(dir, "logo.jpg")
        App.LogoCdmQuadrato().Save(nf, Drawing.Imaging.ImageFormat.Jpeg)
        Dim img As New RelEImmagine()
        img.ImgAssegna(nf, RelImmagine.RelImgFormato.Jpg)
        Dim rtf As New RelScrRTF1p8
        rtf.AvviaNuovo(Path.Combine(dir, "relimg"))
        Dim s As IRelScrittore = rtf
        Dim ops As New RelOpzScrittore
        s.PreparaStili(New RelInsStili, ops)
        s.ApriCorpo(ops)
        DirectCast(img, IRelElemento).Esegui(s, New RelOpzRelazione, ops)
        s.ChiudiCorpo(ops)
        Dim px As Integer
        Using logo As Drawing.Image = Drawing.Image.FromFile(nf)
            px = logo.Width
        End Using
        Assert.Contains("\picwgoal" & Math.Round(px * 1440 / 96.0).ToString(CultureInfo.InvariantCulture), File.ReadAllText(rtf.FileNomeCompleto))

        ' WordML states the size in mm in a VML style, which takes a decimal point whatever the
        ' locale the program runs under (here the Italian one, with the decimal comma).
        Dim wml As New RelScrWordML2003
        wml.AvviaNuovo(Path.Combine(dir, "relimgw"))
        s = wml
        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        Try
            s.PreparaStili(New RelInsStili, ops)
            s.ApriCorpo(ops)
            DirectCast(img, IRelElemento).Esegui(s, New RelOpzRelazione, ops)
            s.ChiudiCorpo(ops)
            wml.FileSalvaEChiudi()
        Finally
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        End Try
        Dim x As New Xml.XmlDocument
        x.Load(wml.FileNomeCompleto)
        Dim stile As String = x.GetElementsByTagName("shape", "urn:schemas-microsoft-com:vml")(0).Attributes("style").Value
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(stile, "^width:(\d+\.\d\d)mm;height:\d+\.\d\dmm$")
        Assert.True(m.Success, stile)
        Assert.Equal(px * 25.4 / 96.0, Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture), 2)
    End Sub

End Class
