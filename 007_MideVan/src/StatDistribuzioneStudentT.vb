''' <summary>
''' Distribuzione t di Student traslata e scalata: media m, scala s, gradi di libertà n.
''' </summary>
<Serializable()> Public NotInheritable Class StatDistribuzioneStudentT
    Implements IStatDistribuzione

    ''' <summary>
    ''' Location, scale and degrees of freedom are fixed at construction.
    ''' </summary>
    Private ReadOnly m_m As Double
    Private ReadOnly m_s As Double
    Private ReadOnly m_n As Integer

    Public Sub New(ByVal media As Double, ByVal scala As Double, ByVal gradiLiberta As Integer)
        m_m = media
        m_s = scala
        m_n = gradiLiberta
    End Sub

    Public ReadOnly Property Media As Double Implements IStatDistribuzione.Media
        Get
            Return m_m
        End Get
    End Property

    ''' <summary>Scarto quadratico medio: s·√(n/(n-2)) per n &gt; 2, altrimenti infinito.</summary>
    Public ReadOnly Property ScartoQuadraticoMedio As Double Implements IStatDistribuzione.ScartoQuadraticoMedio
        Get
            ' Two or fewer degrees of freedom give infinite variance; for s = 1 and n = 5 the
            ' deviation is √(5/3) ≈ 1.291.
            If m_n <= 2 Then Return Double.PositiveInfinity
            Return m_s * Math.Sqrt(m_n / (m_n - 2.0R))
        End Get
    End Property

    Public Function DensitaProbabilita(ByVal x As Double) As Double Implements IStatDistribuzione.DensitaProbabilita
        ' Invalid parameters give zero density everywhere instead of an exception.
        If m_n < 1 OrElse m_s <= 0.0R Then Return 0.0R
        Dim t As Double = (x - m_m) / m_s
        Dim n As Double = m_n
        ' Logarithm of the normalizing constant Γ((n+1)/2) / (Γ(n/2)·√(nπ)), taken through LnGamma
        ' so that large n does not overflow the gamma functions.
        Dim lc As Double = LnGamma((n + 1.0R) / 2.0R) - LnGamma(n / 2.0R) - 0.5R * Math.Log(n * Math.PI)
        ' Dividing by m_s rescales the standard density; for n = 1 at t = 0 it gives 1/π ≈ 0.318.
        Return Math.Exp(lc - (n + 1.0R) / 2.0R * Math.Log(1.0R + t * t / n)) / m_s
    End Function

    ''' <summary>Funzione di ripartizione della t standard con n gradi di libertà.</summary>
    Public Shared Function DistribuzioneCumulativaStandard(ByVal n As Integer, ByVal t As Double) As Double
        If n < 1 Then Return Double.NaN
        ' With x = n/(n + t²), I_x(n/2, 1/2) is the probability that |T| exceeds |t|, so half of
        ' it is one tail. For example, t = 0 gives x = 1, cod = 0.5 and a result of 0.5.
        Dim x As Double = n / (n + t * t)
        Dim cod As Double = 0.5R * BetaIncompletaRegolarizzata(n / 2.0R, 0.5R, x)
        Return If(t >= 0.0R, 1.0R - cod, cod)
    End Function

    ''' <summary>
    ''' Valore t della t standard con n gradi di libertà tale che l'intervallo [-t, t] abbia
    ''' probabilità p (per p = 0.9 è il frattile al 95%). Con meno di un grado di libertà
    ''' restituisce NaN.
    ''' </summary>
    Public Shared Function DistribuzioneCumulativaInversaStandardDueCode(ByVal n As Integer, ByVal p As Double) As Double
        If n < 1 OrElse p <= 0.0R OrElse p >= 1.0R Then Return Double.NaN
        ' For a symmetric interval of probability p, the CDF must reach 0.5 + p/2, so p = 0.9
        ' targets 0.95.
        Dim obiettivo As Double = 0.5R + p / 2.0R
        Dim a As Double = 0.0R, b As Double = 1.0R
        ' Doubles b until it brackets the target. a = 0 is a valid lower end because the CDF there
        ' is 0.5, below any target.
        Do While DistribuzioneCumulativaStandard(n, b) < obiettivo
            b *= 2.0R
        Loop
        ' Bisection runs for at most 200 steps or until the bracket is narrower than 1e-12; n = 10
        ' with p = 0.9 converges to about 1.812.
        For k As Integer = 1 To 200
            Dim c As Double = (a + b) / 2.0R
            If DistribuzioneCumulativaStandard(n, c) < obiettivo Then a = c Else b = c
            If b - a < 1.0E-12 Then Exit For
        Next
        Return (a + b) / 2.0R
    End Function

    ''' <summary>
    ''' Series approximation of ln Γ(x) for x &gt; 0; every caller here passes at least 0.5.
    ''' </summary>
    Private Shared Function LnGamma(ByVal x As Double) As Double
        Dim c() As Double = {76.180091729471457R, -86.505320329416776R, 24.014098240830911R, -1.231739572450155R, 0.001208650973866179R, -0.000005395239384953R}
        Dim y As Double = x
        Dim tmp As Double = x + 5.5R
        tmp -= (x + 0.5R) * Math.Log(tmp)
        Dim ser As Double = 1.0000000001900149R
        For j As Integer = 0 To 5
            y += 1.0R
            ser += c(j) / y
        Next
        Return -tmp + Math.Log(2.5066282746310007R * ser / x)
    End Function

    Private Shared Function BetaIncompletaRegolarizzata(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
        ' The ends are returned directly, which keeps Math.Log of x and of 1 - x finite.
        If x <= 0.0R Then Return 0.0R
        If x >= 1.0R Then Return 1.0R
        ' bt is the front factor x^a·(1-x)^b / B(a, b), built from logarithms.
        Dim bt As Double = Math.Exp(LnGamma(a + b) - LnGamma(a) - LnGamma(b) + a * Math.Log(x) + b * Math.Log(1.0R - x))
        ' The continued fraction converges quickly below (a+1)/(a+b+2); above that point the
        ' symmetry I_x(a, b) = 1 - I_{1-x}(b, a) is used instead.
        If x < (a + 1.0R) / (a + b + 2.0R) Then
            Return bt * FrazioneContinuaBeta(a, b, x) / a
        Else
            Return 1.0R - bt * FrazioneContinuaBeta(b, a, 1.0R - x) / b
        End If
    End Function

    ''' <summary>
    ''' Evaluates the continued fraction as a running product of the ratios c and d, applying one
    ''' even and one odd term in each loop.
    ''' </summary>
    Private Shared Function FrazioneContinuaBeta(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
        ' Any near-zero denominator is replaced by this tiny value, so no step divides by zero.
        Const minimo As Double = 1.0E-300
        Dim qab As Double = a + b, qap As Double = a + 1.0R, qam As Double = a - 1.0R
        Dim c As Double = 1.0R
        Dim d As Double = 1.0R - qab * x / qap
        If Math.Abs(d) < minimo Then d = minimo
        d = 1.0R / d
        Dim h As Double = d
        For m As Integer = 1 To 300
            Dim m2 As Integer = 2 * m
            Dim aa As Double = m * (b - m) * x / ((qam + m2) * (a + m2))
            d = 1.0R + aa * d : If Math.Abs(d) < minimo Then d = minimo
            c = 1.0R + aa / c : If Math.Abs(c) < minimo Then c = minimo
            d = 1.0R / d : h *= d * c
            aa = -(a + m) * (qab + m) * x / ((a + m2) * (qap + m2))
            d = 1.0R + aa * d : If Math.Abs(d) < minimo Then d = minimo
            c = 1.0R + aa / c : If Math.Abs(c) < minimo Then c = minimo
            d = 1.0R / d
            Dim del As Double = d * c
            h *= del
            ' Stops when the last factor changes h by less than 3e-13 in relative terms, or after
            ' 300 loops.
            If Math.Abs(del - 1.0R) < 0.0000000000003R Then Exit For
        Next
        Return h
    End Function

End Class
