' Summarises the profile segments that belong to one terrain group. Calcola resets every result
' through AzzeraDati. Then, for each segment that the predicate accepts and that has at least one
' trajectory, it appends the segment's sample lists to pooled lists, collects its trajectory, Co
' and Fe indices, and folds its extremes in through AggiornaDati. Each pooled list is then given
' to its StatIndici, a 95% value is derived from the mean and spread, and the index vectors are
' ordered and stored as arrays. AggiornaDati depends on the -1 indices that AzzeraDati sets.
Partial Public NotInheritable Class GeoCadutaMassi2D

    Partial Public NotInheritable Class DatiGruppoSegmenti
        ''' <summary>
        ''' Esegue i calcoli
        ''' </summary>
        Friend Sub Calcola(ByVal lsg As IList(Of DatiSegmento), ByVal pred As Predicate(Of Integer), ByVal opz As OpzioniCalcolo)

            ' Must come first: AggiornaDati treats a negative index as having no value yet and
            ' takes the first segment's extremes unconditionally.
            AzzeraDati()

            ' List names do not follow their contents: tr receives TrStatEtr, mma receives
            ' TrStatHpr, dma_vt receives CoStatVel and mma_ec receives CoStatEtr, each feeding the
            ' StatIndici of that quantity.
            Dim dma As New List(Of Double)
            Dim tr As New List(Of Double)
            Dim mma1 As New List(Of Double)
            Dim vtr As New List(Of Double)
            Dim mma As New List(Of Double)


            Dim dma_ec As New List(Of Double)
            Dim mma_ec1 As New List(Of Double)
            Dim dma_vt As New List(Of Double)
            Dim mma_ec As New List(Of Double)

            Dim v1 As New SdaVetInteri
            Dim v0 As New SdaVetInteri
            Dim v2 As New SdaVetInteri

            For i As Integer = 0 To lsg.Count - 1

                ' The predicate receives the position of the segment in lsg, so lsg must be
                ' indexed like the profile segments that the predicate checks.
                If pred(i) = False Then Continue For

                ' Segments without trajectories add nothing, including their Co and Fe indices and
                ' Co extremes.
                If lsg(i).NumTr > 0 Then

                    dma.AddRange(lsg(i).TrStatDiametroMasso.CampioneOrdinato)
                    mma1.AddRange(lsg(i).TrStatMassaMasso.CampioneOrdinato)
                    vtr.AddRange(lsg(i).TrStatVel.CampioneOrdinato)
                    tr.AddRange(lsg(i).TrStatEtr.CampioneOrdinato)
                    mma.AddRange(lsg(i).TrStatHpr.CampioneOrdinato)

                    dma_ec.AddRange(lsg(i).CoStatDiametroMasso.CampioneOrdinato)
                    mma_ec1.AddRange(lsg(i).CoStatMassaMasso.CampioneOrdinato)
                    dma_vt.AddRange(lsg(i).CoStatVel.CampioneOrdinato)
                    mma_ec.AddRange(lsg(i).CoStatEtr.CampioneOrdinato)

                    For j As Integer = 0 To lsg(i).NumTr - 1
                        ' The segment's default indexer returns its j-th trajectory index for j
                        ' from 0 to NumTr - 1.
                        v1.Aggiungi(lsg(i)(j))
                    Next
                    For j As Integer = 0 To lsg(i).NumCo - 1
                        v0.Aggiungi(lsg(i).IndCo(j))
                    Next
                    For j As Integer = 0 To lsg(i).NumFe - 1
                        v2.Aggiungi(lsg(i).IndFe(j))
                    Next

                    AggiornaDati(lsg(i))
                End If
            Next


            ' Each StatIndici is computed over the full pooled list, from index 0 to Count - 1.
            m_tr_dma_ind.Calcola(dma, 0, dma.Count - 1)
            Dim med As Double = m_tr_dma_ind.IndiciPosizione.MediaAritmetica
            Dim dsm As Double = m_tr_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            ' Each 95% value is the mean plus the standard-normal 0.95 quantile (about 1.645)
            ' times ScartoQuadraticoMedioN; for example, a mean of 2.0 and a spread of 0.5 give
            ' about 2.82.
            Dim cum As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_dma_95 = med + cum * dsm

            m_tr_mma_ind.Calcola(mma1, 0, mma1.Count - 1)
            med = m_tr_mma_ind.IndiciPosizione.MediaAritmetica
            dsm = m_tr_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_mma_95 = med + cum * dsm

            m_tr_vel_ind.Calcola(vtr, 0, vtr.Count - 1)
            med = m_tr_vel_ind.IndiciPosizione.MediaAritmetica
            dsm = m_tr_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_vel_95 = med + cum * dsm

            m_tr_etr_ind.Calcola(tr, 0, tr.Count - 1)
            med = m_tr_etr_ind.IndiciPosizione.MediaAritmetica
            dsm = m_tr_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_etr_95 = med + cum * dsm

            m_tr_hpr_ind.Calcola(mma, 0, mma.Count - 1)
            med = m_tr_hpr_ind.IndiciPosizione.MediaAritmetica
            dsm = m_tr_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_hpr_95 = med + cum * dsm


            ' Same 95% rule applied to the Co samples; Co has no height statistic.
            m_co_dma_ind.Calcola(dma_ec, 0, dma_ec.Count - 1)
            med = m_co_dma_ind.IndiciPosizione.MediaAritmetica
            dsm = m_co_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_dma_95 = med + cum * dsm

            m_co_mma_ind.Calcola(mma_ec1, 0, mma_ec1.Count - 1)
            med = m_co_mma_ind.IndiciPosizione.MediaAritmetica
            dsm = m_co_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_mma_95 = med + cum * dsm

            m_co_vel_ind.Calcola(dma_vt, 0, dma_vt.Count - 1)
            med = m_co_vel_ind.IndiciPosizione.MediaAritmetica
            dsm = m_co_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_vel_95 = med + cum * dsm

            m_co_etr_ind.Calcola(mma_ec, 0, mma_ec.Count - 1)
            med = m_co_etr_ind.IndiciPosizione.MediaAritmetica
            dsm = m_co_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            cum = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_etr_95 = med + cum * dsm


            ' Every index vector goes through OrdCrescente and then OrdEliminaDoppi before
            ' ToArray, so the stored arrays come out ordered.
            v1.OrdCrescente()
            v1.OrdEliminaDoppi()
            m_itr_tr = v1.ToArray
            v0.OrdCrescente()
            v0.OrdEliminaDoppi()
            m_itr_co = v0.ToArray
            v2.OrdCrescente()
            v2.OrdEliminaDoppi()
            m_itr_fe = v2.ToArray

        End Sub

        ''' <summary>
        ''' Index fields are set to -1 and each StatIndici is replaced by a new instance, so nothing
        ''' from an earlier Calcola carries over.
        ''' </summary>
        Private Sub AzzeraDati()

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
        ''' The comparisons are strict, so on a tie the earlier segment keeps its index. For
        ''' example, an emax of 10 from one segment is not replaced by a later 10. Each stored index
        ''' is the segment's own index for that extreme.
        ''' </summary>
        Private Sub AggiornaDati(ByVal dt As DatiSegmento)

            If m_tr_itemax < 0 OrElse m_tr_emax < dt.TrMaxEcin Then
                m_tr_itemax = dt.TrIndMaxEcin
                m_tr_emax = dt.TrMaxEcin
            End If

            If m_tr_itemin < 0 OrElse m_tr_emin > dt.TrMinEcin Then
                m_tr_itemin = dt.TrIndMinEcin
                m_tr_emin = dt.TrMinEcin
            End If

            If m_tr_itvmax < 0 OrElse m_tr_vmax < dt.TrMaxVtr Then
                m_tr_itvmax = dt.TrIndMaxVtr
                m_tr_vmax = dt.TrMaxVtr
            End If

            If m_tr_itvmin < 0 OrElse m_tr_vmin > dt.TrMinVtr Then
                m_tr_itvmin = dt.TrIndMinVtr
                m_tr_vmin = dt.TrMinVtr
            End If

            If m_tr_ithmax < 0 OrElse m_tr_hmax < dt.TrMaxHpr Then
                m_tr_ithmax = dt.TrIndMaxHpr
                m_tr_hmax = dt.TrMaxHpr
            End If

            If m_tr_ithmin < 0 OrElse m_tr_hmin > dt.TrMinHpr Then
                m_tr_ithmin = dt.TrIndMinHpr
                m_tr_hmin = dt.TrMinHpr
            End If

            ' Co extremes are taken from the segment's Co values and use the same first-value and
            ' strict-comparison rule.
            If m_co_itemax < 0 OrElse m_co_emax < dt.CoMaxEcin Then
                m_co_itemax = dt.CoIndMaxEcin
                m_co_emax = dt.CoMaxEcin
            End If

            If m_co_itemin < 0 OrElse m_co_emin > dt.CoMinEcin Then
                m_co_itemin = dt.CoIndMinEcin
                m_co_emin = dt.CoMinEcin
            End If

            If m_co_itvmax < 0 OrElse m_co_vmax < dt.CoMaxVtr Then
                m_co_itvmax = dt.CoIndMaxVtr
                m_co_vmax = dt.CoMaxVtr
            End If

            If m_co_itvmin < 0 OrElse m_co_vmin > dt.CoMinVtr Then
                m_co_itvmin = dt.CoIndMinVtr
                m_co_vmin = dt.CoMinVtr
            End If

        End Sub

    End Class

End Class
