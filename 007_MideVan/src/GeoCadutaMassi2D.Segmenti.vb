' Gathers rockfall trajectory results for one profile segment into extreme values and summary
' statistics. DatiSegmento.Calcola first resets its accumulators. For each active trajectory it
' then tries up to three sources in turn: profile impact events on the segment, barrier impact
' events whose vertical foot falls on the segment, and flight stretches that cross the segment's x
' range. The third source is used only when the first two found nothing. Each source returns
' minima and maxima of energy, speed and, for the last two, height; AggiornaDatiTr and
' AggiornaDatiCo fold these into running extremes tagged with the trajectory index, and the maxima
' are also appended to sample lists. The sample lists then feed StatIndici objects and a 95%
' value, mean plus 1.645 standard deviations, while DatiGruppoSegmenti exposes the same kind of
' fields through read-only properties.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MideVan.FunzioniMatematiche
Imports MideVan.StatDistribuzioneNormale

Partial Public NotInheritable Class GeoCadutaMassi2D

    Partial Public NotInheritable Class DatiSegmento

        ' "Analisi delle traiettorie"

        'Analisi Corpi

        Friend Sub Calcola(ByVal isg As Integer, _
             ByVal dg As DatiAnalisiGeometria, _
             ByVal dtr As DatiAnalisiTraiettorie, _
             ByVal dpr As DatiProfilo, _
             ByVal bar As IList(Of DatiBarriera), _
             ByVal opz As OpzioniCalcolo)

            ' AzzeraDati must run before anything else. It restores the -1 index sentinels that
            ' AggiornaDatiTr and AggiornaDatiCo use to accept the first value unconditionally, and
            ' it replaces the StatIndici objects so results from an earlier call don't carry over.
            AzzeraDati()

            ' Filled ByRef by AnalisiEventiProfilo and meaningful only when it returns more than
            ' 0; otherwise they still hold values from an earlier trajectory.
            Dim emin As Double, emax As Double, vmin As Double, vmax As Double
            Dim itrepb As Integer

            ' Outputs of AnalisiTrattiProfilo, bound in the order min energy, max energy, min
            ' speed, max speed, min height, max height.
            Dim ecin0_1 As Double, ecin1_1 As Double, vmod0_1 As Double, vmod1_1 As Double
            ' Bound by position to AnalisiEventiBarriere: ep_0 and ep_1 are min and max energy,
            ' hqb and eqb are min and max speed, and hp_1 and hp_0 are min and max height. The
            ' names don't follow these roles, so check the call before reusing them.
            Dim ep_0 As Double, ep_1 As Double, hp_0 As Double, hp_1 As Double
            Dim eqb As Double, hqb As Double
            Dim hq_0 As Double, hq_1 As Double


            'indici
            Dim itrk As Integer
            Dim itre As Integer

            ' Mean and deviation pairs: the _tr set covers every interaction sample, while the _co
            ' set covers profile-event samples only.
            Dim medd_tr As Double
            Dim devd_tr As Double
            Dim medm_tr As Double
            Dim devm_tr As Double
            Dim medv_tr As Double
            Dim devv_tr As Double
            Dim medet_tr As Double
            Dim devet_tr As Double
            Dim medhp_tr As Double
            Dim devhp_tr As Double
            Dim medd_co As Double
            Dim devd_co As Double
            Dim medm_co As Double
            Dim devm_co As Double
            Dim medv_co As Double
            Dim devv_co As Double
            Dim medet_co As Double
            Dim devet_co As Double

            ' Inverse standard normal CDF at 0.95, about 1.645, used as the multiplier for every
            ' 95% value below.
            Dim k095 As Double

            ' The tr lists are kept parallel: every branch that adds a sample appends to all five
            ' at once. A trajectory that both hits the segment and hits a barrier on it
            ' contributes two samples, so the statistics count samples rather than trajectories.
            Dim dtrList As New List(Of Double)()
            Dim mtrList As New List(Of Double)()
            Dim vtrList As New List(Of Double)()
            Dim etrList As New List(Of Double)()
            Dim hprList As New List(Of Double)()
            ' The co lists receive samples only from the profile-event branch.
            Dim dcoList As New List(Of Double)()
            Dim mcoList As New List(Of Double)()
            Dim vcoList As New List(Of Double)()
            Dim ecoList As New List(Of Double)()
            ' These become m_itr_tr, m_itr_co and m_itr_fe at the end of the loop.
            Dim itrlist As New List(Of Integer)()
            Dim icolist As New List(Of Integer)()
            Dim ifelist As New List(Of Integer)()

            For itrk = 0 To dtr.NumeroTraiettorie - 1
                ' Disabled trajectories add nothing to the extremes, the lists or the statistics.
                If dtr(itrk).Disattiva Then Continue For

                ' se la traiettoria termina sul profilo in questo tratto cerca il tr di terminazione
                ' effettua almeno un'interazione col profilo
                itre = AnalisiEventiProfilo(isg, itrk, dtr, emin, emax, vmin, vmax)

                ' itre is 1 when at least one Profilo event has Indice isg. It is 2 when, in
                ' addition, the trajectory's last event is one of those events, meaning the
                ' trajectory ends on this segment.
                If itre > 0 Then

                    ' assegna il punto di terminazione alla linea di livello
                    AggiornaDatiCo(itrk, emin, emax, vmin, vmax)
                    ' Both heights are passed as 0, so any trajectory with a profile event on the
                    ' segment pulls the minimum flight height down to 0.
                    AggiornaDatiTr(itrk, emin, emax, vmin, vmax, 0, 0)

                    dcoList.Add(dtr(itrk).Masso.Diametro)
                    mcoList.Add(dtr(itrk).Masso.Massa)
                    ' Only the maxima from the profile events are sampled: one value per
                    ' trajectory for each list.
                    vcoList.Add(vmax)
                    ecoList.Add(emax)

                    dtrList.Add(dtr(itrk).Masso.Diametro)
                    mtrList.Add(dtr(itrk).Masso.Massa)
                    vtrList.Add(vmax)
                    etrList.Add(emax)
                    ' A height of 0, matching the zeros passed to AggiornaDatiTr above.
                    hprList.Add(0)

                    itrlist.Add(itrk)
                    icolist.Add(itrk)
                    ' Only trajectories that end on the segment are listed here.
                    If itre = 2 Then ifelist.Add(itrk)
                End If

                ' analizza le posteriori interazioni con le barriere
                itrepb = -1
                ' With the option off, itrepb stays -1. The barrier branch is then skipped, and
                ' the fallback test below still sees a value of 0 or less.
                If opz.RisultatiBarriereSuVersante Then
                    itrepb = AnalisiEventiBarriere(isg, itrk, dpr, bar, dg, dtr, _
                        ep_0, ep_1, hqb, eqb, hp_1, hp_0)
                End If

                If itrepb > 0 Then
                    ' Barrier maxima go into the same tr extremes and lists as the profile events,
                    ' now with real heights.
                    AggiornaDatiTr(itrk, ep_0, ep_1, hqb, eqb, hp_1, hp_0)

                    dtrList.Add(dtr(itrk).Masso.Diametro)
                    mtrList.Add(dtr(itrk).Masso.Massa)
                    vtrList.Add(eqb)
                    etrList.Add(ep_1)
                    ' hp_0 holds the maximum barrier impact height, like the speed and energy
                    ' samples added just above, which are the maxima.
                    hprList.Add(hp_0)

                    ' This avoids listing the trajectory twice when the profile branch already
                    ' added it to itrlist.
                    If itre <= 0 Then itrlist.Add(itrk)
                    ' A trajectory whose last event is a barrier impact on this segment also
                    ' counts as ending here, unless the profile branch already added it.
                    If itre <> 2 AndAlso itrepb = 2 Then ifelist.Add(itrk)
                End If

                'analizza i tratti del profilo senza interagire con i corpi e le barriere
                If itre <= 0 AndAlso itrepb <= 0 Then
                    ' The fallback runs only when neither profile events nor barrier events
                    ' matched this segment.
                    Dim st As Boolean

                    st = AnalisiTrattiProfilo(isg, itrk, dpr, bar, dg, dtr, opz, _
                        ecin0_1, ecin1_1, vmod0_1, vmod1_1, hq_0, hq_1)

                    ' st is False when no flight stretch overlapped the segment or when
                    ' IstanteEvento failed for every overlapping stretch; in that case the
                    ' trajectory leaves no trace.
                    If st Then
                        AggiornaDatiTr(itrk, ecin0_1, ecin1_1, vmod0_1, vmod1_1, hq_0, hq_1)

                        dtrList.Add(dtr(itrk).Masso.Diametro)
                        mtrList.Add(dtr(itrk).Masso.Massa)
                        vtrList.Add(vmod1_1)
                        etrList.Add(ecin1_1)
                        hprList.Add(hq_1)

                        itrlist.Add(itrk)
                    End If

                End If
            Next
            ' Each call replaces the index arrays with new ones built from this pass.
            m_itr_tr = itrlist.ToArray
            m_itr_co = icolist.ToArray
            m_itr_fe = ifelist.ToArray

            ' Each statistic is computed over the full list range, 0 to Count-1; for an empty list
            ' the upper bound is -1.
            m_tr_dma_ind.Calcola(dtrList, 0, dtrList.Count - 1)
            medd_tr = m_tr_dma_ind.IndiciPosizione.MediaAritmetica
            devd_tr = m_tr_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            ' Mean plus 1.645 standard deviations. For example, diameters with a mean of 1.0 and a
            ' deviation of 0.2 give 1.0 + 1.645 × 0.2 ≈ 1.33.
            m_tr_dma_95 = medd_tr + k095 * devd_tr

            m_tr_mma_ind.Calcola(mtrList, 0, mtrList.Count - 1)
            medm_tr = m_tr_mma_ind.IndiciPosizione.MediaAritmetica
            devm_tr = m_tr_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            ' Recomputed with the same argument as before, so the multiplier is unchanged.
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_mma_95 = medm_tr + k095 * devm_tr

            m_tr_vel_ind.Calcola(vtrList, 0, vtrList.Count - 1)
            medv_tr = m_tr_vel_ind.IndiciPosizione.MediaAritmetica
            devv_tr = m_tr_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_vel_95 = medv_tr + k095 * devv_tr

            m_tr_etr_ind.Calcola(etrList, 0, etrList.Count - 1)
            medet_tr = m_tr_etr_ind.IndiciPosizione.MediaAritmetica
            devet_tr = m_tr_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_etr_95 = medet_tr + k095 * devet_tr

            ' The height samples include the zeros added for profile events, which lower both the
            ' mean and the 95% value.
            m_tr_hpr_ind.Calcola(hprList, 0, hprList.Count - 1)
            medhp_tr = m_tr_hpr_ind.IndiciPosizione.MediaAritmetica
            devhp_tr = m_tr_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_hpr_95 = medhp_tr + k095 * devhp_tr

            ' The co statistics use only the profile-event samples, one per trajectory that has
            ' such events.
            m_co_dma_ind.Calcola(dcoList, 0, dcoList.Count - 1)
            medd_co = m_co_dma_ind.IndiciPosizione.MediaAritmetica
            devd_co = m_co_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_dma_95 = medd_co + k095 * devd_co

            m_co_mma_ind.Calcola(mcoList, 0, mcoList.Count - 1)
            medm_co = m_co_mma_ind.IndiciPosizione.MediaAritmetica
            devm_co = m_co_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_mma_95 = medm_co + k095 * devm_co

            m_co_vel_ind.Calcola(vcoList, 0, vcoList.Count - 1)
            medv_co = m_co_vel_ind.IndiciPosizione.MediaAritmetica
            devv_co = m_co_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_vel_95 = medv_co + k095 * devv_co

            m_co_etr_ind.Calcola(ecoList, 0, ecoList.Count - 1)
            medet_co = m_co_etr_ind.IndiciPosizione.MediaAritmetica
            devet_co = m_co_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            k095 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_etr_95 = medet_co + k095 * devet_co

        End Sub

        ''' <summary>
        ''' Scans every event of trajectory im. For each Profilo event whose Indice equals isg, it
        ''' folds the energies before and after (EnergiaTr0 and EnergiaTr1) and the speed magnitudes
        ''' into the ByRef extremes. It returns 0 for no match. It returns 2 only when the
        ''' trajectory's final event is a match, and 1 otherwise. Example: events [Profilo isg,
        ''' Barriera, Profilo isg] give 2, and [Profilo isg, Profilo other] give 1.
        ''' </summary>
        Private Function AnalisiEventiProfilo(ByVal isg As Integer, _
            ByVal im As Integer, _
            ByVal dtr As DatiAnalisiTraiettorie, _
            ByRef emin As Double, _
            ByRef emax As Double, _
            ByRef vmin As Double, _
            ByRef vmax As Double) As Integer

            AnalisiEventiProfilo = 0

            ' inte also serves as the flag "a match has already been seen".
            Dim inte As Integer = 0

            'Analisi del massimo e minimo

            Dim iev As Integer
            For iev = 0 To dtr(im).NumeroEventi - 1
                ' se la traiettoria termina sul profilo in questo tratto cerc il tr di terminazione
                ' effettua almeno un'interazione col profilo
                If dtr(im)(iev).Tipo = TipoEvento.Profilo AndAlso _
                    dtr(im)(iev).Indice = isg Then
                    ' The first match initialises the outputs instead of comparing them with the
                    ' stale values passed in by the caller.
                    If inte > 0 Then
                        emax = Max(emax, Max(dtr(im)(iev).EnergiaTr0, dtr(im)(iev).EnergiaTr1))
                        emin = Min(emin, Min(dtr(im)(iev).EnergiaTr0, dtr(im)(iev).EnergiaTr1))
                        vmax = Max(vmax, Max(dtr(im)(iev).Velocita0.Modulo, dtr(im)(iev).Velocita1.Modulo))
                        vmin = Min(vmin, Min(dtr(im)(iev).Velocita0.Modulo, dtr(im)(iev).Velocita1.Modulo))
                    Else
                        emax = Max(dtr(im)(iev).EnergiaTr0, dtr(im)(iev).EnergiaTr1)
                        emin = Min(dtr(im)(iev).EnergiaTr0, dtr(im)(iev).EnergiaTr1)
                        vmax = Max(dtr(im)(iev).Velocita0.Modulo, dtr(im)(iev).Velocita1.Modulo)
                        vmin = Min(dtr(im)(iev).Velocita0.Modulo, dtr(im)(iev).Velocita1.Modulo)
                    End If
                    inte = 1
                    ' Only the last event index can set 2. Since that is the final iteration, no
                    ' later match can reset the value to 1.
                    If iev = dtr(im).NumeroEventi - 1 Then inte = 2
                End If
            Next
            AnalisiEventiProfilo = inte
        End Function

        ''' <summary>
        ''' Samples the flight stretches that cross the x range of profile segment isg, which runs
        ''' from dpr(isg) to dpr(isg+1), so isg+1 must be a valid profile index. Each overlapping
        ''' stretch yields at most one sample, taken at the midpoint of the overlap.
        ''' </summary>
        Private Function AnalisiTrattiProfilo(ByVal isg As Integer, _
            ByVal im As Integer, _
            ByVal dpr As DatiProfilo, _
            ByVal bar As IList(Of DatiBarriera), _
            ByVal dg As DatiAnalisiGeometria, _
            ByVal dtr As DatiAnalisiTraiettorie, _
            ByVal opz As OpzioniCalcolo, _
            ByRef emin As Double, _
            ByRef emax As Double, _
            ByRef vmin As Double, _
            ByRef vmax As Double, _
            ByRef hmin As Double, _
            ByRef hmax As Double) As Boolean

            Dim ptr As G2dPunto
            Dim pr0 As G2dPunto = dpr(isg)
            Dim pr1 As G2dPunto = dpr(isg + 1)
            ' trOk becomes True once the first sample has been taken. It decides both whether
            ' later samples compare or initialise, and what the function returns.
            Dim trOk As Boolean = False


            Dim hq As Double
            Dim etr As Double
            Dim trQy As Double
            Dim itr1 As Integer
            Dim xm As Double
            Dim pcellpross As G2dPunto
            Dim v1 As G2dVettore


            Dim pc0 As G2dPunto 'ascissa curvilinea punto iniziale tratto di traiettoria
            Dim pc1 As G2dPunto 'ascissa curvilinea punto finale tratto di traiettoria
            Dim y0pr As Double 'ascissa curvilinea punto iniziale tratto di profilo
            Dim y1pr As Double 'ascissa curvilinea punto finale tratto di profilo
            Dim y0tr As Double 'ascissa minima tratto di traiettoria
            Dim y1tr As Double 'ascissa massima tratto di traiettoria

            'Analisi dei tratti
            For itr1 = 0 To dtr(im).NumeroEventi - 2

                ' Events itr1 and itr1+1 bound a stretch; the loop's upper limit of NumeroEventi-2
                ' keeps itr1+1 in range. Only stretches whose motion after the first event is Volo
                ' are sampled.
                If dtr(im)(itr1).Moto1 = TipoMoto.Volo Then

                    ' Only the x coordinates of the two events matter here; y is zeroed.
                    pc0 = dtr(im)(itr1).Punto
                    pc0.y = 0
                    pc1 = dtr(im)(itr1 + 1).Punto
                    pc1.y = 0

                    y0pr = Min(pr0.x, pr1.x)
                    y1pr = Max(pr0.x, pr1.x)
                    y0tr = Min(pc0.x, pc1.x)
                    y1tr = Max(pc0.x, pc1.x)

                    ' Disjoint x intervals are skipped. Intervals that only touch are kept, and
                    ' the sample is then taken at the shared x.
                    If y0pr > y1tr Then
                        Continue For
                    End If

                    If y1pr < y0tr Then
                        Continue For
                    End If

                    'Punto al centro della traiettoria
                    xm = 0.5 * (Max(y0pr, y0tr) + Min(y1pr, y1tr))

                    ' xm is the midpoint of the x overlap: a profile from 10 to 20 and a stretch
                    ' from 15 to 30 overlap on 15 to 20, giving xm = 17.5. IstanteEvento fills ptr
                    ' and v1, used below as position and velocity; if it returns False, the
                    ' stretch is skipped.
                    If dtr(im).IstanteEvento(dpr, bar, xm, itr1, trQy, ptr, v1, opz) Then

                        ' Only the translational kinetic energy, computed from v1, is used.
                        etr = dtr(im).Masso.EnergiaCineticaTraslazionale(v1)

                        'Proietta il punto sul segmento di profilo
                        Call G2d.ProiettaPuntoSuSegmento(pr0, pr1, ptr, pcellpross)

                        ' Height is the difference in y between ptr and its projection onto the
                        ' segment, clamped at 0 so points below the segment count as 0. Example:
                        ' ptr.y of 105 and a projection at 103 give hq = 2.
                        hq = Math.Max(ptr.y - pcellpross.y, 0)

                        ' The first sample initialises all six outputs; later samples only widen
                        ' them.
                        If trOk Then
                            emax = Max(emax, etr)
                            emin = Min(emin, etr)
                            vmax = Max(vmax, v1.Modulo)
                            vmin = Min(vmin, v1.Modulo)
                            hmax = Max(hmax, hq)
                            hmin = Min(hmin, hq)
                        Else
                            emax = etr
                            emin = etr
                            vmax = v1.Modulo
                            vmin = v1.Modulo
                            hmax = hq
                            hmin = hq
                        End If

                        trOk = True

                    End If

                End If
            Next

            Return trOk

        End Function

        ''' <summary>
        ''' The first parameter, named itr, receives the segment index isg from Calcola and is
        ''' compared with the segment found by the projection. Only Barriera events that name an
        ''' existing, non-Nullo barrier and whose vertical foot lands on that segment are counted.
        ''' </summary>
        Private Function AnalisiEventiBarriere(ByVal itr As Integer, _
            ByVal im As Integer, _
            ByVal dpr As DatiProfilo, _
            ByVal bar As IList(Of DatiBarriera), _
            ByVal dg As DatiAnalisiGeometria, _
            ByVal dtr As DatiAnalisiTraiettorie, _
            ByRef emin As Double, _
            ByRef emax As Double, _
            ByRef vmin As Double, _
            ByRef vmax As Double, _
            ByRef hmin As Double, _
            ByRef hmax As Double) As Integer

            AnalisiEventiBarriere = 0

            ' Same encoding as AnalisiEventiProfilo: 0 for no match, 2 when the final event is a
            ' counted barrier impact, and 1 otherwise.
            Dim inte As Integer = 0

            Dim itre As Integer
            '   INTERAZIONI CON BARRIERE A POSTERIORI
            For itre = 0 To dtr(im).NumeroEventi - 1

                '       SE E' UN EVENTO DI IMPATTO

                If dtr(im)(itre).Tipo = TipoEvento.Barriera Then

                    ' The event's Indice is matched by scanning the barrier indices, so indices
                    ' outside 0 to Count-1 are silently ignored, and each event matches at most
                    ' once.
                    For ibr As Integer = 0 To bar.Count - 1

                        '           SE L'IMPATTO E' CON QUELLA BARRIERA

                        If dtr(im)(itre).Indice = ibr Then

                            '               SE IL TIPO DELLA BARRIERA NON E' NULLO
                            If bar(ibr).Tipologia.Tipo = TipoBarriera.Nullo Then Continue For

                            '               DETERMINA LA QUOTA DEL PUNTO DI IMPATTO SULLA BARRIERA

                            Dim pimp As G2dPunto = dtr(im)(itre).Punto
                            ' Projects the impact point along VersoreJy onto the profile,
                            ' overwriting pimp with the foot point and returning the segment
                            ' index. An impact on a barrier that stands over another segment is
                            ' skipped.
                            Dim isgb As Integer = dpr.Proietta(pimp, G2dVettore.VersoreJy, pimp)
                            If isgb <> itr Then Continue For

                            ' Uses the event's own, unmodified point minus the ground y beneath
                            ' it, clamped at 0. Example: an impact at y = 52.0 over ground at 50.5
                            ' gives hqb = 1.5.
                            Dim hqb As Double = dtr(im)(itre).Punto.y - pimp.y
                            hqb = Math.Max(hqb, 0)


                            'Analisi del massimo e minimo

                            If inte > 0 Then
                                emax = Max(emax, Max(dtr(im)(itre).EnergiaTr0, dtr(im)(itre).EnergiaTr1))
                                emin = Min(emin, Min(dtr(im)(itre).EnergiaTr0, dtr(im)(itre).EnergiaTr1))
                                vmax = Max(vmax, Max(dtr(im)(itre).Velocita0.Modulo, dtr(im)(itre).Velocita1.Modulo))
                                vmin = Min(vmin, Min(dtr(im)(itre).Velocita0.Modulo, dtr(im)(itre).Velocita1.Modulo))
                                hmin = Min(hmin, hqb)
                                hmax = Max(hmax, hqb)
                            Else
                                emax = Max(dtr(im)(itre).EnergiaTr0, dtr(im)(itre).EnergiaTr1)
                                emin = Min(dtr(im)(itre).EnergiaTr0, dtr(im)(itre).EnergiaTr1)
                                vmax = Max(dtr(im)(itre).Velocita0.Modulo, dtr(im)(itre).Velocita1.Modulo)
                                vmin = Min(dtr(im)(itre).Velocita0.Modulo, dtr(im)(itre).Velocita1.Modulo)
                                hmin = hqb
                                hmax = hqb
                            End If
                            inte = 1
                            ' 2 marks a trajectory whose last event is a counted barrier impact on
                            ' this segment.
                            If itre = dtr(im).NumeroEventi - 1 Then inte = 2
                        End If
                    Next

                End If
            Next

            AnalisiEventiBarriere = inte

        End Function

        ''' <summary>
        ''' Puts every value at 0 and every index at -1, and gives each StatIndici a fresh instance.
        ''' The -1 indices are what let the first AggiornaDatiTr and AggiornaDatiCo calls store
        ''' their values. The m_itr_* arrays are not touched here; Calcola replaces them at the end
        ''' of its loop.
        ''' </summary>
        Private Sub AzzeraDati()

            'Analisi delle traiettorie
            m_tr_emax = 0
            m_tr_itemax = -1
            m_tr_emin = 0
            m_tr_itemin = -1

            m_tr_vmax = 0
            m_tr_itvmax = -1
            m_tr_vmin = 0
            m_tr_itvmin = -1

            m_tr_hmax = 0
            m_tr_ithmax = -1
            m_tr_hmin = 0
            m_tr_ithmin = -1

            m_tr_dma_ind = New StatIndici
            m_tr_dma_95 = 0

            m_tr_mma_ind = New StatIndici
            m_tr_mma_95 = 0

            m_tr_vel_ind = New StatIndici
            m_tr_vel_95 = 0

            m_tr_etr_ind = New StatIndici
            m_tr_etr_95 = 0

            m_tr_hpr_ind = New StatIndici
            m_tr_hpr_95 = 0

            m_co_emax = 0
            m_co_itemax = -1
            m_co_emin = 0
            m_co_itemin = -1

            'Velocita' dei corpi
            m_co_vmax = 0
            m_co_itvmax = -1
            m_co_vmin = 0
            m_co_itvmin = -1

            m_co_dma_ind = New StatIndici
            m_co_dma_95 = 0

            m_co_mma_ind = New StatIndici
            m_co_mma_95 = 0

            m_co_vel_ind = New StatIndici
            m_co_vel_95 = 0

            m_co_etr_ind = New StatIndici
            m_co_etr_95 = 0

        End Sub

        ''' <summary>
        ''' Folds one trajectory's extremes into the segment-wide extremes, recording im for each
        ''' one. Strict comparisons keep the earlier trajectory on ties: if trajectories 3 and 7
        ''' both reach a maximum energy of 120, index 3 is kept. The -1 test makes the first call
        ''' store its values; otherwise the minima, which start at 0, would never be replaced by
        ''' positive values.
        ''' </summary>
        Private Sub AggiornaDatiTr(ByVal im As Integer, _
            ByVal emin As Double, _
            ByVal emax As Double, _
            ByVal vmin As Double, _
            ByVal vmax As Double, _
            ByVal hmin As Double, _
            ByVal hmax As Double)

            If m_tr_itemax < 0 OrElse m_tr_emax < emax Then
                m_tr_itemax = im
                m_tr_emax = emax
            End If
            If m_tr_itemin < 0 OrElse m_tr_emin > emin Then
                m_tr_itemin = im
                m_tr_emin = emin
            End If
            If m_tr_itvmax < 0 OrElse m_tr_vmax < vmax Then
                m_tr_itvmax = im
                m_tr_vmax = vmax
            End If
            If m_tr_itvmin < 0 OrElse m_tr_vmin > vmin Then
                m_tr_itvmin = im
                m_tr_vmin = vmin
            End If
            If m_tr_ithmax < 0 OrElse m_tr_hmax < hmax Then
                m_tr_ithmax = im
                m_tr_hmax = hmax
            End If
            If m_tr_ithmin < 0 OrElse m_tr_hmin > hmin Then
                m_tr_ithmin = im
                m_tr_hmin = hmin
            End If

        End Sub

        ''' <summary>
        ''' Same rule as AggiornaDatiTr but for the co extremes, without heights, and called only
        ''' from the profile-event branch.
        ''' </summary>
        Private Sub AggiornaDatiCo(ByVal im As Integer, _
            ByVal emin As Double, _
            ByVal emax As Double, _
            ByVal vmin As Double, _
            ByVal vmax As Double)

            'Determina se il punto calcolato e' quello con energia cin. massima
            If m_co_itemax < 0 OrElse m_co_emax < emax Then
                m_co_itemax = im
                m_co_emax = emax
            End If

            'Determina se il punto calcolato e' quello con energia cin. minima
            If m_co_itemin < 0 OrElse m_co_emin > emin Then
                m_co_itemin = im
                m_co_emin = emin
            End If

            'Determina se il punto calcolato e' quello con velocita' masima
            If m_co_itvmax < 0 OrElse m_co_vmax < vmax Then
                m_co_itvmax = im
                m_co_vmax = vmax
            End If

            'Determina se il punto calcolato e' quello con velocita' minima
            If m_co_itvmin < 0 OrElse m_co_vmin > vmin Then
                m_co_itvmin = im
                m_co_vmin = vmin
            End If

        End Sub

    End Class

    Partial Public NotInheritable Class DatiGruppoSegmenti

        ''' <summary>
        ''' Returned and set by Nome.
        ''' </summary>
        Private m_n As String

        ''' <summary>
        ''' All three start as empty arrays, so NumTr, NumCo and NumFe return 0 until results are
        ''' assigned.
        ''' </summary>
        Private m_itr_tr() As Integer = {} ' indici delle traiettorie che hanno un'interazione di tzipo profilo o barriera
        Private m_itr_co() As Integer = {} ' indici delle traiettorie che hanno un corpo che interseca il segmento
        Private m_itr_fe() As Integer = {} ' indici delle traiettorie che terminano sul segmento

        ' "Analisi delle traiettorie"
        Private m_tr_emax As Double                             'Ecin massima dei massi
        Private m_tr_itemax As Integer                          'indice della traiettoria con Ecin massima
        Private m_tr_emin As Double                             'Ecin minima dei massi
        Private m_tr_itemin As Integer                          'indice della traiettoria con Ecin minima
        Private m_tr_vmax As Double                             'velocita' massima dei massi
        Private m_tr_itvmax As Integer                          'indice della traiettoria con velocita' masima
        Private m_tr_vmin As Double                             'velocita' minima dei massi
        Private m_tr_itvmin As Integer                          'indice della traiettoria con velocita' minima
        Private m_tr_hmax As Double                             'Altezza di Volo massima dei massi
        Private m_tr_ithmax As Integer                          'indice della traiettoria con Altezza di Volo massima
        Private m_tr_hmin As Double                             'Altezza di Volo minima dei massi
        Private m_tr_ithmin As Integer                          'indice della traiettoria con Altezza di Volo minima
        ''' <summary>
        ''' Each StatIndici is paired with a _95 value, which stays 0 from construction until it is
        ''' computed.
        ''' </summary>
        Private m_tr_dma_ind As StatIndici
        Private m_tr_dma_95 As Double

        Private m_tr_mma_ind As StatIndici
        Private m_tr_mma_95 As Double

        Private m_tr_vel_ind As StatIndici
        Private m_tr_vel_95 As Double

        Private m_tr_etr_ind As StatIndici
        Private m_tr_etr_95 As Double

        Private m_tr_hpr_ind As StatIndici
        Private m_tr_hpr_95 As Double

        'Analisi Corpi
        Private m_co_emax As Double                             'Ecin massima dei massi
        Private m_co_itemax As Integer                          'indice della traiettoria con Ecin masima
        Private m_co_emin As Double                             'Ecin minima dei massi
        Private m_co_itemin As Integer                          'indice della traiettoria con Ecin minima
        Private m_co_vmax As Double                             'velocita' massima dei massi
        Private m_co_itvmax As Integer                          'indice della traiettoria con velocita' masima
        Private m_co_vmin As Double                             'velocita' minima dei massi
        Private m_co_itvmin As Integer                          'indice della traiettoria con velocita' minima

        Private m_co_dma_ind As StatIndici
        Private m_co_dma_95 As Double

        Private m_co_mma_ind As StatIndici
        Private m_co_mma_95 As Double

        Private m_co_vel_ind As StatIndici
        Private m_co_vel_95 As Double

        Private m_co_etr_ind As StatIndici
        Private m_co_etr_95 As Double

        ''' <summary>
        ''' Delegates to the named constructor with an empty name.
        ''' </summary>
        Friend Sub New()
            Me.New(String.Empty)
        End Sub

        Friend Sub New(ByVal ng As String)
            ' Sets up the same initial state as DatiSegmento.AzzeraDati: values at 0, indices at
            ' -1, and fresh StatIndici objects.
            m_n = ng

            'Analisi delle traiettorie
            m_tr_emax = 0
            m_tr_itemax = -1
            m_tr_emin = 0
            m_tr_itemin = -1

            m_tr_vmax = 0
            m_tr_itvmax = -1
            m_tr_vmin = 0
            m_tr_itvmin = -1

            m_tr_hmax = 0
            m_tr_ithmax = -1
            m_tr_hmin = 0
            m_tr_ithmin = -1

            m_tr_dma_ind = New StatIndici
            m_tr_dma_95 = 0

            m_tr_mma_ind = New StatIndici
            m_tr_mma_95 = 0

            m_tr_vel_ind = New StatIndici
            m_tr_vel_95 = 0

            m_tr_etr_ind = New StatIndici
            m_tr_etr_95 = 0

            m_tr_hpr_ind = New StatIndici
            m_tr_hpr_95 = 0

            m_co_emax = 0
            m_co_itemax = -1
            m_co_emin = 0
            m_co_itemin = -1

            'Velocita' dei corpi
            m_co_vmax = 0
            m_co_itvmax = -1
            m_co_vmin = 0
            m_co_itvmin = -1

            m_co_dma_ind = New StatIndici
            m_co_dma_95 = 0

            m_co_mma_ind = New StatIndici
            m_co_mma_95 = 0

            m_co_vel_ind = New StatIndici
            m_co_vel_95 = 0

            m_co_etr_ind = New StatIndici
            m_co_etr_95 = 0
        End Sub

        Public Property Nome() As String
            Get
                Return m_n
            End Get
            Set(ByVal s As String)
                m_n = s
            End Set
        End Property
        Public ReadOnly Property NumTr() As Integer
            Get
                Return m_itr_tr.Length
            End Get
        End Property
        ''' <summary>
        ''' Default property, so obj(i) returns the trajectory index of the i-th entry. i must lie
        ''' in 0 to NumTr-1, otherwise the array access throws IndexOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property IndTr(ByVal ind As Integer) As Integer
            Get
                Return m_itr_tr(ind)
            End Get
        End Property
        Public ReadOnly Property NumCo() As Integer
            Get
                Return m_itr_co.Length
            End Get
        End Property
        ''' <summary>
        ''' Valid for 0 to NumCo-1.
        ''' </summary>
        Public ReadOnly Property IndCo(ByVal ind As Integer) As Integer
            Get
                Return m_itr_co(ind)
            End Get
        End Property
        Public ReadOnly Property NumFe() As Integer
            Get
                Return m_itr_fe.Length
            End Get
        End Property
        ''' <summary>
        ''' Valid for 0 to NumFe-1.
        ''' </summary>
        Public ReadOnly Property IndFe(ByVal ind As Integer) As Integer
            Get
                Return m_itr_fe(ind)
            End Get
        End Property

        Public ReadOnly Property TrMaxEcin() As Double
            Get
                Return m_tr_emax
            End Get
        End Property
        Public ReadOnly Property TrIndMaxEcin() As Integer
            Get
                ' -1 until some maximum energy has been recorded; the same holds for every TrInd
                ' and CoInd property.
                Return m_tr_itemax
            End Get
        End Property
        Public ReadOnly Property TrMinEcin() As Double
            Get
                Return m_tr_emin
            End Get
        End Property
        Public ReadOnly Property TrIndMinEcin() As Integer
            Get
                Return m_tr_itemin
            End Get
        End Property
        Public ReadOnly Property TrMaxVtr() As Double
            Get
                Return m_tr_vmax
            End Get
        End Property
        Public ReadOnly Property TrIndMaxVtr() As Integer
            Get
                Return m_tr_itvmax
            End Get
        End Property
        Public ReadOnly Property TrMinVtr() As Double
            Get
                Return m_tr_vmin
            End Get
        End Property
        Public ReadOnly Property TrIndMinVtr() As Integer
            Get
                Return m_tr_itvmin
            End Get
        End Property


        ''' <summary>
        ''' Flight-height accessors follow the same value-and-index pairing as the energy and speed
        ''' accessors.
        ''' </summary>
        Public ReadOnly Property TrMaxHpr() As Double
            Get
                Return m_tr_hmax
            End Get
        End Property
        Public ReadOnly Property TrIndMaxHpr() As Integer
            Get
                Return m_tr_ithmax
            End Get
        End Property
        Public ReadOnly Property TrMinHpr() As Double
            Get
                Return m_tr_hmin
            End Get
        End Property
        Public ReadOnly Property TrIndMinHpr() As Integer
            Get
                Return m_tr_ithmin
            End Get
        End Property

        ''' <summary>
        ''' Returns the StatIndici instance itself, so callers see whatever it currently holds.
        ''' </summary>
        Public ReadOnly Property TrStatDiametroMasso() As StatIndici
            Get
                Return m_tr_dma_ind
            End Get
        End Property
        ''' <summary>
        ''' 0 until set; otherwise a single value to read beside TrStatDiametroMasso.
        ''' </summary>
        Public ReadOnly Property TrStatDiametroMasso95() As Double
            Get
                Return m_tr_dma_95
            End Get
        End Property

        Public ReadOnly Property TrStatMassaMasso() As StatIndici
            Get
                Return m_tr_mma_ind
            End Get
        End Property
        Public ReadOnly Property TrStatMassaMasso95() As Double
            Get
                Return m_tr_mma_95
            End Get
        End Property

        Public ReadOnly Property TrStatVel() As StatIndici
            Get
                Return m_tr_vel_ind
            End Get
        End Property
        Public ReadOnly Property TrStatVel95() As Double
            Get
                Return m_tr_vel_95
            End Get
        End Property

        Public ReadOnly Property TrStatEtr() As StatIndici
            Get
                Return m_tr_etr_ind
            End Get
        End Property
        Public ReadOnly Property TrStatEtr95() As Double
            Get
                Return m_tr_etr_95
            End Get
        End Property

        Public ReadOnly Property TrStatHpr() As StatIndici
            Get
                Return m_tr_hpr_ind
            End Get
        End Property
        Public ReadOnly Property TrStatHpr95() As Double
            Get
                Return m_tr_hpr_95
            End Get
        End Property


        ''' <summary>
        ''' The co accessors have no height counterparts, since the co fields carry none.
        ''' </summary>
        Public ReadOnly Property CoMaxEcin() As Double
            Get
                Return m_co_emax
            End Get
        End Property
        Public ReadOnly Property CoIndMaxEcin() As Integer
            Get
                Return m_co_itemax
            End Get
        End Property
        Public ReadOnly Property CoMinEcin() As Double
            Get
                Return m_co_emin
            End Get
        End Property
        Public ReadOnly Property CoIndMinEcin() As Integer
            Get
                Return m_co_itemin
            End Get
        End Property
        Public ReadOnly Property CoMaxVtr() As Double
            Get
                Return m_co_vmax
            End Get
        End Property
        Public ReadOnly Property CoIndMaxVtr() As Integer
            Get
                Return m_co_itvmax
            End Get
        End Property
        Public ReadOnly Property CoMinVtr() As Double
            Get
                Return m_co_vmin
            End Get
        End Property
        Public ReadOnly Property CoIndMinVtr() As Integer
            Get
                Return m_co_itvmin
            End Get
        End Property

        ''' <summary>
        ''' The co statistics mirror the tr ones, from their own set of fields.
        ''' </summary>
        Public ReadOnly Property CoStatDiametroMasso() As StatIndici
            Get
                Return m_co_dma_ind
            End Get
        End Property
        Public ReadOnly Property CoStatDiametroMasso95() As Double
            Get
                Return m_co_dma_95
            End Get
        End Property

        Public ReadOnly Property CoStatMassaMasso() As StatIndici
            Get
                Return m_co_mma_ind
            End Get
        End Property
        Public ReadOnly Property CoStatMassaMasso95() As Double
            Get
                Return m_co_mma_95
            End Get
        End Property

        Public ReadOnly Property CoStatVel() As StatIndici
            Get
                Return m_co_vel_ind
            End Get
        End Property
        Public ReadOnly Property CoStatVel95() As Double
            Get
                Return m_co_vel_95
            End Get
        End Property

        Public ReadOnly Property CoStatEtr() As StatIndici
            Get
                Return m_co_etr_ind
            End Get
        End Property
        ''' <summary>
        ''' 0 until set, like every other _95 accessor.
        ''' </summary>
        Public ReadOnly Property CoStatEtr95() As Double
            Get
                Return m_co_etr_95
            End Get
        End Property

    End Class

End Class
