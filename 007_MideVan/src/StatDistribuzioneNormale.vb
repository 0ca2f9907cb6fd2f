''' <summary>
''' Distribuzione normale (gaussiana) di media e scarto quadratico medio dati.
''' </summary>
<Serializable()> Public NotInheritable Class StatDistribuzioneNormale
    Implements IStatDistribuzione

    ''' <summary>
    ''' Mean and standard deviation are fixed at construction; the deviation is not checked there.
    ''' </summary>
    Private ReadOnly m_m As Double
    Private ReadOnly m_s As Double

    Public Sub New(ByVal media As Double, ByVal sqm As Double)
        m_m = media
        m_s = sqm
    End Sub

    Public ReadOnly Property Media As Double Implements IStatDistribuzione.Media
        Get
            Return m_m
        End Get
    End Property

    Public ReadOnly Property ScartoQuadraticoMedio As Double Implements IStatDistribuzione.ScartoQuadraticoMedio
        Get
            Return m_s
        End Get
    End Property

    Public Function DensitaProbabilita(ByVal x As Double) As Double Implements IStatDistribuzione.DensitaProbabilita
        ' A non-positive deviation is treated as all the mass sitting at the mean: infinite
        ' density there and zero everywhere else.
        If m_s <= 0.0R Then Return If(x = m_m, Double.PositiveInfinity, 0.0R)
        Dim u As Double = (x - m_m) / m_s
        ' Gaussian density of the standardized value u; for m = 0, s = 1 and x = 0 it gives
        ' 1/√(2π) ≈ 0.3989.
        Return Math.Exp(-0.5R * u * u) / (m_s * Math.Sqrt(2.0R * Math.PI))
    End Function

    ''' <summary>Funzione di ripartizione della normale standard.</summary>
    Public Shared Function DistribuzioneCumulativaStandard(ByVal u As Double) As Double
        ' Uses Φ(u) = erfc(-u/√2)/2, so u = 0 gives 0.5.
        Return 0.5R * Erfc(-u / Math.Sqrt(2.0R))
    End Function

    ''' <summary>Frattile u della normale standard con probabilità p (0 &lt; p &lt; 1).</summary>
    Public Shared Function DistribuzioneCumulativaInversaStandard(ByVal p As Double) As Double
        ' The probability bounds map to infinite quantiles, which also keeps Math.Log below from
        ' receiving zero.
        If p <= 0.0R Then Return Double.NegativeInfinity
        If p >= 1.0R Then Return Double.PositiveInfinity
        ' Approssimazione razionale di Acklam, rifinita con un passo di Halley.
        Dim a() As Double = {-39.696830286653757R, 220.9460984245205R, -275.92851044696869R, 138.357751867269R, -30.66479806614716R, 2.5066282774592392R}
        Dim b() As Double = {-54.476098798224058R, 161.58583685804089R, -155.69897985988661R, 66.80131188771972R, -13.280681552885721R}
        Dim c() As Double = {-0.0077848940024302926R, -0.32239645804113648R, -2.4007582771618381R, -2.5497325393437338R, 4.3746641414649678R, 2.9381639826987831R}
        Dim d() As Double = {0.0077846957090414622R, 0.32246712907003983R, 2.445134137142996R, 3.7544086619074162R}
        Dim plow As Double = 0.02425R
        Dim x As Double
        ' The lower tail uses q = √(-2 ln p). The upper tail repeats this on 1 - p with the sign
        ' flipped, so p and 1 - p give opposite quantiles.
        If p < plow Then
            Dim q As Double = Math.Sqrt(-2.0R * Math.Log(p))
            x = (((((c(0) * q + c(1)) * q + c(2)) * q + c(3)) * q + c(4)) * q + c(5)) / ((((d(0) * q + d(1)) * q + d(2)) * q + d(3)) * q + 1.0R)
        ElseIf p <= 1.0R - plow Then
            ' Central region around p = 0.5: p = 0.5 gives q = 0 and x = 0, and p = 0.95 falls
            ' here and gives about 1.645.
            Dim q As Double = p - 0.5R
            Dim r As Double = q * q
            x = (((((a(0) * r + a(1)) * r + a(2)) * r + a(3)) * r + a(4)) * r + a(5)) * q / (((((b(0) * r + b(1)) * r + b(2)) * r + b(3)) * r + b(4)) * r + 1.0R)
        Else
            Dim q As Double = Math.Sqrt(-2.0R * Math.Log(1.0R - p))
            x = -(((((c(0) * q + c(1)) * q + c(2)) * q + c(3)) * q + c(4)) * q + c(5)) / ((((d(0) * q + d(1)) * q + d(2)) * q + d(3)) * q + 1.0R)
        End If
        ' One Halley correction: e is the probability error of x, and u is e divided by the
        ' standard normal density at x, because that density equals exp(-x²/2)/√(2π).
        Dim e As Double = DistribuzioneCumulativaStandard(x) - p
        Dim u As Double = e * Math.Sqrt(2.0R * Math.PI) * Math.Exp(x * x / 2.0R)
        Return x - u / (1.0R + x * u / 2.0R)
    End Function

    ''' <summary>Funzione d'errore complementare (precisione relativa circa 1e-7).</summary>
    Friend Shared Function Erfc(ByVal x As Double) As Double
        ' Works on |x| and uses erfc(-z) = 2 - erfc(z) for negative arguments, so the result lies
        ' between 0 and 2 and erfc(0) ≈ 1.
        Dim z As Double = Math.Abs(x)
        Dim t As Double = 1.0R / (1.0R + 0.5R * z)
        Dim r As Double = t * Math.Exp(-z * z - 1.26551223R + t * (1.00002368R + t * (0.37409196R + t * (0.09678418R + t * (-0.18628806R + t * (0.27886807R + t * (-1.13520398R + t * (1.48851587R + t * (-0.82215223R + t * 0.17087277R)))))))))
        Return If(x >= 0.0R, r, 2.0R - r)
    End Function

End Class
