Imports System
Imports System.Math
Imports System.Xml

''' <summary>
''' Punto 2D
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Structure G2dPunto
  Implements ICloneable, _
             IComparable, _
             IFormattable, _
             IEquatable(Of G2dPunto), _
             IComparable(Of G2dPunto), _
             IXmlConvertibile

#Region "Variabili membro"
  '-------------------------------------------------------- 
  '-                  Variabili membro                    - 
  '--------------------------------------------------------
  Dim m_x As Double
  ''' <summary>
  ''' These two fields are the whole state. Equality, ordering, cloning and XML all use exactly
  ''' these two values.
  ''' </summary>
  Dim m_y As Double
#End Region

#Region "Costruttori"
  '--------------------------------------------------------
  '-                     Costruttori                      -
  '--------------------------------------------------------
  ''' <summary>
  ''' Coordinate canoniche
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared ReadOnly Property Zero() As G2dPunto
    Get
      ' A new point is built on each call. The default value of the structure is also 0,0.
      Return New G2dPunto(0, 0)
    End Get
  End Property
  ''' <summary>
  ''' Costruttore con x e y dichiarati
  ''' </summary>
  ''' <param name="x">Coordinata x</param>
  ''' <param name="y">Coordinata y</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal x As Double, ByVal y As Double)
    m_x = x
    m_y = y
  End Sub
  ''' <summary>
  ''' Costruisce un punto dato un punto e un vettore
  ''' </summary>
  ''' <param name="p">Punto di origine</param>
  ''' <param name="v">Vettore</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal p As G2dPunto, ByVal v As G2dVettore)
    m_x = p.x + v.u
    m_y = p.y + v.v
  End Sub
  ''' <summary>
  ''' Costruisce un punto dato un punto, una direzione ed una distanza
  ''' </summary>
  ''' <param name="p">Punto di origine</param>
  ''' <param name="v">Direzione</param>
  ''' <param name="r">Distanza</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal r As Double)
    ' The distance is r times the length of v, so v must be a unit vector for r to be the true
    ' distance. For example, p 1,1 with v 0,1 and r 3 gives 1,4.
    m_x = p.x + r * v.u
    m_y = p.y + r * v.v
  End Sub
  ''' Costruttore di copia
  ''' <param name="p">Punto da copiare</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal p As G2dPunto)
    m_x = p.x
    m_y = p.y
  End Sub
#End Region

#Region "Proprietà"
  '--------------------------------------------------------
  '-                      Proprieta'                      -
  '--------------------------------------------------------
  ''' <summary>
  ''' Recupera o setta la coordinata x
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property x() As Double
    Get
      Return m_x
    End Get
    Set(ByVal Value As Double)
      m_x = Value
    End Set
  End Property
  ''' <summary>
  ''' Recupera o setta la coordinata y
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property y() As Double
    Get
      Return m_y
    End Get
    Set(ByVal Value As Double)
      m_y = Value
    End Set
  End Property
#End Region

