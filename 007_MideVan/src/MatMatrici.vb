''' <summary>
''' Operazioni tra matrici (<see cref="MatMatrice"/>). Il risultato va nella matrice res, che deve
''' avere le dimensioni giuste e può coincidere con uno degli operandi.
''' </summary>
Public NotInheritable Class MatMatrici
    Private Sub New()
    End Sub

    ''' <summary>res = a + b.</summary>
    Public Shared Sub SommaMatrici(ByVal res As MatMatrice, ByVal a As MatMatrice, ByVal b As MatMatrice)
        For i As Integer = 0 To a.NumRighe - 1
            For j As Integer = 0 To a.NumColonne - 1
                res.Ele(i, j) = a.Ele(i, j) + b.Ele(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' res = B·C·Bᵀ (trasposta False) oppure Bᵀ·C·B (trasposta True); C è quadrata. È la
    ''' trasformazione di una rigidezza locale C con la matrice di trasformazione B.
    ''' </summary>
    Public Shared Sub MoltiplicaMatriciBCBt(ByVal res As MatMatrice, ByVal b As MatMatrice, ByVal c As MatMatrice, ByVal trasposta As Boolean)
        ' With trasposta the roles of rows and columns of B are swapped: Bt(i, k) = B(k, i).
        Dim n As Integer = If(trasposta, b.NumColonne, b.NumRighe)
        Dim m As Integer = c.NumRighe
        Dim bik As Func(Of Integer, Integer, Double) = If(trasposta, Function(i As Integer, k As Integer) b.Ele(k, i), Function(i As Integer, k As Integer) b.Ele(i, k))
        ' t = B·C (n x m)
        Dim t(n - 1, m - 1) As Double
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To m - 1
                Dim s As Double = 0
                For k As Integer = 0 To m - 1
                    s += bik(i, k) * c.Ele(k, j)
                Next
                t(i, j) = s
            Next
        Next
        ' res = t·Bᵀ (n x n)
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                Dim s As Double = 0
                For k As Integer = 0 To m - 1
                    s += t(i, k) * bik(j, k)
                Next
                res.Ele(i, j) = s
            Next
        Next
    End Sub
End Class
