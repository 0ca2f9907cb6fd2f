Option Explicit On
Option Infer Off

''' <summary>
''' Struttura che gestisce un vettore in uno spazio cartesiano 2d.
''' </summary>
<Serializable()>
Public Structure G2dVettore
    Implements ICloneable, IComparable, IFormattable, IEquatable(Of G2dVettore), IComparable(Of G2dVettore), IXmlConvertibile
    ''' <summary>
    ''' Mutable value type: methods such as Somma, Ruota and Versore change the vector in place,
    ''' while Ruotato, Invertito and the operators return new values.
    ''' </summary>
    Private m_u As Double ' coordinata x del vettore [adimensionale]
    Private m_v As Double ' coordinata y del vettore [adimensionale]

    ' COSTANTI SHARED

    ''' <summary>
    ''' Vettore nullo
    ''' </summary>
    Public Shared ReadOnly Property Zero As G2dVettore
        Get
            ' A new value is built on each call, so changing the result with Somma or MoltScal
            ' cannot alter later reads of Zero.
            Return New G2dVettore(0, 0)
        End Get
    End Property
    ''' <summary>
    ''' Versore individuante la direzione positiva dell'Asse delle Ascisse x (Asse x).
    ''' </summary>
    Public Shared ReadOnly Property VersoreIx As G2dVettore
        Get
            Return New G2dVettore(1, 0)
        End Get
    End Property
    ''' <summary>
    ''' Versore individuante la direzione positiva dell'Asse delle Ordinate y (Asse y).
    ''' </summary>
    Public Shared ReadOnly Property VersoreJy As G2dVettore
        Get
            Return New G2dVettore(0, 1)
        End Get
    End Property

    ' COSTRUTTORI

    ''' <summary>
    ''' Crea un nuovo vettore.
    ''' </summary>
    ''' <param name="ui">Coordinata x del vettore [adimensionale].</param>
    ''' <param name="vj">Coordinata y del vettore [adimensionale].</param>
    Public Sub New(ByVal ui As Double, ByVal vj As Double)
        m_u = ui
        m_v = vj
    End Sub
    ''' <summary>
    ''' Crea un nuovo vettore.
    ''' </summary>
    ''' <param name="coda">Estremo iniziale del vettore costituito da un punto in uno spazio 2d.</param>
    ''' <param name="punta">Estremo finale del vettore costituito da un punto in uno spazio 2d.</param>
    ''' <remarks>La direzione del vettore creato è di <paramref name="coda" /> a <paramref name="punta" /></remarks>
    Public Sub New(ByVal coda As G2dPunto, ByVal punta As G2dPunto)
        ' The vector runs from coda to punta: coda (1,1), punta (4,5) gives (3,4).
        Me.New(punta.x - coda.x, punta.y - coda.y)
    End Sub
    ''' <summary>
    ''' Crea un nuovo vettore.
    ''' </summary>
    ''' <param name="vet">Vettore sorgente [adimensionale].</param>
    ''' <param name="r">Fattore di moltiplicazione.</param>
    Public Sub New(ByVal vet As G2dVettore, ByVal r As Double)
        m_u = r * vet.u
        m_v = r * vet.v
    End Sub
    ''' <summary>
    ''' Crea un nuovo vettore.
    ''' </summary>
    ''' <param name="ui">Coordinata x del vettore.</param>
    ''' <param name="vj">Coordinata y del vettore.</param>
    ''' <param name="modu">Modulo del vettore.</param>
    Public Sub New(ByVal ui As Double, ByVal vj As Double, ByVal modu As Double)
        ' Scales (ui,vj) to length modu: (3,4,10) gives k=5, m=2, result (6,8). A negative modu
        ' reverses the direction; a zero-length input gives the null vector.
        Dim k As Double = Math.Sqrt(ui * ui + vj * vj)
        ' Double.Epsilon is the smallest positive Double, so this test is in practice k > 0 and
        ' only avoids dividing by zero.
        If k > Double.Epsilon Then
            Dim m As Double = modu / k
            m_u = ui * m
            m_v = vj * m
        Else
            m_u = 0
            m_v = 0
        End If
    End Sub

    ' PROPRIETA

    ''' <summary>
    ''' Coordinata x del vettore [adimensionale].
    ''' </summary>
    Public Property u() As Double
        Get
            Return m_u
        End Get
        Set(ByVal value As Double)
            m_u = value
        End Set
    End Property
    ''' <summary>
    ''' Coordinata y del vettore [adimensionale].
    ''' </summary>
    Public Property v() As Double
        Get
            Return m_v
        End Get
        Set(ByVal value As Double)
            m_v = value
        End Set
    End Property
    ''' <summary>
    ''' Modulo del vettore.
    ''' </summary>
    ''' <remarks>Math.Sqrt(m_u * m_u + m_v * m_v)</remarks>
    Public Property Modulo() As Double
        Get
            Return Math.Sqrt(Modulo2)
        End Get
        Set(ByVal value As Double)
            ' Versore leaves a zero-length vector unchanged, so setting Modulo on the null vector
            ' keeps it null.
            Me.Versore()
            m_u = m_u * value
            m_v = m_v * value
        End Set
    End Property
    ''' <summary>
    ''' Modulo al quadrato.
    ''' </summary>
    Public Property Modulo2() As Double
        Get
            Return m_u * m_u + m_v * m_v
        End Get
        Set(ByVal value As Double)
            ' Rescales keeping direction: (3,4) with Modulo2 = 100 gives k = Sqrt(100/25) = 2,
            ' result (6,8). A vector of zero length is left unchanged.
            Dim m As Double = Modulo2
            If m > Double.Epsilon Then
                Dim k As Double = Math.Sqrt(value / m)
                m_u = m_u * k
                m_v = m_v * k
            End If
        End Set
    End Property

    ' METODI PUBBLICI

    ''' <summary>
    ''' Renderlo al vettore versore.
    ''' </summary>
    Public Sub Versore()
        Dim m As Double = Me.Modulo
        If m > Double.Epsilon Then
            m_u = m_u / m
            m_v = m_v / m
        End If
    End Sub
    ''' <summary>
    ''' Prodotto Scalare con vettore <paramref name="vet" />.
    ''' </summary>
    ''' <returns>m_u * vet.u + m_v * vet.v</returns>
    Public Function ProdScal(ByVal vet As G2dVettore) As Double
        Return m_u * vet.u + m_v * vet.v
    End Function
    ''' <summary>
    ''' Prodotto Scalare con vettore u,v individuato dalla <paramref name="coda" /> e dalla <paramref name="punta" />.
    ''' </summary>
    ''' <returns>m_u * (punta.x - coda.x) + m_v * (punta.y - coda.y)</returns>
    Public Function ProdScal(ByVal coda As G2dPunto, ByVal punta As G2dPunto) As Double
        ' Same as ProdScal with the vector from coda to punta, without building it.
        Return m_u * (punta.x - coda.x) + m_v * (punta.y - coda.y)
    End Function
    ''' <summary>
    ''' Prodotto Vettoriale con vettore <paramref name="vet" />.
    ''' </summary>
    ''' <returns>m_u * vet.v - m_v * vet.u</returns>
    Public Function ProdVett(ByVal vet As G2dVettore) As Double
        ' Positive when vet lies counter-clockwise from this vector: (1,0) with (0,1) gives 1,
        ' with (0,-1) gives -1.
        Return m_u * vet.v - m_v * vet.u
    End Function
    ''' <summary>
    ''' Prodotto Vettoriale con vettore u,v individuato dalla <paramref name="coda" /> e dalla <paramref name="punta" />.
    ''' </summary>
    ''' <returns>m_u * (punta.y - coda.y) - m_v * (punta.x - coda.x)</returns>
    Public Function ProdVett(ByVal coda As G2dPunto, ByVal punta As G2dPunto) As Double
        ' Same as ProdVett with the vector from coda to punta, without building it.
        Return m_u * (punta.y - coda.y) - m_v * (punta.x - coda.x)
    End Function
    ''' <summary>
    ''' Moltiplica le coordinate del vettore per il fattore r.
    ''' </summary>
    ''' <remarks>Moltiplica X,Y per r</remarks>
    Public Sub MoltScal(ByVal r As Double)
        m_u = m_u * r
        m_v = m_v * r
    End Sub
    ''' <summary>
    ''' Somma alle coordinate del vettore la coppia i,j.
    ''' </summary>
    ''' <param name="ui">Coordinata x del vettore [adimensionale].</param>
    ''' <param name="vj">Coordinata y del vettore [adimensionale].</param>
    Public Sub Somma(ByVal ui As Double, ByVal vj As Double)
        m_u = m_u + ui
        m_v = m_v + vj
    End Sub
    ''' <summary>
    ''' Somma alle coordinate del vettore le coordinate di un altro vettore
    ''' </summary>
    ''' <param name="vet">Altro vettore.</param>
    Public Sub Somma(ByVal vet As G2dVettore)
        m_u = m_u + vet.u
        m_v = m_v + vet.v
    End Sub
    ''' <summary>
    ''' Sottrae alle coordinate del vettore la coppia i,j.
    ''' </summary>
    ''' <param name="ui">Coordinata x del vettore [adimensionale].</param>
    ''' <param name="vj">Coordinata y del vettore [adimensionale].</param>
    Public Sub Sottrai(ByVal ui As Double, ByVal vj As Double)
        m_u = m_u - ui
        m_v = m_v - vj
    End Sub
    ''' <summary>
    ''' Sottrae alle coordinate del vettore le coordinate di un altro vettore
    ''' </summary>
    ''' <param name="vet">Altro vettore.</param>
    Public Sub Sottrai(ByVal vet As G2dVettore)
        m_u = m_u - vet.u
        m_v = m_v - vet.v
    End Sub
    ''' <summary>
    ''' Ruota il vettore dell'angolo teta.
    ''' </summary>
    ''' <param name="teta">Angolo in radianti.</param>
    Public Sub Ruota(ByVal teta As Double)
        Dim c As Double = Math.Cos(teta)
        Dim s As Double = Math.Sin(teta)
        ' The old m_u is kept because m_u is overwritten before m_v is computed from it.
        Dim uu As Double = m_u
        m_u = c * uu - s * m_v
        m_v = s * uu + c * m_v
    End Sub
    ''' <summary>
    ''' Ruota il vettore di 90° gradi sessadecimali.
    ''' </summary>
    Public Sub Ruota90a()
        ' Counter-clockwise quarter turn: (1,0) becomes (0,1).
        Dim uu As Double = m_u
        m_u = -m_v
        m_v = uu
    End Sub
    ''' <summary>
    ''' Ruota il vettore di 180° gradi sessadecimali.
    ''' </summary>
    Public Sub Ruota180a()
        m_u = -m_u
        m_v = -m_v
    End Sub
    ''' <summary>
    ''' Ruota il vettore di 270° gradi sessadecimali.
    ''' </summary>
    Public Sub Ruota270a()
        ' Clockwise quarter turn: (1,0) becomes (0,-1).
        Dim uu As Double = m_u
        m_u = m_v
        m_v = -uu
    End Sub
    ''' <summary>
    ''' Restituisce il vettore ruotato di teta.
    ''' </summary>
    ''' <param name="teta">Angolo in radianti.</param>
    Public Function Ruotato(ByVal teta As Double) As G2dVettore
        Dim c As Double = Math.Cos(teta)
        Dim s As Double = Math.Sin(teta)
        Return New G2dVettore(c * m_u - s * m_v, s * m_u + c * m_v)
    End Function
    ''' <summary>
    ''' Restituisce il vettore ruotato di 90° gradi sessadecimali.
    ''' </summary>
    Public Function Ruotato90a() As G2dVettore
        Return New G2dVettore(-m_v, m_u)
    End Function
    ''' <summary>
    ''' Restituisce il vettore ruotato di 180° gradi sessadecimali.
    ''' </summary>
    Public Function Ruotato180a() As G2dVettore
        Return New G2dVettore(-m_u, -m_v)
    End Function
    ''' <summary>
    ''' Restituisce il vettore ruotato di 270° gradi sessadecimali.
    ''' </summary>
    Public Function Ruotato270a() As G2dVettore
        Return New G2dVettore(m_v, -m_u)
    End Function
    ''' <summary>
    ''' Inverte il segno del vettore.
    ''' </summary>
    Public Sub Inverti()
        m_u = -m_u
        m_v = -m_v
    End Sub
    ''' <summary>
    ''' Restituisce il vettore invertito.
    ''' </summary>
    Public Function Invertito() As G2dVettore
        Return New G2dVettore(-m_u, -m_v)
    End Function
    ''' <summary>
    ''' Angolo formato tra il vettore positivo dell'asse X e il vettore. Convenzionalmente è positivo in senso anti-orario.
    ''' Valori restituiti compresi nell'intervallo [-PI,PI].
    ''' </summary>
    ''' <returns>Angolo in radianti.</returns>
    Public Function Angolo() As Double
        Return G2d.Angolo(1, 0, m_u, m_v)
    End Function
    ''' <summary>
    ''' Angolo formato tra questo vettore e il vettore <paramref name="vet" />. Convenzionalmente è positivo in senso anti-orario.
    ''' Valori restituiti compresi nell'intervallo [-PI,PI].
    ''' </summary>
    ''' <returns>Angolo in radianti.</returns>
    Public Function Angolo(ByVal vet As G2dVettore) As Double
        Return G2d.Angolo(m_u, m_v, vet.m_u, vet.m_v)
    End Function
    ''' <summary>
    ''' Angolo formato tra l'asse X e il vettore.
    ''' </summary>
    ''' <returns>Angolo in radianti.</returns>
    Public Function AngoloSuX() As Double
        ' Branches depend only on the signs of m_u and m_v; a zero component falls into the
        ' non-negative branch.
        If m_u < 0 Then
            If m_v < 0 Then
                Return -G2d.Angolo(-1, 0, m_u, m_v)
            Else
                Return G2d.Angolo(m_u, m_v, -1, 0)
            End If
        Else
            If m_v < 0 Then
                Return G2d.Angolo(m_u, m_v, 1, 0)
            Else
                Return -G2d.Angolo(1, 0, m_u, m_v)
            End If
        End If
    End Function
    ''' <summary>
    ''' Angolo formato tra l'asse Y e il vettore.
    ''' </summary>
    ''' <returns>Angolo in radianti.</returns>
    Public Function AngoloSuY() As Double
        ' Branches depend only on the signs of m_v and m_u; a zero component falls into the
        ' non-negative branch.
        If m_v < 0 Then
            If m_u < 0 Then
                Return G2d.Angolo(m_u, m_v, 0, -1)
            Else
                Return -G2d.Angolo(0, -1, m_u, m_v)
            End If
        Else
            If m_u < 0 Then
                Return -G2d.Angolo(0, 1, m_u, m_v)
            Else
                Return G2d.Angolo(m_u, m_v, 0, 1)
            End If
        End If
    End Function
    ''' <summary>
    ''' True se le coordiate x,y sono nulle.
    ''' </summary>
    Public Function Nullo() As Boolean
        ' Exact comparison: a vector of tiny non-zero length is not null here, although Versore
        ' and the constructors treat any length above Double.Epsilon as usable. -0.0 counts as
        ' zero.
        If m_u = 0 AndAlso m_v = 0 Then Return True Else Return False
    End Function

    ' OPERATORI

    ''' <summary>
    ''' Inverte il segno al vettore <paramref name="a" />.
    ''' </summary>
    ''' <param name="a">Primo operando.</param>
    ''' <returns>Risultato dell'inversione del segno.</returns>
    Public Overloads Shared Operator -(ByVal a As G2dVettore) As G2dVettore
        Return New G2dVettore(-a.u, -a.v)
    End Operator

    ''' <summary>
    ''' Somma il vettore <paramref name="b" /> al vettore <paramref name="a" />.
    ''' </summary>
    ''' <param name="a">Primo operando.</param>
    ''' <param name="b">Secondo operando.</param>
    ''' <returns>Risultato della somma.</returns>
    Public Overloads Shared Operator +(ByVal a As G2dVettore, ByVal b As G2dVettore) As G2dVettore
        Return New G2dVettore(a.u + b.u, a.v + b.v)
    End Operator

    ''' <summary>
    ''' Sottrare il vettore <paramref name="b" /> al vettore <paramref name="a" />.
    ''' </summary>
    ''' <param name="a">Primo operando.</param>
    ''' <param name="b">Secondo operando.</param>
    ''' <returns>Risultato della sottrazione.</returns>
    Public Overloads Shared Operator -(ByVal a As G2dVettore, ByVal b As G2dVettore) As G2dVettore
        Return New G2dVettore(a.u - b.u, a.v - b.v)
    End Operator

    ''' <summary>
    ''' Prodotto Scalare dei vettori <paramref name="a" /> e <paramref name="b" />.
    ''' </summary>
    ''' <param name="a">Primo operando.</param>
    ''' <param name="b">Secondo operando.</param>
    ''' <returns>Risultato del prodotto</returns>
    Public Overloads Shared Operator *(ByVal a As G2dVettore, ByVal b As G2dVettore) As Double
        ' Vector * vector is the dot product and returns a Double.
        Return a.u * b.u + a.v * b.v
    End Operator

    ''' <summary>
    ''' Prodotto Vettoriale del vettore <paramref name="a" /> nel vettore <paramref name="b" />.
    ''' </summary>
    ''' <param name="a">Primo operando.</param>
    ''' <param name="b">Secondo operando.</param>
    ''' <returns>Risultato del prodotto.</returns>
    Public Overloads Shared Operator /(ByVal a As G2dVettore, ByVal b As G2dVettore) As Double
        ' Vector / vector is the z component of the cross product, not a division: (1,0)/(0,1) =
        ' 1.
        Return a.u * b.v - a.v * b.u
    End Operator

    ''' <summary>
    ''' Moltiplica le coordinate del vettore <paramref name="v" /> per il fattore <paramref name="r" />.
    ''' </summary>
    ''' <param name="r">Fattore di moltiplicazione scalare.</param>
    ''' <param name="v">Secondo operando.</param>
    ''' <returns>Risultato della moltiplicazione scalare.</returns>
    Public Overloads Shared Operator *(ByVal r As Double, ByVal v As G2dVettore) As G2dVettore
        Return New G2dVettore(r * v.u, r * v.v)
    End Operator

    ''' <summary>
    ''' Moltiplica le coordinate del vettore <paramref name="v" /> per il fattore <paramref name="r" />.
    ''' </summary>
    ''' <param name="v">Primo operando.</param>
    ''' <param name="r">Fattore di moltiplicazione scalare.</param>
    ''' <returns>Risultato della moltiplicazione scalare.</returns>
    Public Overloads Shared Operator *(ByVal v As G2dVettore, ByVal r As Double) As G2dVettore
        Return New G2dVettore(r * v.u, r * v.v)
    End Operator

    ''' <summary>
    ''' Divide le coordinate del vettore <paramref name="v" /> per il fattore <paramref name="r" />
    ''' </summary>
    ''' <param name="v">Primo operando.</param>
    ''' <param name="r">Fattore di divisione scalare.</param>
    ''' <returns>Risultato della divisione scalare.</returns>
    Public Overloads Shared Operator /(ByVal v As G2dVettore, ByVal r As Double) As G2dVettore
        ' Dividing by zero follows Double rules and gives infinite or NaN coordinates rather than
        ' an exception.
        Return New G2dVettore(v.u / r, v.v / r)
    End Operator

    ' IMPLEMENTA ICLONEABLE

    ''' <summary>
    ''' Crea un duplicato del vettore.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>
    ''' Crea una copia dell'oggetto.
    ''' </summary>
    Public Function Clone() As G2dVettore
        Return New G2dVettore(m_u, m_v)
    End Function

    ' IMPLEMENTA ICOMPARABLE

    ''' <summary>
    ''' Restituisce il risultato del confronto tra questa coppia di coordinate cartesiane e un <paramref name="obj" /> per stabilire se sono uguali.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is G2dVettore Then
            Return Me.Equals(CType(obj, G2dVettore))
        Else
            Return False
        End If
    End Function
    Public Overloads Function Equals(v As G2dVettore) As Boolean Implements IEquatable(Of G2dVettore).Equals
        ' Exact coordinate comparison with no tolerance; a vector with a NaN coordinate is never
        ' equal to anything, itself included.
        If m_u <> v.m_u OrElse m_v <> v.m_v Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As G2dVettore, ByVal b As G2dVettore) As Boolean
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As G2dVettore, ByVal b As G2dVettore) As Boolean
        Return Not (a = b)
    End Operator
    Public Overloads Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Nothing sorts before every vector. An object that is not a G2dVettore makes CType throw
        ' InvalidCastException.
        If (obj Is Nothing) Then Return 1
        Dim v As G2dVettore = CType(obj, G2dVettore)
        Return Me.CompareTo(v)
    End Function
    ''' <summary>
    ''' Ordering is by squared length only, so (3,4) and (5,0) compare as 0 while = reports them
    ''' different; sorting groups vectors by length, not by direction.
    ''' </summary>
    Public Overloads Function CompareTo(obj As G2dVettore) As Integer Implements IComparable(Of G2dVettore).CompareTo
        Dim m1 As Double = Me.Modulo2
        Dim m2 As Double = obj.Modulo2
        If m1 < m2 Then Return -1
        If m1 > m2 Then Return 1
        Return 0
    End Function
    Public Overloads Shared Operator <(a As G2dVettore, b As G2dVettore) As Boolean
        Return a.CompareTo(b) < 0
    End Operator
    Public Overloads Shared Operator >(a As G2dVettore, b As G2dVettore) As Boolean
        Return a.CompareTo(b) > 0
    End Operator
    Public Overloads Shared Operator <=(a As G2dVettore, b As G2dVettore) As Boolean
        Return a.CompareTo(b) <= 0
    End Operator
    Public Overloads Shared Operator >=(a As G2dVettore, b As G2dVettore) As Boolean
        Return a.CompareTo(b) >= 0
    End Operator

    ' IXmlConvertibile

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G2dVettore", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("u", ns_uri, System.Xml.XmlConvert.ToString(m_u))
        wrt.WriteAttributeString("v", ns_uri, System.Xml.XmlConvert.ToString(m_v))
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G2dVettore" Then
            Throw New ErrXmlConvNomeElementoException("G2dVettore", rdr.LocalName)
        End If
        ' The version attribute must be the first attribute of the element; any other order throws
        ' even when versione is present.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("G2dVettore", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("G2dVettore", rdr.Value)
        End If
        ' The loop also visits the versione attribute, which matches no case. Unknown attributes
        ' are ignored, and a missing u or v leaves the current coordinate unchanged.
        Do
            Select Case rdr.LocalName
                Case "u" : m_u = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "v" : m_v = System.Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute
        ' Skip leaves the reader past the whole G2dVettore element, so the caller continues with
        ' the next sibling.
        rdr.Skip()
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Both Nothing and "" give the unprefixed name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dVettore"
        Else
            Return ns_prefix & ":G2dVettore"
        End If
    End Function

    ' IFormattable

    Public Overrides Function ToString() As String
        ' Invariant number text with a decimal point under any culture, like the XML form, so the
        ' comma only separates u from v and Parse reads the text back.
        Return m_u.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
               m_v.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    Public Overloads Function ToString(format As String, formatProvider As IFormatProvider) As String Implements IFormattable.ToString
        If format Is Nothing OrElse format = "" Then Return Me.ToString
        ' Placeholders are the uppercase letters U and V, replaced in that order with the
        ' current-culture text of each coordinate: "(U; V)" with (1,2) gives "(1; 2)".
        Return Replace(Replace(format, "U", m_u.ToString), "V", m_v.ToString)
    End Function

    ' PARSE, TRY PARSE

    Public Shared Function Parse(s As String) As G2dVettore
        Dim u As Double, v As Double
        Util.ParseCoppiaDouble(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, u, v)
        Return New G2dVettore(u, v)
    End Function
    Public Shared Function Parse(s As String, ns As System.Globalization.NumberStyles, fp As IFormatProvider) As G2dVettore
        Dim u As Double, v As Double
        Util.ParseCoppiaDouble(s, ns, fp, u, v)
        Return New G2dVettore(u, v)
    End Function
    Public Shared Function TryParse(value As String, ByRef v As G2dVettore) As Boolean
        Try
            ' On failure Parse throws before the assignment, so v keeps the value it had on entry.
            v = Parse(value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function TryParse(ByVal value As String, ByVal ns As System.Globalization.NumberStyles, ByVal fp As System.IFormatProvider, ByRef v As G2dVettore) As Boolean
        Try
            ' On failure Parse throws before the assignment, so v keeps the value it had on entry.
            v = Parse(value, ns, fp)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' CAST

    Public Overloads Shared Narrowing Operator CType(value As String) As G2dVettore
        ' A string that cannot be parsed makes the conversion throw; TryParse returns False
        ' instead.
        Return Parse(value)
    End Operator

End Structure
