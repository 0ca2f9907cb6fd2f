''' <summary>
''' Coordinata con posizione rispetto a un limite: esattamente sul valore, appena sopra, appena
''' sotto, oppure all'interno di un intervallo dal lato inferiore, superiore o da entrambi.
''' Serve dove una grandezza ha un salto: lo stesso valore compare più volte, una per lato.
''' </summary>
<Serializable()> Public Structure MatCoordLim
    Implements IEquatable(Of MatCoordLim), IXmlConvertibile

    ''' <summary>Posizione rispetto alla coordinata.</summary>
    Public Enum TipoPosizione
        Esatta = 0
        Superiore = 1
        Inferiore = 2
        InfDentro = 3
        SupDentro = 4
        BilaDentro = 5
        ''' <summary>Sul lato superiore dell'intervallo sotto la coordinata: appena sotto, come Inferiore.</summary>
        Sopra = Inferiore
        ''' <summary>Sul lato inferiore dell'intervallo sopra la coordinata: appena sopra, come Superiore.</summary>
        Sotto = Superiore
    End Enum

    ''' <summary>Ordina per valore decrescente; a pari coordinata viene prima il lato superiore.</summary>
    Public NotInheritable Class ConfrontaDecr
        Implements IComparer(Of MatCoordLim)
        Public Function Compare(ByVal x As MatCoordLim, ByVal y As MatCoordLim) As Integer Implements IComparer(Of MatCoordLim).Compare
            If x.Coordinata <> y.Coordinata Then Return If(x.Coordinata > y.Coordinata, -1, 1)
            Return y.Rango.CompareTo(x.Rango)
        End Function
    End Class

    Private m_c As Double
    Private m_p As TipoPosizione

    Public Sub New(ByVal c As Double, ByVal p As TipoPosizione)
        m_c = c
        m_p = p
    End Sub

    Public ReadOnly Property Coordinata As Double
        Get
            Return m_c
        End Get
    End Property

    Public ReadOnly Property Posizione As TipoPosizione
        Get
            Return m_p
        End Get
    End Property

    ''' <summary>
    ''' Valore numerico con la tolleranza eps: Superiore e InfDentro (dentro l'intervallo dal suo
    ''' estremo inferiore) danno c + eps, Inferiore e SupDentro danno c - eps, gli altri c.
    ''' </summary>
    Public Function Valore(ByVal eps As Double) As Double
        Select Case m_p
            Case TipoPosizione.Superiore, TipoPosizione.InfDentro
                Return m_c + eps
            Case TipoPosizione.Inferiore, TipoPosizione.SupDentro
                Return m_c - eps
            Case Else
                Return m_c
        End Select
    End Function

    ''' <summary>Valore senza tolleranza (la coordinata).</summary>
    Public Function Valore() As Double
        Return m_c
    End Function

    Private ReadOnly Property Rango As Integer
        Get
            Select Case m_p
                Case TipoPosizione.Superiore, TipoPosizione.InfDentro : Return 1
                Case TipoPosizione.Inferiore, TipoPosizione.SupDentro : Return -1
                Case Else : Return 0
            End Select
        End Get
    End Property

    Public Overloads Function Equals(ByVal o As MatCoordLim) As Boolean Implements IEquatable(Of MatCoordLim).Equals
        Return m_c = o.m_c AndAlso m_p = o.m_p
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return TypeOf obj Is MatCoordLim AndAlso Equals(DirectCast(obj, MatCoordLim))
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_c.GetHashCode() Xor m_p.GetHashCode()
    End Function

    ''' <summary>Una quota semplice è una coordinata esatta.</summary>
    Public Shared Widening Operator CType(ByVal c As Double) As MatCoordLim
        Return New MatCoordLim(c, TipoPosizione.Esatta)
    End Operator

    Public Shared Operator =(ByVal a As MatCoordLim, ByVal b As MatCoordLim) As Boolean
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MatCoordLim, ByVal b As MatCoordLim) As Boolean
        Return Not a.Equals(b)
    End Operator

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("MatCoordLim", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("c", ns_uri, System.Xml.XmlConvert.ToString(m_c))
        wrt.WriteAttributeString("p", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_p)))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "MatCoordLim" Then Throw New ErrXmlConvNomeElementoException("MatCoordLim", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("MatCoordLim", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("MatCoordLim", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "c" : m_c = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "p" : m_p = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), TipoPosizione)
            End Select
        End While
        rdr.MoveToElement()
        rdr.Skip()
    End Sub

End Structure
