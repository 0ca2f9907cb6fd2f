Imports System.Xml

''' <summary>
''' Funzione lineare a tratti per punti (x crescenti), con prolungamento agli estremi a scelta.
''' </summary>
<Serializable()> Public NotInheritable Class MatFunLineaSpezzata
    Implements MatFun.IMatFunzione, ICloneable, IXmlConvertibile

    ''' <summary>Comportamento fuori dall'intervallo dei punti.</summary>
    Public Enum OpzioniEstremo
        ''' <summary>Nessun prolungamento: fuori dall'intervallo il valore è NaN.</summary>
        NoEstremo = 0
        ''' <summary>Il valore resta costante, pari a quello del punto estremo.</summary>
        Costante = 1
        ''' <summary>Vale il valore del punto adiacente (l'estremo).</summary>
        ValoreAdiacente = 2
    End Enum

    ''' <summary>
    ''' m_x and m_y are parallel lists in which index i is one point; every mutator below changes
    ''' both at the same index, so their counts stay equal. Valore and CalcolaX expect x ascending,
    ''' and nothing in this class sorts or checks that order.
    ''' </summary>
    Private m_x As New List(Of Double)
    Private m_y As New List(Of Double)
    ''' <summary>
    ''' End options for x below the first point (m_oi) and above the last one (m_os). Both start as
    ''' NoEstremo, so a new curve gives NaN outside its range.
    ''' </summary>
    Private m_oi As OpzioniEstremo = OpzioniEstremo.NoEstremo
    Private m_os As OpzioniEstremo = OpzioniEstremo.NoEstremo

    Public Sub New()
    End Sub

    ''' <summary>Crea n punti nulli con le opzioni di estremo date.</summary>
    Public Sub New(ByVal n As Integer, ByVal oi As OpzioniEstremo, ByVal os As OpzioniEstremo)
        ' With n zero or negative the loop adds nothing and the curve starts empty.
        For i As Integer = 0 To n - 1
            m_x.Add(0.0R) : m_y.Add(0.0R)
        Next
        m_oi = oi
        m_os = os
    End Sub

    Public Property OpzEstremoInferiore As OpzioniEstremo
        Get
            Return m_oi
        End Get
        Set(ByVal value As OpzioniEstremo)
            m_oi = value
        End Set
    End Property

    Public Property OpzEstremoSuperiore As OpzioniEstremo
        Get
            Return m_os
        End Get
        Set(ByVal value As OpzioniEstremo)
            m_os = value
        End Set
    End Property

    Public ReadOnly Property Numero As Integer
        Get
            Return m_x.Count
        End Get
    End Property

    ''' <summary>
    ''' Get builds a new pair from the two lists. Set writes both coordinates at i, and the lists
    ''' throw if i is out of range.
    ''' </summary>
    Public Property Punto(ByVal i As Integer) As GenCoppiaStr(Of Double, Double)
        Get
            Return New GenCoppiaStr(Of Double, Double)(m_x(i), m_y(i))
        End Get
        Set(ByVal value As GenCoppiaStr(Of Double, Double))
            m_x(i) = value.Ele1
            m_y(i) = value.Ele2
        End Set
    End Property

    Public Property PuntoX(ByVal i As Integer) As Double
        Get
            Return m_x(i)
        End Get
        Set(ByVal value As Double)
            m_x(i) = value
        End Set
    End Property

    Public Property PuntoY(ByVal i As Integer) As Double
        Get
            Return m_y(i)
        End Get
        Set(ByVal value As Double)
            m_y(i) = value
        End Set
    End Property

    Public Sub PuntoAggiungi(ByVal x As Double, ByVal y As Double)
        m_x.Add(x) : m_y.Add(y)
    End Sub

    ''' <summary>
    ''' Later points shift up by one. The caller must pick i so that x stays ascending.
    ''' </summary>
    Public Sub PuntoInserisci(ByVal i As Integer, ByVal x As Double, ByVal y As Double)
        m_x.Insert(i, x) : m_y.Insert(i, y)
    End Sub

    Public Sub PuntoElimina(ByVal i As Integer)
        m_x.RemoveAt(i) : m_y.RemoveAt(i)
    End Sub

    ''' <summary>Elimina l'ultimo punto.</summary>
    Public Sub PuntoRimuovi()
        ' On an empty curve this does nothing instead of throwing.
        If m_x.Count > 0 Then PuntoElimina(m_x.Count - 1)
    End Sub

    Public Sub Svuota()
        m_x.Clear() : m_y.Clear()
    End Sub

    ''' <summary>Valore in x, interpolato linearmente fra i punti.</summary>
    Public Function Valore(ByVal x As Double) As Double Implements MatFun.IMatFunzione.Valore
        Dim n As Integer = m_x.Count
        ' With no points every x gives NaN, whatever the end options are.
        If n = 0 Then Return Double.NaN
        ' Any option other than NoEstremo returns the end ordinate, so Costante and
        ' ValoreAdiacente give the same result here.
        If x < m_x(0) Then Return If(m_oi = OpzioniEstremo.NoEstremo, Double.NaN, m_y(0))
        If x > m_x(n - 1) Then Return If(m_os = OpzioniEstremo.NoEstremo, Double.NaN, m_y(n - 1))
        ' The first segment whose right end is at or beyond x is used. Example with points (0,0)
        ' and (2,10) and x = 0.5: i = 1, dx = 2, so the result is 0 + 10 * 0.5 / 2 = 2.5.
        For i As Integer = 1 To n - 1
            If x <= m_x(i) Then
                Dim dx As Double = m_x(i) - m_x(i - 1)
                ' A zero-width segment (repeated x) returns the right point's ordinate and avoids
                ' a division by zero.
                If dx = 0.0R Then Return m_y(i)
                Return m_y(i - 1) + (m_y(i) - m_y(i - 1)) * (x - m_x(i - 1)) / dx
            End If
        Next
        ' Reached only when none of the comparisons above holds, for example when x is NaN.
        Return m_y(n - 1)
    End Function

    ''' <summary>
    ''' Funzione inversa: la prima ascissa, da sinistra, in cui la spezzata vale y (interpolata
    ''' nel primo tratto che contiene y). NaN se nessun tratto raggiunge y.
    ''' </summary>
    Public Function CalcolaX(ByVal y As Double) As Double
        Dim n As Integer = m_x.Count
        If n = 0 Then Return Double.NaN
        ' A single point is matched only by exact equality of its ordinate.
        If n = 1 Then Return If(m_y(0) = y, m_x(0), Double.NaN)
        ' Segments are scanned from the left, and the first one whose ordinate range contains y
        ' wins. Example with points (0,0), (2,10), (4,0) and y = 5: the first segment gives 0 + 2
        ' * 5 / 10 = 1, and x = 3 on the falling segment is never returned.
        For i As Integer = 1 To n - 1
            Dim y0 As Double = m_y(i - 1), y1 As Double = m_y(i)
            If (y >= Math.Min(y0, y1)) AndAlso (y <= Math.Max(y0, y1)) Then
                ' A flat segment at height y returns its left abscissa.
                If y1 = y0 Then Return m_x(i - 1)
                Return m_x(i - 1) + (m_x(i) - m_x(i - 1)) * (y - y0) / (y1 - y0)
            End If
        Next
        Return Double.NaN
    End Function

    ''' <summary>Copia con le ascisse moltiplicate per kx e le ordinate per ky.</summary>
    Public Function MoltiplicataXY(ByVal kx As Double, ByVal ky As Double) As MatFunLineaSpezzata
        ' Clone gives new lists, so scaling the copy leaves this curve unchanged.
        Dim c As MatFunLineaSpezzata = Clone()
        For i As Integer = 0 To c.m_x.Count - 1
            c.m_x(i) *= kx
            c.m_y(i) *= ky
        Next
        Return c
    End Function

    Public Function Clone() As MatFunLineaSpezzata
        ' The parameterless constructor is used, and its empty lists are then replaced by copies
        ' of this curve's lists.
        Dim c As New MatFunLineaSpezzata
        c.m_x = New List(Of Double)(m_x)
        c.m_y = New List(Of Double)(m_y)
        c.m_oi = m_oi
        c.m_os = m_os
        Return c
    End Function

    ''' <summary>Same points and end options (GeoPaloCurvaTrasf compares its curves by value).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim f As MatFunLineaSpezzata = TryCast(obj, MatFunLineaSpezzata)
        If f Is Nothing Then Return False
        ' Points are compared in order with exact Double equality, together with both end options.
        Return m_oi = f.m_oi AndAlso m_os = f.m_os AndAlso m_x.SequenceEqual(f.m_x) AndAlso m_y.SequenceEqual(f.m_y)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal curves always have the same point count, so this hash agrees with Equals.
        Return m_x.Count
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The end options are written as their integer values. XmlConvert keeps numbers
        ' independent of culture. ConvertiDaXml requires versione to be the first attribute, as it
        ' is written here.
        wrt.WriteStartElement("MatFunLineaSpezzata", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("estinf", ns_uri, XmlConvert.ToString(CInt(m_oi)))
        wrt.WriteAttributeString("estsup", ns_uri, XmlConvert.ToString(CInt(m_os)))
        For i As Integer = 0 To m_x.Count - 1
            wrt.WriteStartElement("punto", ns_uri)
            wrt.WriteAttributeString("x", ns_uri, XmlConvert.ToString(m_x(i)))
            wrt.WriteAttributeString("y", ns_uri, XmlConvert.ToString(m_y(i)))
            wrt.WriteEndElement()
        Next
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must stand on this element. Otherwise, or if versione is not the first
        ' attribute, or if its value is not "1.0", a dedicated exception is thrown.
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "MatFunLineaSpezzata") Then Throw New ErrXmlConvNomeElementoException("MatFunLineaSpezzata", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("MatFunLineaSpezzata", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("MatFunLineaSpezzata", rdr.Value)
        ' The remaining attributes may come in any order and unknown names are ignored. A missing
        ' estinf or estsup keeps the current option.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "estinf" : m_oi = CType(XmlConvert.ToInt32(rdr.Value), OpzioniEstremo)
                Case "estsup" : m_os = CType(XmlConvert.ToInt32(rdr.Value), OpzioniEstremo)
            End Select
        End While
        rdr.MoveToElement()
        ' Existing points are cleared, so loading replaces the points instead of appending to
        ' them; the end options are not reset.
        Svuota()
        ' An empty element leaves the curve with no points, and Read moves past it.
        If rdr.IsEmptyElement Then
            rdr.Read()
            Return
        End If
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' Every descendant is read until the depth returns to the element's own level. Only
        ' "punto" elements add points, and their x and y are looked up in the ns_uri namespace.
        While rdr.Depth > depth
            If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "punto" Then
                PuntoAggiungi(XmlConvert.ToDouble(rdr.GetAttribute("x", ns_uri)), XmlConvert.ToDouble(rdr.GetAttribute("y", ns_uri)))
            End If
            rdr.Read()
        End While
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Read()
    End Sub

End Class
