' Draws the foundation of the model, and its optional underlayer (sottofondo), into a CAD drawing
' as three projections. The first uses model x–y. The second uses x–z shifted up by m_ddi_pv_dy.
' The third uses y–z, where drawing x is m_ddi_pl_x1 + (m_ddi_pl_y0 - y), mirroring y about
' m_ddi_pl_y0, and z is shifted by m_ddi_pl_dy. Geometry comes from m_d.Fondazione, either as four
' corner points for a rectangular shape or as a centre and a diameter for a circular one. Each
' outline is added right after activating a line and hatch style on dis.Stili, because every
' Aggiungi call draws with whatever style was last activated; dimensions and elevation markers
' follow, and the rectangle's rotation axis and angle decide which of these each view receives.
' Nothing is drawn unless both m_ddi_icas and m_ddi_isol are non-negative and the shape is
' Rettangolare or Circolare.
Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

    ''' <summary>
    ''' Reads the view offsets m_ddi_pv_dy, m_ddi_pl_x1, m_ddi_pl_y0, m_ddi_pl_dy and m_ddi_lrif,
    ''' plus the style handles m_stt_*, m_sre_*, m_squ_qpr and m_ste_qse, but never assigns them, so
    ''' they must already hold meaningful values on entry. ind is used only for its unit
    ''' conventions, which format the elevation labels.
    ''' </summary>
    Private Sub DisegnaFondazione(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

        ' Two guards: a negative m_ddi_icas skips the whole body, and a negative m_ddi_isol
        ' returns at once. A shape that matches neither Case below falls through the Select and
        ' adds nothing to the drawing.
        If m_ddi_icas >= 0 Then

            If m_ddi_isol < 0 Then Exit Sub

            ' oz is used only for its number options, passed to TestoNumero for every elevation
            ' label in both shapes.
            Dim oz As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            Select Case m_d.Fondazione.Forma

                ' Rectangular case. The four corner arrays are read at indices 0 to 3. Corners 0
                ' and 1 give the left and right x in the x–z view, and corners 3 and 0 give the
                ' mirrored positions in the y–z view. Each corner's z is its own level, so a
                ' tilted base shows up as corners with different z.
                Case G2d.Forma.Rettangolare

                    Dim aPuntiS As G3dPunto()
                    Dim v2dS As G2dPoligono
                    Dim v2d As G2dPoligono
                    Dim a3d As G3dPunto()

                    ' The underlayer is drawn only when SottofondoAttivo is set. Its outline in
                    ' every view comes from RetPuntiSottofondo, and its thickness is
                    ' SottofondoAltezza.
                    If (m_d.Fondazione.SottofondoAttivo = True) Then

                        'Disegno sottofondo in sezione trasversale
                        aPuntiS = m_d.Fondazione.RetPuntiSottofondo()
                        ' The x–y outline keeps the four underlayer corners as they are and simply
                        ' drops their z.
                        v2dS = New G2dPoligono(4)
                        v2dS.Vertice(0) = New G2dPunto(aPuntiS(0).x, aPuntiS(0).y)
                        v2dS.Vertice(1) = New G2dPunto(aPuntiS(1).x, aPuntiS(1).y)
                        v2dS.Vertice(2) = New G2dPunto(aPuntiS(2).x, aPuntiS(2).y)
                        v2dS.Vertice(3) = New G2dPunto(aPuntiS(3).x, aPuntiS(3).y)
                        ' Styles are state on dis.Stili, so they are reactivated before every
                        ' polygon; an earlier dimension or marker call may have switched the
                        ' active style in between.
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)

                        'Quotatura disegno sottofondo trasversale
                        dis.Stili.AttivaStileQuota(m_squ_qpr)
                        dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(0).Traslato(0, m_d.Fondazione.SottofondoFuoriuscita), v2dS.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        dis.AggiungiQuota(v2dS.Vertice(3).Traslato(0, -m_d.Fondazione.SottofondoFuoriuscita), v2dS.Vertice(3), v2dS.Vertice(3).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                        dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(0).Traslato(m_d.Fondazione.SottofondoFuoriuscita, 0), v2dS.Vertice(0).Traslato(0, -40), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        dis.AggiungiQuota(v2dS.Vertice(1).Traslato(-m_d.Fondazione.SottofondoFuoriuscita, 0), v2dS.Vertice(1), v2dS.Vertice(1).Traslato(0, -40), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                        'Disegno sottofondo in pianta
                        v2dS = New G2dPoligono(4)
                        ' x–z view of the underlayer: the bottom edge joins corners 0 and 1 at
                        ' their own z plus m_ddi_pv_dy, and the top edge is that bottom raised by
                        ' SottofondoAltezza. When the two corners differ in z, the band is a
                        ' parallelogram that follows the slope rather than a rectangle.
                        v2dS.Vertice(0) = New G2dPunto(aPuntiS(0).x, aPuntiS(0).z + m_ddi_pv_dy)
                        v2dS.Vertice(1) = New G2dPunto(aPuntiS(1).x, aPuntiS(1).z + m_ddi_pv_dy)
                        v2dS.Vertice(2) = v2dS.Vertice(1).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        v2dS.Vertice(3) = v2dS.Vertice(0).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)

                        'Quotatura disegno sottofondo in pianta
                        If m_d.Fondazione.RetAsseRotazione = G2d.AsseCartesiano.Nessuno OrElse m_d.Fondazione.RetAngoloRotazione = 0 Then
                            dis.Stili.AttivaStileQuota(m_squ_qpr)
                            dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(3), v2dS.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        ElseIf m_d.Fondazione.RetAsseRotazione = G2d.AsseCartesiano.AsseY Then
                            If m_d.Fondazione.RetAngoloRotazione > 0 Then
                                dis.Stili.AttivaStileQuota(m_squ_qpr)
                                dis.AggiungiQuota(v2dS.Vertice(2), v2dS.Vertice(1), v2dS.Vertice(1).Traslato(40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            Else
                                dis.Stili.AttivaStileQuota(m_squ_qpr)
                                dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(3), v2dS.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            End If
                        End If

                        'Disegno spallette laterali del sottofondo
                        If aPuntiS(3).z < aPuntiS(0).z Then
                            v2dS = New G2dPoligono(4)
                            v2dS.Vertice(0) = New G2dPunto(aPuntiS(0).x, aPuntiS(0).z + m_ddi_pv_dy)
                            v2dS.Vertice(1) = New G2dPunto(aPuntiS(1).x, aPuntiS(1).z + m_ddi_pv_dy)
                            v2dS.Vertice(2) = New G2dPunto(aPuntiS(2).x, aPuntiS(2).z + m_ddi_pv_dy)
                            v2dS.Vertice(3) = New G2dPunto(aPuntiS(3).x, aPuntiS(3).z + m_ddi_pv_dy)
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                            dis.Stili.AttivaStileRetino(m_sre_sot)
                            dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)
                        ElseIf aPuntiS(3).z > aPuntiS(0).z Then
                            v2dS = New G2dPoligono(4)
                            v2dS.Vertice(0) = New G2dPunto(aPuntiS(0).x, aPuntiS(0).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pv_dy)
                            v2dS.Vertice(1) = New G2dPunto(aPuntiS(1).x, aPuntiS(1).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pv_dy)
                            v2dS.Vertice(2) = New G2dPunto(aPuntiS(2).x, aPuntiS(2).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pv_dy)
                            v2dS.Vertice(3) = New G2dPunto(aPuntiS(3).x, aPuntiS(3).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pv_dy)
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                            dis.Stili.AttivaStileRetino(m_sre_sot)
                            dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)
                        End If

                        'Disegno sottofondo in vista laterale
                        v2dS = New G2dPoligono(4)
                        ' y–z view: drawing x = m_ddi_pl_x1 + (m_ddi_pl_y0 - y), so larger y lands
                        ' further left. With m_ddi_pl_x1 = 500 and m_ddi_pl_y0 = 100, a corner at
                        ' y = 30 maps to x = 570 and one at y = 80 maps to x = 520. Vertex 0 comes
                        ' from corner 3 and vertex 1 from corner 0, and the top edge is raised by
                        ' SottofondoAltezza.
                        v2dS.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(3).y), aPuntiS(3).z + m_ddi_pl_dy)
                        v2dS.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(0).y), aPuntiS(0).z + m_ddi_pl_dy)
                        v2dS.Vertice(2) = v2dS.Vertice(1).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        v2dS.Vertice(3) = v2dS.Vertice(0).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)

                        ' Only a nonzero angle about x puts the thickness dimension in this view,
                        ' which is the one rotated case that got none in the x–z view.
                        If m_d.Fondazione.RetAsseRotazione = G2d.AsseCartesiano.AsseX AndAlso m_d.Fondazione.RetAngoloRotazione <> 0 Then
                            dis.Stili.AttivaStileQuota(m_squ_qpr)
                            dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(3), v2dS.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        End If

                        ' Same extra-face rule as in the x–z view, but it compares corners 1 and 0
                        ' and places all four corners through the mirrored y–z mapping, raised by
                        ' SottofondoAltezza when corner 1 is higher.
                        If aPuntiS(1).z < aPuntiS(0).z Then
                            v2dS = New G2dPoligono(4)
                            v2dS.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(3).y), aPuntiS(3).z + m_ddi_pl_dy)
                            v2dS.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(0).y), aPuntiS(0).z + m_ddi_pl_dy)
                            v2dS.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(1).y), aPuntiS(1).z + m_ddi_pl_dy)
                            v2dS.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(2).y), aPuntiS(2).z + m_ddi_pl_dy)
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                            dis.Stili.AttivaStileRetino(m_sre_sot)
                            dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)
                        ElseIf aPuntiS(1).z > aPuntiS(0).z Then
                            v2dS = New G2dPoligono(4)
                            v2dS.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(3).y), aPuntiS(3).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pl_dy)
                            v2dS.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(0).y), aPuntiS(0).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pl_dy)
                            v2dS.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(1).y), aPuntiS(1).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pl_dy)
                            v2dS.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - aPuntiS(2).y), aPuntiS(2).z + m_d.Fondazione.SottofondoAltezza + m_ddi_pl_dy)
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                            dis.Stili.AttivaStileRetino(m_sre_sot)
                            dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)
                        End If

                    End If

                    'Disegno sezione trasversale
                    a3d = m_d.Fondazione.RetPuntiFondazione
                    v2d = New G2dPoligono(4)
                    ' The x–y outline again drops z from the four foundation corners.
                    v2d.Vertice(0) = New G2dPunto(a3d(0).x, a3d(0).y)
                    v2d.Vertice(1) = New G2dPunto(a3d(1).x, a3d(1).y)
                    v2d.Vertice(2) = New G2dPunto(a3d(2).x, a3d(2).y)
                    v2d.Vertice(3) = New G2dPunto(a3d(3).x, a3d(3).y)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiPoligono(v2d, "", Drawing.Color.Black)

                    dis.Stili.AttivaStileQuota(m_squ_qpr)
                    If (m_d.Fondazione.SottofondoAttivo = True) Then
                        dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(1), v2d.Vertice(1).Traslato(0, -40 - m_d.Fondazione.SottofondoFuoriuscita), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    Else
                        dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(1), v2d.Vertice(1).Traslato(0, -40), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    End If

                    ' x–z view of the body: the bottom edge joins corners 0 and 1 at their own z,
                    ' while the top edge is flat at CentroBaseSuperiore.z. A sloped base therefore
                    ' gives a trapezoid with a level top.
                    v2d = New G2dPoligono(4)
                    v2d.Vertice(0) = New G2dPunto(a3d(0).x, a3d(0).z + m_ddi_pv_dy)
                    v2d.Vertice(1) = New G2dPunto(a3d(1).x, a3d(1).z + m_ddi_pv_dy)
                    v2d.Vertice(2) = New G2dPunto(a3d(1).x, m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pv_dy)
                    v2d.Vertice(3) = New G2dPunto(a3d(0).x, m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pv_dy)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiPoligono(v2d, "", Drawing.Color.Black)

                    ' Unless the rectangle has a nonzero angle about x, heights are dimensioned on
                    ' the left side. Which pieces are drawn depends on whether vertex 0 sits
                    ' above, below or level with vertex 1 in this view.
                    If m_d.Fondazione.RetAsseRotazione <> G2d.AsseCartesiano.AsseX OrElse m_d.Fondazione.RetAngoloRotazione = 0 Then
                        dis.Stili.AttivaStileQuota(m_squ_qpr)
                        ' Vertex 0 higher: one dimension runs from vertex 0 to the top, and a
                        ' second covers the rise from vertex 1's level up to vertex 0, both taken
                        ' at vertex 0's x.
                        If v2d.Vertice(0).y > v2d.Vertice(1).y Then
                            If (m_d.Fondazione.SottofondoAttivo = True) Then
                                dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                                dis.AggiungiQuota(New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(0), v2d.Vertice(0).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            Else
                                dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                                dis.AggiungiQuota(New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(0), v2d.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            End If
                        ElseIf v2d.Vertice(0).y < v2d.Vertice(1).y Then
                            If (m_d.Fondazione.SottofondoAttivo = True) Then
                                dis.AggiungiQuota(New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                                dis.AggiungiQuota(v2d.Vertice(0), New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(0).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            Else
                                dis.AggiungiQuota(New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                                dis.AggiungiQuota(v2d.Vertice(0), New G2dPunto(v2d.Vertice(0).x, v2d.Vertice(1).y), v2d.Vertice(0).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            End If
                        Else
                            If (m_d.Fondazione.SottofondoAttivo = True) Then
                                dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            Else
                                dis.AggiungiQuota(v2d.Vertice(0), v2d.Vertice(3), v2d.Vertice(3).Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            End If
                        End If
                    Else
                        ' Nonzero angle about x: the left side is split at the z of corners 0 and
                        ' 3. v2v is the lower of the pair, v2f the other one, and v2s the top-left
                        ' vertex, so the two dimensions run from v2v to v2f and from v2f to v2s.
                        Dim v2v As G2dPunto = Nothing, v2f As G2dPunto = Nothing, v2s As G2dPunto = Nothing
                        If (a3d(3).z < a3d(0).z) Then
                            v2v = New G2dPunto(a3d(3).x, a3d(3).z + m_ddi_pv_dy)
                            v2f = New G2dPunto(a3d(0).x, a3d(0).z + m_ddi_pv_dy)
                            v2s = v2d.Vertice(3)
                        Else
                            v2v = v2d.Vertice(0)
                            v2f = New G2dPunto(a3d(3).x, a3d(3).z + m_ddi_pv_dy)
                            v2s = v2d.Vertice(3)
                        End If
                        If (m_d.Fondazione.SottofondoAttivo = True) Then
                            dis.AggiungiQuota(v2v, v2f, v2f.Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            dis.AggiungiQuota(v2f, v2s, v2s.Traslato(-40 - m_d.Fondazione.SottofondoFuoriuscita, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        Else
                            dis.AggiungiQuota(v2v, v2f, v2f.Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                            dis.AggiungiQuota(v2f, v2s, v2s.Traslato(-40, 0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        End If
                    End If

                    Dim a As Double
                    Dim p As G2dPoligono
                    Dim t As String

                    ' Elevation markers are triangles of height a = DisAltTesQuoSec * m_ddi_lrif,
                    ' with the apex on a bottom corner and the base a units above it. For a = 20,
                    ' the base corners lie at (+10, +20) and (-10, +20) from the apex, and the
                    ' label sits at the base midpoint. They are skipped when the rectangle has a
                    ' nonzero angle about x.
                    If m_d.Fondazione.RetAsseRotazione <> G2d.AsseCartesiano.AsseX OrElse m_d.Fondazione.RetAngoloRotazione = 0 Then
                        a = m_o.DisAltTesQuoSec * m_ddi_lrif
                        p = New G2dPoligono(3)
                        p.Vertice(0) = v2d.Vertice(0)
                        p.Vertice(1) = p.Vertice(0).Traslato(0.5 * a, a)
                        p.Vertice(2) = p.Vertice(0).Traslato(-0.5 * a, a)
                        dis.Stili.AttivaStileTratto(m_stt_quo)
                        dis.Stili.AttivaStileRetino(m_sre_qse)
                        dis.AggiungiPoligono(p, "", Drawing.Color.Black)
                        dis.Stili.AttivaStileTesto(m_ste_qse)
                        ' The label shows the model level a3d(0).z rather than the drawing y,
                        ' which also includes m_ddi_pv_dy.
                        t = ind.UMConvenzioni.TestoNumero(a3d(0).z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                        dis.AggiungiTesto(G2d.PuntoMedio(p.Vertice(1), p.Vertice(2), 0.5), t, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                        ' The second marker goes on vertex 1 and is labelled with corner 1's
                        ' level.
                        p = New G2dPoligono(3)
                        p.Vertice(0) = v2d.Vertice(1)
                        p.Vertice(1) = p.Vertice(0).Traslato(0.5 * a, a)
                        p.Vertice(2) = p.Vertice(0).Traslato(-0.5 * a, a)
                        dis.Stili.AttivaStileTratto(m_stt_quo)
                        dis.Stili.AttivaStileRetino(m_sre_qse)
                        dis.AggiungiPoligono(p, "", Drawing.Color.Black)
                        dis.Stili.AttivaStileTesto(m_ste_qse)
                        t = ind.UMConvenzioni.TestoNumero(a3d(1).z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                        dis.AggiungiTesto(G2d.PuntoMedio(p.Vertice(1), p.Vertice(2), 0.5), t, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    End If

                    ' When corners 0 and 3 differ in z, the full four-corner outline is also added
                    ' to the x–z view. It uses line style m_stt_fot instead of m_stt_foc when an
                    ' underlayer is active.
                    If (a3d(3).z <> a3d(0).z) Then
                        v2d = New G2dPoligono(4)
                        v2d.Vertice(0) = New G2dPunto(a3d(0).x, a3d(0).z + m_ddi_pv_dy)
                        v2d.Vertice(1) = New G2dPunto(a3d(1).x, a3d(1).z + m_ddi_pv_dy)
                        v2d.Vertice(2) = New G2dPunto(a3d(2).x, a3d(2).z + m_ddi_pv_dy)
                        v2d.Vertice(3) = New G2dPunto(a3d(3).x, a3d(3).z + m_ddi_pv_dy)
                        If (m_d.Fondazione.SottofondoAttivo = True) Then
                            dis.Stili.AttivaStileTratto(m_stt_fot)
                        Else
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                        End If
                        dis.Stili.AttivaStileRetino(m_sre_fon)
                        dis.AggiungiPoligono(v2d, "", Drawing.Color.Black)
                    End If

                    v2d = New G2dPoligono(4)
                    ' y–z view of the body, mirrored like the underlayer: corners 3 and 0 are
                    ' placed at their own z, and the top is flat at CentroBaseSuperiore.z.
                    v2d.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(3).y), a3d(3).z + m_ddi_pl_dy)
                    v2d.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(0).y), a3d(0).z + m_ddi_pl_dy)
                    v2d.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(0).y), m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pl_dy)
                    v2d.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(3).y), m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pl_dy)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiPoligono(v2d, "", Drawing.Color.Black)

                    Dim a2 As Double
                    Dim p2 As G2dPoligono
                    Dim t2 As String

                    ' Markers in this view are skipped for a nonzero angle about y. Because vertex
                    ' 0 came from corner 3, its label shows a3d(3).z, and vertex 1's label shows
                    ' a3d(0).z.
                    If m_d.Fondazione.RetAsseRotazione <> G2d.AsseCartesiano.AsseY OrElse m_d.Fondazione.RetAngoloRotazione = 0 Then
                        a2 = m_o.DisAltTesQuoSec * m_ddi_lrif
                        p2 = New G2dPoligono(3)
                        p2.Vertice(0) = v2d.Vertice(0)
                        p2.Vertice(1) = p2.Vertice(0).Traslato(0.5 * a2, a2)
                        p2.Vertice(2) = p2.Vertice(0).Traslato(-0.5 * a2, a2)
                        dis.Stili.AttivaStileTratto(m_stt_quo)
                        dis.Stili.AttivaStileRetino(m_sre_qse)
                        dis.AggiungiPoligono(p2, "", Drawing.Color.Black)
                        dis.Stili.AttivaStileTesto(m_ste_qse)
                        t2 = ind.UMConvenzioni.TestoNumero(a3d(3).z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                        dis.AggiungiTesto(G2d.PuntoMedio(p2.Vertice(1), p2.Vertice(2), 0.5), t2, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                        p2 = New G2dPoligono(3)
                        p2.Vertice(0) = v2d.Vertice(1)
                        p2.Vertice(1) = p2.Vertice(0).Traslato(0.5 * a2, a2)
                        p2.Vertice(2) = p2.Vertice(0).Traslato(-0.5 * a2, a2)
                        dis.Stili.AttivaStileTratto(m_stt_quo)
                        dis.Stili.AttivaStileRetino(m_sre_qse)
                        dis.AggiungiPoligono(p2, "", Drawing.Color.Black)
                        dis.Stili.AttivaStileTesto(m_ste_qse)
                        t2 = ind.UMConvenzioni.TestoNumero(a3d(0).z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                        dis.AggiungiTesto(G2d.PuntoMedio(p2.Vertice(1), p2.Vertice(2), 0.5), t2, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    End If

                    ' Here it is corners 0 and 1 differing in z that add the four-corner outline,
                    ' with the same line style switch as in the x–z view.
                    If (a3d(1).z <> a3d(0).z) Then
                        v2d = New G2dPoligono(4)
                        v2d.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(3).y), a3d(3).z + m_ddi_pl_dy)
                        v2d.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(0).y), a3d(0).z + m_ddi_pl_dy)
                        v2d.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(1).y), a3d(1).z + m_ddi_pl_dy)
                        v2d.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - a3d(2).y), a3d(2).z + m_ddi_pl_dy)
                        If (m_d.Fondazione.SottofondoAttivo = True) Then
                            dis.Stili.AttivaStileTratto(m_stt_fot)
                        Else
                            dis.Stili.AttivaStileTratto(m_stt_foc)
                        End If
                        dis.Stili.AttivaStileRetino(m_sre_fon)
                        dis.AggiungiPoligono(v2d, "", Drawing.Color.Black)
                    End If

                ' Circular case: the body spans CerDiametro around Centro. The underlayer diameter
                ' adds the overhang on both sides, so a diameter of 100 with an overhang of 10
                ' gives 120.
                Case G2d.Forma.Circolare

                    If (m_d.Fondazione.SottofondoAttivo = True) Then

                        'Disegno pianta sottofondo
                        Dim cps As G3dPunto = m_d.Fondazione.CentroPianoPosa()
                        Dim csd As Double = m_d.Fondazione.CerDiametro + 2 * m_d.Fondazione.SottofondoFuoriuscita
                        Dim c2s As New G2dPunto(cps.x, cps.y)
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiCerchio(c2s, csd, "", Drawing.Color.Black)

                        'Disegno sezione sottofondo
                        dis.Stili.AttivaStileQuota(m_squ_qpr)
                        ' Two vertical overhang dimensions sit at the left extreme x = cps.x -
                        ' csd/2: one spans from the foundation radius to the underlayer radius
                        ' above the centre, the other is its mirror below. Both lines are placed
                        ' 40 units further left.
                        dis.AggiungiQuota(New G2dPunto(cps.x - 0.5 * csd, cps.y + 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cps.x - 0.5 * csd, cps.y + 0.5 * csd), New G2dPunto(cps.x - 0.5 * csd - 40, cps.y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        dis.AggiungiQuota(New G2dPunto(cps.x - 0.5 * csd, cps.y - 0.5 * csd), New G2dPunto(cps.x - 0.5 * csd, cps.y - 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cps.x - 0.5 * csd - 40, cps.y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                        Dim v2dS As New G2dPoligono(4)
                        ' x–z band: it spans the full underlayer diameter from cps.z up by
                        ' SottofondoAltezza, and its thickness is dimensioned on the left edge.
                        v2dS.Vertice(0) = New G2dPunto(cps.x - 0.5 * csd, cps.z + m_ddi_pv_dy)
                        v2dS.Vertice(1) = New G2dPunto(cps.x + 0.5 * csd, cps.z + m_ddi_pv_dy)
                        v2dS.Vertice(2) = v2dS.Vertice(1).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        v2dS.Vertice(3) = v2dS.Vertice(0).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)
                        dis.Stili.AttivaStileQuota(m_squ_qpr)
                        dis.AggiungiQuota(v2dS.Vertice(0), v2dS.Vertice(3), New G2dPunto(v2dS.Vertice(0).x - 40, v2dS.Vertice(0).y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                        v2dS = New G2dPoligono(4)
                        ' y–z band: it spans cps.y ± csd/2 through the mirrored mapping, so vertex
                        ' 0 corresponds to y = cps.y + csd/2. No thickness dimension is added in
                        ' this view.
                        v2dS.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cps.y - 0.5 * csd), cps.z + m_ddi_pl_dy)
                        v2dS.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cps.y + 0.5 * csd), cps.z + m_ddi_pl_dy)
                        v2dS.Vertice(2) = v2dS.Vertice(1).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        v2dS.Vertice(3) = v2dS.Vertice(0).Traslato(0, m_d.Fondazione.SottofondoAltezza)
                        dis.Stili.AttivaStileTratto(m_stt_foc)
                        dis.Stili.AttivaStileRetino(m_sre_sot)
                        dis.AggiungiPoligono(v2dS, "", Drawing.Color.Black)

                    End If

                    'Disegno pianta fondazione
                    Dim cp As G3dPunto = m_d.Fondazione.Centro
                    Dim cd As Double = m_d.Fondazione.CerDiametro
                    Dim c2 As New G2dPunto(cp.x, cp.y)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiCerchio(c2, cd, "", Drawing.Color.Black)

                    'Disegno sezione fondazione
                    dis.Stili.AttivaStileQuota(m_squ_qpr)
                    ' One diameter dimension runs along y. With an underlayer it is moved left by
                    ' the overhang to x = cp.x - cd/2 - SottofondoFuoriuscita, and its line sits
                    ' 40 units beyond that.
                    If (m_d.Fondazione.SottofondoAttivo = True) Then
                        dis.AggiungiQuota(New G2dPunto(cp.x - 0.5 * cd - m_d.Fondazione.SottofondoFuoriuscita, cp.y - 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cp.x - 0.5 * cd - m_d.Fondazione.SottofondoFuoriuscita, cp.y + 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cp.x - 0.5 * cd - m_d.Fondazione.SottofondoFuoriuscita - 40, cp.y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    Else
                        dis.AggiungiQuota(New G2dPunto(cp.x - 0.5 * cd, cp.y - 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cp.x - 0.5 * cd, cp.y + 0.5 * m_d.Fondazione.CerDiametro), New G2dPunto(cp.x - 0.5 * cd - 40, cp.y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    End If
                    ' x–z view of the cylinder: a rectangle across the diameter from cp.z up to
                    ' CentroBaseSuperiore.z. Its height is dimensioned on the left, shifted out by
                    ' the overhang when an underlayer exists.
                    Dim v2dP As New G2dPoligono(4)
                    v2dP.Vertice(0) = New G2dPunto(cp.x - 0.5 * cd, cp.z + m_ddi_pv_dy)
                    v2dP.Vertice(1) = New G2dPunto(cp.x + 0.5 * cd, cp.z + m_ddi_pv_dy)
                    v2dP.Vertice(2) = New G2dPunto(cp.x + 0.5 * cd, m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pv_dy)
                    v2dP.Vertice(3) = New G2dPunto(cp.x - 0.5 * cd, m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pv_dy)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiPoligono(v2dP, "", Drawing.Color.Black)
                    dis.Stili.AttivaStileQuota(m_squ_qpr)
                    If (m_d.Fondazione.SottofondoAttivo = True) Then
                        dis.AggiungiQuota(New G2dPunto(v2dP.Vertice(0).x - m_d.Fondazione.SottofondoFuoriuscita, v2dP.Vertice(0).y), New G2dPunto(v2dP.Vertice(3).x - m_d.Fondazione.SottofondoFuoriuscita, v2dP.Vertice(3).y), New G2dPunto(v2dP.Vertice(0).x - m_d.Fondazione.SottofondoFuoriuscita - 40, v2dP.Vertice(0).y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    Else
                        dis.AggiungiQuota(New G2dPunto(v2dP.Vertice(0).x, v2dP.Vertice(0).y), New G2dPunto(v2dP.Vertice(3).x, v2dP.Vertice(3).y), New G2dPunto(v2dP.Vertice(0).x - 40, v2dP.Vertice(0).y), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)
                    End If

                    Dim a As Double
                    Dim p As G2dPoligono
                    Dim t As String

                    ' Each circular view gets one elevation marker, sized like the rectangular
                    ' ones. Both markers are labelled with cp.z, since the base here is modelled
                    ' by its centre level alone.
                    a = m_o.DisAltTesQuoSec * m_ddi_lrif
                    p = New G2dPoligono(3)
                    p.Vertice(0) = v2dP.Vertice(0)
                    p.Vertice(1) = p.Vertice(0).Traslato(0.5 * a, a)
                    p.Vertice(2) = p.Vertice(0).Traslato(-0.5 * a, a)
                    dis.Stili.AttivaStileTratto(m_stt_quo)
                    dis.Stili.AttivaStileRetino(m_sre_qse)
                    dis.AggiungiPoligono(p, "", Drawing.Color.Black)
                    dis.Stili.AttivaStileTesto(m_ste_qse)
                    t = ind.UMConvenzioni.TestoNumero(cp.z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                    dis.AggiungiTesto(G2d.PuntoMedio(p.Vertice(1), p.Vertice(2), 0.5), t, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

                    v2dP = New G2dPoligono(4)
                    ' y–z view of the cylinder, using the same mirrored mapping. Vertex 0
                    ' corresponds to y = cp.y + cd/2, and no height dimension is added here.
                    v2dP.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cp.y - 0.5 * cd), cp.z + m_ddi_pl_dy)
                    v2dP.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cp.y + 0.5 * cd), cp.z + m_ddi_pl_dy)
                    v2dP.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cp.y + 0.5 * cd), m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pl_dy)
                    v2dP.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - cp.y - 0.5 * cd), m_d.Fondazione.CentroBaseSuperiore.z + m_ddi_pl_dy)
                    dis.Stili.AttivaStileTratto(m_stt_foc)
                    dis.Stili.AttivaStileRetino(m_sre_fon)
                    dis.AggiungiPoligono(v2dP, "", Drawing.Color.Black)

                    ' The marker sits on vertex 0 of the y–z rectangle. It reuses the size a
                    ' computed for the x–z view and shows the same level.
                    p = New G2dPoligono(3)
                    p.Vertice(0) = v2dP.Vertice(0)
                    p.Vertice(1) = p.Vertice(0).Traslato(0.5 * a, a)
                    p.Vertice(2) = p.Vertice(0).Traslato(-0.5 * a, a)
                    dis.Stili.AttivaStileTratto(m_stt_quo)
                    dis.Stili.AttivaStileRetino(m_sre_qse)
                    dis.AggiungiPoligono(p, "", Drawing.Color.Black)
                    dis.Stili.AttivaStileTesto(m_ste_qse)
                    t = ind.UMConvenzioni.TestoNumero(cp.z, UMisConvenzioni.Tipologia.Lunghezze, oz.OpzioniNumero)
                    dis.AggiungiTesto(G2d.PuntoMedio(p.Vertice(1), p.Vertice(2), 0.5), t, 0, G2d.Allineamento.SopraCentro, "", Drawing.Color.Black)

            End Select

        End If

    End Sub

End Class
