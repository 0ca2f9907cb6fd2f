' A 3D point value type with mutable x, y, z coordinates. It has in-place arithmetic (Somma,
' Sottrai, Moltiplica) and copying variants (Traslato, Arrotondato), and operators that mix points
' with G3dVettore. Lexicographic ordering by x, then y, then z backs CompareTo and the relational
' operators. Nested comparers sort by that order, by distance from a point or by projection on a
' direction, and ComparaPerDistanzaMax treats points within a tolerance as equal. Text and XML
' conversion round-trip the coordinates culture-invariantly: ToString pairs with Parse, and
' ConvertiInXml with ConvertiDaXml.
Option Explicit On
Option Strict On
Imports System.Globalization
Imports System.Xml

<Serializable()> _
Public Structure G3dPunto
  Implements ICloneable
  Implements IComparable
  Implements IFormattable
  Implements IEquatable(Of G3dPunto)
  Implements IComparable(Of G3dPunto)
  Implements IXmlConvertibile

#Region "Campi privati"
  ' coordinate
  Private m_x As Double
  Private m_y As Double
  Private m_z As Double
#End Region

#Region "Proprieta`"
  ''' <summary>
  ''' A new value is built on each read; as a structure it is copied wherever it is used, so
  ''' changing a copy leaves Zero unchanged.
  ''' </summary>
  Public Shared ReadOnly Property Zero() As G3dPunto
    Get
      Return New G3dPunto(0, 0, 0)
    End Get
  End Property
#End Region

#Region "Costruttori"
  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
    m_x = x
    m_y = y
    m_z = z
  End Sub
  Public Sub New(ByVal p As G3dPunto, ByVal v As G3dVettore)
    m_x = p.x + v.u
    m_y = p.y + v.v
    m_z = p.z + v.w
  End Sub
  ''' <summary>
  ''' Point plus r times v; for example, p = (1,1,1), v = (2,0,0) and r = 0.5 give (2,1,1).
  ''' </summary>
  Public Sub New(ByVal p As G3dPunto, ByVal v As G3dVettore, ByVal r As Double)
    m_x = p.x + r * v.u
    m_y = p.y + r * v.v
    m_z = p.z + r * v.w
  End Sub
#End Region

#Region "Proprieta"
  Public Property x() As Double
    Get
      Return m_x
    End Get
    Set(ByVal value As Double)
      m_x = value
    End Set
  End Property
  Public Property y() As Double
    Get
      Return m_y
    End Get
    Set(ByVal value As Double)
      m_y = value
    End Set
  End Property
  Public Property z() As Double
    Get
      Return m_z
    End Get
    Set(ByVal value As Double)
      m_z = value
    End Set
  End Property

#End Region

#Region "Metodi"
  ''' <summary>
  ''' The Somma, Sottrai and Moltiplica methods change this value in place. Called on a temporary
  ''' copy, such as a value read from a property or an indexer, the change is lost.
  ''' </summary>
  Public Sub Somma(ByVal u As Double, ByVal v As Double, ByVal w As Double)
    m_x = m_x + u
    m_y = m_y + v
    m_z = m_z + w
  End Sub
  Public Sub Somma(ByVal vet As G3dVettore)
    m_x = m_x + vet.u
    m_y = m_y + vet.v
    m_z = m_z + vet.w
  End Sub
  Public Sub Somma(ByVal vet As G3dVettore, ByVal r As Double)
    m_x = m_x + vet.u * r
    m_y = m_y + vet.v * r
    m_z = m_z + vet.w * r
  End Sub
  Public Sub Sottrai(ByVal u As Double, ByVal v As Double, ByVal w As Double)
    m_x = m_x - u
    m_y = m_y - v
    m_z = m_z - w
  End Sub
  Public Sub Sottrai(ByVal vet As G3dVettore)
    m_x = m_x - vet.u
    m_y = m_y - vet.v
    m_z = m_z - vet.w
  End Sub
  Public Sub Sottrai(ByVal vet As G3dVettore, ByVal r As Double)
    m_x = m_x - vet.u * r
    m_y = m_y - vet.v * r
    m_z = m_z - vet.w * r
  End Sub
  Public Sub Moltiplica(ByVal r As Double)
    m_x = m_x * r
    m_y = m_y * r
    m_z = m_z * r
  End Sub
  Public Sub Moltiplica(ByVal rx As Double, ByVal ry As Double, ByVal rz As Double)
    m_x = m_x * rx
    m_y = m_y * ry
    m_z = m_z * rz
  End Sub

  ''' <summary>
  ''' Unlike Somma, the Traslato methods leave this point unchanged and return a new one.
  ''' </summary>
  Public Function Traslato(ByVal u As Double, ByVal v As Double, ByVal w As Double) As G3dPunto
    Traslato = New G3dPunto(m_x + u, m_y + v, m_z + w)
  End Function
  Public Function Traslato(ByVal vet As G3dVettore) As G3dPunto
    Traslato = New G3dPunto(m_x + vet.u, m_y + vet.v, m_z + vet.w)
  End Function
  Public Function Traslato(ByVal vet As G3dVettore, ByVal r As Double) As G3dPunto
    Traslato = New G3dPunto(m_x + r * vet.u, m_y + r * vet.v, m_z + r * vet.w)
  End Function
  ''' <summary>
  ''' ncs is the number of decimal places. This overload uses Math.Round's default midpoint rule,
  ''' round-half-to-even, so 0.5 and 1.5 at ncs = 0 become 0 and 2.
  ''' </summary>
  Public Function Arrotondato(ByVal ncs As Integer) As G3dPunto
    Arrotondato = New G3dPunto(Math.Round(m_x, ncs), Math.Round(m_y, ncs), Math.Round(m_z, ncs))
  End Function
  Public Function Arrotondato(ByVal ncs As Integer, ByVal avc As MidpointRounding) As G3dPunto
    Arrotondato = New G3dPunto(Math.Round(m_x, ncs, avc), Math.Round(m_y, ncs, avc), Math.Round(m_z, ncs, avc))
  End Function
