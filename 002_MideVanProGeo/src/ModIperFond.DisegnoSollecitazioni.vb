' Draws on a CAD drawing the forces and moments acting at the foundation's action point for the
' selected case and action, in three views: plan XY, elevation XZ and side ZY. The resultant
' either comes from the capacity totals or is the case's own action values. In the second case the
' self-weight of foundation and subfoundation and the hydraulic uplift are computed as separate
' point/vector pairs and drawn as extra gray and blue arrows in the XZ and ZY views. Every arrow
' size scales with the mean plan footprint. The selection indices, offsets and styles come from
' class fields that must be set before the call.
Imports [IS].Omnia.Base
Imports [IS].Omnia.Base.UtilityDB

Partial Public NotInheritable Class ModIperFond
   Inherits ModModello

#Region "Attributi"

#End Region

#Region "Elementi Privati"

   ''' <summary>
   ''' Each drawn component is skipped when zero; labels always show the absolute value, and the
   ''' sign only sets the arrow's direction.
   ''' </summary>
   Private Sub DisegnaSollecitazioni(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

      ' A negative case or action index means nothing is selected, so nothing is drawn.
      If m_ddi_icas < 0 OrElse m_ddi_isol < 0 Then Return
      Dim opz_testo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      ' The reference size is the mean of the two footprint dimensions. For example, 3 and 2 give
      ' dr = 2.5, so main arrows are 0.5 long, self-weight and uplift arrows 0.25, and the circle
      ' radius is m_ddi_psin * 2.5.
      Dim dr As Double = 0.5 * (m_d.Fondazione.IngombroPianoPosaX() _
                                + m_d.Fondazione.IngombroPianoPosaY())
      Dim pu As G3dPunto = m_d.Fondazione.PuntoSollecitazioni()
      Dim sol As SdcSestettoSol = Nothing
      ' These stay at their default values unless the matching contribution is computed below, so
      ' the later Modulo and w tests skip them.
      Dim pu_pp_fondaz As New G3dPunto() : Dim pu_pp_sottof As New G3dPunto() : Dim pu_sps_idraul As New G3dPunto()
      Dim f_pp_fondaz As New G3dVettore() : Dim f_pp_sottof As New G3dVettore() : Dim f_sps_idraul As New G3dVettore()

      If m_o.DisSolTotali Then
         ' In totals mode the third argument is the negation of m_ddi_nondr, and no separate
         ' self-weight or uplift arrows are produced.
         sol = SollecitazioniTotaliCapPort(m_ddi_icas, m_ddi_isol, Not m_ddi_nondr)
      Else
         ' Here sol keeps only the case's own values; the self-weight and uplift contributions are
         ' not added to it but only drawn beside it.
         sol = m_d(m_ddi_icas).SolValori(m_ddi_isol)
         If m_d(m_ddi_icas).AggiungiPesoProprioFondazione Then
            SollecitazionePesoProprioFondazione(m_ddi_icas, m_d(m_ddi_icas).EffettoPesoProprio, pu_pp_fondaz, f_pp_fondaz)
         End If
         If m_d(m_ddi_icas).AggiungiPesoProprioSottofondo Then
            SollecitazionePesoProprioSottofondo(m_ddi_icas, m_d(m_ddi_icas).EffettoPesoProprio, pu_pp_sottof, f_pp_sottof)
         End If
         If Not m_ddi_nondr Then
            ' The uplift is computed with an undefined effect type, independent of the case's
            ' self-weight effect.
            SollecitazioneSottospintaIdraulica(m_ddi_icas, ModIperFond.ModTipoEffetto.Indefinito, pu_sps_idraul, f_sps_idraul)
            ' With u and v cleared only the vertical part remains, so both side views draw it as a
            ' purely vertical arrow.
            f_sps_idraul.u = 0 : f_sps_idraul.v = 0  'la sottospinta va messa a z costante travasandolo dalla pressione
         End If
      End If

      'disegno forze nel punto delle sollecitazioni: nel piano XY
      dis.Stili.AttivaStileTratto(1)
      ' Line and hatch styles are reset before the circle so that the marker does not inherit
      ' earlier settings.
      dis.Stili.AttivaStileRetino(0)
      With dis
         'cerchio 
         .AggiungiCerchio(New G2dPunto(pu.x, pu.y), m_ddi_psin * dr)
         ' For example, NorX = -12 gives a vector of (0.2 * dr, 0) that is flipped to point along
         ' -x, with the label "12" below it.
         If sol.NorX <> 0 Then  ' x
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(pu.x, pu.y)
            Dim vec As New G2dVettore((0.2 * dr), 0)
            If sol.NorX < 0 Then vec *= -1
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorX), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SottoCentro)
         End If
         If sol.NorY <> 0 Then  ' y
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(pu.x, pu.y)
            Dim vec As New G2dVettore(0, (0.2 * dr))
            If sol.NorY < 0 Then vec *= -1
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorY), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SopraCentro)
         End If
      End With
      'disegno forze nel punto delle sollecitazioni: nel piano XZ
      dis.Stili.AttivaStileTratto(1)
      ' In the XZ view the vertical drawing coordinate is z shifted by m_ddi_pv_dy, which places
      ' this view apart from the plan.
      dis.Stili.AttivaStileRetino(0)
      With dis
         'cerchio 
         .AggiungiCerchio(New G2dPunto(pu.x, pu.z + m_ddi_pv_dy), m_ddi_psin * dr)
         If sol.NorX <> 0 Then  ' x
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(pu.x, pu.z + m_ddi_pv_dy)
            Dim vec As New G2dVettore((0.2 * dr), 0)
            If sol.NorX < 0 Then vec *= -1
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorX), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SottoCentro)
         End If
         If sol.NorZ <> 0 Then  ' z: lato quota della fondazione: punta verso l'interno
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(pu.x, pu.z + m_ddi_pv_dy)
            Dim vec As New G2dVettore(0, (0.2 * dr))
            ' For a negative NorZ the start moves to the tip and the vector is reversed, so the
            ' arrow runs down onto the point. With co = (x, z') and vec = (0, 0.5) it becomes from
            ' (x, z'+0.5) along (0, -0.5). A positive NorZ starts at the point and goes up.
            If sol.NorZ < 0 Then co += vec : vec *= -1
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorZ), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SopraCentro)
         End If
         If sol.MomY <> 0 Then  ' my: lato quota
            dis.Stili.AttivaStileTratto(m_stt_sol)
            Dim co As New G2dPunto(pu.x, pu.z + m_ddi_pv_dy)
            ' p1, p2 and p3 lie at radius 0.2 * dr on +x, at 45 degrees and on +y, so the arc is a
            ' quarter circle in the first quadrant around the point.
            Dim p1 As G2dPunto = co.Traslato(0.2 * dr, 0)
            Dim p2 As G2dPunto = co + (New G2dVettore(0.2 * dr, 0)).Ruotato(System.Math.PI / 4.0)
            Dim p3 As G2dPunto = co.Traslato(0, 0.2 * dr)
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.MomY), _
                                                                UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiArco(p1, p2, p3)
            dis.Stili.AttivaStileVettore(m_sve_sol)
            ' The sign picks the arc end that carries the arrowhead: a negative moment puts it at
            ' p3 pointing along -x, and a positive one puts it at p1 pointing along -y.
            If sol.MomY < 0 Then
               .AggiungiVettore(p3, (-1.0 * G2dVettore.VersoreIx), _
                  False, String.Empty, G2d.Allineamento.SopraCentro, testo)
            Else
               .AggiungiVettore(p1, (-1.0 * G2dVettore.VersoreJy), _
                  False, String.Empty, G2d.Allineamento.SopraCentro, testo)
            End If
            ' The moment value is also written at the middle of the arc with its own text style.
            dis.Stili.AttivaStileTesto(m_ste_sol)
            .AggiungiTesto(p2, testo, 0.0, G2d.Allineamento.Centrato)
         End If
      End With

      ' The separate contributions exist only in component mode, because in totals mode they were
      ' never computed.
      If Not m_o.DisSolTotali Then
         'disegno forze di PP_fondazione nel punto
         If f_pp_fondaz.Modulo > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co_pp As New G2dPunto(pu_pp_fondaz.x, pu_pp_fondaz.z + m_ddi_pv_dy)
            ' The XZ projection keeps u and w. The length is then forced to 0.1 * dr, so every
            ' self-weight arrow has the same size whatever its magnitude, and only the label
            ' reports |w|.
            Dim vec_pp As New G2dVettore(f_pp_fondaz.u, f_pp_fondaz.w)
            vec_pp.Modulo = 0.1 * dr
            Dim testo_pp As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_pp_fondaz.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)

            ' The empty argument keeps its default, and gray sets these arrows apart from the main
            ' action arrows.
            dis.AggiungiVettore(co_pp, vec_pp, True, testo_pp, G2d.Allineamento.SopraCentro, , System.Drawing.Color.Gray)

         End If
         'disegno forze di pp_sottofondazione nel punto
         If f_pp_sottof.Modulo > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co_pp As New G2dPunto(pu_pp_sottof.x, pu_pp_sottof.z + m_ddi_pv_dy)
            Dim vec_pp As New G2dVettore(f_pp_sottof.u, f_pp_sottof.w)
            vec_pp.Modulo = 0.1 * dr
            Dim testo_pp As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_pp_sottof.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)

            dis.AggiungiVettore(co_pp, vec_pp, True, testo_pp, G2d.Allineamento.SopraCentro, , System.Drawing.Color.Gray)

         End If
         'disegno sottospinta idraulica come se fosse peso proprio
         If f_sps_idraul.w > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co_sps_idr As New G2dPunto(pu_sps_idraul.x, pu_sps_idraul.z + m_ddi_pv_dy)
            Dim vec_sps_idr As New G2dVettore(f_sps_idraul.u, f_sps_idraul.w)
            vec_sps_idr.Modulo = 0.1 * dr
            Dim testo_sps_idr As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_sps_idraul.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            dis.AggiungiVettore(co_sps_idr, vec_sps_idr, False, testo_sps_idr, G2d.Allineamento.SottoCentro, , System.Drawing.Color.Blue)
         End If
      End If

      'disegno forze nel punto delle sollecitazioni: nel piano ZY
      dis.Stili.AttivaStileTratto(1)
      dis.Stili.AttivaStileRetino(0)
      With dis
         'cerchio 
         .AggiungiCerchio(New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu.y), pu.z + m_ddi_pl_dy), m_ddi_psin * dr)
         If sol.NorY <> 0 Then  ' y
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu.y), pu.z + m_ddi_pl_dy)
            Dim vec As New G2dVettore((0.2 * dr), 0)
            ' Because of the mirroring, a positive NorY needs an arrow pointing left on the
            ' drawing.
            If sol.NorY > 0 Then vec *= -1 ' il verso va in senso concorde con l'asse Y del modello
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorY), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SottoCentro)
         End If
         If sol.NorZ <> 0 Then  ' z: lato quota della fondazione: punta verso l'interno
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu.y), pu.z + m_ddi_pl_dy)
            Dim vec As New G2dVettore(0, (0.2 * dr))
            ' The NorZ handling is the same as in the XZ view, with the label placed below instead
            ' of above.
            If sol.NorZ < 0 Then co += vec : vec *= -1
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.NorZ), UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiVettore(co, vec, True, testo, G2d.Allineamento.SottoCentro)
         End If
         ' The moment about X uses the same arc construction and arrowhead choice as the moment
         ' about Y in the XZ view.
         If sol.MomX <> 0 Then  ' mx: lato quota
            dis.Stili.AttivaStileTratto(m_stt_sol)
            Dim co As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu.y), pu.z + m_ddi_pl_dy)
            Dim p1 As G2dPunto = co.Traslato(0.2 * dr, 0)
            Dim p2 As G2dPunto = co + (New G2dVettore(0.2 * dr, 0)).Ruotato(System.Math.PI / 4)
            Dim p3 As G2dPunto = co.Traslato(0, 0.2 * dr)
            Dim testo As String = ind.UMConvenzioni.TestoNumero(Math.Abs(sol.MomX), _
                                                                UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)
            .AggiungiArco(p1, p2, p3)
            dis.Stili.AttivaStileVettore(m_sve_sol)
            If sol.MomX < 0 Then
               .AggiungiVettore(p3, (-1.0 * G2dVettore.VersoreIx), _
                  False, String.Empty, G2d.Allineamento.SopraCentro, testo)
            Else
               .AggiungiVettore(p1, (-1.0 * G2dVettore.VersoreJy), _
                  False, String.Empty, G2d.Allineamento.SopraCentro, testo)
            End If
            dis.Stili.AttivaStileTesto(m_ste_sol)
            .AggiungiTesto(p2, testo, 0.0, G2d.Allineamento.Centrato)
         End If
      End With
      ' Each contribution's own application point is mapped with the same mirrored formula as the
      ' main point.
      If Not m_o.DisSolTotali Then
         'disegno forze di PP_fondazione nel punto
         If f_pp_fondaz.Modulo > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co_pp As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu_pp_fondaz.y), pu_pp_fondaz.z + m_ddi_pl_dy)
            ' v is negated to follow the mirrored horizontal axis, while w stays vertical.
            Dim vec_pp As New G2dVettore(-1 * f_pp_fondaz.v, f_pp_fondaz.w)
            vec_pp.Modulo = 0.1 * dr
            Dim testo_pp As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_pp_fondaz.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)

            dis.AggiungiVettore(co_pp, vec_pp, True, testo_pp, G2d.Allineamento.SopraCentro, , System.Drawing.Color.Gray)

         End If
         'disegno forze di pp_sottofondazione nel punto
         If f_pp_sottof.Modulo > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            Dim co_pp As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu_pp_sottof.y), pu_pp_sottof.z + m_ddi_pl_dy)
            Dim vec_pp As New G2dVettore(-1 * f_pp_sottof.v, f_pp_sottof.w)
            vec_pp.Modulo = 0.1 * dr
            Dim testo_pp As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_pp_sottof.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)

            dis.AggiungiVettore(co_pp, vec_pp, True, testo_pp, G2d.Allineamento.SopraCentro, , System.Drawing.Color.Gray)

         End If
         'disegno sottospinta idraulica come se fosse peso proprio
         If f_sps_idraul.w > 0 Then
            dis.Stili.AttivaStileVettore(m_sve_sol)
            ' The uplift keeps the mirrored mapping; since u and v were cleared, its vector is
            ' vertical and the negation has no effect.
            Dim co_sps_idr As New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - pu_sps_idraul.y), pu_sps_idraul.z + m_ddi_pl_dy)
            Dim vec_sps_idr As New G2dVettore(-1 * f_sps_idraul.v, f_sps_idraul.w)
            vec_sps_idr.Modulo = 0.1 * dr
            Dim testo_sps_idr As String = ind.UMConvenzioni.TestoNumero(Math.Abs(f_sps_idraul.w), _
                                                                   UMisConvenzioni.Tipologia.Forze, opz_testo.OpzioniNumero)

            ' As in the XZ view, uplift is drawn in blue with its label below.
            dis.AggiungiVettore(co_sps_idr, vec_sps_idr, False, testo_sps_idr, G2d.Allineamento.SottoCentro, , System.Drawing.Color.Blue)

         End If
      End If
   End Sub

#End Region
End Class
