''' <summary>
''' Matrice numerica piena di dimensioni fisse (righe x colonne).
''' </summary>
<Serializable()> Public Class MatMatrice
    Private m_a(,) As Double

    Public Sub New(ByVal nr As Integer, ByVal nc As Integer)
        ReDim m_a(nr - 1, nc - 1)
    End Sub

    ''' <summary>Elemento (i, j), indici da 0.</summary>
    Default Public Property Ele(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            Return m_a(i, j)
        End Get
        Set(ByVal value As Double)
            m_a(i, j) = value
        End Set
    End Property

    Public ReadOnly Property NumRighe() As Integer
        Get
            Return m_a.GetLength(0)
        End Get
    End Property

    Public ReadOnly Property NumColonne() As Integer
        Get
            Return m_a.GetLength(1)
        End Get
    End Property

    ''' <summary>Azzera tutti gli elementi.</summary>
    Public Sub MatZero()
        Array.Clear(m_a, 0, m_a.Length)
    End Sub
End Class
