' Prepares the input for a prestressed-beam calculation, all kept in the shared global g_db and
' read from g_dp. ProponiStep fills the construction steps, and most other routines here depend on
' it. ProponiCondizioni then builds the load conditions over those steps and finishes by calling
' cr3_AggiungiPesiProri. That routine adds per-segment self-weight loads tied to the conditions it
' finds. ProponiCasiCarico builds the load cases from the steps and conditions. The nr3_N08_clG_*
' functions derive concrete strength and strain values for one material slot, taking fixed values
' for classes up to 16 and stored user values from class 17 up.
Partial Module Pino

#Region "Dati interni alla routine"

    ''' <summary>
    ''' Used as the caption of the warning box in co3_CercaDatiDefimpf2.
    ''' </summary>
    Private Const TITOLOPROG As String = "Trave precompressa"
    Private Const NULLOLOC_progre As Double = 0.00001
    Private Const NULLOLOC_epsilon As Double = 0.0000000001

    Private Const CLSYANGESE As Double = 300000
    Private Const ECAVIPREDEFINITO As Double = 2000000
    Private Const EFERRIPREDEFINITO As Double = 2100000

    Public FemAstTra As Integer
    Public FemNodTra As Integer
    ''' <summary>
    ''' A VB upper bound of 500 gives 501 entries, indexed 0 to 500.
    ''' </summary>
    Public FemPunVe2(500) As Integer

#End Region

