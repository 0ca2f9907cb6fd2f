''' <summary>
''' Funzioni numeriche di uso comune
''' </summary>
Public Module Mat

    ''' <summary>
    ''' Arrotonda v al multiplo piu' vicino della potenza di 10 che gli lascia ncs cifre
    ''' significative: 0.0437 con 1 cifra da' 0.04, 987 con 2 cifre da' 990.
    ''' </summary>
    ''' <remarks>Zero, infiniti e NaN sono restituiti invariati.</remarks>
    Public Function ArrotondaACifraSignificativa(ByVal v As Double, ByVal ncs As Integer) As Double
        If v = 0 OrElse Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Return v
        Dim e As Integer = CInt(Math.Floor(Math.Log10(Math.Abs(v)))) - ncs + 1
        Dim f As Double = Math.Pow(10, e)
        Return Math.Round(v / f) * f
    End Function

End Module