#End Region

#Region "Operatori"
  Public Overloads Shared Operator +(ByVal p As G3dPunto, ByVal v As G3dVettore) As G3dPunto
    Return p.Traslato(v)
  End Operator
  Public Overloads Shared Operator -(ByVal p As G3dPunto, ByVal v As G3dVettore) As G3dPunto
    ' Subtracting a vector is a translation by the same vector scaled by -1.
    Return p.Traslato(v, -1)
  End Operator
  Public Overloads Shared Operator -(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto) As G3dVettore
    Return New G3dVettore(p1, p0)
  End Operator

  ''' <summary>
  ''' Lexicographic ascending order, the same order CompareTo gives.
  ''' </summary>
  Public Class ConfrontaPerXCresYCresZCres
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    ''' <summary>
    ''' Nothing sorts before any point. A non-null object that is not a boxed G3dPunto makes the
    ''' DirectCast unboxing throw InvalidCastException. The other comparers below handle objects the
    ''' same way.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      If a.x < b.x Then
        Return -1
      ElseIf a.x > b.x Then
        Return 1
      ElseIf a.y < b.y Then
        Return -1
      ElseIf a.y > b.y Then
        Return 1
      ElseIf a.z < b.z Then
        Return -1
      ElseIf a.z > b.z Then
        Return 1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Every sign is the reverse of the ascending comparer, so x, then y, then z are sorted from
  ''' largest to smallest.
  ''' </summary>
  Public Class ConfrontaPerXDecrYDecrZDecr
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      If a.x < b.x Then
        Return 1
      ElseIf a.x > b.x Then
        Return -1
      ElseIf a.y < b.y Then
        Return 1
      ElseIf a.y > b.y Then
        Return -1
      ElseIf a.z < b.z Then
        Return 1
      ElseIf a.z > b.z Then
        Return -1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Orders by squared distance from m_pc; squaring keeps the order of the distances and needs no
  ''' square root.
  ''' </summary>
  Public Class ConfrontaPerDistanzaCres
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    Private m_pc As G3dPunto
    Public Sub New(ByVal pc As G3dPunto)
      m_pc = pc
    End Sub
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      Dim d1 As Double = G3d.DistanzaPuntoPunto2(m_pc, a)
      Dim d2 As Double = G3d.DistanzaPuntoPunto2(m_pc, b)
      If d1 < d2 Then
        Return -1
      ElseIf d1 > d2 Then
        Return 1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Farthest from m_pc comes first; points at equal distance compare as 0.
  ''' </summary>
  Public Class ConfrontaPerDistanzaDecr
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    Private m_pc As G3dPunto
    Public Sub New(ByVal pc As G3dPunto)
      m_pc = pc
    End Sub
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      Dim d1 As Double = G3d.DistanzaPuntoPunto2(m_pc, a)
      Dim d2 As Double = G3d.DistanzaPuntoPunto2(m_pc, b)
      If d1 > d2 Then
        Return -1
      ElseIf d1 < d2 Then
        Return 1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Orders by the dot product with m_vd, which is the position along that direction. m_vd need not
  ''' be unit length, as scaling it by a positive factor keeps the order. For example, with vd =
  ''' (1,1,0), (2,0,0) scores 2 and (0,3,0) scores 3, so (2,0,0) comes first.
  ''' </summary>
  Public Class ConfrontaPerDirezioneCres
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    Private m_vd As G3dVettore
    Public Sub New(ByVal vd As G3dVettore)
      m_vd = vd
    End Sub
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      Dim d1 As Double = a.x * m_vd.u + a.y * m_vd.v + a.z * m_vd.w
      Dim d2 As Double = b.x * m_vd.u + b.y * m_vd.v + b.z * m_vd.w
      If d1 < d2 Then
        Return -1
      ElseIf d1 > d2 Then
        Return 1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Same dot-product key as the ascending comparer, with the larger projection first.
  ''' </summary>
  Public Class ConfrontaPerDirezioneDecr
    Implements Collections.IComparer
    Implements Generic.IComparer(Of G3dPunto)
    Private m_vd As G3dVettore
    Public Sub New(ByVal vd As G3dVettore)
      m_vd = vd
    End Sub
    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      ElseIf a Is Nothing Then
        Return -1
      ElseIf b Is Nothing Then
        Return 1
      Else
        Return Compare(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Compare(ByVal a As G3dPunto, ByVal b As G3dPunto) As Integer Implements IComparer(Of G3dPunto).Compare
      Dim d1 As Double = a.x * m_vd.u + a.y * m_vd.v + a.z * m_vd.w
      Dim d2 As Double = b.x * m_vd.u + b.y * m_vd.v + b.z * m_vd.w
      If d1 > d2 Then
        Return -1
      ElseIf d1 < d2 Then
        Return 1
      Else
        Return 0
      End If
    End Function
  End Class
  ''' <summary>
  ''' Two points are equal when they are at most dmax apart, with the bound included. dmax is
  ''' squared once in the constructor, so a negative dmax acts like its absolute value. For example,
  ''' with dmax = 2, (0,0,0) and (0,2,0) give 4, which is not &gt; 4, so they are equal.
  ''' </summary>
  Public Class ComparaPerDistanzaMax
    Implements Collections.IEqualityComparer
    Implements Generic.IEqualityComparer(Of G3dPunto)
    Private m_dmax2 As Double
    Public Sub New(ByVal dmax As Double)
      m_dmax2 = dmax * dmax
    End Sub
    Public Overloads Function Equals(ByVal a As Object, ByVal b As Object) As Boolean Implements IEqualityComparer.Equals
      If a Is Nothing AndAlso b Is Nothing Then
        Return True
      ElseIf a Is Nothing Then
        Return False
      ElseIf b Is Nothing Then
        Return False
      Else
        Return Equals(DirectCast(a, G3dPunto), DirectCast(b, G3dPunto))
      End If
    End Function
    Public Overloads Function Equals(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean Implements IEqualityComparer(Of G3dPunto).Equals
      Dim d2 As Double = G3d.DistanzaPuntoPunto2(a, b)
      If d2 > m_dmax2 Then
        Return False
      End If
      Return True
    End Function
    ''' <summary>
    ''' Nothing hashes to 0; any other object is unboxed with CType, which throws if it is not a
    ''' G3dPunto.
    ''' </summary>
    Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer.GetHashCode
      If obj Is Nothing Then Return 0
      Dim p3d As G3dPunto = CType(obj, G3dPunto)
      Return GetHashCode(p3d)
    End Function
    Public Overloads Function GetHashCode(obj As G3dPunto) As Integer Implements IEqualityComparer(Of G3dPunto).GetHashCode
      ' Equality within a tolerance is not transitive, so only a constant hash keeps equal points
      ' in the same bucket.
      Return 0
    End Function
  End Class

#End Region

#Region "ICloneable"
  ''' <summary>
  ''' Returning the structure through Object boxes a new copy.
  ''' </summary>
  Private Function CloneObject() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  Public Function Clone() As G3dPunto
    Clone = New G3dPunto(m_x, m_y, m_z)
  End Function

#End Region

#Region "IEquatable"
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not TypeOf obj Is G3dPunto Then Return False
    Return Equals(CType(obj, G3dPunto))
  End Function
  Public Overloads Function Equals(ByVal p As G3dPunto) As Boolean Implements IEquatable(Of G3dPunto).Equals
    ' Exact comparison with no tolerance. Because NaN <> NaN is True, a point holding a NaN
    ' coordinate is never equal to itself.
    If m_x <> p.m_x OrElse m_y <> p.m_y OrElse m_z <> p.m_z Then Return False
    Equals = True
  End Function
  Public Overloads Shared Operator =(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    Return Not (a = b)
  End Operator
#End Region

#Region "IComparable"
  ''' <summary>
  ''' Nothing is taken as smaller than any point, so the result is 1. Other non-point objects make
  ''' the CType unboxing throw.
  ''' </summary>
  Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    If obj Is Nothing Then Return 1
    Dim p2d As G3dPunto = CType(obj, G3dPunto)
    Return CompareTo(p2d)
  End Function

  ''' <summary>
  ''' Compares x, then y, then z. All comparisons with NaN are False, so a NaN coordinate makes the
  ''' pair compare as 0 at that step.
  ''' </summary>
  Public Overloads Function CompareTo(obj As G3dPunto) As Integer Implements IComparable(Of G3dPunto).CompareTo
    If m_x < obj.m_x Then
      Return -1
    ElseIf m_x > obj.m_x Then
      Return 1
    ElseIf m_y < obj.m_y Then
      Return -1
    ElseIf m_y > obj.m_y Then
      Return 1
    ElseIf m_z < obj.m_z Then
      Return -1
    ElseIf m_z > obj.m_z Then
      Return 1
    Else
      Return 0
    End If
  End Function

  ''' <summary>
  ''' The four relational operators all come from CompareTo, so they follow the same lexicographic
  ''' order.
  ''' </summary>
  Public Overloads Shared Operator <(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    If a.CompareTo(b) < 0 Then Return True Else Return False
  End Operator
  Public Overloads Shared Operator >(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    If a.CompareTo(b) > 0 Then Return True Else Return False
  End Operator
  Public Overloads Shared Operator <=(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    If a.CompareTo(b) <= 0 Then Return True Else Return False
  End Operator
  Public Overloads Shared Operator >=(ByVal a As G3dPunto, ByVal b As G3dPunto) As Boolean
    If a.CompareTo(b) >= 0 Then Return True Else Return False
  End Operator
#End Region

#Region "IXmlConvertibile"
  Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("G3dPunto", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("x", ns_uri, XmlConvert.ToString(m_x))
    wrt.WriteAttributeString("y", ns_uri, XmlConvert.ToString(m_y))
    wrt.WriteAttributeString("z", ns_uri, XmlConvert.ToString(m_z))
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' The reader must be on a G3dPunto element whose first attribute is versione. Attributes are
  ''' matched by local name only, and unknown ones are ignored. A coordinate with no attribute keeps
  ''' its current value. Skip, called while the reader is still on an attribute, moves past the
  ''' whole element. As the method sets fields in place, calling it on a copy updates only that
  ''' copy.
  ''' </summary>
  Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G3dPunto" Then
      Throw New ErrXmlConvNomeElementoException("G3dPunto", rdr.LocalName)
    End If
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("G3dPunto", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("G3dPunto", rdr.Value)
    End If
    Do
      Select Case rdr.LocalName
        Case "x"
          m_x = XmlConvert.ToDouble(rdr.Value)
        Case "y"
          m_y = XmlConvert.ToDouble(rdr.Value)
        Case "z"
          m_z = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' Gives the element name that ConvertiInXml writes, with the prefix added only when one is
  ''' given.
  ''' </summary>
  Public Shared Function NomeElementoXml(ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "G3dPunto"
    Return ns_prefix & ":G3dPunto"
  End Function

#End Region

#Region "metodi di base"
  Public Overrides Function ToString() As String
    ' Coordinates use the invariant number format, with a decimal point under any culture, so the
    ' text holds just the two separating commas and Parse reads it back.
    Return m_x.ToString(CultureInfo.InvariantCulture) & "," & m_y.ToString(CultureInfo.InvariantCulture) & "," & _
           m_z.ToString(CultureInfo.InvariantCulture)
  End Function
#End Region

#Region "Formattazione"
  ''' <summary>
  ''' Each X, Y and Z in format is replaced by that coordinate's text, using the current culture;
  ''' formatProvider is not used. For example, "(X;Y;Z)" with (1,2,3) gives "(1;2;3)". A null or
  ''' empty format falls back to the invariant ToString.
  ''' </summary>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
    If format Is Nothing OrElse format = "" Then
      Return ToString()
    Else
      Dim s As String = Replace(format, "X", x.ToString)
      s = Replace(s, "Y", y.ToString)
      s = Replace(s, "Z", z.ToString)
      Return s
    End If
  End Function

  Public Shared Function Parse(s As String) As G3dPunto
    Dim x, y, z As Double
    ' This expects three values with a decimal point separated by commas, the form ToString writes.
    Util.ParseTernaDouble(s, NumberStyles.Float, CultureInfo.InvariantCulture, x, y, z)
    Return New G3dPunto(x, y, z)
  End Function
  ''' <summary>
  ''' Like Parse(s), but the caller chooses the number style and culture, for example to read text
  ''' written under another culture.
  ''' </summary>
  Public Shared Function Parse(s As String, ns As NumberStyles, fp As IFormatProvider) As G3dPunto
    Dim x, y, z As Double
    Util.ParseTernaDouble(s, ns, fp, x, y, z)
    Return New G3dPunto(x, y, z)
  End Function
#End Region

End Structure
