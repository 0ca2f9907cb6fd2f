' Four sealed PrmConvalida validators: one checks that a value converts to a Double within
' inclusive bounds, and three check a string's length against a minimum, a maximum or both. Each
' Convalida pair converts the incoming object with Convert and returns False on a failed
' conversion or a breached bound; the overload with msg also reports why. Each class writes itself
' to XML as one element carrying a "versione" attribute plus its bounds, and reads back the same
' shape from a reader positioned on that element. Clone is a memberwise copy, and Equals requires
' the base Equals to hold before comparing bounds.
Imports System.Xml

''' <summary>
''' Valida un parametro misto assicurando che sia un Double 
''' e sia compreso fra due estremi inclusi.
''' </summary>
Friend NotInheritable Class PrmConvMinMaxDouble : Inherits PrmConvalida
  Private m_min As Double
  Private m_max As Double

  Friend Sub New()
    ' The default bounds cover every finite Double, but infinities are still rejected because
    ' PositiveInfinity > MaxValue and NegativeInfinity < MinValue.
    Me.New(Double.MinValue, Double.MaxValue)
  End Sub

  ''' <summary>
  ''' Nothing checks that vmin &lt;= vmax; with vmin 10 and vmax 1, every value fails one of the two
  ''' tests.
  ''' </summary>
  Friend Sub New(ByVal vmin As Double, ByVal vmax As Double)
    m_min = vmin
    m_max = vmax
  End Sub

  Friend Property Minimo() As Double
    Get
      Return m_min
    End Get
    Set(ByVal value As Double)
      m_min = value
    End Set
  End Property
  Friend Property Massimo() As Double
    Get
      Return m_max
    End Get
    Set(ByVal value As Double)
      m_max = value
    End Set
  End Property

  Friend Overrides Function Convalida(ByVal val As Object) As Boolean
    Dim dbl As Double
    Try
      dbl = Convert.ToDouble(val)
    Catch ex As Exception
      Return False
    End Try
    ' Both bounds are inclusive, so a value equal to m_min or m_max passes; a NaN passes too,
    ' since every comparison with NaN is false.
    If dbl < m_min Then Return False
    If dbl > m_max Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Same checks in the same order as the overload above, so both always agree; msg is assigned on
  ''' every path, and is empty only on success.
  ''' </summary>
  Friend Overrides Function Convalida(ByVal val As Object, ByRef msg As String) As Boolean
    Dim dbl As Double
    Try
      dbl = Convert.ToDouble(val)
    Catch ex As Exception
      msg = ex.Message
      Return False
    End Try
    If dbl < m_min Then
      msg = String.Format("Il valore non può essere minore di {0}.", m_min)
      Return False
    End If
    If dbl > m_max Then
      msg = String.Format("Il valore non può essere maggiore di {0}.", m_max)
      Return False
    End If
    msg = String.Empty
    Return True
  End Function

  Public Overrides ReadOnly Property Descrizione() As String
    Get
      Return String.Format("Il parametro deve essere compreso fra {0} e {1}.", m_min, m_max)
    End Get
  End Property

  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("PrmConvMinMaxDouble", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("min", ns_uri, XmlConvert.ToString(m_min))
    wrt.WriteAttributeString("max", ns_uri, XmlConvert.ToString(m_max))
    wrt.WriteEndElement()
  End Sub
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    ' The reader must be positioned on this class's own element start, not on whitespace or a
    ' wrapper.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmConvMinMaxDouble" Then
      Throw New ErrXmlConvNomeElementoException("PrmConvMinMaxDouble", rdr.LocalName)
    End If
    ' "versione" must be the first attribute: an element with no attributes, or with another
    ' attribute first, is rejected even if "versione" appears later.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("PrmConvMinMaxDouble", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("PrmConvMinMaxDouble", rdr.Value)
    End If
    ' The loop starts on the "versione" attribute already read; unknown attributes are ignored, a
    ' repeated attribute keeps its last value, and a missing min or max leaves the current field
    ' unchanged. Only local names are compared, so the namespace is not checked.
    Do
      Select Case rdr.LocalName
        Case "min"
          m_min = XmlConvert.ToDouble(rdr.Value)
        Case "max"
          m_max = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute()
    ' Skip moves the reader past this element, so the caller resumes after it rather than on an
    ' attribute.
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' Both fields are Doubles, so the memberwise copy shares no state with the original.
  ''' </summary>
  Friend Overrides Function Clone() As PrmConvalida
    Return DirectCast(Me.MemberwiseClone, PrmConvMinMaxDouble)
  End Function
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    ' TypeOf rejects any other PrmConvalida subclass before the bounds are compared.
    If Not TypeOf obj Is PrmConvMinMaxDouble Then Return False
    Dim conv As PrmConvMinMaxDouble = CType(obj, PrmConvMinMaxDouble)
    If m_min <> conv.m_min Then Return False
    If m_max <> conv.m_max Then Return False
    Return True
  End Function
End Class

''' <summary>
''' Valida un parametro stringa assicurando che abbia una lunghezza minima.
''' </summary>
Friend NotInheritable Class PrmConvMinString : Inherits PrmConvalida
  Private m_min As Integer

  Friend Sub New()
    ' A minimum of 0 accepts every string, since Length is never negative.
    Me.New(0)
  End Sub
  Friend Sub New(ByVal lmin As Integer)
    m_min = lmin
  End Sub

  Friend Property LunghezzaMinima() As Integer
    Get
      Return m_min
    End Get
    Set(ByVal value As Integer)
      m_min = value
    End Set
  End Property

  ''' <summary>
  ''' Convert.ToString turns Nothing into an empty string and numbers into text, so with m_min 3, 42
  ''' becomes "42" and fails at length 2. Length counts UTF-16 characters.
  ''' </summary>
  Friend Overrides Function Convalida(ByVal val As Object) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      Return False
    End Try
    If s.Length < m_min Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Same test as the overload above; msg is empty only when the string is long enough.
  ''' </summary>
  Friend Overrides Function Convalida(ByVal val As Object, ByRef msg As String) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      msg = ex.Message
      Return False
    End Try
    If s.Length < m_min Then
      msg = String.Format("La stringa deve avere almeno {0} caratteri.", m_min)
      Return False
    End If
    msg = String.Empty
    Return True
  End Function

  Public Overrides ReadOnly Property Descrizione() As String
    Get
      Return String.Format("La stringa deve avere almeno {0} caratteri.", m_min)
    End Get
  End Property

  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("PrmConvMinString", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("min", ns_uri, XmlConvert.ToString(m_min))
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Same reading rules as PrmConvMinMaxDouble: element name, first attribute "versione" equal to
  ''' "1.0", then any order of the remaining attributes.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmConvMinString" Then
      Throw New ErrXmlConvNomeElementoException("PrmConvMinString", rdr.LocalName)
    End If
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("PrmConvMinString", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("PrmConvMinString", rdr.Value)
    End If
    Do
      Select Case rdr.LocalName
        Case "min"
          ' XmlConvert.ToInt32 throws on non-integer or out-of-range text, and nothing here
          ' catches it.
          m_min = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute()
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' The single Integer field makes the memberwise copy independent of the original.
  ''' </summary>
  Friend Overrides Function Clone() As PrmConvalida
    Return DirectCast(Me.MemberwiseClone, PrmConvMinString)
  End Function
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is PrmConvMinString Then Return False
    Dim conv As PrmConvMinString = CType(obj, PrmConvMinString)
    If m_min <> conv.m_min Then Return False
    Return True
  End Function
End Class

''' <summary>
''' Valida un parametro stringa assicurando che sia non più lungo di una certa lunghezza.
''' </summary>
Friend NotInheritable Class PrmConvMaxString : Inherits PrmConvalida
  Private m_max As Integer

  Friend Sub New()
    ' With the default maximum of 0, only an empty string, or Nothing converted to one, passes.
    Me.New(0)
  End Sub
  Friend Sub New(ByVal vmax As Integer)
    m_max = vmax
  End Sub

  Friend Property Massimo() As Integer
    Get
      Return m_max
    End Get
    Set(ByVal value As Integer)
      m_max = value
    End Set
  End Property

  ''' <summary>
  ''' With m_max 5, "abcde" passes at exactly 5 characters and "abcdef" fails.
  ''' </summary>
  Friend Overrides Function Convalida(ByVal val As Object) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      Return False
    End Try
    If s.Length > m_max Then Return False
    Return True
  End Function

  Friend Overrides Function Convalida(ByVal val As Object, ByRef msg As String) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      msg = ex.Message
      Return False
    End Try
    If s.Length > m_max Then
      msg = String.Format("La stringa può avere al massimo {0} caratteri.", m_max)
      Return False
    End If
    msg = String.Empty
    Return True
  End Function

  Public Overrides ReadOnly Property Descrizione() As String
    Get
      Return String.Format("La stringa deve avere al massimo {0} caratteri.", m_max)
    End Get
  End Property

  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("PrmConvMaxString", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("max", ns_uri, XmlConvert.ToString(m_max))
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' "max" is the only attribute read; a missing one leaves m_max as it was before the call.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmConvMaxString" Then
      Throw New ErrXmlConvNomeElementoException("PrmConvMaxString", rdr.LocalName)
    End If
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("PrmConvMaxString", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("PrmConvMaxString", rdr.Value)
    End If
    Do
      Select Case rdr.LocalName
        Case "max"
          m_max = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute()
    rdr.Skip()
  End Sub

  Friend Overrides Function Clone() As PrmConvalida
    Return DirectCast(Me.MemberwiseClone, PrmConvMaxString)
  End Function
  ''' <summary>
  ''' Bounds are compared only after the base Equals and the type test both succeed.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is PrmConvMaxString Then Return False
    Dim conv As PrmConvMaxString = CType(obj, PrmConvMaxString)
    If m_max <> conv.m_max Then Return False
    Return True
  End Function
End Class

''' <summary>
''' Valida un stringa assicurando che abbia una lunghezza fra un minimo e un massimo inclusi.
''' </summary>
Friend NotInheritable Class PrmConvMinMaxString : Inherits PrmConvalida
  Private m_min As Integer
  Private m_max As Integer

  Friend Sub New()
    ' The parameterless constructor starts with lengths from 0 to 100 inclusive.
    Me.New(0, 100)
  End Sub
  Friend Sub New(ByVal vmin As Integer, ByVal vmax As Integer)
    m_min = vmin
    m_max = vmax
  End Sub

  Friend Property Minimo() As Integer
    Get
      Return m_min
    End Get
    Set(ByVal value As Integer)
      m_min = value
    End Set
  End Property
  Friend Property Massimo() As Integer
    Get
      Return m_max
    End Get
    Set(ByVal value As Integer)
      m_max = value
    End Set
  End Property

  Friend Overrides Function Convalida(ByVal val As Object) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      Return False
    End Try
    ' The minimum is tested first: with bounds 2 and 4, "a" fails here, "abcde" fails the next
    ' line and "abc" passes. If m_min > m_max, every string fails one of the two tests.
    If s.Length < m_min Then Return False
    If s.Length > m_max Then Return False
    Return True
  End Function

  ''' <summary>
  ''' The order of checks matches the overload above, so the message always names the bound that the
  ''' short overload would fail on first.
  ''' </summary>
  Friend Overrides Function Convalida(ByVal val As Object, ByRef msg As String) As Boolean
    Dim s As String
    Try
      s = Convert.ToString(val)
    Catch ex As Exception
      msg = ex.Message
      Return False
    End Try
    If s.Length < m_min Then
      msg = String.Format("La stringa deve avere almeno {0} caratteri.", m_min)
      Return False
    End If
    If s.Length > m_max Then
      msg = String.Format("La stringa può avere al massimo {0} caratteri.", m_max)
      Return False
    End If
    msg = String.Empty
    Return True
  End Function

  Public Overrides ReadOnly Property Descrizione() As String
    Get
      Return String.Format("La stringa deve avere un numero di caratteri compreso fra {0} e {1}.", m_min, m_max)
    End Get
  End Property

  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("PrmConvMinMaxString", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("min", ns_uri, XmlConvert.ToString(m_min))
    wrt.WriteAttributeString("max", ns_uri, XmlConvert.ToString(m_max))
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Both bounds come from optional attributes after "versione"; an absent one keeps its previous
  ''' value.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmConvMinMaxString" Then
      Throw New ErrXmlConvNomeElementoException("PrmConvMinMaxString", rdr.LocalName)
    End If
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("PrmConvMinMaxString", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("PrmConvMinMaxString", rdr.Value)
    End If
    Do
      Select Case rdr.LocalName
        Case "min"
          m_min = XmlConvert.ToInt32(rdr.Value)
        Case "max"
          m_max = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute()
    rdr.Skip()
  End Sub

  Friend Overrides Function Clone() As PrmConvalida
    Return DirectCast(Me.MemberwiseClone, PrmConvMinMaxString)
  End Function
  ''' <summary>
  ''' Two instances are equal only when the base Equals holds and both length bounds match exactly.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is PrmConvMinMaxString Then Return False
    Dim conv As PrmConvMinMaxString = CType(obj, PrmConvMinMaxString)
    If m_min <> conv.m_min Then Return False
    If m_max <> conv.m_max Then Return False
    Return True
  End Function
End Class
