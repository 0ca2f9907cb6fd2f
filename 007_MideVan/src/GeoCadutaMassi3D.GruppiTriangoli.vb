Imports SpiderGraph2D

Partial Public NotInheritable Class GeoCadutaMassi3D

#Region " DatiGruppoTriangoli "

    Partial Public NotInheritable Class DatiGruppoTriangoli


        ''' <summary>
        ''' The index passed to pred refers to a position in ltr. This method reads ltr and
        ''' writes only this group's fields, so groups can run concurrently over the same list.
        ''' </summary>
        Friend Sub Calcola(ByVal ltr As IList(Of DatiTriangolo), ByVal pred As Predicate(Of Integer), ByVal opz As OpzioniCalcolo)
            Dim vdma, vmma, vvel, vetr, vhpr As List(Of Double)
            Dim vdmac, vmmac, vvelc, vetrc As List(Of Double)
            Dim vtrs As SdaVetInteri
            Dim vecs As SdaVetInteri
            Dim vfes As SdaVetInteri
            Dim m As Double
            Dim v As Double
            Dim t As Double
            ' Everything is reset first, so calling Calcola again on the same group does not
            ' mix in results from the previous call.
            AzzeraDati()
            vdma = New List(Of Double)
            vmma = New List(Of Double)
            vvel = New List(Of Double)
            vetr = New List(Of Double)
            vhpr = New List(Of Double)
            vdmac = New List(Of Double)
            vmmac = New List(Of Double)
            vvelc = New List(Of Double)
            vetrc = New List(Of Double)
            vtrs = New SdaVetInteri
            vecs = New SdaVetInteri
            vfes = New SdaVetInteri
            For i As Integer = 0 To ltr.Count - 1
                ' Only triangles chosen by pred that have at least one passing trajectory are
                ' merged. A triangle with NumTr = 0 adds no collision samples, no collision
                ' indices and no stop indices, even if it has some.
                If pred.Invoke(i) AndAlso ltr(i).NumTr > 0 Then
                    ' Per-triangle samples are appended in triangle order. A trajectory that
                    ' crossed several triangles of the group adds one sample for each of them.
                    vdma.AddRange(ltr(i).TrStatDiametroMasso.CampioneOrdinato)
                    vmma.AddRange(ltr(i).TrStatMassaMasso.CampioneOrdinato)
                    vvel.AddRange(ltr(i).TrStatVel.CampioneOrdinato)
                    vetr.AddRange(ltr(i).TrStatEtr.CampioneOrdinato)
                    vhpr.AddRange(ltr(i).TrStatHpr.CampioneOrdinato)
                    vdmac.AddRange(ltr(i).CoStatDiametroMasso.CampioneOrdinato)
                    vmmac.AddRange(ltr(i).CoStatMassaMasso.CampioneOrdinato)
                    vvelc.AddRange(ltr(i).CoStatVel.CampioneOrdinato)
                    vetrc.AddRange(ltr(i).CoStatEtr.CampioneOrdinato)
                    For j As Integer = 0 To ltr(i).NumTr - 1
                        vtrs.Aggiungi(ltr(i)(j))
                    Next
                    For k As Integer = 0 To ltr(i).NumCo - 1
                        vecs.Aggiungi(ltr(i).IndCo(k))
                    Next
                    For k As Integer = 0 To ltr(i).NumFe - 1
                        vfes.Aggiungi(ltr(i).IndFe(k))
                    Next
                    AggiornaDati(ltr(i))
                End If
            Next

            ' The index range runs from 0 to Count - 1, covering the whole merged list.
            m_tr_dma_ind.Calcola(vdma, 0, vdma.Count - 1)
            m = m_tr_dma_ind.IndiciPosizione.MediaAritmetica
            v = m_tr_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            ' Upper 95% value from a normal approximation rather than a sample percentile:
            ' mean + z·σ with z = Φ⁻¹(0.95) ≈ 1.645. For example, mean 2.0 and σ 0.5 give 2.0
            ' + 1.645·0.5 ≈ 2.82. The same formula is repeated for every quantity below.
            m_tr_dma_95 = m + t * v
            m_tr_mma_ind.Calcola(vmma, 0, vmma.Count - 1)
            m = m_tr_mma_ind.IndiciPosizione.MediaAritmetica
            v = m_tr_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_mma_95 = m + t * v
            m_tr_vel_ind.Calcola(vvel, 0, vvel.Count - 1)
            m = m_tr_vel_ind.IndiciPosizione.MediaAritmetica
            v = m_tr_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_vel_95 = m + t * v
            m_tr_etr_ind.Calcola(vetr, 0, vetr.Count - 1)
            m = m_tr_etr_ind.IndiciPosizione.MediaAritmetica
            v = m_tr_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_etr_95 = m + t * v
            m_tr_hpr_ind.Calcola(vhpr, 0, vhpr.Count - 1)
            m = m_tr_hpr_ind.IndiciPosizione.MediaAritmetica
            v = m_tr_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_tr_hpr_95 = m + t * v
            m_co_dma_ind.Calcola(vdmac, 0, vdmac.Count - 1)
            m = m_co_dma_ind.IndiciPosizione.MediaAritmetica
            v = m_co_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_dma_95 = m + t * v
            m_co_mma_ind.Calcola(vmmac, 0, vmmac.Count - 1)
            m = m_co_mma_ind.IndiciPosizione.MediaAritmetica
            v = m_co_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_mma_95 = m + t * v
            m_co_vel_ind.Calcola(vvelc, 0, vvelc.Count - 1)
            m = m_co_vel_ind.IndiciPosizione.MediaAritmetica
            v = m_co_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_vel_95 = m + t * v
            m_co_etr_ind.Calcola(vetrc, 0, vetrc.Count - 1)
            m = m_co_etr_ind.IndiciPosizione.MediaAritmetica
            v = m_co_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            t = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
            m_co_etr_95 = m + t * v

            ' Sorting and dropping duplicates leaves each trajectory listed once per group,
            ' even when it crossed several triangles of the group. For example, triangles
            ' holding {4,7} and {7,9} give {4,7,9}.
            vtrs.OrdCrescente()
            vtrs.OrdEliminaDoppi()
            m_itr_tr = vtrs.ToArray()
            vecs.OrdCrescente()
            vecs.OrdEliminaDoppi()
            m_itr_co = vecs.ToArray()
            vfes.OrdCrescente()
            vfes.OrdEliminaDoppi()
            m_itr_fe = vfes.ToArray()

        End Sub

        ''' <summary>
        ''' Restores the "nothing merged" state: values 0.0, indices -1, and fresh statistics
        ''' objects.
        ''' </summary>
        Private Sub AzzeraDati()
            'Tr
            m_tr_emax = 0.0
            ' An index of -1 marks an extreme not yet set. If no triangle is merged, the index
            ' stays -1 and the value stays 0.0.
            m_tr_itemax = -1
            m_tr_emin = 0.0
            m_tr_itemin = -1
            m_tr_vmax = 0.0
            m_tr_itvmax = -1
            m_tr_vmin = 0.0
            m_tr_itvmin = -1
            m_tr_hmax = 0.0
            m_tr_ithmax = -1
            m_tr_hmin = 0.0
            m_tr_ithmin = -1
            m_tr_dma_ind = New StatIndici
            m_tr_dma_95 = 0.0
            m_tr_mma_ind = New StatIndici
            m_tr_mma_95 = 0.0
            m_tr_vel_ind = New StatIndici
            m_tr_vel_95 = 0.0
            m_tr_etr_ind = New StatIndici
            m_tr_etr_95 = 0.0
            m_tr_hpr_ind = New StatIndici
            m_tr_hpr_95 = 0.0
            'Co
            m_co_emax = 0.0
            m_co_itemax = -1
            m_co_emin = 0.0
            m_co_itemin = -1
            m_co_vmax = 0.0
            m_co_itvmax = -1
            m_co_vmin = 0.0
            m_co_itvmin = -1
            m_co_dma_ind = New StatIndici
            m_co_dma_95 = 0.0
            m_co_mma_ind = New StatIndici
            m_co_mma_95 = 0.0
            m_co_vel_ind = New StatIndici
            m_co_vel_95 = 0.0
            m_co_etr_ind = New StatIndici
            m_co_etr_95 = 0.0
        End Sub

        ''' <summary>
        ''' Folds one triangle's extremes into the group extremes.
        ''' </summary>
        Private Sub AggiornaDati(ByVal dt As DatiTriangolo)
            'Tr
            If m_tr_itemax < 0 OrElse m_tr_emax < dt.TrMaxEcin Then
                m_tr_itemax = dt.TrIndMaxEcin
                m_tr_emax = dt.TrMaxEcin
            End If
            ' The minimum uses a strict > comparison. On equal values the trajectory index
            ' already stored stays.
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
            'Co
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

    ''' <summary>
    ''' Struttura contenente l'analisi dei triangoli.
    ''' </summary>
    Partial Public NotInheritable Class DatiAnalisiTriangoli

        ''' <summary>
        ''' Elenco dati triangoli profilo.
        ''' </summary>
        Private m_pro() As DatiTriangolo = New DatiTriangolo() {}
        ''' <summary>
        ''' Profile-wide ranges. Counts and values come only from triangles that have at least
        ''' one trajectory, or at least one stop for the stop counts. They all stay 0 when no
        ''' triangle qualifies.
        ''' </summary>
        Private m_pro_ntr_tr_max As Integer
        Private m_pro_ntr_tr_min As Integer
        Private m_pro_ntr_fe_max As Integer
        Private m_pro_ntr_fe_min As Integer
        Private m_pro_emax As Double
        Private m_pro_emin As Double
        Private m_pro_vmax As Double
        Private m_pro_vmin As Double
        Private m_pro_hmax As Double
        Private m_pro_hmin As Double
        Private m_grt() As DatiGruppoTriangoli = New DatiGruppoTriangoli() {}
        Private m_cli_nt() As DatiIsolinea = New DatiIsolinea() {}
        Private m_cli_nf() As DatiIsolinea = New DatiIsolinea() {}
        Private m_cli_e() As DatiIsolinea = New DatiIsolinea() {}
        Private m_cli_v() As DatiIsolinea = New DatiIsolinea() {}
        Private m_cli_h() As DatiIsolinea = New DatiIsolinea() {}

        ''' <summary>
        ''' Costruttore vuoto.
        ''' </summary>
        Friend Sub New()
            m_pro_ntr_tr_max = 0
            m_pro_ntr_tr_min = 0
            m_pro_ntr_fe_max = 0
            m_pro_ntr_fe_min = 0
            m_pro_emax = 0.0
            m_pro_emin = 0.0
            m_pro_vmax = 0.0
            m_pro_vmin = 0.0
            m_pro_hmax = 0.0
            m_pro_hmin = 0.0
        End Sub

        ''' <summary>
        ''' Costruttore completo.
        ''' </summary>
        ''' <param name="dg">Descrizione della geometria rispetto alla quale vengono analizzati i triangoli.</param>
        ''' <param name="dtr">Insieme delle traiettorie calcolate.</param>
        ''' <param name="ter">Lista dei terreni inseriti dall'utente.</param>
        ''' <param name="dpr">Profilo rispetto al quale valutare la somiglianza dei profili dei triangoli.</param>
        ''' <param name="bar">Elenco delle barriere statiche.</param>
        ''' <param name="opz">Opzioni utente.</param>
        Friend Sub New(ByVal dg As DatiAnalisiGeometria, _
                       ByVal dtr As DatiAnalisiTraiettorie, _
                       ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                       ByVal dpr As DatiProfilo, _
                       ByVal bar As IList(Of DatiBarriera), _
                       ByVal opz As OpzioniCalcolo)
            ' Fields are zeroed first. Notifications go to Err.PattumieraErrori, and the
            ' Boolean result of Calcola is not kept.
            Me.New()
            Me.Calcola(dg, dtr, ter, dpr, bar, opz, Err.PattumieraErrori)
        End Sub

        ''' <summary>
        ''' Indicizzatore per i dettagli sui triangoli profilo rispetto ai quali poi viene tarato l'analisi.
        ''' </summary>
        Default ReadOnly Property TriangoloProfilo(ByVal ind As Integer) As DatiTriangolo
            Get
                ' Index range 0 to NumeroTriangoliProfilo - 1, in the same order as the
                ' triangles of the profile passed to Calcola.
                Return m_pro(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero dei triangoli profilo.
        ''' </summary>
        ReadOnly Property NumeroTriangoliProfilo As Integer
            Get
                Return m_pro.Length
            End Get
        End Property
        ''' <summary>
        ''' Valore massimo trovato sul profilo della proprietà Numero di traiettorie.
        ''' </summary>
        ReadOnly Property ProMaxNumTr As Integer
            Get
                Return m_pro_ntr_tr_max
            End Get
        End Property
        ''' <summary>
        ''' Valore minimo trovato sul profilo della proprietà Numero di traiettorie.
        ''' </summary>
        ReadOnly Property ProMinNumTr As Integer
            Get
                Return m_pro_ntr_tr_min
            End Get
        End Property
        ''' <summary>
        ''' Valore massimo trovato sul profilo della proprietà Numero di traiettorie fermate.
        ''' </summary>
        ReadOnly Property ProMaxNumFe As Integer
            Get
                Return m_pro_ntr_fe_max
            End Get
        End Property
        ''' <summary>
        ''' Valore minimo trovato sul profilo della proprietà Numero di traiettorie fermate.
        ''' </summary>
        ReadOnly Property ProMinNumFe As Integer
            Get
                Return m_pro_ntr_fe_min
            End Get
        End Property
        ''' <summary>
        ''' Valore massimo trovato sul profilo della proprietà Energia cinetica massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMaxEcin As Double
            Get
                Return m_pro_emax
            End Get
        End Property
        ''' <summary>
        ''' Valore minimo trovato sul profilo della proprietà Energia cinetica massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMinEcin As Double
            Get
                Return m_pro_emin
            End Get
        End Property
        ''' <summary>
        ''' Valore massimo trovato sul profilo della proprietà Velocità traslazionale massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMaxVtr As Double
            Get
                Return m_pro_vmax
            End Get
        End Property
        ''' <summary>
        ''' Valore minimo trovato sul profilo della proprietà Velocità traslazionale massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMinVtr As Double
            Get
                Return m_pro_vmin
            End Get
        End Property
        ''' <summary>
        ''' Valore massimo trovato sul profilo della proprietà Potenza pre-collisione perpendicolare al terreno massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMaxHpr As Double
            Get
                Return m_pro_hmax
            End Get
        End Property
        ''' <summary>
        ''' Valore minimo trovato sul profilo della proprietà Potenza pre-collisione perpendicolare al terreno massima della traiettoria.
        ''' </summary>
        ReadOnly Property ProMinHpr As Double
            Get
                Return m_pro_hmin
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per gruppo.
        ''' </summary>
        ReadOnly Property GruppoTerreno(ByVal ind As Integer) As DatiGruppoTriangoli
            Get
                ' Index range 0 to NumeroGruppiTerreno - 1, matching the order of the terrain
                ' list.
                Return m_grt(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero di gruppi terreno.
        ''' </summary>
        ReadOnly Property NumeroGruppiTerreno As Integer
            Get
                Return m_grt.Length
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per le isolinee sul profilo relative alla proprietà Numero di traiettorie..
        ''' </summary>
        ReadOnly Property IsoProfiloNumTr(ByVal ind As Integer) As DatiIsolinea
            Get
                Return m_cli_nt(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero delle isolinee.
        ''' </summary>
        ReadOnly Property NumeroIsoProfiloNumTr As Integer
            Get
                Return m_cli_nt.Length
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per le isolinee sul profilo relative alla proprietà Numero di traiettorie fermate.
        ''' </summary>
        ReadOnly Property IsoProfiloNumFe(ByVal ind As Integer) As DatiIsolinea
            Get
                Return m_cli_nf(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero delle isolinee.
        ''' </summary>
        ReadOnly Property NumeroIsoProfiloNumFe As Integer
            Get
                Return m_cli_nf.Length
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per le isolinee sul profilo relative alla proprietà Energia cinetica massima della traiettoria.
        ''' </summary>
        ReadOnly Property IsoProfiloEcin(ByVal ind As Integer) As DatiIsolinea
            Get
                Return m_cli_e(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero delle isolinee.
        ''' </summary>
        ReadOnly Property NumeroIsoProfiloEcin As Integer
            Get
                Return m_cli_e.Length
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per le isolinee sul profilo relative alla proprietà Velocità traslazionale massima della traiettoria.
        ''' </summary>
        ReadOnly Property IsoProfiloVtr(ByVal ind As Integer) As DatiIsolinea
            Get
                Return m_cli_v(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero delle isolinee.
        ''' </summary>
        ReadOnly Property NumeroIsoProfiloVtr As Integer
            Get
                Return m_cli_v.Length
            End Get
        End Property
        ''' <summary>
        ''' Indicizzatore per le isolinee sul profilo relative alla proprietà Potenza pre-collisione perpendicolare al terreno massima della traiettoria.
        ''' </summary>
        ReadOnly Property IsoProfiloHpr(ByVal ind As Integer) As DatiIsolinea
            Get
                Return m_cli_h(ind)
            End Get
        End Property
        ''' <summary>
        ''' Numero delle isolinee.
        ''' </summary>
        ReadOnly Property NumeroIsoProfiloHpr As Integer
            Get
                Return m_cli_h.Length
            End Get
        End Property


        ''' <summary>
        ''' Calcola l'analisi dei triangoli.
        ''' </summary>
        ''' <param name="dg">Descrizione della geometria rispetto alla quale vengono analizzati i triangoli.</param>
        ''' <param name="dtr">Insieme delle traiettorie calcolate.</param>
        ''' <param name="ter">Lista dei terreni inseriti dall'utente.</param>
        ''' <param name="dpr">Profilo rispetto al quale valutare la somiglianza dei profili dei triangoli.</param>
        ''' <param name="bar">Elenco delle barriere statiche.</param>
        ''' <param name="opz">Opzioni utente.</param>
        ''' <param name="erras">Ascoltatore delle notifiche.</param>
        ''' <returns>True se l'operazione è terminata con successo.</returns>
        Friend Function Calcola(ByVal dg As DatiAnalisiGeometria, _
                                ByVal dtr As DatiAnalisiTraiettorie, _
                                ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                                ByVal dpr As DatiProfilo, _
                                ByVal bar As IList(Of DatiBarriera), _
                                ByVal opz As OpzioniCalcolo, _
                                ByVal erras As IErrAscoltatore) As Boolean
            ' CreaDati must run first: it sizes m_pro and m_grt, which the profile step fills
            ' in, and it empties the isoline arrays.
            Me.CreaDati(ter, dpr, bar)
            ' Both steps always run, even when the first one fails. The result is False if
            ' either step fails.
            Dim ris1 As Boolean = Me.CalcolaDatiProfilo(dg, dtr, dpr, bar, opz, erras)
            Dim ris2 As Boolean = Me.CalcolaDatiIsolinee(dpr, opz, erras)
            If Not ris1 OrElse Not ris2 Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Crea la struttura vuota dei dati interni.
        ''' </summary>
        ''' <param name="ter">Elenco dei tipi di terreno.</param>
        ''' <param name="dpr">Profilo dal quale prendere il numero di triangoli.</param>
        ''' <param name="bar">Elenco delle barriere statiche.</param>
        ''' <returns>True se l'operazione è terminata con successo.</returns>
        Private Function CreaDati(ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                                  ByVal dpr As DatiProfilo, _
                                  ByVal bar As IList(Of DatiBarriera)) As Boolean
            ' One DatiTriangolo per profile triangle, at the same index. With zero triangles
            ' the bound is -1, which gives an empty array.
            ReDim m_pro(0 To dpr.NumTriangoli - 1)
            For i As Integer = 0 To m_pro.Length - 1
                m_pro(i) = New DatiTriangolo
            Next
            ' One group per terrain entry, at the same index as in ter. A triangle joins a
            ' group when its Gruppo equals that index.
            ReDim m_grt(0 To ter.Count - 1)
            For i As Integer = 0 To m_grt.Length - 1
                m_grt(i) = New DatiGruppoTriangoli
            Next
            ' Bound -1 gives empty arrays, so the NumeroIsoProfilo counts read 0 until
            ' isolines are built.
            ReDim m_cli_nt(-1)
            ReDim m_cli_nf(-1)
            ReDim m_cli_e(-1)
            ReDim m_cli_v(-1)
            ReDim m_cli_h(-1)
            Return True
        End Function
        ''' <summary>
        ''' Calcola i Dati sul profilo.
        ''' </summary>
        ''' <param name="dg">Descrizione della geometria rispetto alla quale vengono analizzati i triangoli.</param>
        ''' <param name="dtr">Dati delle traiettorie calcolate.</param>
        ''' <param name="dpr">Profilo rispetto al quale valutare la somiglianza dei profili dei triangoli.</param>
        ''' <param name="bar">Elenco delle barriere statiche.</param>
        ''' <param name="opz">Opzioni utente.</param>
        ''' <param name="erras">Ascoltatore delle notifiche.</param>
        ''' <returns>True se l'operazione è terminata con successo.</returns>
        Private Function CalcolaDatiProfilo(ByVal dg As DatiAnalisiGeometria, _
                                            ByVal dtr As DatiAnalisiTraiettorie, _
                                            ByVal dpr As DatiProfilo, _
                                            ByVal bar As IList(Of DatiBarriera), _
                                            ByVal opz As OpzioniCalcolo, _
                                            ByVal erras As IErrAscoltatore) As Boolean
            Dim i1 As Boolean
            Dim i4 As Boolean
            Dim pi As Integer
            ' One action per profile triangle. Each action computes only the triangle at its
            ' own index.
            Dim pa1 As Action() = New Action(m_pro.Length - 1) {}
            For pi = 0 To m_pro.Length - 1
                ' The loop variable pi is declared outside the loop, so a lambda capturing it
                ' directly would share one variable and every action would see its last value.
                ' Copying it into locpi gives each action its own index.
                Dim locpi As Integer = pi
                pa1(locpi) = Sub()
                                 Me.CalcolaDatiProfilo(dg, dtr, locpi, dpr, bar, opz, erras)
                             End Sub
            Next pi

            ' The range scan below reads every m_pro entry. It therefore relies on all
            ' per-triangle actions having completed when this call returns.
            i1 = UtilPar.Esegui(pa1, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)
            Dim primotrovatotr As Boolean = False
            Dim primotrovatofe As Boolean = False
            Dim primotrovatoece = False
            Dim primotrovatovtr = False
            Dim primotrovatohpr = False
            ' Reset before the scan. If no triangle qualifies, the ranges stay 0.
            m_pro_ntr_tr_max = 0
            m_pro_ntr_tr_min = 0
            m_pro_ntr_fe_max = 0
            m_pro_ntr_fe_min = 0
            m_pro_emax = 0
            m_pro_emin = 0
            m_pro_vmax = 0
            m_pro_vmin = 0
            m_pro_hmax = 0
            m_pro_hmin = 0
            For i As Integer = 0 To m_pro.Length - 1
                ' Triangles without trajectories are skipped so they do not pull the minimum
                ' to 0. For example, counts 0, 3 and 7 give min 3 and max 7.
                If m_pro(i).NumTr > 0 Then
                    If primotrovatotr Then
                        m_pro_ntr_tr_max = Math.Max(m_pro_ntr_tr_max, m_pro(i).NumTr)
                        m_pro_ntr_tr_min = Math.Min(m_pro_ntr_tr_min, m_pro(i).NumTr)
                    Else
                        m_pro_ntr_tr_max = m_pro(i).NumTr
                        m_pro_ntr_tr_min = m_pro(i).NumTr
                        primotrovatotr = True
                    End If
                End If
                ' Stop counts have their own first-found flag, because the first triangle with
                ' stops can come after the first triangle with trajectories.
                If m_pro(i).NumFe > 0 Then
                    If primotrovatofe Then
                        m_pro_ntr_fe_max = Math.Max(m_pro_ntr_fe_max, m_pro(i).NumFe)
                        m_pro_ntr_fe_min = Math.Min(m_pro_ntr_fe_min, m_pro(i).NumFe)
                    Else
                        m_pro_ntr_fe_max = m_pro(i).NumFe
                        m_pro_ntr_fe_min = m_pro(i).NumFe
                        primotrovatofe = True
                    End If
                End If
                ' Energy, velocity and Hpr ranges take the per-triangle max for the upper end
                ' and the per-triangle min for the lower end. They use the same NumTr gate, so
                ' their flags all switch on the same triangle.
                If m_pro(i).NumTr > 0 Then
                    If primotrovatoece Then
                        m_pro_emax = Math.Max(m_pro_emax, m_pro(i).TrMaxEcin)
                        m_pro_emin = Math.Min(m_pro_emin, m_pro(i).TrMinEcin)
                    Else
                        m_pro_emax = m_pro(i).TrMaxEcin
                        m_pro_emin = m_pro(i).TrMinEcin
                        primotrovatoece = True
                    End If
                End If
                If m_pro(i).NumTr > 0 Then
                    If primotrovatovtr Then
                        m_pro_vmax = Math.Max(m_pro_vmax, m_pro(i).TrMaxVtr)
                        m_pro_vmin = Math.Min(m_pro_vmin, m_pro(i).TrMinVtr)
                    Else
                        m_pro_vmax = m_pro(i).TrMaxVtr
                        m_pro_vmin = m_pro(i).TrMinVtr
                        primotrovatovtr = True
                    End If
                End If
                If m_pro(i).NumTr > 0 Then
                    If primotrovatohpr Then
                        m_pro_hmax = Math.Max(m_pro_hmax, m_pro(i).TrMaxHpr)
                        m_pro_hmin = Math.Min(m_pro_hmin, m_pro(i).TrMinHpr)
                    Else
                        m_pro_hmax = m_pro(i).TrMaxHpr
                        m_pro_hmin = m_pro(i).TrMinHpr
                        primotrovatohpr = True
                    End If
                End If
            Next
            ' One action per terrain group, built the same way as the per-triangle actions.
            Dim pa2 As Action() = New Action(m_grt.Length - 1) {}

            For pi = 0 To m_grt.Length - 1
                ' The predicate and the action need their own copies of the index, for the
                ' same capture reason as locpi above. Each pass of the loop gets a fresh igr
                ' and pi2.
                Dim igr As Integer = pi
                ' Triangles whose Gruppo is outside 0 to m_grt.Length - 1 match no predicate
                ' and belong to no group.
                Dim predgr As Predicate(Of Integer) = Function(a As Integer) m_pro(a).Gruppo = igr
                Dim pi2 As Integer = pi
                pa2(pi) = Sub()
                              ' All groups read the same m_pro array; each writes only to its
                              ' own m_grt entry.
                              m_grt(pi2).Calcola(m_pro, predgr, opz)
                          End Sub
            Next pi
            ' The groups run after the profile ranges, once every triangle has been computed.
            i4 = UtilPar.Esegui(pa2, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

            ' False if either the per-triangle or the per-group run failed. The ranges are
            ' still set in both cases.
            If Not i1 OrElse Not i4 Then Return False
            Return True
        End Function

    End Class
#End Region

End Class
