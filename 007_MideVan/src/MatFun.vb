''' <summary>
''' Funzioni reali di una variabile e integrazione numerica.
''' </summary>
Public Module MatFun

    ''' <summary>Funzione reale di una variabile.</summary>
    Public Interface IMatFunzione
        Function Valore(ByVal x As Double) As Double
    End Interface

End Module

''' <summary>Binomio x + a.</summary>
Public NotInheritable Class MatFunBinomio
    Implements MatFun.IMatFunzione

    Private ReadOnly m_a As Double

    Public Sub New(ByVal a As Double)
        m_a = a
    End Sub

    Public Function Valore(ByVal x As Double) As Double Implements MatFun.IMatFunzione.Valore
        Return x + m_a
    End Function

End Class

''' <summary>Prodotto di due funzioni.</summary>
Public NotInheritable Class MatFunOpMoltiplica
    Implements MatFun.IMatFunzione

    Private ReadOnly m_f1 As MatFun.IMatFunzione
    Private ReadOnly m_f2 As MatFun.IMatFunzione

    Public Sub New(ByVal f1 As MatFun.IMatFunzione, ByVal f2 As MatFun.IMatFunzione)
        m_f1 = f1
        m_f2 = f2
    End Sub

    Public Function Valore(ByVal x As Double) As Double Implements MatFun.IMatFunzione.Valore
        Return m_f1.Valore(x) * m_f2.Valore(x)
    End Function

End Class

''' <summary>
''' Integrazione con la regola dei trapezi, dimezzando il passo finché la variazione relativa
''' scende sotto toll (o quella assoluta sotto tollAss), per al più nmax dimezzamenti.
''' </summary>
Public NotInheritable Class MatFunIntTrapezi

    Private ReadOnly m_toll As Double
    Private ReadOnly m_nmax As Integer
    Private ReadOnly m_tollAss As Double

    ''' <param name="toll">Tolleranza relativa.</param>
    ''' <param name="nmax">Numero massimo di dimezzamenti del passo.</param>
    ''' <param name="soloRelativa">Se vero la tolleranza assoluta non si usa.</param>
    ''' <param name="tollAss">Tolleranza assoluta.</param>
    Public Sub New(ByVal toll As Double, ByVal nmax As Integer, ByVal soloRelativa As Boolean, ByVal tollAss As Double)
        m_toll = toll
        m_nmax = nmax
        m_tollAss = If(soloRelativa, 0.0R, tollAss)
    End Sub

    ''' <summary>Integrale di f fra a e b.</summary>
    Public Function Integra(ByVal a As Double, ByVal b As Double, ByVal f As MatFun.IMatFunzione) As Double
        If a = b Then Return 0.0R
        Dim h As Double = b - a
        Dim s As Double = 0.5R * h * (f.Valore(a) + f.Valore(b))
        Dim n As Integer = 1
        For k As Integer = 1 To m_nmax
            Dim somma As Double = 0.0R
            Dim hn As Double = h / n
            For i As Integer = 0 To n - 1
                somma += f.Valore(a + (i + 0.5R) * hn)
            Next
            Dim sn As Double = 0.5R * (s + hn * somma)
            n *= 2
            Dim d As Double = Math.Abs(sn - s)
            s = sn
            If k > 3 AndAlso (d <= m_toll * Math.Abs(s) OrElse d <= m_tollAss) Then Exit For
        Next
        Return s
    End Function

End Class
