''' <summary>
''' Cinematica dei massi: moto uniformemente accelerato (volo) e scorrimento con attrito su un
''' segmento (2D) o su un piano (3D). Nello scorrimento l'accelerazione è costante: componente
''' tangente della gravità più l'attrito μ·|g·n| (μ = tan δ, δ in gradi) opposto alla velocità
''' tangente iniziale (o, da fermo, alla spinta della gravità, che l'attrito può equilibrare).
''' Il moto termina quando la velocità nella direzione iniziale si annulla.
''' </summary>
Public Module Fis

    ''' <summary>Accelerazione di gravità [m/s²].</summary>
    Public Const gn As Double = 9.80665

#Region "Moto uniformemente accelerato"
    ''' <summary>Posizione all'istante t.</summary>
    Public Function MotoUniAccelerato(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal a As G2dVettore, ByVal t As Double) As G2dPunto
        Return New G2dPunto(p0.x + v0.u * t + 0.5 * a.u * t * t, p0.y + v0.v * t + 0.5 * a.v * t * t)
    End Function
    ''' <summary>Posizione e velocità all'istante t.</summary>
    Public Sub MotoUniAccelerato(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal a As G2dVettore, ByVal t As Double, ByRef p As G2dPunto, ByRef v As G2dVettore)
        p = MotoUniAccelerato(p0, v0, a, t)
        v = New G2dVettore(v0.u + a.u * t, v0.v + a.v * t)
    End Sub
    Public Function MotoUniAccelerato(ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, ByVal a As G3dVettore, ByVal t As Double) As G3dPunto
        Return New G3dPunto(p0.x + v0.u * t + 0.5 * a.u * t * t, p0.y + v0.v * t + 0.5 * a.v * t * t, p0.z + v0.w * t + 0.5 * a.w * t * t)
    End Function
    Public Sub MotoUniAccelerato(ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, ByVal a As G3dVettore, ByVal t As Double, ByRef p As G3dPunto, ByRef v As G3dVettore)
        p = MotoUniAccelerato(p0, v0, a, t)
        v = New G3dVettore(v0.u + a.u * t, v0.v + a.v * t, v0.w + a.w * t)
    End Sub
    ''' <summary>Moto rettilineo: ascissa s e velocità v all'istante t.</summary>
    Public Sub MotoUniAccelerato(ByVal s0 As Double, ByVal v0 As Double, ByVal a As Double, ByVal t As Double, ByRef s As Double, ByRef v As Double)
        s = s0 + v0 * t + 0.5 * a * t * t
        v = v0 + a * t
    End Sub

    ''' <summary>Primo istante positivo in cui il moto rettilineo raggiunge l'ascissa s; infinito se mai.</summary>
    Public Function MotoUniAcceleratoPosizione(ByVal s0 As Double, ByVal v0 As Double, ByVal a As Double, ByVal s As Double) As Double
        Dim t0 As Double, t1 As Double
        Dim n As Integer = RadiciQuadratica(0.5 * a, v0, s0 - s, 0.0, t0, t1)
        Dim best As Double = Double.PositiveInfinity
        If n >= 1 AndAlso t0 >= 0 Then best = Math.Min(best, t0)
        If n >= 2 AndAlso t1 >= 0 Then best = Math.Min(best, t1)
        Return best
    End Function

    ''' <summary>Istanti in cui il moto attraversa la retta (pr, vr): numero di soluzioni (0, 1, 2), t0 ≤ t1.</summary>
    Public Function MotoUniAcceleratoIntersecaRetta(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal a As G2dVettore, ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByRef t0 As Double, ByRef t1 As Double, ByVal prec As Double) As Integer
        Dim d As G2dVettore = p0 - pr
        Return RadiciQuadratica(0.5 * a.ProdVett(vr), v0.ProdVett(vr), d.ProdVett(vr), prec, t0, t1)
    End Function

    ''' <summary>Istanti in cui il moto attraversa il piano (pp, np): numero di soluzioni (0, 1, 2), t0 ≤ t1.</summary>
    Public Function MotoUniAcceleratoIntersecaPiano(ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, ByVal a As G3dVettore, ByVal pp As G3dPunto, ByVal np As G3dVettore, ByRef t0 As Double, ByRef t1 As Double, ByVal prec As Double) As Integer
        Dim d As G3dVettore = p0 - pp
        Return RadiciQuadratica(0.5 * (a * np), v0 * np, d * np, prec, t0, t1)
    End Function

    ''' <summary>Radici reali di qa·t² + qb·t + qc = 0 (lineare se |qa| ≤ prec): numero di radici, t0 ≤ t1.</summary>
    Private Function RadiciQuadratica(ByVal qa As Double, ByVal qb As Double, ByVal qc As Double, ByVal prec As Double, ByRef t0 As Double, ByRef t1 As Double) As Integer
        If qa = 0.0 Then
            If qb = 0.0 Then Return 0
            t0 = -qc / qb : t1 = t0
            Return 1
        End If
        Dim disc As Double = qb * qb - 4 * qa * qc
        If disc < 0 Then Return 0
        Dim r As Double = Math.Sqrt(disc)
        Dim q As Double = -0.5 * (qb + If(qb >= 0, r, -r))
        Dim x0 As Double = q / qa
        Dim x1 As Double = If(q <> 0.0, qc / q, x0)
        t0 = Math.Min(x0, x1) : t1 = Math.Max(x0, x1)
        If disc = 0 Then Return 1
        Return 2
    End Function
#End Region

#Region "Scorrimento 2D"
    ''' <summary>
    ''' Scompone il moto sul segmento p0-p1: a0 velocità lungo il segmento, a1 componente della
    ''' gravità lungo il segmento, a2 accelerazione d'attrito (a1 + a2 è l'accelerazione totale).
    ''' </summary>
    Public Sub MotoScorrimento(ByVal v As G2dVettore, ByVal g As G2dVettore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal delta As Double,
                               ByRef a0 As Double, ByRef a1 As Double, ByRef a2 As Double, ByVal prec As Double)
        Dim u As New G2dVettore(p0, p1)
        u.Versore()
        a0 = v * u
        a1 = g * u
        Dim gnr As Double = Math.Abs(g.ProdVett(u))
        Dim f As Double = Math.Tan(delta * Math.PI / 180.0) * gnr
        If Math.Abs(a0) > prec Then
            a2 = -Math.Sign(a0) * f
        ElseIf Math.Abs(a1) > f Then
            a2 = -Math.Sign(a1) * f
        Else
            a2 = -a1
        End If
    End Sub

    ''' <summary>
    ''' Scorrimento da p sul segmento p0-p1: 0 se il masso non si muove, 1 se si ferma sul segmento
    ''' (ps punto di arresto, vs nulla), 2 se ne raggiunge un estremo (ps estremo, vs velocità).
    ''' </summary>
    Public Function MotoScorrimento(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal g As G2dVettore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal delta As Double,
                                    ByRef ps As G2dPunto, ByRef vs As G2dVettore, ByRef ts As Double, ByVal prec As Double) As Integer
        Dim a0 As Double, a1 As Double, a2 As Double
        MotoScorrimento(v, g, p0, p1, delta, a0, a1, a2, prec)
        Dim a As Double = a1 + a2
        ps = p : vs = G2dVettore.Zero : ts = 0
        If Math.Abs(a0) <= prec AndAlso Math.Abs(a) <= prec Then Return 0
        Dim u As New G2dVettore(p0, p1)
        Dim l As Double = u.Modulo
        u.Versore()
        Dim s0 As Double = (p - p0) * u
        Dim tstop As Double = Double.PositiveInfinity
        If a0 * a < 0 Then tstop = -a0 / a
        Dim verso As Double = If(Math.Abs(a0) > prec, Math.Sign(a0), Math.Sign(a))
        Dim send As Double = If(verso > 0, l, 0.0)
        Dim tend As Double = MotoUniAcceleratoPosizione(s0, a0, a, send)
        Dim s As Double, vv As Double
        If tend <= tstop Then
            MotoUniAccelerato(s0, a0, a, tend, s, vv)
            ps = p0 + s * u : vs = vv * u : ts = tend
            Return 2
        End If
        MotoUniAccelerato(s0, a0, a, tstop, s, vv)
        ps = p0 + s * u : vs = G2dVettore.Zero : ts = tstop
        Return 1
    End Function

    ''' <summary>Posizione e velocità dopo il tempo t di scorrimento sul segmento p0-p1 (ferme dopo l'arresto).</summary>
    Public Sub MotoScorrimento(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal g As G2dVettore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal delta As Double,
                               ByVal t As Double, ByRef pt As G2dPunto, ByRef vt As G2dVettore, ByVal prec As Double)
        Dim a0 As Double, a1 As Double, a2 As Double
        MotoScorrimento(v, g, p0, p1, delta, a0, a1, a2, prec)
        Dim a As Double = a1 + a2
        Dim u As New G2dVettore(p0, p1)
        u.Versore()
        Dim te As Double = t
        If a0 * a < 0 Then te = Math.Min(t, -a0 / a)
        Dim s As Double, vv As Double
        MotoUniAccelerato((p - p0) * u, a0, a, te, s, vv)
        pt = p0 + s * u
        vt = If(te < t, G2dVettore.Zero, vv * u)
    End Sub

    ''' <summary>Istanti in cui lo scorrimento sul segmento p0-p1 attraversa la retta (pr, vr).</summary>
    Public Function MotoScorrimentoIntersecaRetta(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal g As G2dVettore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                                                  ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal delta As Double,
                                                  ByRef t0 As Double, ByRef t1 As Double, ByVal prec As Double) As Integer
        Dim a0 As Double, a1 As Double, a2 As Double
        MotoScorrimento(v, g, p0, p1, delta, a0, a1, a2, prec)
        Dim u As New G2dVettore(p0, p1)
        u.Versore()
        Return MotoUniAcceleratoIntersecaRetta(p, a0 * u, (a1 + a2) * u, pr, vr, t0, t1, prec)
    End Function
#End Region

#Region "Scorrimento 3D"
    ''' <summary>
    ''' Scompone il moto sul piano di normale n: vs velocità tangente, vr componente tangente della
    ''' gravità, vt accelerazione d'attrito (vr + vt è l'accelerazione totale).
    ''' </summary>
    Public Sub MotoScorrimento(ByVal v As G3dVettore, ByVal g As G3dVettore, ByVal n As G3dVettore, ByVal delta As Double,
                               ByRef vs As G3dVettore, ByRef vr As G3dVettore, ByRef vt As G3dVettore, ByVal prec As Double)
        Dim nn As G3dVettore = n
        nn.Versore()
        vs = v - (v * nn) * nn
        vr = g - (g * nn) * nn
        Dim f As Double = Math.Tan(delta * Math.PI / 180.0) * Math.Abs(g * nn)
        If vs.Modulo > prec Then
            Dim d As G3dVettore = vs
            d.Versore()
            vt = -f * d
        ElseIf vr.Modulo > f Then
            Dim d As G3dVettore = vr
            d.Versore()
            vt = -f * d
        Else
            vt = -1.0 * vr
        End If
    End Sub

    Private Function TempoArresto(ByVal vs As G3dVettore, ByVal a As G3dVettore) As Double
        Dim va As Double = vs * a
        If va < 0 Then Return -(vs * vs) / va
        Return Double.PositiveInfinity
    End Function

    ''' <summary>Posizione e velocità dopo il tempo t di scorrimento sul piano di normale n (ferme dopo l'arresto).</summary>
    Public Sub MotoScorrimento(ByVal p As G3dPunto, ByVal v As G3dVettore, ByVal g As G3dVettore, ByVal n As G3dVettore, ByVal delta As Double,
                               ByVal t As Double, ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByVal prec As Double)
        Dim vs As G3dVettore, vr As G3dVettore, vf As G3dVettore
        MotoScorrimento(v, g, n, delta, vs, vr, vf, prec)
        Dim a As G3dVettore = vr + vf
        Dim ts As Double = TempoArresto(vs, a)
        Dim te As Double = Math.Min(t, ts)
        MotoUniAccelerato(p, vs, a, te, pt, vt)
        If te < t Then vt = G3dVettore.Zero
    End Sub

    ''' <summary>
    ''' Scorrimento da p sul triangolo (ta, tb, tc): 0 se il masso non si muove, 1 se si ferma sul
    ''' triangolo, 3 + k se ne esce dal lato k (0: ta-tb, 1: tb-tc, 2: tc-ta); ps, vs e ts
    ''' descrivono il punto, la velocità e il tempo finali.
    ''' </summary>
    Public Function MotoScorrimento(ByVal p As G3dPunto, ByVal v As G3dVettore, ByVal g As G3dVettore, ByVal ta As G3dPunto, ByVal tb As G3dPunto, ByVal tc As G3dPunto, ByVal delta As Double,
                                    ByRef ps As G3dPunto, ByRef vs As G3dVettore, ByRef ts As Double, ByVal prec As Double) As Integer
        Dim n As G3dVettore = New G3dVettore(ta, tb).ProdVett(New G3dVettore(ta, tc))
        n.Versore()
        Dim v0 As G3dVettore, vr As G3dVettore, vf As G3dVettore
        MotoScorrimento(v, g, n, delta, v0, vr, vf, prec)
        Dim a As G3dVettore = vr + vf
        ps = p : vs = G3dVettore.Zero : ts = 0
        If v0.Modulo <= prec AndAlso a.Modulo <= prec Then Return 0
        Dim tstop As Double = TempoArresto(v0, a)
        If v0.Modulo <= prec Then tstop = Double.PositiveInfinity
        Dim pts() As G3dPunto = {ta, tb, tc}
        Dim tmin As Double = Double.PositiveInfinity, kmin As Integer = -1
        For k As Integer = 0 To 2
            Dim pi0 As G3dPunto = pts(k), pi1 As G3dPunto = pts((k + 1) Mod 3)
            Dim nk As G3dVettore = New G3dVettore(pi0, pi1).ProdVett(n)
            Dim t0 As Double, t1 As Double
            Dim nr As Integer = MotoUniAcceleratoIntersecaPiano(p, v0, a, pi0, nk, t0, t1, 0.0)
            For Each tt As Double In New Double() {t0, t1}.Take(nr)
                If tt > prec AndAlso tt < tmin Then tmin = tt : kmin = k
            Next
        Next
        If kmin >= 0 AndAlso tmin <= tstop Then
            MotoUniAccelerato(p, v0, a, tmin, ps, vs)
            ts = tmin
            Return 3 + kmin
        End If
        If Double.IsInfinity(tstop) Then Return 0
        Dim vfin As G3dVettore
        MotoUniAccelerato(p, v0, a, tstop, ps, vfin)
        vs = G3dVettore.Zero : ts = tstop
        Return 1
    End Function

    ''' <summary>Istanti in cui lo scorrimento sul piano del triangolo (ta, tb, tc) attraversa il piano (pp, np).</summary>
    Public Function MotoScorrimentoIntersecaPiano(ByVal p As G3dPunto, ByVal v As G3dVettore, ByVal g As G3dVettore, ByVal ta As G3dPunto, ByVal tb As G3dPunto, ByVal tc As G3dPunto,
                                                  ByVal pp As G3dPunto, ByVal np As G3dVettore, ByVal delta As Double,
                                                  ByRef t0 As Double, ByRef t1 As Double, ByVal prec As Double) As Integer
        Dim n As G3dVettore = New G3dVettore(ta, tb).ProdVett(New G3dVettore(ta, tc))
        n.Versore()
        Dim v0 As G3dVettore, vr As G3dVettore, vf As G3dVettore
        MotoScorrimento(v, g, n, delta, v0, vr, vf, prec)
        Return MotoUniAcceleratoIntersecaPiano(p, v0, vr + vf, pp, np, t0, t1, prec)
    End Function
#End Region

End Module
