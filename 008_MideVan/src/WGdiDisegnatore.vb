Imports System.Drawing

''' <summary>
''' Disegnatore GDI+ del CAD: lega una Graphics, le unita' di misura delle figure e dei testi
''' (WGdi.UnitaMisura) e un'area in pixel. Le coordinate passate ai metodi di disegno sono quelle
''' del disegnatore: origine nel pixel indicato alla costruzione, y verso l'alto, unita'
''' UnitaMisura.Coordinate. I metodi delegano alle funzioni del modulo WGdi.
''' </summary>
Public Class WGdiDisegnatore

    Private m_g As Graphics                 'Contesto grafico
    Private m_um As WGdi.UnitaMisura        'Unita' delle figure e dei testi
    Private m_area As Rectangle             'Area di disegno in pixel
    Private m_ori As Point                  'Origine delle coordinate in pixel
    Private m_cs As WGdi.CambiaSisRif       'Sistema di riferimento del disegnatore
    Private m_csf As Color = Color.White    'Colore dello sfondo

#Region "Costruttori"
    ''' <summary>
    ''' Area di larpix x altpix pixel con l'origine nel vertice in basso a sinistra
    ''' </summary>
    Public Sub New(ByVal g As Graphics, ByVal um As WGdi.UnitaMisura, ByVal larpix As Integer, ByVal altpix As Integer)
        Me.New(g, um, New Rectangle(0, 0, larpix, altpix), New Point(0, altpix))
    End Sub

    ''' <summary>
    ''' Area di disegno area (in pixel) con l'origine delle coordinate nel pixel ori
    ''' </summary>
    Public Sub New(ByVal g As Graphics, ByVal um As WGdi.UnitaMisura, ByVal area As Rectangle, ByVal ori As Point)
        m_g = g
        m_um = um
        m_area = area
        m_ori = ori
        If g IsNot Nothing Then m_cs = New WGdi.CambiaSisRif(g, ori.X, ori.Y, um.Coordinate)
    End Sub
#End Region

