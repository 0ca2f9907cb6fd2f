''' <summary>
''' Grafici statistici nel disegno CAD: istogramma delle frequenze relative di un campione e
''' curve di densità delle distribuzioni, con i valori caratteristici.
''' </summary>
Public Module StatDisegnoCad

    ''' <summary>Opzioni di un grafico statistico (origine in basso a sinistra, dimensioni in unità di disegno).</summary>
    Public Class OpzioniGrafico
        ''' <summary>
        ''' Bottom-left corner of the plot; every point the module draws is offset from it.
        ''' </summary>
        Public Property Origine As G2dPunto = G2dPunto.Zero
        ''' <summary>
        ''' Larghezza spans the whole x range [x0, x1] and Altezza spans from zero up to the
        ''' vertical maximum, so bars and curves are scaled to fill this box.
        ''' </summary>
        Public Property Larghezza As Double = 16
        Public Property Altezza As Double = 12
        ''' <summary>
        ''' A value below one is drawn as a single class.
        ''' </summary>
        Public Property NumeroClassi As Integer = 9
        ''' <summary>Fattori applicati ai valori mostrati sugli assi.</summary>
        Public Property CoefValoriX As Double = 1
        ''' <summary>
        ''' Both coefficients multiply only the printed axis labels, never the drawn geometry.
        ''' </summary>
        Public Property CoefValoriY As Double = 1
        ''' <summary>Limiti dell'asse x; se uguali si usano minimo e massimo del campione.</summary>
        Public Property MinValoriX As Double
        ''' <summary>
        ''' Used only when greater than MinValoriX; otherwise LimitiX falls back to the range of the
        ''' sample.
        ''' </summary>
        Public Property MaxValoriX As Double
        ''' <summary>
        ''' Negative counts act as zero decimals in the "F" format strings.
        ''' </summary>
        Public Property NumeroDecimaliX As Integer = 2
        Public Property NumeroDecimaliY As Integer = 2
        Public Property TitoloDiagramma As String = String.Empty
        Public Property TitoloAsseX As String = String.Empty
        Public Property TitoloAsseY As String = String.Empty
        ''' <summary>
        ''' Also colours the verticals and the labels of the characteristic values.
        ''' </summary>
        Public Property ColoreDatiCampione As Drawing.Color = Drawing.Color.Blue
        Public Property ColoreGraficoPopolazione As Drawing.Color = Drawing.Color.Black
        Public Property ColoreGraficoMedia As Drawing.Color = Drawing.Color.Violet
        Public Property CoefficienteTesti As Double = 1
        Public Property CoefficienteLinee As Double = 1
        Public Property Prefisso As String = "Stat"
    End Class

    ''' <summary>
    ''' Picks the x range shared by the axis labels and all the geometry, and guarantees x1 &gt; x0
    ''' so later divisions by x1 - x0 never hit zero.
    ''' </summary>
    Private Sub LimitiX(ByVal st As StatIndici, ByVal opz As OpzioniGrafico, ByRef x0 As Double, ByRef x1 As Double)
        x0 = opz.MinValoriX : x1 = opz.MaxValoriX
        If x1 <= x0 Then
            x0 = st.IndiciPosizione.Minimo : x1 = st.IndiciPosizione.Massimo
        End If
        ' A degenerate range (an empty sample with zero indices, or all values equal) is widened
        ' by 10% of |x0|, at least 1 on each side: values all 50 give [45, 55], values all 0.2
        ' give [-0.8, 1.2].
        If x1 <= x0 Then
            Dim d As Double = Math.Max(Math.Abs(x0) * 0.1, 1.0)
            x0 -= d : x1 += d
        End If
    End Sub

    ''' <summary>
    ''' Draws the two axes and labels only their ends: x0 and x1 under the x axis, ymax at the top
    ''' of the y axis. The titles sit at fixed fractions of the box, and the y title is turned a
    ''' quarter turn.
    ''' </summary>
    Private Sub DisegnaAssi(ByVal dis As ICadDisegno, ByVal opz As OpzioniGrafico, ByVal x0 As Double, ByVal x1 As Double, ByVal ymax As Double)
        Dim o As G2dPunto = opz.Origine
        Dim w As Double = opz.Larghezza, h As Double = opz.Altezza
        dis.AggiungiSegmento(o, New G2dPunto(o.x + w, o.y), String.Empty, Drawing.Color.Black)
        dis.AggiungiSegmento(o, New G2dPunto(o.x, o.y + h), String.Empty, Drawing.Color.Black)
        Dim fx As String = "F" & Math.Max(0, opz.NumeroDecimaliX).ToString()
        Dim fy As String = "F" & Math.Max(0, opz.NumeroDecimaliY).ToString()
        dis.AggiungiTesto(New G2dPunto(o.x, o.y - 0.04 * h), (x0 * opz.CoefValoriX).ToString(fx), 0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black)
        dis.AggiungiTesto(New G2dPunto(o.x + w, o.y - 0.04 * h), (x1 * opz.CoefValoriX).ToString(fx), 0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black)
        dis.AggiungiTesto(New G2dPunto(o.x - 0.02 * w, o.y + h), (ymax * opz.CoefValoriY).ToString(fy), 0, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black)
        dis.AggiungiTesto(New G2dPunto(o.x + 0.5 * w, o.y - 0.12 * h), opz.TitoloAsseX, 0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black)
        dis.AggiungiTesto(New G2dPunto(o.x - 0.12 * w, o.y + 0.5 * h), opz.TitoloAsseY, Math.PI / 2, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black)
        dis.AggiungiTesto(New G2dPunto(o.x + 0.5 * w, o.y + 1.06 * h), opz.TitoloDiagramma, 0, G2d.Allineamento.SopraCentro, String.Empty, Drawing.Color.Black)
    End Sub

    ''' <summary>Istogramma delle frequenze relative dei valori del campione, in NumeroClassi classi.</summary>
    Public Sub DisegnaFrequenzaRelativa(ByVal st As StatIndici, ByVal dis As ICadDisegno, ByVal opz As OpzioniGrafico)
        Dim x0 As Double, x1 As Double
        LimitiX(st, opz, x0, x1)
        Dim nc As Integer = Math.Max(1, opz.NumeroClassi)
        Dim f(nc - 1) As Double
        Dim n As Integer = st.Numerosita
        For Each v As Double In st.Valori
            ' The class index comes from the value's fraction of the range. With x0 = 0, x1 = 9
            ' and nc = 9, v = 4.5 gives k = 4, while v = 9 gives k = 9, which is clamped into the
            ' last class so the maximum is counted.
            Dim k As Integer = CInt(Math.Floor((v - x0) / (x1 - x0) * nc))
            ' Values outside [x0, x1], which can occur when the limits come from the options, are
            ' not counted, but the division below still uses the full sample size n.
            If k >= 0 AndAlso k <= nc Then f(Math.Min(k, nc - 1)) += 1
        Next
        Dim fmax As Double = 0
        For k As Integer = 0 To nc - 1
            ' Turns counts into relative frequencies; with n = 0 every class stays zero.
            If n > 0 Then f(k) /= n
            fmax = Math.Max(fmax, f(k))
        Next
        ' With no counted values the scale falls back to 1, so the bar heights never divide by
        ' zero.
        If fmax <= 0 Then fmax = 1
        DisegnaAssi(dis, opz, x0, x1, fmax)
        Dim o As G2dPunto = opz.Origine
        Dim bw As Double = opz.Larghezza / nc
        For k As Integer = 0 To nc - 1
            ' Empty classes draw nothing.
            If f(k) <= 0 Then Continue For
            ' The tallest bar fills Altezza and the others are proportional to it.
            Dim hb As Double = f(k) / fmax * opz.Altezza
            ' Each bar is an open polyline of three sides whose base lies on the x axis.
            Dim pol As New G2dPolilinea
            pol.Aggiungi(New G2dPunto(o.x + k * bw, o.y))
            pol.Aggiungi(New G2dPunto(o.x + k * bw, o.y + hb))
            pol.Aggiungi(New G2dPunto(o.x + (k + 1) * bw, o.y + hb))
            pol.Aggiungi(New G2dPunto(o.x + (k + 1) * bw, o.y))
            dis.AggiungiPolilinea(pol, String.Empty, opz.ColoreDatiCampione)
        Next
    End Sub

    ''' <summary>
    ''' Densità di probabilità della popolazione (dpop) e della media (dmed), se fornite, con le
    ''' verticali dei valori x05, xm e x95 indicati (Nothing per ometterli).
    ''' </summary>
    Public Sub DisegnaValoriCaratteristici(ByVal st As StatIndici, ByVal dmed As IStatDistribuzione, ByVal dpop As IStatDistribuzione, _
                                           ByVal x05 As Double?, ByVal xm As Double?, ByVal x95 As Double?, _
                                           ByVal dis As ICadDisegno, ByVal opz As OpzioniGrafico)
        Dim x0 As Double, x1 As Double
        LimitiX(st, opz, x0, x1)
        ' Widens the x range to cover mean ± 3 standard deviations of each given distribution. An
        ' infinite deviation, such as a Student t with two or fewer degrees of freedom, leaves the
        ' range from LimitiX.
        For Each d As IStatDistribuzione In New IStatDistribuzione() {dpop, dmed}
            If d Is Nothing OrElse Double.IsInfinity(d.ScartoQuadraticoMedio) Then Continue For
            Dim s As Double = d.ScartoQuadraticoMedio
            If s > 0 Then
                x0 = Math.Min(x0, d.Media - 3 * s)
                x1 = Math.Max(x1, d.Media + 3 * s)
            End If
        Next
        ' Each curve is sampled at np + 1 = 61 equally spaced points from x0 to x1.
        Const np As Integer = 60
        Dim ymax As Double = 0
        For Each d As IStatDistribuzione In New IStatDistribuzione() {dpop, dmed}
            If d Is Nothing Then Continue For
            For i As Integer = 0 To np
                Dim y As Double = d.DensitaProbabilita(x0 + (x1 - x0) * i / np)
                ' Infinite or NaN densities, such as a zero-deviation normal hit exactly at its
                ' mean, are ignored when finding the vertical scale.
                If Not Double.IsInfinity(y) AndAlso Not Double.IsNaN(y) Then ymax = Math.Max(ymax, y)
            Next
        Next
        ' Without a finite positive density the scale falls back to 1.
        If ymax <= 0 Then ymax = 1
        DisegnaAssi(dis, opz, x0, x1, ymax)
        Dim o As G2dPunto = opz.Origine
        ' Colours and distributions are paired by index, population first and mean second.
        Dim cols() As Drawing.Color = {opz.ColoreGraficoPopolazione, opz.ColoreGraficoMedia}
        Dim dd() As IStatDistribuzione = {dpop, dmed}
        For j As Integer = 0 To 1
            If dd(j) Is Nothing Then Continue For
            Dim pol As New G2dPolilinea
            For i As Integer = 0 To np
                Dim x As Double = x0 + (x1 - x0) * i / np
                Dim y As Double = dd(j).DensitaProbabilita(x)
                ' Infinite or NaN points are drawn at full height instead of being dropped.
                If Double.IsInfinity(y) OrElse Double.IsNaN(y) Then y = ymax
                pol.Aggiungi(New G2dPunto(o.x + opz.Larghezza * i / np, o.y + opz.Altezza * Math.Min(y, ymax) / ymax))
            Next
            dis.AggiungiPolilinea(pol, String.Empty, cols(j))
        Next
        Dim fx As String = "F" & Math.Max(0, opz.NumeroDecimaliX).ToString()
        For Each v As Double? In New Double?() {x05, xm, x95}
            ' Characteristic values outside the final x range are skipped, so no vertical falls
            ' outside the box.
            If Not v.HasValue OrElse v.Value < x0 OrElse v.Value > x1 Then Continue For
            ' Maps the value linearly onto the box width, the same way the curve samples are
            ' mapped.
            Dim px As Double = o.x + opz.Larghezza * (v.Value - x0) / (x1 - x0)
            dis.AggiungiSegmento(New G2dPunto(px, o.y), New G2dPunto(px, o.y + opz.Altezza), String.Empty, opz.ColoreDatiCampione)
            dis.AggiungiTesto(New G2dPunto(px, o.y + opz.Altezza), (v.Value * opz.CoefValoriX).ToString(fx), 0, G2d.Allineamento.SopraCentro, String.Empty, opz.ColoreDatiCampione)
        Next
    End Sub

End Module
