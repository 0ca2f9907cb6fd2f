' Restores the beam data written by DBTravPrec's routines either to an empty state or to a
' ready-made default beam. Each azzera_ routine clears one block of arrays over its full capacity
' and sets that block's counter to zero, and azzera_database_tutto runs them all in turn.
' reset_database_tutto clears everything first and then builds the default: one 40 by 60
' rectangular section over an 800-long span split into two intervals, three stirrup fields, eight
' construction steps, four supports, one sheath and one cable type, and no cables, bars or loads.
' reset_database_materiali fills the material and loss settings for slot db1. It then calls
' reset_database_storia_perdite, which reads sp2_numero, so the step count must already be set
' when it runs.
Partial Friend Class DBTravPrec

    Friend Sub reset_database_tutto()

        ' Everything is cleared first, so anything the defaults below leave alone keeps its zeroed
        ' value rather than data from a previous beam. That includes sections 1 to 16, the cables
        ' and the loads.
        azzera_database_tutto()

        gr2_Descr = "Trave precompressa a cavi aderenti."

        'SEZIONI
        'sezione 1
        se2_nro = 1
        se2_tipo(0) = FormaSezione.Rettangolare
        se2_descr(0) = "Sezione 1"
        se2_ncon(0) = 1
        se2_tcon(0, 0) = FormaContorno.Rettangolare
        se2_pmat(0, 0) = TipoMaterialeContorno.CAP
        se2_nver(0, 0) = 4
        ' The four corners, listed as (z, y), are (-20, 60), (20, 60), (20, 0) and (-20, 0). They
        ' form a rectangle 40 wide, from z = -20 to +20, and 60 tall, from y = 0 to 60, and every
        ' corner radius below is 0.
        se2_zver(0, 0, 0) = -20
        se2_zver(0, 0, 1) = +20
        se2_zver(0, 0, 2) = +20
        se2_zver(0, 0, 3) = -20
        se2_yver(0, 0, 0) = 60
        se2_yver(0, 0, 1) = 60
        se2_yver(0, 0, 2) = 0
        se2_yver(0, 0, 3) = 0
        se2_rver(0, 0, 0) = 0
        se2_rver(0, 0, 1) = 0
        se2_rver(0, 0, 2) = 0
        se2_rver(0, 0, 3) = 0
        ' Equals the z span of the rectangle: 20 - (-20) = 40.
        se2_bw(0) = 40


        'CA IN OPERA
        co2_tipo = TipoCAInOpera.Nessuno
        ' These dimensions are filled even though co2_tipo is Nessuno. azzera_database_ca_in_opera
        ' would have left them at 0, with only the two multipliers at 1.
        co2_t1_bas = 300
        co2_t1_mba = 1
        co2_t1_bi = 300
        co2_t1_alt = 20
        co2_t1_dz = 0
        co2_t2_bas1 = 40
        co2_t2_mba1 = 1
        co2_t2_bi = 40
        co2_t2_alt1 = 8
        co2_t2_dz1 = 0
        co2_t2_bas2 = 300
        co2_t2_alt2 = 20
        co2_t2_dz2 = 0
        se3_aggiungi_ca_in_opera(0, False)

        'DEFINISCO I LIMITI FRA SEZIONI
        Call se3_sezione_limiti(0, String.Empty, "", 0)

        'CARPENTERIA
        'limiti fra sezioni
        ln2_ninter = 2
        ' Two intervals need three progressives: 0, 400 and 800 bound intervals 0 and 1, each 400
        ' long. Both intervals point to section index 0 at either end through ln2_punse1 and
        ' ln2_punse2.
        ln2_descr(0) = String.Empty
        ln2_punse1(0) = 0
        ln2_punse2(0) = 0
        ln2_descr(1) = String.Empty
        ln2_punse1(1) = 0
        ln2_punse2(1) = 0
        'progressive notevoli
        ln2_progr(0) = 0
        ln2_progr(1) = 400
        ln2_progr(2) = 800
        ' All three points are marked Notevole, whereas the clearing routine marks every entry
        ' Normale.
        ln2_prognot(0) = TipoProgressiva.Notevole
        ln2_prognot(1) = TipoProgressiva.Notevole
        ln2_prognot(2) = TipoProgressiva.Notevole

        'CAVI
        cv2_nrocav = 0
        ' With cv2_nrocav at 0, the index-0 entries written here lie beyond the count and repeat
        ' the zeros azzera_database_cavi already stored.
        cv2_Zcav(0) = 0
        cv2_Ycav(0) = 0 'nuovo 2.1
        cv2_puntip(0) = 0
        cv2_pungua(0) = 0
        cv2_attivo(0) = 0

        'GUAINE
        gu2_nrogua = 1
        ' Unlike cables, one sheath and one cable type are counted. Their slot 0 is filled by the
        ' two helper calls rather than inline.
        gu3_imposta_guaina_predefinita(0) 'modificato 2.1

        'TIPI DEI CAVI
        tc2_nrotip = 1
        tc3_imposta_tipocavo_predefinito(0)   'modificato 2.1

        'FERRI
        fr2_nrofer = 0
        fr2_Xfe1(0) = 0
        fr2_Yfe1(0) = 0
        fr2_Zfe1(0) = 0
        fr2_Xfe2(0) = 0
        fr2_Yfe2(0) = 0
        fr2_Zfe2(0) = 0
        fr2_Dfer(0) = 0
        fr2_attivo(0) = 0
        fr2_posi(0) = PosizioneFerro.Trave

        'CAMPI E RELATIVE STAFFE
        st2_nrocam = 3  'nuovo 2.1
        ' The three fields tile the 0 to 800 span with no gap: 0–200 and 600–800 at pitch 15, and
        ' 200–600 at pitch 30. Each field has 2 in st2_nrobrc and diameter 0.8. Every st2_int_
        ' value is set equal to its counterpart, so the two sets must be edited together if they
        ' are to stay matched.
        st2_int_ded = 0
        st2_Xca1(0) = 0
        st2_Xca2(0) = 200  'nuovo 2.2
        st2_nrobrc(0) = 2   'nuovo 2.1
        st2_int_nrobrc(0) = 2
        st2_diamet(0) = 0.8  'nuovo 2.1
        st2_int_diamet(0) = 0.8
        st2_passo(0) = 15
        st2_int_passo(0) = 15
        st2_Xca1(1) = 200
        st2_Xca2(1) = 600   'nuovo 2.2
        st2_nrobrc(1) = 2   'nuovo 2.1
        st2_int_nrobrc(1) = 2
        st2_diamet(1) = 0.8  'nuovo 2.1
        st2_int_diamet(1) = 0.8
        st2_passo(1) = 30
        st2_int_passo(1) = 30
        st2_Xca1(2) = 600
        st2_Xca2(2) = 800   'nuovo 2.2
        st2_nrobrc(2) = 2   'nuovo 2.1
        st2_int_nrobrc(2) = 2
        st2_diamet(2) = 0.8  'nuovo 2.1
        st2_int_diamet(2) = 0.8
        st2_passo(2) = 15
        st2_int_passo(2) = 15

        'POSIZIONAMENTO STAFFE
        ps2_nrosta = 0
        ps2_puncam(0) = 0
        ps2_Xsta(0) = 0

        'STEP
        sp2_numero = 8  'nuovo 2.1
        ' Slot 0 of nr2_RckRid and nr2_RckMol is set here, and set again to the same 0 and 1.0 by
        ' reset_database_materiali(0) further down.
        nr2_RckRid(0) = 0 'modificato 2.3
        nr2_RckMol(0) = 1.0! 'modificato 2.3
        ' Eight steps, indices 0 to 7, with times 28, 90, 120, 150, 150, 150, 160 and 365. The
        ' sequence never decreases, and steps 3 to 5 share the value 150.
        sp2_tipo(0) = TipoStep.Taglio
        sp2_descr(0) = "Taglio cavi"
        sp2_tempo(0) = 28   'nuovo 2.1
        sp2_pertot(0, 0) = 0
        sp2_ritiro(0, 0) = 0
        sp2_fluage(0, 0) = 0
        sp2_rilass(0, 0) = 0
        sp2_tipo(1) = TipoStep.Stoccaggio
        sp2_descr(1) = "Stoccaggio"
        sp2_tempo(1) = 90 'nuovo 2.1
        sp2_pertot(0, 1) = 0
        sp2_ritiro(0, 1) = 0
        sp2_fluage(0, 1) = 0
        sp2_rilass(0, 1) = 0
        sp2_tipo(2) = TipoStep.Sollevamento
        sp2_descr(2) = "Sollevamento"
        sp2_tempo(2) = 120 'nuovo 2.1
        sp2_pertot(0, 2) = 0
        sp2_ritiro(0, 2) = 0
        sp2_fluage(0, 2) = 0
        sp2_rilass(0, 2) = 0
        sp2_tipo(3) = TipoStep.Trasporto
        sp2_descr(3) = "Trasporto"
        sp2_tempo(3) = 150 'nuovo 2.1
        sp2_pertot(0, 3) = 0
        sp2_ritiro(0, 3) = 0
        sp2_fluage(0, 3) = 0
        sp2_rilass(0, 3) = 0
        sp2_tipo(4) = TipoStep.InOperaSenzaSoletta
        sp2_descr(4) = "In Opera - solo trave"
        sp2_tempo(4) = 150 'nuovo 2.1
        sp2_pertot(0, 4) = 0
        sp2_ritiro(0, 4) = 0
        sp2_fluage(0, 4) = 0
        sp2_rilass(0, 4) = 0
        sp2_tipo(5) = TipoStep.InOperaSolettaGettata
        sp2_descr(5) = "In Opera - getto fresco"
        sp2_tempo(5) = 150 'nuovo 2.1
        sp2_pertot(0, 5) = 0
        sp2_ritiro(0, 5) = 0
        sp2_fluage(0, 5) = 0
        sp2_rilass(0, 5) = 0
        sp2_tipo(6) = TipoStep.InOperaStrutturaDefinitiva
        sp2_descr(6) = "In Opera - getto collaborante"
        sp2_tempo(6) = 160    'nuovo per mantenere gli step a tronchi
        sp2_pertot(0, 6) = 0
        sp2_ritiro(0, 6) = 0
        sp2_fluage(0, 6) = 0
        sp2_rilass(0, 6) = 0
        sp2_tipo(7) = TipoStep.TempoInfinito
        sp2_descr(7) = "In Opera - tempo infinito"
        sp2_tempo(7) = 365 'nuovo 2.1
        ' Only the last step gets 1 in the four loss arrays. reset_database_storia_perdite(0),
        ' reached through reset_database_materiali(0), writes this same pattern again, deriving
        ' the last index from sp2_numero.
        sp2_pertot(0, 7) = 1
        sp2_ritiro(0, 7) = 1
        sp2_fluage(0, 7) = 1
        sp2_rilass(0, 7) = 1
        ' The bound 7 equals sp2_numero - 1. If the step count changes, this bound must change
        ' too, or the added steps keep the zero support positions left by azzera_database_step.
        For k = 0 To 7
            sp2_XAppSX(k) = 50  'NUOVO 2.1
            sp2_XAppDX(k) = 50  'NUOVO 2.1
            sp2_PAppSX(k) = 0
            sp2_PAppDX(k) = 0
        Next

        'NUOVO PER DEFINIRE IL TIPO DI APPOGGIO
        ap2_numero = 4
        ' Four support entries: index 0 is Semplice, 1 is Cavo, and 2 and 3 are Ralla with
        ' ap2_DisRal 100 and 50. The non-Ralla entries keep distance 0.
        ap2_apptip(0) = TipoAppoggio.Semplice
        ap2_DisRal(0) = 0
        ap2_apptip(1) = TipoAppoggio.Cavo
        ap2_DisRal(1) = 0
        ap2_apptip(2) = TipoAppoggio.Ralla
        ap2_DisRal(2) = 100 'nuovo 2.3
        ap2_apptip(3) = TipoAppoggio.Ralla
        ap2_DisRal(3) = 50  'nuovo 2.3

        'CARICHI
        cr2_nroute = 0
        cr2_nroaut = 0
        cr2_tipo(0) = TipoCarico.Concentrato
        cr2_descr(0) = String.Empty
        cr2_val1(0) = 0
        cr2_val2(0) = 0
        cr2_xca1(0) = 0
        cr2_xca2(0) = 0
        cr2_pcond(0) = 0   'nuovo 2.2 per attivare il carico
        cr2_livdis(0) = 0  'nuovo 2.2

        'CONDIZIONI DI CARICO
        cd2_numero = 0
        cd2_nrodgr = 0
        cd2_tipo(0) = TipoCondizione.Permanenti
        cd2_descr(0) = String.Empty
        cd2_pstep1(0) = 0
        ' This becomes -1 here, whereas azzera_database_condizioni leaves it at 0. cd2_pundgr(0,
        ' 0, 0) is set back to 0, while every other slot of that array keeps the -1 from the
        ' clearing routine.
        cd2_pstep2(0) = -1
        cd2_pundgr(0, 0, 0) = 0
        cd2_livdis(0) = 0
        cd2_ccodis(0) = 1
        cd2_cdidis(0) = 1

        'CASI AUTOMATICI
        cs2_numero = 0
        cs2_nrodgr = 0
        cs2_tipo(0) = TipoCaso.SLU
        cs2_descr(0) = String.Empty
        cs2_numcd(0) = 0
        cs2_puncd(0, 0) = 0   'nuovo 2.2
        ' Slot (0, 0) gets 1, against the 0.0 the clearing routine stores in every slot.
        ' cs2_pundgr(0, 0) likewise becomes 0 instead of -1.
        cs2_molcd(0, 0) = 1
        cs2_pstep(0) = 0
        cs2_pundgr(0, 0) = 0

        'CASI MANUALI
        cm2_numero = 0
        cm2_nrodgr = 0
        cm2_tipo(0) = TipoCaso.SLU
        cm2_descr(0) = String.Empty
        cm2_pstep(0) = 0
        cm2_pundgr(0, 0) = 0

        'SOLLECITAZIONI PER VERIFICA SEZIONI
        so2_nropro = 0
        so2_progre(0) = 0
        so2_prodov(0) = 0
        so2_origine(0) = ""
        so2_descr(0) = String.Empty
        so2_Nx(0, 0) = 0.0#
        so2_Vy(0, 0) = 0.0#
        so2_Vz(0, 0) = 0.0#
        so2_Tx(0, 0) = 0.0#
        so2_My(0, 0) = 0.0#
        so2_Mz(0, 0) = 0.0#
        so2_Dy(0, 0) = 0.0#
        so2_Dz(0, 0) = 0.0#
        so2_Rv(0, 0) = 0.0#

        'SOLLECITAZIONI PER VERIFICA SEZIONI
        ve2_nropro = 0
        ve2_progre(0) = 0.0#
        ve2_origine(0) = ""
        ve2_prodov(0) = 0
        ' Only the first element of each result array is written here; no other element is
        ' touched.
        ve2_Mz_Res(0, 0, 0) = 0.0#
        ve2_Ty_Res(0, 0, 0) = 0.0#
        'output per verifiche slu
        ve2_Sig_ClT(0, 0, 0, 0, 0, 0) = 0
        ve2_SiR_ClT(0, 0, 0, 0, 0, 0, 0) = 0
        ve2_Sig_ClG(0, 0, 0, 0) = 0
        ve2_SiR_ClG(0, 0, 0, 0, 0) = 0
        ve2_Sig_Cav(0, 0, 0, 0) = 0
        ve2_SiR_Cav(0, 0, 0, 0, 0) = 0

        ' This must follow the step section. Through reset_database_storia_perdite it reads
        ' sp2_numero, here 8, to decide which step receives the final loss value 1.
        reset_database_materiali(0)

        'WIZARD
        wz3_reset_0()
        wz3_reset_1()

    End Sub

    ''' <summary>
    ''' Sets the loss mode of slot db1 to 2. It writes 0 into the four loss arrays for steps 0 to
    ''' sp2_numero - 2 and 1 for the last step; with sp2_numero = 8, the loop covers steps 0 to 6
    ''' and step 7 gets 1. sp2_numero must be at least 1. At 1 the loop runs no times and only step
    ''' 0 gets 1, while at 0 the index sp2_numero - 1 becomes -1, which lies outside the array.
    ''' </summary>
    Friend Sub reset_database_storia_perdite(Optional ByVal db1 As Integer = 0)

        sp2_perdite(db1) = 2   '2=perdite calcolate / 0=perdite nulle / 1=perdite percentuali
        For ksto = 0 To sp2_numero - 2
            sp2_pertot(db1, ksto) = 0
            sp2_ritiro(db1, ksto) = 0
            sp2_fluage(db1, ksto) = 0
            sp2_rilass(db1, ksto) = 0
        Next
        sp2_pertot(db1, sp2_numero - 1) = 1
        sp2_ritiro(db1, sp2_numero - 1) = 1
        sp2_fluage(db1, sp2_numero - 1) = 1
        sp2_rilass(db1, sp2_numero - 1) = 1

    End Sub

    ''' <summary>
    ''' Fills material, loss and shear settings for slot db1, then resets that slot's loss history.
    ''' nr2_attiva and nr2_D96_Cav_Omogei are not indexed by db1, so a call for any slot also resets
    ''' these two shared values.
    ''' </summary>
    Friend Sub reset_database_materiali(Optional ByVal db1 As Integer = 0)

        nr2_attiva = 0
        nr2_N08_ambiente(db1) = TipoAmbiente_N08.ordinarie
        nr2_N08_parzializzazione(db1) = 1
        'nuovo 2.3 inizio
        nr2_N08_ClT_Classe(db1) = 7
        nr2_N08_ClT_Gammac(db1) = 1.5
        nr2_N08_ClT_ADes(db1) = "C25/30"
        ' 0.83 * 300 evaluates to 249. The ClG set below repeats the same descriptor and the same
        ' 249, although its Classe is 4 where this set uses 7.
        nr2_N08_ClT_Afck(db1) = 0.83 * 300
        nr2_N08_ClT_Aec2(db1) = 0.002
        nr2_N08_ClT_Aecu(db1) = 0.0035
        nr2_N08_ClT_Alfacc(db1) = 0.85
        nr2_N08_SpeMin5cm(db1) = 0
        nr2_N08_clT_Ecome(db1) = 0
        nr2_N08_clT_Eute(db1) = 300000
        nr2_N08_clT_EtaglioCome(db1) = 0
        nr2_N08_clT_EtaglioUte(db1) = 300000
        nr2_RckRid(db1) = 0 'modificato 2.3
        nr2_RckMol(db1) = 1.0! 'modificato 2.3
        'nuovo 2.3 fine
        nr2_N08_ClG_Classe(db1) = 4
        nr2_N08_ClG_AGammac(db1) = 1.5
        nr2_N08_ClG_ADes(db1) = "C25/30"
        nr2_N08_ClG_Afck(db1) = 0.83 * 300
        nr2_N08_ClG_Aec2(db1) = 0.002
        nr2_N08_ClG_Aecu(db1) = 0.0035
        nr2_N08_ClG_Alfacc(db1) = 0.85
        nr2_N08_Fer_Tipo(db1) = TipoFerri_N08.B450C
        nr2_N08_fer_ADes(db1) = "B450C"
        nr2_N08_Fer_AEs(db1) = 2100000
        nr2_N08_Fer_Afyk(db1) = 4500
        nr2_N08_Fer_AGammas(db1) = 1.15
        nr2_N08_Fer_Aeuk(db1) = 0.075
        ' Each slot holds three Kappa entries, indices 0 to 2: 1.15, 1.15 and 1.0.
        nr2_N08_Fer_Kappa(db1, 0) = 1.15   'nuovo 2.2
        nr2_N08_Fer_Kappa(db1, 1) = 1.15   'nuovo 2.2
        nr2_N08_Fer_Kappa(db1, 2) = 1.0    'nuovo 2.2
        nr2_N08_Fer_UsaN(db1) = 0   '0 o 1
        nr2_N08_Fer_Omogen(db1) = 15.0#  'nuovo 2.2
        nr2_N08_Cav_Tipo(db1) = TipoCavi_N08.Trefolo
        nr2_N08_Cav_fptk(db1) = 18600
        nr2_N08_Cav_fyk(db1) = 16700
        nr2_N08_Cav_DiaIncl(db1) = 1
        nr2_N08_Cav_Gammas(db1) = 1.15
        nr2_N08_Cav_moltDc(db1) = 0.66
        nr2_D96_Cav_Omogei = 6.0#
        nr2_N08_Cav_usaSvr(db1) = 0 'modificato 2.3
        nr2_N08_Anc_automatico(db1) = 1
        nr2_N08_coprsup(db1) = 4.5
        nr2_N08_coprinf(db1) = 4.5

        'Storia di varo applicata alla trave
        reset_database_storia_perdite(db1)


        pe2_epsCS(db1) = 0.0003
        pe2_fiFluage(db1) = 2.3
        pe2_classecavi(db1) = 0
        ' Two values per slot, at indices 0 and 1.
        pe2_ro1000(db1, 0) = 8.0
        pe2_ro1000(db1, 1) = 2.5
        pe2_ril_coefRid(db1) = 0.8
        pe2_attivaRiduzEC2(db1) = 1

        'impostazioni tangentificatore
        tg2_tetavariabile(db1) = 0
        tg2_Mz_trasl_tetafis(db1) = 0.9
        tg2_Mz_trasl_tetavar(db1) = 2.25
        tg2_tetamax(db1) = 2.5
        tg2_scabrezza_c(db1) = 0.025
        tg2_scabrezza_mu(db1) = 0.5

    End Sub

    ''' <summary>
    ''' Runs every block clear in sequence. azzera_database_sollecitazioni runs after the condition
    ''' and case clears and zeroes their nrodgr counters a second time, so the order between them
    ''' does not change the result.
    ''' </summary>
    Friend Sub azzera_database_tutto()

        azzera_database_generale()
        azzera_database_sezioni()
        azzera_database_ca_in_opera()
        azzera_database_carpenteria()
        azzera_database_cavi()
        azzera_database_guaine()
        azzera_database_tipi_cavo()
        azzera_database_ferri()
        azzera_database_campistaffe()
        azzera_database_posizionistaffe()
        azzera_database_step()
        azzera_database_appoggi()
        azzera_database_carichi()
        azzera_database_condizioni()
        azzera_database_casi_automatici()
        azzera_database_casi_manuali()
        azzera_database_output_perdite()
        azzera_database_sollecitazioni()
        azzera_database_verifiche()
        azzera_database_wizard()

    End Sub

    Friend Sub azzera_database_generale()

        gr2_Descr = String.Empty

    End Sub

    ''' <summary>
    ''' Clears all 17 section slots (0 to 16), each with 11 contours (0 to 10) of 101 vertices (0 to
    ''' 100). Every contour material becomes Aria, and se2_ncon and se2_nver become 0.
    ''' </summary>
    Friend Sub azzera_database_sezioni()

        se2_nro = 0

        For nsez = 0 To 16
            se2_tipo(nsez) = FormaSezione.Rettangolare
            se2_descr(nsez) = String.Empty
            se2_ncon(nsez) = 0
            For nfib = 0 To 10
                se2_tcon(nsez, nfib) = FormaContorno.Rettangolare
                se2_pmat(nsez, nfib) = TipoMaterialeContorno.Aria
                se2_nver(nsez, nfib) = 0
                For nver = 0 To 100
                    se2_zver(nsez, nfib, nver) = 0
                    se2_yver(nsez, nfib, nver) = 0
                    se2_rver(nsez, nfib, nver) = 0
                Next
            Next
            se2_bw(nsez) = 0
        Next

        ' A second pass over the same 17 slots clears the per-contour extents, areas and inertia
        ' values, plus the whole-section totals in the G, A and O groups. se2_padre is set to -1
        ' rather than 0, a value that is not a valid array index.
        For nsez = 0 To 16
            For nval = 0 To 10
                se2_zmin(nsez, nval) = 0
                se2_ymin(nsez, nval) = 0
                se2_zmax(nsez, nval) = 0
                se2_ymax(nsez, nval) = 0
                'nuovo 2.3 inizio
                se2_Acls(nsez, nval) = 0
                se2_pcls(nsez, nval) = 0
                se2_jzgcls(nsez, nval) = 0
                se2_jygcls(nsez, nval) = 0
                'nuovo 2.3 fine
                se2_zbar(nsez, nval) = 0
                se2_ybar(nsez, nval) = 0
                se2_padre(nsez, nval) = -1
            Next
            se2_zmiG(nsez) = 0
            se2_ymiG(nsez) = 0
            se2_zmaG(nsez) = 0
            se2_ymaG(nsez) = 0
            'nuovo 2.3 inizio
            se2_AclG(nsez) = 0
            se2_pclG(nsez) = 0
            se2_jzgclG(nsez) = 0
            se2_jygclG(nsez) = 0
            'nuovo 2.3 fine
            se2_zbaG(nsez) = 0
            se2_ybaG(nsez) = 0
            se2_zmiA(nsez) = 0
            se2_ymiA(nsez) = 0
            se2_zmaA(nsez) = 0
            se2_ymaA(nsez) = 0
            'nuovo 2.3 inizio
            se2_AclA(nsez) = 0
            se2_pclA(nsez) = 0
            se2_jzgclA(nsez) = 0
            se2_jygclA(nsez) = 0
            'nuovo 2.3 fine
            se2_zbaA(nsez) = 0
            se2_ybaA(nsez) = 0
            'nuovo 2.3 inizio
            se2_AclO(nsez) = 0
            se2_jzgclO(nsez) = 0
            se2_jygclO(nsez) = 0
            se2_zbaO(nsez) = 0
            se2_ybaO(nsez) = 0
            'nuovo 2.3 fine
        Next

    End Sub

    Friend Sub azzera_database_ca_in_opera()

        co2_tipo = TipoCAInOpera.Nessuno
        co2_t1_bas = 0
        ' The two multipliers co2_t1_mba and co2_t2_mba1 are reset to 1, not 0, while every
        ' dimension goes to 0.
        co2_t1_mba = 1
        co2_t1_bi = 0
        co2_t1_alt = 0
        co2_t1_dz = 0
        co2_t2_bas1 = 0
        co2_t2_mba1 = 1
        co2_t2_bi = 0
        co2_t2_alt1 = 0
        co2_t2_dz1 = 0
        co2_t2_bas2 = 0
        co2_t2_alt2 = 0
        co2_t2_dz2 = 0

    End Sub

    Friend Sub azzera_database_carpenteria()

        ln2_ninter = 0

        ' Clears 101 entries (0 to 100), marking each progressive Normale.
        For ilin = 0 To 100
            ln2_descr(ilin) = String.Empty
            ln2_punse1(ilin) = 0
            ln2_punse2(ilin) = 0
            ln2_progr(ilin) = 0
            ln2_prognot(ilin) = TipoProgressiva.Normale
        Next

    End Sub

    Friend Sub azzera_database_cavi()

        cv2_nrocav = 0

        ' Clears 201 cable slots (0 to 200).
        For icav = 0 To 200
            cv2_Zcav(icav) = 0
            cv2_Ycav(icav) = 0 'nuovo 2.1
            cv2_puntip(icav) = 0
            cv2_pungua(icav) = 0
            cv2_attivo(icav) = 0
        Next

    End Sub

    Friend Sub azzera_database_guaine()

        gu2_nrogua = 0
        ' Clears 6 sheath slots (0 to 5), including the four length and gap values in each.
        For k = 0 To 5
            gu2_descr(k) = String.Empty
            gu2_regola(k) = 0
            gu2_somdia(k) = 0.0#
            gu2_moldia(k) = 0.0#
            gu2_diamet(k) = 0.0#
            'nuovo 2.3 inizio
            gu2_LungSx(k) = 0.0#
            gu2_LungDx(k) = 0.0#
            gu2_VuotSx(k) = 0.0#
            gu2_VuotDx(k) = 0.0#
            'nuovo 2.3 fine
        Next

    End Sub

    Friend Sub azzera_database_tipi_cavo()

        tc2_nrotip = 0
        ' Clears 11 cable-type slots (0 to 10), and every colour becomes Drawing.Color.Yellow.
        For itip = 0 To 10
            tc2_tens(itip) = 0
            tc2_diam(itip) = 0
            tc2_descr(itip) = String.Empty
            tc2_punmat(itip) = TipoMaterialeCavo.Normale
            tc2_colore(itip) = Drawing.Color.Yellow
        Next

    End Sub

    Friend Sub azzera_database_ferri()

        fr2_nrofer = 0
        ' Clears 201 bar slots. fr2_posi receives the number 0 here, whereas reset_database_tutto
        ' assigns PosizioneFerro.Trave.
        For k = 0 To 200
            fr2_Xfe1(k) = 0
            fr2_Yfe1(k) = 0
            fr2_Zfe1(k) = 0
            fr2_Xfe2(k) = 0
            fr2_Yfe2(k) = 0
            fr2_Zfe2(k) = 0
            fr2_Dfer(k) = +0.0#
            fr2_attivo(k) = 0
            fr2_posi(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_campistaffe()

        st2_nrocam = 0
        st2_int_ded = 0
        ' Clears 201 field slots, both the st2_ values and their st2_int_ copies.
        For k = 0 To 200
            st2_Xca1(k) = 0
            st2_Xca2(k) = 0
            st2_nrobrc(k) = 0
            st2_int_nrobrc(k) = 0
            st2_diamet(k) = 0
            st2_int_diamet(k) = 0
            st2_passo(k) = 0
            st2_int_passo(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_posizionistaffe()

        ps2_nrosta = 0
        ' Clears 1001 position slots (0 to 1000).
        For k = 0 To 1000
            ps2_puncam(k) = 0
            ps2_Xsta(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_step()

        ' Clears only database slot 0 of the step data: sp2_perdite(0), nr2_RckRid(0),
        ' nr2_RckMol(0) and column 0 of the loss arrays, across 21 steps (0 to 20). nr2_RckMol(0)
        ' becomes 0 here, while reset_database_materiali sets it to 1.0.
        sp2_numero = 0
        sp2_perdite(0) = 2   '2=perdite calcolate / 0=perdite nulle / 1=perdite percentuali
        nr2_RckRid(0) = 0  'modificato 2.3
        nr2_RckMol(0) = 0
        For k = 0 To 20
            sp2_tipo(k) = TipoStep.Taglio
            sp2_descr(k) = String.Empty
            sp2_tempo(k) = 0
            sp2_pertot(0, k) = 0
            sp2_ritiro(0, k) = 0
            sp2_fluage(0, k) = 0
            sp2_rilass(0, k) = 0
            sp2_XAppSX(k) = 0    'nuovo per definire la posizione degli appoggi
            sp2_XAppDX(k) = 0    'nuovo per definire la posizione degli appoggi
            sp2_PAppSX(k) = 0
            sp2_PAppDX(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_appoggi()

        ap2_numero = 0
        ' Clears 11 support slots (0 to 10), each becoming Semplice.
        For k = 0 To 10
            ap2_apptip(k) = TipoAppoggio.Semplice
            ap2_DisRal(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_carichi()

        cr2_nroute = 0
        cr2_nroaut = 0
        ' Clears 201 load slots. A second loop over the same range clears cr2_livdis.
        For k = 0 To 200
            cr2_tipo(k) = TipoCarico.Concentrato
            cr2_descr(k) = String.Empty
            cr2_val1(k) = 0
            cr2_val2(k) = 0
            cr2_xca1(k) = 0
            cr2_xca2(k) = 0
            cr2_pcond(k) = 0   'nuovo 2.2 per attivare il carico
        Next
        For k = 0 To 200  'nuovo 2.2
            cr2_livdis(k) = 0
        Next

    End Sub

    Friend Sub azzera_database_condizioni()

        cd2_numero = 0
        cd2_nrodgr = 0
        ' Clears 21 conditions. cd2_pundgr is 21 by 21 by 17, and every slot becomes -1, while
        ' cd2_ccodis and cd2_cdidis become 1.0 instead of 0.
        For k = 0 To 20
            cd2_tipo(k) = TipoCondizione.Permanenti
            cd2_descr(k) = String.Empty
            cd2_pstep1(k) = 0
            cd2_pstep2(k) = 0
            For kgam = 0 To 20
                For knoD = 0 To 16
                    cd2_pundgr(k, kgam, knoD) = -1     'uguale ai carichi
                Next
            Next
        Next
        For k = 0 To 20
            cd2_livdis(k) = 0
            cd2_ccodis(k) = 1.0#
            cd2_cdidis(k) = 1.0#
        Next

    End Sub

    Friend Sub azzera_database_casi_automatici()

        cs2_numero = 0
        cs2_nrodgr = 0
        ' Clears 21 automatic cases. Each has 21 cs2_puncd and cs2_molcd pairs set to 0, and 17
        ' cs2_pundgr entries set to -1.
        For k = 0 To 20
            cs2_tipo(k) = TipoCaso.SLU
            cs2_descr(k) = String.Empty
            cs2_numcd(k) = 0
            cs2_pstep(k) = 0
            For kcon = 0 To 20  'nuovo 2.2
                cs2_puncd(k, kcon) = 0
                cs2_molcd(k, kcon) = 0.0#
            Next
            For kgam = 0 To 16
                cs2_pundgr(k, kgam) = -1  'uguale ai carichi
            Next
        Next

    End Sub

    Friend Sub azzera_database_casi_manuali()

        cm2_numero = 0
        cm2_nrodgr = 0
        ' Clears 11 manual cases, with 17 cm2_pundgr entries each set to -1.
        For k = 0 To 10
            cm2_tipo(k) = TipoCaso.SLU
            cm2_descr(k) = String.Empty
            cm2_pstep(k) = 0
            For kgam = 0 To 16
                cm2_pundgr(k, kgam) = -1   'uguale ai carichi
            Next
        Next

    End Sub

    Friend Sub azzera_database_output_perdite()

        ' Clears 501 entries each of pe2_ritiro, pe2_fluage, pe2_rilass and pe2_rilrid, split over
        ' two loops of the same range, plus 21 rows of three pe2_molper values.
        pe2_caso = 0
        pe2_sest = 0

        'perdite finali
        For kass = 0 To 500
            pe2_ritiro(kass) = 0
        Next
        For kass = 0 To 500
            pe2_fluage(kass) = 0
            pe2_rilass(kass) = 0
            pe2_rilrid(kass) = 0
        Next
        For kcav = 0 To 20
            pe2_molper(kcav, 0) = 0.0#
            pe2_molper(kcav, 1) = 0.0#
            pe2_molper(kcav, 2) = 0.0#
        Next

    End Sub

    Friend Sub azzera_database_sollecitazioni()

        ' These three counters are zeroed here as well as in the condition and case clears, so
        ' calling this routine alone also drops them.
        cd2_nrodgr = 0   'modificato nella versione 2.5
        cs2_nrodgr = 0   'modificato nella versione 2.5
        cm2_nrodgr = 0   'modificato nella versione 2.5
        so2_nropro = 0
        For kf = 0 To 500   'nale 2.2
            so2_progre(kf) = 0
            so2_prodov(kf) = 0
            so2_origine(kf) = ""
        Next

        ' Clears 300 rows (0 to 299) by 501 columns for eight components, so each call writes 300
        ' × 501 × 8 = 1,202,400 values. so2_Rv is cleared only in columns 0 and 1 of each row.
        For ksec = 0 To 299
            so2_descr(ksec) = String.Empty
            For kas = 0 To 500
                so2_Nx(ksec, kas) = 0.0#
                so2_Vy(ksec, kas) = 0.0#
                so2_Vz(ksec, kas) = 0.0#
                so2_Tx(ksec, kas) = 0.0#
                so2_My(ksec, kas) = 0.0#
                so2_Mz(ksec, kas) = 0.0#
                so2_Dy(ksec, kas) = 0.0#
                so2_Dz(ksec, kas) = 0.0#
            Next
            so2_Rv(ksec, 0) = 0.0#
            so2_Rv(ksec, 1) = 0.0#
        Next

    End Sub

End Class
