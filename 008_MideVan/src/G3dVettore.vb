Option Explicit On
Option Infer Off

''' <summary>
''' Struttura che gestisce un vettore in uno spazio cartesiano 3d.
''' </summary>
''' <remarks>Come G2dVettore: Somma, Ruota, Versore modificano il vettore, Ruotato, Invertito e gli
''' operatori restituiscono nuovi valori.</remarks>
<Serializable()>
Public Structure G3dVettore
    Implements ICloneable, IComparable, IFormattable, IEquatable(Of G3dVettore), IComparable(Of G3dVettore), IXmlConvertibile

    ''' <summary>
    ''' The three components are the whole state, so assigning the structure copies the vector, and
    ''' the methods that change it act only on the copy they are called on.
    ''' </summary>
    Private m_u As Double ' componente x
    Private m_v As Double ' componente y
    Private m_w As Double ' componente z

    ' COSTANTI SHARED

    Public Shared ReadOnly Property Zero As G3dVettore
        Get
            ' Each shared constant builds a new value on every read, so changing the result with
            ' Somma, Versore or the setters never alters what later callers get.
            Return New G3dVettore(0, 0, 0)
        End Get
    End Property
    Public Shared ReadOnly Property VersoreIx As G3dVettore
        Get
            Return New G3dVettore(1, 0, 0)
        End Get
    End Property
    Public Shared ReadOnly Property VersoreJy As G3dVettore
        Get
            Return New G3dVettore(0, 1, 0)
        End Get
    End Property
    Public Shared ReadOnly Property VersoreKz As G3dVettore
        Get
            Return New G3dVettore(0, 0, 1)
        End Get
    End Property

    ' COSTRUTTORI

    Public Sub New(ByVal ui As Double, ByVal vj As Double, ByVal wk As Double)
        m_u = ui
        m_v = vj
        m_w = wk
    End Sub
    ''' <summary>Vettore da <paramref name="coda" /> a <paramref name="punta" /></summary>
    Public Sub New(ByVal coda As G3dPunto, ByVal punta As G3dPunto)
        ' Components are punta minus coda: from coda (1,1,1) to punta (4,5,1) the vector is
        ' (3,4,0).
        Me.New(punta.x - coda.x, punta.y - coda.y, punta.z - coda.z)
    End Sub
    ''' <summary>Vettore <paramref name="vet" /> moltiplicato per <paramref name="r" /></summary>
    Public Sub New(ByVal vet As G3dVettore, ByVal r As Double)
        ' Scales every component by r; both scalar multiplication operators build their result
        ' through this constructor.
        Me.New(r * vet.m_u, r * vet.m_v, r * vet.m_w)
    End Sub

    ' PROPRIETA

    Public Property u() As Double
        Get
            Return m_u
        End Get
        Set(ByVal value As Double)
            m_u = value
        End Set
    End Property
    Public Property v() As Double
        Get
            Return m_v
        End Get
        Set(ByVal value As Double)
            m_v = value
        End Set
    End Property
    Public Property w() As Double
        Get
            Return m_w
        End Get
        Set(ByVal value As Double)
            m_w = value
        End Set
    End Property
    ''' <summary>Modulo: impostarlo conserva la direzione (il vettore nullo resta nullo)</summary>
    Public Property Modulo() As Double
        Get
            ' Derived from Modulo2, so the two properties always agree: (3,0,4) has Modulo2 25 and
            ' Modulo 5.
            Return Math.Sqrt(Modulo2)
        End Get
        Set(ByVal value As Double)
            ' Normalizes first and then scales. Setting 10 on (3,0,4) gives (0.6,0,0.8) and then
            ' (6,0,8). A negative value reverses the direction, and a zero vector stays zero
            ' because Versore leaves it untouched.
            Me.Versore()
            m_u = m_u * value
            m_v = m_v * value
            m_w = m_w * value
        End Set
    End Property
    Public Property Modulo2() As Double
        Get
            Return m_u * m_u + m_v * m_v + m_w * m_w
        End Get
        Set(ByVal value As Double)
            ' Scales by the square root of new over old squared length, so the direction is kept:
            ' setting 100 on (3,0,4) gives k = 2 and (6,0,8). A vector whose squared length does
            ' not exceed Double.Epsilon is left unchanged.
            Dim m As Double = Modulo2
            If m > Double.Epsilon Then
                Dim k As Double = Math.Sqrt(value / m)
                m_u = m_u * k
                m_v = m_v * k
                m_w = m_w * k
            End If
        End Set
    End Property

    ' METODI PUBBLICI

    Public Sub Versore()
        ' Divides only when the modulus exceeds Double.Epsilon, so a zero vector stays zero
        ' instead of getting NaN components; Ruotato and the Modulo setter rely on this.
        Dim m As Double = Me.Modulo
        If m > Double.Epsilon Then
            m_u = m_u / m
            m_v = m_v / m
            m_w = m_w / m
        End If
    End Sub
    Public Function ProdScal(ByVal vet As G3dVettore) As Double
        Return m_u * vet.m_u + m_v * vet.m_v + m_w * vet.m_w
    End Function
    ''' <summary>Prodotto scalare con il vettore da coda a punta</summary>
    Public Function ProdScal(ByVal coda As G3dPunto, ByVal punta As G3dPunto) As Double
        ' Gives the same result as ProdScal(New G3dVettore(coda, punta)) without building the
        ' intermediate vector. With a unit vector this is the signed projection of the segment
        ' coda-punta on this direction.
        Return m_u * (punta.x - coda.x) + m_v * (punta.y - coda.y) + m_w * (punta.z - coda.z)
    End Function
    ''' <summary>Prodotto vettoriale Me x vet</summary>
    Public Function ProdVett(ByVal vet As G3dVettore) As G3dVettore
        ' Right-handed cross product Me x vet. Swapping the operands flips the sign, and the /
        ' operator between two vectors comes here.
        Return New G3dVettore(m_v * vet.m_w - m_w * vet.m_v, m_w * vet.m_u - m_u * vet.m_w, m_u * vet.m_v - m_v * vet.m_u)
    End Function
    ''' <summary>Prodotto vettoriale con il vettore da coda a punta</summary>
    Public Function ProdVett(ByVal coda As G3dPunto, ByVal punta As G3dPunto) As G3dVettore
        Return ProdVett(New G3dVettore(coda, punta))
    End Function
    Public Sub MoltScal(ByVal r As Double)
        m_u = m_u * r
        m_v = m_v * r
        m_w = m_w * r
    End Sub
    Public Sub Somma(ByVal ui As Double, ByVal vj As Double, ByVal wk As Double)
        m_u = m_u + ui
        m_v = m_v + vj
        m_w = m_w + wk
    End Sub
    Public Sub Somma(ByVal vet As G3dVettore)
        Somma(vet.m_u, vet.m_v, vet.m_w)
    End Sub
    Public Sub Somma(ByVal vet As G3dVettore, ByVal r As Double)
        ' Adds r times vet in place, for example to move along a scaled direction without a
        ' temporary vector.
        Somma(r * vet.m_u, r * vet.m_v, r * vet.m_w)
    End Sub
    Public Sub Sottrai(ByVal ui As Double, ByVal vj As Double, ByVal wk As Double)
        m_u = m_u - ui
        m_v = m_v - vj
        m_w = m_w - wk
    End Sub
    Public Sub Sottrai(ByVal vet As G3dVettore)
        Sottrai(vet.m_u, vet.m_v, vet.m_w)
    End Sub
    ''' <summary>
    ''' Ruota il vettore di teta (radianti, verso antiorario guardando dalla punta dell'asse)
    ''' attorno all'asse di direzione <paramref name="asse" /> (formula di Rodrigues)
    ''' </summary>
    Public Sub Ruota(ByVal teta As Double, ByVal asse As G3dVettore)
        ' The rotated value is computed first and then copied. Ruotato reads m_u, m_v and m_w for
        ' every output component, so writing them one by one would mix old and new values.
        Dim r As G3dVettore = Ruotato(teta, asse)
        m_u = r.m_u
        m_v = r.m_v
        m_w = r.m_w
    End Sub
    Public Function Ruotato(ByVal teta As Double, ByVal asse As G3dVettore) As G3dVettore
        ' The axis is copied and normalized so that its length does not scale the result. With a
        ' zero axis, k x v and k·v are zero and the result reduces to v cos teta.
        Dim k As G3dVettore = asse
        k.Versore()
        Dim c As Double = Math.Cos(teta)
        Dim s As Double = Math.Sin(teta)
        Dim kxv As G3dVettore = k.ProdVett(Me)
        Dim kv As Double = k.ProdScal(Me)
        ' Rodrigues: v cos + (k x v) sin + k (k·v)(1 - cos). Rotating (1,0,0) by pi/2 about
        ' (0,0,1) gives c = 0, s = 1, k x v = (0,1,0) and k·v = 0, hence (0,1,0).
        Return New G3dVettore(m_u * c + kxv.m_u * s + k.m_u * kv * (1 - c),
                              m_v * c + kxv.m_v * s + k.m_v * kv * (1 - c),
                              m_w * c + kxv.m_w * s + k.m_w * kv * (1 - c))
    End Function
    Public Sub Inverti()
        m_u = -m_u
        m_v = -m_v
        m_w = -m_w
    End Sub
    Public Function Invertito() As G3dVettore
        Return New G3dVettore(-m_u, -m_v, -m_w)
    End Function
    ''' <summary>Angolo (radianti, da 0 a pi) con il vettore vet</summary>
    Public Function Angolo(ByVal vet As G3dVettore) As Double
        ' Delegates to G3d.Angolo, with this vector as the first argument.
        Return G3d.Angolo(Me, vet)
    End Function
    ''' <summary>Vero se il modulo non supera toll (con toll = 0 le componenti devono essere nulle)</summary>
    Public Function Nullo(Optional ByVal toll As Double = 0.0) As Boolean
        ' With toll zero or negative, only exactly zero components count as null. Otherwise the
        ' squared modulus is compared with toll squared to avoid a square root: toll 0.5 accepts
        ' (0.3,0.4,0), whose Modulo2 is exactly 0.25.
        If toll <= 0 Then Return m_u = 0 AndAlso m_v = 0 AndAlso m_w = 0
        Return Modulo2 <= toll * toll
    End Function

    ' OPERATORI

    Public Overloads Shared Operator -(ByVal a As G3dVettore) As G3dVettore
        Return New G3dVettore(-a.m_u, -a.m_v, -a.m_w)
    End Operator
    Public Overloads Shared Operator +(ByVal a As G3dVettore, ByVal b As G3dVettore) As G3dVettore
        Return New G3dVettore(a.m_u + b.m_u, a.m_v + b.m_v, a.m_w + b.m_w)
    End Operator
    Public Overloads Shared Operator -(ByVal a As G3dVettore, ByVal b As G3dVettore) As G3dVettore
        Return New G3dVettore(a.m_u - b.m_u, a.m_v - b.m_v, a.m_w - b.m_w)
    End Operator
    ''' <summary>Vettore * vettore: prodotto scalare</summary>
    Public Overloads Shared Operator *(ByVal a As G3dVettore, ByVal b As G3dVettore) As Double
        ' Between two vectors, * returns a Double (the dot product), not a vector.
        Return a.ProdScal(b)
    End Operator
    ''' <summary>Vettore / vettore: prodotto vettoriale (come in G2dVettore)</summary>
    Public Overloads Shared Operator /(ByVal a As G3dVettore, ByVal b As G3dVettore) As G3dVettore
        ' Between two vectors, / is the cross product, not a division, so a / b equals -(b / a).
        Return a.ProdVett(b)
    End Operator
    Public Overloads Shared Operator *(ByVal r As Double, ByVal v As G3dVettore) As G3dVettore
        Return New G3dVettore(v, r)
    End Operator
    Public Overloads Shared Operator *(ByVal v As G3dVettore, ByVal r As Double) As G3dVettore
        Return New G3dVettore(v, r)
    End Operator
    Public Overloads Shared Operator /(ByVal v As G3dVettore, ByVal r As Double) As G3dVettore
        Return New G3dVettore(v.m_u / r, v.m_v / r, v.m_w / r)
    End Operator

    ' ICloneable

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    Public Function Clone() As G3dVettore
        ' Returns a value copy, the same as plain assignment of the structure.
        Return New G3dVettore(m_u, m_v, m_w)
    End Function

    ' IEquatable, IComparable (per modulo)

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is G3dVettore Then Return Me.Equals(CType(obj, G3dVettore))
        Return False
    End Function
    Public Overloads Function Equals(v As G3dVettore) As Boolean Implements IEquatable(Of G3dVettore).Equals
        ' Compares components exactly, with no tolerance, so vectors that differ only by rounding
        ' are unequal. Nullo(toll) on a - b is the tolerant test.
        Return m_u = v.m_u AndAlso m_v = v.m_v AndAlso m_w = v.m_w
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' The hashes of v and w are shifted before the Xor so that swapped components, such as
        ' (1,2,0) and (2,1,0), do not simply cancel into the same hash.
        Return m_u.GetHashCode() Xor (m_v.GetHashCode() << 1) Xor (m_w.GetHashCode() << 2)
    End Function
    Public Overloads Shared Operator =(ByVal a As G3dVettore, ByVal b As G3dVettore) As Boolean
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As G3dVettore, ByVal b As G3dVettore) As Boolean
        Return Not (a = b)
    End Operator
    Public Overloads Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Nothing sorts before any vector. Any other object that is not a G3dVettore makes CType
        ' throw InvalidCastException.
        If (obj Is Nothing) Then Return 1
        Return Me.CompareTo(CType(obj, G3dVettore))
    End Function
    Public Overloads Function CompareTo(obj As G3dVettore) As Integer Implements IComparable(Of G3dVettore).CompareTo
        ' Orders by squared length only, so two different vectors of equal length compare as 0
        ' even though Equals is False. Squaring keeps the order of the lengths without a square
        ' root.
        Return Me.Modulo2.CompareTo(obj.Modulo2)
    End Function

    ' IXmlConvertibile

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes one element with versione first, then u, v and w in XmlConvert's invariant number
        ' format. This is the layout ConvertiDaXml checks.
        wrt.WriteStartElement("G3dVettore", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("u", ns_uri, System.Xml.XmlConvert.ToString(m_u))
        wrt.WriteAttributeString("v", ns_uri, System.Xml.XmlConvert.ToString(m_v))
        wrt.WriteAttributeString("w", ns_uri, System.Xml.XmlConvert.ToString(m_w))
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must be on a G3dVettore element whose first attribute is versione with value
        ' 1.0. Anything else throws before any component changes.
        If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dVettore" Then
            Throw New ErrXmlConvNomeElementoException("G3dVettore", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("G3dVettore", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("G3dVettore", rdr.Value)
        End If
        ' Walks every attribute starting from versione, which matches no case. Unknown attributes
        ' are ignored, and a missing u, v or w keeps the value the vector already had.
        Do
            Select Case rdr.LocalName
                Case "u" : m_u = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "v" : m_v = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "w" : m_w = System.Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute
        ' Moves the reader past this element so the caller can continue with whatever follows it.
        rdr.Skip()
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Builds the qualified name: prefix g gives g:G3dVettore, while an empty or Nothing prefix
        ' gives the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then Return "G3dVettore"
        Return ns_prefix & ":G3dVettore"
    End Function

    ' IFormattable

    Public Overrides Function ToString() As String
        ' Joins the components with commas, using Double.ToString in the current culture.
        Return m_u.ToString & "," & m_v.ToString & "," & m_w.ToString
    End Function
    Public Overloads Function ToString(format As String, formatProvider As IFormatProvider) As String Implements IFormattable.ToString
        If format Is Nothing OrElse format = "" Then Return Me.ToString
        ' Replaces U, then V, then W in the format string with the components, so (U; V; W) on
        ' (1,2,3) gives (1; 2; 3). An empty or Nothing format falls back to the comma form.
        Return Replace(Replace(Replace(format, "U", m_u.ToString), "V", m_v.ToString), "W", m_w.ToString)
    End Function

End Structure
