''' <summary>
''' Fattorizzazione LU con pivot parziale di una matrice quadrata (<see cref="MatMatrice"/>), per
''' risolvere più sistemi con la stessa matrice: Fattorizza una volta, poi Risolvi per ogni
''' vettore dei termini noti. La matrice data non viene modificata.
''' </summary>
Public Class MatFattLU
    Private ReadOnly m_n As Integer
    Private ReadOnly m_lu(,) As Double
    Private ReadOnly m_piv() As Integer
    Private m_fatt As Boolean

    Public Sub New(ByVal mat As MatMatrice)
        m_n = mat.NumRighe
        ReDim m_lu(m_n - 1, m_n - 1)
        ReDim m_piv(m_n - 1)
        For i As Integer = 0 To m_n - 1
            For j As Integer = 0 To m_n - 1
                m_lu(i, j) = mat.Ele(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Esegue la fattorizzazione. Una matrice singolare (pivot nullo) solleva
    ''' InvalidOperationException.
    ''' </summary>
    Public Sub Fattorizza()
        For i As Integer = 0 To m_n - 1
            m_piv(i) = i
        Next
        For k As Integer = 0 To m_n - 1
            Dim p As Integer = k
            Dim amax As Double = Math.Abs(m_lu(k, k))
            For i As Integer = k + 1 To m_n - 1
                If Math.Abs(m_lu(i, k)) > amax Then amax = Math.Abs(m_lu(i, k)) : p = i
            Next
            If amax = 0 Then Throw New InvalidOperationException("Matrice singolare: pivot nullo alla riga " & (k + 1).ToString())
            If p <> k Then
                For j As Integer = 0 To m_n - 1
                    Dim t As Double = m_lu(k, j) : m_lu(k, j) = m_lu(p, j) : m_lu(p, j) = t
                Next
                Dim ti As Integer = m_piv(k) : m_piv(k) = m_piv(p) : m_piv(p) = ti
            End If
            For i As Integer = k + 1 To m_n - 1
                m_lu(i, k) /= m_lu(k, k)
                Dim f As Double = m_lu(i, k)
                If f <> 0 Then
                    For j As Integer = k + 1 To m_n - 1
                        m_lu(i, j) -= f * m_lu(k, j)
                    Next
                End If
            Next
        Next
        m_fatt = True
    End Sub

    ''' <summary>
    ''' Risolve A·x = b: v contiene b in ingresso e x in uscita. Richiede Fattorizza.
    ''' </summary>
    Public Sub Risolvi(ByVal v As MatVettore)
        If Not m_fatt Then Throw New InvalidOperationException("Matrice non fattorizzata.")
        Dim x(m_n - 1) As Double
        For i As Integer = 0 To m_n - 1
            Dim s As Double = v(m_piv(i))
            For j As Integer = 0 To i - 1
                s -= m_lu(i, j) * x(j)
            Next
            x(i) = s
        Next
        For i As Integer = m_n - 1 To 0 Step -1
            Dim s As Double = x(i)
            For j As Integer = i + 1 To m_n - 1
                s -= m_lu(i, j) * x(j)
            Next
            x(i) = s / m_lu(i, i)
        Next
        For i As Integer = 0 To m_n - 1
            v(i) = x(i)
        Next
    End Sub
End Class