#Region "subroutine private"

    ''' <summary>
    ''' copia il datababase NR2_ di un materiale all'altro
    ''' (utile per il caso del getto collaborante, in cui il materiale
    ''' è lo stesso, le proprietà anche ecc.)
    ''' </summary>
    ''' <param name="ori">materiale di origine</param>
    ''' <param name="des">materiale di destinazione</param>
    Public Sub copiaDatabaseMateriali(ByVal ori As Integer, ByVal des As Integer)

        ' Copies every material, prestress-loss and shear setting from slot ori to slot des, so
        ' two slots end up with identical values. Per-step loss arrays are copied only for steps 0
        ' to sp2_numero - 1, so the step count must already be final. Steps added later keep
        ' whatever des held before.
        Dim k1 As Integer

        ' ***************************************************************************
        g_db.nr2_N08_ambiente(des) = g_db.nr2_N08_ambiente(ori)
        g_db.nr2_N08_parzializzazione(des) = g_db.nr2_N08_parzializzazione(ori)

        g_db.nr2_N08_ClT_Classe(des) = g_db.nr2_N08_ClT_Classe(ori)
        g_db.nr2_N08_ClT_Gammac(des) = g_db.nr2_N08_ClT_Gammac(ori)
        g_db.nr2_N08_ClT_ADes(des) = g_db.nr2_N08_ClT_ADes(ori)
        g_db.nr2_N08_ClT_Afck(des) = g_db.nr2_N08_ClT_Afck(ori)
        g_db.nr2_N08_ClT_Aec2(des) = g_db.nr2_N08_ClT_Aec2(ori)
        g_db.nr2_N08_ClT_Aecu(des) = g_db.nr2_N08_ClT_Aecu(ori)
        g_db.nr2_N08_ClT_Alfacc(des) = g_db.nr2_N08_ClT_Alfacc(ori)
        g_db.nr2_N08_SpeMin5cm(des) = g_db.nr2_N08_SpeMin5cm(ori)
        g_db.nr2_N08_clT_Ecome(des) = g_db.nr2_N08_clT_Ecome(ori)
        g_db.nr2_N08_clT_Eute(des) = g_db.nr2_N08_clT_Eute(ori)
        g_db.nr2_N08_clT_EtaglioCome(des) = g_db.nr2_N08_clT_EtaglioCome(ori)
        g_db.nr2_N08_clT_EtaglioUte(des) = g_db.nr2_N08_clT_EtaglioUte(ori)

        g_db.nr2_N08_ClG_Classe(des) = g_db.nr2_N08_ClG_Classe(ori)
        g_db.nr2_N08_ClG_AGammac(des) = g_db.nr2_N08_ClG_AGammac(ori)
        g_db.nr2_N08_ClG_ADes(des) = g_db.nr2_N08_ClG_ADes(ori)
        g_db.nr2_N08_ClG_Afck(des) = g_db.nr2_N08_ClG_Afck(ori)
        g_db.nr2_N08_ClG_Aec2(des) = g_db.nr2_N08_ClG_Aec2(ori)
        g_db.nr2_N08_ClG_Aecu(des) = g_db.nr2_N08_ClG_Aecu(ori)
        g_db.nr2_N08_ClG_Alfacc(des) = g_db.nr2_N08_ClG_Alfacc(ori)

        ' ***************************************************************************
        ' copie relative al database arm

        g_db.nr2_N08_Fer_Tipo(des) = g_db.nr2_N08_Fer_Tipo(ori)
        g_db.nr2_N08_fer_ADes(des) = g_db.nr2_N08_fer_ADes(ori)
        g_db.nr2_N08_Fer_AEs(des) = g_db.nr2_N08_Fer_AEs(ori)
        g_db.nr2_N08_Fer_Afyk(des) = g_db.nr2_N08_Fer_Afyk(ori)
        g_db.nr2_N08_Fer_Afyk(des) = g_db.nr2_N08_Fer_Afyk(ori)
        g_db.nr2_N08_Fer_AGammas(des) = g_db.nr2_N08_Fer_AGammas(ori)
        g_db.nr2_N08_Fer_Aeuk(des) = g_db.nr2_N08_Fer_Aeuk(ori)
        ' Fer_Kappa has three columns per material, and all three are copied.
        For k1 = 0 To 2
            g_db.nr2_N08_Fer_Kappa(des, k1) = g_db.nr2_N08_Fer_Kappa(ori, k1)
        Next

        g_db.nr2_N08_Fer_UsaN(des) = g_db.nr2_N08_Fer_UsaN(ori)
        g_db.nr2_N08_Fer_Omogen(des) = g_db.nr2_N08_Fer_Omogen(ori)

        ' ***************************************************************************
        ' copie relative al database cav

        g_db.nr2_N08_Cav_Tipo(des) = g_db.nr2_N08_Cav_Tipo(ori)
        g_db.nr2_N08_Cav_Gammas(des) = g_db.nr2_N08_Cav_Gammas(ori)
        g_db.nr2_N08_Cav_moltDc(des) = g_db.nr2_N08_Cav_moltDc(ori)
        g_db.nr2_N08_Cav_fptk(des) = g_db.nr2_N08_Cav_fptk(ori)
        g_db.nr2_N08_Cav_fyk(des) = g_db.nr2_N08_Cav_fyk(ori)
        g_db.nr2_N08_Cav_DiaIncl(des) = g_db.nr2_N08_Cav_DiaIncl(ori)
        g_db.nr2_N08_Cav_usaSvr(des) = g_db.nr2_N08_Cav_usaSvr(ori)

        g_db.nr2_N08_Anc_automatico(des) = g_db.nr2_N08_Anc_automatico(ori)
        g_db.nr2_N08_coprsup(des) = g_db.nr2_N08_coprsup(ori)
        g_db.nr2_N08_coprinf(des) = g_db.nr2_N08_coprinf(ori)

        ' ***************************************************************************
        ' copia le perdite di tensione completamente
        ' qua si copiano tutte le fasi, non è ottimizzato
        For k1 = 0 To g_db.sp2_numero - 1
            ' Each of the four loss arrays is indexed by material and step, so every current step
            ' is copied for des.
            g_db.sp2_ritiro(des, k1) = g_db.sp2_ritiro(ori, k1)
            g_db.sp2_fluage(des, k1) = g_db.sp2_fluage(ori, k1)
            g_db.sp2_rilass(des, k1) = g_db.sp2_rilass(ori, k1)
            g_db.sp2_pertot(des, k1) = g_db.sp2_pertot(ori, k1)
        Next
        g_db.sp2_perdite(des) = g_db.sp2_perdite(ori)

        g_db.pe2_epsCS(des) = g_db.pe2_epsCS(ori)
        g_db.pe2_fiFluage(des) = g_db.pe2_fiFluage(ori)
        ' pe2_ro1000 holds two values per material, columns 0 and 1, and both are copied.
        g_db.pe2_ro1000(des, 0) = g_db.pe2_ro1000(ori, 0)
        g_db.pe2_ro1000(des, 1) = g_db.pe2_ro1000(ori, 1)
        g_db.pe2_ril_coefRid(des) = g_db.pe2_ril_coefRid(ori)
        g_db.pe2_classecavi(des) = g_db.pe2_classecavi(ori)
        g_db.pe2_attivaRiduzEC2(des) = g_db.pe2_attivaRiduzEC2(ori)

        g_db.nr2_RckRid(des) = g_db.nr2_RckRid(ori)
        g_db.nr2_RckMol(des) = g_db.nr2_RckMol(ori)
        g_db.tg2_tetavariabile(des) = g_db.tg2_tetavariabile(ori)
        g_db.tg2_Mz_trasl_tetafis(des) = g_db.tg2_Mz_trasl_tetafis(ori)
        g_db.tg2_Mz_trasl_tetavar(des) = g_db.tg2_Mz_trasl_tetavar(ori)
        g_db.tg2_tetamax(des) = g_db.tg2_tetamax(ori)
        g_db.tg2_scabrezza_c(des) = g_db.tg2_scabrezza_c(ori)
        g_db.tg2_scabrezza_mu(des) = g_db.tg2_scabrezza_mu(ori)

    End Sub

    ''' <summary>
    ''' Proposta degli step costruttivi
    ''' </summary>
    Public Sub ProponiStep()

        ' Rebuilds the step list from index 0 and sets sp2_numero to the last index plus one.
        ' Entries past that count are left as they were. Example with ParBoolean(14) true and a
        ' cast-in-place part: Taglio 0, Stoccaggio 1, Sollevamento 2, Trasporto 3, the three
        ' in-opera steps 4 to 6, and TempoInfinito 7, giving 8 steps. With neither option: Taglio,
        ' Stoccaggio, Trasporto, InOperaStrutturaDefinitiva and TempoInfinito, giving 5 steps.
        Dim i As Integer
        Dim k As Integer

        k = 0

        g_db.sp2_tipo(k) = TipoStep.Taglio
        g_db.sp2_descr(k) = "Taglio Cavi"
        g_db.sp2_tempo(k) = 0

        k = k + 1
        g_db.sp2_tipo(k) = TipoStep.Stoccaggio
        g_db.sp2_descr(k) = "Stoccaggio"
        g_db.sp2_tempo(k) = 28

        ' The lifting step is inserted only when this global flag is set, which shifts every later
        ' step index by one.
        If g_dp.ParGlo(0).ParBoolean(14) = True Then
            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.Sollevamento
            g_db.sp2_descr(k) = "Sollevamento"
            g_db.sp2_tempo(k) = 28
        End If

        k = k + 1
        g_db.sp2_tipo(k) = TipoStep.Trasporto
        g_db.sp2_descr(k) = "Trasporto"
        g_db.sp2_tempo(k) = 28

        ' With a cast-in-place part there are four in-opera steps: beam alone, fresh cast,
        ' composite structure, then infinite time.
        If g_db.co2_tipo <> TipoCAInOpera.Nessuno Then
            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.InOperaSenzaSoletta
            g_db.sp2_descr(k) = "In opera - solo trave."
            g_db.sp2_tempo(k) = 90

            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.InOperaSolettaGettata
            g_db.sp2_descr(k) = "In opera - getto fresco."
            g_db.sp2_tempo(k) = 90

            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.InOperaStrutturaDefinitiva
            g_db.sp2_descr(k) = "In opera - getto collaborante"
            g_db.sp2_tempo(k) = 120

            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.TempoInfinito
            g_db.sp2_descr(k) = "In opera - tempo infinito."
            g_db.sp2_tempo(k) = 365
        Else
            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.InOperaStrutturaDefinitiva
            g_db.sp2_descr(k) = "In opera."
            g_db.sp2_tempo(k) = 90

            k = k + 1
            g_db.sp2_tipo(k) = TipoStep.TempoInfinito
            g_db.sp2_descr(k) = "In opera - tempo infinito."
            g_db.sp2_tempo(k) = 365
        End If

        ' fissa il numero di step
        g_db.sp2_numero = k + 1

        'appoggi limitati
        For i = 0 To g_db.sp2_numero - 1
            ' Every step gets the same support positions, 80 on each side, and zero for the PApp
            ' values.
            g_db.sp2_XAppSX(i) = 80.0#
            g_db.sp2_XAppDX(i) = 80.0#
            g_db.sp2_PAppSX(i) = 0
            g_db.sp2_PAppDX(i) = 0
        Next

    End Sub

    ''' <summary>
    ''' Proposta delle condizioni
    ''' </summary>
    Public Sub ProponiCondizioni()

        ' Must run after ProponiStep, because each range is found by scanning sp2_tipo over
        ' sp2_numero steps. The final cr3_AggiungiPesiProri looks up the self-weight conditions by
        ' type, so it finds them only because they were added above.
        Dim i As Integer
        Dim i1 As Integer
        Dim i2 As Integer

        ' per evitare eventuali duplicazioni svuoto l'archivio cd (condizioni)
        g_db.cd3_svuota_condizioni()

        ' definisce le condizioni analogamente ai concetti perdiz

        ' *********************************************************************************
        ' varie ed eventuali automatiche
        g_db.cd3_aggiungi_condizione(TipoCondizione.Deformazioni_impresse, 0, -1, "Def.Impresse")
        ' These two conditions are added with start step 0 and end -1, the same form the range
        ' code below uses for ranges that reach the last step.
        g_db.cd3_aggiungi_condizione(TipoCondizione.Peso_Proprio_Trave, 0, -1, "PP Trave")

        ' The slab self-weight spans from the first to the last step in which co3_presente_
        ' reports the cast-in-place part present for that step.
        If g_db.co3_presente_() = True Then
            i1 = -1
            For i = 0 To g_db.sp2_numero - 1
                If g_db.co3_presente_(i, True) = True Then
                    If i1 = -1 Then
                        i1 = i
                    End If
                    i2 = i
                End If
            Next
            If i1 <> -1 Then
                ' A range that reaches the last step is stored with end -1. Example with 5 steps:
                ' the part present at steps 3 and 4 gives i1 = 3 and i2 = 4, which is the last
                ' step, so the condition gets (3, -1).
                If i2 = g_db.sp2_numero - 1 Then i2 = -1
                g_db.cd3_aggiungi_condizione(TipoCondizione.Peso_Proprio_Soletta, i1, i2, "PP Soletta")
            End If
        End If

        'condizioni analoghe alla cond_perdiz
        ' qua ho usato il generale 2.
        ' se isi e' assialsimmetrica va' bene uguale.
        i1 = -1
        ' Finds the first and last steps that are definitive or infinite-time. These steps are
        ' contiguous as ProponiStep builds them. Example with 8 steps: i1 = 6, i2 = 7, which
        ' becomes -1.
        For i = 0 To g_db.sp2_numero - 1
            If g_db.sp2_tipo(i) = TipoStep.InOperaStrutturaDefinitiva Or g_db.sp2_tipo(i) = TipoStep.TempoInfinito Then
                If i1 = -1 Then
                    i1 = i
                End If
                i2 = i
            End If
        Next
        If i1 <> -1 Then
            ' If no step qualifies, i1 stays -1 and no Permanenti condition is added.
            If i2 = g_db.sp2_numero - 1 Then i2 = -1
            g_db.cd3_aggiungi_condizione(TipoCondizione.Permanenti, i1, i2, "Permanenti")
        End If

        ' variabili
        ' qua ho usato il generale 2.
        i1 = -1
        ' The variable load uses exactly the same step range as the permanent loads.
        For i = 0 To g_db.sp2_numero - 1
            If g_db.sp2_tipo(i) = TipoStep.InOperaStrutturaDefinitiva Or g_db.sp2_tipo(i) = TipoStep.TempoInfinito Then
                If i1 = -1 Then
                    i1 = i
                End If
                i2 = i
            End If
        Next
        If i1 <> -1 Then
            If i2 = g_db.sp2_numero - 1 Then i2 = -1
            g_db.cd3_aggiungi_condizione(TipoCondizione.Var_A_Abitazione, i1, i2, "Variabili")
        End If


        ' **************************************************************************************
        ' le automatiche di pesi propri vengono aggiunte dopo, perchè per come è strutturato qua dentro
        ' tutto ciò che precede le eventuali condizioni della struttura viene cancellato!
        cr3_AggiungiPesiProri(0)

    End Sub

    ''' <summary>
    ''' Proposta dei casi di carico
    ''' </summary>
    Public Sub ProponiCasiCarico()

        ' Clears the existing cases and creates 2 or 4 cases for each step, depending on the step
        ' type. It then assigns partial factors to every condition active in that step. Conditions
        ' with no branch for that step type, such as Permanenti during transport, get no entry.
        Dim i As Integer
        Dim k As Integer
        Dim k1 As String

        ' per evitare eventuali duplicazioni svuoto l'archivio cs
        g_db.cs3_svuota_casi()

        ' The diagram counter is reset together with the cases, so no diagram count from the
        ' previous set carries over.
        g_db.cs2_nrodgr = 0

        For i = 0 To g_db.sp2_numero - 1

            ' k1 is the short step label, appended to each case name.
            k1 = g_db.sp3_testo_ristretto_tipo_(g_db.sp2_tipo(i))

            ' Taglio Cavi, Stoccaggio, Sollevamento, Trasporto, InOperaSenzaSoletta
            ' ***************************************************************************************************
            If g_db.sp2_tipo(i) = TipoStep.Taglio Or
                g_db.sp2_tipo(i) = TipoStep.Stoccaggio Or
                g_db.sp2_tipo(i) = TipoStep.Sollevamento Or
                g_db.sp2_tipo(i) = TipoStep.Trasporto Or
                g_db.sp2_tipo(i) = TipoStep.InOperaSenzaSoletta Then

                ' Two cases are appended, so cs2_numero - 2 addresses the SLU case and cs2_numero
                ' - 1 the Rara case in the loop below.
                g_db.cs3_aggiungi_caso(TipoCaso.SLU, i, "SLU " & k1)
                g_db.cs3_aggiungi_caso(TipoCaso.Rara, i, "RARA " & k1)

                ' definisce le combinazioni: calcolo + lungo
                For k = 0 To g_db.cd2_numero - 1
                    If g_db.cd3_presente_(k, i) = True Then
                        If g_db.cd2_tipo(k) = TipoCondizione.Peso_Proprio_Trave Then
                            ' Beam self weight is factored 1.3 in SLU and 1.0 in Rara. Imposed
                            ' deformations are 1.0 in both.
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.3, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        ElseIf g_db.cd2_tipo(k) = TipoCondizione.Deformazioni_impresse Then
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        End If
                    End If
                Next

                ' InOperaSolettaGettata
                ' ***************************************************************************************************
            ElseIf g_db.sp2_tipo(i) = TipoStep.InOperaSolettaGettata Then

                g_db.cs3_aggiungi_caso(TipoCaso.SLU, i, "SLU " & k1)
                g_db.cs3_aggiungi_caso(TipoCaso.Rara, i, "RARA " & k1)

                ' definisce le combinazioni: calcolo + lungo
                For k = 0 To g_db.cd2_numero - 1
                    If g_db.cd3_presente_(k, i) = True Then
                        If g_db.cd2_tipo(k) = TipoCondizione.Peso_Proprio_Trave Or
                            g_db.cd2_tipo(k) = TipoCondizione.Peso_Proprio_Soletta Then
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.3, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        ElseIf g_db.cd2_tipo(k) = TipoCondizione.Deformazioni_impresse Then
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        End If
                    End If
                Next

                ' InOperaStrutturaDefinitiva TempoInfinito
                ' ***************************************************************************************************
            ElseIf g_db.sp2_tipo(i) = TipoStep.InOperaStrutturaDefinitiva Or
                g_db.sp2_tipo(i) = TipoStep.TempoInfinito Then

                ' Four cases are appended in the order SLU, Rara, Frequente, Quasi_Permanente, so
                ' the offsets -4 to -1 address them in that order.
                g_db.cs3_aggiungi_caso(TipoCaso.SLU, i, "SLU " & k1)
                g_db.cs3_aggiungi_caso(TipoCaso.Rara, i, "RARA " & k1)
                g_db.cs3_aggiungi_caso(TipoCaso.Frequente, i, "FREQ." & k1)
                g_db.cs3_aggiungi_caso(TipoCaso.Quasi_Permanente, i, "Q.P. " & k1)

                ' definisce le combinazioni: calcolo + lungo
                For k = 0 To g_db.cd2_numero - 1
                    If g_db.cd3_presente_(k, i) = True Then
                        If g_db.cd2_tipo(k) = TipoCondizione.Peso_Proprio_Trave Or
                            g_db.cd2_tipo(k) = TipoCondizione.Peso_Proprio_Soletta Then
                            ' Self weights are 1.3 in SLU and 1.0 in the other three cases.
                            ' Permanenti are 1.5 in SLU and 1.0 elsewhere.
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 4, k, 1.3, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 3, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        ElseIf g_db.cd2_tipo(k) = TipoCondizione.Permanenti Then
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 4, k, 1.5, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 3, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        ElseIf g_db.cd2_tipo(k) = TipoCondizione.Deformazioni_impresse Then
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 4, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 3, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 1.0, False)
                        Else
                            ' Any other condition active in the step, such as the variable load,
                            ' gets 1.5 in SLU, 1.0 in Rara, 0.5 in Frequente and 0.2 in
                            ' Quasi_Permanente.
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 4, k, 1.5, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 3, k, 1.0, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 2, k, 0.5, False)
                            g_db.cs3_aggiungi_condizione(g_db.cs2_numero - 1, k, 0.2, False)
                        End If
                    End If
                Next

                ' fine scelte
            End If

        Next

    End Sub

    ''' <summary>
    ''' ritorna il puntatore alla condizione che corrisponda al tipo indicato se la trova
    ''' </summary>
    Public Function cd3_PunCondPerTipo_(ByVal TipCon As TipoCondizione) As Integer
        ' Returns the first condition whose type matches, or -1 if there is none. Callers rely on
        ' -1 to skip work.
        For i As Integer = 0 To g_db.cd2_numero - 1
            If g_db.cd2_tipo(i) = TipCon Then
                Return i
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' ritorna il caso 'rara' corrispondente allo step in opera con getto fresco
    ''' </summary>
    Public Sub co3_CercaDatiDefimpf2(ByRef PunCas As Integer, ByRef PunSes As Integer, ByRef ritorno As Integer)

        ' ritorno is 1 on success and 0 after the warning. PunCas is left unchanged when no case
        ' matches.
        ritorno = 1

        PunSes = -1

        For i As Integer = 0 To g_db.cs2_numero - 1
            ' The loop does not stop at a match, so when several cases qualify, the last Rara case
            ' of a fresh-cast step wins.
            If g_db.cs2_tipo(i) = TipoCaso.Rara And g_db.sp2_tipo(g_db.cs2_pstep(i)) = TipoStep.InOperaSolettaGettata Then
                PunCas = i
                ' The diagram slot is fixed at 11 whenever a case is found.
                PunSes = 11
            End If
        Next i
        ' OrElse ensures that cs2_pundgr is read only when a case was found. The warning is also
        ' shown when the case exists but has no diagram at slot 11.
        If PunSes = -1 OrElse g_db.cs2_pundgr(PunCas, PunSes) = -1 Then
            MsgBox("Non e' stato trovato il diagramma delle sollecitazioni necessario al calcolo delle deformazioni impresse per getto di seconda fase. (Rare a per trave in opera con getto fresco).", vbExclamation, TITOLOPROG)
            ritorno = 0
        End If

    End Sub

    ''' <summary>
    ''' Ritorna la prima occorrenza (se per caso è più avanti di un diagramma già trovato ) del
    ''' diagramma relativo al caso indicato
    ''' </summary>
    Public Function cs3_primaoccorrenzadiagramma_(ByVal PunCas As Integer, ByVal PunSes As Integer) As Integer

        ' Returns the diagram at slot PunSes of case PunCas only if no lower slot of the same case
        ' points to the same diagram. This way each diagram is reported once. Example: slots 0 and
        ' 3 both holding 5 give 5 for PunSes = 0 and -1 for PunSes = 3.
        Dim iok As Integer

        ' An empty slot returns -1 right away, before any comparison.
        If g_db.cs2_pundgr(PunCas, PunSes) = -1 Then Return -1

        iok = 1
        ' iok drops to 0 on any earlier duplicate, and the loop still runs to PunSes - 1.
        For j1 As Integer = 0 To PunSes - 1
            If g_db.cs2_pundgr(PunCas, j1) = g_db.cs2_pundgr(PunCas, PunSes) Then
                iok = 0
            End If
        Next j1
        If iok = 1 Then
            Return g_db.cs2_pundgr(PunCas, PunSes)
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Aggiunge tutti i carichi permanenti automatici (Peso proprio trave e pp soletta)
    ''' il carico automatico, sovrascrive tutto, i settaggieventuali. Il carico automatico deve essere l'ultimo della prima parte
    ''' </summary>
    Public Sub cr3_AggiungiPesiProri(ByRef ritorno As Integer)

        ' Rebuilds the automatic loads from scratch, one trapezoidal load per beam segment for
        ' beam self weight, plus one per segment for the slab when both segment ends have a
        ' cast-in-place contour. Each load is linked to its condition, and loads are skipped when
        ' that condition does not exist. ritorno becomes 0 and the routine stops as soon as
        ' agg_indice refuses a further load.
        Dim i1 As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim p3 As Integer
        Dim pC1 As Integer
        Dim intco As Double
        Dim il As Double

        ' il is a global multiplier applied to every cross-section area below.
        il = g_dp.ParGlo(0).ParDouble(36)

        ritorno = 1
        ' Resetting the automatic count makes later calls overwrite the previous automatic loads
        ' instead of appending to them.
        g_db.cr2_nroaut = 0

        ' ********************************************************************************************
        pC1 = cd3_PunCondPerTipo_(TipoCondizione.Peso_Proprio_Trave)
        If pC1 <> -1 Then
            For i1 = 0 To g_db.ln2_ninter - 1

                ' aggiorna l'indice
                agg_indice(g_db.cr2_nroaut, 100, "Numero carichi automatici.", ritorno)
                If ritorno = 0 Then Exit Sub

                ' Automatic loads live from slot 100 up, after the user-edited ones. The slot is
                ' derived from the count after agg_indice, so a count of 1 maps to slot 100.
                p2 = 100 + g_db.cr2_nroaut - 1

                g_db.cr2_tipo(p2) = TipoCarico.Trapezio
                g_db.cr2_descr(p2) = "PP_trave_concio" & CStr(i1 + 1)

                ' Load values are the negated section area at each segment end times il, so each
                ' value varies linearly between the two section ends. ln2_progr needs ln2_ninter +
                ' 1 entries, because segment i1 runs from ln2_progr(i1) to ln2_progr(i1 + 1).
                g_db.cr2_val1(p2) = -g_db.se2_AclG(g_db.ln2_punse1(i1)) * il
                g_db.cr2_val2(p2) = -g_db.se2_AclG(g_db.ln2_punse2(i1)) * il
                g_db.cr2_xca1(p2) = g_db.ln2_progr(i1)
                g_db.cr2_xca2(p2) = g_db.ln2_progr(i1 + 1)

                g_db.cr2_pcond(p2) = pC1
            Next i1
        End If

        ' ********************************************************************************************
        If g_db.co3_presente_() = True Then
            pC1 = cd3_PunCondPerTipo_(TipoCondizione.Peso_Proprio_Soletta)
            If pC1 <> -1 Then
                For i1 = 0 To g_db.ln2_ninter - 1

                    p1 = se3_PuntatoreContornoCA_(g_db.ln2_punse1(i1))
                    p2 = se3_PuntatoreContornoCA_(g_db.ln2_punse2(i1))

                    ' A segment gets a slab load only when both its end sections return a contour
                    ' index other than -1. Segments lacking the part at either end are skipped.
                    If p1 <> -1 And p2 <> -1 Then

                        ' aggiorna l'indice
                        agg_indice(g_db.cr2_nroaut, 100, "Numero carichi automatici.", ritorno)
                        If ritorno = 0 Then Exit Sub

                        p3 = 100 + g_db.cr2_nroaut - 1

                        g_db.cr2_tipo(p3) = TipoCarico.Trapezio
                        g_db.cr2_descr(p3) = "PP_soletta_concio" & CStr(i1 + 1)

                        ' NB qua non può essere "Peso proprio soletta nel"
                        If g_db.co2_tipo = TipoCAInOpera.T Then
                            intco = g_db.co2_t2_mba1 * il
                        Else
                            intco = g_db.co2_t1_mba * il
                        End If

                        ' se2_Acls is read at the contour index found for each end section, then
                        ' negated and scaled by intco.
                        g_db.cr2_val1(p3) = -g_db.se2_Acls(g_db.ln2_punse1(i1), p1) * intco
                        g_db.cr2_val2(p3) = -g_db.se2_Acls(g_db.ln2_punse2(i1), p2) * intco
                        g_db.cr2_xca1(p3) = g_db.ln2_progr(i1)
                        g_db.cr2_xca2(p3) = g_db.ln2_progr(i1 + 1)

                        g_db.cr2_pcond(p3) = pC1

                    End If
                Next i1
            End If
        End If

    End Sub

    ''' <summary>
    ''' ritorna il numero di carichi complessivo
    ''' </summary>
    Public Function cr3_nrotot_() As Integer
        ' Total loads are the user-edited count plus the automatic count from
        ' cr3_AggiungiPesiProri.
        Return g_db.cr2_nroute + g_db.cr2_nroaut
    End Function

    ''' <summary>
    ''' ritorna il puntatore contiguo del carico indice (che proviene dalla lista)
    ''' </summary>
    Public Function cr3_punpos_(ByVal indice As Integer) As Integer
        Dim ris As Integer

        ' Maps a continuous list index to the storage slot. User loads keep their index, and the
        ' rest jump to the block at 100. Example with cr2_nroute = 3: index 2 gives 2, and index 5
        ' gives 100 + 5 - 3 = 102.
        If indice < g_db.cr2_nroute Then
            '  mette in combo i carichi editati dall'utente
            ris = indice
        Else
            '  mette in combo i carichi automatici
            ris = 100 + indice - g_db.cr2_nroute
        End If

        Return ris
    End Function

    ''' <summary>
    ''' ritorna la resistenza Rck normativa, tipicamente tabellata
    ''' </summary>
    Public Function nr3_N08_clG_rck_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        ' se maggiore di C55, comunque deriva da Afck
        If g_db.nr2_N08_ClG_Classe(db1) >= 17 Then
            ' For classes from 17 up, Rck is derived from the stored fck as Afck / 0.83. This is
            ' the inverse of the fck = 0.83 Rck used for tabulated classes, so nr3_N08_clG_fck_
            ' returns Afck again. Lower classes take Rck from the tabulated m85_rck_.
            ris = g_db.nr2_N08_ClG_Afck(db1) / 0.83
        Else
            ris = p_calsez.materialiCA08_funzioniedati.module1.m85_rck_(g_db.nr2_N08_ClG_Classe(db1))
        End If

        Return ris
    End Function

    ''' <summary>
    ''' Ritorna il coefficiente gammac da utilizzare nei calcoli
    ''' Per le classi tabellate restituisce valori fissi
    ''' </summary>
    Public Function nr3_N08_clG_gammac_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        ' Classes up to 16 use a fixed 1.5, and higher classes use the stored AGammac. The integer
        ' tests at 16 and 17 in these functions leave no class uncovered.
        If g_db.nr2_N08_ClG_Classe(db1) <= 16 Then
            ris = 1.5
        Else
            ris = g_db.nr2_N08_ClG_AGammac(db1)
        End If

        Return ris
    End Function

    ''' <summary>
    ''' Ritorna la descrizione del calcestruzzo
    ''' </summary>
    Public Function nr3_N08_clG_des_(Optional ByVal db1 As Integer = 0) As String
        Dim Cla As Integer
        Dim ris As String

        Cla = g_db.nr2_N08_ClG_Classe(db1)
        ' Tabulated classes get their name from m85_NomCla_, and the others use the stored
        ' description.
        If g_db.nr2_N08_ClG_Classe(db1) <= 16 Then
            ris = p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(Cla)
        Else
            ris = g_db.nr2_N08_ClG_ADes(db1)
        End If

        Return ris
    End Function

    ''' <summary>
    ''' ritorna il coefficiente Alfa per determinare la Fcxx
    ''' </summary>
    Public Function nr3_N08_clG_acc_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        ' Tabulated classes use a fixed 0.85, and the others use the stored Alfacc.
        If g_db.nr2_N08_ClG_Classe(db1) <= 16 Then
            ris = 0.85
        Else
            ris = g_db.nr2_N08_ClG_Alfacc(db1)
        End If
        Return ris
    End Function

    ''' <summary>
    ''' restituisce la resistenza caratteristica Fck
    ''' </summary>
    Public Function nr3_N08_clG_fck_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        ' For tabulated classes fck is 0.83 times Rck. Example: Rck 400 gives 332.
        If g_db.nr2_N08_ClG_Classe(db1) <= 16 Then
            ris = nr3_N08_clG_rck_(db1) * 0.83
        Else
            ris = g_db.nr2_N08_ClG_Afck(db1)
        End If

        Return ris
    End Function

    ''' <summary>
    ''' ritorna la resistenza di progetto Fcd
    ''' </summary>
    Public Function nr3_N08_clG_fcd_(Optional ByVal db1 As Integer = 0) As Double

        Dim rck As Double

        rck = nr3_N08_clG_rck_(db1)

        Dim gam As Double

        gam = nr3_N08_clG_gammac_(db1)
        Dim kal As Double
        kal = nr3_N08_clG_acc_(db1)

        ' Rck * 0.83 equals fck in both class ranges, so this is fck times alfacc over gammac.
        ' Example: Rck 400 with 0.85 and 1.5 gives 400 * 0.83 * 0.85 / 1.5 ≈ 188.1.
        Return rck * kal * 0.83 / gam
    End Function

    ''' <summary>
    ''' ritorna la resistenza caratteristica a trazione Fctk
    ''' </summary>
    Public Function nr3_N08_clG_fctk_(Optional ByVal db1 As Integer = 0) As Double
        ' fctk is 70% of fctm. Example: fctm 31.0 gives about 21.7.
        Return 0.7 * nr3_N08_clG_fctm_(db1)
    End Function

    ''' <summary>
    ''' ritorna la resistena a trazione di progetto Fctd
    ''' </summary>
    Public Function nr3_N08_clG_fctd_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double
        Dim gam As Double

        ris = nr3_N08_clG_fctk_(db1)
        gam = nr3_N08_clG_gammac_(db1)

        ' Dividing by gammac gives, for example, 21.7 / 1.5 ≈ 14.5.
        ris = ris / gam

        Return ris
    End Function

    ''' <summary>
    ''' ritorna la resistena a trazione media fctm
    ''' </summary>
    Public Function nr3_N08_clG_fctm_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double, fck As Double

        ' Up to Rck 600 the power law on fck is used. Above that, the log formula on
        ' nr3_N08_clG_fcm_ is used instead.
        If nr3_N08_clG_rck_(db1) <= 600 Then
            fck = nr3_N08_clG_fck_(db1) / 10
            ' fck is scaled down by 10, raised to 2/3 and scaled back up. Example: fck 332 gives
            ' 0.3 * 33.2^(2/3) * 10 ≈ 31.0.
            ris = 0.3 * fck ^ (2 / 3) * 10
        Else
            ris = 2.12 * 10 * Math.Log(1 + nr3_N08_clG_fcm_(db1) / 10 / 10)
        End If

        Return ris

    End Function

    ''' <summary>
    ''' ritorna il modulo elastico del calcestruzzo Ecm
    ''' </summary>
    Public Function nr3_N08_ClG_Ecm_(Optional ByVal db1 As Integer = 0) As Double
        Dim Rck As Double

        Rck = nr3_N08_clG_rck_(db1)
        ' Rck is converted to fck with 0.83, then 80 is added and the sum divided by 100 before
        ' the 0.3 power. Example: Rck 400 gives 220000 * 4.12^0.3 ≈ 336400.
        Return 220000 * ((Rck * 0.83 + 80) / 10 / 10) ^ 0.3
    End Function

    ''' <summary>
    ''' ann n.1 comma 5.2 acl03
    ''' </summary>
    Public Function nr3_N08_clG_ec2_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        ' Stored values take precedence for classes from 17 up. Tabulated classes up to Rck 600
        ' use the fixed 0.002.
        If g_db.nr2_N08_ClG_Classe(db1) >= 17 Then
            ris = g_db.nr2_N08_ClG_Aec2(db1)
        ElseIf nr3_N08_clG_rck_(db1) <= 600 Then
            ris = 0.002
        Else
            ' Above Rck 600 the strain grows with fck / 10 over 50, rounded to six decimals.
            ' Example: fck 640 gives 0.002 + 0.000085 * 14^0.53 ≈ 0.002344.
            ris = 0.002 + 0.000085 * (nr3_N08_clG_fck_(db1) / 10 - 50) ^ 0.53
            ris = Math.Round(ris, 6)
        End If
        Return ris
    End Function

    ''' <summary>
    ''' ann n.1 comma 5.2 acl03
    ''' </summary>
    Public Function nr3_N08_clG_ecu_(Optional ByVal db1 As Integer = 0) As Double
        Dim ris As Double

        If g_db.nr2_N08_ClG_Classe(db1) >= 17 Then
            ris = g_db.nr2_N08_ClG_Aecu(db1)
        ElseIf nr3_N08_clG_rck_(db1) <= 600 Then
            ris = 0.0035
        Else
            ' Above Rck 600 the ultimate strain falls from 0.0035 toward 0.0026 as fck rises,
            ' rounded to six decimals. Example: fck 640 gives 0.0026 + 0.035 * 0.26^4 ≈ 0.00276.
            ris = 0.0026 + 0.035 * ((90 - nr3_N08_clG_fck_(db1) / 10) / 100) ^ 4
            ris = Math.Round(ris, 6)
        End If
        Return ris
    End Function

#End Region   ' subroutine private
End Module
