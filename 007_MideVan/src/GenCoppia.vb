''' <summary>
''' Coppia di oggetti di tipo qualsiasi.
''' </summary>
<Serializable()> Public Class GenCoppia(Of T1, T2)

    Public Sub New()
    End Sub

    Public Sub New(ByVal e1 As T1, ByVal e2 As T2)
        Ele1 = e1
        Ele2 = e2
    End Sub

    Public Property Ele1 As T1
    Public Property Ele2 As T2

End Class
