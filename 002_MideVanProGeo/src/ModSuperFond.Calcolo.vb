' Computes, for each load combination, the bearing-capacity and sliding checks of a shallow
' foundation under drained and undrained conditions, draws the chosen combination, and reads or
' writes the model as XML. EseguiCalcolo drives the work. For each combination it reduces the
' actions to the foundation base, derives the eccentric reduced width and its end points, sets the
' side-resistance band and computes contact pressures. It then calls the bearing and sliding
' routines, which fill the same entry of m_r.Verifiche. Those routines read fields that
' EseguiCalcolo has already stored on the entry, so they must run after it. The method in
' m_d.Metodo selects which partial factors are applied throughout.
Imports MideVan.G2d
Imports MideVan.ProGeo.G2d
Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello

    '   Dati
    Protected Overrides ReadOnly Property DatiCalcolo As ModDati
        Get
            ' Hands the shared input object m_d to the ModModello base class; every routine in
            ' this class reads the same instance.
            Return Me.m_d
        End Get
    End Property
    '   Opzioni
    Protected Overrides ReadOnly Property OpzioniCalcolo As ModOpzioni
        Get
            Return Me.m_o
        End Get
    End Property
    '   Risultati
    Protected Overrides ReadOnly Property RisultatiCalcolo As ModRisultati
        Get
            Return Me.m_r
        End Get
    End Property

    ''' <summary>
    ''' Undrained bearing check for combination ite. Bearing capacity is Su·Nc·Sc·Dc·Ic·Bc·Gc plus
    ''' an overburden term and a ground-slope term. It is compared with the mean pressure of the
    ''' undrained normal force on the reduced area. The routine needs RqL, RqD, RndN, RndH, RndqBrid
    ''' and RndqBrP0/RndqBrP1 already set by EseguiCalcolo, and it stores every factor on the entry
    ''' for reporting.
    ''' </summary>
    Private Sub CalcolaQlimNonDren(ByVal ite As Integer)

        Dim B As Double, D0 As Double
        Dim L As Double, i As Double
        Dim Nc As Double, Sc As Double, Dc As Double, Ic As Double
        Dim Bc As Double, Gc As Double, Qg As Double, Qlim As Double
        Dim Q As Double
        Dim M As Double, N As Double, H As Double, z1 As Double

        With Me.m_r.Verifiche(ite)

            B = m_d.Fondazione.Inclinazione
            i = m_d.Terreno.Inclinazione
            L = .RqL
            D0 = .RqD
            ' Absolute values are taken so that the sign convention of the reduced actions does
            ' not change the factors.
            M = System.Math.Abs(.RndM)
            N = System.Math.Abs(.RndN)
            H = System.Math.Abs(.RndH)

            ' The design undrained strength comes from the selected code's Sud applied to the
            ' characteristic Su; other methods use Su unchanged.
            Select Case m_d.Metodo
                Case ModMetodo.En1997p1
                    .RndqSu = (Me.m_d.DatiEC7.Sud(Me.m_d.Terreno.Su))
                Case ModMetodo.NTC08
                    .RndqSu = (Me.m_d.DatiNTC08.Sud(Me.m_d.Terreno.Su))
                Case ModMetodo.NTC18
                    .RndqSu = (Me.m_d.DatiNTC18.Sud(Me.m_d.Terreno.Su))
                Case Else
                    .RndqSu = (Me.m_d.Terreno.Su)
            End Select

            ' With a positive reduced width, point RndqZ1P is found from the midpoint of the
            ' effective width. It is offset along the width vector turned by Ruota270a and scaled
            ' to half the width. For example, RndqBrid = 2 gives an offset of 1. Otherwise the
            ' point keeps its previous value.
            If .RndqBrid > 0 Then
                .RndqZ1H = 0.5 * .RndqBrid
                Dim v As New G2dVettore(.RndqBrP0, .RndqBrP1)
                v.Ruota270a()
                v.Modulo = .RndqZ1H
                .RndqZ1P = G2d.PuntoMedio(.RndqBrP0, .RndqBrP1, 0.5)
                .RndqZ1P = .RndqZ1P.Traslato(v)
            End If

            'Calcolo del peso specifico rappresentativo 
            Dim Aup As Double, A0 As Double, A1 As Double, Hup As Double, H1 As Double

            ' Representative unit weight. With the water level at or above the base, Gt is used;
            ' at or below RndqZ1P, Gd is used. In between, a triangle of width RndqBrid and height
            ' H1 below the base is split at the water level: the lower similar triangle A0 takes
            ' Gt and the rest takes Gd. Example: Brid = 2, H1 = 1, z1 = 0.5 gives Aup = 1, A0 =
            ' 0.25, A1 = 0.75.
            If m_d.Terreno.FaldaAttiva Then
                If m_d.Terreno.FaldaQuota >= m_d.Fondazione.Z0Sot Then
                    .RndqGt = m_d.Terreno.Gt
                ElseIf m_d.Terreno.FaldaQuota <= .RndqZ1P.y Then
                    .RndqGt = m_d.Terreno.Gd
                Else
                    H1 = m_d.Fondazione.Z0Sot - .RndqZ1P.y
                    Hup = m_d.Fondazione.Z0Sot - m_d.Terreno.FaldaQuota
                    z1 = m_d.Terreno.FaldaQuota - .RndqZ1P.y
                    Aup = 0.5 * .RndqBrid * H1
                    A0 = 0.5 * z1 * (.RndqBrid / H1) * z1
                    A1 = Aup - A0
                    .RndqGt = (A1 * m_d.Terreno.Gd + A0 * m_d.Terreno.Gt) / Aup
                End If
            Else
                .RndqGt = m_d.Terreno.Gd
            End If

            ' Vertical stress at base level, with the code's CoefQt passed for both factor
            ' arguments; methods without one pass 1.
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    .RndqQt = m_d.Terreno.TensSigmav0(m_d.Fondazione.Z0Sot, m_d.DatiNTC18.CoefQt, m_d.DatiNTC18.CoefQt)
                Case ModMetodo.NTC08
                    .RndqQt = m_d.Terreno.TensSigmav0(m_d.Fondazione.Z0Sot, m_d.DatiNTC08.CoefQt, m_d.DatiNTC08.CoefQt)
                Case Else
                    .RndqQt = m_d.Terreno.TensSigmav0(m_d.Fondazione.Z0Sot, 1, 1)
            End Select

            ' Scaled by the cosine of the ground slope i in degrees; for example, 10° multiplies
            ' it by about 0.985.
            .RndqQt *= System.Math.Cos(i * System.Math.PI / 180.0)
            Nc = Geo.NcNonDren
            .RndqNc = Nc

            ' The shape factor uses the reduced width, not the full base width.
            Sc = Geo.ScNonDren(.RndqBrid, L)
            .RndqSc = Sc
            ' The depth, load-inclination and base-inclination factors each fall back to 1 when
            ' their quantity is zero or negative. A flat, surface, vertically loaded case
            ' therefore reduces to Su·Nc·Sc.
            If D0 > 0 Then
                Dc = Geo.DcNonDren(.RndqBrid, D0)
                .RndqDc = Dc
            Else
                Dc = 1
                .RndqDc = Dc
            End If
            If H > 0 Then
                ' This call uses the design Su and the Nc stored just above, so those two
                ' assignments must stay before it.
                Ic = Geo.IbNonDren(.RndqSu, .RndqBrid, L, H, .RndqNc)
                .RndqIc = Ic
            Else
                Ic = 1
                .RndqIc = Ic
            End If

            If B > 0 Then
                Bc = Geo.BcNonDren(B)
                .RndqBc = Bc
            Else
                Bc = 1
                .RndqBc = Bc
            End If

            ' With sloping ground, GNonDren returns through its last two arguments both the
            ' multiplying factor and an additive term. Flat ground gives factor 1 and term 0.
            If i > 0 Then
                Dim Gc0 As Double, Qg0 As Double
                Geo.GNonDren(.RndqBrid, L, .RndqGt, i, Gc0, Qg0)
                .RndqGc = Gc0
                .RndqQg = Qg0
            Else
                Gc = 1
                .RndqGc = Gc
                Qg = 0
                .RndqQg = Qg
            End If


            .RndqQlimc = .RndqSu * .RndqNc * .RndqSc * .RndqDc * .RndqIc * .RndqBc * .RndqGc
            ' The overburden part is the slope-reduced Qt plus the additive slope term Qg.
            .RndqQlimq = .RndqQt + .RndqQg

            Qlim = .RndqQlimc + .RndqQlimq

            ' The applied pressure is the undrained normal force spread over the effective area
            ' L·RndqBrid.
            Q = N / (L * .RndqBrid)

            .RndqQapp = Q

            ' Only the part of Qlim above the overburden is divided by the code's factor. Example:
            ' Qlim = 300, Qt = 50 and factor 2.3 give 50 + 250/2.3 ≈ 158.7. Unlisted methods use
            ' Qlim itself.
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88
                    .RndqQamm = .RndqQt + (Qlim - .RndqQt) / m_d.DatiDM88.FsQAmm 'DM LL.PP.. 11-Mar-1988
                Case ModMetodo.En1997p1
                    .RndqQamm = .RndqQt + (Qlim - .RndqQt) / m_d.DatiEC7.GammaRv
                Case ModMetodo.NTC08
                    .RndqQamm = .RndqQt + (Qlim - .RndqQt) / m_d.DatiNTC08.FsResCPo
                Case ModMetodo.NTC18
                    .RndqQamm = .RndqQt + (Qlim - .RndqQt) / m_d.DatiNTC18.FsResCPo
                Case Else
                    .RndqQamm = Qlim
            End Select

            ' Equality counts as verified.
            If .RndqQapp > .RndqQamm Then
                .RndqOk = False
            Else
                .RndqOk = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Drained sliding check. Base resistance is adhesion on the reduced area plus the normal force
    ''' times the tangent of the reduced friction angle. Side resistance is passive pressure over
    ''' the band between RvZl1 and RvZl0. Both are divided by the code's factors and compared with
    ''' the horizontal force. Needs RdqBrid, RqL, RvZl0/RvZl1, RdN and RdH set by EseguiCalcolo.
    ''' </summary>
    Private Sub CalcolaVlimDren(ByVal ite As Integer)

        Dim B As Double, Brid As Double, C0 As Double, Phi As Double, Vbamm As Double
        Dim L As Double, T As Double, Z0 As Double, Z1 As Double, Vd As Double
        Dim Tp1 As Double, Tp2 As Double


        With m_r.Verifiche(ite)

            Brid = .RdqBrid
            L = .RqL
            Z0 = .RvZl0
            Z1 = .RvZl1

            B = System.Math.Abs(.RdN)
            T = .RdH

            ' Design cohesion and friction angle come from the selected code's Coed and Fid; other
            ' methods use the characteristic values.
            Select Case m_d.Metodo
                Case ModMetodo.En1997p1
                    C0 = (Me.m_d.DatiEC7.Coed(Me.m_d.Terreno.Coe))
                    Phi = Me.m_d.DatiEC7.Fid(Me.m_d.Terreno.Fi)
                Case ModMetodo.NTC08
                    C0 = (Me.m_d.DatiNTC08.Coed(Me.m_d.Terreno.Coe))
                    Phi = Me.m_d.DatiNTC08.Fid(Me.m_d.Terreno.Fi)
                Case ModMetodo.NTC18
                    C0 = (Me.m_d.DatiNTC18.Coed(Me.m_d.Terreno.Coe))
                    Phi = Me.m_d.DatiNTC18.Fid(Me.m_d.Terreno.Fi)
                Case Else
                    C0 = Me.m_d.Terreno.Coe
                    Phi = Me.m_d.Terreno.Fi
            End Select

            ' Base adhesion and friction angle are the design values scaled by RappAttrito. For
            ' example, 30° with a ratio of 2/3 gives 20°, and a normal force of 100 then
            ' contributes 100·tan 20° ≈ 36.4.
            m_r.Verifiche(ite).RdvA = C0 * Me.m_d.Terreno.RappAttrito
            m_r.Verifiche(ite).RdvD = Phi * Me.m_d.Terreno.RappAttrito
            Vbamm = (Brid * L * m_r.Verifiche(ite).RdvA + B * System.Math.Tan(m_r.Verifiche(ite).RdvD * System.Math.PI / 180))
            '   Resistenza laterale
            If T > 0 Then
                m_r.Verifiche(ite).RdvKph = Geo.KpCoulomb(Phi, Me.m_d.Terreno.Inclinazione, 0, 0)
                m_r.Verifiche(ite).RdvCph = Geo.CpRankine(C0, m_r.Verifiche(ite).RdvKph)
            ElseIf T < 0 Then
                m_r.Verifiche(ite).RdvKph = Geo.KpCoulomb(Phi, -Me.m_d.Terreno.Inclinazione, 0, 0)
                m_r.Verifiche(ite).RdvCph = Geo.CpRankine(C0, m_r.Verifiche(ite).RdvKph)
            Else
                m_r.Verifiche(ite).RdvKph = 0
                m_r.Verifiche(ite).RdvCph = 0
            End If
            ' Side resistance exists only for a band of positive height with a nonzero
            ' coefficient. The pressure varies linearly between Tp1 at Z0 and Tp2 at Z1 and is
            ' integrated over height and length. Example: Tp1 = 20, Tp2 = 60, height 1, L = 10
            ' gives 400, which is then multiplied by the cosine of the base inclination.
            If Z0 > Z1 Then
                If m_r.Verifiche(ite).RdvKph > 0 OrElse m_r.Verifiche(ite).RdvCph > 0 Then
                    Select Case m_d.Metodo
                        Case ModMetodo.NTC18
                            Tp1 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z0, Me.m_d.DatiNTC18.CoefGtGf, Me.m_d.DatiNTC18.CoefGtGf) * m_r.Verifiche(ite).RdvKph
                            Tp2 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z1, Me.m_d.DatiNTC18.CoefGtGf, Me.m_d.DatiNTC18.CoefGtGf) * m_r.Verifiche(ite).RdvKph
                        Case ModMetodo.NTC08
                            Tp1 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z0, Me.m_d.DatiNTC08.CoefGtGf, Me.m_d.DatiNTC08.CoefGtGf) * m_r.Verifiche(ite).RdvKph
                            Tp2 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z1, Me.m_d.DatiNTC08.CoefGtGf, Me.m_d.DatiNTC08.CoefGtGf) * m_r.Verifiche(ite).RdvKph
                        Case Else
                            Tp1 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z0, 1, 1) * m_r.Verifiche(ite).RdvKph
                            Tp2 = m_r.Verifiche(ite).RdvCph + Me.m_d.Terreno.TensSigma1v0(Z1, 1, 1) * m_r.Verifiche(ite).RdvKph
                    End Select
                    Vd = 0.5 * (Tp1 + Tp2) * (Z0 - Z1) * L
                    Vd *= System.Math.Cos(Me.m_d.Fondazione.Inclinazione * System.Math.PI / 180)
                Else
                    Vd = 0
                End If
            Else
                Vd = 0
            End If

            ' Under EC7 the base and side parts have separate factors (GammaRh, GammaRe); the
            ' other codes divide both by one factor.
            Select Case m_d.Metodo 'Calcola componenti ammissibili
                Case ModMetodo.DMLLPP13mar88        'D.M. LL.PP. 11-Mar-1988
                    m_r.Verifiche(ite).RdvVbamm = Vbamm / m_d.DatiDM88.FsSlit 'Attrito 
                    m_r.Verifiche(ite).RdvVlamm = Vd / m_d.DatiDM88.FsSlit 'Spinta passiva
                Case ModMetodo.En1997p1
                    m_r.Verifiche(ite).RdvVbamm = Vbamm / m_d.DatiEC7.GammaRh
                    m_r.Verifiche(ite).RdvVlamm = Vd / m_d.DatiEC7.GammaRe
                Case ModMetodo.NTC08
                    m_r.Verifiche(ite).RdvVbamm = Vbamm / m_d.DatiNTC08.FsResSco
                    m_r.Verifiche(ite).RdvVlamm = Vd / m_d.DatiNTC08.FsResSco
                Case ModMetodo.NTC18
                    m_r.Verifiche(ite).RdvVbamm = Vbamm / m_d.DatiNTC18.FsResSco
                    m_r.Verifiche(ite).RdvVlamm = Vd / m_d.DatiNTC18.FsResSco
                Case Else
                    m_r.Verifiche(ite).RdvVbamm = Vbamm
                    m_r.Verifiche(ite).RdvVlamm = Vd
            End Select

            ' Verified when |H| does not exceed |base + side| allowable resistance.
            If System.Math.Abs(m_r.Verifiche(ite).RdH) > System.Math.Abs(m_r.Verifiche(ite).RdvVbamm + m_r.Verifiche(ite).RdvVlamm) Then
                m_r.Verifiche(ite).RdvOk = False
            Else
                m_r.Verifiche(ite).RdvOk = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Undrained sliding check. Base resistance is adhesion Su·RappAttrito on the reduced area,
    ''' with no friction term. The side pressure at each end of the band is the vertical stress plus
    ''' 2·Su, integrated like the drained case but without the inclination cosine.
    ''' </summary>
    Private Sub CalcolaVlimNonDren(ByVal ite As Integer)

        Dim B As Double, Brid As Double, Su As Double
        Dim L As Double, T As Double, Z0 As Double, Z1 As Double, Vd As Double
        Dim Tp1 As Double, Tp2 As Double, Vv As Double

        With m_r.Verifiche(ite)

            Brid = .RndqBrid
            L = .RqL
            Z0 = .RvZl0
            Z1 = .RvZl1

            B = .RndN
            T = .RndH

            Select Case m_d.Metodo
                Case ModMetodo.En1997p1
                    Su = (Me.m_d.DatiEC7.Sud(Me.m_d.Terreno.Su))
                Case ModMetodo.NTC08
                    Su = (Me.m_d.DatiNTC08.Sud(Me.m_d.Terreno.Su))
                Case ModMetodo.NTC18
                    Su = (Me.m_d.DatiNTC18.Sud(Me.m_d.Terreno.Su))
                Case Else
                    Su = (Me.m_d.Terreno.Su)
            End Select

            m_r.Verifiche(ite).RndvA = Su * Me.m_d.Terreno.RappAttrito

            Vv = Brid * L * m_r.Verifiche(ite).RndvA

            ' Example: vertical stress 0 at Z0 and 18 at Z1 with Su = 25 gives Tp1 = 50 and Tp2 =
            ' 68. With height 1 and L = 10, Vd = 0.5·118·1·10 = 590.
            If Z0 > Z1 Then

                Select Case m_d.Metodo
                    Case ModMetodo.NTC18
                        Tp1 = Me.m_d.Terreno.TensSigmav0(Z0, Me.m_d.DatiNTC18.CoefGtGf, Me.m_d.DatiNTC18.CoefGtGf) + 2 * Su
                        Tp2 = Me.m_d.Terreno.TensSigmav0(Z1, Me.m_d.DatiNTC18.CoefGtGf, Me.m_d.DatiNTC18.CoefGtGf) + 2 * Su
                    Case ModMetodo.NTC08
                        Tp1 = Me.m_d.Terreno.TensSigmav0(Z0, Me.m_d.DatiNTC08.CoefGtGf, Me.m_d.DatiNTC08.CoefGtGf) + 2 * Su
                        Tp2 = Me.m_d.Terreno.TensSigmav0(Z1, Me.m_d.DatiNTC08.CoefGtGf, Me.m_d.DatiNTC08.CoefGtGf) + 2 * Su
                    Case Else
                        Tp1 = Me.m_d.Terreno.TensSigmav0(Z0, 1, 1) + 2 * Su
                        Tp2 = Me.m_d.Terreno.TensSigmav0(Z1, 1, 1) + 2 * Su
                End Select

                Vd = 0.5 * (Tp1 + Tp2) * (Z0 - Z1) * L
            Else
                Vd = 0
            End If

            ' The factors are chosen per method exactly as in the drained sliding check.
            Select Case m_d.Metodo 'Calcola componenti ammissibili
                Case ModMetodo.DMLLPP13mar88        'D.M. LL.PP. 11-Mar-1988
                    m_r.Verifiche(ite).RndvVbamm = Vv / m_d.DatiDM88.FsSlit 'Attrito
                    m_r.Verifiche(ite).RndvVlamm = Vd / m_d.DatiDM88.FsSlit 'Spinta passiva
                Case ModMetodo.En1997p1
                    m_r.Verifiche(ite).RndvVbamm = Vv / m_d.DatiEC7.GammaRh
                    m_r.Verifiche(ite).RndvVlamm = Vd / m_d.DatiEC7.GammaRe
                Case ModMetodo.NTC08
                    m_r.Verifiche(ite).RndvVbamm = Vv / m_d.DatiNTC08.FsResSco
                    m_r.Verifiche(ite).RndvVlamm = Vd / m_d.DatiNTC08.FsResSco
                Case ModMetodo.NTC18
                    m_r.Verifiche(ite).RndvVbamm = Vv / m_d.DatiNTC18.FsResSco
                    m_r.Verifiche(ite).RndvVlamm = Vd / m_d.DatiNTC18.FsResSco
                Case Else
                    m_r.Verifiche(ite).RndvVbamm = Vv
                    m_r.Verifiche(ite).RndvVlamm = Vd
            End Select

            ' Equality counts as verified.
            If System.Math.Abs(m_r.Verifiche(ite).RndH) > System.Math.Abs(m_r.Verifiche(ite).RndvVbamm + m_r.Verifiche(ite).RndvVlamm) Then
                m_r.Verifiche(ite).RndvOk = False
            Else
                m_r.Verifiche(ite).RndvOk = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Processes the combinations in index order and returns True. If the contact pressure cannot
    ''' be determined, it throws ErrRisultatoIndeterminatoException and leaves the later entries
    ''' uncomputed.
    ''' </summary>
    Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Width along the inclined base is the horizontal width over the cosine of the
        ' inclination; for example, 2 at 10° gives about 2.031.
        Dim B As Double = m_d.Fondazione.BaseSot / System.Math.Cos(m_d.Fondazione.Inclinazione * System.Math.PI / 180)
        Dim D0 As Double
        Dim ite As Integer
        Dim L As Double = m_d.Fondazione.Lunghezza
        ' Embedment is ground level z0 minus the base level, and is negative if the base lies
        ' above ground.
        D0 = m_d.Terreno.z0 - m_d.Fondazione.Z0Sot

        ' Sizes the results to one entry per combination before the loop writes into them by
        ' index.
        m_r.Imposta(m_d.Sollecitazioni.Numero)

        Dim Nd As Double, Hd As Double, Md As Double, Pd As G2dPunto
        Dim Nnd As Double, Hnd As Double, Mnd As Double, Pnd As G2dPunto
        Dim S0 As Double, S1 As Double, X0s As Double, X1s As Double
        Dim vet As G2dVettore

        For ite = 0 To m_d.Sollecitazioni.Numero - 1

            m_r.Verifiche(ite).RqB = B
            m_r.Verifiche(ite).RqL = L
            m_r.Verifiche(ite).RqD = D0

            ' Each combination is reduced to the base twice: the call with False fills the set
            ' used for drained checks and the call with True fills the undrained set. The load
            ' factors depend on the method.
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, m_d.DatiNTC18.CoefGtGf, ite, m_d.DatiNTC18.FsAzG1s, False, Nd, Hd, Md, Pd)
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, m_d.DatiNTC18.CoefGtGf, ite, m_d.DatiNTC18.FsAzG1s, True, Nnd, Hnd, Mnd, Pnd)
                Case ModMetodo.NTC08
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, m_d.DatiNTC08.CoefGtGf, ite, m_d.DatiNTC08.FsAzG1s, False, Nd, Hd, Md, Pd)
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, m_d.DatiNTC08.CoefGtGf, ite, m_d.DatiNTC08.FsAzG1s, True, Nnd, Hnd, Mnd, Pnd)
                Case ModMetodo.En1997p1
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, 1, ite, m_d.DatiEC7.GammaAzG, False, Nd, Hd, Md, Pd)
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, 1, ite, m_d.DatiEC7.GammaAzG, True, Nnd, Hnd, Mnd, Pnd)
                Case Else
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, 1, ite, 1, False, Nd, Hd, Md, Pd)
                    m_d.Sollecitazioni.SolPianoPosa(m_d.Fondazione, m_d.Terreno, 1, ite, 1, True, Nnd, Hnd, Mnd, Pnd)
            End Select

            m_r.Verifiche(ite).RdN = Nd
            m_r.Verifiche(ite).RdH = Hd
            m_r.Verifiche(ite).RdM = Md
            m_r.Verifiche(ite).RdqPa = Pd
            m_r.Verifiche(ite).RndN = Nnd
            m_r.Verifiche(ite).RndH = Hnd
            m_r.Verifiche(ite).RndM = Mnd
            m_r.Verifiche(ite).RndqPa = Pnd

            ' Eccentricity is |M/N|, or zero with no normal force, and the reduced width is B −
            ' 2e. Example: B = 3, M = 60, N = 200 gives e = 0.3 and width 2.4. The width reaches
            ' zero or below once e ≥ B/2.
            If Nd <> 0 Then
                m_r.Verifiche(ite).RdqE = System.Math.Abs(Md / Nd)
            Else
                m_r.Verifiche(ite).RdqE = 0
            End If
            m_r.Verifiche(ite).RdqBrid = B - 2 * m_r.Verifiche(ite).RdqE

            If Nnd <> 0 Then
                m_r.Verifiche(ite).RndqE = System.Math.Abs(Mnd / Nnd)
            Else
                m_r.Verifiche(ite).RndqE = 0
            End If
            m_r.Verifiche(ite).RndqBrid = B - 2 * m_r.Verifiche(ite).RndqE

            ' The moment sign picks the corner the reduced width is anchored to. Negative moments
            ' start from PuntoInferioreDestroSot and lay the width toward
            ' PuntoInferioreSinistroSot; positive moments do the reverse. Zero moment uses both
            ' corners.
            If Md < 0 Then
                vet = New G2dVettore(m_d.Fondazione.PuntoInferioreDestroSot, m_d.Fondazione.PuntoInferioreSinistroSot)
                vet.Modulo = m_r.Verifiche(ite).RdqBrid
                m_r.Verifiche(ite).RdqBrP1 = m_d.Fondazione.PuntoInferioreDestroSot
                m_r.Verifiche(ite).RdqBrP0 = m_r.Verifiche(ite).RdqBrP1.Traslato(vet)
            ElseIf Md > 0 Then
                vet = New G2dVettore(m_d.Fondazione.PuntoInferioreSinistroSot, m_d.Fondazione.PuntoInferioreDestroSot)
                vet.Modulo = m_r.Verifiche(ite).RdqBrid
                m_r.Verifiche(ite).RdqBrP0 = m_d.Fondazione.PuntoInferioreSinistroSot
                m_r.Verifiche(ite).RdqBrP1 = m_r.Verifiche(ite).RdqBrP0.Traslato(vet)
            Else
                m_r.Verifiche(ite).RdqBrP0 = m_d.Fondazione.PuntoInferioreSinistroSot
                m_r.Verifiche(ite).RdqBrP1 = m_d.Fondazione.PuntoInferioreDestroSot
            End If

            ' Same anchoring for the undrained reduced width, driven by the undrained moment.
            If Mnd < 0 Then
                vet = New G2dVettore(m_d.Fondazione.PuntoInferioreDestroSot, m_d.Fondazione.PuntoInferioreSinistroSot)
                vet.Modulo = m_r.Verifiche(ite).RndqBrid
                m_r.Verifiche(ite).RndqBrP1 = m_d.Fondazione.PuntoInferioreDestroSot
                m_r.Verifiche(ite).RndqBrP0 = m_r.Verifiche(ite).RndqBrP1.Traslato(vet)
            ElseIf Mnd > 0 Then
                vet = New G2dVettore(m_d.Fondazione.PuntoInferioreSinistroSot, m_d.Fondazione.PuntoInferioreDestroSot)
                vet.Modulo = m_r.Verifiche(ite).RndqBrid
                m_r.Verifiche(ite).RndqBrP0 = m_d.Fondazione.PuntoInferioreSinistroSot
                m_r.Verifiche(ite).RndqBrP1 = m_r.Verifiche(ite).RndqBrP0.Traslato(vet)
            Else
                m_r.Verifiche(ite).RndqBrP0 = m_d.Fondazione.PuntoInferioreSinistroSot
                m_r.Verifiche(ite).RndqBrP1 = m_d.Fondazione.PuntoInferioreDestroSot
            End If

            ' Side-resistance band. When both horizontal forces are positive it lies at XMaxFon,
            ' from the lower of the foundation top and ground level down to ZminSot. When both are
            ' negative it lies at XMinFon down to Z0Sot. Mixed signs, zero, or a disabled option
            ' give a zero-height band at z0, which makes side resistance zero.
            If m_d.Terreno.AttivaResLat Then
                If Hd > 0 AndAlso Hnd > 0 Then
                    m_r.Verifiche(ite).RvXl = m_d.Fondazione.XMaxFon
                    m_r.Verifiche(ite).RvZl0 = System.Math.Min(m_d.Fondazione.Zmax, m_d.Terreno.z0)
                    m_r.Verifiche(ite).RvZl1 = m_d.Fondazione.ZminSot
                ElseIf Hd < 0 AndAlso Hnd < 0 Then
                    m_r.Verifiche(ite).RvXl = m_d.Fondazione.XMinFon
                    m_r.Verifiche(ite).RvZl0 = System.Math.Min(m_d.Fondazione.Zmax, m_d.Terreno.z0)
                    m_r.Verifiche(ite).RvZl1 = m_d.Fondazione.Z0Sot
                Else
                    m_r.Verifiche(ite).RvXl = m_d.Fondazione.X0
                    m_r.Verifiche(ite).RvZl0 = m_d.Terreno.z0
                    m_r.Verifiche(ite).RvZl1 = m_d.Terreno.z0
                End If
                ' The band height is capped by moving its top down; for example, a 3 m band with a
                ' 1.5 m limit keeps only the lowest 1.5 m.
                If m_r.Verifiche(ite).RvZl0 - m_r.Verifiche(ite).RvZl1 > m_d.Terreno.AttivaResLatHmax Then
                    m_r.Verifiche(ite).RvZl0 = m_r.Verifiche(ite).RvZl1 + m_d.Terreno.AttivaResLatHmax
                End If
            Else
                m_r.Verifiche(ite).RvXl = m_d.Fondazione.X0
                m_r.Verifiche(ite).RvZl0 = m_d.Terreno.z0
                m_r.Verifiche(ite).RvZl1 = m_d.Terreno.z0
            End If

            ' Drained checks run only if friction or cohesion is positive, and undrained checks
            ' only if Su is positive.
            If m_d.Terreno.Fi <= 0 AndAlso m_d.Terreno.Coe <= 0 Then
                m_r.Verifiche(ite).RdEse = False
            Else
                m_r.Verifiche(ite).RdEse = True
            End If
            If m_d.Terreno.Su <= 0 Then
                m_r.Verifiche(ite).RndEse = False
            Else
                m_r.Verifiche(ite).RndEse = True
            End If

            ' The bearing routines run before the pressures and sliding routines; the undrained
            ' one needs RqL, RqD and the reduced-width fields set above.
            If m_r.Verifiche(ite).RdEse Then
                CalcolaQlimDren(ite)
            End If
            If m_r.Verifiche(ite).RndEse Then
                CalcolaQlimNonDren(ite)
            End If

            ' Squaring the modulus by 0.25 halves vet, so it spans half the base from its middle
            ' toward the PuntoInferioreSinistroSot side. Pressure points are placed from
            ' PuntoMedioSottofondo along vet with parameter X/|vet|.
            vet = New G2dVettore(m_d.Fondazione.PuntoInferioreDestroSot, m_d.Fondazione.PuntoInferioreSinistroSot)
            vet.Modulo2 *= 0.25

            ' The same output variables serve both calls, so each result is copied out before the
            ' next call.
            If Sdc.CalcolaSigmaSezRettaParz(L, B, Nd, Md, X0s, S0, X1s, S1) Then
                m_r.Verifiche(ite).RdqS0 = S0
                m_r.Verifiche(ite).RdqS0p = New G2dPunto(m_d.Fondazione.PuntoMedioSottofondo, vet, X0s / vet.Modulo)
                m_r.Verifiche(ite).RdqS1 = S1
                m_r.Verifiche(ite).RdqS1p = New G2dPunto(m_d.Fondazione.PuntoMedioSottofondo, vet, X1s / vet.Modulo)
            Else
                Throw New ErrRisultatoIndeterminatoException("Pressione indeterminata in condizioni drenate!")
            End If

            If Sdc.CalcolaSigmaSezRettaParz(L, B, Nnd, Mnd, X0s, S0, X1s, S1) Then
                m_r.Verifiche(ite).RndqS0 = S0
                m_r.Verifiche(ite).RndqS0p = New G2dPunto(m_d.Fondazione.PuntoMedioSottofondo, vet, X0s / vet.Modulo)
                m_r.Verifiche(ite).RndqS1 = S1
                m_r.Verifiche(ite).RndqS1p = New G2dPunto(m_d.Fondazione.PuntoMedioSottofondo, vet, X1s / vet.Modulo)
            Else
                Throw New ErrRisultatoIndeterminatoException("Pressione indeterminata in condizioni non drenate!")
            End If

            ' The sliding checks run last; the drained one reads RdqBrid, and both read the band
            ' set above.
            If m_r.Verifiche(ite).RdEse Then
                CalcolaVlimDren(ite)
            End If
            If m_r.Verifiche(ite).RndEse Then
                CalcolaVlimNonDren(ite)
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Draws the soil, foundation and fixed actions, then the variable actions, pressures and texts
    ''' of one combination. That is the combination named in ModSuperFondIndicazioniDisegno, or the
    ''' worst one when that is requested or the indications are of another type. A negative index
    ''' draws nothing combination-specific.
    ''' </summary>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        CreaStiliDisegno(dis, ind)
        DisegnaTerreno(dis, ind)
        DisegnaFond(dis, ind)
        DisegnaAzioniFisse(dis, ind)

        Dim ite As Integer = -1
        If TypeOf ind Is ModSuperFondIndicazioniDisegno Then
            Dim indSf As ModSuperFondIndicazioniDisegno = DirectCast(ind, ModSuperFondIndicazioniDisegno)
            If indSf.CercaSituazionePeggiore Then
                ite = m_r.CondizionePeggiore()
            Else
                ite = indSf.IndiceCondizione
            End If
        Else
            ite = m_r.CondizionePeggiore()
        End If

        If ite >= 0 Then
            DisegnaAzioniVar(dis, ind, ite)
            DisegnaPressioni(dis, ind, ite)
            DisegnaTesti(dis, ind, ite)
        End If
    End Sub

#Region "XML"

    ''' <summary>
    ''' Version 1.0 layout: the method as an integer attribute "met", then EC7 data, soil,
    ''' foundation and actions, in the order ConvertiDaXmlV1 expects.
    ''' </summary>
    Private Sub ConvertiInXmlV1(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("ModSuperFond", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("met", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_d.Metodo)))
        Me.m_d.DatiEC7.ConvertiInXml(wrt, ns_uri)
        Me.m_d.Terreno.ConvertiInXml(wrt, ns_uri)
        Me.m_d.Fondazione.ConvertiInXml(wrt, ns_uri)
        Me.m_d.Sollecitazioni.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Version 2.0 layout: fields, data, options and results, in the order ConvertiDaXmlV2 reads
    ''' them back.
    ''' </summary>
    Private Sub ConvertiInXmlV2(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As Campi)
        wrt.WriteStartElement("ModSuperFond", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        c.ConvertiInXml(wrt, ns_uri)
        Me.m_d.ConvertiInXml(wrt, ns_uri)
        Me.m_o.ConvertiInXml(wrt, ns_uri)
        Me.m_r.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads the 1.0 layout. The attribute after the reader's position must be "met", otherwise
    ''' ErrXmlConvAttributoMancanteException is thrown. The four children are read in fixed order;
    ''' between them, each loop skips non-element nodes and quietly returns if the reader climbs
    ''' back to the element's depth.
    ''' </summary>
    Private Sub ConvertiDaXmlV1(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        Dim met As ModMetodo
        Dim moveOk As Boolean
        moveOk = rdr.MoveToNextAttribute
        If Not moveOk OrElse Not (rdr.LocalName = "met") Then
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFond", "met")
        End If
        met = CType(Xml.XmlConvert.ToInt32(rdr.Value), ModMetodo)


        Dim dat As DatiEC7p1
        Dim ter As ModTerrenoFond
        Dim fon As ModFondazione
        Dim sol As ModSollecitazioni
        Dim prof As Integer
        ' Returns to the element so that prof is the element's own depth, the boundary every later
        ' depth test compares against.
        rdr.MoveToElement()
        prof = rdr.Depth
        rdr.Read()
        ' An empty element ends reading at once and leaves the model unchanged.
        If rdr.Depth <= prof Then Exit Sub
        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                dat = New DatiEC7p1()
                dat.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                ter = New ModTerrenoFond()
                ter.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                fon = New ModFondazione()
                fon.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                sol = New ModSollecitazioni()
                sol.ConvertiDaXml(rdr, ns_uri)
                ' m_d is replaced only after all four children have been parsed, so an element
                ' that ends early leaves it untouched.
                Me.m_d.Metodo = met
                Me.m_d.DatiEC7 = dat
                Me.m_d.Terreno = ter
                Me.m_d.Fondazione = fon
                Me.m_d.Sollecitazioni = sol
                'Esce dall'elemento
                XmlConv.XmlEsciDaElemento(rdr, prof)
                Exit Sub
            End If
            rdr.Read()
        Loop While Not rdr.Depth <= prof
    End Sub

    ''' <summary>
    ''' Same traversal as the 1.0 reader, but each part is read directly into the existing objects
    ''' c, m_d, m_o and m_r. An element that ends early can therefore leave the earlier parts
    ''' already replaced.
    ''' </summary>
    Private Sub ConvertiDaXmlV2(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As Campi)
        Dim prof As Integer
        rdr.MoveToElement()
        prof = rdr.Depth
        rdr.Read()
        If rdr.Depth <= prof Then Exit Sub
        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                c.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                Me.m_d.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                Me.m_o.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= prof Then Exit Sub
                Loop
                Me.m_r.ConvertiDaXml(rdr, ns_uri)
                'Esce dall'elemento
                XmlConv.XmlEsciDaElemento(rdr, prof)
                Exit Sub
            End If
            rdr.Read()
        Loop While Not rdr.Depth <= prof
    End Sub

    ''' <summary>
    ''' Returns the bare element name when the prefix is null or empty; otherwise it returns
    ''' "prefix:ModSuperFond".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModSuperFond"
        Else
            Return ns_prefix & ":" & "ModSuperFond"
        End If
    End Function
#End Region

End Class
