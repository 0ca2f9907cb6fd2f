' Computes the settlement of a shallow foundation on granular soil for one load solution, and
' gives a helper for the thickness-weighted mean OCR over a depth range. The settlement routine
' writes every intermediate value into the result record m_r(isn). It works over an influence
' depth equal to the equivalent base width, and goes from the net load and mid-depth stresses to
' SPT and/or CPT averages, then relative density, modulus factor, modulus and settlement. Depths
' decrease downward, so the bottom of the influence zone is Zmin minus the width. When test data
' are missing it sets m_r.ErroreBer, reports it to the listener and returns, and the later result
' fields are not written.
Imports MideVan.Geotecnica
Imports MideVan.Norme
Imports MideVan.Risorse
Imports System.Math
Imports MideVan.Geotecnica.G2d
Imports MideVan.Base

Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello

    ' Calcola berlan solo obliquo
    Private Sub CalcolaBerLan(ByVal isn As Integer, ByVal eer As IErrAscoltatoreEsteso)
        ' Verifica dati
        Dim r = m_r(isn)

        ' The equivalent base width is both the depth of influence below the footing and the
        ' length scale in the final settlement formula.
        r.RBerZi = m_d.Fondazione.BaseEquivalente()

        ' Calcola
        Dim i0, i1 As Integer
        Dim npro = m_d.Stratigrafia.SondaggioVerticale()

        Dim i As Integer

        r.RBerQ1 = m_d.Fondazione.CaricoUnitario(m_d.SolN(isn))
        ' The net load is the gross unit load minus the overburden at foundation level, floored at
        ' zero so that a large excavation gives no load increment.
        r.RBerDq = Max(r.RBerQ1 - npro.TensSigma1v(m_d.Fondazione.Zmin), 0)

        ' Overburden and load-induced stress are both taken at half the influence depth, the point
        ' used to get the modulus.
        r.RBerS1v0 = npro.TensSigma1v(m_d.Fondazione.Zmin - 0.5 * r.RBerZi)
        Select Case m_d.Fondazione.Forma
            Case Forma.Rettangolo
                ' The stress increment is taken at half the base and half the length, at half the
                ' influence depth.
                r.RBerDS1v0 = SigmaZAreaRettangolo( _
                 0.5 * m_d.Fondazione.RetBase, 0.5 * m_d.Fondazione.RetLunghezza, 0.5 * r.RBerZi, _
                 m_d.Fondazione.RetBase, m_d.Fondazione.RetLunghezza, r.RBerDq)
            Case Forma.Cerchio
                r.RBerDS1v0 = SigmaZAreaCerchio( _
                 0.5 * r.RBerZi, 0.5 * m_d.Fondazione.CerDiametro, r.RBerDq)
        End Select

        ' Densit relativa Dr
        r.ROid = False
        r.RBerNSptMed = 0.0
        ' Media needs both the SPT and the CPT averages, so each block runs for its own method and
        ' also for Media.
        If m_d.DatiBer.MetodoDR = CorrelazioneDR.Skempton _
         OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
            Dim nn As Double
            ' Verifica dati
            If Not SondaggiQuote(m_d.ProvaSPT, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi, i0, i1) Then

                ' Verifica che esiste la possibilità di interpolare i valori
                If m_d.InterpolaDatiProve Then
                    ' Estremi
                    Dim n0 As Double = NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin)
                    Dim n1 As Double = NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin - r.RBerZi)
                    If n0 < 0 OrElse n1 < 0 OrElse (n0 = 0 AndAlso n1 = 0) Then
                        m_r.ErroreBer = String.Format("Impossibile interpolare i valori di Nspt alle quote ({0:N1} ÷ {1:N1})!", m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi)
                        eer.Errore(m_r.ErroreBer)
                        Exit Sub
                    Else
                        r.ROid = True
                        r.RBerNSptMed = 0.5 * (n0 + n1)
                    End If
                Else
                    m_r.ErroreBer = String.Format("Non ci sono valori di Nspt nella profondità di influenza ({0:N1} ÷ {1:N1})!", m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi)
                    eer.Errore(m_r.ErroreBer)
                    Exit Sub
                End If
            Else
                ' This is the plain arithmetic mean of the readings from index i0 to i1 inclusive.
                nn = i1 - i0 + 1
                For i = i0 To i1
                    r.RBerNSptMed += NInd(m_d.ProvaSPT, i)
                Next
                r.RBerNSptMed /= nn
            End If
        End If

        r.RBerQcMed = 0.0
        If m_d.DatiBer.MetodoDR = CorrelazioneDR.Jamiolkowski _
         OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
            Dim nn As Double
            ' The cone resistance qc follows the same scheme as the SPT block above.
            If Not SondaggiQuote(m_d.ProvaCPT, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi, i0, i1) Then
                ' Verifica che esiste la possibilità di interpolare i valori
                If m_d.InterpolaDatiProve Then
                    ' Estremi
                    Dim qc0 As Double = QcQuota(m_d.ProvaCPT, m_d.Fondazione.Zmin)
                    Dim qc1 As Double = QcQuota(m_d.ProvaCPT, m_d.Fondazione.Zmin - r.RBerZi)
                    If qc0 < 0 OrElse qc1 < 0 OrElse (qc0 = 0 AndAlso qc1 = 0) Then
                        m_r.ErroreBer = String.Format("Impossibile interpolare i valori di qc alle quote ({0:N1} ÷ {1:N1})!", m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi)
                        eer.Errore(m_r.ErroreBer)
                        Exit Sub
                    Else
                        r.ROid = True
                        r.RBerQcMed = (qc0 + qc1) / 2.0
                    End If
                Else
                    m_r.ErroreBer = String.Format("Non ci sono valori di qc nella profondità di influenza ({0:N1} ÷ {1:N1})!", m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBerZi)
                    eer.Errore(m_r.ErroreBer)
                    Exit Sub
                End If
            Else
                nn = i1 - i0 + 1
                For i = i0 To i1
                    r.RBerQcMed += QcInd(m_d.ProvaCPT, i)
                Next
                r.RBerQcMed /= nn
            End If
        End If

        ' Note: qc in [Bar], s1v0 in [T/m2]
        Dim drSkc As Integer = 0
        If m_d.DatiBer.MetodoDR = CorrelazioneDR.Skempton _
         OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
            Dim k0, i0SPT As Double
            k0 = 0
            Select Case m_d.DatiBer.TipoSabbiaSkempton
                Case TipoSabbia.SabbieFini
                    ' k0 scales N by the mid-depth overburden. For example, fine sands with
                    ' RBerS1v0=1 give k0=1, and N=15 then gives Dr = 100*sqrt(15/60) = 50.
                    ' Convert.ToInt32 rounds halves to even, and the result is then clamped to
                    ' 0..100.
                    k0 = 2 / (1 + r.RBerS1v0)
                Case TipoSabbia.SabbieGrosse
                    k0 = 3 / (2 + r.RBerS1v0)
            End Select

            i0SPT = k0 * r.RBerNSptMed
            drSkc = Convert.ToInt32(100 * Sqrt(i0SPT / 60))

            ' Limita
            drSkc = Min(drSkc, 100)
            drSkc = Max(drSkc, 0)
        End If

        Dim drJam As Integer = 0
        If m_d.DatiBer.MetodoDR = CorrelazioneDR.Jamiolkowski _
         OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
            ' Jamiolkowski
            Dim Q1 As Double
            ' Example: qc=100 and RBerS1v0=10 give Q1 = 1000/10 = 100, log10 = 2, so Dr = -98+132
            ' = 34. A non-positive Q1 leaves Dr at 0.
            Q1 = 10 * r.RBerQcMed / Sqrt(10 * r.RBerS1v0)
            If Q1 > 0 Then
                ' - 98 simile a quella di Berardi e Lancellotta per alla per le sabbie silicee
                ' ma superiore a quella tradizionale data da Jamiolkowski di -39
                ' - 66 superiore a quella dell'EXTORY e STRAUSS utilizzata anche con il penetrometro
                drJam = Convert.ToInt32(-98 + 66 * Log10(Q1))
            End If

            ' Limita
            drJam = Min(drJam, 100)
            drJam = Max(drJam, 0)
        End If

        Select Case m_d.DatiBer.MetodoDR
            Case CorrelazioneDR.Skempton
                r.RBerDr = drSkc
            Case CorrelazioneDR.Jamiolkowski
                r.RBerDr = drJam
            Case CorrelazioneDR.Media
                ' The integer division truncates, so 50 and 35 give 42.
                r.RBerDr = (drSkc + drJam) \ 2
        End Select

        ' Fattore di influenza dipendente dalla forma
        r.RBerIr = 0.0
        Select Case m_d.Fondazione.Forma
            Case Forma.Rettangolo
                ' Ir is piecewise linear in L/B between the points 1, 2, 5 and 10. For example,
                ' L/B=3 gives 0.698 + 0.05/3 ≈ 0.715. The ratio is not reordered, so a length
                ' shorter than the base falls in the first case.
                Dim lb As Double = m_d.Fondazione.RetLunghezza / m_d.Fondazione.RetBase

                If lb <= 1 Then
                    r.RBerIr = 0.609
                ElseIf lb <= 2 Then
                    r.RBerIr = 0.609 + (lb - 1) * (0.698 - 0.609) / 1
                ElseIf lb <= 5 Then
                    r.RBerIr = 0.698 + (lb - 2) * (0.748 - 0.698) / 3
                ElseIf lb <= 10 Then
                    r.RBerIr = 0.748 + (lb - 5) * (0.764 - 0.748) / 5
                Else
                    r.RBerIr = 0.764
                End If

            Case Forma.Cerchio
                r.RBerIr = 0.578
        End Select

        ' Valori di esempio:
        ' Dr=20 >> 240 
        ' Dr=80 >> 810
        r.RBerKe = 240 + (r.RBerDr - 20) * (810.0 - 240) / (80 - 20)

        ' Modulo di deformazione
        ' Ee = ke*100*(q-q0)^1/2   [in Kg/cm2]
        r.RBerE01 = r.RBerKe * 100 * Sqrt(r.RBerS1v0 + 0.5 * r.RBerDS1v0) ' qS0
        ' Ke is linear in Dr through (20, 240) and (80, 810) and is not clamped, so Dr=50 gives
        ' 525 and Dr=0 gives 50. The ×100 above and this ÷100 cancel, leaving E01 =
        ' Ke·sqrt(overburden + half the increment).
        r.RBerE01 /= 100 ' >> T/m2

        ' Cedimento per carico dato q [in cm]
        r.RBerS = m_d.Fondazione.BaseEquivalente() / 100.0 *
     (125 * (r.RBerDq * 100) * r.RBerIr * 0.9775 /
       (100 * r.RBerE01)) ^ (10 / 3) ' cm
        ' The /100 and ×100 cancel, so RBerS = B·(122.1875·Ir·Dq/E01)^(10/3), where 125×0.9775 =
        ' 122.1875. In VB, 10/3 is floating division, so the exponent is 3.333…, and Dq=0 gives
        ' zero settlement.
        r.RBerS *= 100 ' >> m

    End Sub

    ''' <summary>
    ''' Returns the OCR of the layers overlapping z0..z1, averaged and weighted by the thickness of
    ''' each overlap.
    ''' </summary>
    Private Function CalcolaOCRMedio(ByVal son As GeoSondStrPiana2d,
                                     ByVal z0 As Double, ByVal z1 As Double) As Double
        ' Itera tutti gli strati e fa la media di OCR degli strati
        Dim n As Integer
        Dim s0, s1 As Double
        Dim str As GeoTerreno
        Dim ris As Double = 0.0
        Dim tot As Double = 0.0

        ' Itera
        For n = 0 To son.NumeroStrati() - 1
            s0 = 0 : s1 = 0

            ' Spessore dello strato compreso nelle quote
            ZSovrapposte(son, n, z0, z1, s0, s1)
            ' ZSovrapposte gives the overlap top s0 and bottom s1. Layers outside the range give s
            ' ≤ 0 and are skipped, as are layers with no soil. Example: 1 m at OCR 2 plus 3 m at
            ' OCR 1 gives 5/4 = 1.25.
            Dim s = s0 - s1

            If s > 0 Then
                str = son.StratoInd(n)
                If str IsNot Nothing Then
                    ris += str.OCR * s
                    tot += s
                End If
            End If

        Next
        ' With no overlapping thickness the function returns 1.0 rather than dividing by zero.
        If tot <= 0 Then Return 1.0
        Return ris / tot
    End Function

End Class
