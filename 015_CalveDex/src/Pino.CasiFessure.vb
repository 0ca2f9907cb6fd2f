' Prepares beam-analysis data in four stages: it builds the list of station abscissae along the
' beam, sums component diagrams into per-case diagrams, widens the moment diagrams of SLU cases
' over a shift distance, and computes crack width for one section. The beam routines share state
' only through g_db. ve3_inserisciProgressiveBase reads the so2 stations and fills the ve2 list.
' cal_casiTraslazioneOrizzontaleMomenti edits slots 10 and 11 of the cs2_pundgr table that
' cal_calcolaCasi fills. pfd_fessure_apertura reads the moment that pfd_assegnasollecitazioni
' writes into solage_ec2, and the strain-plane terms in defoeq_ec2. Failures come back through
' ritorno: 0 from the station and crack routines, -1 from the diagram routines.
Partial Module Pino

    '16/07/2011
    Sub ve3_inserisciProgressiveBase(ByVal ancoraggiocavi As Integer, ByRef ritorno As Integer)

        ' Rebuilds the ve2 station list from scratch. It adds the so2 stations first, then
        ' abscissae from active cables, fr2 bars, st2 stirrups and optional anchorage distances,
        ' and finally the femXmediaAsta points. Most abscissae are added twice, once with flag 1
        ' and once with flag 0, so that a discontinuity there gets both flagged entries. ritorno
        ' starts at 1, and the routine returns as soon as a call that receives ritorno sets it to
        ' 0.
        Dim lbd, lpt As Double
        Dim i As Integer
        Dim Xsx, Xdx, Xmedia As Double

        ritorno = 1

        '*************************************************
        '     Individua gli estremi della trave
        '*************************************************

        g_db.ln3_estremi_x_intera_trave(Xsx, Xdx)

        '----- Appoggi e cavi troncati a filo trave ----

        g_db.ve2_nropro = g_db.so2_nropro
        ' The count is set first and every so2 station is copied with the origin tag "(sollec)"
        ' before any other point is added.
        For i = 0 To g_db.so2_nropro - 1
            g_db.ve2_progre(i) = g_db.so2_progre(i)
            g_db.ve2_prodov(i) = g_db.so2_prodov(i)
            g_db.ve2_origine(i) = "(sollec)"
        Next i

        ' Only cables with cv2_attivo = 1 contribute, and their gu2 entry is picked through
        ' cv2_pungua(i). Left points are measured inward from Xsx and right points inward from
        ' Xdx. For example, Xsx = 0, gu2_LungSx = 1.2 and gu2_VuotSx = 0.3 give 1.5 in this pair
        ' and 0.3 in the second left pair.
        For i = 0 To g_db.cv2_nrocav - 1
            If g_db.cv2_attivo(i) = 1 Then
                'lato sinistro
                Xmedia = Xsx + g_db.gu2_LungSx(g_db.cv2_pungua(i)) + g_db.gu2_VuotSx(g_db.cv2_pungua(i))
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)")
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)")
                'lato destro
                Xmedia = Xdx - g_db.gu2_LungDx(g_db.cv2_pungua(i)) - g_db.gu2_VuotDx(g_db.cv2_pungua(i))
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)")
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)")

                'lato sinistro
                Xmedia = Xsx + g_db.gu2_VuotSx(g_db.cv2_pungua(i))
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)")
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)")
                'lato destro
                Xmedia = Xdx - g_db.gu2_VuotDx(g_db.cv2_pungua(i))
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)")
                AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)", ritorno)
                If ritorno = 0 Then Return
            End If
        Next i

        '----- Ferri tesi troncati a filo trave ----

        For i = 0 To g_db.fr2_nrofer - 1
            ' Each fr2 bar adds both end abscissae, fr2_Xfe1 and fr2_Xfe2, each with both flags,
            ' under "(ferri)".
            Xmedia = g_db.fr2_Xfe1(i)
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(ferri)")
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(ferri)")

            Xmedia = g_db.fr2_Xfe2(i)
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(ferri)")
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(ferri)", ritorno)
            If ritorno = 0 Then Return
        Next i

        '----- Staffe troncate a filo trave ----

        For i = 0 To g_db.st2_nrocam - 1
            ' Each stirrup zone adds both end abscissae, st2_Xca1 and st2_Xca2, each with both
            ' flags, under "(staffe)".
            Xmedia = g_db.st2_Xca1(i)
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(staffe)")
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(staffe)")

            Xmedia = g_db.st2_Xca2(i)
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(staffe)")
            AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(staffe)", ritorno)
            If ritorno = 0 Then Return
        Next i

        '----- Progressive a lpt e lbpd dagli appoggi ----

        If ancoraggiocavi = 1 Then

            ' lpt and lbd come from the diameter of the cable type found through cv2_puntip, and
            ' are added beyond the same inner points as the first cable pairs above. Left points
            ' get only flag 0 and right points only flag 1. A point past the opposite beam end is
            ' dropped: with Xsx = 0, inner point 1.5, lpt = 0.8 and Xdx = 2.0, the left point 2.3
            ' is skipped.
            For i = 0 To g_db.cv2_nrocav - 1
                If g_db.cv2_attivo(i) = 1 Then
                    lpt = nr3_N08_anc_lpt1_(g_db.tc2_diam(g_db.cv2_puntip(i)), g_db.an2_Spm0, -1, 0)
                    lbd = nr3_N08_anc_lbpd_(g_db.tc2_diam(g_db.cv2_puntip(i)), g_db.an2_Spminf, g_db.an2_Spd, 0)

                    'lato sinistro
                    Xmedia = Xsx + g_db.gu2_LungSx(g_db.cv2_pungua(i)) + g_db.gu2_VuotSx(g_db.cv2_pungua(i)) + lpt
                    If Xmedia < Xdx Then AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)")
                    Xmedia = Xsx + g_db.gu2_LungSx(g_db.cv2_pungua(i)) + g_db.gu2_VuotSx(g_db.cv2_pungua(i)) + lbd
                    If Xmedia < Xdx Then AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(cavi)")

                    'lato destro
                    Xmedia = Xdx - g_db.gu2_LungDx(g_db.cv2_pungua(i)) - g_db.gu2_VuotDx(g_db.cv2_pungua(i)) - lpt
                    If Xmedia > Xsx Then AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)")
                    Xmedia = Xdx - g_db.gu2_LungDx(g_db.cv2_pungua(i)) - g_db.gu2_VuotDx(g_db.cv2_pungua(i)) - lbd
                    If Xmedia > Xsx Then
                        AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 1, "(cavi)", ritorno)
                        If ritorno = 0 Then Return
                    End If

                End If
            Next i

        End If

        '------- Punti fem -----------------------

        For i = 1 To FemAstTra
            ' FemPunVe2(i) stores what AggiungiProgressiva_ returns for femXmediaAsta(i). The loop
            ' starts at 1, so index 0 of both arrays is not touched here.
            Xmedia = femXmediaAsta(i)
            FemPunVe2(i) = AggiungiProgressiva_(g_db.ve2_nropro, g_db.ve2_progre, g_db.ve2_prodov, g_db.ve2_origine, Xmedia, 0, "(fem)", ritorno)
            If ritorno = 0 Then Return
        Next i

    End Sub
    '22/04/2012
    Function sp3_stepDiTaglio_() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' The flag tg2_tetavariabile(0) picks the shift factor: 0 selects tg2_Mz_trasl_tetafis(0) and
    ''' any other value selects tg2_Mz_trasl_tetavar(0). The caller multiplies it by an effective
    ''' depth to get a distance.
    ''' </summary>
    Function cal_lungh_traslazione_momento_() As Double
        If g_db.tg2_tetavariabile(0) = 0 Then
            Return (g_db.tg2_Mz_trasl_tetafis(0))
        Else
            Return (g_db.tg2_Mz_trasl_tetavar(0))
        End If
    End Function

    '1/11/2012
    Sub cal_casiTraslazioneOrizzontaleMomenti(ByRef ritorno As Integer)
        ' For every SLU case, this replaces the moment at each station with the largest value
        ' (slot 11) or the smallest value (slot 10) found within plus or minus delta along the
        ' beam, inside the same zone. AltAttr receives the actions from so3_SollecAProgrData, and
        ' its index 5 is read as the moment, the index pfd_assegnasollecitazioni passes on as
        ' momZ.
        Dim AltAttr() As Double = {0, 0, 0, 0, 0, 0}
        ' newMz has 501 entries, so so2_nropro must not exceed 501. Results wait here until every
        ' station is done, so each window reads the unmodified diagram.
        Dim newMz(500) As Double
        Dim delta As Double
        Dim X, Xmin, Xmax As Double
        Dim ii, jj, i, jjj, dove As Integer
        Dim testo As String

        g_db.ln3_estremi_x_intera_trave(Xmin, Xmax)

        For ii = 0 To g_db.cs2_numero - 1
            If g_db.cs2_tipo(ii) = TipoCaso.SLU Then
                testo = "|Caso=" & ii & "|sestetto=11|"
                ' Slot 11 is replaced by a copy with multiplier 1 before it is edited;
                ' cal_calcolaCasi can make several slots share one diagram index. A -1 from the
                ' copy aborts the whole routine.
                g_db.cs2_pundgr(ii, 11) = so3_CopiaDiagrammaInNuovo_(1, g_db.cs2_pundgr(ii, 11), 1, testo, ritorno)
                If ritorno = -1 Then Return
                For i = 0 To g_db.so2_nropro - 1
                    newMz(i) = g_db.so2_Mz(g_db.cs2_pundgr(ii, 11), i)
                Next i


                For i = 0 To g_db.so2_nropro - 1
                    ' dove is the zone of station i. Neighbours and interpolated points count only
                    ' when ln3_zonatrave_da_x_ gives the same zone, so a window never reaches
                    ' across a zone boundary.
                    dove = g_db.ln3_zonatrave_da_x_(g_db.so2_progre(i), g_db.so2_prodov(i), g_db.cs2_pstep(ii))
                    ' The sign of the still-unchanged moment picks the depth passed to
                    ' se3_altezzautilesez_da_so2_progre_: 0 for a negative moment, 1 for zero or
                    ' positive.
                    If newMz(i) < 0 Then
                        jjj = 0
                    Else
                        jjj = 1
                    End If
                    ' delta is the shift factor times the effective depth. For example, factor 0.9
                    ' and depth 0.5 give 0.45, so station 3.00 scans the stations from 2.55 to
                    ' 3.45, widened by NULLO_generico.
                    delta = cal_lungh_traslazione_momento_() * se3_altezzautilesez_da_so2_progre_(i, jjj, g_db.cs2_pstep(ii))
                    For jj = 0 To g_db.so2_nropro - 1
                        If i <> jj Then
                            If g_db.so2_progre(jj) >= g_db.so2_progre(i) - delta - NULLO_generico Then
                                If g_db.so2_progre(jj) <= g_db.so2_progre(i) + delta + NULLO_generico Then
                                    If dove = g_db.ln3_zonatrave_da_x_(g_db.so2_progre(jj), g_db.so2_prodov(jj), g_db.cs2_pstep(ii)) Then
                                        newMz(i) = Math.Max(newMz(i), g_db.so2_Mz(g_db.cs2_pundgr(ii, 11), jj))
                                    End If
                                End If
                            End If
                        End If
                    Next jj
                    ' The two window ends are also sampled by interpolation, the left end with
                    ' flag 1 and the right end with flag 0, but only strictly inside Xmin to Xmax.
                    ' Stations near a beam end therefore take no value from outside the beam.
                    X = g_db.so2_progre(i) - delta
                    If X > Xmin Then
                        If dove = g_db.ln3_zonatrave_da_x_(X, 1, g_db.cs2_pstep(ii)) Then
                            so3_SollecAProgrData(g_db.cs2_pundgr(ii, 11), X, 1, AltAttr)
                            newMz(i) = Math.Max(newMz(i), AltAttr(5))
                        End If
                    End If

                    X = g_db.so2_progre(i) + delta
                    If X < Xmax Then
                        If dove = g_db.ln3_zonatrave_da_x_(X, 0, g_db.cs2_pstep(ii)) Then
                            so3_SollecAProgrData(g_db.cs2_pundgr(ii, 11), X, 0, AltAttr)
                            newMz(i) = Math.Max(newMz(i), AltAttr(5))
                        End If
                    End If
                Next i


                ' The write-back comes after the whole scan, so no window compared values that had
                ' already been widened.
                For i = 0 To g_db.so2_nropro - 1
                    g_db.so2_Mz(g_db.cs2_pundgr(ii, 11), i) = newMz(i)
                Next i


                ' Slot 10 goes through the same scan, keeping the smallest moment in the window
                ' instead of the largest.
                For i = 0 To g_db.so2_nropro - 1
                    newMz(i) = g_db.so2_Mz(g_db.cs2_pundgr(ii, 10), i)
                Next i


                For i = 0 To g_db.so2_nropro - 1
                    dove = g_db.ln3_zonatrave_da_x_(g_db.so2_progre(i), g_db.so2_prodov(i), g_db.cs2_pstep(ii))
                    If newMz(i) < 0 Then
                        jjj = 0
                    Else
                        jjj = 1
                    End If
                    delta = cal_lungh_traslazione_momento_() * se3_altezzautilesez_da_so2_progre_(i, jjj, g_db.cs2_pstep(ii))
                    For jj = 0 To g_db.so2_nropro - 1
                        If i <> jj Then
                            If g_db.so2_progre(jj) >= g_db.so2_progre(i) - delta - NULLO_generico Then
                                If g_db.so2_progre(jj) <= g_db.so2_progre(i) + delta + NULLO_generico Then
                                    If dove = g_db.ln3_zonatrave_da_x_(g_db.so2_progre(jj), g_db.so2_prodov(jj), g_db.cs2_pstep(ii)) Then
                                        newMz(i) = Math.Min(newMz(i), g_db.so2_Mz(g_db.cs2_pundgr(ii, 10), jj))
                                    End If
                                End If
                            End If
                        End If
                    Next jj
                    X = g_db.so2_progre(i) - delta
                    If X > Xmin Then
                        If dove = g_db.ln3_zonatrave_da_x_(X, 1, g_db.cs2_pstep(ii)) Then
                            so3_SollecAProgrData(g_db.cs2_pundgr(ii, 10), X, 1, AltAttr)
                            newMz(i) = Math.Min(newMz(i), AltAttr(5))
                        End If
                    End If

                    X = g_db.so2_progre(i) + delta
                    If X < Xmax Then
                        If dove = g_db.ln3_zonatrave_da_x_(X, 0, g_db.cs2_pstep(ii)) Then
                            so3_SollecAProgrData(g_db.cs2_pundgr(ii, 10), X, 0, AltAttr)
                            newMz(i) = Math.Min(newMz(i), AltAttr(5))
                        End If
                    End If
                Next i


                For i = 0 To g_db.so2_nropro - 1
                    g_db.so2_Mz(g_db.cs2_pundgr(ii, 10), i) = newMz(i)
                Next i

            End If
        Next ii
    End Sub

    ''' <summary>
    ''' Builds the 16 diagram slots of each case as the sum of its component diagrams at step
    ''' cs2_pstep, each scaled by cs2_molcd. The first contribution to a slot is copied into a new
    ''' diagram, and later ones are added with so3_IncrementaDiagramma.
    ''' </summary>
    Sub cal_calcolaCasi(ByRef ritorno As Integer)
        Dim jj, ii, pstep, i, j, k As Integer
        Dim tipinp(15) As Integer
        Dim testo As String

        ' cs2_nrodgr is reset once for all cases, before any case slot is rebuilt.
        g_db.cs2_nrodgr = 0


        For ii = 0 To g_db.cs2_numero - 1
            pstep = g_db.cs2_pstep(ii)
            ' Every slot starts at -1, meaning no diagram, and a slot that no component fills
            ' stays -1.
            For jj = 0 To 15
                g_db.cs2_pundgr(ii, jj) = -1
            Next jj


            For jj = 0 To g_db.cs2_numcd(ii) - 1
                ' i is the component index; its diagram for slot k at this step is cd2_pundgr(i,
                ' pstep, k).
                i = g_db.cs2_puncd(ii, jj)
                ' tipinp(k) = j marks slot k as an alias of the earliest slot j < k where both the
                ' component diagram and the current case diagram match. It is computed for every k
                ' before any slot changes, so the test sees the state left by earlier components.
                ' Example: a first component with slots 0 and 3 both pointing to diagram 7, and
                ' both case slots at -1, gives tipinp(3) = 0. Slot 3 then reuses slot 0's copy
                ' instead of making a second one.
                For k = 0 To 15
                    tipinp(k) = -1
                    For j = 0 To k - 1
                        If g_db.cd2_pundgr(i, pstep, k) = g_db.cd2_pundgr(i, pstep, j) Then
                            If g_db.cs2_pundgr(ii, k) = g_db.cs2_pundgr(ii, j) Then
                                tipinp(k) = j
                                Exit For
                            End If
                        End If
                    Next j
                Next k
                For k = 0 To 15


                    ' A component diagram of -1 for slot k leaves that case slot unchanged.
                    If tipinp(k) = -1 Then
                        If g_db.cd2_pundgr(i, pstep, k) <> -1 Then
                            If g_db.cs2_pundgr(ii, k) = -1 Then

                                testo = "|Caso=" & ii & "|sestetto=" & k & "|"

                                ' The copy already carries the multiplier, so each case slot ends
                                ' up as the sum of cs2_molcd times the component diagram. A
                                ' ritorno of -1 from the copy or the increment stops the routine,
                                ' leaving later slots and cases unbuilt.
                                g_db.cs2_pundgr(ii, k) = so3_CopiaDiagrammaInNuovo_(1, g_db.cd2_pundgr(i, pstep, k), g_db.cs2_molcd(ii, jj), testo, ritorno)
                                If ritorno = -1 Then Return
                            Else
                                so3_IncrementaDiagramma(g_db.cd2_pundgr(i, pstep, k), g_db.cs2_pundgr(ii, k), g_db.cs2_molcd(ii, jj), ritorno)
                                If ritorno = -1 Then Return
                            End If
                        End If
                    Else
                        ' The alias takes the index of slot tipinp(k), which is already set in
                        ' this pass because tipinp(k) < k.
                        g_db.cs2_pundgr(ii, k) = g_db.cs2_pundgr(ii, tipinp(k))
                    End If
                Next k


            Next jj

        Next ii


    End Sub
