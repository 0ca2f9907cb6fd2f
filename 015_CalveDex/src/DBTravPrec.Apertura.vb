' Loads a saved project into the class's fields. file_apri first calls azzera_database_tutto, then
' opens nomefile with MideVan.AppApriFile and pulls one named record at a time into Dato. Each
' record is routed by its name into the matching scalar or array field, and Dato.Indice gives the
' array positions. Some records are translated on the way in: older key names fill current fields,
' material class codes become class indexes, and cd2_tipo codes from files below version 14 are
' renumbered. After reading ends, tensions given as tc2_tiro are divided by tc3_area_, and
' se3_sezione_limiti runs for every section.
Partial Friend Class DBTravPrec
    Friend Sub file_apri(nomefile As String)
        ' Runs before anything is read. A field whose key never appears in the file keeps whatever
        ' azzera_database_tutto left in it.
        azzera_database_tutto()

        ' Dato is one reusable record. On each pass the code reads its name from Nome and its
        ' positions from Indice, with NumeroIndici telling how many there are. The value comes
        ' through Valore, ValoreInteger, ValoreDouble or ValoreBoolean, whichever matches the
        ' target field.
        Dim Dato As MideVan.AppApriFile.InfoDato
        ' prg is handed to IniziaLettura. Its Versione is read later, inside the loop, when
        ' cd2_tipo records are converted.
        Dim prg As New MideVan.AppApriFile.InfoProgramma

        ' Scratch value used only while converting cd2_tipo codes.
        Dim appoggio As Integer

        Dato = New MideVan.AppApriFile.InfoDato
        ' Becomes True as soon as any tc2_tiro record is read. It decides whether the tension
        ' division after the loop runs at all.
        Dim si_trefoli_a_tensione As Boolean = False

        ' IniziaLettura must come first, because LeggiValore, the version check on prg and
        ' TerminaLettura all follow it.
        Call MideVan.AppApriFile.IniziaLettura(nomefile, prg)
        ' LeggiValore returns False when no record is left, which ends the loop. Records are
        ' handled in file order, so when two keys write the same field, the one read last wins.
        Do While MideVan.AppApriFile.LeggiValore(Dato)
            ' There is no Case Else, so a name that matches no case is skipped without error. Each
            ' array write needs Dato.Indice values inside the bounds the arrays already have;
            ' otherwise an IndexOutOfRangeException stops the load.
            Select Case Dato.Nome
                Case "tc2_tiro"
                    ' tc2_tiro writes into the same tc2_tens array as the tc2_tens key. The value
                    ' stored here is divided by tc3_area_ only after the whole file has been read.
                    tc2_tens(Dato.Indice(0)) = Dato.ValoreDouble
                    si_trefoli_a_tensione = True

                Case "gr2_Descr"
                    ' Text values are taken from Valore as they are, with no conversion.
                    gr2_Descr = Dato.Valore

                ' Counts such as se2_nro are stored as read and are not checked against the
                ' indexed records. se2_nro later bounds the se3_sezione_limiti loop.
                Case "se2_nro"
                    se2_nro = Dato.ValoreInteger

                Case "se2_tipo"
                    se2_tipo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "se2_descr"
                    se2_descr(Dato.Indice(0)) = Dato.Valore

                Case "se2_ncon"
                    se2_ncon(Dato.Indice(0)) = Dato.ValoreInteger

                Case "se2_tcon"
                    ' Two-index records take both positions straight from Indice(0) and Indice(1).
                    se2_tcon(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger

                Case "se2_pmat"
                    se2_pmat(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger

                Case "se2_nver"
                    se2_nver(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger

                Case "se2_zver"
                    ' Three-index records take all three positions from the file, in the order
                    ' Indice(0), Indice(1), Indice(2).
                    se2_zver(Dato.Indice(0), Dato.Indice(1), Dato.Indice(2)) = Dato.ValoreDouble

                Case "se2_yver"
                    se2_yver(Dato.Indice(0), Dato.Indice(1), Dato.Indice(2)) = Dato.ValoreDouble

                Case "se2_rver"
                    se2_rver(Dato.Indice(0), Dato.Indice(1), Dato.Indice(2)) = Dato.ValoreDouble

                Case "se2_bw"
                    se2_bw(Dato.Indice(0)) = Dato.ValoreDouble

                Case "co2_tipo"
                    co2_tipo = Dato.ValoreInteger

                Case "co2_t1_bas"
                    co2_t1_bas = Dato.ValoreDouble

                Case "co2_t1_mba"
                    co2_t1_mba = Dato.ValoreDouble

                Case "co2_t1_bi"
                    co2_t1_bi = Dato.ValoreDouble

                Case "co2_t1_alt"
                    co2_t1_alt = Dato.ValoreDouble

                Case "co2_t1_dz"
                    co2_t1_dz = Dato.ValoreDouble


                ' From here the co2_t2 names are shifted by one. The file's ...0 keys fill the
                ' ...1 fields, and its ...1 keys fill the ...2 fields: co2_t2_bas0 goes to
                ' co2_t2_bas1, and co2_t2_bas1 goes to co2_t2_bas2.
                Case "co2_t2_bas0"
                    co2_t2_bas1 = Dato.ValoreDouble

                ' co2_t2_mba0 is the only mba key handled here, and it fills co2_t2_mba1.
                Case "co2_t2_mba0"
                    co2_t2_mba1 = Dato.ValoreDouble

                ' co2_t2_bi is the one co2_t2 key stored under its own name without a shift.
                Case "co2_t2_bi"
                    co2_t2_bi = Dato.ValoreDouble

                Case "co2_t2_alt0"
                    co2_t2_alt1 = Dato.ValoreDouble

                Case "co2_t2_dz0"
                    co2_t2_dz1 = Dato.ValoreDouble

                Case "co2_t2_bas1"
                    co2_t2_bas2 = Dato.ValoreDouble

                Case "co2_t2_alt1"
                    co2_t2_alt2 = Dato.ValoreDouble

                Case "co2_t2_dz1"
                    co2_t2_dz2 = Dato.ValoreDouble


                Case "ln2_ninter"
                    ln2_ninter = Dato.ValoreInteger

                Case "ln2_descr"
                    ln2_descr(Dato.Indice(0)) = Dato.Valore

                Case "ln2_punse1"
                    ln2_punse1(Dato.Indice(0)) = Dato.ValoreInteger

                Case "ln2_punse2"
                    ln2_punse2(Dato.Indice(0)) = Dato.ValoreInteger

                Case "ln2_progr"
                    ln2_progr(Dato.Indice(0)) = Dato.ValoreDouble

                Case "ln2_prognot"
                    ln2_prognot(Dato.Indice(0)) = Dato.ValoreInteger


                Case "cv2_nrocav"
                    cv2_nrocav = Dato.ValoreInteger

                Case "cv2_Zcav"
                    cv2_Zcav(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cv2_Ycav"
                    cv2_Ycav(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cv2_PunTip"
                    cv2_puntip(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cv2_PunCnt"
                    ' The file key cv2_PunCnt is stored in the cv2_pungua array.
                    cv2_pungua(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cv2_attivo"
                    cv2_attivo(Dato.Indice(0)) = Dato.ValoreInteger


                Case "gu2_nrogua"
                    gu2_nrogua = Dato.ValoreInteger

                Case "gu2_descr"
                    gu2_descr(Dato.Indice(0)) = Dato.Valore

                Case "gu2_regola"
                    gu2_regola(Dato.Indice(0)) = Dato.ValoreInteger

                Case "gu2_somdia"
                    gu2_somdia(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_moldia"
                    gu2_moldia(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_diamet"
                    gu2_diamet(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_LungSx"
                    gu2_LungSx(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_LungDx"
                    gu2_LungDx(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_VuotSx"
                    gu2_VuotSx(Dato.Indice(0)) = Dato.ValoreDouble

                Case "gu2_VuotDx"
                    gu2_VuotDx(Dato.Indice(0)) = Dato.ValoreDouble


                ' tc2_nrotip is also the upper bound of the tension division after the loop. Types
                ' at or beyond it are never divided, whatever position this record has in the
                ' file.
                Case "tc2_nrotip"
                    tc2_nrotip = Dato.ValoreInteger

                Case "tc2_tens"
                    tc2_tens(Dato.Indice(0)) = Dato.ValoreDouble

                Case "tc2_diam"
                    tc2_diam(Dato.Indice(0)) = Dato.ValoreDouble

                Case "tc2_descr"
                    tc2_descr(Dato.Indice(0)) = Dato.Valore

                Case "tc2_colore"
                    ' Color.FromArgb(Integer) unpacks one 32-bit value holding alpha, red, green
                    ' and blue. The colour must therefore be stored as that packed integer.
                    tc2_colore(Dato.Indice(0)) = Color.FromArgb(Dato.ValoreInteger)


                Case "fr2_nrofer"
                    fr2_nrofer = Dato.ValoreInteger

                Case "fr2_Xfe1"
                    fr2_Xfe1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Yfe1"
                    fr2_Yfe1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Zfe1"
                    fr2_Zfe1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Xfe2"
                    fr2_Xfe2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Yfe2"
                    fr2_Yfe2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Zfe2"
                    fr2_Zfe2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_Dfer"
                    fr2_Dfer(Dato.Indice(0)) = Dato.ValoreDouble

                Case "fr2_attivo"
                    fr2_attivo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "fr2_posi"
                    fr2_posi(Dato.Indice(0)) = Dato.ValoreInteger

                Case "st2_nrocam"
                    st2_nrocam = Dato.ValoreInteger

                Case "st2_int_ded"
                    st2_int_ded = Dato.ValoreInteger

                Case "st2_Xca1"
                    st2_Xca1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "st2_Xca2"
                    st2_Xca2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "st2_nrobrc"
                    st2_nrobrc(Dato.Indice(0)) = Dato.ValoreInteger

                Case "st2_int_nrobrc"
                    st2_int_nrobrc(Dato.Indice(0)) = Dato.ValoreInteger

                Case "st2_diamet"
                    st2_diamet(Dato.Indice(0)) = Dato.ValoreDouble

                Case "st2_int_diamet"
                    st2_int_diamet(Dato.Indice(0)) = Dato.ValoreDouble

                Case "st2_passo"
                    st2_passo(Dato.Indice(0)) = Dato.ValoreDouble

                Case "st2_int_passo"
                    st2_int_passo(Dato.Indice(0)) = Dato.ValoreDouble


                Case "sp2_numero"
                    sp2_numero = Dato.ValoreInteger

                Case "sp2_perdite"
                    ' sp2_perdite, nr2_RckRid and nr2_RckMol always go to position 0, whatever
                    ' index the record carries.
                    sp2_perdite(0) = Dato.ValoreInteger

                Case "nr2_RckRid"
                    nr2_RckRid(0) = Dato.ValoreInteger

                Case "nr2_RckMol"
                    nr2_RckMol(0) = Dato.ValoreDouble

                Case "sp2_tipo"
                    sp2_tipo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "sp2_tempo"
                    sp2_tempo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "sp2_pertot"
                    ' For these loss arrays the first position is fixed at 0, and only the second
                    ' comes from Indice(0).
                    sp2_pertot(0, Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_ritiro"
                    sp2_ritiro(0, Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_fluage"
                    sp2_fluage(0, Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_rilass"
                    sp2_rilass(0, Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_descr"
                    sp2_descr(Dato.Indice(0)) = Dato.Valore

                Case "sp2_AppSX"
                    ' The file names sp2_AppSX and sp2_AppDX fill sp2_XAppSX and sp2_XAppDX.
                    sp2_XAppSX(Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_AppDX"
                    sp2_XAppDX(Dato.Indice(0)) = Dato.ValoreDouble

                Case "sp2_PAppSX"
                    sp2_PAppSX(Dato.Indice(0)) = Dato.ValoreInteger

                Case "sp2_PAppDX"
                    sp2_PAppDX(Dato.Indice(0)) = Dato.ValoreInteger


                Case "ap2_numero"
                    ap2_numero = Dato.ValoreInteger

                Case "ap2_apptip"
                    ap2_apptip(Dato.Indice(0)) = Dato.ValoreInteger

                Case "ap2_DisRal"
                    ap2_DisRal(Dato.Indice(0)) = Dato.ValoreDouble


                Case "cr2_nroute"
                    cr2_nroute = Dato.ValoreInteger

                Case "cr2_nroaut"
                    cr2_nroaut = Dato.ValoreInteger

                Case "cr2_tipo"
                    cr2_tipo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cr2_descr"
                    cr2_descr(Dato.Indice(0)) = Dato.Valore

                Case "cr2_val1"
                    cr2_val1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cr2_val2"
                    cr2_val2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cr2_xca1"
                    cr2_xca1(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cr2_xca2"
                    cr2_xca2(Dato.Indice(0)) = Dato.ValoreDouble

                Case "cr2_pcond"
                    cr2_pcond(Dato.Indice(0)) = Dato.ValoreInteger


                Case "cd2_numero"
                    cd2_numero = Dato.ValoreInteger

                Case "cd2_nrodgr"
                    cd2_nrodgr = Dato.ValoreInteger

                Case "cd2_tipo"
                    ' The raw code is held in appoggio so it can be renumbered before it is
                    ' stored.
                    appoggio = Dato.ValoreInteger
                    ' For files below version 14, old codes are mapped to current ones. Codes 0 to
                    ' 5 become 100 to 105, 6 becomes 108, 7 becomes 107, 8 becomes 111, 9 becomes
                    ' 110, and 100 becomes 200. Any other code passes through unchanged, and files
                    ' of version 14 or later are stored as read.
                    If prg.Versione < 14 Then
                        'recupera valore prima di traves 14
                        If appoggio = 0 Then
                            appoggio = 100
                        ElseIf appoggio = 1 Then
                            appoggio = 101
                        ElseIf appoggio = 2 Then
                            appoggio = 102
                        ElseIf appoggio = 3 Then
                            appoggio = 103
                        ElseIf appoggio = 4 Then
                            appoggio = 104
                        ElseIf appoggio = 5 Then
                            appoggio = 105
                        ElseIf appoggio = 6 Then
                            ' The mapping stops being a plain +100 at 6. For example, a version 12
                            ' file with code 6 stores 108, while a version 14 file with code 6
                            ' stores 6.
                            appoggio = 108
                        ElseIf appoggio = 7 Then
                            appoggio = 107
                        ElseIf appoggio = 8 Then
                            appoggio = 111
                        ElseIf appoggio = 9 Then
                            appoggio = 110
                        ElseIf appoggio = 100 Then
                            appoggio = 200
                        End If
                    End If
                    ' The converted or untouched code goes into the slot given by the record's
                    ' first index.
                    cd2_tipo(Dato.Indice(0)) = appoggio

                Case "cd2_descr"
                    cd2_descr(Dato.Indice(0)) = Dato.Valore

                Case "cd2_pstep1"
                    cd2_pstep1(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cd2_pstep2"
                    cd2_pstep2(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cd2_pundgr"
                    ' cd2_pundgr is one of the three-index records; all three positions come from
                    ' the file.
                    cd2_pundgr(Dato.Indice(0), Dato.Indice(1), Dato.Indice(2)) = Dato.ValoreInteger


                Case "cs2_numero"
                    cs2_numero = Dato.ValoreInteger

                Case "cs2_nrodgr"
                    cs2_nrodgr = Dato.ValoreInteger

                Case "cs2_tipo"
                    cs2_tipo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cs2_descr"
                    cs2_descr(Dato.Indice(0)) = Dato.Valore

                Case "cs2_numcd"
                    cs2_numcd(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cs2_puncd"
                    cs2_puncd(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger

                Case "cs2_molcd"
                    cs2_molcd(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "cs2_pstep"
                    cs2_pstep(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cs2_pundgr"
                    cs2_pundgr(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger


                Case "cm2_numero"
                    cm2_numero = Dato.ValoreInteger

                Case "cm2_nrodgr"
                    cm2_nrodgr = Dato.ValoreInteger

                Case "cm2_tipo"
                    cm2_tipo(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cm2_descr"
                    cm2_descr(Dato.Indice(0)) = Dato.Valore

                Case "cm2_pstep"
                    cm2_pstep(Dato.Indice(0)) = Dato.ValoreInteger

                Case "cm2_pundgr"
                    cm2_pundgr(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreInteger


                ' pe2, tg2 and similar single-value settings are kept in arrays and always written
                ' at position 0.
                Case "pe2_epsCS"
                    pe2_epsCS(0) = Dato.ValoreDouble

                Case "pe2_fiFluage"
                    pe2_fiFluage(0) = Dato.ValoreDouble

                Case "pe2_classecavi"
                    pe2_classecavi(0) = Dato.ValoreInteger

                Case "pe2_ro1000"
                    ' pe2_ro1000 is read in two layouts. A record with exactly one index fills
                    ' that column of row 0; for example, Indice(0) = 2 writes pe2_ro1000(0, 2).
                    ' Any other index count, including none, writes pe2_ro1000(0, 0).
                    If Dato.NumeroIndici = 1 Then
                        pe2_ro1000(0, Dato.Indice(0)) = Dato.ValoreDouble
                    Else
                        pe2_ro1000(0, 0) = Dato.ValoreDouble
                    End If

                Case "pe2_ril_coefRid"
                    pe2_ril_coefRid(0) = Dato.ValoreDouble

                Case "pe2_attivaRiduzEC2"
                    pe2_attivaRiduzEC2(0) = Dato.ValoreInteger

                Case "pe2_molper"
                    ' pe2_molper is the only pe2 key here whose two positions both come from the
                    ' file.
                    pe2_molper(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble


                Case "tg2_tetavariabile"
                    tg2_tetavariabile(0) = Dato.ValoreInteger

                Case "tg2_Mz_trasl_tetafis"
                    tg2_Mz_trasl_tetafis(0) = Dato.ValoreDouble

                Case "tg2_Mz_trasl_tetavar"
                    tg2_Mz_trasl_tetavar(0) = Dato.ValoreDouble

                Case "tg2_tetamax"
                    tg2_tetamax(0) = Dato.ValoreDouble

                Case "tg2_scabrezza_c"
                    tg2_scabrezza_c(0) = Dato.ValoreDouble

                Case "tg2_scabrezza_mu"
                    tg2_scabrezza_mu(0) = Dato.ValoreDouble


                Case "so2_nropro"
                    so2_nropro = Dato.ValoreInteger

                Case "so2_progre"
                    so2_progre(Dato.Indice(0)) = Dato.ValoreDouble

                Case "so2_prodov"
                    so2_prodov(Dato.Indice(0)) = Dato.ValoreInteger

                Case "so2_origine"
                    so2_origine(Dato.Indice(0)) = Dato.Valore

                Case "so2_descr"
                    so2_descr(Dato.Indice(0)) = Dato.Valore

                Case "so2_Nx"
                    so2_Nx(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Vy"
                    so2_Vy(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Vz"
                    so2_Vz(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Tx"
                    so2_Tx(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_My"
                    so2_My(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Mz"
                    so2_Mz(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Dy"
                    so2_Dy(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Dz"
                    so2_Dz(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble

                Case "so2_Rv"
                    so2_Rv(Dato.Indice(0), Dato.Indice(1)) = Dato.ValoreDouble


                ' Keys with the D96 prefix are read into the N08 fields. A file may carry either
                ' form, and the one read last sets the field. Here nr2_D96_ambiente and
                ' nr2_N08_ambiente both fill nr2_N08_ambiente.
                Case "nr2_D96_ambiente"
                    nr2_N08_ambiente(0) = Dato.ValoreInteger

                Case "nr2_D96_ClT_Rck"
                    ' This key carries a Double, not a class code. m85_punclaDaRck_ turns that
                    ' Double into the value kept in nr2_N08_ClT_Classe.
                    nr2_N08_ClT_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_punclaDaRck_(Dato.ValoreDouble)

                Case "nr2_D96_ClT_Gammac"
                    nr2_N08_ClT_Gammac(0) = Dato.ValoreDouble

                Case "nr2_D96_ClT_Ecome"
                    nr2_N08_clT_Ecome(0) = Dato.ValoreInteger

                Case "nr2_D96_SpeMin5cm"
                    nr2_N08_SpeMin5cm(0) = Dato.ValoreInteger


                Case "nr2_D96_ClG_Rck"
                    ' Same conversion as for ClT, but the result is stored in nr2_N08_ClG_Classe.
                    nr2_N08_ClG_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_punclaDaRck_(Dato.ValoreDouble)

                Case "nr2_D96_Cav_Gammas"
                    nr2_N08_Cav_Gammas(0) = Dato.ValoreDouble

                Case "nr2_D96_Cav_fp02k"
                    ' The D96 fp02k value is stored in nr2_N08_Cav_fyk.
                    nr2_N08_Cav_fyk(0) = Dato.ValoreDouble

                Case "nr2_D96_Cav_fptk"
                    nr2_N08_Cav_fptk(0) = Dato.ValoreDouble

                Case "nr2_D96_Cav_Tipo"
                    nr2_N08_Cav_Tipo(0) = Dato.ValoreInteger

                Case "nr2_D96_Cav_DiaIncl"
                    nr2_N08_Cav_DiaIncl(0) = Dato.ValoreInteger


                Case "nr2_D96_coprsup"
                    nr2_N08_coprsup(0) = Dato.ValoreDouble

                Case "nr2_D96_ClT_EtaglioCome"
                    nr2_N08_clT_EtaglioCome(0) = Dato.ValoreInteger

                Case "nr2_D96_coprinf"
                    nr2_N08_coprinf(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_Classe"
                    ' Here the file holds an integer code. m85_NomCl_old_ converts it into the
                    ' kind of value m85_IndiceClasse_ also receives from nr2_N08_ClT_Nomcla
                    ' records, and the resulting index is stored. nr2_D96_ClT_Rck, this key and
                    ' nr2_N08_ClT_Nomcla all set nr2_N08_ClT_Classe, and the last one read wins.
                    nr2_N08_ClT_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_IndiceClasse_(p_calsez.materialiCA08_funzioniedati.module1.m85_NomCl_old_(Dato.ValoreInteger))

                Case "nr2_N08_ClG_Classe"
                    nr2_N08_ClG_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_IndiceClasse_(p_calsez.materialiCA08_funzioniedati.module1.m85_NomCl_old_(Dato.ValoreInteger))


                Case "nr2_N08_Fer_Gammas"
                    ' nr2_N08_Fer_Gammas and nr2_N08_Fer_AGammas both set nr2_N08_Fer_AGammas.
                    nr2_N08_Fer_AGammas(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_Kappa"
                    ' One nr2_N08_Fer_Kappa value is copied into positions 0, 1 and 2 of row 0.
                    ' For example, 1.2 fills all three. A later nr2_N08_Fer_Kapp1 record with
                    ' Indice(0) = 1 and value 1.5 then changes only position 1.
                    nr2_N08_Fer_Kappa(0, 0) = Dato.ValoreDouble
                    nr2_N08_Fer_Kappa(0, 1) = Dato.ValoreDouble
                    nr2_N08_Fer_Kappa(0, 2) = Dato.ValoreDouble

                Case "nr2_attiva"
                    nr2_attiva = Dato.ValoreInteger


                ' Current-name form of the field that nr2_D96_ambiente also fills.
                Case "nr2_N08_ambiente"
                    nr2_N08_ambiente(0) = Dato.ValoreInteger

                Case "nr2_N08_parzializzazione"
                    nr2_N08_parzializzazione(0) = Dato.ValoreInteger

                Case "nr2_N08_ClT_Nomcla"
                    ' When the class is given by name, the string goes straight into
                    ' m85_IndiceClasse_.
                    nr2_N08_ClT_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_IndiceClasse_(Dato.Valore)

                Case "nr2_N08_ClT_Gammac"
                    nr2_N08_ClT_Gammac(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_ADes"
                    nr2_N08_ClT_ADes(0) = Dato.Valore

                Case "nr2_N08_ClT_Afck"
                    nr2_N08_ClT_Afck(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_Aec2"
                    nr2_N08_ClT_Aec2(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_Aecu"
                    nr2_N08_ClT_Aecu(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_Alfacc"
                    nr2_N08_ClT_Alfacc(0) = Dato.ValoreDouble

                Case "nr2_N08_SpeMin5cm"
                    nr2_N08_SpeMin5cm(0) = Dato.ValoreInteger

                Case "nr2_N08_ClT_Ecome"
                    nr2_N08_clT_Ecome(0) = Dato.ValoreInteger

                Case "nr2_N08_ClT_Eute"
                    nr2_N08_clT_Eute(0) = Dato.ValoreDouble

                Case "nr2_N08_ClT_EtaglioCome"
                    nr2_N08_clT_EtaglioCome(0) = Dato.ValoreInteger

                ' Only this D96-named key fills nr2_N08_clT_EtaglioUte in this method.
                Case "nr2_D96_ClT_EtaglioUte"
                    nr2_N08_clT_EtaglioUte(0) = Dato.ValoreDouble

                Case "nr2_N08_ClG_Nomcla"
                    nr2_N08_ClG_Classe(0) = p_calsez.materialiCA08_funzioniedati.module1.m85_IndiceClasse_(Dato.Valore)

                Case "nr2_N08_ClG_AGammac"
                    nr2_N08_ClG_AGammac(0) = Dato.ValoreDouble

                Case "nr2_N08_ClG_ADes"
                    nr2_N08_ClG_ADes(0) = Dato.Valore

                Case "nr2_N08_ClG_Afck"
                    nr2_N08_ClG_Afck(0) = Dato.ValoreDouble

                Case "nr2_N08_ClG_Aec2"
                    nr2_N08_ClG_Aec2(0) = Dato.ValoreDouble

                Case "nr2_N08_ClG_Aecu"
                    nr2_N08_ClG_Aecu(0) = Dato.ValoreDouble

                Case "nr2_N08_ClG_Alfacc"
                    nr2_N08_ClG_Alfacc(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_Tipo"
                    nr2_N08_Fer_Tipo(0) = Dato.ValoreInteger

                Case "nr2_N08_fer_Ades"
                    nr2_N08_fer_ADes(0) = Dato.Valore

                Case "nr2_N08_fer_AEs"
                    nr2_N08_Fer_AEs(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_Afyk"
                    nr2_N08_Fer_Afyk(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_AGammas"
                    nr2_N08_Fer_AGammas(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_Aeuk"
                    nr2_N08_Fer_Aeuk(0) = Dato.ValoreDouble

                Case "nr2_N08_Fer_Kapp1"
                    ' Per-position form of the kappa values: Indice(0) picks the column of row 0.
                    nr2_N08_Fer_Kappa(0, Dato.Indice(0)) = Dato.ValoreDouble

                Case "nr2_N08_Fer_UsaN"
                    nr2_N08_Fer_UsaN(0) = Dato.ValoreInteger

                Case "nr2_N08_Fer_Omogen"
                    nr2_N08_Fer_Omogen(0) = Dato.ValoreDouble

                Case "nr2_N08_Cav_Tipo"
                    nr2_N08_Cav_Tipo(0) = Dato.ValoreInteger

                Case "nr2_N08_Cav_fptk"
                    nr2_N08_Cav_fptk(0) = Dato.ValoreDouble

                Case "nr2_N08_Cav_fyk"
                    nr2_N08_Cav_fyk(0) = Dato.ValoreDouble

                Case "nr2_N08_Cav_DiaIncl"
                    nr2_N08_Cav_DiaIncl(0) = Dato.ValoreInteger

                Case "nr2_N08_Cav_Gammas"
                    nr2_N08_Cav_Gammas(0) = Dato.ValoreDouble

                Case "nr2_N08_Cav_moltDc"
                    nr2_N08_Cav_moltDc(0) = Dato.ValoreDouble

                Case "nr2_D96_Cav_Omogei"
                    ' Unlike the other D96 keys, nr2_D96_Cav_Omogei keeps its own D96-named scalar
                    ' field.
                    nr2_D96_Cav_Omogei = Dato.ValoreDouble

                Case "nr2_N08_Cav_usaSvr"
                    nr2_N08_Cav_usaSvr(0) = Dato.ValoreInteger


                Case "nr2_N08_Anc_automatico"
                    nr2_N08_Anc_automatico(0) = Dato.ValoreInteger

                Case "nr2_N08_coprsup"
                    nr2_N08_coprsup(0) = Dato.ValoreDouble

                Case "nr2_N08_coprinf"
                    nr2_N08_coprinf(0) = Dato.ValoreDouble


                ' The wz2 values are scalars with one key each. Each is read through the accessor
                ' that matches its field's type.
                Case "wz2_t01_a" : wz2_t01_a = Dato.ValoreDouble
                Case "wz2_t01_b" : wz2_t01_b = Dato.ValoreDouble
                Case "wz2_t01_c" : wz2_t01_c = Dato.ValoreDouble
                Case "wz2_t01_d" : wz2_t01_d = Dato.ValoreDouble
                Case "wz2_t01_e" : wz2_t01_e = Dato.ValoreDouble
                Case "wz2_t01_f" : wz2_t01_f = Dato.ValoreDouble
                Case "wz2_t01_g" : wz2_t01_g = Dato.ValoreDouble
                Case "wz2_t01_h" : wz2_t01_h = Dato.ValoreDouble
                Case "wz2_t01_i" : wz2_t01_i = Dato.ValoreDouble
                Case "wz2_t01_l" : wz2_t01_l = Dato.ValoreDouble
                Case "wz2_t01_m" : wz2_t01_m = Dato.ValoreDouble
                Case "wz2_t01_n" : wz2_t01_n = Dato.ValoreDouble
                Case "wz2_t01_o" : wz2_t01_o = Dato.ValoreDouble

                ' Text values such as wz2_t02_nf come from Valore unchanged.
                Case "wz2_t02_nf" : wz2_t02_nf = Dato.Valore
                ' Flag fields are read through ValoreBoolean.
                Case "wz2_t02_dt" : wz2_t02_dt = Dato.ValoreBoolean
                Case "wz2_t02_csa" : wz2_t02_csa = Dato.ValoreBoolean
                Case "wz2_t02_csv" : wz2_t02_csv = Dato.ValoreDouble
                Case "wz2_t02_ndc" : wz2_t02_ndc = Dato.ValoreInteger
                Case "wz2_t02_iobsv" : wz2_t02_iobsv = Dato.ValoreBoolean
                Case "wz2_t02_teb" : wz2_t02_teb = Dato.ValoreBoolean
                Case "wz2_t02_isps" : wz2_t02_isps = Dato.ValoreInteger
                Case "wz2_t02_isul" : wz2_t02_isul = Dato.ValoreBoolean
                Case "wz2_t02_isvl" : wz2_t02_isvl = Dato.Valore
                Case "wz2_t02_isuc" : wz2_t02_isuc = Dato.ValoreBoolean
                ' Colours among the wz2 values use the same packed ARGB integer as tc2_colore.
                Case "wz2_t02_isvc" : wz2_t02_isvc = Color.FromArgb(Dato.ValoreInteger)
                Case "wz2_t02_isnvf" : wz2_t02_isnvf = Dato.ValoreBoolean
                Case "wz2_t02_isnvv" : wz2_t02_isnvv = Dato.ValoreInteger
                Case "wz2_t02_isici" : wz2_t02_isici = Dato.ValoreBoolean
                Case "wz2_t02_isiciuc" : wz2_t02_isiciuc = Dato.ValoreBoolean
                Case "wz2_t02_isicivc" : wz2_t02_isicivc = Color.FromArgb(Dato.ValoreInteger)
                Case "wz2_t02_isiciunv" : wz2_t02_isiciunv = Dato.ValoreBoolean
                Case "wz2_t02_isicivnv" : wz2_t02_isicivnv = Dato.ValoreInteger
                Case "wz2_t02_isussr" : wz2_t02_isussr = Dato.ValoreBoolean
                Case "wz2_t02_ic" : wz2_t02_ic = Dato.ValoreBoolean
                Case "wz2_t02_icsc" : wz2_t02_icsc = Dato.ValoreInteger
                Case "wz2_t02_icul" : wz2_t02_icul = Dato.ValoreBoolean
                Case "wz2_t02_icvl" : wz2_t02_icvl = Dato.Valore
                Case "wz2_t02_icuc" : wz2_t02_icuc = Dato.ValoreBoolean
                Case "wz2_t02_icvc" : wz2_t02_icvc = Color.FromArgb(Dato.ValoreInteger)
                Case "wz2_t02_rscc" : wz2_t02_rscc = Dato.ValoreBoolean
                Case "wz2_t02_pgio" : wz2_t02_pgio = Dato.ValoreBoolean
                Case "wz2_t02_trlun" : wz2_t02_trlun = Dato.ValoreDouble
                Case "wz2_t02_trvsx" : wz2_t02_trvsx = Dato.ValoreDouble
                Case "wz2_t02_trvdx" : wz2_t02_trvdx = Dato.ValoreDouble
                Case "wz2_t02_caupe" : wz2_t02_caupe = Dato.ValoreBoolean
                Case "wz2_t02_cavpe" : wz2_t02_cavpe = Dato.ValoreDouble
                Case "wz2_t02_cauva" : wz2_t02_cauva = Dato.ValoreBoolean
                Case "wz2_t02_cavva" : wz2_t02_cavva = Dato.ValoreDouble

            End Select
        Loop
        ' Reading is closed before the derived steps below, which work only on fields already
        ' loaded.
        Call MideVan.AppApriFile.TerminaLettura()

        ' Runs only when the file held at least one tc2_tiro record. Every tc2_tens entry for
        ' types 0 to tc2_nrotip - 1 is divided by tc3_area_(i), including entries that came from
        ' tc2_tens records, because both keys share the array. For example, a tension of 1400 with
        ' an area of 140 becomes 10.
        If si_trefoli_a_tensione Then
            Dim area As Double
            For i As Integer = 0 To tc2_nrotip - 1
                area = tc3_area_(i)
                ' An area of zero or below stores 0 instead of the infinite or NaN result the
                ' Double division would give. For example, a tension of 1000 with an area of 0
                ' ends at 0.
                If area > 0 Then
                    tc2_tens(i) = tc2_tens(i) / area
                Else
                    tc2_tens(i) = 0
                End If
            Next
        End If

        ' Runs after every record is in place, once for each section from 0 to se2_nro - 1, with
        ' two empty strings and 0 as the other arguments. When se2_nro is 0, no call is made.
        For i As Integer = 0 To se2_nro - 1
            se3_sezione_limiti(i, "", "", 0)
        Next

    End Sub
End Class
