' Models an infinite straight line in the plane as a base point m_p plus a direction vector m_v,
' and fits it into the shared line interfaces for moving, transforming, intersecting and XML
' round-tripping. The geometry itself is handed to static helpers on G2d. Each Interseca pair
' follows one pattern: the Boolean overload only tests the helper's count, while the overload
' taking a G2dInsPunti appends the points found and returns that count. Intersection with an
' arbitrary IG2dLinea is resolved by passing this line's point and vector to the other object's
' line overload. The XML reader expects the children in the order the writer emits them: point,
' then vector.
Imports System.Xml

<Serializable()> _
Partial Public NotInheritable Class G2dRetta
    Implements IG2dLinea
    Implements IXmlConvertibile
    ''' <summary>
    ''' Both constructors store their values through Imposta, so construction and later re-setting
    ''' share one path.
    ''' </summary>
    Public Sub New(ByVal p As G2dPunto, ByVal v As G2dVettore)
        Imposta(p, v)
    End Sub
    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal u As Double, ByVal v As Double)
        Imposta(x0, y0, u, v)
    End Sub
#Region "Proprietà"
    Public Property p0 As G2dPunto
        Get
            Return m_p
        End Get
        Set(ByVal value As G2dPunto)
            m_p = value
        End Set
    End Property
    Public Property v0 As G2dVettore
        Get
            Return m_v
        End Get
        Set(ByVal value As G2dVettore)
            m_v = value
        End Set
    End Property
    ''' <summary>
    ''' The component properties act directly on the stored fields: xp0 and yp0 on m_p, uv0 and vv0
    ''' on m_v.
    ''' </summary>
    Public Property xp0 As Double
        Get
            Return m_p.x
        End Get
        Set(ByVal value As Double)
            m_p.x = value
        End Set
    End Property
    Public Property yp0 As Double
        Get
            Return m_p.y
        End Get
        Set(ByVal value As Double)
            m_p.y = value
        End Set
    End Property
    Public Property uv0 As Double
        Get
            Return m_v.u
        End Get
        Set(ByVal value As Double)
            m_v.u = value
        End Set
    End Property
    Public Property vv0 As Double
        Get
            Return m_v.v
        End Get
        Set(ByVal value As Double)
            m_v.v = value
        End Set
    End Property
