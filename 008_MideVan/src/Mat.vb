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

    ''' <summary>Multiplo di passo piu' vicino a v (v invariato se passo non e' positivo)</summary>
    Public Function ArrotondaAPiuVicino(ByVal v As Double, ByVal passo As Double) As Double
        If passo <= 0 Then Return v
        Return Math.Round(v / passo) * passo
    End Function

    ''' <summary>Massimo multiplo di passo non superiore a v</summary>
    Public Function ArrotondaPerDifetto(ByVal v As Double, ByVal passo As Double) As Double
        If passo <= 0 Then Return v
        Return Math.Floor(v / passo) * passo
    End Function

    ''' <summary>Minimo multiplo di passo non inferiore a v</summary>
    Public Function ArrotondaPerEccesso(ByVal v As Double, ByVal passo As Double) As Double
        If passo <= 0 Then Return v
        Return Math.Ceiling(v / passo) * passo
    End Function

    ''' <summary>
    ''' Interpolazione (o estrapolazione) lineare in x tra (x0, y0) e (x1, y1); y0 se x0 = x1.
    ''' </summary>
    Public Function InterpolaLin(ByVal x As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Double
        If x1 = x0 Then Return y0
        Return y0 + (x - x0) * (y1 - y0) / (x1 - x0)
    End Function

    ''' <summary>
    ''' Interpolazione lineare di y rispetto a log10(x) tra (x0, y0) e (x1, y1); x, x0, x1 positivi.
    ''' </summary>
    Public Function InterpolaLinLog10Lin(ByVal x As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Double
        Return InterpolaLin(Math.Log10(x), Math.Log10(x0), y0, Math.Log10(x1), y1)
    End Function

    ''' <summary>
    ''' Valore nel punto (x, y) interno al quadrilatero convesso di vertici (xi, yi) con valori vi,
    ''' interpolati con le coordinate baricentriche generalizzate per aree (Wachspress), che per un
    ''' parallelogramma coincidono con l'interpolazione bilineare.
    ''' </summary>
    Public Function InterpolaQuadArea(ByVal x0 As Double, ByVal y0 As Double, ByVal v0 As Double,
                                      ByVal x1 As Double, ByVal y1 As Double, ByVal v1 As Double,
                                      ByVal x2 As Double, ByVal y2 As Double, ByVal v2 As Double,
                                      ByVal x3 As Double, ByVal y3 As Double, ByVal v3 As Double,
                                      ByVal x As Double, ByVal y As Double) As Double
        Dim px() As Double = {x0, x1, x2, x3}, py() As Double = {y0, y1, y2, y3}, pv() As Double = {v0, v1, v2, v3}
        Dim w(3) As Double, sw As Double = 0.0
        For i As Integer = 0 To 3
            Dim h As Integer = (i + 3) Mod 4, j As Integer = (i + 1) Mod 4
            Dim ah As Double = G2d.AreaTriangolo2(x, y, px(h), py(h), px(i), py(i))
            Dim aj As Double = G2d.AreaTriangolo2(x, y, px(i), py(i), px(j), py(j))
            'Punto sul lato: interpolazione lineare lungo quel lato
            If ah = 0 Then Return InterpolaSulLato(x, y, px(h), py(h), pv(h), px(i), py(i), pv(i))
            If aj = 0 Then Return InterpolaSulLato(x, y, px(i), py(i), pv(i), px(j), py(j), pv(j))
            w(i) = G2d.AreaTriangolo2(px(h), py(h), px(i), py(i), px(j), py(j)) / (ah * aj)
            sw += w(i)
        Next
        Dim r As Double = 0.0
        For i As Integer = 0 To 3
            r += w(i) * pv(i)
        Next
        Return r / sw
    End Function

    'Interpolazione lineare lungo il segmento a-b nel punto (x, y) che vi giace
    Private Function InterpolaSulLato(ByVal x As Double, ByVal y As Double, ByVal xa As Double, ByVal ya As Double, ByVal va As Double,
                                      ByVal xb As Double, ByVal yb As Double, ByVal vb As Double) As Double
        Dim l2 As Double = (xb - xa) * (xb - xa) + (yb - ya) * (yb - ya)
        If l2 = 0 Then Return va
        Dim t As Double = ((x - xa) * (xb - xa) + (y - ya) * (yb - ya)) / l2
        Return va + t * (vb - va)
    End Function

End Module
