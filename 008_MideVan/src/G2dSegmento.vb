' Models a bounded straight segment by its two endpoints m_p0 and m_p1, and fits it into the
' shared line interfaces for moving, transforming, measuring, intersecting and XML round-tripping.
' The geometry is delegated to static helpers on G2d. Each Interseca pair joins a Boolean
' overload, which only tests the helper's count, with an overload that appends the found points to
' a G2dInsPunti and returns that count. Intersection with an arbitrary IG2dLinea is resolved by
' passing the two endpoints to the other line's segment overload. The XML reader takes the
' children by position, first endpoint then second, matching the order the writer uses.
Imports System.Xml
<Serializable()> _
Partial Public NotInheritable Class G2dSegmento
    Implements IG2dLinea
    Implements IXmlConvertibile
    ' costruttori
    Public Sub New()
        ' The parameterless form gives a zero-length segment with both endpoints at G2dPunto.Zero.
        m_p0 = G2dPunto.Zero
        m_p1 = G2dPunto.Zero
    End Sub
    Public Sub New(ByVal e0 As G2dPunto, ByVal e1 As G2dPunto)
        Imposta(e0, e1)
    End Sub
    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        Imposta(x0, y0, x1, y1)
    End Sub
    ''' <summary>
    ''' Reads the endpoints through the properties of s, so passing Nothing fails with a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal s As G2dSegmento)
        m_p0 = s.p0
        m_p1 = s.p1
    End Sub
#Region "Proprietà"
    ' primo punto (Origine)
    Public Property p0 As G2dPunto
        Get
            Return m_p0
        End Get
        Set(ByVal value As G2dPunto)
            m_p0 = value
        End Set
    End Property
    ' secondo punto (Estremo)
    Public Property p1 As G2dPunto
        Get
            Return m_p1
        End Get
        Set(ByVal value As G2dPunto)
            m_p1 = value
        End Set
    End Property
    ' primo punto x
    Public Property xe0 As Double
        Get
            Return m_p0.x
        End Get
        Set(ByVal value As Double)
            m_p0.x = value
        End Set
    End Property
    ' primo punto y
    Public Property ye0 As Double
        Get
            Return m_p0.y
        End Get
        Set(ByVal value As Double)
            m_p0.y = value
        End Set
    End Property
    ' secondo punto x
    Public Property xe1 As Double
        Get
            Return m_p1.x
        End Get
        Set(ByVal value As Double)
            m_p1.x = value
        End Set
    End Property
    ' secondo punto y
    Public Property ye1 As Double
        Get
            Return m_p1.y
        End Get
        Set(ByVal value As Double)
            m_p1.y = value
        End Set
    End Property