#Region " Stato Limite di Fessure_Apertura "
    '30/10/2013
    '27/08/2014
    Sub pfd_fessure_apertura(ByVal pfd As p_calsez.pfd_classePrincipale.PfdEc2,
                             ByVal dove As Integer, ByVal pstep As Integer,
                             ByRef ritorno As Integer,
                             Optional ByRef af As Double = 0, Optional ByRef hc_ef As Double = 0,
                             Optional ByVal cn As Double = 0,
                             Optional ByRef Eps_sm_cm As Double = 0,
                             Optional ByRef Sr_max As Double = 0,
                             Optional ByRef wk As Double = 0,
                             Optional ByRef wd As Double = 0)
        '  NOTA sr_max e cn dipendono da hc_ef,
        '       pertanto si fa una iterazione su hc_ef
        Dim A_eff, alfa_e, iii As Double
        ' Computes crack width for one side of a section. With dove = 1 the tension zone is taken
        ' at the bottom fibre; with any other value it is taken at the top. The effective depth
        ' hc_ef is iterated, and then the mean strain Eps_sm_cm, the spacing Sr_max and wk =
        ' Sr_max × Eps_sm_cm are returned through ByRef arguments. ritorno 0 means there is no
        ' included steel or the width is too small. In that case, and when the moment, curvature
        ' or stress check is near zero, every output is zeroed.
        Dim kk As Double = 1
        Dim b, diam_equiv_grande, sommapatatine1, sommapatatine2 As Double
        Dim effettosecondostatolimite_fi, N08_fer_Es_, N08_ClT_Ecm As Double
        ' Each bar is flagged 1 before the loop. A bar set to 0 is never set back to 1, so the
        ' included set can only shrink across passes.
        Dim ferriEffettivi(pfd.nrofer_ec2) As Integer
        Dim altezzasezione As Double
        Dim ii As Integer
        Dim B_Spessore_pfd_R, N08_Cav_moltDc As Double
        Dim M_flettente As Double
        Dim N2_nferclsy1 As Integer
        Dim Y_asse_neutro, AltAtt5, XXtot, ro_p_eff, Epssm, sigma_s As Double
        Dim SOMMA_fer_arearisp_X_distXpfd_pfd_R As Double
        Dim ycompresso, Ypatatina, Ypatatina2, YbarraOmogenizzata As Double
        Dim Ym_capocorda_pfd_R, ym_fondo_sez_cls As Double

        ' solage_ec2(1) is the moment that pfd_assegnasollecitazioni writes as momZ.
        M_flettente = pfd.solage_ec2(1)
        Ym_capocorda_pfd_R = pfd.Utl_ymaxver_(-1, 0, 0)
        ym_fondo_sez_cls = pfd.Utl_yminver_(-1, 0, 0)
        altezzasezione = pfd.utl_altezzaSezione_()

        N08_fer_Es_ = nr3_N08_fer_Es_(-1, 0, 1)
        N08_ClT_Ecm = nr3_N08_ClT_Ecm_(pstep, 0, 0)

        ' questo è costante per le barre verticali e varia per cavi da precompressione per aderenza
        N08_Cav_moltDc = g_db.nr2_N08_Cav_moltDc(0)

        ritorno = 1

        ' A near-zero moment or curvature skips the calculation: control falls to uscita with
        ' ritorno still 1.
        If Math.Abs(M_flettente) < NULLO_generico Or Math.Abs(pfd.defoeq_ec2(1)) < NULLOLOC_epsilon Then

        Else

            For ii = 0 To pfd.nrofer_ec2 - 1
                ferriEffettivi(ii) = 1
            Next ii

            ' alfa_e is Es over Ecm and is used in the mean-strain formula.
            alfa_e = N08_fer_Es_ / N08_ClT_Ecm

            ' The neutral axis is where defoeq_ec2(3) + defoeq_ec2(1)·y = 0. ycompresso is the
            ' depth from the top fibre down to it.
            Y_asse_neutro = -pfd.defoeq_ec2(3) / pfd.defoeq_ec2(1)
            'altezza cls compresso
            ycompresso = Ym_capocorda_pfd_R - Y_asse_neutro


            If dove = 1 Then

                ' hc_ef starts at one third of the depth below the neutral axis. For example, a
                ' height of 600 with ycompresso = 150 gives 150.
                hc_ef = (altezzasezione - ycompresso) / 3

                ' copriferro nominale inferiore
                iii = g_db.nr2_N08_coprinf(0)

                'ciclo di iterazione, stop quando hc_ef non diminuisce piu'
                Do

                    ' kk is recomputed from the bars still flagged. The first pass uses every bar,
                    ' and later passes use only those within the previous hc_ef.
                    kk = servizio_FessureApertura_csi1_(pfd, ferriEffettivi)

                    ' Ypatatina tracks the lowest included bar, starting from the top fibre.
                    Ypatatina = Ym_capocorda_pfd_R

                    af = 0
                    SOMMA_fer_arearisp_X_distXpfd_pfd_R = 0
                    N2_nferclsy1 = 0
                    ' cn starts at the nominal cover iii and drops to the smallest positive clear
                    ' distance from the bottom fibre to a bar's edge.
                    cn = iii
                    sommapatatine1 = 0
                    sommapatatine2 = 0

                    For ii = 0 To pfd.nrofer_ec2 - 1
                        ' A bar is kept only if it is still flagged and lies no more than hc_ef
                        ' above the bottom fibre.
                        If ferriEffettivi(ii) = 0 OrElse pfd.yfer_ec2(ii) > ym_fondo_sez_cls + hc_ef Then
                            ferriEffettivi(ii) = 0
                        Else
                            Ypatatina = Math.Min(Ypatatina, pfd.yfer_ec2(ii))
                            ' Cable areas are weighted by kk squared, and cable diameters are
                            ' scaled by N08_Cav_moltDc. Other bars count at full area and at the
                            ' diameter from vb1_diametro_cerchio_.
                            If pfd.punmaf_ec2(ii) = 2 Then
                                'è un cavo
                                AltAtt5 = kk * kk * pfd.afer_ec2(ii)
                                b = N08_Cav_moltDc * vb1_diametro_cerchio_(pfd.afer_ec2(ii))
                            Else
                                AltAtt5 = pfd.afer_ec2(ii)
                                'è un ferro tondo
                                b = vb1_diametro_cerchio_(pfd.afer_ec2(ii))
                            End If
                            af = af + AltAtt5
                            SOMMA_fer_arearisp_X_distXpfd_pfd_R += AltAtt5 * pfd.yfer_ec2(ii)
                            N2_nferclsy1 = N2_nferclsy1 + 1
                            XXtot = pfd.yfer_ec2(ii) - b / 2 - ym_fondo_sez_cls
                            If XXtot > NULLO_generico Then
                                cn = Math.Min(XXtot, cn)
                            End If
                            sommapatatine1 += b ^ 2
                            sommapatatine2 += b

                        End If
                    Next ii

                    ' With no included steel, ritorno becomes 0 and the outputs are zeroed.
                    If af < NULLO_generico Then
                        ritorno = 0
                        GoTo uscita
                    End If

                    ' YbarraOmogenizzata is the weighted centroid of the included steel.
                    YbarraOmogenizzata = SOMMA_fer_arearisp_X_distXpfd_pfd_R / af

                    ' hc_ef is capped at 2.5 times the centroid's height above the bottom fibre.
                    ' If the cap is smaller, hc_ef shrinks and another pass runs; otherwise the
                    ' loop ends. For example, hc_ef 150 and a centroid 50 above the bottom give a
                    ' cap of 125, so one more pass runs with 125.
                    Ypatatina2 = 2.5 * (YbarraOmogenizzata - ym_fondo_sez_cls)
                    If hc_ef > Ypatatina2 + NULLO_generico Then
                        hc_ef = Ypatatina2
                    Else
                        Exit Do
                    End If

                Loop

                ' This is the tension-zone depth, used by the wide-spacing rule for Sr_max.
                effettosecondostatolimite_fi = altezzasezione - ycompresso

            Else
                ' Mirrors the bottom case. It starts at ycompresso/3 from the top with the top
                ' cover, and keeps bars no lower than hc_ef below the top fibre. Ypatatina tracks
                ' the highest bar, and the cover is measured down from the top.
                hc_ef = ycompresso / 3

                ' copriferro nominale superiore
                iii = g_db.nr2_N08_coprsup(0)

                'ciclo di iterazione, stop quando hc_ef non diminuisce piu'
                Do
                    kk = servizio_FessureApertura_csi1_(pfd, ferriEffettivi)

                    Ypatatina = ym_fondo_sez_cls

                    af = 0
                    SOMMA_fer_arearisp_X_distXpfd_pfd_R = 0
                    N2_nferclsy1 = 0
                    cn = iii
                    sommapatatine1 = 0
                    sommapatatine2 = 0

                    For ii = 0 To pfd.nrofer_ec2 - 1
                        If ferriEffettivi(ii) = 0 OrElse pfd.yfer_ec2(ii) < Ym_capocorda_pfd_R - hc_ef Then
                            ferriEffettivi(ii) = 0
                        Else

                            Ypatatina = Math.Max(Ypatatina, pfd.yfer_ec2(ii))
                            If pfd.punmaf_ec2(ii) = 2 Then
                                'è un cavo
                                AltAtt5 = kk * kk * pfd.afer_ec2(ii)
                                b = N08_Cav_moltDc * vb1_diametro_cerchio_(pfd.afer_ec2(ii))
                            Else
                                AltAtt5 = pfd.afer_ec2(ii)
                                'è un ferro tondo
                                b = vb1_diametro_cerchio_(pfd.afer_ec2(ii))
                            End If

                            af = af + AltAtt5
                            SOMMA_fer_arearisp_X_distXpfd_pfd_R += AltAtt5 * pfd.yfer_ec2(ii)
                            N2_nferclsy1 = N2_nferclsy1 + 1

                            XXtot = Ym_capocorda_pfd_R - (pfd.yfer_ec2(ii) + b / 2)
                            If XXtot > NULLO_generico Then
                                cn = Math.Min(XXtot, cn)
                            End If
                            sommapatatine1 += b ^ 2
                            sommapatatine2 += b

                        End If
                    Next ii

                    If af < NULLO_generico Then
                        ritorno = 0
                        GoTo uscita
                    End If


                    YbarraOmogenizzata = SOMMA_fer_arearisp_X_distXpfd_pfd_R / af

                    Ypatatina2 = 2.5 * (Ym_capocorda_pfd_R - YbarraOmogenizzata)
                    If hc_ef > Ypatatina2 + NULLO_generico Then
                        hc_ef = Ypatatina2

                    Else
                        Exit Do
                    End If

                Loop

                ' With tension at the top, ycompresso is itself the depth from the top fibre to
                ' the neutral axis.
                effettosecondostatolimite_fi = ycompresso
            End If


            ' The section width is cut at the steel centroid, and a width below twice the cover
            ' gives ritorno 0.
            B_Spessore_pfd_R = p_calsez.calcoli_CA.calcoliFacilitatiCA.CA7_taglioSezioneY_(pfd, YbarraOmogenizzata)
            If B_Spessore_pfd_R < 2 * iii - NULLO_generico Then
                ritorno = 0
            Else
                'area efficace di cls teso
                A_eff = B_Spessore_pfd_R * hc_ef
                ' A_eff is width times hc_ef, and ro_p_eff is af / A_eff. For example, width 300,
                ' hc_ef 125 and af 600 give 0.016.
                If A_eff < NULLO_generico Then
                    ritorno = 0
                Else
                    ro_p_eff = af / A_eff

                    ' The Ec2_equilibrio_ value at the outermost included bar is multiplied by
                    ' Ecm. Below NULLO_generico, control goes to uscita with ritorno left at 1.
                    Epssm = pfd.Ec2_equilibrio_(0, Ypatatina) * N08_ClT_Ecm
                    If Epssm < NULLO_generico Then GoTo uscita

                    ' sigma_s is that same value multiplied by Es.
                    sigma_s = pfd.Ec2_equilibrio_(0, Ypatatina) * N08_fer_Es_
                    ' The larger of two terms is taken: the tension-stiffening expression, and the
                    ' floor 0.6·sigma_s/Es. For example, sigma_s 200 with Es 200000 gives a floor
                    ' of 0.0006.
                    Eps_sm_cm = Math.Max((sigma_s - 0.4 * nr3_N08_clT_fctm_(pstep, 0) / ro_p_eff * (1 + alfa_e * ro_p_eff)) / N08_fer_Es_, 0.6 * sigma_s / N08_fer_Es_)

                    ' The equivalent diameter is Σb²/Σb. Bars of 16 and 20 give 656/36 ≈ 18.2.
                    diam_equiv_grande = sommapatatine1 / sommapatatine2
                    ' With one bar, OrElse stops the division by n − 1 from being evaluated.
                    ' Otherwise a spacing above 5·(cn + diameter/2) picks 1.3 times the tension
                    ' depth. For example, width 300, cover 30 and four bars give a spacing of 80,
                    ' which is below 5·(30 + 8) = 190, so the formula branch is used.
                    If N2_nferclsy1 = 1 OrElse (B_Spessore_pfd_R - 2 * iii) / (N2_nferclsy1 - 1) > 5 * (cn + diam_equiv_grande / 2) Then
                        Sr_max = 1.3 * effettosecondostatolimite_fi
                    Else
                        ' 0.17 = 0.425 × 0.8 × 0.5. For example, c = 30, φ = 16 and ρ = 0.02 give
                        ' 102 + 136 = 238.
                        Sr_max = 3.4 * cn + 0.17 * diam_equiv_grande / ro_p_eff
                    End If

                    wk = Sr_max * Eps_sm_cm

                    ' wd is set equal to wk.
                    wd = wk * 1

                    ' Leaving here skips uscita, so the computed outputs are kept.
                    Exit Sub
                End If
            End If

        End If

