' Runs the beam analysis chain and stores every result in the shared g_db store. CalcolaTutto
' fixes the order: data checks, per-step finite-element solves of the load conditions, case
' combination, loss and imposed-deformation strains from the EC2 section object, a solve of the
' imposed-deformation condition, a second case combination, then the checks. Each step reports
' through the ByRef ritorno flag, where 0 means failure and stops the chain. SettaMaxMinCLS and
' SettaMaxMinCLG keep stress envelopes together with the case and sest that produced them.
Imports p_calsez.pfd_classePrincipale
Imports OspecPSC.pssc2_classe_sezioneCurva
Imports p_calsez.pfd_classePrincipale.PfdEc2
Imports ISCAD.NaturaStrutturale
Partial Module Pino


#Region "CALCOLO VERIFICHE E GEOMETRIA RICOSTRUITIVA"

    ''' <summary>
    ''' Returns the Y of bar pf at abscissa Xsez by linear interpolation between its end points,
    ''' with no clamping outside them. If the ends are closer in X than NULLOLOC_progre, Yfe1 is
    ''' returned so the division cannot blow up. Example: (0,10) to (100,20) at Xsez=25 gives
    ''' (10*75+20*25)/100 = 12.5.
    ''' </summary>
    Public Function fr3_Yfer_(ByVal pf As Integer, ByVal Xsez As Double) As Double
        If System.Math.Abs(g_db.fr2_Xfe2(pf) - g_db.fr2_Xfe1(pf)) < NULLOLOC_progre Then
            Return g_db.fr2_Yfe1(pf)
        Else
            Return (g_db.fr2_Yfe1(pf) * (g_db.fr2_Xfe2(pf) - Xsez) + g_db.fr2_Yfe2(pf) * (Xsez - g_db.fr2_Xfe1(pf))) / (g_db.fr2_Xfe2(pf) - g_db.fr2_Xfe1(pf))
        End If
    End Function

    ''' <summary>
    ''' Envelope update. A case pointer of -1 in slot 0 marks an empty entry, so the first sigma is
    ''' always stored. After that, MinMax 0 keeps the smaller value and MinMax 1 the larger. Equal
    ''' values do not replace the stored case and sest pointers.
    ''' </summary>
    Public Sub SettaMaxMinCLS(ByVal sigma As Double, ByVal PunStp As Integer, ByVal PunCom As Integer, ByVal PunPro As Integer, ByVal MinMax As Integer, ByVal SopraoSotto As Integer, ByVal PunCas As Integer, ByVal PunSes As Integer, ByVal parz As Integer)
        If g_db.ve2_SiR_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, 0, parz) = -1 Then GoTo assegna
        If g_db.ve2_Sig_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, parz) > sigma And MinMax = 0 Then GoTo assegna
        If g_db.ve2_Sig_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, parz) < sigma And MinMax = 1 Then GoTo assegna
        Exit Sub
assegna:
        g_db.ve2_Sig_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, parz) = sigma
        g_db.ve2_SiR_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, 0, parz) = PunCas
        g_db.ve2_SiR_ClT(PunStp, PunCom, PunPro, MinMax, SopraoSotto, 1, parz) = PunSes
    End Sub

    ''' <summary>
    ''' Same envelope rule as SettaMaxMinCLS, indexed without the above/below and partial-section
    ''' dimensions.
    ''' </summary>
    Public Sub SettaMaxMinCLG(ByVal sigma As Double, ByVal PunStp As Integer, ByVal PunCom As Integer, ByVal PunPro As Integer, ByVal MinMax As Integer, ByVal PunCas As Integer, ByVal PunSes As Integer)
        If g_db.ve2_SiR_ClG(PunStp, PunCom, PunPro, MinMax, 0) = -1 Then GoTo assegna
        If g_db.ve2_Sig_ClG(PunStp, PunCom, PunPro, MinMax) > sigma And MinMax = 0 Then GoTo assegna
        If g_db.ve2_Sig_ClG(PunStp, PunCom, PunPro, MinMax) < sigma And MinMax = 1 Then GoTo assegna
        Exit Sub
assegna:
        g_db.ve2_Sig_ClG(PunStp, PunCom, PunPro, MinMax) = sigma
        g_db.ve2_SiR_ClG(PunStp, PunCom, PunPro, MinMax, 0) = PunCas
        g_db.ve2_SiR_ClG(PunStp, PunCom, PunPro, MinMax, 1) = PunSes
    End Sub
#End Region

    ''' <summary>
    ''' Fills the three loss multipliers per step: 0 shrinkage, 1 creep, 2 relaxation. Mode
    ''' sp2_perdite(0)=0 copies the single total into all three. Mode 1 uses the separate inputs.
    ''' Any other mode uses the automatic 0/1 value.
    ''' </summary>
    Public Sub pe3_MoltiplicatoriPerdite()
        Dim i As Integer, co As Integer, okWarn As Integer
        okWarn = 0
        For i = 0 To g_db.sp2_numero - 1
            If g_db.sp2_perdite(0) = 0 Then
                g_db.pe2_molper(i, 0) = g_db.sp2_pertot(0, i)
                g_db.pe2_molper(i, 1) = g_db.sp2_pertot(0, i)
                g_db.pe2_molper(i, 2) = g_db.sp2_pertot(0, i)
            ElseIf g_db.sp2_perdite(0) = 1 Then
                g_db.pe2_molper(i, 0) = g_db.sp2_ritiro(0, i)
                g_db.pe2_molper(i, 1) = g_db.sp2_fluage(0, i)
                g_db.pe2_molper(i, 2) = g_db.sp2_rilass(0, i)
            Else
                g_db.pe2_molper(i, 0) = pe3_MoltiplPerditeAutomatico_(i)
                g_db.pe2_molper(i, 1) = g_db.pe2_molper(i, 0)
                g_db.pe2_molper(i, 2) = g_db.pe2_molper(i, 0)
            End If
            ' Warns at most once: okWarn stops later checks, and Exit For only leaves the
            ' component loop.
            If i > 0 And okWarn = 0 Then
                For co = 0 To 2
                    If g_db.pe2_molper(i, co) < g_db.pe2_molper(i - 1, co) Then
                        okWarn = 1
                        MsgBox("Sono state rilevate perdite decrescenti per step successivi, controllare le impostazioni <Perdite> nel pannello <Materiali>", vbExclamation, "PERDITE")
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Automatic mode gives full losses (1) only on infinite-time steps and none (0) on every other
    ''' step.
    ''' </summary>
    Function pe3_MoltiplPerditeAutomatico_(ByVal sp As Integer) As Double
        If g_db.sp2_tipo(sp) = TipoStep.TempoInfinito Then
            pe3_MoltiplPerditeAutomatico_ = 1
        Else
            pe3_MoltiplPerditeAutomatico_ = 0
        End If
    End Function

    ''' <summary>
    ''' Finds the quasi-permanent case on an infinite-time step. If several match, the last one
    ''' wins, and sest is always 11. If nothing matches, PeCaso is left as passed.
    ''' </summary>
    Public Sub pe3_CercaDatiPerPerdite(ByRef PeCaso As Integer, ByRef PeSest As Integer, ByRef ritorno As Integer)
        Dim i As Integer

        ritorno = 1
        PeSest = -1
        For i = 0 To g_db.cs2_numero - 1
            If g_db.cs2_tipo(i) = TipoCaso.Quasi_Permanente And g_db.sp2_tipo(g_db.cs2_pstep(i)) = TipoStep.TempoInfinito Then
                PeCaso = i
                PeSest = 11
            End If
        Next

        ' OrElse keeps cs2_pundgr from being read with PeSest = -1.
        If PeSest = -1 OrElse g_db.cs2_pundgr(PeCaso, PeSest) = -1 Then
            MsgBox("Non e' stato trovato il diagramma delle sollecitazioni necessario al calcolo delle perdite (Quasi permanente a tempo infinito).", vbExclamation, TITOLOPROG)
            ritorno = 0
        End If
    End Sub

    ''' <summary>
    ''' cal_calcolaCasi runs twice. The first run comes before losses, which need the
    ''' quasi-permanent diagram. The second comes after the imposed-deformation condition has been
    ''' solved, so the cases include it.
    ''' </summary>
    Public Sub CalcolaTutto(ByVal traslaMzSLU As Boolean, ByRef ritorno As Integer)


        ' Moment translation is turned off when the translation length is negligible.
        If (cal_lungh_traslazione_momento_() < NULLO_generico) Then traslaMzSLU = False

        cal_controlloDati(ritorno)
        If ritorno = 0 Then GoTo azzera

        so3_inserisciProgressiveBase(traslaMzSLU, ritorno)
        If ritorno = 0 Then GoTo azzera

        cal_calcolaSollecitazioni(0, ritorno)
        If ritorno = 0 Then GoTo azzera

        cal_calcolaCasi(ritorno)
        If ritorno = 0 Then GoTo azzera

        cal_calcolaDeformazioniImpresseEperdite(0, ritorno)
        If ritorno = 0 Then GoTo azzera

        cal_calcolaCondizioneDeformazioniImpresse(0, ritorno)
        If ritorno = 0 Then GoTo azzera

        cal_calcolaCasi(ritorno)
        If ritorno = 0 Then GoTo azzera

        If traslaMzSLU Then
            cal_casiTraslazioneOrizzontaleMomenti(ritorno)
            If ritorno = 0 Then GoTo azzera
        End If

        verifichetravata(0, ritorno)
        ' Success keeps the results. A failure here, or a GoTo from any earlier step, falls to
        ' azzera and clears the progressive counts.
        If ritorno <> 0 Then Exit Sub

azzera:
        g_db.so2_nropro = 0
        g_db.ve2_nropro = 0
    End Sub


    ''' <summary>
    ''' Stops at the first missing condition. Both self weight and imposed deformations are required
    ''' by later steps.
    ''' </summary>
    Public Sub cal_controlloDati(ByRef ritorno As Integer)
        ritorno = 1
        If cd3_PunCondPerTipo_(TipoCondizione.Peso_Proprio_Trave) = -1 Then
            MsgBox("Manca la condizione di peso proprio.", vbExclamation, TITOLOPROG)
            ritorno = 0
            Exit Sub
        End If
        If cd3_PunCondPerTipo_(TipoCondizione.Deformazioni_impresse) = -1 Then
            MsgBox("Manca la condizione di deformazioni impresse.", vbExclamation, TITOLOPROG)
            ritorno = 0
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds nodes and bars once. For each step it then rebuilds stiffness (inertias, ralla
    ''' structure, incidence) and solves the structure before solving each active load.
    ''' </summary>
    Public Sub cal_calcolaSollecitazioni(ByVal sezcost As Integer, ByRef ritorno As Integer)
        Dim i As Integer, nciclo As Integer, nasta As Integer, np As Integer

        cr3_AggiungiPesiProri(ritorno)
        If ritorno = 0 Then Exit Sub

        ' Resets the diagram count so so3_aggiornaSollecitazioni fills diagrams from zero.
        g_db.cd2_nrodgr = 0
        FemInserisciNodi(ritorno)
        If ritorno = 0 Then Exit Sub
        FemInserisciAste(ritorno)
        If ritorno = 0 Then Exit Sub

        np = g_db.sp2_numero
        For nciclo = 0 To np - 1
            FemAssegnaInerzieAste(nciclo, sezcost, ritorno)
            If ritorno = 0 Then Exit Sub
            InserisciStrutturaRalla(nciclo, ritorno)
            If ritorno = 0 Then Exit Sub
            FemMatriceIncidenza(nciclo, ritorno)
            If ritorno = 0 Then Exit Sub
            f2d.fem_risolvo_sistema_str(ritorno)
            If ritorno = 0 Then Exit Sub
            For i = 0 To g_db.cd2_numero - 1
                ' A condition is active from pstep1 through pstep2, and pstep2 = -1 means
                ' open-ended. For example, pstep1=1 and pstep2=-1 is active from step 1 to the
                ' last step. The imposed-deformation condition is solved separately.
                If nciclo >= g_db.cd2_pstep1(i) And _
                   (nciclo <= g_db.cd2_pstep2(i) Or g_db.cd2_pstep2(i) = -1) And _
                   g_db.cd2_tipo(i) <> TipoCondizione.Deformazioni_impresse Then
                    FemInserisciCarichi(nciclo, i, ritorno)
                    If ritorno = 0 Then Exit Sub
                    f2d.fem_risolvo_sistema_car(ritorno)
                    If ritorno = 0 Then Exit Sub
                    so3_aggiornaSollecitazioni(nciclo, i, ritorno)
                    If ritorno = 0 Then Exit Sub
                Else
                    ' Inactive conditions get all 16 bar diagram pointers set to -1.
                    For nasta = 0 To 15
                        g_db.cd2_pundgr(i, nciclo, nasta) = -1
                    Next
                End If
            Next
        Next
    End Sub

    'PRIMO e UNICO CARICO LA CONDIZIONI DEFORMAZIONI IMPRESSE

    Public Sub cal_calcolaCondizioneDeformazioniImpresse(ByVal sezcost As Integer, ByRef ritorno As Integer)
        Dim ipc As Integer, i As Integer
        ' Imposed deformations are solved on their own after the loss strains exist. Loads are
        ' cleared first so each step's solve carries only FemInserisciDefImp.
        ipc = cd3_PunCondPerTipo_(TipoCondizione.Deformazioni_impresse)
        If ipc = -1 Then
            MsgBox("Condizione Deformazioni impresse inesistente.", vbExclamation, TITOLOPROG)
            ritorno = 0
            Exit Sub
        End If

        FemAnnullaCarichi()
        For i = 0 To g_db.sp2_numero - 1
            FemAssegnaInerzieAste(i, sezcost, ritorno)
            If ritorno = 0 Then Exit Sub
            InserisciStrutturaRalla(i, ritorno)
            If ritorno = 0 Then Exit Sub
            FemMatriceIncidenza(i, ritorno)
            If ritorno = 0 Then Exit Sub
            f2d.fem_risolvo_sistema_str(ritorno)
            If ritorno = 0 Then Exit Sub
            FemInserisciDefImp(i, ritorno)
            If ritorno = 0 Then Exit Sub
            f2d.fem_risolvo_sistema_car(ritorno)
            If ritorno = 0 Then Exit Sub
            so3_aggiornaSollecitazioni(i, ipc, ritorno)
            If ritorno = 0 Then Exit Sub
        Next
    End Sub


    ''' <summary>
    ''' For each verification progressive, loads the section, bars, cables and the stresses from
    ''' diagram pundia, then runs the EC2 deformation solution. defo2 is 0 on the first call and 1
    ''' afterwards. When SezCost is non-zero, the section is inserted only at the first progressive
    ''' and reused after that.
    ''' </summary>
    Public Sub cal_coefficientiParzialiPerdite(ByVal pfd As PfdEc2, ByVal SezCost As Integer, ByVal sp As Integer, ByVal punsez As Integer, ByVal pundia As Integer, ByVal SigmaSpiMax As Double, ByVal MolFlu As Double, ByVal MolPerRil As Double, ByRef ritorno As Integer)
        Dim i As Integer
        Dim SollAsta(5) As Double
        Dim defo2 As Integer

        defo2 = 0
        For i = 0 To g_db.ve2_nropro - 1
            If i = 0 Or SezCost = 0 Then
                pfd_inseriscisezioneDaPunproDiVe2(pfd, sp, i, ritorno, punsez, 1)
                If ritorno = 0 Then Exit Sub
            End If
            pfd_inserisciferriecavi(pfd, sp, i, ritorno, 0, 0)
            If ritorno = 0 Then Exit Sub
            so3_SollecAProgrData(pundia, g_db.ve2_progre(i), g_db.ve2_prodov(i), SollAsta)
            pfd_assegnasollecitazioni(pfd, SollAsta)
            pfd.Ec2_calcolodeformazioni(defo2)
            Dim Area As Double, baric As Double
            Dim Ym As Double, ycau As Integer
            cv3_AreaeBaricentroInSezione_(g_db.ve2_progre(i), -1, Area, baric, Ym, ycau, g_db.ve2_prodov(i))
            ' Losses are computed only where ycau = 1 and SigmaSpiMax > 1. Every other progressive
            ' gets zero losses and a reduction factor of 1.
            If ycau = 1 And SigmaSpiMax > 1 Then
                Dim dy As Double
                dy = Ym - g_db.se2_ybaG(punsez)
                ' Reduction = 1 + (Es/Ecm)(Area/Ac)(1 + Ac·dy²/J)(1 + 0.8·MolFlu). dy is Ym
                ' measured from the gross-section centroid.
                g_db.pe2_riduzioneEC2(i) = 1 + nr3_N08_cav_Es_() * Area / (nr3_N08_ClT_Ecm_(-1, 0, 0) * g_db.se2_AclG(punsez)) * _
                                           (1 + g_db.se2_AclG(punsez) / g_db.se2_jzgclG(punsez) * dy ^ 2) * (1 + 0.8 * MolFlu)

                g_db.pe2_ritiro(i) = nr3_N08_EpsRitiro_()
                ' Creep strain is the elastic strain at Ym scaled by -MolFlu and clamped to be
                ' non-negative.
                g_db.pe2_fluage(i) = Math.Max(0, -MolFlu * pfd.Ec2_epsela_(0, baric, Ym))
                g_db.pe2_rilass(i) = nr3_N08_CoeffRilass_(MolPerRil, 0) * SigmaSpiMax / nr3_N08_cav_Es_()
                g_db.pe2_rilrid(i) = g_db.pe2_rilass(i) * g_db.pe2_ril_coefRid(0)
                ' Each strain is turned into a percentage of SigmaSpiMax/Es, rounded to 2
                ' decimals. Example: 0.0006 over 0.006 gives 10.
                g_db.pe2_ritiro(i) = Math.Round(g_db.pe2_ritiro(i) / (SigmaSpiMax / nr3_N08_cav_Es_()) * 100, 2)
                g_db.pe2_fluage(i) = Math.Round(g_db.pe2_fluage(i) / (SigmaSpiMax / nr3_N08_cav_Es_()) * 100, 2)
                g_db.pe2_rilass(i) = Math.Round(g_db.pe2_rilass(i) / (SigmaSpiMax / nr3_N08_cav_Es_()) * 100, 2)
                g_db.pe2_rilrid(i) = Math.Round(g_db.pe2_rilrid(i) / (SigmaSpiMax / nr3_N08_cav_Es_()) * 100, 2)
            Else
                g_db.pe2_ritiro(i) = 0
                g_db.pe2_fluage(i) = 0
                g_db.pe2_rilass(i) = 0
                g_db.pe2_rilrid(i) = 0
                g_db.pe2_riduzioneEC2(i) = 1
            End If
            ' The following progressives reuse the EC2 state from the first call.
            defo2 = 1
        Next
    End Sub

    ''' <summary>
    ''' Averages reduction and losses over progressives lying within 150 of either beam end. The
    ''' creep term is divided back out of each reduction, giving (r-1)/(1+0.8·MolFlu)+1.
    ''' </summary>
    Public Sub cal_datiperAncoragioCavi(ByVal MolFlu As Double, ByVal SigmaSpiMax As Double)
        Dim i As Integer, np As Integer, Som_riducoe As Double, somperdite As Double, Xx1 As Double, Xx2 As Double

        g_db.ln3_estremi_x_intera_trave(Xx1, Xx2)
        Xx1 = Xx1 + 150
        Xx2 = Xx2 - 150

        np = 0
        Som_riducoe = 0
        somperdite = 0
        For i = 0 To g_db.ve2_nropro - 1
            If g_db.ve2_progre(i) < Xx1 Or g_db.ve2_progre(i) > Xx2 Then
                np = np + 1
                Som_riducoe = Som_riducoe + (g_db.pe2_riduzioneEC2(i) - 1) / (1 + 0.8 * MolFlu) + 1
                somperdite = somperdite + g_db.pe3_totali_(i, -1)
            End If
        Next

        ' With no end progressives, the reduction stays at 1 and the loss sum at 0, so both
        ' stresses equal SigmaSpiMax.
        If np > 0 Then
            Som_riducoe = Som_riducoe / np
            somperdite = somperdite / np
        Else
            Som_riducoe = 1
        End If


        g_db.an2_Spm0 = SigmaSpiMax / Som_riducoe
        ' Example: an average loss of 20 gives SigmaSpiMax·80/100.
        g_db.an2_Spminf = SigmaSpiMax * (100 - somperdite) / 100
        g_db.an2_Spd = nr3_N08_cav_fyd_(0)
    End Sub

    ''' <summary>
    ''' Works in three phases. First it computes loss coefficients on the quasi-permanent
    ''' infinite-time diagram, repeated on rebuilt progressives when anchorage is active. Next, if
    ''' present, it computes EC2 imposed strains per progressive. Last, it computes the equivalent
    ''' cable curvature and elongation for each step and FEM bar.
    ''' </summary>
    Public Sub cal_calcolaDeformazioniImpresseEperdite(ByVal SezCost As Integer, ByRef ritorno As Integer)
        Dim defo2 As Integer, i As Integer, pstep As Integer, pundgrform As Integer, jj As Integer
        Dim sig As Double
        Dim PerPar As Integer
        Dim pfd As New PfdEc2(100, 400, 10, 4, 10)
        Dim caso As Integer, sest As Integer, progr As Integer, punsez As Integer
        Dim punsest As Integer
        Dim molfluage As Double, molriduzass As Double
        Dim SollAsta(5) As Double

#Region "dati fissi (materiali, caso, pundgr)"


        ritorno = 1

        pfd_datifissi(pfd)

        ' Partial-section behaviour is off when the parzializzazione setting is 0 or global flag
        ' 12 is set.
        If g_db.nr2_N08_parzializzazione(0) = 0 Or g_dp.ParGlo(0).ParBoolean(12) = True Then
            PerPar = 0
        Else
            PerPar = 1
        End If

        pe3_MoltiplicatoriPerdite()
        ' The case and sest found are stored in g_db.pe2_caso and pe2_sest for later use.
        pe3_CercaDatiPerPerdite(g_db.pe2_caso, g_db.pe2_sest, ritorno)
        If ritorno = 0 Then Exit Sub
        pstep = g_db.cs2_pstep(g_db.pe2_caso)
        pundgrform = g_db.cs2_pundgr(g_db.pe2_caso, g_db.pe2_sest)
        pfd_inseriscimateriali(pfd, 1, -1, PerPar)

        '-----------------------------------------   Ks in Rss di Lungo pag 239, 14° riga

        molfluage = nr3_N08_MoltEpsFluage_()

        sig = cv3_SspiMax_()

        ' Ratio of maximum cable stress to fptk, passed as the relaxation input.
        molriduzass = sig / g_db.nr2_N08_Cav_fptk(0)

#End Region

        ve3_inserisciProgressiveBase(0, ritorno)
        If ritorno = 0 Then Exit Sub

        cal_coefficientiParzialiPerdite(pfd, SezCost, pstep, punsez, pundgrform, sig, molfluage, molriduzass, ritorno)
        If ritorno = 0 Then Exit Sub

        If pn3_ancoraggiocavi = True Then

            cal_datiperAncoragioCavi(molfluage, sig)

            ' Progressives are rebuilt in mode 1 after the anchorage stresses are set. The
            ' coefficients are then recomputed so they match the new progressive list.
            ve3_inserisciProgressiveBase(1, ritorno)
            If ritorno = 0 Then Exit Sub

            cal_coefficientiParzialiPerdite(pfd, SezCost, pstep, punsez, pundgrform, sig, molfluage, molriduzass, ritorno)
            If ritorno = 0 Then Exit Sub
        End If


#Region "DEFORMAZIONE CALCOLATA CON EC2 DA DEFORMAZIONI IMPRESSE"
        If g_db.co3_presente_() Then
            co3_CercaDatiDefimpf2(caso, sest, ritorno)
            If ritorno = 0 Then Exit Sub

            'associo la geometria ricostruita al pfd caricando la sollecitazione
            pstep = g_db.cs2_pstep(caso)
            pundgrform = g_db.cs2_pundgr(caso, sest)
            pfd_inseriscimateriali(pfd, 1, -1, PerPar)
            defo2 = 0
            ' Stores the three equivalent EC2 strain components for each progressive of the
            ' imposed-deformation case.
            For progr = 0 To g_db.ve2_nropro - 1
                If progr = 0 Or SezCost = 0 Then
                    pfd_inseriscisezioneDaPunproDiVe2(pfd, pstep, progr, ritorno, 0, 0)
                    If ritorno = 0 Then Exit Sub
                End If
                pfd_inserisciferriecavi(pfd, pstep, progr, ritorno, 0, 1)
                If ritorno = 0 Then Exit Sub
                so3_SollecAProgrData(pundgrform, g_db.ve2_progre(progr), g_db.ve2_prodov(progr), SollAsta)
                pfd_assegnasollecitazioni(pfd, SollAsta)
                pfd.Ec2_calcolodeformazioni(defo2)
                For jj = 1 To 3
                    g_db.co2_ImpCon(progr, jj) = pfd.defoeq_ec2(jj)
                Next
                defo2 = 1
            Next
        End If
#End Region

#Region "DEFORMAZIONI PER PERDITE"
        ' All six internal forces are zero, so the solution reflects only what the materials and
        ' cable data inserted for each step impose.
        For jj = 0 To 5
            SollAsta(jj) = 0
        Next

        For punsest = 0 To g_db.sp2_numero - 1
            ' Materials are reloaded at step 0, and again at step 1 when nr2_RckRid(0)=1. Other
            ' steps keep the last materials loaded.
            If punsest = 0 Or (g_db.nr2_RckRid(0) = 1 And punsest = 1) Then
                pfd_inseriscimateriali(pfd, 1, punsest, 0)
            End If

            For i = 1 To FemAstTra
                'SE E' TRAVATA CI SONO DAVVERO TANTI PROGR QUANTE SONO LE PUNTO VE QUINDI E' INUTILE
                'RICERCARE LE VE MOLTEPLICI AD UNA DATA PROGRESSIVA

                Dim PaPro As Double
                ' PaPro is computed but not used below.
                PaPro = femXmediaAsta(i)
                If i = 1 Or SezCost = 0 Then
                    pfd_inseriscisezioneDaPunproDiVe2(pfd, punsest, FemPunVe2(i), ritorno, punsez, 1)
                    If ritorno = 0 Then Exit Sub
                End If
                pfd_inserisciferriecavi(pfd, punsest, FemPunVe2(i), ritorno, 1, 0)
                If ritorno = 0 Then Exit Sub

                pfd_assegnasollecitazioni(pfd, SollAsta)
                ' The EC2 state is initialised at the first bar of each step and reused for the
                ' remaining bars.
                If i = 1 Then defo2 = 0 Else defo2 = 1
                pfd.Ec2_calcolodeformazioni(defo2)
                g_db.fe2_cavi_muimp(punsest, i) = -pfd.defoeq_ec2(1)
                ' Curvature is stored with its sign flipped. The elongation is shifted by
                ' curvature times the se2_ybaO centroid ordinate.
                g_db.fe2_cavi_laimp(punsest, i) = pfd.defoeq_ec2(3) + pfd.defoeq_ec2(1) * g_db.se2_ybaO(punsez)
            Next

        Next
#End Region
    End Sub


End Module
