''' <summary>
''' Coordinata con posizione rispetto a un limite: esattamente sul valore, appena sopra, appena
''' sotto, oppure all'interno di un intervallo dal lato inferiore, superiore o da entrambi.
''' Serve dove una grandezza ha un salto: lo stesso valore compare più volte, una per lato.
''' </summary>
<Serializable()> Public Structure MatCoordLim
    Implements IEquatable(Of MatCoordLim)

    ''' <summary>Posizione rispetto alla coordinata.</summary>
    Public Enum TipoPosizione
        Esatta = 0
        Superiore = 1
        Inferiore = 2
        InfDentro = 3
        SupDentro = 4
        BilaDentro = 5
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

    Public Shared Operator =(ByVal a As MatCoordLim, ByVal b As MatCoordLim) As Boolean
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MatCoordLim, ByVal b As MatCoordLim) As Boolean
        Return Not a.Equals(b)
    End Operator

End Structure