uscita:

        ' This is the shared path for every skip or failure, and it zeroes each output. cn is
        ' ByVal, so resetting it does not reach the caller.
        af = 0
        hc_ef = 0
        Eps_sm_cm = 0
        Sr_max = 0
        wk = 0
        wd = 0
        cn = 0


    End Sub
    '22/07/2014
    Function servizio_FessureApertura_csi1_(ByVal pfd As p_calsez.pfd_classePrincipale.PfdEc2, ByVal ferriEff() As Integer) As Double
        'cercare il valore dell'area delle armature concentrate infisse in cls maggiore
        Dim areaBarraMax, areaBarraMin As Double
        ' Returns the factor whose square weights cable area in pfd_fessure_apertura: sqrt(csi ×
        ' largest non-cable diameter / largest cable diameter), both taken over bars flagged 1.
        ' areaBarraMax and areaBarraMin hold diameters, and areaBarraMin keeps the largest
        ' non-cable one. If no cable or no bar is flagged, the result is sqrt(csi). For example,
        ' csi 0.5, bar 16 and cable 12.5 give sqrt(0.64) = 0.8.
        Dim puntoMax, puntoMin As Integer
        Dim ii As Integer
        Dim PMo As Double


        puntoMax = -1
        puntoMin = -1
        For ii = 0 To pfd.nrofer_ec2 - 1
            If ferriEff(ii) = 1 Then
                PMo = vb1_diametro_cerchio_(pfd.afer_ec2(ii))
                If pfd.punmaf_ec2(ii) = 2 Then
                    ' The -1 test accepts the first candidate before the running maximum has a
                    ' value.
                    If puntoMax = -1 Or areaBarraMax < PMo Then
                        puntoMax = ii
                        areaBarraMax = PMo
                    End If
                Else
                    If puntoMin = -1 Or areaBarraMin < PMo Then
                        puntoMin = ii
                        areaBarraMin = PMo
                    End If
                End If
            End If
        Next ii
        If puntoMax = -1 Or puntoMin = -1 Then
            Return Math.Sqrt(nr3_N08_cav_csi_(0))
        End If
        Return (Math.Sqrt(areaBarraMin / areaBarraMax * nr3_N08_cav_csi_(0)))
    End Function
    ''' <summary>
    ''' A linear search returns the first cable whose cv2_PunPfd equals punferpfd, or -1 when none
    ''' matches, including when cv2_nrocav is 0.
    ''' </summary>
    Function pfd_puncav_da_ferripfd_(ByVal punferpfd As Integer) As Integer
        Dim ii As Integer
        For ii = 0 To g_db.cv2_nrocav - 1
            If g_db.cv2_PunPfd(ii) = punferpfd Then
                Return ii
            End If
        Next ii
        Return -1
    End Function
    ''' <summary>
    ''' Gives the cv2_riduzione of the cable linked to the section bar, or 1, a neutral multiplier,
    ''' when no cable is linked.
    ''' </summary>
    Function pfd_riduzioneareacavi_(ByVal punferpfd As Integer) As Double
        Dim puncav As Integer
        puncav = pfd_puncav_da_ferripfd_(punferpfd)
        If puncav = -1 Then
            Return (1)
        End If
        ' Assigning to the function name sets the value returned.
        pfd_riduzioneareacavi_ = g_db.cv2_riduzione(puncav)
    End Function
