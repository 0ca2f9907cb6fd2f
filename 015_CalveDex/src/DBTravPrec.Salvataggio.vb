' Saves the state held in this class's fields to a file named by the caller, as a flat run of
' keyed entries. Each SalvaValore call passes a key string, a value and zero to three integer
' indices that place the value in its array. The one method, file_salva, opens the file with the
' program title and release from Module1.g_dp, writes the sections one after another, and closes
' it. Every count is written before the loop it bounds, so the order of calls is the layout of the
' file. Array slots outside the ranges the loops cover are not written.
Imports MideVan.AppSalvaFile

Partial Friend Class DBTravPrec

    ''' <summary>
    ''' Works in one pass and returns nothing. IniziaSalvataggio must come first and
    ''' TerminaSalvataggio last, with every SalvaValore call between them. No Try/Finally surrounds
    ''' the body, so an exception from any call leaves the method before TerminaSalvataggio runs; an
    ''' index outside an array's bounds is one such exception.
    ''' </summary>
    Friend Sub file_salva(ByVal nomefile As String)

        'apro file

        MideVan.AppSalvaFile.IniziaSalvataggio(nomefile, Module1.g_dp.TitoloProg, Module1.g_dp.Release)

        '##################
        '###  DATI CADx ###
        '##################

        SalvaValore("gr2_Descr", gr2_Descr) 'descrizione del lavoro

        ' The section count is saved before the per-section data, so it is known before the
        ' indexed entries. With se2_nro = 0 the loop runs zero times and only the count is
        ' written.
        SalvaValore("se2_nro", se2_nro) 'numero sezioni 
        For klg As Integer = 0 To se2_nro - 1

            Dim lindice As Integer
            Dim lvertice As Integer

            'tipo di sezione e descizione
            SalvaValore("se2_tipo", se2_tipo(klg), klg)
            SalvaValore("se2_descr", se2_descr(klg), klg)

            SalvaValore("se2_ncon", se2_ncon(klg), klg)
            ' Three levels nest here. For each section, se2_ncon gives its number of contours, and
            ' for each contour se2_nver gives its number of vertices. Each vertex writes three
            ' values under the indices (section, contour, vertex). For example, one section with
            ' two contours of 4 and 3 vertices writes 7 vertex triples, which is 21 entries.
            For lindice = 0 To se2_ncon(klg) - 1
                SalvaValore("se2_tcon", se2_tcon(klg, lindice), klg, lindice)
                SalvaValore("se2_pmat", se2_pmat(klg, lindice), klg, lindice)
                SalvaValore("se2_nver", se2_nver(klg, lindice), klg, lindice)
                For lvertice = 0 To se2_nver(klg, lindice) - 1
                    SalvaValore("se2_zver", se2_zver(klg, lindice, lvertice), klg, lindice, lvertice)
                    SalvaValore("se2_yver", se2_yver(klg, lindice, lvertice), klg, lindice, lvertice)
                    SalvaValore("se2_rver", se2_rver(klg, lindice, lvertice), klg, lindice, lvertice)
                Next lvertice
            Next lindice

            ' se2_bw is written once per section, after all of that section's contours, under the
            ' section index alone.
            SalvaValore("se2_bw", se2_bw(klg), klg)

        Next klg

        ' The fixed-geometry segment values are plain scalars with no index, and they are written
        ' whatever the value of co2_tipo.
        SalvaValore("co2_tipo", co2_tipo) 'tipo del concio frame/cassone
        SalvaValore("co2_t1_bas", co2_t1_bas) 'concio tipo geometria fissa
        SalvaValore("co2_t1_mba", co2_t1_mba) 'concio tipo geometria fissa
        SalvaValore("co2_t1_bi", co2_t1_bi) 'concio tipo geometria fissa
        SalvaValore("co2_t1_alt", co2_t1_alt) 'concio tipo geometria fissa
        SalvaValore("co2_t1_dz", co2_t1_dz) 'concio tipo geometria fissa

        ' The keys in this group and the next carry a suffix one lower than the field they are
        ' read from. Key co2_t2_bas0 holds co2_t2_bas1, and later co2_t2_bas1 holds co2_t2_bas2.
        ' Renaming either side changes which value lands under which key.
        SalvaValore("co2_t2_bas0", co2_t2_bas1) 'concio tipo geometria variabile
        SalvaValore("co2_t2_mba0", co2_t2_mba1) 'concio tipo geometria variabile
        ' co2_t2_bi has no numbered variant and sits between the two groups under its own name.
        SalvaValore("co2_t2_bi", co2_t2_bi) 'concio tipo geometria variabile 
        SalvaValore("co2_t2_alt0", co2_t2_alt1) 'concio tipo geometria variabile
        SalvaValore("co2_t2_dz0", co2_t2_dz1) 'concio tipo geometria variabile

        SalvaValore("co2_t2_bas1", co2_t2_bas2) 'concio tipo geometria variabile 
        SalvaValore("co2_t2_alt1", co2_t2_alt2) 'concio tipo geometria variabile
        SalvaValore("co2_t2_dz1", co2_t2_dz2) 'concio tipo geometria variabile

        ' Each intermediate line writes three entries under its own index, and a count of zero
        ' writes none.
        SalvaValore("ln2_ninter", ln2_ninter) 'numero linee intermedie 
        For stg As Integer = 0 To ln2_ninter - 1
            SalvaValore("ln2_descr", ln2_descr(stg), stg)
            SalvaValore("ln2_punse1", ln2_punse1(stg), stg)
            SalvaValore("ln2_punse2", ln2_punse2(stg), stg)
        Next stg
        ' This loop runs to ln2_ninter inclusive, so it writes one entry more than there are
        ' intermediate lines. With ln2_ninter = 2 it writes ln2_progr and ln2_prognot at indices
        ' 0, 1 and 2.
        For stg As Integer = 0 To ln2_ninter
            SalvaValore("ln2_progr", ln2_progr(stg), stg)
            SalvaValore("ln2_prognot", ln2_prognot(stg), stg)
        Next stg

        ' Each cable writes five entries under its index.
        SalvaValore("cv2_nrocav", cv2_nrocav) 'numero di cavi di precompressione
        For jkl As Integer = 0 To cv2_nrocav - 1
            SalvaValore("cv2_Zcav", cv2_Zcav(jkl), jkl)
            SalvaValore("cv2_Ycav", cv2_Ycav(jkl), jkl)
            ' Two keys differ from their fields here: cv2_PunTip holds cv2_puntip, and cv2_PunCnt
            ' holds cv2_pungua.
            SalvaValore("cv2_PunTip", cv2_puntip(jkl), jkl)
            SalvaValore("cv2_PunCnt", cv2_pungua(jkl), jkl)
            SalvaValore("cv2_attivo", cv2_attivo(jkl), jkl)
        Next jkl

        ' Each sheath writes nine entries under its index. The loop closes with a bare Next, like
        ' the traffic loops further down.
        SalvaValore("gu2_nrogua", gu2_nrogua) 'numero guaine
        For jkl As Integer = 0 To gu2_nrogua - 1
            SalvaValore("gu2_descr", gu2_descr(jkl), jkl)
            SalvaValore("gu2_regola", gu2_regola(jkl), jkl)
            SalvaValore("gu2_somdia", gu2_somdia(jkl), jkl)
            SalvaValore("gu2_moldia", gu2_moldia(jkl), jkl)
            SalvaValore("gu2_diamet", gu2_diamet(jkl), jkl)
            SalvaValore("gu2_LungSx", gu2_LungSx(jkl), jkl)
            SalvaValore("gu2_LungDx", gu2_LungDx(jkl), jkl)
            SalvaValore("gu2_VuotSx", gu2_VuotSx(jkl), jkl)
            SalvaValore("gu2_VuotDx", gu2_VuotDx(jkl), jkl)
        Next

        ' Each cable type writes five entries under its index.
        SalvaValore("tc2_nrotip", tc2_nrotip) 'numero tipologie cavo
        For jkl As Integer = 0 To tc2_nrotip - 1
            SalvaValore("tc2_tens", tc2_tens(jkl), jkl)
            SalvaValore("tc2_diam", tc2_diam(jkl), jkl)
            SalvaValore("tc2_descr", tc2_descr(jkl), jkl)
            ' The color is stored as its 32-bit ARGB integer from ToArgb, not as a Color value, so
            ' it can be rebuilt from that integer. The graphic colors near the end are saved the
            ' same way.
            SalvaValore("tc2_colore", tc2_colore(jkl).ToArgb, jkl)
            SalvaValore("tc2_punmat", tc2_punmat(jkl), jkl)
        Next jkl

        ' Each bar writes nine entries under its index, in a fixed key order.
        SalvaValore("fr2_nrofer", fr2_nrofer) 'numero di ferri lenti
        For mno As Integer = 0 To fr2_nrofer - 1
            SalvaValore("fr2_Xfe1", fr2_Xfe1(mno), mno)
            SalvaValore("fr2_Yfe1", fr2_Yfe1(mno), mno)
            SalvaValore("fr2_Zfe1", fr2_Zfe1(mno), mno)
            SalvaValore("fr2_Xfe2", fr2_Xfe2(mno), mno)
            SalvaValore("fr2_Yfe2", fr2_Yfe2(mno), mno)
            SalvaValore("fr2_Zfe2", fr2_Zfe2(mno), mno)
            SalvaValore("fr2_Dfer", fr2_Dfer(mno), mno)
            SalvaValore("fr2_attivo", fr2_attivo(mno), mno)
            SalvaValore("fr2_posi", fr2_posi(mno), mno)
        Next mno

        ' st2_int_ded is a single value written between the span count and the per-span loop, so
        ' it carries no index.
        SalvaValore("st2_nrocam", st2_nrocam) 'numero di campate
        SalvaValore("st2_int_ded", st2_int_ded)
        For lmn As Integer = 0 To st2_nrocam - 1
            SalvaValore("st2_Xca1", st2_Xca1(lmn), lmn)
            SalvaValore("st2_Xca2", st2_Xca2(lmn), lmn)
            SalvaValore("st2_nrobrc", st2_nrobrc(lmn), lmn)
            SalvaValore("st2_int_nrobrc", st2_int_nrobrc(lmn), lmn)
            SalvaValore("st2_diamet", st2_diamet(lmn), lmn)
            SalvaValore("st2_int_diamet", st2_int_diamet(lmn), lmn)
            SalvaValore("st2_passo", st2_passo(lmn), lmn)
            SalvaValore("st2_int_passo", st2_int_passo(lmn), lmn)
        Next lmn

        SalvaValore("sp2_numero", sp2_numero) 'numero di sistemi precompressione
        ' Only element 0 of sp2_perdite, nr2_RckRid and nr2_RckMol is saved, as an unindexed
        ' scalar. The (0, klg) reads in the loop follow the same pattern: they write row 0 of each
        ' two-dimensional array under the system index alone.
        SalvaValore("sp2_perdite", sp2_perdite(0))
        SalvaValore("nr2_RckRid", nr2_RckRid(0))
        SalvaValore("nr2_RckMol", nr2_RckMol(0))
        For klg As Integer = 0 To sp2_numero - 1
            SalvaValore("sp2_tipo", sp2_tipo(klg), klg)
            SalvaValore("sp2_descr", sp2_descr(klg), klg)
            SalvaValore("sp2_tempo", sp2_tempo(klg), klg)
            SalvaValore("sp2_pertot", sp2_pertot(0, klg), klg)
            SalvaValore("sp2_ritiro", sp2_ritiro(0, klg), klg)
            SalvaValore("sp2_fluage", sp2_fluage(0, klg), klg)
            SalvaValore("sp2_rilass", sp2_rilass(0, klg), klg)

            ' The keys sp2_AppSX and sp2_AppDX drop the X that the fields sp2_XAppSX and
            ' sp2_XAppDX carry.
            SalvaValore("sp2_AppSX", sp2_XAppSX(klg), klg)
            SalvaValore("sp2_AppDX", sp2_XAppDX(klg), klg)
            SalvaValore("sp2_PAppSX", sp2_PAppSX(klg), klg)
            SalvaValore("sp2_PAppDX", sp2_PAppDX(klg), klg)
        Next klg

        SalvaValore("ap2_numero", ap2_numero) 'numero appoggi/vincoli
        For klg As Integer = 0 To ap2_numero - 1
            SalvaValore("ap2_apptip", ap2_apptip(klg), klg)
            SalvaValore("ap2_DisRal", ap2_DisRal(klg), klg)
        Next klg

        ' User traffic conditions take indices from 0 and write seven entries each. The automatic
        ' ones below reuse the same seven keys.
        SalvaValore("cr2_nroute", cr2_nroute) 'numero cond. traffico
        For klg As Integer = 0 To cr2_nroute - 1
            SalvaValore("cr2_tipo", cr2_tipo(klg), klg)
            SalvaValore("cr2_descr", cr2_descr(klg), klg)
            SalvaValore("cr2_val1", cr2_val1(klg), klg)
            SalvaValore("cr2_val2", cr2_val2(klg), klg)
            SalvaValore("cr2_xca1", cr2_xca1(klg), klg)
            SalvaValore("cr2_xca2", cr2_xca2(klg), klg)
            SalvaValore("cr2_pcond", cr2_pcond(klg), klg)
        Next

        ' Automatic traffic conditions live in the same cr2_ arrays but start at index 100, so
        ' cr2_nroaut = 3 writes indices 100, 101 and 102. The two ranges stay apart only while
        ' cr2_nroute is at most 100.
        SalvaValore("cr2_nroaut", cr2_nroaut) 'numero cond. traffico automatiche
        For klg As Integer = 100 To 100 + cr2_nroaut - 1
            SalvaValore("cr2_tipo", cr2_tipo(klg), klg)
            SalvaValore("cr2_descr", cr2_descr(klg), klg)
            SalvaValore("cr2_val1", cr2_val1(klg), klg)
            SalvaValore("cr2_val2", cr2_val2(klg), klg)
            SalvaValore("cr2_xca1", cr2_xca1(klg), klg)
            SalvaValore("cr2_xca2", cr2_xca2(klg), klg)
            SalvaValore("cr2_pcond", cr2_pcond(klg), klg)
        Next

        ' cd2_nrodgr is saved here and also bounds the first loop of internal-force rows further
        ' down, so that row count and this key always carry the same number.
        SalvaValore("cd2_numero", cd2_numero) 'numero condizioni di carico in CADx 
        SalvaValore("cd2_nrodgr", cd2_nrodgr) 'numero di diagrammi dell'utente
        For klg As Integer = 0 To cd2_numero - 1
            SalvaValore("cd2_tipo", cd2_tipo(klg), klg)
            SalvaValore("cd2_descr", cd2_descr(klg), klg)
            SalvaValore("cd2_pstep1", cd2_pstep1(klg), klg)
            SalvaValore("cd2_pstep2", cd2_pstep2(klg), klg)
            ' This pointer block has no count of its own; its size comes from sp2_numero, which is
            ' written above. Each load condition writes sp2_numero × 16 entries, so 2 systems give
            ' 32.
            For lmn As Integer = 0 To sp2_numero - 1
                For ind As Integer = 0 To 15
                    SalvaValore("cd2_pundgr", cd2_pundgr(klg, lmn, ind), klg, lmn, ind)
                Next ind
            Next lmn
        Next klg
        SalvaValore("cs2_numero", cs2_numero) 'numero di sismi in CAD.Sisma 
        SalvaValore("cs2_nrodgr", cs2_nrodgr) 'numero di diagrammi
        For klg As Integer = 0 To cs2_numero - 1
            SalvaValore("cs2_tipo", cs2_tipo(klg), klg)
            SalvaValore("cs2_descr", cs2_descr(klg), klg)
            SalvaValore("cs2_numcd", cs2_numcd(klg), klg)
            ' Each seismic case writes how many load conditions it refers to, then that many
            ' pairs, then one step value and a fixed block of 16 diagram pointers indexed 0 to 15.
            For lmn As Integer = 0 To cs2_numcd(klg) - 1
                SalvaValore("cs2_puncd", cs2_puncd(klg, lmn), klg, lmn)
                SalvaValore("cs2_molcd", cs2_molcd(klg, lmn), klg, lmn)
            Next lmn
            SalvaValore("cs2_pstep", cs2_pstep(klg), klg)
            For lmn As Integer = 0 To 15
                SalvaValore("cs2_pundgr", cs2_pundgr(klg, lmn), klg, lmn)
            Next lmn

        Next klg
        SalvaValore("cm2_numero", cm2_numero) 'numero dei comviluppi
        SalvaValore("cm2_nrodgr", cm2_nrodgr) 'numero dei diagrammi
        For klg As Integer = 0 To cm2_numero - 1
            SalvaValore("cm2_tipo", cm2_tipo(klg), klg)
            SalvaValore("cm2_descr", cm2_descr(klg), klg)
            SalvaValore("cm2_pstep", cm2_pstep(klg), klg)
            ' Envelopes write the same fixed 16-pointer block as seismic cases, under the envelope
            ' index and the pointer position.
            For lmn As Integer = 0 To 15
                SalvaValore("cm2_pundgr", cm2_pundgr(klg, lmn), klg, lmn)
            Next lmn

        Next klg

        '##################
        '###  DATI CADn ###
        '##################

        SalvaValore("pe2_epsCS", pe2_epsCS(0))
        ' As with the prestress losses above, only slot 0 of these arrays is written, and without
        ' an index.
        SalvaValore("pe2_fiFluage", pe2_fiFluage(0))
        SalvaValore("pe2_classecavi", pe2_classecavi(0))
        ' The loop counts down, so pe2_ro1000(0, 1) is written before pe2_ro1000(0, 0). Each is
        ' saved with its second index as the key index.
        For lmn As Integer = 1 To 0 Step -1
            SalvaValore("pe2_ro1000", pe2_ro1000(0, lmn), lmn)
        Next lmn
        SalvaValore("pe2_ril_coefRid", pe2_ril_coefRid(0))
        SalvaValore("pe2_attivaRiduzEC2", pe2_attivaRiduzEC2(0))
        For klg As Integer = 0 To sp2_numero - 1
            ' Each prestress system writes three fixed columns, 0, 1 and 2, with both indices
            ' given.
            SalvaValore("pe2_molper", pe2_molper(klg, 0), klg, 0)
            SalvaValore("pe2_molper", pe2_molper(klg, 1), klg, 1)
            SalvaValore("pe2_molper", pe2_molper(klg, 2), klg, 2)
        Next

        ' These four values and the two after them are slot 0 of their arrays, saved without an
        ' index.
        SalvaValore("tg2_tetavariabile", tg2_tetavariabile(0))
        SalvaValore("tg2_Mz_trasl_tetafis", tg2_Mz_trasl_tetafis(0))
        SalvaValore("tg2_Mz_trasl_tetavar", tg2_Mz_trasl_tetavar(0))
        SalvaValore("tg2_tetamax", tg2_tetamax(0))

        SalvaValore("tg2_scabrezza_c", tg2_scabrezza_c(0))
        SalvaValore("tg2_scabrezza_mu", tg2_scabrezza_mu(0))

        ' The profile count must come before the internal-force rows, because every row loop below
        ' uses it to bound its inner loop.
        SalvaValore("so2_nropro", so2_nropro) 'numero di profili intermedi
        For jkl As Integer = 0 To so2_nropro - 1
            SalvaValore("so2_progre", so2_progre(jkl), jkl)
            SalvaValore("so2_prodov", so2_prodov(jkl), jkl)
            SalvaValore("so2_origine", so2_origine(jkl), jkl)
        Next jkl

        ' Internal-force rows share one index space. Load diagrams use rows 0 to cd2_nrodgr − 1,
        ' seismic diagrams start at row 100 and envelope diagrams at row 200. Each row holds eight
        ' components per intermediate profile, plus two so2_Rv values at columns 0 and 1. With
        ' so2_nropro = 5, one row writes 5 × 8 + 2 = 42 entries.
        For klg As Integer = 0 To cd2_nrodgr - 1
            For mno As Integer = 0 To so2_nropro - 1
                SalvaValore("so2_Nx", so2_Nx(klg, mno), klg, mno)
                SalvaValore("so2_Vy", so2_Vy(klg, mno), klg, mno)
                SalvaValore("so2_Vz", so2_Vz(klg, mno), klg, mno)
                SalvaValore("so2_Tx", so2_Tx(klg, mno), klg, mno)
                SalvaValore("so2_My", so2_My(klg, mno), klg, mno)
                SalvaValore("so2_Mz", so2_Mz(klg, mno), klg, mno)
                SalvaValore("so2_Dy", so2_Dy(klg, mno), klg, mno)
                SalvaValore("so2_Dz", so2_Dz(klg, mno), klg, mno)
            Next mno
            SalvaValore("so2_Rv", so2_Rv(klg, 0), klg, 0)
            SalvaValore("so2_Rv", so2_Rv(klg, 1), klg, 1)
        Next klg
        ' Seismic rows start at 100, so cs2_nrodgr = 2 writes rows 100 and 101. The load rows
        ' above stay separate from these only while cd2_nrodgr does not exceed 100.
        For jkl As Integer = 100 To 100 + cs2_nrodgr - 1
            For hij As Integer = 0 To so2_nropro - 1
                SalvaValore("so2_Nx", so2_Nx(jkl, hij), jkl, hij)
                SalvaValore("so2_Vy", so2_Vy(jkl, hij), jkl, hij)
                SalvaValore("so2_Vz", so2_Vz(jkl, hij), jkl, hij)
                SalvaValore("so2_Tx", so2_Tx(jkl, hij), jkl, hij)
                SalvaValore("so2_My", so2_My(jkl, hij), jkl, hij)
                SalvaValore("so2_Mz", so2_Mz(jkl, hij), jkl, hij)
                SalvaValore("so2_Dy", so2_Dy(jkl, hij), jkl, hij)
                SalvaValore("so2_Dz", so2_Dz(jkl, hij), jkl, hij)
            Next hij
            SalvaValore("so2_Rv", so2_Rv(jkl, 0), jkl, 0)
            SalvaValore("so2_Rv", so2_Rv(jkl, 1), jkl, 1)
        Next jkl
        ' Envelope rows start at 200, so the seismic rows stay clear of them only while cs2_nrodgr
        ' does not exceed 100.
        For jkl As Integer = 200 To 200 + cm2_nrodgr - 1
            For hij As Integer = 0 To so2_nropro - 1
                SalvaValore("so2_Nx", so2_Nx(jkl, hij), jkl, hij)
                SalvaValore("so2_Vy", so2_Vy(jkl, hij), jkl, hij)
                SalvaValore("so2_Vz", so2_Vz(jkl, hij), jkl, hij)
                SalvaValore("so2_Tx", so2_Tx(jkl, hij), jkl, hij)
                SalvaValore("so2_My", so2_My(jkl, hij), jkl, hij)
                SalvaValore("so2_Mz", so2_Mz(jkl, hij), jkl, hij)
                SalvaValore("so2_Dy", so2_Dy(jkl, hij), jkl, hij)
                SalvaValore("so2_Dz", so2_Dz(jkl, hij), jkl, hij)
            Next hij
            SalvaValore("so2_Rv", so2_Rv(jkl, 0), jkl, 0)
            SalvaValore("so2_Rv", so2_Rv(jkl, 1), jkl, 1)
        Next jkl

        ' nr2_attiva is passed whole without an index, unlike the slot-0 values that follow.
        SalvaValore("nr2_attiva", nr2_attiva)
        'Normativa 2008
        SalvaValore("nr2_N08_ambiente", nr2_N08_ambiente(0))
        SalvaValore("nr2_N08_parzializzazione", nr2_N08_parzializzazione(0))

        ' The concrete class is not stored as the index held in nr2_N08_ClT_Classe(0). That index
        ' goes through m85_NomCla_, and the result is what the file holds under the Nomcla key.
        SalvaValore("nr2_N08_ClT_Nomcla", p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(nr2_N08_ClT_Classe(0)))
        SalvaValore("nr2_N08_ClT_Gammac", nr2_N08_ClT_Gammac(0))
        SalvaValore("nr2_N08_ClT_ADes", nr2_N08_ClT_ADes(0))
        SalvaValore("nr2_N08_ClT_Afck", nr2_N08_ClT_Afck(0))
        SalvaValore("nr2_N08_ClT_Aec2", nr2_N08_ClT_Aec2(0))
        SalvaValore("nr2_N08_ClT_Aecu", nr2_N08_ClT_Aecu(0))
        SalvaValore("nr2_N08_ClT_Alfacc", nr2_N08_ClT_Alfacc(0))
        SalvaValore("nr2_N08_SpeMin5cm", nr2_N08_SpeMin5cm(0))

        SalvaValore("nr2_N08_ClT_Ecome", nr2_N08_clT_Ecome(0))
        SalvaValore("nr2_N08_ClT_Eute", nr2_N08_clT_Eute(0))
        SalvaValore("nr2_N08_ClT_EtaglioCome", nr2_N08_clT_EtaglioCome(0))
        SalvaValore("nr2_D96_ClT_EtaglioUte", nr2_N08_clT_EtaglioUte(0))

        ' The second concrete class goes through the same m85_NomCla_ lookup, so its key also
        ' holds the looked-up value rather than the index.
        SalvaValore("nr2_N08_ClG_Nomcla", p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(nr2_N08_ClG_Classe(0)))
        SalvaValore("nr2_N08_ClG_AGammac", nr2_N08_ClG_AGammac(0))
        SalvaValore("nr2_N08_ClG_ADes", nr2_N08_ClG_ADes(0))
        SalvaValore("nr2_N08_ClG_Afck", nr2_N08_ClG_Afck(0))
        SalvaValore("nr2_N08_ClG_Aec2", nr2_N08_ClG_Aec2(0))
        SalvaValore("nr2_N08_ClG_Aecu", nr2_N08_ClG_Aecu(0))
        SalvaValore("nr2_N08_ClG_Alfacc", nr2_N08_ClG_Alfacc(0))

        SalvaValore("nr2_N08_Fer_Tipo", nr2_N08_Fer_Tipo(0))
        SalvaValore("nr2_N08_fer_Ades", nr2_N08_fer_ADes(0))
        SalvaValore("nr2_N08_fer_AEs", nr2_N08_Fer_AEs(0))
        SalvaValore("nr2_N08_Fer_Afyk", nr2_N08_Fer_Afyk(0))
        SalvaValore("nr2_N08_Fer_AGammas", nr2_N08_Fer_AGammas(0))
        SalvaValore("nr2_N08_Fer_Aeuk", nr2_N08_Fer_Aeuk(0))
        ' Three fixed columns of row 0 of nr2_N08_Fer_Kappa are written. Each goes under the key
        ' nr2_N08_Fer_Kapp1 with its column index, 0 to 2.
        For lmn As Integer = 0 To 2
            SalvaValore("nr2_N08_Fer_Kapp1", nr2_N08_Fer_Kappa(0, lmn), lmn)
        Next lmn

        SalvaValore("nr2_N08_Fer_UsaN", nr2_N08_Fer_UsaN(0))
        SalvaValore("nr2_N08_Fer_Omogen", nr2_N08_Fer_Omogen(0))

        SalvaValore("nr2_N08_Cav_Tipo", nr2_N08_Cav_Tipo(0))
        SalvaValore("nr2_N08_Cav_fptk", nr2_N08_Cav_fptk(0))
        SalvaValore("nr2_N08_Cav_fyk", nr2_N08_Cav_fyk(0))
        SalvaValore("nr2_N08_Cav_DiaIncl", nr2_N08_Cav_DiaIncl(0))
        SalvaValore("nr2_N08_Cav_Gammas", nr2_N08_Cav_Gammas(0))

        SalvaValore("nr2_N08_Cav_moltDc", nr2_N08_Cav_moltDc(0))
        ' nr2_D96_Cav_Omogei is passed as it is, not as element 0, unlike the slot-0 values around
        ' it.
        SalvaValore("nr2_D96_Cav_Omogei", nr2_D96_Cav_Omogei)
        SalvaValore("nr2_N08_Cav_usaSvr", nr2_N08_Cav_usaSvr(0))

        SalvaValore("nr2_N08_Anc_automatico", nr2_N08_Anc_automatico(0))

        SalvaValore("nr2_N08_coprsup", nr2_N08_coprsup(0))
        SalvaValore("nr2_N08_coprinf", nr2_N08_coprinf(0))

        '##########################
        '###  DATI GESTSTEC.DAT ###
        '##########################

        SalvaValore("wz2_t01_a", wz2_t01_a)  'gestione stampa
        SalvaValore("wz2_t01_b", wz2_t01_b)  'gestione stampa
        SalvaValore("wz2_t01_c", wz2_t01_c)  'gestione stampa
        SalvaValore("wz2_t01_d", wz2_t01_d)  'gestione stampa
        SalvaValore("wz2_t01_e", wz2_t01_e)  'gestione stampa
        SalvaValore("wz2_t01_f", wz2_t01_f)  'gestione stampa
        SalvaValore("wz2_t01_g", wz2_t01_g)  'gestione stampa
        SalvaValore("wz2_t01_h", wz2_t01_h)  'gestione stampa
        SalvaValore("wz2_t01_i", wz2_t01_i)  'gestione stampa
        SalvaValore("wz2_t01_l", wz2_t01_l)  'gestione stampa
        SalvaValore("wz2_t01_m", wz2_t01_m)  'gestione stampa
        SalvaValore("wz2_t01_n", wz2_t01_n)  'gestione stampa
        SalvaValore("wz2_t01_o", wz2_t01_o)  'gestione stampa

        SalvaValore("wz2_t02_nf", wz2_t02_nf)  'gestione stampa
        SalvaValore("wz2_t02_dt", wz2_t02_dt)  'gestione stampa
        SalvaValore("wz2_t02_csa", wz2_t02_csa)  'gestione stampa
        SalvaValore("wz2_t02_csv", wz2_t02_csv)  'gestione stampa
        SalvaValore("wz2_t02_ndc", wz2_t02_ndc)  'gestione stampa

        ' The graphic settings are unindexed too. The three that are colors are converted with
        ' ToArgb before saving.
        SalvaValore("wz2_t02_iobsv", wz2_t02_iobsv) 'impostazioni grafiche
        SalvaValore("wz2_t02_teb", wz2_t02_teb) 'impostazioni grafiche
        SalvaValore("wz2_t02_isps", wz2_t02_isps) 'impostazioni grafiche
        SalvaValore("wz2_t02_isul", wz2_t02_isul) 'impostazioni grafiche
        SalvaValore("wz2_t02_isvl", wz2_t02_isvl) 'impostazioni grafiche
        SalvaValore("wz2_t02_isuc", wz2_t02_isuc) 'impostazioni grafiche
        SalvaValore("wz2_t02_isvc", wz2_t02_isvc.ToArgb) 'impostazioni grafiche
        SalvaValore("wz2_t02_isnvf", wz2_t02_isnvf) 'impostazioni grafiche
        SalvaValore("wz2_t02_isnvv", wz2_t02_isnvv) 'impostazioni grafiche
        SalvaValore("wz2_t02_isici", wz2_t02_isici) 'impostazioni grafiche
        SalvaValore("wz2_t02_isiciuc", wz2_t02_isiciuc) 'impostazioni grafiche
        SalvaValore("wz2_t02_isicivc", wz2_t02_isicivc.ToArgb) 'impostazioni grafiche
        SalvaValore("wz2_t02_isiciunv", wz2_t02_isiciunv) 'impostazioni grafiche
        SalvaValore("wz2_t02_isicivnv", wz2_t02_isicivnv) 'impostazioni grafiche
        SalvaValore("wz2_t02_isussr", wz2_t02_isussr) 'impostazioni grafiche

        SalvaValore("wz2_t02_ic", wz2_t02_ic) 'impostazioni grafiche
        SalvaValore("wz2_t02_icsc", wz2_t02_icsc) 'impostazioni grafiche
        SalvaValore("wz2_t02_icul", wz2_t02_icul) 'impostazioni grafiche
        SalvaValore("wz2_t02_icvl", wz2_t02_icvl) 'impostazioni grafiche
        SalvaValore("wz2_t02_icuc", wz2_t02_icuc) 'impostazioni grafiche
        SalvaValore("wz2_t02_icvc", wz2_t02_icvc.ToArgb) 'impostazioni grafiche
        SalvaValore("wz2_t02_rscc", wz2_t02_rscc) 'impostazioni grafiche
        SalvaValore("wz2_t02_pgio", wz2_t02_pgio) 'impostazioni grafiche

        ' These are the last values written before the file is closed, so anything added after
        ' them still has to come before TerminaSalvataggio.
        SalvaValore("wz2_t02_trlun", wz2_t02_trlun) 'impostazioni grafiche
        SalvaValore("wz2_t02_trvsx", wz2_t02_trvsx) 'impostazioni grafiche
        SalvaValore("wz2_t02_trvdx", wz2_t02_trvdx) 'impostazioni grafiche
        SalvaValore("wz2_t02_caupe", wz2_t02_caupe) 'impostazioni grafiche
        SalvaValore("wz2_t02_cavpe", wz2_t02_cavpe) 'impostazioni grafiche
        SalvaValore("wz2_t02_cauva", wz2_t02_cauva) 'impostazioni grafiche
        SalvaValore("wz2_t02_cavva", wz2_t02_cavva) 'impostazioni grafiche

        '###############
        '###  FINE   ###
        '###############

        MideVan.AppSalvaFile.TerminaSalvataggio()

    End Sub


End Class
