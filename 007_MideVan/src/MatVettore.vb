''' <summary>
''' Vettore numerico di dimensione fissa (termini noti e soluzioni dei sistemi lineari).
''' </summary>
<Serializable()> Public Class MatVettore
    Private m_v() As Double

    Public Sub New(ByVal n As Integer)
        ReDim m_v(n - 1)
    End Sub

    ''' <summary>Elemento i (da 0).</summary>
    Default Public Property Ele(ByVal i As Integer) As Double
        Get
            Return m_v(i)
        End Get
        Set(ByVal value As Double)
            m_v(i) = value
        End Set
    End Property
End Class
