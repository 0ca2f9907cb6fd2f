' Models an applied vector as a fixed point m_p paired with a vector m_v. Translations move only
' the point, while scaling, rotation and inversion change only the vector, and Trasforma applies
' one G2dTrasf to both. Momento and Risultante work from cross products between the segment
' joining two points and the carried vectors, and the + operator calls Risultante. The XML methods
' write and read the point and then the vector as child elements.
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Xml

''' <summary>
''' Vettore applicato o Segmento orientato
''' </summary>
''' <remarks>
''' Estremo fisso Punto e Estremo mobile Vettore
''' </remarks>
<Serializable()>
Public Structure G2dVettApp
    Implements ICloneable, IEquatable(Of G2dVettApp), IXmlConvertibile
#Region "Variabili"
    Private m_p As G2dPunto ' estremo fisso
    Private m_v As G2dVettore ' estremo mobile   
#End Region
#Region "Costanti Proprietà"
    Public Shared ReadOnly Property Zero As G2dVettApp
        Get
            ' Zero point with a zero vector; Risultante returns the other operand unchanged when
            ' one operand carries a zero vector.
            Return New G2dVettApp(G2dPunto.Zero, G2dVettore.Zero)
        End Get
    End Property
#End Region
#Region "Costruttori"
    Public Sub New(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore)
        Imposta(p0, v0)
    End Sub

    Public Sub New(ByVal p0 As G2dPunto, ByVal u0 As Double, ByVal v0 As Double)
        Imposta(p0.x, p0.y, u0, v0)
    End Sub

    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal v0 As G2dVettore)
        Imposta(x0, y0, v0.u, v0.v)
    End Sub

    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal u0 As Double, ByVal v0 As Double)
        Imposta(x0, y0, u0, v0)
    End Sub

    Public Sub New(ByVal va As G2dVettApp, ByVal r As Double)
        ' Keeps va's point and scales its vector by r; with r = 2, (1, 0) becomes (2, 0).
        Imposta(va.x, va.y, va.u * r, va.v * r)
    End Sub