#End Region
#Region "Metodi"
    ' imposta gli estremi
    Public Sub Imposta(ByVal e0 As G2dPunto, ByVal e1 As G2dPunto)
        m_p0 = e0
        m_p1 = e1
    End Sub
    Public Sub Imposta(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        ' Builds the two endpoints from the coordinate pairs and defers to the point overload.
        Imposta(New G2dPunto(x0, y0), New G2dPunto(x1, y1))
    End Sub
    ' trasla il segmento per il vettore v
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
        ' Both endpoints move by the same vector, so the length and direction are kept.
        m_p0.Somma(v)
        m_p1.Somma(v)
    End Sub
    ' ruota il segmento attorno al punto (x0, y0) di angolo teta
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
        ' Rotation becomes a G2dTrasf by teta about (x0, y0) and takes the same path as any other
        ' transformation.
        Dim tr As New G2dTrasf(teta, x0, y0)
        Trasforma(tr)
    End Sub
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
        ' Transforming both endpoints is enough, because the segment is fully defined by them.
        m_p0 = t.Trasforma(m_p0)
        m_p1 = t.Trasforma(m_p1)
    End Sub
#End Region
#Region "Implementazione di IG2dLinea"
    ' se la linea è limitata
    Public ReadOnly Property Limitato As Boolean Implements IG2dFigura.Limitato
        Get
            Return True
        End Get
    End Property
    ' determina il rettangolo che contine la linea
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        ' The box is built from the two endpoints, with Positivo set to True on the result.
        Return New G2dRett(m_p0, m_p1) With {.Positivo = True}
    End Function
    ' Punto della linea per il parametro t
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        ' t goes to the same helper as G2dRetta.Punto, with the endpoints as the span, so the
        ' parameter is relative to m_p0 and m_p1.
        Return G2d.PuntoSuSegmento(m_p0, m_p1, t)
    End Function
    ' i punti che la linea
    Private ReadOnly Property NumP As Integer Implements IG2dLinea.PcNum
        Get
            ' Both endpoints are control points, reached through PcVal with index 0 for m_p0 and
            ' index 1 for m_p1.
            Return 2
        End Get
    End Property
    Private Property Item(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            ' Any other index, whether negative or above 1, throws ErrIndiceInadattoException.
            Select Case i
                Case 0
                    Return m_p0
                Case 1
                    Return m_p1
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Get
        Set(ByVal value As G2dPunto)
            ' The setter keeps the same index rule and replaces one endpoint only.
            Select Case i
                Case 0
                    m_p0 = value
                Case 1
                    m_p1 = value
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Set
    End Property
    ' lunghezza della linea
    Public Function Lunghezza() As Double
        ' The helper's result is treated as a squared distance; for (0,0) to (3,4) it would be 25,
        ' which gives a length of 5.
        Return Math.Sqrt(G2d.DistanzaPuntoPunto2(m_p0, m_p1))
    End Function
    ' distanza tra il punto e la linea 
    Public Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
        ' Uses the same square-then-root pattern, but the distance is measured to the bounded
        ' segment rather than to its supporting line.
        Return Math.Sqrt(G2d.DistanzaPuntoSegmento2(p, m_p0, m_p1))
    End Function
    ' proiezione di un punto sulla linea
    Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        ' Unlike G2dRetta.Proietta, the helper's Boolean result is returned as is rather than a
        ' fixed True.
        Return G2d.ProiettaPuntoSuSegmento(m_p0, m_p1, p, ppr)
    End Function
    ' dice se la linea passata interseca la linea
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        ' IntersecaSegmenti fills two output points; any positive count means the segments meet.
        If G2d.IntersecaSegmenti(p0, p1, m_p0, m_p1, pis, pis2) > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        Dim num As Integer
        num = G2d.IntersecaSegmenti(p0, p1, m_p0, m_p1, pis, pis2)
        ' Counts 1 and 2 append the helper's computed points in order; any other count appends
        ' nothing and is returned unchanged.
        Select Case num
            Case 1
                ip.Aggiungi(pis)
            Case 2
                ip.Aggiungi(pis)
                ip.Aggiungi(pis2)
            Case Else
        End Select
        Return num
    End Function
    ' dice se la linea passata interseca una retta passante da pr ed avente vettore directore vr
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        ' rag selects the ray helper, which fills two output points, or the line helper, which
        ' fills one.
        If rag Then
            If G2d.IntersecaSegmentoRaggio(m_p0, m_p1, pr, vr, pis, pis2) > 0 Then
                Return True
            End If
        Else
            If G2d.IntersecaSegmentoRetta(m_p0, m_p1, pr, vr, pis) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        Dim num As Integer
        If rag Then
            num = G2d.IntersecaSegmentoRaggio(m_p0, m_p1, pr, vr, pis, pis2)
            ' The ray helper fills both pis and pis2, so count 2 appends two computed points.
            Select Case num
                Case 1
                    ip.Aggiungi(pis)
                Case 2
                    ip.Aggiungi(pis)
                    ip.Aggiungi(pis2)
                Case Else
            End Select
        Else
            num = G2d.IntersecaSegmentoRetta(m_p0, m_p1, pr, vr, pis)
            ' With an unbounded line, count 2 is recorded with this segment's own endpoints, since
            ' the line helper fills only one point.
            Select Case num
                Case 1
                    ip.Aggiungi(pis)
                Case 2
                    ip.Aggiungi(m_p0)
                    ip.Aggiungi(m_p1)
                Case Else
            End Select
        End If
        Return num
    End Function
    ' dice se la linea passata interseca l'arco
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        ' The arc is given by its centre c and endpoints p0 and p1; this segment is passed to the
        ' helper first.
        If G2d.IntersecaSegmentoArco(m_p0, m_p1, c, p0, p1, pis, pis2) > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pis As G2dPunto, pis2 As G2dPunto
        Dim num As Integer
        num = G2d.IntersecaSegmentoArco(m_p0, m_p1, c, p0, p1, pis, pis2)
        ' Counts 1 and 2 append one or both of the helper's points; other counts append nothing.
        Select Case num
            Case 1
                ip.Aggiungi(pis)
            Case 2
                ip.Aggiungi(pis)
                ip.Aggiungi(pis2)
            Case Else
        End Select
        Return num
    End Function
    ' dice se la linea passata interseca una linea generica
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        ' Double dispatch: this segment offers its endpoints to lin's segment overload, so lin
        ' does the geometry.
        Return lin.Interseca(m_p0, m_p1)
    End Function
    Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        ' lin appends any points it finds to ip, and its count is returned unchanged.
        Return lin.Interseca(m_p0, m_p1, ip)
    End Function
#End Region
#Region "Overrides"
    Private Function IIclonabile_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As G2dSegmento
        ' The clone holds the same endpoint field values as this segment.
        Return DirectCast(MemberwiseClone(), G2dSegmento)
    End Function
    ''' <summary>
    ''' Endpoint order matters, so a segment from A to B is not equal to one from B to A.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        If Not TypeOf (obj) Is G2dSegmento Then Return False
        With DirectCast(obj, G2dSegmento)
            If Not m_p0.Equals(.m_p0) Then Return False
            If Not m_p1.Equals(.m_p1) Then Return False
        End With
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As G2dSegmento, ByVal b As G2dSegmento) As Boolean
        ' The casts to Object avoid recursing into this operator. Two Nothing values are equal,
        ' and a Nothing on the right yields False through Equals.
        If CType(a, Object) Is Nothing Then
            Return CType(b, Object) Is Nothing
        End If
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As G2dSegmento, ByVal b As G2dSegmento) As Boolean
        Return Not (a = b)
    End Operator
