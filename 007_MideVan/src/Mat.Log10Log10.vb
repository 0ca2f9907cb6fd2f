Partial Public Module Mat

    ''' <summary>
    ''' Interpolazione lineare di log10(y) rispetto a log10(x) tra (x0, y0) e (x1, y1) (retta nel
    ''' piano bilogaritmico); x, x0, x1, y0, y1 positivi.
    ''' </summary>
    Public Function InterpolaLinLog10Log10(ByVal x As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Double
        Return Math.Pow(10.0, InterpolaLin(Math.Log10(x), Math.Log10(x0), Math.Log10(y0), Math.Log10(x1), Math.Log10(y1)))
    End Function

End Module
