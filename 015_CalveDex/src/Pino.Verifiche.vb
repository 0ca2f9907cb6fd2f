' Serviceability and shear checks for a beam, carried out step by step at each verification point
' along the beam axis. The results go into g_db result arrays. verifichetravata first loads a
' shared section object with materials, section, bars and cables, and stores the ultimate moment
' and the shear results from ve3_verifica_taglio. It then clears the serviceability trackers with
' ve3_AnnullaFlagEsercizio and runs two passes over load cases and envelope diagrams, storing
' concrete, crack and cable extremes. ve3_verificataglio_datisez supplies ve3_verifica_taglio with
' the effective depth, a web width reduced for ducts, and the longitudinal steel area.
Imports p_calsez.pfd_classePrincipale
Imports p_calsez.calcoli_CA
Imports p_calsez.se_sezioni_cls
Imports p_calsez.cv_cavi
Imports p_calsez.pfd_sezione_fibre
Imports p_calsez.ec2_geometria_c_a

Partial Module Pino

#Region "Verifiche NTC e EC 1998"
    ''' <summary>
    ''' Sets ritorno to 0 and returns at once if any inner call fails, which leaves the result
    ''' arrays only partly filled. SezCost nonzero means the section inserted at point 0 is reused
    ''' for every later point.
    ''' </summary>
    Sub verifichetravata(ByVal SezCost As Integer, ByRef ritorno As Integer)

        Dim pstep As Integer, ppro As Integer, pMat As Integer
        Dim pScre As Integer
        Dim sez As Integer
        Dim nFerriTrasv As Integer
        Dim ii As Integer
        Dim campo As Integer
        Dim ErroreSezione As Integer
        Dim sigmac2 As Double
        Dim iSupInf As Integer
        Dim nRisult As Integer
        Dim verificataNormativa As Integer
        Dim iPntMin As Integer, iPntMax As Integer

        Dim sigmacPnt As Double, sigmacSez As Double
        Dim sigmasSup_Ris As Double, sigmasInf_Ris As Double
        Dim bfdrid As Double

        ' One section object is refilled by the pfd_ calls inside all loops, so each step must
        ' insert section, then bars and cables, then actions, in that order.
        Dim pfd As New p_calsez.pfd_classePrincipale.PfdEc2(100, 400, 10, 4, 10)

        Dim sol(5) As Double

        ' Starts as success, and each callee may reset it to 0; every check after a call stops the
        ' routine there.
        ritorno = 1
        ' Definizione dei dati fissi per la sezione
        pfd_datifissi(pfd)
        ' loop sugli step
        For pstep = 0 To g_db.sp2_numero - 1
            ' Materials are inserted only at step 0, and at step 1 as well when nr2_RckRid(0) = 1;
            ' any other step keeps the materials last inserted.
            If pstep = 0 Or (g_db.nr2_RckRid(0) = 1 And pstep = 1) Then
                pfd_inseriscimateriali(pfd, 0, pstep, 1)                  'materiali in SLE
            End If
            ' loop sui provini
            For ppro = 0 To g_db.ve2_nropro - 1        'riferito solo all'asse lamaria
                ' inserisco la sezione corrispondente
                If ppro = 0 Or SezCost = 0 Then
                    ' When SezCost is nonzero this runs only for ppro = 0, and sez keeps the index
                    ' returned then for the area used below.
                    pfd_inseriscisezioneDaPunproDiVe2(pfd, pstep, ppro, ritorno, sez, 1)
                    If ritorno = 0 Then
                        Exit Sub
                    End If
                End If
                ' inserisco i ferri e i cavi
                pfd_inserisciferriecavi(pfd, pstep, ppro, ritorno, 1, 3)
                If ritorno = 0 Then
                    Exit Sub
                End If
                ' Slot 0 receives the ultimate moment from the first call. A nonzero ErroreSezione
                ' triggers a second call with flag 1, whose result goes to slot 1.
                g_db.ve2_Mz_Res(pstep, ppro, 0) = _
                    calcoliFacilitatiCA.CA4_pdRettaMomRottSezioneQualunque_(pfd, 0, nr3_N08_clT_ecu_(0), nr3_N08_cav_eud_(0), 0, ErroreSezione, 0, 0, 1)
                If ErroreSezione Then
                    g_db.ve2_Mz_Res(pstep, ppro, 1) = _
                        calcoliFacilitatiCA.CA4_pdRettaMomRottSezioneQualunque_(pfd, 0, nr3_N08_clT_ecu_(0), nr3_N08_cav_eud_(0), 1, ErroreSezione, 0, 0, 1)
                End If
                ' Mean compression from the cable force over the gross area, capped at 0.2 fcd.
                ' For example, force 2000 over area 5000 gives 0.4, and if 0.2 fcd is 0.3 the
                ' value passed on is 0.3.
                sigmac2 = pfd_tiroImpressoCavi_(pfd) / se3_areaSezione_(sez, pstep)
                sigmac2 = System.Math.Min(sigmac2, 0.2 * nr3_N08_clT_fcd_(-1, 0))
                ve3_verifica_taglio(pstep, ppro, sez, sigmac2, ritorno)
                If ritorno = 0 Then
                    Exit Sub
                End If
            Next ppro
        Next pstep

        ' Must run before the loops below: it zeroes the stored stresses and sets the case
        ' references to -1, so the max/min trackers start empty.
        ve3_AnnullaFlagEsercizio()

        ' Pass 0 stores stresses only. Pass 1, with materials inserted using nRisult = 1, also
        ' computes crack openings and contour extremes.
        For nRisult = 0 To 1
            ' loop sugli step
            For pstep = 0 To g_db.sp2_numero - 1
                If pstep = 0 Or (g_db.nr2_RckRid(0) = 1 And pstep = 1) Then
                    pfd_inseriscimateriali(pfd, 1, pstep, nRisult)
                End If
                ' loop sui casi
                For campo = 0 To 2
                    verificataNormativa = 1
                    If verificataNormativa = 1 Then
                        For pScre = 0 To g_db.cs2_numero - 1
                            ' Pairs campo 0, 1, 2 with Rara, Frequente and Quasi_Permanente cases,
                            ' and only with cases belonging to the current step.
                            If pstep = g_db.cs2_pstep(pScre) AndAlso (campo = 0 And g_db.cs2_tipo(pScre) = TipoCaso.Rara _
                            Or campo = 1 And g_db.cs2_tipo(pScre) = TipoCaso.Frequente _
                            Or campo = 2 And g_db.cs2_tipo(pScre) = TipoCaso.Quasi_Permanente) Then
                                ' loop su diag. inviluppo
                                For pMat = 0 To 15
                                    'inviluppo dei diagrammi
                                    nFerriTrasv = cs3_primaoccorrenzadiagramma_(pScre, pMat)
                                    ' -1 marks an envelope index with no diagram for this case, so
                                    ' all points are skipped for that pMat.
                                    If nFerriTrasv <> -1 Then
                                        For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                                            ' inserisco la sezione corrispondente
                                            If ppro = 0 Or SezCost = 0 Then
                                                pfd_inseriscisezioneDaPunproDiVe2(pfd, pstep, ppro, ritorno, sez, 1)
                                                If ritorno = 0 Then
                                                    Exit Sub
                                                End If
                                            End If
                                            ' The bars and cables flag here is 1, not the 3 used
                                            ' for the ultimate pass above.
                                            pfd_inserisciferriecavi(pfd, pstep, ppro, ritorno, 1, 1)
                                            If ritorno = 0 Then
                                                Exit Sub
                                            End If
                                            ' assegnazione delle azioni sollecitanti all'elemento sezione
                                            so3_SollecAProgrData(nFerriTrasv, g_db.ve2_progre(ppro), g_db.ve2_prodov(ppro), sol)
                                            ' assegnamento delle sollecitazioni
                                            pfd_assegnasollecitazioni(pfd, sol)
                                            ' The first point is treated as side 0 and every later
                                            ' point as side 1 when strains are computed.
                                            If ppro = 0 Then
                                                iSupInf = 0
                                            Else
                                                iSupInf = 1
                                            End If
                                            ' With no bars in the section, strains are not
                                            ' computed, and every stress below is forced to 0
                                            ' instead.
                                            If pfd.nrofer_ec2 > 0 Then
                                                pfd.Ec2_calcolodeformazioni(iSupInf)
                                            End If

                                            If nRisult = 1 Then
                                                ' Reads ve2_Sig_ClT, which was cleared before the
                                                ' loops, so only values stored since then can exceed
                                                ' the stff threshold. The bfdrid result updates slot
                                                ' 0 and slot 1.
                                                If g_db.ve2_Sig_ClT(pstep, campo, ppro, 1, 1, 0) > nr3_N08_clT_stff_(pstep, 0) Then
                                                    pfd_fessure_apertura(pfd, 1, pstep, iPntMin, 0, 0, 0, 0, 0, 0, bfdrid)
                                                    SettaMaxMinFes(bfdrid, pstep, campo, ppro, 0, pScre, pMat)
                                                    SettaMaxMinFes(bfdrid, pstep, campo, ppro, 1, pScre, pMat)
                                                End If
                                                ' The second crack check feeds slot 0 and slot 2,
                                                ' and is skipped whenever co3_presente_(pstep, True)
                                                ' is true.
                                                If g_db.ve2_Sig_ClT(pstep, campo, ppro, 1, 2, 0) > nr3_N08_clT_stff_(pstep, 0) _
                                                And Not g_db.co3_presente_(pstep, True) Then
                                                    pfd_fessure_apertura(pfd, 2, pstep, iPntMin, 0, 0, 0, 0, 0, 0, bfdrid)
                                                    SettaMaxMinFes(bfdrid, pstep, campo, ppro, 0, pScre, pMat)
                                                    SettaMaxMinFes(bfdrid, pstep, campo, ppro, 2, pScre, pMat)
                                                End If
                                            End If
                                            'verifiche CLS MIN e MAX
                                            For ii = 0 To pfd.nrocon_ec2 - 1
                                                'verifico che il punto non sia un punto max o min
                                                If pfd.punmaa_ec2(ii) = 0 Then
                                                    If pfd.nrofer_ec2 > 0 Then
                                                        ' Stress at the point is evaluated at the section's
                                                        ' ymiG and ymaG. The eight calls below send these
                                                        ' two values into the tracker combinations of side
                                                        ' 0/1 and slots 0, 1 and 2.
                                                        sigmacPnt = pfd.Utl_SigmaPunto_(ii, 0, g_db.se2_ymiG(sez))
                                                        sigmacSez = pfd.Utl_SigmaPunto_(ii, 0, g_db.se2_ymaG(sez))
                                                    Else
                                                        sigmacPnt = 0
                                                        sigmacSez = 0
                                                    End If
                                                    SettaMaxMinCLS(sigmacPnt, pstep, campo, ppro, 0, 0, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacPnt, pstep, campo, ppro, 1, 0, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacSez, pstep, campo, ppro, 0, 0, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacSez, pstep, campo, ppro, 1, 0, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacPnt, pstep, campo, ppro, 0, 1, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacPnt, pstep, campo, ppro, 1, 1, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacSez, pstep, campo, ppro, 0, 2, pScre, pMat, nRisult)
                                                    SettaMaxMinCLS(sigmacSez, pstep, campo, ppro, 1, 2, pScre, pMat, nRisult)
                                                Else
                                                    ' Points flagged by punmaa_ec2 are handled only in
                                                    ' pass 1, where their contour minimum and maximum go
                                                    ' to the CLG trackers.
                                                    If nRisult = 1 Then
                                                        If pfd.nrofer_ec2 > 0 Then
                                                            sigmacPnt = pfd.Utl_SigmaMinContorno_(ii, iPntMin)
                                                            sigmacSez = pfd.Utl_SigmaMaxContorno_(ii, iPntMax)
                                                        Else
                                                            sigmacPnt = 0
                                                            sigmacSez = 0
                                                        End If
                                                        SettaMaxMinCLG(sigmacPnt, pstep, campo, ppro, 0, pScre, pMat)
                                                        SettaMaxMinCLG(sigmacSez, pstep, campo, ppro, 1, pScre, pMat)
                                                    End If
                                                End If
                                            Next
                                            'verifica CAVI
                                            cv3_Ycaviestremi(sigmasInf_Ris, sigmasSup_Ris, ErroreSezione)
                                            If ErroreSezione Then
                                                For ii = 0 To g_db.cv2_nrocav - 1
                                                    ' Cables with no position in the section object (-1)
                                                    ' are not checked.
                                                    If g_db.cv2_PunPfd(ii) <> -1 Then
                                                        If pfd.nrofer_ec2 > 0 Then
                                                            ' The steel stress at the cable's position is scaled
                                                            ' by the cable's cv2_riduzione factor before
                                                            ' tracking.
                                                            sigmacSez = pfd.utl_sigmaFerro_(g_db.cv2_PunPfd(ii)) * g_db.cv2_riduzione(ii)
                                                        Else
                                                            sigmacSez = 0
                                                        End If
                                                        SettaMaxCav(sigmacSez, pstep, campo, ppro, 0, pScre, pMat, ii)
                                                        ' Every cable updates slot 0. A cable whose Y
                                                        ' matches the upper or lower extreme within
                                                        ' NULLO_generico also updates slot 1 or slot 2.
                                                        If Math.Abs(g_db.cv2_Ycav(ii) - sigmasSup_Ris) < NULLO_generico Then
                                                            SettaMaxCav(sigmacSez, pstep, campo, ppro, 1, pScre, pMat, ii)
                                                        End If
                                                        If Math.Abs(g_db.cv2_Ycav(ii) - sigmasInf_Ris) < NULLO_generico Then
                                                            SettaMaxCav(sigmacSez, pstep, campo, ppro, 2, pScre, pMat, ii)
                                                        End If
                                                    End If
                                                Next
                                            End If

                                        Next
                                    End If
                                Next 'pMat
                            End If
                        Next
                    End If
                Next 'campo
            Next 'pstep
        Next 'nRisult

        'memorizzo la verifica dell'EC2 riguardante lo stato teso del cls.  = 1 OK, =0 NO
        For pstep = 0 To g_db.sp2_numero - 1
            For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                ' Overwrites shear slot 4 with 0 when the stored rare-case stress exceeds fctd;
                ' otherwise the value left by ve3_verifica_taglio stays.
                If g_db.ve2_Sig_ClT(pstep, 0, ppro, 1, 0, 0) > nr3_N08_clT_fctd_(-1, 0) Then g_db.ve2_Ty_Res(pstep, ppro, 4) = 0
            Next
        Next

    End Sub

    ''' <summary>
    ''' Resets every serviceability result array across steps, the three campo values and all
    ''' points. Stored stresses and crack widths become 0, and the paired case-reference arrays get
    ''' -1 in their first slot.
    ''' </summary>
    Sub ve3_AnnullaFlagEsercizio()
        Dim pstep As Integer
        Dim ppro As Integer
        Dim i1 As Integer
        Dim iSupInf As Integer
        Dim iCarSyst As Integer
        Dim nRis As Integer

        '0.6 Annullo i flags che segnalano l'avvenuto esercizio
        For pstep = 0 To g_db.sp2_numero - 1
            For nRis = 0 To 2                       'campo
                For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                    For iSupInf = 0 To 1
                        For iCarSyst = 0 To 2
                            For i1 = 0 To 1
                                g_db.ve2_Sig_ClT(pstep, nRis, ppro, iSupInf, iCarSyst, i1) = 0
                                ' Only the first reference slot gets -1; the other slots of
                                ' ve2_SiR_ClT are left as they were.
                                g_db.ve2_SiR_ClT(pstep, nRis, ppro, iSupInf, iCarSyst, 0, i1) = -1
                            Next i1
                        Next iCarSyst
                    Next iSupInf
                Next ppro
            Next nRis 'campo
        Next

        ' Crack arrays have three slots per point, matching the slots 0, 1 and 2 written by
        ' SettaMaxMinFes.
        For pstep = 0 To g_db.sp2_numero - 1
            For nRis = 0 To 2                       'campo
                For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                    For i1 = 0 To 2
                        g_db.ve2_Fes_ClT(pstep, nRis, ppro, i1) = 0
                        g_db.ve2_FsR_ClT(pstep, nRis, ppro, i1, 0) = -1
                    Next i1
                Next ppro
            Next nRis 'campo
        Next

        ' Contour arrays have two sides, matching the two SettaMaxMinCLG calls.
        For pstep = 0 To g_db.sp2_numero - 1
            For nRis = 0 To 2
                For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                    For iSupInf = 0 To 1
                        g_db.ve2_Sig_ClG(pstep, nRis, ppro, iSupInf) = 0
                        g_db.ve2_SiR_ClG(pstep, nRis, ppro, iSupInf, 0) = -1
                    Next iSupInf
                Next ppro
            Next nRis
        Next

        ' Cable arrays have three slots: all cables, upper extreme and lower extreme.
        For pstep = 0 To g_db.sp2_numero - 1
            For nRis = 0 To 2
                For ppro = 0 To g_db.ve2_nropro - 1 'riferito solo all'asse lamaria
                    For iSupInf = 0 To 2
                        g_db.ve2_Sig_Cav(pstep, nRis, ppro, iSupInf) = 0
                        g_db.ve2_SiR_Cav(pstep, nRis, ppro, iSupInf, 0) = -1
                    Next iSupInf
                Next ppro
            Next nRis
        Next
    End Sub


    ''' <summary>
    ''' Shear check at one point and step. It chooses one or both moment signs, gets section data
    ''' for each, computes resistance without and with stirrups, and stores seven values in
    ''' ve2_Ty_Res. scp is the capped mean prestress compression.
    ''' </summary>
    Sub ve3_verifica_taglio(ByVal pstep As Integer, ByVal ppro As Integer, ByVal pSez As Integer, ByVal scp As Double, ByRef ritorno As Integer)

        ritorno = 1

        ' ************************************************************************************
        '
        '          verifica a taglio

        Dim bw As Double, d1 As Double
        Dim Campo As Integer
        Dim coordinataAstaCorrente As Double
        Dim nCamp As Integer
        Dim AngoloTraz As Double
        Dim AsTraz As Double
        Dim taglio_ad_as As Double
        Dim tang As Double
        Dim taglio_a_c As Double
        Dim rck As Double, fsyk As Double
        Dim fckCls As Double
        Dim fcdCls As Double, Gammac As Double, fctdcls As Double, yd As Double
        Dim fydi As Double, Gammas As Double
        Dim posMinima As Integer

        Dim PosMomMin As Double, PosMomMax As Double
        Dim PosMomMinAdiac As Double, PosMomMaxAdiac As Double
        Dim Mom As Integer, momDa2 As Integer
        Dim taglioUltimoSlu As Integer
        Dim VerificaTassoMinimoArmaturaUtilizzata As Double, CTRminDueTerzi As Double
        Dim alfacw As Double, nu1 As Double, ctr As Double

        Dim ctgteta2 As Double

        Dim smFa As Integer
        Dim AreaStaffe As Double, AreaStaffeInt As Double, passo As Double, passoInt As Double

        coordinataAstaCorrente = g_db.ve2_progre(ppro)

        ' smFa is the stirrup field containing the point; a negative value means no stirrup data,
        ' and all stirrup areas stay 0.
        smFa = g_db.st3_campo_da_x_(coordinataAstaCorrente, g_db.ve2_prodov(ppro))

        rck = nr3_N08_clT_rck_(pstep, 0)
        fckCls = nr3_N08_clT_fck_(-1, 0)
        fcdCls = nr3_N08_clT_fcd_(-1, 0)
        fctdcls = nr3_N08_clT_fctd_(-1, 0)
        yd = nr3_N08_clG_fctd_(0)
        Gammac = g_db.nr2_N08_ClT_Gammac(0)
        fsyk = nr3_N08_fer_fyk_(0)
        fydi = nr3_N08_fer_fyd_(0)
        Gammas = g_db.nr2_N08_Fer_AGammas(0)

        bw = 0
        d1 = 0
        AsTraz = 0
        areaStaffe = 0
        passo = 0
        areaStaffeInt = 0
        passoInt = 0
        AngoloTraz = 90
        nu1 = 1
        If smFa >= 0 Then
            ' Area is branches times one bar area. For example, 2 branches of diameter 1 give 2 *
            ' 1 * 1 * pi/4 ≈ 1.571.
            areaStaffe = g_db.st2_nrobrc(smFa) * g_db.st2_diamet(smFa) * g_db.st2_diamet(smFa) * Math.PI / 4
            passo = g_db.st2_passo(smFa)
            ' A zero stirrup area or pitch counts as no stirrups, so the stirrup capacity and its
            ' angle data are stored as 0.
            ' When the interface has no stirrups of its own, it uses the web stirrups.
            If (g_db.st2_int_ded = 1) Then
                areaStaffeInt = g_db.st2_int_nrobrc(smFa) * g_db.st2_int_diamet(smFa) * g_db.st2_int_diamet(smFa) * Math.PI / 4
                passoInt = g_db.st2_int_passo(smFa)
            Else
                areaStaffeInt = areaStaffe
                passoInt = passo
            End If
            If (areaStaffe < NULLO_generico) OrElse (passo < NULLO_generico) Then
                smFa = -1
            End If
        End If

        ' Gets the ultimate moment range at this point from the automatic cases of the step.
        g_db.so3_minmax_casi_aut_step _
            (pstep, TipoCaso.SLU, TipoSollecitazione.MomZ, g_db.ve2_progre(ppro), g_db.ve2_prodov(ppro), PosMomMax, PosMomMin, Campo, nCamp, Mom, momDa2)

        posMinima = -1
        ' When both extremes are near zero, the sign is taken from the neighbouring point, the
        ' second one or the one before last. posMinima becomes 1 for a non-negative neighbour
        ' minimum and 0 otherwise. Interior points keep -1.
        If Math.Abs(PosMomMax) < NULLO_generico And Math.Abs(PosMomMin) < NULLO_generico Then
            If ppro = 0 Then
                g_db.so3_minmax_casi_aut_step _
                    (pstep, TipoCaso.SLU, TipoSollecitazione.MomZ, g_db.ve2_progre(ppro + 1), g_db.ve2_prodov(ppro + 1), PosMomMaxAdiac, PosMomMinAdiac, Campo, nCamp, Mom, momDa2)
                If PosMomMinAdiac >= 0 Then
                    posMinima = 1
                Else
                    posMinima = 0
                End If
            ElseIf ppro = g_db.ve2_nropro - 1 Then
                g_db.so3_minmax_casi_aut_step _
                    (pstep, TipoCaso.SLU, TipoSollecitazione.MomZ, g_db.ve2_progre(g_db.ve2_nropro - 2), g_db.ve2_prodov(g_db.ve2_nropro - 2), PosMomMaxAdiac, PosMomMinAdiac, Campo, nCamp, Mom, momDa2)
                If PosMomMinAdiac >= 0 Then
                    posMinima = 1
                Else
                    posMinima = 0
                End If
            End If
        End If

        ' ************************************************************
        '
        '      verifica a taglio
        '
        If g_db.co3_presente_(pstep, False) Then
            ' Interface resistance is the roughness term times the clG fctd, plus the interface
            ' stirrup ratio times fyd times mu, capped at 0.5 ni fcd. It is 0 when co3_presente_
            ' is false.
            ctr = g_db.tg2_scabrezza_c(0) * yd
            If passoInt > NULLO_generico Then
                ctr = ctr + areaStaffeInt / (g_db.co3_bi_() * passoInt) * fydi * g_db.tg2_scabrezza_mu(0)
            End If
            ctr = System.Math.Min(ctr, 0.5 * nr3_N08_EC2_Taglio_ni_(-1, 0) * nr3_N08_clT_fcd_(-1, 0))
        Else
            ctr = 0
        End If

        taglioUltimoSlu = 0

        ' Side-0 branch, taken for a maximum moment below -NULLO_generico or a neighbour-derived
        ' posMinima of 0.
        If PosMomMax < -1 * NULLO_generico Or posMinima = 0 Then
            taglioUltimoSlu = 1

            ve3_verificataglio_datisez(pSez, pstep, ppro, 0, bw, d1, AsTraz)

            ' Resistance without shear reinforcement, using d1, bw and AsTraz from the section
            ' data and the prestress compression scp.
            taglio_ad_as = calcoliFacilitatiCA.CA4_taglio_VRdSSsecco_(fydi, fckCls, fcdCls, Gammac, d1, bw, AsTraz, scp, ritorno)
            If ritorno = 0 Then Exit Sub
            'CALCOLO SOLLECITAZIONE DI FESSURAZIONE (EC2-6.2.1)
            VerificaTassoMinimoArmaturaUtilizzata = 0.1 * (0.7 * (10 * bw) * (10 * d1) * Math.Sqrt((fctdcls / 10) ^ 2 + scp / 10 * (fctdcls / 10)))
            ' nu1 is fixed at 1, so this is ctr times 0.9 d1 times the interface width co3_bi_.
            CTRminDueTerzi = ctr / nu1 * (0.9 * d1) * (g_db.co3_bi_())

            ' With no stirrups, the stirrup resistance and its angle outputs are stored as 0, and
            ' ctgteta2 keeps its prior value.
            If smFa = -1 Then
                tang = 0
                alfacw = 0
                taglio_a_c = 0

            Else
                taglio_a_c = calcoliFacilitatiCA.CA4_taglio_VRdCSsecco_(fydi, fcdCls, d1, bw, scp, areaStaffe, passo, g_db.tg2_tetavariabile(0), ctgteta2, g_db.tg2_tetamax(0), tang, alfacw, ritorno)
                If ritorno = 0 Then Exit Sub
            End If

            ' Slots: 0 no-stirrup resistance, 1 stirrup resistance, 2 and 3 angle outputs, 4
            ' minimum-reinforcement value, 5 cot theta, 6 interface resistance.
            g_db.ve2_Ty_Res(pstep, ppro, 0) = taglio_ad_as
            g_db.ve2_Ty_Res(pstep, ppro, 1) = taglio_a_c
            g_db.ve2_Ty_Res(pstep, ppro, 2) = tang
            g_db.ve2_Ty_Res(pstep, ppro, 3) = alfacw
            g_db.ve2_Ty_Res(pstep, ppro, 4) = VerificaTassoMinimoArmaturaUtilizzata
            g_db.ve2_Ty_Res(pstep, ppro, 5) = ctgteta2
            g_db.ve2_Ty_Res(pstep, ppro, 6) = CTRminDueTerzi

        End If

        '-------------------------------------------------

        If PosMomMin > NULLO_generico Or posMinima = 1 Then

            ' Side-1 branch, for a minimum moment above NULLO_generico or a posMinima of 1. If
            ' neither branch runs, ve2_Ty_Res for this point stays unchanged.
            ve3_verificataglio_datisez(pSez, pstep, ppro, 1, bw, d1, AsTraz)

            taglio_ad_as = calcoliFacilitatiCA.CA4_taglio_VRdSSsecco_(fydi, fckCls, fcdCls, Gammac, d1, bw, AsTraz, scp, ritorno)
            If ritorno = 0 Then Exit Sub
            'CALCOLO SOLLECITAZIONE DI FESSURAZIONE (EC2-6.2.1)
            VerificaTassoMinimoArmaturaUtilizzata = 0.1 * (0.7 * (10 * bw) * (10 * d1) * Math.Sqrt((fctdcls / 10) ^ 2 + scp / 10 * (fctdcls / 10)))
            CTRminDueTerzi = ctr / nu1 * (0.9 * d1) * (g_db.co3_bi_())

            If smFa = -1 Then
                tang = 0
                alfacw = 0
                taglio_a_c = 0

            Else
                taglio_a_c = calcoliFacilitatiCA.CA4_taglio_VRdCSsecco_(fydi, fcdCls, d1, bw, scp, areaStaffe, passo, g_db.tg2_tetavariabile(0), ctgteta2, g_db.tg2_tetamax(0), tang, alfacw, ritorno)
                If ritorno = 0 Then Exit Sub
            End If

            ' Written directly when the side-0 branch did not run in this call.
            If taglioUltimoSlu = 0 Then
                g_db.ve2_Ty_Res(pstep, ppro, 0) = taglio_ad_as
                g_db.ve2_Ty_Res(pstep, ppro, 1) = taglio_a_c
                g_db.ve2_Ty_Res(pstep, ppro, 2) = tang
                g_db.ve2_Ty_Res(pstep, ppro, 3) = alfacw
                g_db.ve2_Ty_Res(pstep, ppro, 4) = VerificaTassoMinimoArmaturaUtilizzata
                g_db.ve2_Ty_Res(pstep, ppro, 5) = ctgteta2
                g_db.ve2_Ty_Res(pstep, ppro, 6) = CTRminDueTerzi
            Else
                ' When both sides ran, slots 0, 4 and 6 keep the smaller value.
                g_db.ve2_Ty_Res(pstep, ppro, 0) = Math.Min(taglio_ad_as, g_db.ve2_Ty_Res(pstep, ppro, 0))
                g_db.ve2_Ty_Res(pstep, ppro, 4) = Math.Min(VerificaTassoMinimoArmaturaUtilizzata, g_db.ve2_Ty_Res(pstep, ppro, 4))
                g_db.ve2_Ty_Res(pstep, ppro, 6) = Math.Min(CTRminDueTerzi, g_db.ve2_Ty_Res(pstep, ppro, 6))
                ' Slots 1, 2, 3 and 5 change together, so the angle data always belong to the
                ' stirrup resistance kept.
                If g_db.ve2_Ty_Res(pstep, ppro, 1) > taglio_a_c Then
                    g_db.ve2_Ty_Res(pstep, ppro, 1) = taglio_a_c
                    g_db.ve2_Ty_Res(pstep, ppro, 2) = tang
                    g_db.ve2_Ty_Res(pstep, ppro, 3) = alfacw
                    g_db.ve2_Ty_Res(pstep, ppro, 5) = ctgteta2
                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Returns the effective depth d1, the web width bw reduced for ducts, and the longitudinal
    ''' area asl for one moment sign (pos_o_neg 0 or 1).
    ''' </summary>
    Sub ve3_verificataglio_datisez(ByVal psez As Integer, ByVal pstep As Integer, ByVal ppro As Integer, ByVal pos_o_neg As Integer, ByRef bw As Double, ByRef d1 As Double, ByRef asl As Double)


        Dim ik As Integer


        Dim coordinataAstaCorrente As Double
        Dim ySup As Double, yInf As Double, yMin As Double, yMax As Double
        Dim diamForo As Double, areaForo As Double
        Dim yMaxForo As Double
        Dim bwForo As Double, bwNettaForo As Double

        Dim bwMin As Double

        '       verifico l'area:
        '       Asbarre + Asferro
        coordinataAstaCorrente = g_db.ve2_progre(ppro)

        d1 = se3_altezzautilesezione_(psez, pos_o_neg, pstep)
        ' Only a band 0.9 d1 high from the tension steel is searched for the narrowest width and
        ' for ducts.
        Dim altezzaCompressa As Double = 0.9 * d1

        ' asl is counted in a separate band of twice the cover, measured from the extreme fibre on
        ' the tension side.
        If pos_o_neg = 0 Then   'giro diritto 
            ySup = se3_YarmaturaTesa_(psez, pos_o_neg, pstep)
            yInf = ySup - altezzaCompressa
            yMax = se3_YMaxMinSezine_(psez, pos_o_neg, pstep)               'y max della sezione
            yMin = yMax - 2 * g_db.nr2_N08_coprsup(0)
        Else                    'giro alla rovescia
            yInf = se3_YarmaturaTesa_(psez, pos_o_neg, pstep)
            ySup = yInf + altezzaCompressa
            yMin = se3_YMaxMinSezine_(psez, pos_o_neg, pstep)               'y min della sezione
            yMax = yMin + 2 * g_db.nr2_N08_coprinf(0)
        End If

        ' Starting width over the band between yInf and ySup. The loop below can only lower it,
        ' never raise it.
        bw = g_db.se3_taglio_bw_(psez, yInf, ySup, g_db.co3_presente_(pstep, False))
        ' Cable and bar areas inside [yMin, yMax] at this progressive are summed.
        asl = cv3_AreaInSezionePerIntervalloDato_(coordinataAstaCorrente, yMin, yMax, g_db.ve2_prodov(ppro)) + fe3_AreaInSezionePerIntervalloDato_(coordinataAstaCorrente, yMin, yMax, g_db.ve2_prodov(ppro))
        bwMin = bw
        ' Each active cable whose duct is large and lies inside the band lowers bw to the net
        ' width at its Y.
        For ik = 0 To g_db.cv2_nrocav - 1
            If g_db.cv2_attivo(ik) Then
                diamForo = g_db.cv3_diametro_foro_(ik, coordinataAstaCorrente)
                ' Ducts smaller than one eighth of the starting width are ignored. For example,
                ' with bw = 40, a duct of 4 is skipped and a duct of 6 is kept.
                If diamForo < bw / 8 Then Continue For          'il foro non conta
                yMaxForo = 0.5 * diamForo
                ' A duct within half its diameter of either band edge is not counted.
                If g_db.cv2_Ycav(ik) <= yInf + yMaxForo Then Continue For
                If g_db.cv2_Ycav(ik) >= ySup - yMaxForo Then Continue For
                '       Area trefoli presenti nella sezione, nell'altezzautile
                areaForo = g_db.cv3_foro_totale_y_(coordinataAstaCorrente, g_db.cv2_Ycav(ik), bw / 8)
                If areaForo < NULLO_generico Then Continue For          'il foro non conta
                bwForo = 0
                ' Polygonal sections use their stored se2_bw; other shapes use their width at the
                ' cable's Y.
                If g_db.se2_tipo(psez) = FormaSezione.Poligonale Then
                    bwForo = g_db.se2_bw(psez)
                Else
                    bwForo = g_db.se3_larghezza_y_(psez, g_db.cv2_Ycav(ik), g_db.co3_presente_(pstep, False))
                End If
                If bwForo < NULLO_generico Then Continue For
                ' Half the duct value is subtracted and the result is floored at 0. For example,
                ' width 40 and duct value 10 give 35.
                bwNettaForo = bwForo - 0.5 * areaForo
                bwNettaForo = Math.Max(bwNettaForo, 0)
                bwMin = Math.Min(bwMin, bwNettaForo)
            End If
        Next ik
        ' The smallest width found replaces the starting bw returned to the caller.
        bw = bwMin

    End Sub

#End Region
End Module
