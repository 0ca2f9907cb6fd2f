' Computes a foundation bearing-capacity check for one load condition and draws that condition's
' pressure diagrams and result text into a CAD drawing. CalcolaQlimDren reads the RisVerifiche
' that m_r.Verifiche returns for the index. It derives design strength, the wedge under the
' reduced base, a unit weight adjusted for the water table, and the bearing, shape, depth,
' inclination, slope, rigidity and seismic factors, and fills the record's fields before comparing
' applied with admissible pressure. DisegnaPressioni draws filled pressure polygons from edge
' stresses and points read from the same kind of record, and DisegnaTesti stacks captions and
' result lines from m_r into text boxes. All three pick coefficients from m_d.Metodo.
Option Strict On
Option Explicit On

Imports Ios.Geo
Imports Ios.G2d
Imports Ios.Cad
Imports Ios.UMis
Imports Ios.Utility

Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello

#Region " Campi "

#End Region

#Region " Metodi "

#Region " Calcoli "

    ''' <summary>
    ''' Fills the bearing-capacity fields of the verification record for condition ite. RqL and RqD
    ''' are passed to the factor routines as length and depth. RdN and RdH enter as absolute
    ''' vertical and horizontal actions. RdqBrid with RdqBrP0/RdqBrP1 describes the reduced base.
    ''' The sum of the three limit-load terms is compared with the applied pressure, and RdqOk is
    ''' false only when the applied value exceeds the admissible one.
    ''' </summary>
    Private Sub CalcolaQlimDren(ByVal ite As Integer)

        Dim ris As RisVerifiche

        ris = m_r.Verifiche(ite)

        With ris

            ' parametri geometrici
            Dim alfa, beta, qql, qqs, Dfon, qqc, qqq, qqg, rdN, rdH As Double
            ' Both angles are in degrees, as the later PI/180 conversions show; slope factors are
            ' computed only for strictly positive values, so zero or negative inclinations give
            ' factors of 1.
            alfa = m_d.Fondazione.Inclinazione
            beta = m_d.Terreno.Inclinazione

            qql = (.RqL)
            qqs = (.RqD)
            Dfon = Math.Abs(.RdM)
            rdN = Math.Abs(.RdN)
            rdH = Math.Abs(.RdH)

            ' parametri geotecnici
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    .RdqFi = m_d.DatiNTC18.Fid(m_d.Terreno.Fi)
                    .RdqCoe = m_d.DatiNTC18.Coed(m_d.Terreno.Coe)
                Case ModMetodo.NTC08
                    .RdqFi = m_d.DatiNTC08.Fid(m_d.Terreno.Fi)
                    .RdqCoe = m_d.DatiNTC08.Coed(m_d.Terreno.Coe)
                Case ModMetodo.En1997p1
                    .RdqFi = m_d.DatiEC7.Fid(m_d.Terreno.Fi)
                    .RdqCoe = m_d.DatiEC7.Coed(m_d.Terreno.Coe)
                Case Else
                    .RdqFi = m_d.Terreno.Fi
                    .RdqCoe = m_d.Terreno.Coe
            End Select

            ' piano di compenso
            If .RdqBrid > 0 Then
                .RdqZ1H = 0.5 * .RdqBrid * Math.Tan(0.25 * Math.PI + 0.5 * .RdqFi * Math.PI / 180)
                Dim vuno As New G2dVettore(.RdqBrP0, .RdqBrP1)
                vuno.Ruota270a()
                vuno.Modulo = .RdqZ1H
                .RdqZ1P = G2d.PuntoMedio(.RdqBrP0, .RdqBrP1, 0.5)
                .RdqZ1P = .RdqZ1P.Traslato(vuno)
            End If

            ' Wedge unit weight: submerged (Gt − FaldaGw) when the water level is at or above the
            ' underside Z0Sot, dry Gd when it is at or below the apex, otherwise an area-weighted
            ' mix of the two.
            If m_d.Terreno.FaldaAttiva Then
                If m_d.Terreno.FaldaQuota >= m_d.Fondazione.Z0Sot Then
                    .RdqG1 = m_d.Terreno.Gt - m_d.Terreno.FaldaGw
                ElseIf m_d.Terreno.FaldaQuota <= .RdqZ1P.y Then
                    .RdqG1 = m_d.Terreno.Gd
                Else
                    ' The wedge section is a triangle of width B and height dInf; the part below
                    ' the water level is a similar triangle of height uInf and width B·uInf/dInf.
                    ' Example with B = 2, dInf = 1.732, uInf = 1: aTrap = 1.732, submerged part
                    ' 0.577, dry part 1.155, so G1 ≈ 0.667·Gd + 0.333·(Gt − FaldaGw).
                    Dim dInf, uInf, uSup As Double
                    Dim aSup, aInf, aTrap As Double
                    dInf = m_d.Fondazione.Z0Sot - .RdqZ1P.y
                    uSup = m_d.Fondazione.Z0Sot - m_d.Terreno.FaldaQuota
                    uInf = m_d.Terreno.FaldaQuota - .RdqZ1P.y
                    aTrap = 0.5 * .RdqBrid * dInf
                    aSup = 0.5 * uInf * (.RdqBrid / dInf) * uInf
                    aInf = aTrap - aSup
                    .RdqG1 = (aInf * m_d.Terreno.Gd + aSup * (m_d.Terreno.Gt - m_d.Terreno.FaldaGw)) / aTrap
                End If
            Else
                .RdqG1 = m_d.Terreno.Gd
            End If

            ' Overburden at the underside level, with the method's CoefQt for both coefficients (1
            ' and 1 for other methods), then multiplied by cos β for sloping ground.
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    .RdqQ1 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot, m_d.DatiNTC18.CoefQt, m_d.DatiNTC18.CoefQt)
                Case ModMetodo.NTC08
                    .RdqQ1 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot, m_d.DatiNTC08.CoefQt, m_d.DatiNTC08.CoefQt)
                Case Else
                    .RdqQ1 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot, 1, 1)
            End Select
            .RdqQ1 *= Math.Cos(beta * Math.PI / 180)

            ' The rigidity index uses the stress half the wedge depth below the underside. A
            ' non-positive ModG zeroes all three values, which later forces the Psi factors to 1.
            If (m_d.Terreno.ModG > 0) Then
                Select Case m_d.Metodo
                    Case ModMetodo.NTC18
                        .RdqIrS1v0 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot - 0.5 * .RdqZ1H, m_d.DatiNTC18.CoefQt, m_d.DatiNTC18.CoefQt)
                    Case ModMetodo.NTC08
                        .RdqIrS1v0 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot - 0.5 * .RdqZ1H, m_d.DatiNTC08.CoefQt, m_d.DatiNTC08.CoefQt)
                    Case Else
                        .RdqIrS1v0 = m_d.Terreno.TensSigma1v0(m_d.Fondazione.Z0Sot - 0.5 * .RdqZ1H, 1, 1)
                End Select
                .RdqIr = Geo.IrVesic(.RdqCoe, .RdqFi, m_d.Terreno.ModG, .RdqIrS1v0)
                .RdqIrCrit = Geo.IrCritVesic(.RdqFi, .RdqBrid, qql)
            Else
                .RdqIrS1v0 = 0
                .RdqIr = 0
                .RdqIrCrit = 0
            End If

            ' metodo: resistenza
            .RdqNq = Geo.NqPrandtl(.RdqFi)
            .RdqNc = Geo.NcReissner(.RdqFi)
            .RdqNg = Geo.NgVesic(.RdqFi)

            ' qqq, qqc and qqg are scratch out-parameters shared by every factor routine; each
            ' result is copied into the record before the next call overwrites them.
            Geo.SMeyerhof(.RdqFi, .RdqBrid, qql, qqq, qqc, qqg)
            .RdqSq = qqq
            .RdqSc = qqc
            .RdqSg = qqg

            ' Depth factors only when RqD is positive; the third output is not stored, as the γ
            ' term carries no depth factor.
            If qqs > 0 Then
                Geo.DBrinchHansen(.RdqFi, .RdqBrid, qqs, .RdqNc, qqq, qqc, qqg)
                .RdqDq = qqq
                .RdqDc = qqc
            Else
                .RdqDq = 1
                .RdqDc = 1
            End If

            ' Inclination factors only for a non-zero horizontal action; since rdN and rdH are
            ' absolute values, the sign of the actions does not matter.
            If rdH > 0 Then
                Geo.IbVesic(.RdqFi, .RdqCoe, .RdqBrid, qql, rdN, rdH, .RdqNc, qqq, qqc, qqg)
                .RdqIq = qqq
                .RdqIc = qqc
                .RdqIg = qqg
            Else
                .RdqIq = 1
                .RdqIc = 1
                .RdqIg = 1
            End If

            If alfa > 0 Then
                ' Here, as with PsiVesic below, the out-parameters are passed in the order qqc,
                ' qqq, qqg and the first one is stored as the q factor; keep the argument order
                ' and the assignments together when editing either.
                Geo.BVesic(.RdqFi, alfa, .RdqNc, qqc, qqq, qqg)
                .RdqBq = qqc
                .RdqBc = qqq
                .RdqBg = qqg
            Else
                .RdqBq = 1
                .RdqBc = 1
                .RdqBg = 1
            End If

            If beta > 0 Then
                Geo.GVesic(.RdqFi, beta, .RdqNc, qqq, qqc, qqg)
                .RdqGq = qqq
                .RdqGc = qqc
                .RdqGg = qqg
            Else
                .RdqGq = 1
                .RdqGc = 1
                .RdqGg = 1
            End If

            ' Psi factors apply only when both rigidity indices are positive and Ir is below the
            ' critical index; otherwise they stay at 1.
            If (.RdqIr > 0 AndAlso .RdqIrCrit > 0 AndAlso .RdqIr < .RdqIrCrit) Then
                Geo.PsiVesic(.RdqCoe, .RdqFi, m_d.Terreno.ModG, .RdqBrid, qql, .RdqIrS1v0, .RdqNq, qqc, qqq, qqg)
                .RdqPsiq = qqc
                .RdqPsic = qqq
                .RdqPsig = qqg
            Else
                .RdqPsiq = 1
                .RdqPsic = 1
                .RdqPsig = 1
            End If

            ' Seismic factors depend on both the method and MetodoSisma, using that method's
            ' SismaKh; EC7 and any other method, or any other seismic option, give 1 for all
            ' three.
            Dim a0, a1, a2 As Double
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88
                    Select Case m_d.MetodoSisma
                        Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                            Geo.ZPaolucciPecker(.RdqFi, m_d.DatiDM88.SismaKh, a0, a1, a2)
                        Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                            Geo.HfMaugeriNovita(.RdqFi, m_d.DatiDM88.SismaKh, a0, a1, a2)
                        Case Else
                            a0 = 1 : a1 = 1 : a2 = 1
                    End Select
                Case ModMetodo.NTC18
                    Select Case m_d.MetodoSisma
                        Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                            Geo.ZPaolucciPecker(.RdqFi, m_d.DatiNTC18.SismaKh, a0, a1, a2)
                        Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                            Geo.HfMaugeriNovita(.RdqFi, m_d.DatiNTC18.SismaKh, a0, a1, a2)
                        Case Else
                            a0 = 1 : a1 = 1 : a2 = 1
                    End Select
                Case ModMetodo.NTC08
                    Select Case m_d.MetodoSisma
                        Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                            Geo.ZPaolucciPecker(.RdqFi, m_d.DatiNTC08.SismaKh, a0, a1, a2)
                        Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                            Geo.HfMaugeriNovita(.RdqFi, m_d.DatiNTC08.SismaKh, a0, a1, a2)
                        Case Else
                            a0 = 1 : a1 = 1 : a2 = 1
                    End Select
                Case Else
                    a0 = 1 : a1 = 1 : a2 = 1
            End Select
            .RdqHq = a0 : .RdqHc = a1 : .RdqHg = a2 ' aumenti per tener conto delle forze sismiche

            ' carico limite
            .RdqQLimg = 0.5 * (.RdqG1) * .RdqBrid * .RdqNg * .RdqSg * .RdqIg * .RdqBg * .RdqGg * .RdqPsig * .RdqHg
            .RdqQLimc = .RdqCoe * .RdqNc * .RdqSc * .RdqDc * .RdqIc * .RdqBc * .RdqGc * .RdqPsic * .RdqHc
            .RdqQLimq = .RdqQ1 * .RdqNq * .RdqSq * .RdqDq * .RdqIq * .RdqBq * .RdqGq * .RdqPsiq * .RdqHq

            Dim qlim, qult As Double
            qult = .RdqQLimg + .RdqQLimc + .RdqQLimq
            ' Applied pressure is the absolute vertical force over the reduced area RqL·RdqBrid.
            qlim = rdN / (qql * .RdqBrid)

            .RdqQapp = qlim
            ' Only the net part above the overburden is divided by the safety factor: Q1 = 20,
            ' qult = 320 and a factor of 3 give 20 + 300/3 = 120. Methods without a factor admit
            ' qult itself.
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88
                    .RdqQamm = .RdqQ1 + (qult - .RdqQ1) / m_d.DatiDM88.FsQAmm
                Case ModMetodo.En1997p1
                    .RdqQamm = .RdqQ1 + (qult - .RdqQ1) / m_d.DatiEC7.GammaRv
                Case ModMetodo.NTC08
                    .RdqQamm = .RdqQ1 + (qult - .RdqQ1) / m_d.DatiNTC08.FsResCPo
                Case ModMetodo.NTC18
                    .RdqQamm = .RdqQ1 + (qult - .RdqQ1) / m_d.DatiNTC18.FsResCPo
                Case Else
                    .RdqQamm = qult
            End Select

            ' Equality counts as satisfied.
            If .RdqQapp > .RdqQamm Then
                .RdqOk = False
            Else
                .RdqOk = True
            End If

        End With

    End Sub

#End Region

#Region " Disegno "

    ''' <summary>
    ''' Draws for condition ite the pressure polygons with dimension labels for the two stress pairs
    ''' of the record (Rdq… and Rndq…), each only when its Ese flag is set, plus a lateral
    ''' distribution between elevations RvZl0 and RvZl1 at abscissa RvXl.
    ''' </summary>
    Private Sub DisegnaPressioni(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal ite As Integer)

        Dim rv As ModSuperFond.RisVerifiche
        Dim qN, qR As G2dPoligono, qN0, qN1 As Double

        Dim uniMis As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim all As G2d.Allineamento
        Dim vuno As G2dVettore
        Dim testo As String

        '  vettore dc
        vuno = New G2dVettore(1, 0)
        rv = m_r.Verifiche(ite)

        ' calcolo le reazioni
        If m_d.Metodo = ModMetodo.NTC18 Then
            qN0 = m_d.Terreno.TensSigma1v0(rv.RvZl0, m_d.DatiNTC18.CoefGtGf, m_d.DatiNTC18.CoefGtGf)
            qN0 = Math.Abs(qN0)
            qN1 = Math.Abs(m_d.Terreno.TensSigma1v0(rv.RvZl1, m_d.DatiNTC18.CoefGtGf, m_d.DatiNTC18.CoefGtGf))
        ElseIf m_d.Metodo = ModMetodo.NTC08 Then
            qN0 = m_d.Terreno.TensSigma1v0(rv.RvZl0, m_d.DatiNTC08.CoefGtGf, m_d.DatiNTC08.CoefGtGf)
            qN0 = Math.Abs(qN0)
            qN1 = Math.Abs(m_d.Terreno.TensSigma1v0(rv.RvZl1, m_d.DatiNTC08.CoefGtGf, m_d.DatiNTC08.CoefGtGf))
        Else
            qN0 = Math.Abs(m_d.Terreno.TensSigma1v0(rv.RvZl0, 1, 1))
            qN1 = Math.Abs(m_d.Terreno.TensSigma1v0(rv.RvZl1, 1, 1))
        End If

        If rv.RvXl = m_d.Fondazione.XMaxFon Then
            vuno.Modulo = 0.075 * m_d.Fondazione.Base
        Else
            vuno.Modulo = -0.075 * m_d.Fondazione.Base
        End If

        '  quote delle azioni
        dis.Stili.AttivaStileQuota(m_squ_pre)

        all = G2d.Allineamento.SopraCentro

        ' Common offset for every polygon below: perpendicular to the underside edge from
        ' lower-left to lower-right point, with length 12.5% of the base.
        vuno = New G2dVettore(m_d.Fondazione.PuntoInferioreSinistroSot, m_d.Fondazione.PuntoInferioreDestroSot)
        vuno.Ruota270a()
        vuno.Modulo = 0.125 * m_d.Fondazione.Base

        If rv.RdEse Then

            ' Only negative edge stresses are drawn. With both negative, each offset is scaled by
            ' S/min(S0, S1), so the more negative edge gets the full length: S0 = −100 and S1 =
            ' −50 give 1 and 0.5.
            If rv.RdqS0 < 0 And rv.RdqS1 < 0 Then

                qR = New G2dPoligono(4)
                qR.Vertice(0) = rv.RdqS0p
                qR.Vertice(1) = New G2dPunto(rv.RdqS0p, vuno, rv.RdqS0 / Math.Min(rv.RdqS0, rv.RdqS1))
                qR.Vertice(2) = New G2dPunto(rv.RdqS1p, vuno, rv.RdqS1 / Math.Min(rv.RdqS0, rv.RdqS1))
                qR.Vertice(3) = rv.RdqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RdqS0, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(0), qR.Vertice(1), qR.Vertice(0), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)
                testo = ind.UMConvenzioni.TestoMisura(rv.RdqS1, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(3), qR.Vertice(2), qR.Vertice(2), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            ElseIf rv.RdqS0 < 0 Then

                qR = New G2dPoligono(3)
                qR.Vertice(0) = rv.RdqS0p
                qR.Vertice(1) = New G2dPunto(rv.RdqS0p, vuno)
                qR.Vertice(2) = rv.RdqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RdqS0, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(0), qR.Vertice(1), qR.Vertice(0), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            ElseIf rv.RdqS1 < 0 Then

                qR = New G2dPoligono(3)
                qR.Vertice(0) = rv.RdqS0p
                qR.Vertice(1) = New G2dPunto(rv.RdqS1p, vuno)
                qR.Vertice(2) = rv.RdqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RdqS1, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(1), qR.Vertice(2), qR.Vertice(2), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            Else

                ' No negative stress: nothing is filled for this pair.
                qR = Nothing

            End If

            dis.Stili.AttivaStileTratto("Predefinito")
            dis.Stili.AttivaStileRetino(m_sre_pre)
            If Not qR Is Nothing Then
                ' ARGB(120, 200, 0, 0) is a semi-transparent red, so overlapping diagrams stay
                ' visible.
                dis.AggiungiPoligono(qR, String.Empty, System.Drawing.Color.FromArgb(120, 200, 0, 0))
            End If

        End If

        ' pressioni dal terreno
        If rv.RndEse Then

            ' Same construction for the Rndq pair; qR is reused because the first polygon has
            ' already been added.
            If rv.RndqS0 < 0 And rv.RndqS1 < 0 Then

                qR = New G2dPoligono(4)
                qR.Vertice(0) = rv.RndqS0p
                qR.Vertice(1) = New G2dPunto(rv.RndqS0p, vuno, rv.RndqS0 / Math.Min(rv.RndqS0, rv.RndqS1))
                qR.Vertice(2) = New G2dPunto(rv.RndqS1p, vuno, rv.RndqS1 / Math.Min(rv.RndqS0, rv.RndqS1))
                qR.Vertice(3) = rv.RndqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RndqS0, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(0), qR.Vertice(1), qR.Vertice(0), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)
                testo = ind.UMConvenzioni.TestoMisura(rv.RndqS1, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(3), qR.Vertice(2), qR.Vertice(2), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            ElseIf rv.RndqS0 < 0 Then

                qR = New G2dPoligono(3)
                qR.Vertice(0) = rv.RndqS0p
                qR.Vertice(1) = New G2dPunto(rv.RndqS0p, vuno)
                qR.Vertice(2) = rv.RndqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RndqS0, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(0), qR.Vertice(1), qR.Vertice(0), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            ElseIf rv.RndqS1 < 0 Then

                qR = New G2dPoligono(3)
                qR.Vertice(0) = rv.RndqS0p
                qR.Vertice(1) = New G2dPunto(rv.RndqS1p, vuno)
                qR.Vertice(2) = rv.RndqS1p

                testo = ind.UMConvenzioni.TestoMisura(rv.RndqS1, UMisConvenzioni.Tipologia.Forze, uniMis)
                dis.AggiungiQuota(qR.Vertice(1), qR.Vertice(2), qR.Vertice(2), TipoQuota.Allineata, testo, all, String.Empty, System.Drawing.Color.Black)

            Else

                qR = Nothing

            End If

            dis.Stili.AttivaStileTratto("Predefinito")
            dis.Stili.AttivaStileRetino(m_sre_pre)
            If Not qR Is Nothing Then
                dis.AggiungiPoligono(qR, String.Empty, System.Drawing.Color.FromArgb(120, 200, 0, 0))
            End If

        End If

        ' Distribuzione delle pressioni
        If rv.RvZl0 - rv.RvZl1 > 0 Then
            qN = New G2dPoligono(4)
            qN.Vertice(0) = New G2dPunto(rv.RvXl, rv.RvZl0)
            qN.Vertice(3) = New G2dPunto(rv.RvXl, rv.RvZl1)

            qN.Vertice(1) = New G2dPunto(qN.Vertice(0), vuno, qN0 / Math.Max(qN0, qN1))
            qN.Vertice(2) = New G2dPunto(qN.Vertice(3), vuno, qN1 / Math.Max(qN0, qN1))
        Else
            qN = Nothing
        End If

        dis.Stili.AttivaStileTratto("Predefinito")
        dis.Stili.AttivaStileRetino(m_sre_pre)
        If Not qN Is Nothing Then
            dis.AggiungiPoligono(qN, String.Empty, System.Drawing.Color.FromArgb(120, 200, 0, 0))
        End If

    End Sub

    ''' <summary>
    ''' Writes the condition heading and the result lines as a column of text boxes, BaseSot wide
    ''' from XMinSot, whose top lies hs below Z0.
    ''' </summary>
    Private Sub DisegnaTesti(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal ite As Integer)

        Dim all As New G2d.Allineamento(AllinOriz.Sinistra, AllinVert.Sopra)

        Dim npp As Integer
        Dim tC, tP, tR, tdC, tdR, tdT, tT As String
        Dim tR1(), tS(), tSP(), tX() As String

        dis.Stili.AttivaStileTratto("Nascosto")
        dis.Stili.AttivaStileRetino("Nascosto")

        ' testatina su condizione
        tC = String.Format("Condizione {0} ({1}):", ite + 1, m_d(ite))

        ' testo risultati: azioni risultanti
        tdC = "Condizioni drenate:"
        tdT = "Azioni sul terreno:"
        tdR = "Risultati:"

        ' testo risultati: forze risultanti
        tP = "Condizioni non drenate:"
        tT = "Azioni sul terreno:"
        tR = "Risultati:"

        ' lista risultati
        tR1 = m_r.TestiRisultatiAzioniDrenato(ind, ite)
        tX = m_r.TestiRisultatiAzioniNonDrenato(ind, ite)
        tS = m_r.TestiRisultatiDrenato(ind, ite)
        tSP = m_r.TestiRisultatiNonDrenato(ind, ite)

        ' numero totale di righe da considerare
        npp = 7 + tR1.Length + tS.Length + tX.Length + tSP.Length

        Dim shf, hs, hc, htT, hT, hctR, ctR, aT, haC, haR, Tx0 As Double

        ' Gap hs is the underside depth below Z0, at least shf·tan(slope) and 5% of BaseSot, plus
        ' shf. Example: BaseSot = 2, depth 0.5, flat ground gives shf = 0.5, hs = 1.0, hc = 1.2;
        ' with 5 list lines npp = 12, htT = 0.1 and the block spans Z0 − 2.2 to Z0 − 1.0.
        shf = 0.25 * m_d.Fondazione.BaseSot

        hs = m_d.Fondazione.Z0 - m_d.Fondazione.ZminSot
        hs = Math.Max(hs, shf * Math.Tan(m_d.Terreno.Inclinazione * Math.PI / 180))
        hs = Math.Max(hs, 0.05 * m_d.Fondazione.BaseSot)
        hs += shf

        hc = 0.4 * (m_d.Fondazione.BaseSot + 2 * shf)

        ctR = m_d.Fondazione.BaseSot
        Tx0 = m_d.Fondazione.XMinSot

        ' hctR is the bottom of the block. Each box's y is hctR plus the heights of all boxes
        ' beneath it, so the header's top equals hctR + npp·htT = Z0 − hs. Bottom to top the order
        ' is tSP, tR, tX, tT, tP, tS, tdR, tR1, tdT, tdC, tC.
        hctR = (m_d.Fondazione.Z0 - hs - hc)
        htT = hc / npp

        aT = htT * tR1.Length
        hT = htT * tS.Length
        haC = htT * tX.Length
        haR = htT * tSP.Length

        ' Restringi shrinks text to its box; style ri0 is used for the heading and subheadings,
        ' ri1 for the group captions, ri2 for the lists.
        dis.Stili.AttivaStileTesto(m_ste_ri0)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + htT + aT + htT + hT + htT + htT + haC + htT + haR), ctR, htT, tC, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri1)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + aT + htT + hT + htT + htT + haC + htT + haR), ctR, htT, tdC, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri0)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + aT + htT + hT + htT + htT + haC + htT + haR), ctR, htT, tdT, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri2)
        ' List boxes are the line count times htT high, with the lines joined by
        ' Util.StringaDaRighe.
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + hT + htT + htT + haC + htT + haR), ctR, aT, Util.StringaDaRighe(tR1), 0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri0)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + hT + htT + htT + haC + htT + haR), ctR, htT, tdR, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)
        dis.Stili.AttivaStileTesto(m_ste_ri2)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + htT + haC + htT + haR), ctR, hT, Util.StringaDaRighe(tS), 0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        ' Second group caption; its actions and results boxes follow the same layout as the first
        ' group.
        dis.Stili.AttivaStileTesto(m_ste_ri1)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + haC + htT + haR), ctR, htT, tP, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri0)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + haC + htT + haR), ctR, htT, tT, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri2)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + htT + haR), ctR, haC, Util.StringaDaRighe(tX), 0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

        dis.Stili.AttivaStileTesto(m_ste_ri0)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR + haR), ctR, htT, tR, ang:=0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)
        dis.Stili.AttivaStileTesto(m_ste_ri2)
        dis.AggiungiCasellaTesto(New G2dPunto(Tx0, hctR), ctR, haR, Util.StringaDaRighe(tSP), 0,
                      all:=all, ada:=MCAdattamento.Restringi, marg:=G2d.MarginiRett.Zero, info:=String.Empty, col:=System.Drawing.Color.Black)

    End Sub

#End Region

#End Region

End Class