#End Region
#Region "Metodi"
    Public Sub Imposta(ByVal p As G2dPunto, ByVal v As G2dVettore)
        m_p = p
        m_v = v
    End Sub
    ''' <summary>
    ''' Builds a point from (x0, y0) and a vector from (u, v), then defers to the point/vector
    ''' overload.
    ''' </summary>
    Public Sub Imposta(ByVal x0 As Double, ByVal y0 As Double, ByVal u As Double, ByVal v As Double)
        Imposta(New G2dPunto(x0, y0), New G2dVettore(u, v))
    End Sub
    ''' <summary>
    ''' Only the base point moves, because translating a line leaves its direction vector unchanged.
    ''' </summary>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
        m_p.Somma(v)
    End Sub
    ''' <summary>
    ''' Rotation is expressed as a G2dTrasf by teta about (x0, y0), so it follows the same path as
    ''' any other transformation.
    ''' </summary>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
        Dim tr As New G2dTrasf(teta, x0, y0)
        Trasforma(tr)
    End Sub
    ''' <summary>
    ''' Both the base point and the direction vector go through t, each by its own Trasforma
    ''' overload, so the line stays consistent after the transformation.
    ''' </summary>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
        m_p = t.Trasforma(m_p)
        m_v = t.Trasforma(m_v)
    End Sub
#End Region
#Region "Implementazione di IG2dLinea"
    ' true se la linea è di lunghezza finita, false se infinita
    Public ReadOnly Property Limitato As Boolean Implements IG2dFigura.Limitato
        Get
            Return False
        End Get
    End Property
    ' determina il rettangolo che contiene la linea
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        ' No finite box can hold an infinite line, so the unbounded rectangle is returned.
        Return G2dRett.Illimitato
    End Function
    ' Lunghezza della linea
    Public Function Lunghezza() As Double
        ' This is not part of the interface mapping; an unbounded line has infinite length.
        Return Double.PositiveInfinity
    End Function
    ' punto della linea per il parametro t
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        ' The second point is built from the base point and the direction vector. t goes unchanged
        ' to the same helper segments use, so its scale is set by the span from m_p to that point.
        Dim p0 As G2dPunto = m_p
        Dim p1 As New G2dPunto(m_p, m_v)
        Return G2d.PuntoSuSegmento(p0, p1, t)
    End Function
    ''' <summary>
    ''' Exposes a single control point, the base point; the direction vector cannot be reached
    ''' through PcVal.
    ''' </summary>
    Private ReadOnly Property NumP As Integer Implements IG2dLinea.PcNum
        Get
            Return 1
        End Get
    End Property
    Private Property Item(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            ' Index 0 is the only valid index; any other value, including a negative one, throws
            ' ErrIndiceInadattoException.
            Select Case i
                Case 0
                    Return m_p
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Get
        Set(ByVal value As G2dPunto)
            ' The setter keeps the same index rule and replaces only the base point, leaving the
            ' direction as it was.
            Select Case i
                Case 0
                    m_p = value
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Set
    End Property
    Public Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
        ' The helper's result is treated as a squared distance, so its square root gives the
        ' distance from p to the line through m_p along m_v.
        Return Math.Sqrt(G2d.DistanzaPuntoRetta2(p, m_p, m_v))
    End Function
    Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        ' The helper's own return value is ignored and True is returned in every case; the
        ' projection is whatever the helper writes into ppr.
        G2d.ProiettaPuntoSuRetta(m_p, m_v, p, ppr)
        Return True
    End Function
    ' intersezioni con un segmento
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pis As G2dPunto
        ' Any positive count from the helper means the segment meets the line.
        If G2d.IntersecaSegmentoRetta(p0, p1, m_p, m_v, pis) > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pis As G2dPunto
        Dim num As Integer
        num = G2d.IntersecaSegmentoRetta(p0, p1, m_p, m_v, pis)
        ' Count 1 appends the computed point. For count 2 the helper has only one output slot, so
        ' the segment endpoints p0 and p1 are appended instead. Any other count appends nothing
        ' but is still returned.
        Select Case num
            Case 1
                ip.Aggiungi(pis)
            Case 2
                ip.Aggiungi(p0)
                ip.Aggiungi(p1)
            Case Else
        End Select
        Return num
    End Function
    ' intesezione con una linea retta o raggio
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
        Dim pis As G2dPunto
        ' rag decides whether (pr, vr) is treated as a ray or as an unbounded line; both helpers
        ' receive the other figure first and this line second.
        If rag Then
            If G2d.IntersecaRaggioRetta(pr, vr, m_p, m_v, pis) > 0 Then
                Return True
            End If
        Else
            If G2d.IntersecaRette(pr, vr, m_p, m_v, pis) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
        Dim pis As G2dPunto
        Dim num As Integer
        If rag Then
            num = G2d.IntersecaRaggioRetta(pr, vr, m_p, m_v, pis)
        Else
            num = G2d.IntersecaRette(pr, vr, m_p, m_v, pis)
        End If
        ' As in the segment case, count 2 is recorded with the two base points pr and m_p rather
        ' than computed points, since both helpers fill a single output.
        Select Case num
            Case 1
                ip.Aggiungi(pis)
            Case 2
                ip.Aggiungi(pr)
                ip.Aggiungi(m_p)
            Case Else
        End Select
        Return num
    End Function
    ' intesezione con un arco
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pi0 As G2dPunto
        Dim pi1 As G2dPunto
        ' The arc is given by its centre c and endpoints p0 and p1; the helper can fill two
        ' points, but only the count is used here.
        If G2d.IntersecaRettaArco(m_p, m_v, c, p0, p1, pi0, pi1) > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pis0 As G2dPunto, pis1 As G2dPunto
        Dim num As Integer
        num = G2d.IntersecaRettaArco(m_p, m_v, c, p0, p1, pis0, pis1)
        ' Unlike the straight cases, count 2 appends the two points the helper computed, pis0 and
        ' pis1.
        Select Case num
            Case 1
                ip.Aggiungi(pis0)
            Case 2
                ip.Aggiungi(pis0)
                ip.Aggiungi(pis1)
            Case Else
        End Select
        Return num
    End Function
    ' intersezioni con un'altra linea
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        ' Double dispatch: this line offers itself to lin as a point and vector with rag False, so
        ' lin's own line overload does the geometry.
        Return lin.Interseca(m_p, m_v, False)
    End Function
    Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        ' lin appends any points it finds to ip in its own overload, and its count is returned
        ' unchanged.
        Return lin.Interseca(m_p, m_v, ip, False)
    End Function
#End Region
#Region "Ovverides"
    Private Function IIclonabile_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As G2dRetta
        ' The clone holds the same m_p and m_v field values as this line.
        Return DirectCast(MemberwiseClone(), G2dRetta)
    End Function
    ''' <summary>
    ''' Equality compares the stored representation, so the same geometric line stored with a
    ''' different base point or a scaled direction is not equal.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        If Not TypeOf (obj) Is G2dRetta Then Return False
        With DirectCast(obj, G2dRetta)
            If Not m_p.Equals(.m_p) Then Return False
            If Not m_v.Equals(.m_v) Then Return False
        End With
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As G2dRetta, ByVal b As G2dRetta) As Boolean
        ' The casts to Object avoid recursing into this operator. Two Nothing values are equal,
        ' and a Nothing on the right falls through to Equals, which returns False.
        If CType(a, Object) Is Nothing Then
            Return CType(b, Object) Is Nothing
        End If
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As G2dRetta, ByVal b As G2dRetta) As Boolean
        Return Not (a = b)
    End Operator