#End Region
#Region "Dati membro privati"
    ''' <summary>
    ''' First endpoint (origin), index 0 in PcVal.
    ''' </summary>
    Private m_p0 As G2dPunto
    ''' <summary>
    ''' Second endpoint, index 1 in PcVal.
    ''' </summary>
    Private m_p1 As G2dPunto
#End Region
#Region "IXmlConvertibile"
    ' conversione in xml
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes versione 1.0, then the two endpoints as children, m_p0 first and m_p1 second,
        ' which is the order ConvertiDaXml reads them back in.
        wrt.WriteStartElement("G2dSegmento", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        m_p0.ConvertiInXml(wrt, ns_uri)
        m_p1.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub
    ' import da xml
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Only the local name is checked. versione must be the first attribute and must equal 1.0,
        ' otherwise an exception is thrown before either endpoint changes.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dSegmento" Then Throw New ErrXmlConvNomeElementoException("G2dSegmento", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G2dSegmento", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dSegmento", rdr.Value)
        ' Moving back to the element node makes Depth d refer to the G2dSegmento element.
        rdr.MoveToElement()

        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' An empty element leaves both endpoints unchanged.
        If rdr.Depth <= d Then Exit Sub
        Do
            ' Children are taken by position, so the first element becomes m_p0 whatever its name.
            If rdr.NodeType = XmlNodeType.Element Then
                m_p0.ConvertiDaXml(rdr, ns_uri)
                ' Skips ahead to the second element for m_p1. If the parent element closes first,
                ' only m_p0 has been updated.
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                Loop
                m_p1.ConvertiDaXml(rdr, ns_uri)

                ' The reader is handed to XmlConv.XmlEsciDaElemento with depth d, and the method
                ' returns so the loop reads no further.
                XmlConv.XmlEsciDaElemento(rdr, d)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > d
    End Sub
    ' nome xml
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' For example, prefix geo gives geo:G2dSegmento, while Nothing or an empty prefix gives
        ' the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dSegmento"
        End If
        Return ns_prefix & ":G2dSegmento"
    End Function
#End Region

End Class