#Region "Trasformazione"
  '-------------------------------------------------------- 
  '-                     Trasformazioni                   - 
  '--------------------------------------------------------
  ''' <summary>
  ''' Copia nel punto le coordinate di p.
  ''' </summary>
  Public Sub CopiaDa(ByVal p As G2dPunto)
    m_x = p.m_x
    m_y = p.m_y
  End Sub
  ''' <summary>
  ''' Somma i delta al punto
  ''' </summary>
  ''' <param name="u">delta X</param>
  ''' <param name="v">delta Y</param>
  ''' <remarks></remarks>
  Public Sub Somma(ByVal u As Double, ByVal v As Double)
    ' Somma, Sottrai and Moltiplica change this point in place. Called on a copy, such as a list
    ' element or a property's return value, they change only that copy.
    m_x = m_x + u
    m_y = m_y + v
  End Sub
  ''' <summary>
  ''' Somma il vettore/2d al punto
  ''' </summary>
  ''' <param name="vet">Vettore da aggiungere</param>
  ''' <remarks></remarks>
  Public Sub Somma(ByVal vet As G2dVettore)
    m_x = m_x + vet.u
    m_y = m_y + vet.v
  End Sub
  ''' <summary>
  ''' Somma ad un punto un vettore 2d * r
  ''' </summary>
  ''' <param name="vet">Vettore da aggiungere</param>
  ''' <param name="r">Ratio per il vettore</param>
  ''' <remarks></remarks>
  Public Sub Somma(ByVal vet As G2dVettore, ByVal r As Double)
    ' vet is scaled by r before it is added, and vet need not be a unit vector. For example,
    ' point 1,1 with vet 0,1 and r 3 gives 1,4.
    m_x = m_x + vet.u * r
    m_y = m_y + vet.v * r
  End Sub
  ''' <summary>
  ''' Sottrae i delta al punto
  ''' </summary>
  ''' <param name="u">delta X</param>
  ''' <param name="v">delta Y</param>
  ''' <remarks></remarks>
  Public Sub Sottrai(ByVal u As Double, ByVal v As Double)
    m_x = m_x - u
    m_y = m_y - v
  End Sub
  ''' <summary>
  ''' Sottrae il vettore/2d al punto
  ''' </summary>
  ''' <param name="vet">Vettore da sottrarre</param>
  ''' <remarks></remarks>
  Public Sub Sottrai(ByVal vet As G2dVettore)
    m_x = m_x - vet.u
    m_y = m_y - vet.v
  End Sub
  ''' <summary>
  ''' Sottrae ad un punto un vettore 2d * r
  ''' </summary>
  ''' <param name="vet">Vettore da sottrarre</param>
  ''' <param name="r">Ratio per il vettore</param>
  ''' <remarks></remarks>
  Public Sub Sottrai(ByVal vet As G2dVettore, ByVal r As Double)
    ' This subtracts vet scaled by r, which equals Somma(vet, -r).
    m_x = m_x - vet.u * r
    m_y = m_y - vet.v * r
  End Sub
  ''' <summary>
  ''' Moltiplica tutte le coordinate del punto per r
  ''' </summary>
  ''' <param name="r">Fattore di ingrandimento</param>
  ''' <remarks></remarks>
  Public Sub Moltiplica(ByVal r As Double)
    ' The scaling is about the origin 0,0, not about another point. For example, point 2,3 with
    ' r 2 gives 4,6.
    m_x = m_x * r
    m_y = m_y * r
  End Sub
  ''' <summary>
  ''' Moltiplica le coordinate x,y del punto per rx,ry
  ''' </summary>
  ''' <param name="rx">Fattore di ingrandimento della x</param>
  ''' <param name="ry">Fattore di ingrandimento della y</param>
  ''' <remarks></remarks>
  Public Sub Moltiplica(ByVal rx As Double, ByVal ry As Double)
    m_x = m_x * rx
    m_y = m_y * ry
  End Sub
  ''' <summary>
  ''' Crea e restituisce un nuovo punto traslato di u e v; 
  ''' questo punto non viene modificato.
  ''' </summary>
  ''' <param name="u">Delta X</param>
  ''' <param name="v">Delta y</param>
  ''' <returns>Punto traslato</returns>
  ''' <remarks></remarks>
  Public Function Traslato(ByVal u As Double, ByVal v As Double) As G2dPunto
    ' Traslato returns a new point and leaves this one unchanged, unlike Somma.
    Return New G2dPunto(m_x + u, m_y + v)
  End Function
  ''' <summary>
  ''' Crea e restituisce un nuovo punto traslato secondo il vettore; 
  ''' questo punto non viene modificato.
  ''' </summary>
  ''' <param name="vet">Vettore traslazione</param>
  ''' <returns>Punto traslato</returns>
  ''' <remarks></remarks>
  Public Function Traslato(ByVal vet As G2dVettore) As G2dPunto
    Return New G2dPunto(m_x + vet.u, m_y + vet.v)
  End Function
  ''' <summary>
  ''' Crea e restituisce un nuovo punto traslato secondo il vettore*r; 
  ''' questo punto non viene modificato.
  ''' </summary>
  ''' <param name="vet">Vettore traslazione</param>
  ''' <param name="r">Ratio per il vettore</param>
  ''' <returns>Punto traslato</returns>
  ''' <remarks></remarks>
  Public Function Traslato(ByVal vet As G2dVettore, ByVal r As Double) As G2dPunto
    Return New G2dPunto(m_x + r * vet.u, m_y + r * vet.v)
  End Function

  ''' <summary>
  ''' Crea e restituisce il punto modificato ad un numero ridotto di cifre (max 15);
  ''' questo punto non viene modificato.
  ''' </summary>
  ''' <param name="ncs">Numero di cifre significative</param>
  ''' <returns>Nuovo punto</returns>
  ''' <remarks>Italiano -> Approssimato "all'intero più vicino".</remarks>
  Public Function Arrotondato(ByVal ncs As Integer) As G2dPunto
    Return New G2dPunto(Round(m_x, ncs), Round(m_y, ncs))
  End Function
  ''' <summary>
  ''' Crea e restituisce il punto modificato ad un numero ridotto di cifre (max 15);
  ''' questo punto non viene modificato.
  ''' </summary>
  ''' <param name="ncs">Numero di cifre significative</param>
  ''' <param name="avc">Parametro facoltativo che specifica come comportarsi con i
  ''' valori medi (es. 2.5)</param>
  ''' <returns>Nuovo punto</returns>
  ''' <remarks>Italiano -> Approssimato "all'intero più vicino".</remarks>
  Public Function Arrotondato(ByVal ncs As Integer, ByVal avc As MidpointRounding) As G2dPunto
    Return New G2dPunto(Round(m_x, ncs, avc), Round(m_y, ncs, avc))
  End Function

  ''' <summary>
  ''' Crea e restituisce il punto traslato secondo il vettore
  ''' </summary>
  ''' <param name="p">Punto traslazione</param>
  ''' <param name="v">Vettore traslazione</param>
  ''' <returns>Punto traslato</returns>
  ''' <remarks></remarks>
  Public Shared Operator +(ByVal p As G2dPunto, ByVal v As G2dVettore) As G2dPunto
    Return p.Traslato(v)
  End Operator

  ''' <summary>
  ''' Crea e restituisce il punto traslato secondo il vettore negativo
  ''' </summary>
  ''' <param name="p">Punto traslazione</param>
  ''' <param name="v">Vettore traslazione</param>
  ''' <returns>Punto traslato</returns>
  ''' <remarks></remarks>
  Public Shared Operator -(ByVal p As G2dPunto, ByVal v As G2dVettore) As G2dPunto
    ' Subtracting a vector is a translation by the vector scaled by -1.
    Return p.Traslato(v, -1)
  End Operator

  ''' <summary>
  ''' Crea e restituisce il vettore dal punto0 al punto1
  ''' </summary>
  ''' <param name="p0">Punto iniziale</param>
  ''' <param name="p1">Punto finale</param>
  ''' <returns>Vettore</returns>
  ''' <remarks></remarks>
  Public Shared Operator -(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As G2dVettore
    Return New G2dVettore(p1, p0)
  End Operator

#End Region

#Region "Copia, comparazione e conversioni"
  '-------------------------------------------------------- 
  '-            Copia, Comparazione, Conversioni          - 
  '--------------------------------------------------------

#Region "ICloneable"
  ''' <summary>
  ''' Clona il punto.
  ''' </summary>
  ''' <returns>Clone del punto</returns>
  ''' <remarks></remarks>
  Private Function Iclone() As Object Implements System.ICloneable.Clone
    ' The copy is boxed into an Object for the non-generic interface.
    Return Clone()
  End Function
  ''' <summary>
  ''' Clona il punto.
  ''' </summary>
  ''' <returns>Clone del punto</returns>
  ''' <remarks></remarks>
  Public Function Clone() As G2dPunto
    ' G2dPunto is a structure, so plain assignment already copies it. Clone gives the same
    ' result.
    Return New G2dPunto(m_x, m_y)
  End Function
#End Region

#Region "Uguaglianza con IEquatable"
  '--------------------------------------------------------
  '-                  Uguaglianza con (Iequatable)        -
  '--------------------------------------------------------
  ''' <summary>
  ''' Vero se i due punti hanno le stesse coordinate .
  ''' </summary>
  ''' <param name="obj">Punto da confrontare</param>
  ''' <returns>.T.=Uguali gli oggetti</returns>
  ''' <remarks></remarks>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Nothing, or any other type, is never equal to a point.
    If Not TypeOf (obj) Is G2dPunto Then Return False
    Return Equals(CType(obj, G2dPunto))
  End Function
  ''' <summary>
  ''' Vero se i due punti hanno le stesse coordinate .
  ''' </summary>
  ''' <param name="p">Punto da confrontare</param>
  ''' <returns>.T.=Uguali gli oggetti</returns>
  ''' <remarks></remarks>
  Public Overloads Function Equals(ByVal p As G2dPunto) As Boolean Implements IEquatable(Of G2dPunto).Equals
    ' The coordinates are compared exactly, with no tolerance; ComparaPerDistanzaMax gives a
    ' tolerant comparison. Because NaN differs from everything, a point with a NaN coordinate is
    ' not equal to itself. 0 and -0 compare as equal.
    If m_x <> p.m_x Then Return False
    If m_y <> p.m_y Then Return False
    Return True
  End Function


  ''' <summary>
  ''' Vero se i due punti hanno le stesse coordinate .
  ''' </summary>
  ''' <param name="a">Punto</param>
  ''' <param name="b">Punto</param>
  ''' <returns>.T.=Uguali gli oggetti</returns>
  ''' <remarks></remarks>
  Public Shared Operator =(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    Return a.Equals(b)
  End Operator

  ''' <summary>
  ''' Vero se i due punti non hanno le stesse coordinate.
  ''' </summary>
  ''' <param name="a">Punto</param>
  ''' <param name="b">Punto</param>
  ''' <returns>.T.=Disuguali gli oggetti</returns>
  ''' <remarks></remarks>
  Public Shared Operator <>(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    ' This is the negation of =, so a point with a NaN coordinate is also unequal to itself
    ' here.
    Return Not (a = b)
  End Operator
#End Region

#Region "Comparatori con IComparable"
  '--------------------------------------------------------
  '-                  Comparatori con (IComparable)       -
  '--------------------------------------------------------
  Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
    ' Nothing sorts before every point. An object that is not a G2dPunto makes CType throw
    ' InvalidCastException.
    If obj Is Nothing Then Return 1
    Dim p As G2dPunto = CType(obj, G2dPunto)
    Return CompareTo(p)
  End Function
  Public Overloads Function CompareTo(ByVal obj As G2dPunto) As Integer Implements IComparable(Of G2dPunto).CompareTo
    ' The order is x first, then y for equal x. The operators <, >, <= and >= all derive from
    ' this. If a coordinate is NaN, every test fails and the points compare as 0.
    If m_x < obj.m_x Then Return -1
    If m_x > obj.m_x Then Return 1
    If m_y < obj.m_y Then Return -1
    If m_y > obj.m_y Then Return 1
    Return 0
  End Function
  ''' <summary>
  ''' Vero se il primo punto e' minore del secondo
  ''' </summary>
  ''' <param name="a">A</param>
  ''' <param name="b">B</param>
  ''' <returns>.T.=Si</returns>
  ''' <remarks></remarks>
  Public Shared Operator <(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    If a.CompareTo(b) < 0 Then
      Return True
    Else
      Return False
    End If
  End Operator
  ''' <summary>
  ''' Vero se il primo punto e' maggiore del secondo
  ''' </summary>
  ''' <param name="a">A</param>
  ''' <param name="b">B</param>
  ''' <returns>.T.=Si</returns>
  ''' <remarks></remarks>
  Public Shared Operator >(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    If a.CompareTo(b) > 0 Then
      Return True
    Else
      Return False
    End If
  End Operator

  ''' <summary>
  ''' Vero se il primo punto e' minore o uguale del secondo
  ''' </summary>
  ''' <param name="a">A</param>
  ''' <param name="b">B</param>
  ''' <returns>.T.=Si</returns>
  ''' <remarks></remarks>
  Public Shared Operator <=(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    If a.CompareTo(b) <= 0 Then
      Return True
    Else
      Return False
    End If
  End Operator
  ''' <summary>
  ''' Vero se il primo punto e' maggiore o uguale del secondo
  ''' </summary>
  ''' <param name="a">A</param>
  ''' <param name="b">B</param>
  ''' <returns>.T.=Si</returns>
  ''' <remarks></remarks>
  Public Shared Operator >=(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean
    If a.CompareTo(b) >= 0 Then
      Return True
    Else
      Return False
    End If
  End Operator

#End Region

#Region "IXmlConvertibile"
'--------------------------------------------------------
'-            Conversioni da/a Xml (IXmlConvertibile)   -
'--------------------------------------------------------
  ''' <summary>
  ''' Codifica il contenuto dell'oggetto in xml con lo schema sotto riportato.
  ''' </summary>
  ''' <param name="wrt">Writer</param>
  ''' <param name="ns_uri">Namespace</param>
  ''' <remarks>
  ''' <![CDATA[
  ''' <xs:element name="G2dPunto">
  '''	  <xs:complexType>
  '''		<xs:attribute name="versione" use="required">
  '''		  <xs:simpleType>
  '''			<xs:restriction base="xs:NMTOKEN">
  '''			  <xs:enumeration value="1.0"/>
  '''			</xs:restriction>
  '''		  </xs:simpleType>
  '''		</xs:attribute>
  '''		<xs:attribute name="x" type="xs:double" use="required"/>
  '''		<xs:attribute name="y" type="xs:double" use="required"/>
  '''	  </xs:complexType>
  '''	</xs:element>
  ''']]>
  ''' </remarks>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Every attribute is written in ns_uri, and the version is always "1.0". ConvertiDaXml needs
    ' the version to be the first attribute, which is why it is written before x and y.
    wrt.WriteStartElement("G2dPunto", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("x", ns_uri, XmlConvert.ToString(m_x))
    wrt.WriteAttributeString("y", ns_uri, XmlConvert.ToString(m_y))
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Decodifica il contenuto dell'oggetto da xml 
''' </summary>
  ''' <param name="rdr">reader</param>
  ''' <param name="ns_uri">Namespace</param>
  ''' <remarks>
  ''' <![CDATA[
  ''' <xs:element name="G2dPunto">
  '''	  <xs:complexType>
  '''		<xs:attribute name="versione" use="required">
  '''		  <xs:simpleType>
  '''			<xs:restriction base="xs:NMTOKEN">
  '''			  <xs:enumeration value="1.0"/>
  '''			</xs:restriction>
  '''		  </xs:simpleType>
  '''		</xs:attribute>
  '''		<xs:attribute name="x" type="xs:double" use="required"/>
  '''		<xs:attribute name="y" type="xs:double" use="required"/>
  '''	  </xs:complexType>
  '''	</xs:element>
  ''']]>
  ''' </remarks>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' Only the local name is matched here. The namespace of the element is not tested.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dPunto" Then _
       Throw New ErrXmlConvNomeElementoException("G2dPunto", rdr.LocalName)

    ' The version attribute must be the first attribute on the element. If it appears later, or
    ' the element has no attributes, the missing-attribute exception is thrown even when a
    ' version is present. Only the exact text "1.0" is accepted.
    If rdr.MoveToFirstAttribute() = True AndAlso rdr.LocalName = "versione" Then
      If rdr.Value = "1.0" Then

      Else
        Throw New ErrXmlConvVersioneException("G2dPunto", rdr.Value)
      End If
    Else
      Throw New ErrXmlConvAttributoMancanteException("G2dPunto", "versione")
    End If

    ' This loop starts after the version attribute and reads x and y in either order. Other
    ' attributes are ignored. If x or y is absent, that coordinate keeps the value this point
    ' already held, so the result depends on the point the method was called on.
    Do While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
      Case "x"
        m_x = XmlConvert.ToDouble(rdr.Value)
      Case "y"
        m_y = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop
    ' The reader was left on an attribute. Skip moves it past the whole G2dPunto element, so the
    ' caller continues from the node after it.
    rdr.Skip()
  End Sub

  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' An empty or Nothing prefix gives the bare name. For example, the prefix "g" gives
    ' "g:G2dPunto".
    If String.IsNullOrEmpty(ns_prefix) Then Return "G2dPunto"
    Return ns_prefix & ":" & "G2dPunto"
  End Function
#End Region

#Region "IFormattable"
  '-------------------------------------------------------- 
  '-            Conversioni da/a stringa (IFormattable)   - 
  '--------------------------------------------------------
  ''' <summary>
  ''' Formatta il punto come <coord.x>,<coord.y>
  ''' </summary>
  ''' <returns>Stringa formattata</returns>
  ''' <remarks></remarks>
  Public Overrides Function ToString() As String
    ' This uses the invariant number format, with a decimal point under any culture, so the comma
    ' only separates x from y and Parse reads the text back.
    Return m_x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
           m_y.ToString(System.Globalization.CultureInfo.InvariantCulture)
  End Function
''' <summary>
''' formattatore di stringa che interpreta solo "X" e "Y".
''' </summary>
''' <param name="format">"","X","Y"</param>
''' <param name="formatProvider"></param>
''' <returns></returns>
''' <remarks></remarks>
Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements System.IFormattable.ToString
	' Nothing or an empty format gives the same text as ToString().
	If format Is Nothing OrElse format = "" Then Return ToString()
	' Every uppercase X is replaced by the x text and every uppercase Y by the y text.
	' Both use the current culture, and formatProvider is not used. For example, the point
	' 1.5,2 with format "(X;Y)" gives "(1.5;2)" under a culture that uses a dot for
	' decimals.
	Return Replace(Replace(format, "X", x.ToString()), "Y", y.ToString())
End Function


  ''' <summary>
  ''' Converte la stringa nel punto associato supponendo un 
  ''' formato &lt;x>,&lt;y>
  ''' </summary>
  ''' <param name="s">Stringa formattata in x,y</param>
  ''' <returns>Punto</returns>
  ''' <exception cref="System.ArgumentException"> 
  ''' Se s non contiene un punto valido
  ''' </exception>
  ''' <remarks></remarks>
  Public Shared Function Parse(ByVal s As String) As G2dPunto
    Dim x, y As Double
    ' The text is split at the comma into x and y, each with a decimal point.
    Util.ParseCoppiaDouble(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, x, y)
    Return New G2dPunto(x, y)
  End Function
  ''' <summary>
  ''' Converte la stringa nel punto associato supponendo un 
  ''' formato &lt;x>,&lt;y>
  ''' </summary>
  ''' <param name="s">Stringa formattata in x,y</param>
  ''' <param name="ns">Stile del number, come per Double.Parse (es. NumberStyles.Float</param>
  ''' <param name="fp">Provider del numbero, come Double.Parse (es. System.Globalization.NumberFormatInfo.InvariantInfo)</param>
  ''' <returns>Punto</returns>
  ''' <exception cref="System.ArgumentException"> 
  ''' Se s non contiene un punto valido
  ''' </exception>
  ''' <remarks></remarks>
  Public Shared Function Parse(ByVal s As String, ByVal ns As System.Globalization.NumberStyles, ByVal fp As System.IFormatProvider) As G2dPunto
    Dim x, y As Double
    Util.ParseCoppiaDouble(s, ns, fp, x, y)
    Return New G2dPunto(x, y)
  End Function
  ''' <summary>
  ''' Converte la stringa nel punto associato supponendo un 
  ''' formato &lt;x>,&lt;y>
  ''' </summary>
  ''' <param name="value">Stringa formattata in x,y</param>
  ''' <param name="p">Punto (By ref) su cui memorizzare il valore</param>
  ''' <returns>.T.=Parse eseguita</returns>
  ''' <remarks></remarks>
  Public Shared Function TryParse(ByVal value As String, ByRef p As G2dPunto) As Boolean
    ' Any exception from Parse gives False. The assignment is then skipped, so p keeps the value
    ' it had on entry.
    Try
      p = Parse(value)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Converte la stringa nel punto associato supponendo un 
  ''' formato &lt;x>,&lt;y>
  ''' </summary>
  ''' <param name="value">Stringa formattata in x,y</param>
  ''' <param name="ns">Stile del number, come per Double.Parse (es. NumberStyles.Float</param>
  ''' <param name="fp">Provider del numbero, come Double.Parse (es. System.Globalization.NumberFormatInfo.InvariantInfo)</param>
  ''' <param name="p">Punto (By ref) su cui memorizzare il valore</param>
  ''' <returns>.T.=Parse eseguita</returns>
  ''' <remarks></remarks>
  Public Shared Function TryParse(ByVal value As String, ByVal ns As System.Globalization.NumberStyles, ByVal fp As System.IFormatProvider, ByRef p As G2dPunto) As Boolean
    ' Same as the TryParse above, using the given number style and provider. On failure p is
    ' left as it was.
    Try
      p = Parse(value, ns, fp)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' This is narrowing because not every string is a point. A string that does not parse throws,
  ''' just as Parse does.
  ''' </summary>
  Public Shared Narrowing Operator CType(ByVal value As String) As G2dPunto
    Return G2dPunto.Parse(value)
  End Operator


#End Region


#End Region

#Region "Comparator Class"
  '-------------------------------------------------------- 
  '-                  Comparatori                         - 
  '--------------------------------------------------------
  Public Class ConfrontaPerXCresYCres
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      ' Nothing sorts before any point, and two Nothing values are equal. The same rule holds in
      ' every comparer below. A non-point argument makes CType throw.
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Ascending x, then ascending y. This gives the same order as CompareTo.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.x < b.x Then Return -1
      If a.x > b.x Then Return 1
      If a.y < b.y Then Return -1
      If a.y > b.y Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerXCresYDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Ascending x, then descending y for equal x.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.x < b.x Then Return -1
      If a.x > b.x Then Return 1
      If a.y < b.y Then Return 1
      If a.y > b.y Then Return -1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerXDecrYCres
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Descending x, then ascending y for equal x.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.x < b.x Then Return 1
      If a.x > b.x Then Return -1
      If a.y < b.y Then Return -1
      If a.y > b.y Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerXDecrYDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Descending x, then descending y. This is the reverse of CompareTo.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.x < b.x Then Return 1
      If a.x > b.x Then Return -1
      If a.y < b.y Then Return 1
      If a.y > b.y Then Return -1
      Return 0
    End Function
  End Class

  Public Class ConfrontaPerYCresXCres
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' y is compared first here, then x ascending.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.y < b.y Then Return -1
      If a.y > b.y Then Return 1
      If a.x < b.x Then Return -1
      If a.x > b.x Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerYCresXDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Ascending y, then descending x for equal y.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.y < b.y Then Return -1
      If a.y > b.y Then Return 1
      If a.x < b.x Then Return 1
      If a.x > b.x Then Return -1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerYDecrXCres
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Descending y, then ascending x for equal y.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.y < b.y Then Return 1
      If a.y > b.y Then Return -1
      If a.x < b.x Then Return -1
      If a.x > b.x Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerYDecrXDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Public Sub New()
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    ''' <summary>
    ''' Descending y, then descending x for equal y.
    ''' </summary>
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      If a.y < b.y Then Return 1
      If a.y > b.y Then Return -1
      If a.x < b.x Then Return 1
      If a.x > b.x Then Return -1
      Return 0
    End Function
  End Class

  Public Class ConfrontaPerDistanzaCres
    Implements IComparer, IComparer(Of G2dPunto)

    ''' <summary>
    ''' G2dPunto is a structure, so this holds a copy of the centre. Later changes to the caller's
    ''' point do not move it.
    ''' </summary>
    Dim m_pc As G2dPunto

    Public Sub New(ByVal pc As G2dPunto)
      m_pc = pc
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      ' Points are ranked by their distance from the centre given to the constructor, nearest
      ' first. Two points at the same distance compare as 0, so their relative order depends on
      ' the sorting algorithm.
      Dim q1, q2 As Double
      q1 = G2d.DistanzaPuntoPunto2(m_pc, a)
      q2 = G2d.DistanzaPuntoPunto2(m_pc, b)
      If q1 < q2 Then Return -1
      If q1 > q2 Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerDistanzaDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Dim m_pc As G2dPunto

    Public Sub New(ByVal pc As G2dPunto)
      m_pc = pc
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      ' Same measure as ConfrontaPerDistanzaCres with the result reversed, so the furthest point
      ' comes first.
      Dim q1, q2 As Double
      q1 = G2d.DistanzaPuntoPunto2(m_pc, a)
      q2 = G2d.DistanzaPuntoPunto2(m_pc, b)
      If q1 > q2 Then Return -1
      If q1 < q2 Then Return 1
      Return 0
    End Function
  End Class

  Public Class ConfrontaPerDirezioneCres
    Implements IComparer, IComparer(Of G2dPunto)

    Dim m_vd As G2dVettore

    Public Sub New(ByVal vd As G2dVettore)
      m_vd = vd
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      ' Each point is projected onto m_vd with a dot product, and the points are ordered by that
      ' projection. For example, with vd (1,0) the order is by x. With vd (0,-1) the order is by
      ' decreasing y. Scaling vd by a positive number leaves the order unchanged, a zero vector
      ' makes all points equal, and reversing vd reverses the order.
      Dim a1, a2 As Double
      a1 = a.x * m_vd.u + a.y * m_vd.v
      a2 = b.x * m_vd.u + b.y * m_vd.v
      If a1 < a2 Then Return -1
      If a1 > a2 Then Return 1
      Return 0
    End Function
  End Class
  Public Class ConfrontaPerDirezioneDecr
    Implements IComparer, IComparer(Of G2dPunto)

    Dim m_vd As G2dVettore

    Public Sub New(ByVal vd As G2dVettore)
      m_vd = vd
    End Sub

    Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      If a Is Nothing AndAlso b Is Nothing Then Return 0
      If a Is Nothing Then Return -1
      If b Is Nothing Then Return 1
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Compare(c, d)
    End Function
    Public Overloads Function Compare(ByVal a As G2dPunto, ByVal b As G2dPunto) As Integer Implements IComparer(Of G2dPunto).Compare
      ' This uses the same projection as ConfrontaPerDirezioneCres with the result reversed, so
      ' the point furthest along m_vd comes first.
      Dim a1, a2 As Double
      a1 = a.x * m_vd.u + a.y * m_vd.v
      a2 = b.x * m_vd.u + b.y * m_vd.v
      If a1 > a2 Then Return -1
      If a1 < a2 Then Return 1
      Return 0
    End Function
  End Class

  Public Class ComparaPerDistanzaMax
    Implements IEqualityComparer, IEqualityComparer(Of G2dPunto)

    Dim m_dmax2 As Double

    Public Sub New(ByVal dmax As Double)
      ' Squared once here so that each call to Equals only multiplies and compares.
      m_dmax2 = dmax * dmax
    End Sub

    Public Overloads Function Equals(ByVal a As Object, ByVal b As Object) As Boolean Implements System.Collections.IEqualityComparer.Equals
      ' Two Nothing values count as equal. Nothing and a point never do.
      If a Is Nothing AndAlso b Is Nothing Then Return True
      If a Is Nothing Then Return False
      If b Is Nothing Then Return False
      Dim c As G2dPunto = CType(a, G2dPunto)
      Dim d As G2dPunto = CType(b, G2dPunto)
      Return Equals(c, d)
    End Function
    Public Overloads Function Equals(ByVal a As G2dPunto, ByVal b As G2dPunto) As Boolean Implements IEqualityComparer(Of G2dPunto).Equals
      ' Squared distances are compared with dmax squared, so no square root is taken. For
      ' example, dmax 0.01 gives a limit of 0.0001. A negative dmax acts like its absolute
      ' value. The limit is inclusive, so two points exactly dmax apart count as equal. This
      ' closeness does not chain: a near b and b near c does not make a near c.
      Dim a1 As Double
      a1 = G2d.DistanzaPuntoPunto2(a, b)
      If a1 > m_dmax2 Then Return False
      Return True
    End Function

    Public Overloads Function GetHashCode(ByVal obj As Object) As Integer Implements System.Collections.IEqualityComparer.GetHashCode
      ' Nothing hashes to 0, which matches Equals treating two Nothing values as equal.
      If obj Is Nothing Then Return 0
      Dim c1 As G2dPunto = CType(obj, G2dPunto)
      Return GetHashCode(c1)
    End Function
    Public Overloads Function GetHashCode(ByVal obj As G2dPunto) As Integer Implements IEqualityComparer(Of G2dPunto).GetHashCode
      ' Points within dmax must hash alike, and closeness does not chain, so every point shares one hash.
      Return 0
    End Function
  End Class


#End Region

End Structure