#End Region
#Region "Piastre e velette elasto-plastiche "
    Sub pfd_datifissi(ByVal pfd As p_calsez.pfd_classePrincipale.PfdEc2)
        pfd.npnt_ec2 = 0
        pfd.tipoflex_ec2 = 1
    End Sub
    ''' <summary>
    ''' Maps a SolAge vector onto the section: index 5 as momZ, index 4 as momY and index 0 as the
    ''' axial force.
    ''' </summary>
    Sub pfd_assegnasollecitazioni(ByVal pfd As p_calsez.pfd_classePrincipale.PfdEc2, ByVal SolAge() As Double)
        pfd_assegnasollecitazioni(pfd, SolAge(5), SolAge(4), SolAge(0))
    End Sub
    Sub pfd_assegnasollecitazioni(ByVal pfd As p_calsez.pfd_classePrincipale.PfdEc2, ByVal momZ As Double, ByVal momY As Double, ByVal Nor As Double)
        ' solage_ec2 slots 1, 2 and 3 hold momZ, momY and the axial force. tolsol_ec2 gives each
        ' slot its tolerance: 0.001 for the moments and 0.1 for the axial force.
        pfd.solage_ec2(1) = momZ
        pfd.solage_ec2(2) = momY
        pfd.solage_ec2(3) = Nor
        pfd.tolsol_ec2(3) = 0.1
        pfd.tolsol_ec2(1) = 0.001
        pfd.tolsol_ec2(2) = 0.001
    End Sub
#End Region


End Module
