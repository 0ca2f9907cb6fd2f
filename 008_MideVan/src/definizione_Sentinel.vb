' Defines two generic value types, one holding a pair and one holding a triple of structure-typed
' values, plus nested comparer classes for sorting them. Each type orders itself lexicographically
' through CompareTo. Its relational operators (<, >, <=, >=) all delegate to CompareTo. Its = and
' <> operators go through the typed Equals instead. Each nested comparer supplies an alternative
' ordering on one or two components, ascending or descending, and serves both IComparer
' (object-based) and IComparer(Of T) callers. The object overload of each comparer handles
' Nothing, casts, and then forwards to the typed overload, so the ordering logic lives in one
' place per class.
Option Explicit On 

Imports System.Runtime.Serialization.Formatters.Soap


''' <summary>
''' Struttura che memorizza una coppia generica di valori.
''' Sono definiti gli operatori di confronto opportuni 
''' e le classi interne che consentono gli ordinamenti su ele1, su ele2, 
''' su ele1 e su ele2, in ordine crescente o decrescente a seconda dei tipi
''' </summary>
<Serializable()> _
Public Structure GenCoppiaStr(Of T1 As {Structure, IComparable(Of T1), IEquatable(Of T1)}, T2 As {Structure, IComparable(Of T2), IEquatable(Of T2)})
    Implements ICloneable, IComparable, IEquatable(Of GenCoppiaStr(Of T1, T2)), IComparable(Of GenCoppiaStr(Of T1, T2))

    ''' <summary>
    ''' Both components are value types, because T1 and T2 are constrained to Structure, so copying
    ''' a GenCoppiaStr copies both values. The default instance holds each type's default value.
    ''' </summary>
    Private m_i1 As T1
    Private m_i2 As T2

    ''' <summary>
    ''' Passing Nothing for a Structure-constrained type parameter yields that type's default value,
    ''' so Zero is (0, 0) for numeric types and equals New GenCoppiaStr(Of T1, T2)().
    ''' </summary>
    Public Shared ReadOnly Property Zero As GenCoppiaStr(Of T1, T2)
        Get
            Return New GenCoppiaStr(Of T1, T2)(Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' The constructor does no validation; any pair of values is accepted, including defaults.
    ''' </summary>
    Public Sub New(ByVal i1 As T1, ByVal i2 As T2)
        m_i1 = i1
        m_i2 = i2
    End Sub

    ''' <summary>
    ''' The copy constructor gives the same result as plain assignment or Clone, since the structure
    ''' is copied by value anyway.
    ''' </summary>
    Public Sub New(ByVal o As GenCoppiaStr(Of T1, T2))
        m_i1 = o.m_i1
        m_i2 = o.m_i2
    End Sub

    ''' <summary>
    ''' Because the structure is a value type, setting Ele1 on a copy (for example, an element read
    ''' from a List(Of ...) indexer) changes only that copy and not the stored element.
    ''' </summary>
    Public Property Ele1 As T1
        Get
            Return m_i1
        End Get
        Set(ByVal value As T1)
            m_i1 = value
        End Set
    End Property
    Public Property Ele2 As T2
        Get
            Return m_i2
        End Get
        Set(ByVal value As T2)
            m_i2 = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed privately so callers that hold the concrete type get the strongly typed Clone below,
    ''' while ICloneable callers receive a boxed copy.
    ''' </summary>
    Private Function iClone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Returns an independent value with the same two components; later changes to either copy do
    ''' not affect the other.
    ''' </summary>
    Public Function Clone() As GenCoppiaStr(Of T1, T2)
        Return New GenCoppiaStr(Of T1, T2)(Me.m_i1, Me.m_i2)
    End Function

    ''' <summary>
    ''' Returns False for Nothing and for any other type, because TypeOf ... Is fails in both cases;
    ''' it never throws on a foreign object.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is GenCoppiaStr(Of T1, T2) Then
            Return False
        End If
        Return Equals(CType(obj, GenCoppiaStr(Of T1, T2)))
    End Function

    ''' <summary>
    ''' Equality holds only when both components are equal according to their own Equals. The OrElse
    ''' short-circuits, so Ele2 is not examined once Ele1 differs.
    ''' </summary>
    Public Overloads Function Equals(ByVal c As GenCoppiaStr(Of T1, T2)) As Boolean Implements System.IEquatable(Of GenCoppiaStr(Of T1, T2)).Equals
        If Not m_i1.Equals(c.m_i1) OrElse _
                Not m_i2.Equals(c.m_i2) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' = and &lt;&gt; use Equals, not CompareTo. They agree with the ordering operators only as
    ''' long as each component type's Equals and CompareTo agree.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    ''' Passing Nothing yields 1, so Nothing sorts before every pair. An object that is not a
    ''' GenCoppiaStr of the same type arguments makes CType throw InvalidCastException.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If obj Is Nothing Then
            Return 1
        End If
        Dim other As GenCoppiaStr(Of T1, T2) = CType(obj, GenCoppiaStr(Of T1, T2))
        Return CompareTo(other)
    End Function

    ''' <summary>
    ''' Orders lexicographically: Ele1 decides, and Ele2 is only consulted on a tie. The result is
    ''' clamped to -1, 0 or 1. For example, (1, 5) against (1, 3) gives c1 = 0 and c2 &gt; 0, so it
    ''' returns 1; (0, 9) against (1, 0) returns -1 without looking at Ele2.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal obj As GenCoppiaStr(Of T1, T2)) As Integer Implements System.IComparable(Of GenCoppiaStr(Of T1, T2)).CompareTo
        Dim c1 As Integer = m_i1.CompareTo(obj.m_i1)
        If c1 < 0 Then Return -1
        If c1 > 0 Then Return 1
        Dim c2 As Integer = m_i2.CompareTo(obj.m_i2)
        If c2 < 0 Then Return -1
        If c2 > 0 Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' All four relational operators are thin wrappers over CompareTo, so changing the order in
    ''' CompareTo changes &lt;, &gt;, &lt;= and &gt;= together.
    ''' </summary>
    Public Overloads Shared Operator <(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        If a.CompareTo(b) < 0 Then Return True
        Return False
    End Operator

    Public Overloads Shared Operator >(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        If a.CompareTo(b) > 0 Then Return True
        Return False
    End Operator

    ''' <summary>
    ''' &lt;= and &gt;= include the CompareTo = 0 case, which in this type means both components
    ''' compare equal.
    ''' </summary>
    Public Overloads Shared Operator <=(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        If a.CompareTo(b) <= 0 Then Return True
        Return False
    End Operator

    Public Overloads Shared Operator >=(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Boolean
        If a.CompareTo(b) >= 0 Then Return True
        Return False
    End Operator

    ''' <summary>
    ''' Sorts by Ele1 ascending and ignores Ele2. Pairs that share Ele1 compare as 0, so their
    ''' relative order after Array.Sort or List.Sort is not guaranteed, because those sorts are
    ''' unstable.
    ''' </summary>
    Public Class ConfrontaPerEle1Cres
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        ''' <summary>
        ''' The object overload puts Nothing first: two Nothing arguments are equal, and a lone
        ''' Nothing is smaller. A boxed pair is never Nothing, so this branch matters only when
        ''' callers pass Nothing explicitly. Non-pair objects make CType throw.
        ''' </summary>
        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' Returns Ele1's CompareTo result unclamped, so callers must test only its sign, not
        ''' compare it to -1 or 1.
        ''' </summary>
        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Return (a.m_i1.CompareTo(b.m_i1))
        End Function
    End Class

    ''' <summary>
    ''' Same as the ascending comparer but with the sign reversed. In the object overload, Nothing
    ''' is still placed first, not last.
    ''' </summary>
    Public Class ConfrontaPerEle1Decr
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' Negating the component comparison reverses the order. For example, Ele1 values 3 and 7
        ''' give CompareTo = negative, which becomes positive, so 7 sorts before 3.
        ''' </summary>
        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Return -(a.m_i1.CompareTo(b.m_i1))
        End Function
    End Class


    ''' <summary>
    ''' Sorts by Ele2 ascending only; Ele1 is ignored, so pairs with equal Ele2 tie.
    ''' </summary>
    Public Class ConfrontaPerEle2Cres
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Return (a.m_i2.CompareTo(b.m_i2))
        End Function
    End Class

    ''' <summary>
    ''' Sorts by Ele2 descending only, by negating Ele2's CompareTo. Nothing handling in the object
    ''' overload matches the other comparers.
    ''' </summary>
    Public Class ConfrontaPerEle2Decr
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Return -(a.m_i2.CompareTo(b.m_i2))
        End Function
    End Class

    ''' <summary>
    ''' Gives the same order as the structure's own CompareTo, as a separate object that can be
    ''' passed where an IComparer is required.
    ''' </summary>
    Public Class ConfrontaPerEle1CresEle2Cres
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' Ele1 first, then Ele2 on a tie, with the result clamped to -1, 0 or 1, exactly like
        ''' GenCoppiaStr.CompareTo.
        ''' </summary>
        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Dim c1 As Integer = a.m_i1.CompareTo(b.m_i1)
            If c1 < 0 Then Return -1
            If c1 > 0 Then Return 1
            Dim c2 As Integer = a.m_i2.CompareTo(b.m_i2)
            If c2 < 0 Then Return -1
            If c2 > 0 Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Reverses both keys at once. It is not a mixed order (such as Ele1 descending, Ele2
    ''' ascending).
    ''' </summary>
    Public Class ConfrontaPerEle1DecrEle2Decr
        Implements IComparer, IComparer(Of GenCoppiaStr(Of T1, T2))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenCoppiaStr(Of T1, T2)
            xa = CType(a, GenCoppiaStr(Of T1, T2))
            xb = CType(b, GenCoppiaStr(Of T1, T2))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' The return values are swapped instead of negated. For example, (1, 5) against (2, 0): c1
        ''' &lt; 0 gives 1, so (2, 0) sorts first. (2, 3) against (2, 8): c1 = 0 and c2 &lt; 0 gives
        ''' 1, so (2, 8) sorts first.
        ''' </summary>
        Public Function Compare(ByVal a As GenCoppiaStr(Of T1, T2), ByVal b As GenCoppiaStr(Of T1, T2)) As Integer Implements System.Collections.Generic.IComparer(Of GenCoppiaStr(Of T1, T2)).Compare
            Dim c1 As Integer = a.m_i1.CompareTo(b.m_i1)
            If c1 < 0 Then Return 1
            If c1 > 0 Then Return -1
            Dim c2 As Integer = a.m_i2.CompareTo(b.m_i2)
            If c2 < 0 Then Return 1
            If c2 > 0 Then Return -1
            Return 0
        End Function
    End Class

End Structure


''' <summary>
''' Struttura che memorizza una terna generica di dati.
''' Sono definiti gli operatori di confronto opportuni 
''' e le classi interne che consentono gli ordinamenti su ele1, su ele2, 
''' su ele3, su coppie ele1-ele2 e su coppie ele1-ele3 
''' in ordine crescente o decrescente a seconda dei tipi.
''' </summary>
<Serializable()> _
Public Structure GenTernaStr(Of T1 As {Structure, IComparable(Of T1), IEquatable(Of T1)}, _
                               T2 As {Structure, IComparable(Of T2), IEquatable(Of T2)}, _
                               T3 As {Structure, IComparable(Of T3), IEquatable(Of T3)})
    Implements ICloneable, IComparable, IEquatable(Of GenTernaStr(Of T1, T2, T3)), IComparable(Of GenTernaStr(Of T1, T2, T3))

    ''' <summary>
    ''' Three value-type components; like the pair, the triple is copied by value on every
    ''' assignment, and its default instance holds each type's default.
    ''' </summary>
    Private m_i1 As T1
    Private m_i2 As T2
    Private m_i3 As T3

    ''' <summary>
    ''' Nothing for each Structure-constrained argument means each type's default, so Zero equals
    ''' New GenTernaStr(Of T1, T2, T3)().
    ''' </summary>
    Public Shared ReadOnly Property Zero As GenTernaStr(Of T1, T2, T3)
        Get
            Return New GenTernaStr(Of T1, T2, T3)(Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Sub New(ByVal i1 As T1, ByVal i2 As T2, ByVal i3 As T3)
        m_i1 = i1
        m_i2 = i2
        m_i3 = i3
    End Sub

    ''' <summary>
    ''' The copy constructor is equivalent to assignment or Clone, because all three fields are
    ''' value types.
    ''' </summary>
    Public Sub New(ByVal o As GenTernaStr(Of T1, T2, T3))
        m_i1 = o.m_i1
        m_i2 = o.m_i2
        m_i3 = o.m_i3
    End Sub

    Public Property Ele1 As T1
        Get
            Return m_i1
        End Get
        Set(ByVal value As T1)
            m_i1 = value
        End Set
    End Property
    Public Property Ele2 As T2
        Get
            Return m_i2
        End Get
        Set(ByVal value As T2)
            m_i2 = value
        End Set
    End Property
    Public Property Ele3 As T3
        Get
            Return m_i3
        End Get
        Set(ByVal value As T3)
            m_i3 = value
        End Set
    End Property

    ''' <summary>
    ''' The private ICloneable implementation forwards to the typed Clone, so both paths return the
    ''' same three values.
    ''' </summary>
    Private Function iClone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As GenTernaStr(Of T1, T2, T3)
        Return New GenTernaStr(Of T1, T2, T3)(Me.m_i1, Me.m_i2, Me.m_i3)
    End Function

    ''' <summary>
    ''' Returns False for Nothing or any object that is not a GenTernaStr with the same type
    ''' arguments, instead of throwing.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is GenTernaStr(Of T1, T2, T3) Then
            Return False
        End If
        Return Equals(CType(obj, GenTernaStr(Of T1, T2, T3)))
    End Function

    ''' <summary>
    ''' All three components must match; the chained OrElse stops at the first component that
    ''' differs.
    ''' </summary>
    Public Overloads Function Equals(ByVal c As GenTernaStr(Of T1, T2, T3)) As Boolean Implements System.IEquatable(Of GenTernaStr(Of T1, T2, T3)).Equals
        If Not m_i1.Equals(c.m_i1) OrElse _
        Not m_i2.Equals(c.m_i2) OrElse _
        Not m_i3.Equals(c.m_i3) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Built on Equals, so = can disagree with &lt;= and &gt;= only if a component's Equals and
    ''' CompareTo disagree.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    ''' Passing Nothing yields 1, so Nothing sorts before every triple. A wrong object type makes
    ''' CType throw InvalidCastException.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If obj Is Nothing Then
            Return 1
        End If
        Dim other As GenTernaStr(Of T1, T2, T3) = CType(obj, GenTernaStr(Of T1, T2, T3))
        Return CompareTo(other)
    End Function

    ''' <summary>
    ''' Full lexicographic order over Ele1, Ele2 and Ele3, clamped to -1, 0 or 1. For example, (1,
    ''' 2, 9) against (1, 2, 4) ties on the first two components, and c3 &gt; 0 makes it return 1.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal obj As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.IComparable(Of GenTernaStr(Of T1, T2, T3)).CompareTo
        Dim c1 As Integer = m_i1.CompareTo(obj.m_i1)
        If c1 < 0 Then Return -1
        If c1 > 0 Then Return 1
        Dim c2 As Integer = m_i2.CompareTo(obj.m_i2)
        If c2 < 0 Then Return -1
        If c2 > 0 Then Return 1
        Dim c3 As Integer = m_i3.CompareTo(obj.m_i3)
        If c3 < 0 Then Return -1
        If c3 > 0 Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' The relational operators simply read the sign of CompareTo, so they follow all three
    ''' components in order.
    ''' </summary>
    Public Overloads Shared Operator <(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        If a.CompareTo(b) < 0 Then Return True
        Return False
    End Operator

    Public Overloads Shared Operator >(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        If a.CompareTo(b) > 0 Then Return True
        Return False
    End Operator

    Public Overloads Shared Operator <=(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        If a.CompareTo(b) <= 0 Then Return True
        Return False
    End Operator

    Public Overloads Shared Operator >=(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Boolean
        If a.CompareTo(b) >= 0 Then Return True
        Return False
    End Operator

    ''' <summary>
    ''' Sorts on Ele1 alone; triples that differ only in Ele2 or Ele3 compare as 0 and may end up in
    ''' any relative order after an unstable sort.
    ''' </summary>
    Public Class ConfrontaPerEle1Cres
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' Unclamped result from Ele1's CompareTo; only its sign is meaningful.
        ''' </summary>
        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Return (a.m_i1.CompareTo(b.m_i1))
        End Function
    End Class

    ''' <summary>
    ''' The object overload still puts Nothing first even though the typed comparison is descending.
    ''' </summary>
    Public Class ConfrontaPerEle1Decr
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            ' Negation flips the order. For example, Ele1 values 2 and 5 produce a positive
            ' result, so 5 sorts ahead of 2.
            Return -(a.m_i1.CompareTo(b.m_i1))
        End Function
    End Class

    Public Class ConfrontaPerEle2Cres
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Return (a.m_i2.CompareTo(b.m_i2))
        End Function
    End Class

    Public Class ConfrontaPerEle2Decr
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Return -(a.m_i2.CompareTo(b.m_i2))
        End Function
    End Class

    ''' <summary>
    ''' Ascending order on Ele3 only; Ele1 and Ele2 play no part.
    ''' </summary>
    Public Class ConfrontaPerEle3Cres
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Return (a.m_i3.CompareTo(b.m_i3))
        End Function
    End Class

    ''' <summary>
    ''' Descending order on Ele3 only, by negating Ele3's CompareTo.
    ''' </summary>
    Public Class ConfrontaPerEle3Decr
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Return -(a.m_i3.CompareTo(b.m_i3))
        End Function
    End Class

    ''' <summary>
    ''' Unlike the triple's own CompareTo, this comparer stops after Ele2, so triples that differ
    ''' only in Ele3 compare as equal.
    ''' </summary>
    Public Class ConfrontaPerEle1CresEle2Cres
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' Ele1 decides first, Ele2 breaks ties, and the result is clamped; Ele3 is never read.
        ''' </summary>
        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Dim c1 As Integer = a.m_i1.CompareTo(b.m_i1)
            If c1 < 0 Then Return -1
            If c1 > 0 Then Return 1
            Dim c2 As Integer = a.m_i2.CompareTo(b.m_i2)
            If c2 < 0 Then Return -1
            If c2 > 0 Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Both Ele1 and Ele2 are descending, and Ele3 is ignored, so ties on the first two components
    ''' keep no defined order.
    ''' </summary>
    Public Class ConfrontaPerEle1DecrEle2Decr
        Implements IComparer, IComparer(Of GenTernaStr(Of T1, T2, T3))

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            If a Is Nothing AndAlso b Is Nothing Then
                Return 0
            ElseIf a Is Nothing Then
                Return -1
            ElseIf b Is Nothing Then
                Return 1
            End If
            Dim xa, xb As GenTernaStr(Of T1, T2, T3)
            xa = CType(a, GenTernaStr(Of T1, T2, T3))
            xb = CType(b, GenTernaStr(Of T1, T2, T3))
            Return Compare(xa, xb)
        End Function

        ''' <summary>
        ''' The signs are swapped rather than negated. For example, (4, 1, x) against (4, 6, y) ties
        ''' on Ele1; c2 &lt; 0 returns 1, so the triple with Ele2 = 6 sorts first whatever Ele3
        ''' holds.
        ''' </summary>
        Public Function Compare(ByVal a As GenTernaStr(Of T1, T2, T3), ByVal b As GenTernaStr(Of T1, T2, T3)) As Integer Implements System.Collections.Generic.IComparer(Of GenTernaStr(Of T1, T2, T3)).Compare
            Dim c1 As Integer = a.m_i1.CompareTo(b.m_i1)
            If c1 < 0 Then Return 1
            If c1 > 0 Then Return -1
            Dim c2 As Integer = a.m_i2.CompareTo(b.m_i2)
            If c2 < 0 Then Return 1
            If c2 > 0 Then Return -1
            Return 0
        End Function
    End Class

End Structure