#Region "Proprieta'"
    ''' <summary>Contesto grafico (impostarlo ricalcola il sistema di riferimento)</summary>
    Public Property GC() As Graphics
        Get
            Return m_g
        End Get
        Set(ByVal value As Graphics)
            m_g = value
            If value IsNot Nothing Then m_cs = New WGdi.CambiaSisRif(value, m_ori.X, m_ori.Y, m_um.Coordinate)
        End Set
    End Property

    ''' <summary>Area di disegno in pixel</summary>
    Public Property PixArea() As Rectangle
        Get
            Return m_area
        End Get
        Set(ByVal value As Rectangle)
            m_area = value
        End Set
    End Property

    Public Property ColoreSfondo() As Color
        Get
            Return m_csf
        End Get
        Set(ByVal value As Color)
            m_csf = value
        End Set
    End Property

    ''' <summary>Limiti dell'area di disegno nelle coordinate del disegnatore</summary>
    Public Sub PixAreaLimiti(ByRef xmi As Double, ByRef ymi As Double, ByRef xma As Double, ByRef yma As Double)
        Dim p0 As PointF = PuntoDaGCPix(m_area.Left, m_area.Bottom)
        Dim p1 As PointF = PuntoDaGCPix(m_area.Right, m_area.Top)
        xmi = Math.Min(p0.X, p1.X) : xma = Math.Max(p0.X, p1.X)
        ymi = Math.Min(p0.Y, p1.Y) : yma = Math.Max(p0.Y, p1.Y)
    End Sub
#End Region

#Region "Trasformazioni"
    ''' <summary>Da pixel del disegnatore (y verso l'alto) a pixel della Graphics</summary>
    Public Function TrasformaInGCPix(ByVal p As Point) As Point
        Return m_cs.TrasformaInGCPix(p)
    End Function
    Public Function TrasformaInGCPix(ByVal x As Integer, ByVal y As Integer) As Point
        Return m_cs.TrasformaInGCPix(x, y)
    End Function
    ''' <summary>Da pixel della Graphics a pixel del disegnatore (y verso l'alto)</summary>
    Public Function TrasformaDaGCPix(ByVal x As Integer, ByVal y As Integer) As Point
        Return m_cs.TrasformaDaGCPix(x, y)
    End Function

    'Pixel della Graphics in coordinate del disegnatore
    Private Function PuntoDaGCPix(ByVal x As Integer, ByVal y As Integer) As PointF
        Return WGdi.PuntoInUnita(m_cs.TrasformaDaGCPix(x, y), m_g, m_um.Coordinate)
    End Function

    'Punti del disegnatore in coordinate della Graphics
    Private Function InGC(ByVal pt() As PointF) As PointF()
        Dim r(pt.Length - 1) As PointF
        For i As Integer = 0 To pt.Length - 1
            r(i) = m_cs.TrasformaInGC(pt(i))
        Next
        Return r
    End Function
#End Region

#Region "Penne, pennelli, font"
    Public Function CreaPennaColore(ByVal col As Color, ByVal spe As Single) As Pen
        Return WGdi.CreaPennaColore(col, spe)
    End Function
    Public Function CreaPennaColore(ByVal col As Color, ByVal spe As Single, ByVal ttr As Drawing2D.DashStyle, Optional ByVal dtr() As Single = Nothing) As Pen
        Return WGdi.CreaPennaColore(col, spe, ttr, dtr)
    End Function
    Public Function CreaPennaPennello(ByVal spe As Single, ByVal br As Brush) As Pen
        Return WGdi.CreaPennaPennello(spe, br)
    End Function
    Public Function CreaPennaPennello(ByVal spe As Single, ByVal br As Brush, ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single) As Pen
        Return WGdi.CreaPennaPennello(spe, br, ttr, dtr)
    End Function
    Public Function CreaPennelloColore(ByVal col As Color) As Brush
        Return WGdi.CreaPennelloColore(col)
    End Function
    Public Function CreaPennelloMotivo(ByVal hs As Drawing2D.HatchStyle, ByVal col As Color) As Brush
        Return WGdi.CreaPennelloMotivo(hs, col)
    End Function
    Public Function CreaPennelloMotivo(ByVal hs As Drawing2D.HatchStyle, ByVal colfg As Color, ByVal colbg As Color) As Brush
        Return WGdi.CreaPennelloMotivo(hs, colfg, colbg)
    End Function
    Public Function CreaPennelloImmagine(ByVal img As Image) As Brush
        Return WGdi.CreaPennelloImmagine(img)
    End Function
    ''' <summary>Pennello a immagine posizionato in (x, y) del disegnatore, scala s e angolo a (gradi)</summary>
    Public Function CreaPennelloImmagine(ByVal img As Image, ByVal x As Single, ByVal y As Single, ByVal s As Single, ByVal a As Single) As Brush
        Dim p As PointF = m_cs.TrasformaInGC(x, y)
        Return WGdi.CreaPennelloImmagine(img, p.X, p.Y, s, a)
    End Function
    ''' <summary>Sfumatura lineare tra due punti del disegnatore</summary>
    Public Function CreaPennelloGradLin(ByVal x0 As Single, ByVal y0 As Single, ByVal c0 As Color, ByVal x1 As Single, ByVal y1 As Single, ByVal c1 As Color) As Brush
        Dim p0 As PointF = m_cs.TrasformaInGC(x0, y0)
        Dim p1 As PointF = m_cs.TrasformaInGC(x1, y1)
        Return WGdi.CreaPennelloGradLin(p0.X, p0.Y, c0, p1.X, p1.Y, c1)
    End Function
    ''' <summary>Font di altezza alt nell'unita' dei testi</summary>
    Public Function CreaFont(ByVal nf As String, ByVal alt As Single) As Font
        Return WGdi.CreaFont(nf, alt, m_um.Testo)
    End Function
    Public Function CreaFont(ByVal nf As String, ByVal alt As Single, ByVal gras As Boolean, ByVal cors As Boolean, ByVal sotln As Boolean) As Font
        Return WGdi.CreaFont(nf, alt, m_um.Testo, gras, cors, sotln)
    End Function
    Public Function CreaStringFormat(ByVal alor As Integer, ByVal alve As Integer, ByVal tla As Boolean) As StringFormat
        Return WGdi.CreaStringFormat(alor, alve, tla)
    End Function
#End Region

#Region "Disegno"
    Public Sub Linea(ByVal pn As Pen, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        WGdi.Linea(m_g, m_cs, pn, x0, y0, x1, y1)
    End Sub
    ''' <summary>Arco antiorario di centro (xc,yc) da (x0,y0) a (x1,y1)</summary>
    Public Sub Arco(ByVal pn As Pen, ByVal xc As Double, ByVal yc As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        WGdi.Arco(m_g, m_cs, pn, xc, yc, x0, y0, x1, y1)
    End Sub
    Public Sub CerchioBordo(ByVal pn As Pen, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
        WGdi.CerchioBordo(m_g, m_cs, pn, xc, yc, dia)
    End Sub
    Public Sub CerchioPieno(ByVal br As Brush, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
        WGdi.CerchioPieno(m_g, m_cs, br, xc, yc, dia)
    End Sub
    Public Sub Cerchio(ByVal pn As Pen, ByVal br As Brush, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
        WGdi.Cerchio(m_g, m_cs, pn, br, xc, yc, dia)
    End Sub
    Public Sub RettangoloPieno(ByVal br As Brush, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        WGdi.RettangoloPieno(m_g, m_cs, br, x0, y0, x1, y1)
    End Sub
    Public Sub Polilinea(ByVal pn As Pen, ByVal pt() As PointF)
        WGdi.PolilineaGC(m_g, m_cs.Unita, pn, InGC(pt))
    End Sub
    Public Sub PoligonoBordo(ByVal pn As Pen, ByVal pt() As PointF)
        WGdi.PoligonoBordoGC(m_g, m_cs.Unita, pn, InGC(pt))
    End Sub
    Public Sub PoligonoPieno(ByVal br As Brush, ByVal pt() As PointF)
        WGdi.PoligonoPienoGC(m_g, m_cs.Unita, br, InGC(pt))
    End Sub
    Public Sub TriangoloSfumato(ByVal x1 As Double, ByVal y1 As Double, ByVal col1 As Color, ByVal x2 As Double, ByVal y2 As Double, ByVal col2 As Color, ByVal x3 As Double, ByVal y3 As Double, ByVal col3 As Color)
        WGdi.TriangoloSfumato(m_g, m_cs, x1, y1, col1, x2, y2, col2, x3, y3, col3)
    End Sub
    Public Sub TriangoloPieno(ByVal br As Brush, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        WGdi.TriangoloPieno(m_g, m_cs, br, x1, y1, x2, y2, x3, y3)
    End Sub
    Public Sub TriangoloBordo(ByVal pn As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        WGdi.TriangoloBordo(m_g, m_cs, pn, x1, y1, x2, y2, x3, y3)
    End Sub
    Public Sub QuadrilateroSfumato(ByVal x1 As Double, ByVal y1 As Double, ByVal col1 As Color, ByVal x2 As Double, ByVal y2 As Double, ByVal col2 As Color,
                                   ByVal x3 As Double, ByVal y3 As Double, ByVal col3 As Color, ByVal x4 As Double, ByVal y4 As Double, ByVal col4 As Color)
        WGdi.QuadrilateroSfumato(m_g, m_cs, x1, y1, col1, x2, y2, col2, x3, y3, col3, x4, y4, col4)
    End Sub
    ''' <summary>Testo nel punto (x0,y0) ruotato di ang gradi</summary>
    Public Sub TestoPunto(ByVal fo As Font, ByVal sf As StringFormat, ByVal br_txt As Brush, ByVal br_sfo As Brush, ByVal pn_con As Pen,
                          ByVal x0 As Double, ByVal y0 As Double, ByVal ang As Double, ByVal s As String)
        WGdi.TestoPunto(m_g, m_cs, fo, sf, br_txt, br_sfo, pn_con, x0, y0, ang, s)
    End Sub
    ''' <summary>Testo nel rettangolo di base bas e altezza alt con vertice in basso a sinistra (x0,y0), ruotato di ang gradi</summary>
    Public Sub TestoRettangolo(ByVal fo As Font, ByVal sf As StringFormat, ByVal br_txt As Brush,
                               ByVal x0 As Double, ByVal y0 As Double, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double, ByVal s As String)
        WGdi.TestoRettangolo(m_g, m_cs, fo, sf, br_txt, x0, y0, bas, alt, ang, s)
    End Sub
#End Region

#Region "Testo"
    ''' <summary>Base e altezza del testo s nelle unita' delle coordinate</summary>
    Public Sub InfoTestoDimensioni(ByVal fo As Font, ByVal sf As StringFormat, ByVal s As String, ByRef bas As Double, ByRef alt As Double)
        WGdi.InfoTestoDimensioniGC(m_g, m_cs.Unita, fo, sf, s, bas, alt)
    End Sub
    ''' <summary>
    ''' Rettangolo occupato dal testo s posto nel punto p: vertice in basso a sinistra (x,y), base e
    ''' altezza, nelle coordinate del disegnatore
    ''' </summary>
    Public Sub InfoTestoDimensioni(ByVal fo As Font, ByVal sf As StringFormat, ByVal p As PointF, ByVal s As String,
                                   ByRef x As Double, ByRef y As Double, ByRef bas As Double, ByRef alt As Double)
        Dim r As RectangleF = WGdi.InfoTestoDimensioniGC(m_g, m_cs.Unita, fo, sf, m_cs.TrasformaInGC(p), s)
        Dim q As PointF = m_cs.TrasformaDaGC(r.Left, r.Bottom)
        x = q.X
        y = q.Y
        bas = r.Width
        alt = r.Height
    End Sub
    ''' <summary>Interlinea del font nelle unita' delle coordinate</summary>
    Public Function InfoTestoAltezza(ByVal fo As Font) As Double
        Return WGdi.InfoTestoAltezzaGC(m_g, m_cs.Unita, fo)
    End Function
#End Region

End Class
