' Reads and rewrites dimensions of section outlines, and maintains the chain of segments along the
' beam and the extents used to frame it. Each se3_qs_ getter returns the difference of two y or z
' vertex coordinates of section psez, contour pcon. Its _imp setter moves that vertex and the
' vertices tied to it, so the getter then returns val. Segments live in parallel arrays indexed 0
' to ln2_ninter - 1: segment i joins sections ln2_punse1(i) and ln2_punse2(i) and spans stations
' ln2_progr(i) to ln2_progr(i + 1), so the station arrays use one more entry than the segment
' count. Adding, inserting and deleting shift these arrays together and update ln2_ninter last,
' while the extent methods take minima and maxima of per-section bounds, gcom choosing the se2_*A
' or se2_*G set.
Partial Friend Class DBTravPrec

   Friend Function se3_qs_isi_f_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 9) - se2_yver(psez, pcon, 8)
   End Function

   Friend Sub se3_qs_isi_f_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Keeps y8 and y5 fixed and puts y9 and y4 val above them, so both pairs get the same
      ' spacing; y4 follows even though the getter reads only vertices 8 and 9.
      se2_yver(psez, pcon, 9) = se2_yver(psez, pcon, 8) + val
      se2_yver(psez, pcon, 4) = se2_yver(psez, pcon, 5) + val
   End Sub

   Friend Function se3_qs_isi_g_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 11) - se2_yver(psez, pcon, 10)
   End Function

   Friend Sub se3_qs_isi_g_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Keeps y11 and y2 fixed and moves y10 and y3 to sit val below them.
      se2_yver(psez, pcon, 10) = se2_yver(psez, pcon, 11) - val
      se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 2) - val
   End Sub

   Friend Function se3_qs_isi_h_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 3) - se2_zver(psez, pcon, 10)
   End Function

   Friend Sub se3_qs_isi_h_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Resizes about the current midpoint of z3 and z10, so the centre stays put, and z4 and z9
      ' are snapped to the same two new values. Example: z3 = 100, z10 = -100, val = 150 gives
      ' zMed 0, z3 = z4 = 75 and z10 = z9 = -75.
      Dim zMed As Double = 0.5 * (se2_zver(psez, pcon, 3) + se2_zver(psez, pcon, 10))
      se2_zver(psez, pcon, 10) = zMed - 0.5 * val
      se2_zver(psez, pcon, 3) = zMed + 0.5 * val
      se2_zver(psez, pcon, 4) = zMed + 0.5 * val
      se2_zver(psez, pcon, 9) = zMed - 0.5 * val
   End Sub

   Friend Function se3_qs_tdosi_a_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 12)
   End Function

   Friend Sub se3_qs_tdosi_a_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' The old value must be read before y0 is overwritten. The change val - valPrec is then
      ' added to ten more vertices so they move rigidly with y0, while y5, y6, y11 and y12 stay
      ' and y1 is set from y5. Example: y0 = 500, y12 = 300, val = 250 gives a change of 50, so y0
      ' becomes 550 and y2 to y4, y7 to y10 and y13 to y15 rise by 50.
      Dim valPrec As Double = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 12)
      se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 12) + val
      se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 5) + val
      se2_yver(psez, pcon, 15) += (val - valPrec)
      se2_yver(psez, pcon, 14) += (val - valPrec)
      se2_yver(psez, pcon, 13) += (val - valPrec)
      se2_yver(psez, pcon, 10) += (val - valPrec)
      se2_yver(psez, pcon, 9) += (val - valPrec)
      se2_yver(psez, pcon, 8) += (val - valPrec)
      se2_yver(psez, pcon, 7) += (val - valPrec)
      se2_yver(psez, pcon, 4) += (val - valPrec)
      se2_yver(psez, pcon, 3) += (val - valPrec)
      se2_yver(psez, pcon, 2) += (val - valPrec)
   End Sub

   Friend Function se3_qs_tdosi_b_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 15)
   End Function

   Friend Sub se3_qs_tdosi_b_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' y0 stays fixed and the same ten vertices moved by the previous setter drop by the change
      ' instead, which makes y0 - y15 equal val. Example: y0 - y15 = 200 and val = 230 lower each
      ' of them by 30.
      Dim valPrec As Double = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 15)
      se2_yver(psez, pcon, 15) -= (val - valPrec)
      se2_yver(psez, pcon, 14) -= (val - valPrec)
      se2_yver(psez, pcon, 13) -= (val - valPrec)
      se2_yver(psez, pcon, 10) -= (val - valPrec)
      se2_yver(psez, pcon, 9) -= (val - valPrec)
      se2_yver(psez, pcon, 8) -= (val - valPrec)
      se2_yver(psez, pcon, 7) -= (val - valPrec)
      se2_yver(psez, pcon, 4) -= (val - valPrec)
      se2_yver(psez, pcon, 3) -= (val - valPrec)
      se2_yver(psez, pcon, 2) -= (val - valPrec)
   End Sub

   Friend Function se3_qs_tdosi_c_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 14) - se2_zver(psez, pcon, 15)
   End Function

   Friend Sub se3_qs_tdosi_c_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Vertices 9 to 14 move by the change one way and 4 to 8 the other way. z14 is set directly
      ' from z15 and z3 is put val below z2, and neither z15 nor z2 is touched, so they serve as
      ' the fixed ends on the two sides.
      Dim valPrec As Double = se2_zver(psez, pcon, 14) - se2_zver(psez, pcon, 15)
      se2_zver(psez, pcon, 14) = se2_zver(psez, pcon, 15) + val
      se2_zver(psez, pcon, 13) += (val - valPrec)
      se2_zver(psez, pcon, 12) += (val - valPrec)
      se2_zver(psez, pcon, 11) += (val - valPrec)
      se2_zver(psez, pcon, 10) += (val - valPrec)
      se2_zver(psez, pcon, 9) += (val - valPrec)
      se2_zver(psez, pcon, 8) -= (val - valPrec)
      se2_zver(psez, pcon, 7) -= (val - valPrec)
      se2_zver(psez, pcon, 6) -= (val - valPrec)
      se2_zver(psez, pcon, 5) -= (val - valPrec)
      se2_zver(psez, pcon, 4) -= (val - valPrec)
      se2_zver(psez, pcon, 3) = se2_zver(psez, pcon, 2) - val
   End Sub

   Friend Function se3_qs_tdosi_d_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 9) - se2_zver(psez, pcon, 14)
   End Function

   Friend Sub se3_qs_tdosi_d_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' z14 stays, so only the measured difference changes. z9 and z10 take the full change and
      ' z11 and z12 half of it, while z8 and z7 take the full change and z6 and z5 half, in the
      ' opposite direction. Example: a change of 20 lifts z9 and z10 by 20 and z11 and z12 by 10.
      Dim valPrec As Double = se2_zver(psez, pcon, 9) - se2_zver(psez, pcon, 14)
      se2_zver(psez, pcon, 9) += (val - valPrec)
      se2_zver(psez, pcon, 10) += (val - valPrec)
      se2_zver(psez, pcon, 11) += 0.5 * (val - valPrec)
      se2_zver(psez, pcon, 12) += 0.5 * (val - valPrec)
      se2_zver(psez, pcon, 8) -= (val - valPrec)
      se2_zver(psez, pcon, 7) -= (val - valPrec)
      se2_zver(psez, pcon, 6) -= 0.5 * (val - valPrec)
      se2_zver(psez, pcon, 5) -= 0.5 * (val - valPrec)
   End Sub

   Friend Function se3_qs_tdosi_e_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
   End Function

   Friend Sub se3_qs_tdosi_e_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Half the change goes to each side, so the outline widens symmetrically: vertices 0 and 9
      ' to 15 move down and 1 to 8 move up. Example: z0 = -200, z1 = 200, val = 500 gives delta
      ' 50, hence z0 = -250 and z1 = 250.
      Dim delta As Double = (val - (se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0))) / 2.0
      se2_zver(psez, pcon, 0) -= delta
      se2_zver(psez, pcon, 15) -= delta
      se2_zver(psez, pcon, 14) -= delta
      se2_zver(psez, pcon, 13) -= delta
      se2_zver(psez, pcon, 12) -= delta
      se2_zver(psez, pcon, 11) -= delta
      se2_zver(psez, pcon, 10) -= delta
      se2_zver(psez, pcon, 9) -= delta
      se2_zver(psez, pcon, 1) += delta
      se2_zver(psez, pcon, 2) += delta
      se2_zver(psez, pcon, 3) += delta
      se2_zver(psez, pcon, 4) += delta
      se2_zver(psez, pcon, 5) += delta
      se2_zver(psez, pcon, 6) += delta
      se2_zver(psez, pcon, 7) += delta
      se2_zver(psez, pcon, 8) += delta
   End Sub

   Friend Function se3_qs_tdosi_f_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 11) - se2_zver(psez, pcon, 12)
   End Function

   Friend Sub se3_qs_tdosi_f_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' The pairs (11, 12) and (5, 6) are each recentred on their own midpoint and both given the
      ' spacing val, so the two pairs may keep different centres.
      Dim zMed As Double = 0.5 * (se2_zver(psez, pcon, 11) + se2_zver(psez, pcon, 12))
      se2_zver(psez, pcon, 11) = zMed + 0.5 * val
      se2_zver(psez, pcon, 12) = zMed - 0.5 * val
      zMed = 0.5 * (se2_zver(psez, pcon, 5) + se2_zver(psez, pcon, 6))
      se2_zver(psez, pcon, 5) = zMed + 0.5 * val
      se2_zver(psez, pcon, 6) = zMed - 0.5 * val
   End Sub

   Friend Function se3_qs_tdosi_g_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 13) - se2_zver(psez, pcon, 14)
   End Function

   Friend Sub se3_qs_tdosi_g_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' z13 and z7 move by the change while z10 and z4 move by the opposite amount; z14 is left
      ' alone, so the getter then reads val.
      Dim valPrec As Double = se2_zver(psez, pcon, 13) - se2_zver(psez, pcon, 14)
      se2_zver(psez, pcon, 13) += (val - valPrec)
      se2_zver(psez, pcon, 10) -= (val - valPrec)
      se2_zver(psez, pcon, 7) += (val - valPrec)
      se2_zver(psez, pcon, 4) -= (val - valPrec)
   End Sub

   Friend Function se3_qs_tdosi_h_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 14) - se2_yver(psez, pcon, 13)
   End Function

   Friend Sub se3_qs_tdosi_h_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Four pairs get the same spacing: 13, 10, 7 and 4 are placed val below 14, 9, 8 and 3,
      ' which stay.
      se2_yver(psez, pcon, 13) = se2_yver(psez, pcon, 14) - val
      se2_yver(psez, pcon, 10) = se2_yver(psez, pcon, 9) - val
      se2_yver(psez, pcon, 7) = se2_yver(psez, pcon, 8) - val
      se2_yver(psez, pcon, 4) = se2_yver(psez, pcon, 3) - val
   End Sub

   Friend Function se3_qs_l_a_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 5)
   End Function

   Friend Sub se3_qs_l_a_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' y1 is set from y5 as well rather than shifted from its old value, so after this call it
      ' equals y0.
      se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 5) + val
      se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 5) + val
   End Sub

   Friend Function se3_qs_l_b_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 4) - se2_zver(psez, pcon, 5)
   End Function

   Friend Sub se3_qs_l_b_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' z4 and z3 both land val above z5, so they end equal; the lro_d setter below moves the same
      ' vertices.
      se2_zver(psez, pcon, 4) = se2_zver(psez, pcon, 5) + val
      se2_zver(psez, pcon, 3) = se2_zver(psez, pcon, 5) + val
   End Sub

   Friend Function se3_qs_l_c_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 3) - se2_yver(psez, pcon, 4)
   End Function

   Friend Sub se3_qs_l_c_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 4) + val
      se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 4) + val
   End Sub

   Friend Function se3_qs_l_d_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
   End Function

   Friend Sub se3_qs_l_d_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' z1 and z2 both land val above z0; the lro_b setter below moves the same vertices.
      se2_zver(psez, pcon, 1) = se2_zver(psez, pcon, 0) + val
      se2_zver(psez, pcon, 2) = se2_zver(psez, pcon, 0) + val
   End Sub

   Friend Function se3_qs_lro_a_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 5)
   End Function

   Friend Sub se3_qs_lro_a_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' Same as the plain setter for y0 and y1, but the old difference is kept so y2 and y3 shift
      ' by val - valPrec and keep their offset from y0.
      Dim valPrec As Double = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 5)
      se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 5) + val
      se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 5) + val
      se2_yver(psez, pcon, 2) += (val - valPrec)
      se2_yver(psez, pcon, 3) += (val - valPrec)
   End Sub

   Friend Function se3_qs_lro_b_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
   End Function

   Friend Sub se3_qs_lro_b_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      se2_zver(psez, pcon, 1) = se2_zver(psez, pcon, 0) + val
      se2_zver(psez, pcon, 2) = se2_zver(psez, pcon, 0) + val
   End Sub

   Friend Function se3_qs_lro_c_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_yver(psez, pcon, 1) - se2_yver(psez, pcon, 2)
   End Function

   Friend Sub se3_qs_lro_c_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      ' y2 and y3 are both placed val below y1, which stays.
      se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 1) - val
      se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 1) - val
   End Sub

   Friend Function se3_qs_lro_d_(psez As Integer, Optional pcon As Integer = 0) As Double
      Return se2_zver(psez, pcon, 4) - se2_zver(psez, pcon, 5)
   End Function

   Friend Sub se3_qs_lro_d_imp(val As Double, psez As Integer, Optional pcon As Integer = 0)
      se2_zver(psez, pcon, 4) = se2_zver(psez, pcon, 5) + val
      se2_zver(psez, pcon, 3) = se2_zver(psez, pcon, 5) + val
   End Sub

   Friend Sub ln3_aggiungi_concio(psez0 As Integer, psez1 As Integer, Optional lar As Double = 400.0)
      ' The new segment is numbered from the current count, and its end station lies lar past the
      ' current last one, 400 when no length is passed.
      ln2_descr(ln2_ninter) = String.Format("Concio {0}", ln2_ninter + 1)
      ln2_punse1(ln2_ninter) = psez0
      ln2_punse2(ln2_ninter) = psez1
      ln2_progr(ln2_ninter + 1) = ln2_progr(ln2_ninter) + lar
      ln2_prognot(ln2_ninter + 1) = TipoProgressiva.Normale
      ln2_ninter = ln2_ninter + 1
   End Sub

   ''' <summary>
   ''' Splits the segment containing station x at x and returns whether it did. It refuses at 100
   ''' segments, when x lies in no segment (negative index), when x is closer than 1.0 to either
   ''' end, when the end sections fail the compatibility test, or when a new section is needed and
   ''' 15 already exist.
   ''' </summary>
   Friend Function ln3_inserisci_concio(x As Double) As Boolean
      If ln2_ninter >= 100 Then
         Return False
      End If
      Dim iConc As Integer = ln3_intervallo_da_x_(x, 0)
      If iConc < 0 Then
         Return False
      End If
      Dim iSez As Integer
      Dim x0 As Double = ln2_progr(iConc)
      Dim x1 As Double = ln2_progr(iConc + 1)
      If x - x0 < 1.0 OrElse x1 - x < 1.0 Then
         Return False
      End If
      If Not se3_sezioni_compatibili_(ln2_punse1(iConc), ln2_punse2(iConc)) Then
         Return False
      End If
      iSez = 0
      ' Equal end sections let the cut reuse that section; otherwise an intermediate section is
      ' computed at x from the two ends into slot se2_nro, and the count grows only after that
      ' slot is filled.
      If ln2_punse1(iConc) = ln2_punse2(iConc) Then
         iSez = ln2_punse1(iConc)
      Else
         If se2_nro >= 15 Then
            Return False
         End If
         se3_calcola_sezione_intermedia_(se2_nro, x, ln2_punse1(iConc), x0, ln2_punse2(iConc), x1)
         iSez = se2_nro
         se2_nro = se2_nro + 1
      End If
      ' The overload below inserts the first piece at iConc with length x - x0, moving the
      ' original segment to iConc + 1 starting at x; it is then passed the remaining length and
      ' gets the new section as its start. Example: a segment from 400 to 800 cut at 550 gives a
      ' new segment 400 to 550, and 250 is passed for the old one.
      ln3_inserisci_concio(iConc, ln2_punse1(iConc), iSez, x - x0)
      ln3_imposta_lun(iConc + 1, x1 - x)
      ln2_punse1(iConc + 1) = iSez
      Return True
   End Function

   Friend Sub ln3_inserisci_concio(pconc As Integer, psez0 As Integer, psez1 As Integer, Optional lar As Double = 400.0)
      ' Copying runs top down so nothing is overwritten before it moves. The station loop goes one
      ' entry further, and each shifted station gains lar, so the new segment spans progr(pconc)
      ' to progr(pconc) + lar. Example: stations 0, 400, 800 with pconc = 1 and lar = 150 become
      ' 0, 400, 550, 950.
      For i As Integer = ln2_ninter To pconc + 1 Step -1
         ln2_descr(i) = ln2_descr(i - 1)
         ln2_punse1(i) = ln2_punse1(i - 1)
         ln2_punse2(i) = ln2_punse2(i - 1)
      Next
      For i As Integer = ln2_ninter + 1 To pconc + 1 Step -1
         ln2_progr(i) = ln2_progr(i - 1) + lar
         ln2_prognot(i) = ln2_prognot(i - 1)
      Next
      ln2_descr(pconc) = String.Format("Concio {0}", pconc + 1)
      ln2_punse1(pconc) = psez0
      ln2_punse2(pconc) = psez1
      ' The flag of the old start station was already copied to pconc + 1 with the old segment, so
      ' only the new segment's start is marked Normale.
      ln2_prognot(pconc) = TipoProgressiva.Normale
      ln2_ninter = ln2_ninter + 1
   End Sub

   Friend Sub ln3_elimina_concio(pconc As Integer)
      ' Segment data closes the gap over pconc, and the station loop drops station pconc while
      ' keeping the others' positions, so the previous segment grows over the removed span.
      ' Removing segment 0 moves the beam start to the old progr(1). Example: stations 0, 400,
      ' 800, 1200 with pconc = 1 become 0, 800, 1200.
      For i As Integer = pconc To ln2_ninter - 2
         ln2_descr(i) = ln2_descr(i + 1)
         ln2_punse1(i) = ln2_punse1(i + 1)
         ln2_punse2(i) = ln2_punse2(i + 1)
      Next
      For i As Integer = pconc To ln2_ninter - 1
         ln2_progr(i) = ln2_progr(i + 1)
         ln2_prognot(i) = ln2_prognot(i + 1)
      Next
      ln2_ninter = ln2_ninter - 1
   End Sub

   ''' <summary>
   ''' Numbers shown are 1-based; with desc the stored description follows in brackets, or, when it
   ''' is empty, the 1-based numbers of the two end sections.
   ''' </summary>
   Friend Function ln3_nome_concio_(pconc As Integer, desc As Boolean) As String
      If desc Then
         If ln2_descr(pconc).Length > 0 Then
            Return String.Format("Concio {0} ({1})", pconc + 1, ln2_descr(pconc))
         End If
         Return String.Format("Concio {0} (sez. {1} - sez. {2})", pconc + 1, ln2_punse1(pconc) + 1, ln2_punse2(pconc) + 1)
      End If
      Return String.Format("Concio {0}", pconc + 1)
   End Function

   Friend Function ln3_etichetta_concio_(pconc As Integer) As String
      If ln2_descr(pconc).Length > 0 Then
         Return String.Format("{0}) {1}", pconc + 1, ln2_descr(pconc))
      End If
      Return String.Format("Concio {0}", pconc + 1)
   End Function

   Friend Sub ln3_estremi_x_intera_trave(ByRef x0 As Double, ByRef x1 As Double)
      x0 = ln2_progr(0)
      x1 = ln2_progr(ln2_ninter)
   End Sub

   ''' <summary>
   ''' Starts from segment 0 and widens with each later one, so at least one segment must exist; the
   ''' ByRef outputs serve as the running extremes.
   ''' </summary>
   Friend Sub ln3_estremi_y(gcom As Boolean, ByRef y0 As Double, ByRef y1 As Double)
      ln3_estremi_y(0, gcom, y0, y1)
      Dim yMin As Double, yMax As Double
      For i As Integer = 1 To ln2_ninter - 1
         ln3_estremi_y(i, gcom, yMin, yMax)
         y0 = Math.Min(y0, yMin)
         y1 = Math.Max(y1, yMax)
      Next
   End Sub

   Friend Sub ln3_estremi_z(gcom As Boolean, ByRef z0 As Double, ByRef z1 As Double)
      ln3_estremi_z(0, gcom, z0, z1)
      Dim zMin As Double, zMax As Double
      For i As Integer = 1 To ln2_ninter - 1
         ln3_estremi_z(i, gcom, zMin, zMax)
         z0 = Math.Min(z0, zMin)
         z1 = Math.Max(z1, zMax)
      Next
   End Sub

   Friend Sub ln3_estremi_zy(gcom As Boolean, ByRef p0 As MideVan.G2dPunto, ByRef p1 As MideVan.G2dPunto)
      ' With no segments both corners are the origin. Otherwise x holds the z bounds and y the y
      ' bounds, taken over both end sections of every segment.
      If ln2_ninter <= 0 Then
         p0 = MideVan.G2dPunto.Zero
         p1 = MideVan.G2dPunto.Zero
         Return
      End If
      If gcom Then
         p0.x = Math.Min(se2_zmiA(ln2_punse1(0)), se2_zmiA(ln2_punse2(0)))
         p0.y = Math.Min(se2_ymiA(ln2_punse1(0)), se2_ymiA(ln2_punse2(0)))
         p1.x = Math.Max(se2_zmaA(ln2_punse1(0)), se2_zmaA(ln2_punse2(0)))
         p1.y = Math.Max(se2_ymaA(ln2_punse1(0)), se2_ymaA(ln2_punse2(0)))
         For i As Integer = 1 To ln2_ninter - 1
            p0.x = Math.Min(Math.Min(se2_zmiA(ln2_punse1(i)), se2_zmiA(ln2_punse2(i))), p0.x)
            p0.y = Math.Min(Math.Min(se2_ymiA(ln2_punse1(i)), se2_ymiA(ln2_punse2(i))), p0.y)
            p1.x = Math.Max(Math.Max(se2_zmaA(ln2_punse1(i)), se2_zmaA(ln2_punse2(i))), p1.x)
            p1.y = Math.Max(Math.Max(se2_ymaA(ln2_punse1(i)), se2_ymaA(ln2_punse2(i))), p1.y)
         Next
      Else
         p0.x = Math.Min(se2_zmiG(ln2_punse1(0)), se2_zmiG(ln2_punse2(0)))
         p0.y = Math.Min(se2_ymiG(ln2_punse1(0)), se2_ymiG(ln2_punse2(0)))
         p1.x = Math.Max(se2_zmaG(ln2_punse1(0)), se2_zmaG(ln2_punse2(0)))
         p1.y = Math.Max(se2_ymaG(ln2_punse1(0)), se2_ymaG(ln2_punse2(0)))
         For i As Integer = 1 To ln2_ninter - 1
            p0.x = Math.Min(Math.Min(se2_zmiG(ln2_punse1(i)), se2_zmiG(ln2_punse2(i))), p0.x)
            p0.y = Math.Min(Math.Min(se2_ymiG(ln2_punse1(i)), se2_ymiG(ln2_punse2(i))), p0.y)
            p1.x = Math.Max(Math.Max(se2_zmaG(ln2_punse1(i)), se2_zmaG(ln2_punse2(i))), p1.x)
            p1.y = Math.Max(Math.Max(se2_ymaG(ln2_punse1(i)), se2_ymaG(ln2_punse2(i))), p1.y)
         Next
      End If
   End Sub

   ' Side view extent of the whole beam: p0 holds the start abscissa and the lowest y, p1 the
   ' end abscissa and the highest y.
   Friend Sub ln3_estremi_xy(gcom As Boolean, ByRef p0 As MideVan.G2dPunto, ByRef p1 As MideVan.G2dPunto)
      ln3_estremi_x_intera_trave(p0.x, p1.x)
      ln3_estremi_y(gcom, p0.y, p1.y)
   End Sub

   ' The same for segment pconc.
   Friend Sub ln3_estremi_xy(pconc As Integer, gcom As Boolean, ByRef p0 As MideVan.G2dPunto, ByRef p1 As MideVan.G2dPunto)
      ln3_estremi_x_intervallo(pconc, p0.x, p1.x)
      ln3_estremi_y(pconc, gcom, p0.y, p1.y)
   End Sub

   Friend Sub ln3_estremi_x_intervallo(pconc As Integer, ByRef x0 As Double, ByRef x1 As Double)
      x0 = ln2_progr(pconc)
      x1 = ln2_progr(pconc + 1)
   End Sub

   ''' <summary>
   ''' The extent comes from the two end sections alone, gcom choosing the se2_*A or se2_*G bounds.
   ''' </summary>
   Friend Sub ln3_estremi_y(pconc As Integer, gcom As Boolean, ByRef y0 As Double, ByRef y1 As Double)
      If gcom Then
         y0 = Math.Min(se2_ymiA(ln2_punse1(pconc)), se2_ymiA(ln2_punse2(pconc)))
         y1 = Math.Max(se2_ymaA(ln2_punse1(pconc)), se2_ymaA(ln2_punse2(pconc)))
      Else
         y0 = Math.Min(se2_ymiG(ln2_punse1(pconc)), se2_ymiG(ln2_punse2(pconc)))
         y1 = Math.Max(se2_ymaG(ln2_punse1(pconc)), se2_ymaG(ln2_punse2(pconc)))
      End If
   End Sub

   Friend Sub ln3_estremi_z(pconc As Integer, gcom As Boolean, ByRef z0 As Double, ByRef z1 As Double)
      If gcom Then
         z0 = Math.Min(se2_zmiA(ln2_punse1(pconc)), se2_zmiA(ln2_punse2(pconc)))
         z1 = Math.Max(se2_zmaA(ln2_punse1(pconc)), se2_zmaA(ln2_punse2(pconc)))
      Else
         z0 = Math.Min(se2_zmiG(ln2_punse1(pconc)), se2_zmiG(ln2_punse2(pconc)))
         z1 = Math.Max(se2_zmaG(ln2_punse1(pconc)), se2_zmaG(ln2_punse2(pconc)))
      End If
   End Sub
End Class
