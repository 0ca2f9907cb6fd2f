''' <summary>
''' Value record of four structures. Equality and ordering go field by field, from Ele1 to Ele4.
''' </summary>
<Serializable()> _
Public Structure GenQuaternaStr(Of T1 As {Structure, IEquatable(Of T1), IComparable(Of T1)}, _
                                   T2 As {Structure, IEquatable(Of T2), IComparable(Of T2)}, _
                                   T3 As {Structure, IEquatable(Of T3), IComparable(Of T3)}, _
                                   T4 As {Structure, IEquatable(Of T4), IComparable(Of T4)})
  Implements ICloneable, IComparable, IEquatable(Of GenQuaternaStr(Of T1, T2, T3, T4)), IComparable(Of GenQuaternaStr(Of T1, T2, T3, T4))

  ''' <summary>
  ''' The four fields hold the record's whole state. Equals, CompareTo, Clone and every nested
  ''' comparer read them directly rather than through the Ele properties.
  ''' </summary>
  Private m_i1 As T1
  Private m_i2 As T2
  Private m_i3 As T3
  Private m_i4 As T4

  ''' <summary>
  ''' Nothing for a structure type is its default value, so Zero equals a record built with New and
  ''' no arguments.
  ''' </summary>
  Public Shared ReadOnly Property Zero() As GenQuaternaStr(Of T1, T2, T3, T4)
    Get
      Dim ris As New GenQuaternaStr(Of T1, T2, T3, T4)(Nothing, Nothing, Nothing, Nothing)
      Return ris
    End Get
  End Property

  ''' <summary>
  ''' Passing Nothing for an argument stores that type argument's default value, which is how Zero
  ''' builds its record.
  ''' </summary>
  Public Sub New(ByVal i1 As T1, ByVal i2 As T2, ByVal i3 As T3, ByVal i4 As T4)
    m_i1 = i1
    m_i2 = i2
    m_i3 = i3
    m_i4 = i4
  End Sub
  ''' <summary>
  ''' Copies the four fields by assignment, like plain structure assignment.
  ''' </summary>
  Public Sub New(ByVal o As GenQuaternaStr(Of T1, T2, T3, T4))
    m_i1 = o.m_i1
    m_i2 = o.m_i2
    m_i3 = o.m_i3
    m_i4 = o.m_i4
  End Sub

  ''' <summary>
  ''' A record read out of a collection or a property is a copy, so setting Ele1 on it leaves the
  ''' stored record unchanged unless the copy is written back.
  ''' </summary>
  Public Property Ele1() As T1
    Get
      Return m_i1
    End Get
    Set(ByVal value As T1)
      m_i1 = value
    End Set
  End Property
  Public Property Ele2() As T2
    Get
      Return m_i2
    End Get
    Set(ByVal value As T2)
      m_i2 = value
    End Set
  End Property
  Public Property Ele3() As T3
    Get
      Return m_i3
    End Get
    Set(ByVal value As T3)
      m_i3 = value
    End Set
  End Property
  Public Property Ele4() As T4
    Get
      Return m_i4
    End Get
    Set(ByVal value As T4)
      m_i4 = value
    End Set
  End Property

  ''' <summary>
  ''' Because this implementation is private, code holding the structure type sees only the typed
  ''' Clone. Code holding an ICloneable reference gets an Object that must be unboxed with CType.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  ''' <summary>
  ''' Gives the same result as assignment. The ICloneable path returns it boxed.
  ''' </summary>
  Public Function Clone() As GenQuaternaStr(Of T1, T2, T3, T4)
    Dim copia As New GenQuaternaStr(Of T1, T2, T3, T4)(m_i1, m_i2, m_i3, m_i4)
    Return copia
  End Function

  ''' <summary>
  ''' The TypeOf test matches only this exact instantiation. For example, a GenQuaternaStr(Of
  ''' Integer, Integer, Integer, Long) tested against a GenQuaternaStr(Of Integer, Integer, Integer,
  ''' Integer) is a different type and gives False, even with the same values.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Nothing or any other type gives False and never throws.
    If Not TypeOf obj Is GenQuaternaStr(Of T1, T2, T3, T4) Then Return False
    ' The unboxing cast cannot fail here because the TypeOf test has already passed. Overload
    ' resolution sends the unboxed value to the typed Equals below.
    Return Equals(CType(obj, GenQuaternaStr(Of T1, T2, T3, T4)))
  End Function
  ''' <summary>
  ''' AndAlso stops at the first unequal field, so comparing (1,2,3,4) with (1,5,3,4) checks only
  ''' Ele1 and Ele2.
  ''' </summary>
  Public Overloads Function Equals(ByVal c As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean Implements IEquatable(Of GenQuaternaStr(Of T1, T2, T3, T4)).Equals
    ' Uses each field's IEquatable Equals, guaranteed by the constraints, so fields are compared
    ' without boxing.
    Return m_i1.Equals(c.m_i1) AndAlso m_i2.Equals(c.m_i2) AndAlso m_i3.Equals(c.m_i3) AndAlso m_i4.Equals(c.m_i4)
  End Function

  ''' <summary>
  ''' Both equality operators go through the typed Equals, so =, &lt;&gt; and Equals always agree.
  ''' </summary>
  Public Shared Operator =(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    Return a.Equals(b)
  End Operator
  Public Shared Operator <>(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    Return Not (a = b)
  End Operator

  ''' <summary>
  ''' Serves callers that know only the non-generic IComparable. A boxed record is unboxed and
  ''' handed to the typed overload below.
  ''' </summary>
  Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
    ' Nothing sorts before every record. An argument of another type throws InvalidCastException
    ' at the cast.
    If obj Is Nothing Then Return 1
    ' Unboxing needs the exact same instantiation, so a record with other type arguments also
    ' throws InvalidCastException here.
    Dim altro As GenQuaternaStr(Of T1, T2, T3, T4) = CType(obj, GenQuaternaStr(Of T1, T2, T3, T4))
    Return CompareTo(altro)
  End Function
  ''' <summary>
  ''' Lexicographic order: a later field is consulted only when all earlier fields tie. Example: (1,
  ''' 9, 0, 0) &lt; (2, 0, 0, 0). Results are normalised to -1, 0 or 1.
  ''' </summary>
  Public Function CompareTo(ByVal obj As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparable(Of GenQuaternaStr(Of T1, T2, T3, T4)).CompareTo
    ' Trace: (3,4,7,0) against (3,4,2,9) gives cfr1 = 0 and cfr2 = 0, then cfr3 > 0, so the result
    ' is 1 and Ele4 is never compared.
    Dim cfr1 As Integer = m_i1.CompareTo(obj.m_i1)
    ' Only the sign of a field's CompareTo is used, so a field type that returns magnitudes such
    ' as -5 still yields exactly -1.
    If cfr1 < 0 Then Return -1
    If cfr1 > 0 Then Return 1
    Dim cfr2 As Integer = m_i2.CompareTo(obj.m_i2)
    If cfr2 < 0 Then Return -1
    If cfr2 > 0 Then Return 1
    Dim cfr3 As Integer = m_i3.CompareTo(obj.m_i3)
    If cfr3 < 0 Then Return -1
    If cfr3 > 0 Then Return 1
    Dim cfr4 As Integer = m_i4.CompareTo(obj.m_i4)
    If cfr4 < 0 Then Return -1
    If cfr4 > 0 Then Return 1
    ' Reached only when all four fields compare as 0. This agrees with Equals only as far as each
    ' field type keeps its CompareTo consistent with its Equals.
    Return 0
  End Function

  ''' <summary>
  ''' The four ordering operators all read the same CompareTo result, so a &lt;= b is True exactly
  ''' when a &gt; b is False. By contrast, = uses Equals rather than CompareTo.
  ''' </summary>
  Public Shared Operator <(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    If a.CompareTo(b) < 0 Then Return True
    Return False
  End Operator
  Public Shared Operator >(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    If a.CompareTo(b) > 0 Then Return True
    Return False
  End Operator
  Public Shared Operator <=(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    If a.CompareTo(b) <= 0 Then Return True
    Return False
  End Operator
  Public Shared Operator >=(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Boolean
    If a.CompareTo(b) >= 0 Then Return True
    Return False
  End Operator

  ''' <summary>
  ''' These comparers look at one field only. Records tied on that field compare as 0, so their
  ''' relative order is left to the sort algorithm; Array.Sort is not stable.
  ''' </summary>
  Public Class ConfrontaPerEle1Cres
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    ''' <summary>
    ''' The Nothing checks come first because an Object argument can be Nothing even though a record
    ''' value itself never is.
    ''' </summary>
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      ' In the non-generic path Nothing sorts first, and two Nothing values are equal. A
      ' non-record argument throws InvalidCastException at the cast.
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    ''' <summary>
    ''' Unlike the record's CompareTo, this passes the field's result through unnormalised, so only
    ''' its sign should be relied on. Records (5,1,0,0) and (5,9,0,0) give 0 here even though they
    ''' are not equal.
    ''' </summary>
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      Return a.m_i1.CompareTo(b.m_i1)
    End Function
  End Class

  ''' <summary>
  ''' Sorts by Ele1 from largest to smallest and ignores the other three fields.
  ''' </summary>
  Public Class ConfrontaPerEle1Decr
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    ''' <summary>
    ''' The Nothing checks run before any negation, so even in this descending comparer Nothing
    ''' still sorts first rather than last.
    ''' </summary>
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    ''' <summary>
    ''' Trace with Integer fields: Ele1 values 2 and 7 give CompareTo -1, which negates to 1, so the
    ''' record holding 7 is placed before the one holding 2.
    ''' </summary>
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      ' Negation reverses the order and keeps ties at 0.
      Return -a.m_i1.CompareTo(b.m_i1)
    End Function
  End Class

  ''' <summary>
  ''' Same shape as ConfrontaPerEle1Cres, but the key is Ele2, and a tie on Ele2 returns 0 whatever
  ''' Ele1 holds.
  ''' </summary>
  Public Class ConfrontaPerEle2Cres
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      ' The field's CompareTo result is returned unnormalised, as in the other generic Compare
      ' methods.
      Return a.m_i2.CompareTo(b.m_i2)
    End Function
  End Class

  ''' <summary>
  ''' Descending on Ele2; a record with Nothing passed through the Object overload still goes first.
  ''' </summary>
  Public Class ConfrontaPerEle2Decr
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      ' For example, Ele2 values 9 and 4 give a positive CompareTo, which negates to a negative
      ' result, so the record holding 9 comes first.
      Return -a.m_i2.CompareTo(b.m_i2)
    End Function
  End Class

  ''' <summary>
  ''' Ascending on Ele3 alone; Ele1, Ele2 and Ele4 play no part, so records differing only in those
  ''' fields tie.
  ''' </summary>
  Public Class ConfrontaPerEle3Cres
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      Return a.m_i3.CompareTo(b.m_i3)
    End Function
  End Class

  ''' <summary>
  ''' Descending on Ele3, with the same Nothing-first behaviour in the Object overload as the other
  ''' descending comparers.
  ''' </summary>
  Public Class ConfrontaPerEle3Decr
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      Return -a.m_i3.CompareTo(b.m_i3)
    End Function
  End Class

  ''' <summary>
  ''' Ascending on Ele4 alone. To order by Ele4 and then by other fields, the caller must combine
  ''' comparers, because each one consults a single field.
  ''' </summary>
  Public Class ConfrontaPerEle4Cres
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      Return a.m_i4.CompareTo(b.m_i4)
    End Function
  End Class

  ''' <summary>
  ''' Descending on Ele4. Like every nested comparer, it has no state, so one instance can be shared
  ''' between sorts.
  ''' </summary>
  Public Class ConfrontaPerEle4Decr
    Implements IComparer, IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4))
    Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim qa As GenQuaternaStr(Of T1, T2, T3, T4) = CType(a, GenQuaternaStr(Of T1, T2, T3, T4))
      Dim qb As GenQuaternaStr(Of T1, T2, T3, T4) = CType(b, GenQuaternaStr(Of T1, T2, T3, T4))
      Return Compare(qa, qb)
    End Function
    Public Function Compare(ByVal a As GenQuaternaStr(Of T1, T2, T3, T4), ByVal b As GenQuaternaStr(Of T1, T2, T3, T4)) As Integer Implements IComparer(Of GenQuaternaStr(Of T1, T2, T3, T4)).Compare
      ' Ties stay at 0 after negation, so records equal on Ele4 keep whatever relative order the
      ' sort algorithm gives them.
      Return -a.m_i4.CompareTo(b.m_i4)
    End Function
  End Class
End Structure