#End Region
#Region "Property"
    ''' <summary>
    ''' x and y read and write the fixed point's coordinates, and u and v those of the vector.
    ''' </summary>
    Public Property x() As Double
        Get
            Return m_p.x
        End Get
        Set(ByVal value As Double)
            m_p.x = value
        End Set
    End Property
    Public Property y() As Double
        Get
            Return m_p.y
        End Get
        Set(ByVal value As Double)
            m_p.y = value
        End Set
    End Property
    Public Property u() As Double
        Get
            Return m_v.u
        End Get
        Set(ByVal value As Double)
            m_v.u = value
        End Set
    End Property
    Public Property v() As Double
        Get
            Return m_v.v
        End Get
        Set(ByVal value As Double)
            m_v.v = value
        End Set
    End Property
    Public Property Punto() As G2dPunto
        Get
            Return m_p
        End Get
        Set(ByVal value As G2dPunto)
            m_p = value
        End Set
    End Property
    Public Property Vettore() As G2dVettore
        Get
            Return m_v
        End Get
        Set(ByVal value As G2dVettore)
            m_v = value
        End Set
    End Property
    ''' <summary>
    ''' Setting Modulo or Modulo2 changes only the vector's length through G2dVettore; the point
    ''' stays put.
    ''' </summary>
    Public Property Modulo() As Double
        Get
            Return m_v.Modulo
        End Get
        Set(ByVal value As Double)
            m_v.Modulo = value
        End Set
    End Property
    Public Property Modulo2() As Double
        Get
            Return m_v.Modulo2
        End Get
        Set(ByVal value As Double)
            m_v.Modulo2 = value
        End Set
    End Property
#End Region
#Region "Operatori"
    Public Shared Operator +(ByVal a As G2dVettApp, ByVal b As G2dVettApp) As G2dVettApp
        ' The sum is placed where Risultante decides, so a + b depends on both application points
        ' as well as on the vectors.
        Return a.Risultante(b)
    End Operator
#End Region
#Region "Metodi"
#Region "Trasformazioni"
    Public Sub Imposta(ByVal x0 As Double, ByVal y0 As Double, ByVal u0 As Double, ByVal v0 As Double)
        ' Every constructor ends here, writing the coordinates field by field.
        m_p.x = x0
        m_p.y = y0
        m_v.u = u0
        m_v.v = v0
    End Sub

    Public Sub Imposta(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore)
        Imposta(p0.x, p0.y, v0.u, v0.v)
    End Sub

    Public Sub Trasforma(ByVal tr As G2dTrasf)
        ' The same transformation is applied to the point and to the vector, through G2dTrasf's
        ' overload for each type.
        m_p = tr.Trasforma(Me.m_p)
        m_v = tr.Trasforma(Me.m_v)
    End Sub

    Public Sub Trasla(ByVal vet As G2dVettore)
        ' Only the fixed point moves; the carried vector keeps its components.
        Me.m_p.Somma(vet)
    End Sub

    Public Sub Trasla(ByVal vet As G2dVettore, ByVal r As Double)
        Me.m_p.Somma(vet, r)
    End Sub

    Public Function Traslato(ByVal u As Double, ByVal v As Double) As G2dVettApp
        ' The Traslato forms return a new value and leave this one unchanged.
        Return New G2dVettApp(m_p.Traslato(u, v), m_v)
    End Function

    Public Function Traslato(ByVal vet As G2dVettore) As G2dVettApp
        Return New G2dVettApp(m_p.Traslato(vet), m_v)
    End Function

    Public Function Traslato(ByVal vet As G2dVettore, ByVal r As Double) As G2dVettApp
        Return New G2dVettApp(m_p.Traslato(vet, r), m_v)
    End Function

    Public Sub MoltScal(ByVal r As Double)
        ' MoltScal, Ruota and Inverti act on the vector alone, so the application point stays
        ' where it is.
        m_v.MoltScal(r)
    End Sub

    Public Sub Ruota(ByVal teta As Double)
        m_v.Ruota(teta)
    End Sub

    Public Function Ruotato(ByVal teta As Double) As G2dVettApp
        Return New G2dVettApp(m_p, m_v.Ruotato(teta))
    End Function

    Public Sub Inverti()
        m_v.Inverti()
    End Sub

    Public Function Invertito() As G2dVettApp
        Return New G2dVettApp(m_p, m_v.Invertito())
    End Function
#End Region
#Region "Metodi Varii"
    ' determina il momento rispetto a un punto di un vettore applicato
    ' - positivo antiorario
    ' - negativo orario
    Public Function Momento(ByVal p0 As G2dPunto) As Double
        ' Cross product of the lever from p0 to the fixed point with the carried vector; for point
        ' (2, 0), vector (0, 1) and p0 at the origin, the moment is 2, counterclockwise.
        Dim v As New G2dVettore(p0, m_p)
        Return v.ProdVett(m_v)
    End Function

    ' determina l'angolo del vettore, misurato a partire dall'asse x
    Public Function Angolo() As Double
        Return m_v.Angolo()
    End Function

    ' calcola l'angolo del vettore rispetto a un asse x passante per l'estremo iniziale
    Public Function AngoloSuX() As Double
        Return m_v.AngoloSuX()
    End Function

    Public Function AngoloSuY() As Double
        Return m_v.AngoloSuY()
    End Function
    Public Function Nullo() As Boolean
        Return m_v.Nullo()
    End Function
    ' calcolano gli estremi del segmento orientato in avanti o indietro
    ' rispetto all'estremo fisso
    Public Function EstremoSup(ByVal r As Double, ByVal pc As Boolean) As G2dPunto
        Dim pu As G2dPunto
        pu = Me.m_p
        ' With pc the upper end is p + r·v; otherwise it is the point itself.
        If pc Then
            pu.Somma(m_v, r)
        End If
        Return pu
    End Function

    Public Function EstremoInf(ByVal r As Double, ByVal pc As Boolean) As G2dPunto
        Dim pu As G2dPunto
        pu = Me.m_p
        ' Without pc the lower end is p - r·v, otherwise it is the point; paired with EstremoSup,
        ' this yields either [p, p + r·v] or [p - r·v, p].
        If Not pc Then
            pu.Sottrai(m_v, r)
        End If
        Return pu
    End Function
    ' determina il vettore applicato risultante
    Public Function Risultante(ByVal va As G2dVettApp) As G2dVettApp
        ' Double.Epsilon is the smallest positive Double, so these checks treat only exactly zero
        ' components as a null vector and return the other operand as is.
        If Abs(Me.m_v.u) <= Double.Epsilon AndAlso Abs(Me.m_v.v) <= Double.Epsilon Then Return va
        If Abs(va.m_v.u) <= Double.Epsilon AndAlso Abs(va.m_v.v) <= Double.Epsilon Then Return Me
        ' vr starts at the origin carrying the sum of both vectors; its point is set below.
        Dim vr As New G2dVettApp(0, 0, m_v.u + va.m_v.u, m_v.v + va.m_v.v)
        Dim v As New G2dVettore(Me.m_p, va.m_p)
        ' k is the cross product of the segment from this point to va's point with the resultant.
        Dim k As Double = v.ProdVett(vr.m_v)
        ' k of zero means the resultant is parallel to the line through the two points (also when
        ' the sum is zero or the points coincide); no point on that line balances a nonzero moment,
        ' so the point is then moved off the line along the normal to the resultant, otherwise the
        ' midpoint is used.
        If Abs(k) <= Double.Epsilon Then
            ' lp is the moment of va about this point; n is the resultant turned by a right angle,
            ' and c = n × vr equals its squared length, so c is zero only when the vectors cancel;
            ' a step of lp / c along n gives the resultant moment lp about this point.
            Dim lp As Double = v.ProdVett(va.m_v)
            Dim n As G2dVettore = vr.m_v
            n.u = vr.m_v.v
            n.v = -vr.m_v.u
            Dim c As Double = n.ProdVett(vr.m_v)
            If Abs(lp) <= Double.Epsilon OrElse Abs(c) <= Double.Epsilon Then
                vr.m_p = G2d.PuntoMedio(Me.m_p, va.m_p, 0.5)
            Else
                vr.m_p.x = m_p.x + lp / c * n.u
                vr.m_p.y = m_p.y + lp / c * n.v
            End If
        Else
            ' The point goes on the line through both points at share a = l / k from this point,
            ' where l is va's moment here, so the resultant keeps that moment; with (0,1) at (0,0)
            ' and (0,1) at (2,0), vr = (0,2), k = 4, l = 2, a = 0.5, point (1,0).
            Dim l As Double = v.ProdVett(va.m_v)
            Dim a As Double = l / k
            vr.m_p.x = m_p.x + a * (va.m_p.x - m_p.x)
            vr.m_p.y = m_p.y + a * (va.m_p.y - m_p.y)
        End If
        Return vr
    End Function
#End Region
#End Region
#Region "IClonable"
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As G2dVettApp
        ' Rebuilds the value from the same point and vector.
        Return New G2dVettApp(m_p, m_v)
    End Function
#End Region
#Region "Equals"
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Anything that is not a G2dVettApp, Nothing included, compares unequal.
        If Not TypeOf obj Is G2dVettApp Then Return False
        Return Me.Equals(DirectCast(obj, G2dVettApp))
    End Function

    Public Overloads Function Equals(ByVal v As G2dVettApp) As Boolean Implements IEquatable(Of G2dVettApp).Equals
        ' Equal only when the points and the vectors both compare equal through their own Equals.
        If Not Me.m_p.Equals(v.m_p) Or Not Me.m_v.Equals(v.m_v) Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As G2dVettApp, ByVal b As G2dVettApp) As Boolean
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As G2dVettApp, ByVal b As G2dVettApp) As Boolean
        Return Not (a = b)
    End Operator
#End Region
#Region "IXmlConvertibile"
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes versione 1.0, then the point and the vector as children, in the order
        ' ConvertiDaXml expects.
        wrt.WriteStartElement("G2dVettApp", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        m_p.ConvertiInXml(wrt, ns_uri)
        m_v.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Checks the element name, then checks that the first attribute is versione with value
        ' 1.0, raising the matching exception on any mismatch.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dVettApp" Then Throw New ErrXmlConvNomeElementoException("G2dVettApp", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G2dVettApp", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dVettApp", rdr.Value)
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read() ' scende di livello
        ' If the reader leaves the recorded depth before a child is found, reading ends and the
        ' remaining fields keep their values.
        If rdr.Depth <= depth Then Exit Sub
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        ' The first element child goes to the point and the next to the vector, matching the write
        ' order.
        m_p.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        m_v.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Gives the prefix-qualified element name, or the bare name when the prefix is null or
        ' empty.
        If String.IsNullOrEmpty(ns_prefix) Then Return "G2dVettApp" Else Return ns_prefix & ":G2dVettApp"
    End Function
#End Region
End Structure