#End Region
#Region "Dati membro privati"
    ''' <summary>
    ''' Base point of the line, and also the only control point exposed through PcVal.
    ''' </summary>
    Private m_p As G2dPunto
    ''' <summary>
    ''' Direction vector; its length sets the parameter scale used by Punto.
    ''' </summary>
    Private m_v As G2dVettore
#End Region

#Region "IXmlConvertibile"
    ' conversione in xml
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes the element in namespace ns_uri with versione 1.0, then the point and the vector
        ' as child elements in that order, which ConvertiDaXml relies on.
        wrt.WriteStartElement("G2dRetta", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        m_p.ConvertiInXml(wrt, ns_uri)
        m_v.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub
    ' import da xml
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Only the local name is checked. versione must be the first attribute and must equal 1.0
        ' exactly; anything else throws before either field changes.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dRetta" Then Throw New ErrXmlConvNomeElementoException("G2dRetta", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G2dRetta", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dRetta", rdr.Value)
        ' Moving back to the element node makes Depth refer to the G2dRetta element itself before
        ' its children are read.
        rdr.MoveToElement()

        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' An element with no child content leaves both fields as they were.
        If rdr.Depth <= d Then Exit Sub
        Do
            ' Non-element nodes such as whitespace are skipped, and the first child element is
            ' read as the point whatever its name.
            If rdr.NodeType = XmlNodeType.Element Then
                m_p.ConvertiDaXml(rdr, ns_uri)
                ' After the point, nodes are skipped until the next element, which is taken as the
                ' vector. If the parent element closes first, the method returns with only the
                ' point updated.
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                Loop
                m_v.ConvertiDaXml(rdr, ns_uri)

                ' XmlConv.XmlEsciDaElemento receives the starting depth d, and the method returns
                ' at once so the outer loop reads no further.
                XmlConv.XmlEsciDaElemento(rdr, d)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > d
    End Sub
    ' nome xml
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' For example, prefix geo gives geo:G2dRetta, while Nothing or an empty prefix gives the
        ' bare name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dRetta"
        End If
        Return ns_prefix & ":G2dRetta"
    End Function
#End Region

End Class
