' Saves and reloads the cantilever bracket project as named key/value records, keeps a separate
' preference file in the custom folder, and imports geometry and ultimate-limit-state load pairs
' from a 3D structural model. Every value lives in shared module-level variables (gm1_, cr1_,
' mt1_, i3d_ and others), so these routines only copy between those globals and the file or model
' readers. A 3D import runs in a fixed order: read the list of bar and case names, resolve bar
' names to model indices and end nodes, find the columns joined to the bracket, size the bracket
' from their sections, then collect the forces. Each later step reads pointers written by the
' earlier ones.
Imports System.IO
Imports MideVan
Imports MideVan.Gen
Imports MideVan.Util
Imports MideVan03.FunzioniBanali
Imports MideVan2.v2d.op_vett_piani_cond
Imports System.Math
Imports System.Windows.Forms
Module SalvaApriImporta

    ''' <summary>
    ''' Writes the whole project through AppSalvaFile, one named record per value; FileApri reads it
    ''' back by key name, so record order does not matter, but every key written here needs a
    ''' matching Case there.
    ''' </summary>
    Public Sub FileSalva(ByVal nomefile As String)
        Dim i, j As Integer

        ' Opens the output and writes a header tagged "IS_Mensola" with the program release;
        ' TerminaSalvataggio must close it after the last value.
        AppSalvaFile.IniziaSalvataggio(nomefile, "IS_Mensola", g_dp.Release)

        AppSalvaFile.SalvaValore("gm1_Hs", gm1_Hs)
        AppSalvaFile.SalvaValore("gm1_Hi", gm1_Hi)
        AppSalvaFile.SalvaValore("gm1_B", gm1_B)
        AppSalvaFile.SalvaValore("gm1_F", gm1_F)
        AppSalvaFile.SalvaValore("gm1_S1", gm1_S1)
        AppSalvaFile.SalvaValore("gm1_S2", gm1_S2)
        AppSalvaFile.SalvaValore("gm1_ac", gm1_ac)
        AppSalvaFile.SalvaValore("gm1_MensDoppia", gm1_MensDoppia)

        ' The count is written before its indexed elements, and only the first cr1_NumSes slots
        ' are saved; slots beyond it are not stored.
        AppSalvaFile.SalvaValore("cr1_NumSes", cr1_NumSes)
        For i = 0 To cr1_NumSes - 1
            AppSalvaFile.SalvaValore("cr1_Fed", cr1_Fed(i), i)
            AppSalvaFile.SalvaValore("cr1_Hed", cr1_Hed(i), i)
            AppSalvaFile.SalvaValore("cr1_Desc", cr1_Desc(i), i)
        Next
        AppSalvaFile.SalvaValore("cr1_Fed_SesMax", cr1_Fed_SesMax)
        AppSalvaFile.SalvaValore("cr1_Fed_Sesmin", cr1_Fed_Sesmin)
        AppSalvaFile.SalvaValore("cr1_Hed_SesMax", cr1_Hed_SesMax)
        AppSalvaFile.SalvaValore("cr1_Hed_Sesmin", cr1_Hed_Sesmin)

        AppSalvaFile.SalvaValore("pt1_spes", pt1_spes)
        AppSalvaFile.SalvaValore("pt1_larg", pt1_larg)

        AppSalvaFile.SalvaValore("so1_numextra", so1_numextra)
        AppSalvaFile.SalvaValore("so1_pas", so1_pas)
        AppSalvaFile.SalvaValore("so1_phi", so1_phi)

        AppSalvaFile.SalvaValore("fm1_lung0", fm1_lung0)
        AppSalvaFile.SalvaValore("fm1_num", fm1_num)
        AppSalvaFile.SalvaValore("fm1_phi", fm1_phi)
        AppSalvaFile.SalvaValore("fm1_rientro", fm1_rientro)

        AppSalvaFile.SalvaValore("sv1_presente", sv1_presente)
        AppSalvaFile.SalvaValore("sv1_pas", sv1_pas)
        AppSalvaFile.SalvaValore("sv1_phi", sv1_phi)

        AppSalvaFile.SalvaValore("mt1_cls_copriferro", mt1_cls_copriferro)

        ' Material records are written only under the "_ntc08" key names; FileApri also accepts
        ' older key names, which are never written here.
        AppSalvaFile.SalvaValore("mt1_cls_tipoCls_ntc08", mt1_cls_tipoCls)
        AppSalvaFile.SalvaValore("mt1_cls_fck_ntc08", mt1_cls_fck)
        AppSalvaFile.SalvaValore("mt1_cls_descr_ntc08", mt1_cls_descr)
        AppSalvaFile.SalvaValore("mt1_cls_gammac_ntc08", mt1_cls_gammac)
        AppSalvaFile.SalvaValore("mt1_cls_fcd_ntc08", mt1_cls_fcd)
        AppSalvaFile.SalvaValore("mt1_cls_fcd_coeff_ntc08", mt1_cls_fcd_coeff)
        AppSalvaFile.SalvaValore("mt1_cls_fcd_corr_ntc08", mt1_cls_fcd_corr)
        AppSalvaFile.SalvaValore("mt1_cls_alfacc_ntc08", mt1_cls_alfacc)
        AppSalvaFile.SalvaValore("mt1_cls_taurd_ntc08", mt1_cls_taurd)
        ' The variable mt1_cls_epsilonC2 is saved under the key "mt1_cls_epsilonC_ntc08"; FileApri
        ' maps both that key and "mt1_cls_epsilonC2_p_ntc08" back to it.
        AppSalvaFile.SalvaValore("mt1_cls_epsilonC_ntc08", mt1_cls_epsilonC2)
        AppSalvaFile.SalvaValore("mt1_cls_epsilonCu2_ntc08", mt1_cls_epsilonCu2)

        AppSalvaFile.SalvaValore("mt1_acc_tipoAcc_ntc08", mt1_acc_tipoAcc)
        AppSalvaFile.SalvaValore("mt1_acc_descr_ntc08", mt1_acc_descr)
        AppSalvaFile.SalvaValore("mt1_acc_E_ntc08", mt1_acc_E)
        AppSalvaFile.SalvaValore("mt1_acc_fyk_ntc08", mt1_acc_fyk)
        AppSalvaFile.SalvaValore("mt1_acc_ftk_ntc08", mt1_acc_ftk)
        AppSalvaFile.SalvaValore("mt1_acc_gammaS_ntc08", mt1_acc_gammaS)
        AppSalvaFile.SalvaValore("mt1_acc_epsilonYD_ntc08", mt1_acc_epsilonYD)
        AppSalvaFile.SalvaValore("mt1_acc_epsilonUD_ntc08", mt1_acc_epsilonUD)
        AppSalvaFile.SalvaValore("mt1_acc_fyd_ntc08", mt1_acc_fyd)
        AppSalvaFile.SalvaValore("mt1_acc_fud_ntc08", mt1_acc_fud)

        AppSalvaFile.SalvaValore("dg1_descprg", dg1_descprg)
        AppSalvaFile.SalvaValore("dg1_commit", dg1_commit)
        AppSalvaFile.SalvaValore("dg1_locsito", dg1_locsito)
        AppSalvaFile.SalvaValore("dg1_proget", dg1_proget)
        AppSalvaFile.SalvaValore("dg1_dirlav", dg1_dirlav)
        AppSalvaFile.SalvaValore("dg1_impresa", dg1_impresa)
        AppSalvaFile.SalvaValore("dg1_filogo", dg1_filogo)

        AppSalvaFile.SalvaValore("i3d_OK", i3d_OK)
        AppSalvaFile.SalvaValore("i3d_NomAstGeo", i3d_NomAstGeo)
        AppSalvaFile.SalvaValore("i3d_NomAstGeoTxt", i3d_NomAstGeoTxt)
        AppSalvaFile.SalvaValore("i3d_NroAstCar", i3d_NroAstCar)
        ' Bar and case names are saved one record per index, each preceded by its count, as with
        ' the section list above.
        For i = 0 To i3d_NroAstCar - 1
            AppSalvaFile.SalvaValore("i3d_NomAstcar", i3d_NomAstcar(i), i)
        Next
        AppSalvaFile.SalvaValore("i3d_NomAstcarTxt", i3d_NomAstcarTxt)
        AppSalvaFile.SalvaValore("i3d_AstcarReset", i3d_AstcarReset)
        AppSalvaFile.SalvaValore("i3d_AstcarAutoMaxMin", i3d_AstcarAutoMaxMin)
        AppSalvaFile.SalvaValore("i3d_NroCas", i3d_NroCas)
        For j = 0 To i3d_NroCas - 1
            AppSalvaFile.SalvaValore("i3d_NomCas", i3d_NomCas(j), j)
        Next
        AppSalvaFile.SalvaValore("i3d_NomCasTxt", i3d_NomCasTxt)

        AppSalvaFile.SalvaValore("clc_C1", clc_C1)

        AppSalvaFile.TerminaSalvataggio()

    End Sub


    ''' <summary>
    ''' Reads a project file record by record and assigns each recognised key to its global. Any
    ''' global whose key is absent keeps its current value.
    ''' </summary>
    Public Sub FileApri(ByVal nomefile As String)
        Dim tmpIp As New AppApriFile.InfoProgramma
        Dim tmpId As New AppApriFile.InfoDato

        ' The file header is read into tmpIp, but the header is not checked here.
        AppApriFile.IniziaLettura(nomefile, tmpIp)
        ' The file (or undo snapshot) replaces the data and holds no check.
        clc_verTOT = False

        ' LeggiValore returns False at end of file. Names matching no Case are skipped silently,
        ' so extra or unknown records do no harm.
        Do While AppApriFile.LeggiValore(tmpId)
            Select Case tmpId.Nome
                Case "gm1_Hs" : gm1_Hs = tmpId.ValoreDouble
                Case "gm1_Hi" : gm1_Hi = tmpId.ValoreDouble
                Case "gm1_B" : gm1_B = tmpId.ValoreDouble
                Case "gm1_F" : gm1_F = tmpId.ValoreDouble
                Case "gm1_S1" : gm1_S1 = tmpId.ValoreDouble
                Case "gm1_S2" : gm1_S2 = tmpId.ValoreDouble
                Case "gm1_ac" : gm1_ac = tmpId.ValoreDouble
                Case "gm1_MensDoppia" : gm1_MensDoppia = tmpId.ValoreBoolean

                Case "cr1_NumSes" : cr1_NumSes = tmpId.ValoreInteger
                ' Indexed records are written straight into the fixed arrays at the index stored
                ' in the file. The arrays must already be large enough, whatever count precedes
                ' them.
                Case "cr1_Fed" : cr1_Fed(tmpId.Indice(0)) = tmpId.ValoreDouble
                Case "cr1_Hed" : cr1_Hed(tmpId.Indice(0)) = tmpId.ValoreDouble
                Case "cr1_Fed_SesMax" : cr1_Fed_SesMax = tmpId.ValoreInteger
                Case "cr1_Fed_Sesmin" : cr1_Fed_Sesmin = tmpId.ValoreInteger
                Case "cr1_Hed_SesMax" : cr1_Hed_SesMax = tmpId.ValoreInteger
                Case "cr1_Hed_Sesmin" : cr1_Hed_Sesmin = tmpId.ValoreInteger
                Case "cr1_Desc" : cr1_Desc(tmpId.Indice(0)) = tmpId.Valore

                Case "pt1_spes" : pt1_spes = tmpId.ValoreDouble
                Case "pt1_larg" : pt1_larg = tmpId.ValoreDouble

                Case "so1_numextra" : so1_numextra = tmpId.ValoreInteger
                Case "so1_pas" : so1_pas = tmpId.ValoreDouble
                Case "so1_phi" : so1_phi = tmpId.ValoreDouble

                Case "fm1_lung0" : fm1_lung0 = tmpId.ValoreDouble
                Case "fm1_num" : fm1_num = tmpId.ValoreInteger
                Case "fm1_phi" : fm1_phi = tmpId.ValoreDouble
                Case "fm1_rientro" : fm1_rientro = tmpId.ValoreDouble

                Case "sv1_presente" : sv1_presente = tmpId.ValoreBoolean
                Case "sv1_pas" : sv1_pas = tmpId.ValoreDouble
                Case "sv1_phi" : sv1_phi = tmpId.ValoreDouble

                Case "mt1_cls_copriferro" : mt1_cls_copriferro = tmpId.ValoreDouble

                ' Legacy concrete code: old values 1 to 5 become 2 to 6, and 6 to 14 become 8 to
                ' 16; any other value becomes 0. For example, old 4 gives 5 and old 9 gives 11.
                ' CalcolaValoriCls then fills the derived concrete values, and any "_ntc08"
                ' records read later overwrite them.
                Case "mt1_cls_tipoCls" 'legge vecchio formato
                    Select Case tmpId.ValoreInteger
                        Case 1 : mt1_cls_tipoCls = 2 'armato Rck15
                        Case 2 : mt1_cls_tipoCls = 3 'armato Rck20
                        Case 3 : mt1_cls_tipoCls = 4 'armato Rck25
                        Case 4 : mt1_cls_tipoCls = 5 'armato Rck30
                        Case 5 : mt1_cls_tipoCls = 6 'armato Rck35
                        Case 6 : mt1_cls_tipoCls = 8 'precompresso Rck 45
                        Case 7 : mt1_cls_tipoCls = 9 'precompresso Rck 50
                        Case 8 : mt1_cls_tipoCls = 10 'precompresso Rck 55
                        Case 9 : mt1_cls_tipoCls = 11 'precompresso Rck 60
                        Case 10 : mt1_cls_tipoCls = 12 'precompresso Rck 70
                        Case 11 : mt1_cls_tipoCls = 13 'precompresso Rck 75
                        Case 12 : mt1_cls_tipoCls = 14 'precompresso Rck 80
                        Case 13 : mt1_cls_tipoCls = 15 'precompresso Rck 100
                        Case 14 : mt1_cls_tipoCls = 16 'precompresso Rck 100
                        Case Else : mt1_cls_tipoCls = 0 'valore non presente, mette 0
                    End Select
                    CalcolaValoriCls(mt1_cls_tipoCls)

                Case "mt1_cls_tipoCls_ntc08" : mt1_cls_tipoCls = tmpId.ValoreInteger
                Case "mt1_cls_fck_ntc08" : mt1_cls_fck = tmpId.ValoreDouble
                Case "mt1_cls_descr_ntc08" : mt1_cls_descr = tmpId.Valore
                Case "mt1_cls_gammac_ntc08" : mt1_cls_gammac = tmpId.ValoreDouble
                Case "mt1_cls_fcd_ntc08" : mt1_cls_fcd = tmpId.ValoreDouble
                Case "mt1_cls_fcd_coeff_ntc08" : mt1_cls_fcd_coeff = tmpId.ValoreDouble
                Case "mt1_cls_fcd_corr_ntc08" : mt1_cls_fcd_corr = tmpId.ValoreDouble
                Case "mt1_cls_alfacc_ntc08" : mt1_cls_alfacc = tmpId.ValoreDouble
                Case "mt1_cls_taurd_ntc08" : mt1_cls_taurd = tmpId.ValoreDouble

                ' Two key spellings load the same variable, so files written under either name
                ' still open.
                Case "mt1_cls_epsilonC2_p_ntc08", "mt1_cls_epsilonC_ntc08" : mt1_cls_epsilonC2 = tmpId.ValoreDouble
                Case "mt1_cls_epsilonCu2_ntc08" : mt1_cls_epsilonCu2 = tmpId.ValoreDouble

                ' Legacy steel key: its stored value is ignored and steel type 2 is applied
                ' through CalcolaValoriAcc.
                Case "mt1_acc_tipoAcc"
                    CalcolaValoriAcc(2)

                Case "mt1_acc_tipoAcc_ntc08" : mt1_acc_tipoAcc = tmpId.ValoreInteger
                Case "mt1_acc_descr_ntc08" : mt1_acc_descr = tmpId.Valore
                Case "mt1_acc_E_ntc08" : mt1_acc_E = tmpId.ValoreDouble
                Case "mt1_acc_fyk_ntc08" : mt1_acc_fyk = tmpId.ValoreDouble
                Case "mt1_acc_ftk_ntc08" : mt1_acc_ftk = tmpId.ValoreDouble
                Case "mt1_acc_gammaS_ntc08" : mt1_acc_gammaS = tmpId.ValoreDouble
                Case "mt1_acc_epsilonYD_ntc08" : mt1_acc_epsilonYD = tmpId.ValoreDouble
                Case "mt1_acc_epsilonUD_ntc08" : mt1_acc_epsilonUD = tmpId.ValoreDouble
                ' The plain keys and the "_ntc08" keys both load fyd and fud; whichever comes
                ' later in the file wins.
                Case "mt1_acc_fyd", "mt1_acc_fyd_ntc08" : mt1_acc_fyd = tmpId.ValoreDouble
                Case "mt1_acc_fud", "mt1_acc_fud_ntc08" : mt1_acc_fud = tmpId.ValoreDouble

                Case "dg1_descprg" : dg1_descprg = tmpId.Valore
                Case "dg1_commit" : dg1_commit = tmpId.Valore
                Case "dg1_locsito" : dg1_locsito = tmpId.Valore
                Case "dg1_proget" : dg1_proget = tmpId.Valore
                Case "dg1_dirlav" : dg1_dirlav = tmpId.Valore
                Case "dg1_impresa" : dg1_impresa = tmpId.Valore
                Case "dg1_filogo" : dg1_filogo = tmpId.Valore

                Case "i3d_OK" : i3d_OK = tmpId.ValoreBoolean
                Case "i3d_NomAstGeo" : i3d_NomAstGeo = tmpId.ValoreInteger
                Case "i3d_NomAstGeoTxt" : i3d_NomAstGeoTxt = tmpId.Valore
                Case "i3d_NroAstCar" : i3d_NroAstCar = tmpId.ValoreInteger
                Case "i3d_NomAstcar" : i3d_NomAstcar(tmpId.Indice(0)) = tmpId.ValoreInteger
                Case "i3d_NomAstcarTxt" : i3d_NomAstcarTxt = tmpId.Valore
                Case "i3d_AstcarReset" : i3d_AstcarReset = tmpId.ValoreBoolean
                Case "i3d_AstcarAutoMaxMin" : i3d_AstcarAutoMaxMin = tmpId.ValoreBoolean
                Case "i3d_NroCas" : i3d_NroCas = tmpId.ValoreInteger
                Case "i3d_NomCas" : i3d_NomCas(tmpId.Indice(0)) = tmpId.ValoreInteger
                Case "i3d_NomCasTxt" : i3d_NomCasTxt = tmpId.Valore

                Case "clc_C1" : clc_C1 = tmpId.ValoreDouble
            End Select
        Loop

        AppApriFile.TerminaLettura()
    End Sub

    ''' <summary>
    ''' Stores the design preferences (pr1_ limits for bar counts, diameters and spacings) in a
    ''' separate file under the custom folder; ApriDaCustom reads the same keys back.
    ''' </summary>
    Public Sub SalvaInCustom(ByVal nomefile As String)

        ' The file name is joined to DirCustom with a backslash, so nomefile must be a bare name,
        ' not a path.
        AppSalvaFile.IniziaSalvataggio(g_dp.DirCustom + "\" + nomefile, "IS_Mensola", g_dp.Release)

        AppSalvaFile.SalvaValore("pr1_fp_numOK", pr1_fp_numOK)
        AppSalvaFile.SalvaValore("pr1_fp_numMin", pr1_fp_numMin)
        AppSalvaFile.SalvaValore("pr1_fp_numMax", pr1_fp_numMax)
        AppSalvaFile.SalvaValore("pr1_fp_diamOK", pr1_fp_diamOK)
        AppSalvaFile.SalvaValore("pr1_fp_diam1", pr1_fp_diam1)
        AppSalvaFile.SalvaValore("pr1_fp_diam2", pr1_fp_diam2)
        AppSalvaFile.SalvaValore("pr1_fp_diam3", pr1_fp_diam3)
        AppSalvaFile.SalvaValore("pr1_fp_interfMin", pr1_fp_interfMin)
        AppSalvaFile.SalvaValore("pr1_fp_interfMax", pr1_fp_interfMax)
        AppSalvaFile.SalvaValore("pr1_fp_AfpMin", pr1_fp_AfpMin)
        AppSalvaFile.SalvaValore("pr1_fp_AfpMax", pr1_fp_AfpMax)
        AppSalvaFile.SalvaValore("pr1_so_pasMax", pr1_so_pasMax)
        AppSalvaFile.SalvaValore("pr1_so_diam", pr1_so_diam)
        AppSalvaFile.SalvaValore("pr1_so_AsoMin", pr1_so_AsoMin)
        AppSalvaFile.SalvaValore("pr1_sv_pasMax", pr1_sv_pasMax)
        AppSalvaFile.SalvaValore("pr1_sv_diam", pr1_sv_diam)
        AppSalvaFile.SalvaValore("pr1_sv_AsvMin", pr1_sv_AsvMin)

        AppSalvaFile.TerminaSalvataggio()

    End Sub
    ''' <summary>
    ''' Reads the preference file from the custom folder; keys not present leave their pr1_ values
    ''' unchanged.
    ''' </summary>
    Public Sub ApriDaCustom(ByVal nomefile As String)
        Dim tmpIp As New AppApriFile.InfoProgramma
        Dim tmpId As New AppApriFile.InfoDato

        AppApriFile.IniziaLettura(g_dp.DirCustom + "\" + nomefile, tmpIp)

        Do While AppApriFile.LeggiValore(tmpId)
            Select Case tmpId.Nome
                Case "pr1_fp_numOK" : pr1_fp_numOK = tmpId.ValoreBoolean
                Case "pr1_fp_numMin" : pr1_fp_numMin = tmpId.ValoreInteger
                Case "pr1_fp_numMax" : pr1_fp_numMax = tmpId.ValoreInteger
                Case "pr1_fp_diamOK" : pr1_fp_diamOK = tmpId.ValoreBoolean
                Case "pr1_fp_diam1" : pr1_fp_diam1 = tmpId.ValoreDouble
                Case "pr1_fp_diam2" : pr1_fp_diam2 = tmpId.ValoreDouble
                Case "pr1_fp_diam3" : pr1_fp_diam3 = tmpId.ValoreDouble
                Case "pr1_fp_interfMin" : pr1_fp_interfMin = tmpId.ValoreDouble
                Case "pr1_fp_interfMax" : pr1_fp_interfMax = tmpId.ValoreDouble
                Case "pr1_fp_AfpMin" : pr1_fp_AfpMin = tmpId.ValoreDouble
                Case "pr1_fp_AfpMax" : pr1_fp_AfpMax = tmpId.ValoreDouble
                Case "pr1_so_pasMax" : pr1_so_pasMax = tmpId.ValoreInteger
                Case "pr1_so_diam" : pr1_so_diam = tmpId.ValoreDouble
                Case "pr1_so_AsoMin" : pr1_so_AsoMin = tmpId.ValoreDouble
                Case "pr1_sv_pasMax" : pr1_sv_pasMax = tmpId.ValoreInteger
                Case "pr1_sv_diam" : pr1_sv_diam = tmpId.ValoreDouble
                Case "pr1_sv_AsvMin" : pr1_sv_AsvMin = tmpId.ValoreDouble

            End Select
        Loop

        AppApriFile.TerminaLettura()

    End Sub

    ''' <summary>
    ''' Startup import from a 3D model named on the command line. ritorno ends at 0 only when
    ''' reading the structure, resolving pointers or finding columns fails; the command-line and
    ''' name-list checks exit with a message and leave it at 1.
    ''' </summary>
    Public Sub FileImportaAvvioProgramma(ByRef ritorno As Integer)
        Dim nomFile As String = ""

        ' Starts as success, so the early exits below report 1 to the caller.
        ritorno = 1

        'genera default per evitare exception nella creazione struttura dati 3d
        GeneraDefault()

        ' Reads the value after "fileinp=" from the command-line data. If the key is missing, the
        ' routine exits quietly with the defaults already generated.
        If EstraiStringaDaTesto(g_dp.DatiCmd, "fileinp", nomFile, "=") = False Then Exit Sub
        ' Only this one temporary file name is accepted, compared case-insensitively;
        ' "IS_Mensola_3D.TMP" passes.
        If nomFile.ToLower <> "is_mensola_3d.tmp" Then
            MsgBox("filinp non corretto: " & nomFile)
            Exit Sub
        End If
        ' Dir$ returns an empty string when no file matches, so an empty result means the file is
        ' not in the program folder.
        If Dir$(g_dp.DirProgra + "\" + nomFile) = "" Then
            MsgBox("filinp inesistente: " & nomFile)
            Exit Sub
        End If

        ' Fills the bar names, case names and their counts that Puntatori3D and
        ' FileImportaDaPrineraCas depend on.
        If Not ElencoAsteDaPrineraDaFile(g_dp.DirProgra & Path.DirectorySeparatorChar & nomFile) Then
            MsgBox("filinp errato")
            Exit Sub
        End If

        ' Struttura
        Dim leg_str As New p_leggi3D.LegStr
        ' Reads the structure file from the working folder into leg_str. The reader sets ritorno
        ' to 0 on failure.
        leg_str.legstr(g_dp.DirLavoro, "struttur.str", ritorno, 1, 0)
        If ritorno = 0 Then Exit Sub

        'legge asta geo e aste car e memorizza puntatori
        Puntatori3D(leg_str, ritorno)
        ' Stops before any geometry is touched if a bar is not horizontal enough or has no lower
        ' column.
        If ritorno = 0 Then Exit Sub

        'importa mensola geometria
        FileImportaDaPrineraGeometria(leg_str, i3d_PunAstGeo)

        'importa casi di carico
        FileImportaDaPrineraCas(ritorno)

        'modifica indicatore stato, se tutto ok
        i3d_OK = True
        ' Both flags are set after the case import, whose outcome is not returned here, because it
        ' takes ritorno by value.
        i3d_autoPrp = True
    End Sub

    ''' <summary>
    ''' Appends one load pair (Fed, Hed) per matching end section, for each selected case tagged
    ''' TIPOVER=slu and each characteristic bar. It relies on i3d_NomCas, i3d_NomAstcar and
    ''' i3d_SistLoc3DCar, which must already be filled by the name-list reader and Puntatori3D.
    ''' </summary>
    Public Sub FileImportaDaPrineraCas(ByVal ritorno As Integer)
        Dim i, ks, k As Integer
        Dim flg, nf, ns As Integer
        Dim leg_cas As New p_leggi3D.LegCas
        Dim leg_ast As p_leggi3D.LegAst
        Dim nomeTipoVer As String = ""

        leg_cas.legcas(g_dp.DirLavoro)
        leg_ast = New p_leggi3D.LegAst

        ' With the reset flag set, the imported pairs replace the current list; otherwise they are
        ' added after the existing ones.
        If i3d_AstcarReset Then cr1_NumSes = 0

        flg = 0
        For i = 0 To i3d_NroCas - 1

            'selezione caso di carico slu
            nf = 0
            ' Looks up the case by name among all model cases. It stops at the first name match,
            ' whether or not that case is "slu", so nf stays 1 only for an ultimate-limit-state
            ' case.
            For ns = 0 To leg_cas.nrocas_cas - 1
                If (leg_cas.nomcas_cas(ns) = i3d_NomCas(i)) Then
                    'cerca TIPOVER slu
                    If EstraiStringaDaTesto(leg_cas.infagg_cas(ns), "TIPOVER", nomeTipoVer, "=") Then
                        nomeTipoVer = nomeTipoVer.ToLower
                        If (nomeTipoVer = "slu") Then
                            nf = 1
                        End If
                    End If

                    Exit For
                End If
            Next
            If nf = 0 Then
                Continue For

            End If
            ' Records that at least one suitable case was found, even if its forces fail to load
            ' below.
            flg = 1
            ' Loads the bar end forces for this case. A returned nf of 0 means no data, and the
            ' case is skipped.
            leg_ast.g(g_dp.DirLavoro, 1, i3d_NomCas(i), nf)
            If nf = 0 Then
                Continue For

            End If

            'salva caratteristiche di sollecitazione
            For k = 0 To i3d_NroAstCar - 1
                For ks = 0 To leg_ast.nroele - 1
                    If (leg_ast.nomast(ks) = i3d_NomAstcar(k)) Then
                        ' With nropro sections per element, for example 3, a bar with local system
                        ' 1 takes section 2 (the last), and one with system 0 takes section 0.
                        If leg_ast.punpro(ks) = (leg_ast.nropro - 1) * i3d_SistLoc3DCar(k) Then
                            'il secondo termine del prodotto: è basato su presupposto che
                            'si usi sempre e comunque il sistema locale corretto
                            'e quindi nella prole 0 per i sistemi sinistrorsi e 
                            'nell'ultima prole (0, 1, xxx) per i sistemi destrorsi.

                            If Not ControllaDimensionamenti(cr1_NumSes, 10000, "sestetti di carico") Then
                                ' On overflow of the 10000-entry capacity, the whole list is
                                ' emptied and the import stops, discarding the pairs added so far.
                                cr1_NumSes = 0
                                Exit Sub
                            End If

                            cr1_NumSes += 1
                            ' For example, case 7, force set index 0 and bar 15 produce the label
                            ' "D3d: c=7-1 a=15". The set index is shown 1-based.
                            cr1_Desc(cr1_NumSes - 1) = "D3d: c=" & i3d_NomCas(i) & "-" & (leg_ast.punses(ks) + 1) & " a=" & leg_ast.nomast(ks)

                            ' Fed comes from the local y force and Hed from the local x force,
                            ' each rounded to one decimal. Math.Round rounds halves to even, so
                            ' 12.25 becomes 12.2 and 12.35 becomes 12.4.
                            cr1_Fed(cr1_NumSes - 1) = Math.Round(leg_ast.fory(ks), 1)
                            cr1_Hed(cr1_NumSes - 1) = Math.Round(leg_ast.forx(ks), 1)

                            ' Bars whose local system is 0 have Fed negated, so 12.3 is stored as
                            ' -12.3.
                            If i3d_SistLoc3DCar(k) = 0 Then
                                cr1_Fed(cr1_NumSes - 1) = -cr1_Fed(cr1_NumSes - 1)
                            End If
                        End If
                    End If
                Next
            Next
        Next

        ' With no ultimate-limit-state case at all, the routine warns and skips the max/min step,
        ' leaving any pairs kept from before.
        If flg = 0 Then
            MsgBox("Non e' stato trovato nessun caso di carico adatto (slu).", MsgBoxStyle.Exclamation)
            Exit Sub

        End If

        ' Optionally recomputes the cr1_ max/min pointers over the list just built.
        If i3d_AstcarAutoMaxMin Then CalcolaMassimiMinimi()

    End Sub

    ''' <summary>
    ''' Appends to str the names of all model cases tagged TIPOVER=slu, separated by commas. It adds
    ''' a leading comma when str was not empty on entry, so "" with cases 3 and 7 gives "3,7".
    ''' </summary>
    Public Sub VisualizzaCasiDiCarico(ByRef str As String)
        Dim i As Integer

        Dim nomeTipoVer As String = ""
        Dim leg_cas As New p_leggi3D.LegCas

        leg_cas.legcas(g_dp.DirLavoro)
        For i = 0 To leg_cas.nrocas_cas - 1
            If EstraiStringaDaTesto(leg_cas.infagg_cas(i), "TIPOVER", nomeTipoVer, "=") Then
                nomeTipoVer = nomeTipoVer.ToLower
                If (nomeTipoVer = "slu") Then
                    If str = "" Then
                        str += leg_cas.nomcas_cas(i).ToString
                    Else
                        str += "," + leg_cas.nomcas_cas(i).ToString
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the temporary list file. It returns False when the file cannot be opened or its first
    ''' line fails the version check, and True after filling the bar and case names and counts.
    ''' </summary>
    Public Function ElencoAsteDaPrineraDaFile(ByVal nomfile As String) As Boolean
        Dim i As Integer, ip() As Integer
        Dim str As String = "", nomeSezione As String = "", vers As String = ""

        ' ip is scratch space passed to RecordFileDati; its contents are not used here.
        ReDim ip(10)

        Dim sr As StreamReader

        Try
            ' Only the open is guarded. Integer.Parse below throws on non-numeric text, and that
            ' exception is not caught here.
            sr = File.OpenText(nomfile)
        Catch ex As Exception
            Return False
        End Try

        str = sr.ReadLine()
        ' The header line gives the version and section name, both passed on by reference. vers is
        ' later reused for each record's value.
        If Not VersioneFileDati(str, vers, nomeSezione) Then
            sr.Close()
            Return False
        End If

        Dim listaIS As New SdaVetInteri
        Dim listaICarCas As New SdaVetInteri


        Do While sr.Peek() <> -1
            str = sr.ReadLine()
            ' Each branch matches one record key and leaves that record's value text in vers. The
            ' base bar number is both stored and added to the same list as the other bars.
            If RecordFileDati(str, "nome_astabase", vers, ip) Then
                i3d_NomAstGeo = Integer.Parse(vers)
                listaIS.Aggiungi(i3d_NomAstGeo)
            ElseIf RecordFileDati(str, "numero_aste", vers, ip) Then
                i3d_NroAstCar = Integer.Parse(vers)
            ElseIf RecordFileDati(str, "nomeasta_ast", vers, ip) Then
                listaIS.Aggiungi(Integer.Parse(vers))
            ElseIf RecordFileDati(str, "numero_casi", vers, ip) Then
                i3d_NroCas = Integer.Parse(vers)
            ElseIf RecordFileDati(str, "nomecaso_cas", vers, ip) Then
                listaICarCas.Aggiungi(Integer.Parse(vers))
            End If
        Loop
        sr.Close()
        ' Both lists are sorted and de-duplicated before use, so the order of names in the file
        ' does not matter.
        listaIS.Ordina()
        listaIS.OrdEliminaDoppi()
        listaICarCas.Ordina()
        listaICarCas.OrdEliminaDoppi()
        ' Takes the first i3d_NroAstCar entries of the merged sorted list. With base bar 12, bars
        ' 5 and 20, and a count of 3, the names become 5, 12, 20.
        For i = 0 To i3d_NroAstCar - 1
            i3d_NomAstcar(i) = listaIS.Elemento(i)
        Next
        For i = 0 To i3d_NroCas - 1
            i3d_NomCas(i) = listaICarCas.Elemento(i)
        Next

        ' Assigning to the function name sets the return value to True.
        ElencoAsteDaPrineraDaFile = True
    End Function


    ''' <summary>
    ''' Turns bar names into model indices and end-node pointers, then uses InfoMensola3d to find
    ''' the columns and local-system side for the geometric bar and each characteristic bar. Names
    ''' not found in the model leave their pointer variables unchanged.
    ''' </summary>
    Public Sub Puntatori3D(ByVal s3d As p_leggi3D.LegStr, ByRef ritorno As Integer)
        Dim ii, iicalc As Integer

        ritorno = 1

        'ricerca asta geometrica
        For ii = 0 To s3d.m3d_nroast - 1
            ' The scan does not stop at the first hit, so with duplicate names the last index
            ' wins.
            If s3d.m3d_nomast(ii) = i3d_NomAstGeo Then
                i3d_PunAstGeo = ii
            End If
            For iicalc = 0 To i3d_NroAstCar - 1
                If s3d.m3d_nomast(ii) = i3d_NomAstcar(iicalc) Then
                    i3d_PunAstCar(iicalc) = ii
                End If
            Next
        Next
        ' Starts at 0 for the geometric bar and at 1 for each characteristic bar; InfoMensola3d
        ' then overwrites the value only when it finds a near-vertical column at one end.
        i3d_SistLoc3DGeo = 0

        ' Nodes 0 and 1 start as the bar's first and second coordinate points; they are swapped
        ' below according to the side of the column.
        i3d_PunNd0AstGeo = s3d.PunNodoDaPunCor_(s3d.m3d_punco1(i3d_PunAstGeo), 1)
        i3d_PunNd1AstGeo = s3d.PunNodoDaPunCor_(s3d.m3d_punco2(i3d_PunAstGeo), 1)
        For iicalc = 0 To i3d_NroAstCar - 1
            i3d_SistLoc3DCar(iicalc) = 1
            i3d_PunNd0AstCar(iicalc) = s3d.PunNodoDaPunCor_(s3d.m3d_punco1(i3d_PunAstCar(iicalc)), 1)
            i3d_PunNd1AstCar(iicalc) = s3d.PunNodoDaPunCor_(s3d.m3d_punco2(i3d_PunAstCar(iicalc)), 1)
        Next

        'info mensola geometrica
        InfoMensola3d(s3d, i3d_PunAstGeo, i3d_PunAstInf, i3d_PunAstSup, i3d_SistLoc3DGeo, ritorno)
        ' A failure on the geometric bar ends the routine before any characteristic bar is
        ' examined.
        If (ritorno = 0) Then Exit Sub

        ' The geometric bar swaps its nodes when its system is 1, while the characteristic bars
        ' below swap when theirs is 0.
        If (i3d_SistLoc3DGeo = 1) Then
            'se sistema locale a sinistra scambia nodi
            Scambia(i3d_PunNd0AstGeo, i3d_PunNd1AstGeo)
        End If

        'info aste caratteristiche
        For iicalc = 0 To i3d_NroAstCar - 1
            ' Literal zeros are passed for the column pointers, so only the local-system side and
            ' ritorno are kept for characteristic bars.
            InfoMensola3d(s3d, i3d_PunAstCar(iicalc), 0, 0, i3d_SistLoc3DCar(iicalc), ritorno)
            If (ritorno = 0) Then Exit Sub

            If (i3d_SistLoc3DCar(iicalc) = 0) Then
                'se sistema locale a sinistra scambia nodi
                Scambia(i3d_PunNd0AstCar(iicalc), i3d_PunNd1AstCar(iicalc))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the bracket sizes from the sections of the geometric bar and its columns: S1 from the
    ''' bar, B and Hi from the lower column, and Hs from the upper one. It then derives ac from the
    ''' node-to-node length and F from ac. iap must be the geometric bar index, and the column
    ''' pointers must come from Puntatori3D.
    ''' </summary>
    Public Sub FileImportaDaPrineraGeometria(ByVal s3d As p_leggi3D.LegStr, ByVal iap As Integer)
        'iap puntatore ad asta geometrica
        Dim lunghezza, b, h As Double
        ' Fixed offset added to ac to give gm1_F.
        Dim xmin As Double = 25.0
        Dim leg_ori As New p_leggi3D.LegOri
        Dim flag As Integer
        Dim punto1, punto2 As G3dPunto

        leg_ori.legori(g_dp.DirLavoro, flag)
        ' If the orientation file cannot be read, every bracket size keeps its previous value.
        If flag = 0 Then Exit Sub

        'determina gm1_S1 e gm1_S2 dalle dimensioni dell'asta geometrica
        DimensioniAsta(s3d, leg_ori, iap, b, h)
        ' DimensioniAsta leaves b and h untouched if it fails, so values from an earlier call may
        ' be used.
        gm1_S1 = h
        gm1_S2 = 0

        DimensioniAsta(s3d, leg_ori, i3d_PunAstInf, b, h)
        ' The lower column's b and h are swapped when its section axis lies along the bracket, as
        ' OrientamentoAste reports with 1.
        If OrientamentoAste(leg_ori, s3d, iap, i3d_PunAstInf) = 0 Then
            gm1_B = b
            gm1_Hi = h
        Else
            gm1_B = h
            gm1_Hi = b
        End If

        'cerca altezza asta sup
        'se non la trova, il pilastro non c'è, allora assume hs=hi
        If (i3d_PunAstSup = -1) Then
            ' With no upper column, Hs equals Hi.
            gm1_Hs = gm1_Hi

        Else
            DimensioniAsta(s3d, leg_ori, i3d_PunAstSup, b, h)
            If OrientamentoAste(leg_ori, s3d, iap, i3d_PunAstSup) = 0 Then
                gm1_Hs = h
            Else
                gm1_Hs = b
            End If
        End If


        'calcola lunghezza
        punto1 = New G3dPunto(s3d.m3d_x(s3d.m3d_punnod(i3d_PunNd0AstGeo)), s3d.m3d_y(s3d.m3d_punnod(i3d_PunNd0AstGeo)), s3d.m3d_z(s3d.m3d_punnod(i3d_PunNd0AstGeo)))
        punto2 = New G3dPunto(s3d.m3d_x(s3d.m3d_punnod(i3d_PunNd1AstGeo)), s3d.m3d_y(s3d.m3d_punnod(i3d_PunNd1AstGeo)), s3d.m3d_z(s3d.m3d_punnod(i3d_PunNd1AstGeo)))
        ' DistanzaPuntoPunto2 gives the squared distance, hence the square root; the nodes are
        ' those chosen, and possibly swapped, in Puntatori3D.
        lunghezza = Math.Sqrt(G3d.DistanzaPuntoPunto2(punto1, punto2))

        'calcola ac
        If (gm1_Hi * 0.5) >= gm1_Hs Then
            ' For example, Hi=40, Hs=30 and L=50 fail the test (20 < 30), and the second branch
            ' gives 50 - (20 - 10) = 40.
            gm1_ac = gm1_Hi * 0.5 - gm1_Hs + lunghezza
        Else
            gm1_ac = lunghezza - (gm1_Hi * 0.5 - (gm1_Hi - gm1_Hs))
        End If

        'determina la distanza gm1_F del carico q1_F dalla parete
        'a partire dall'ultimo estremo della geometria
        gm1_F = gm1_ac + xmin


    End Sub

    ''' <summary>
    ''' Returns 1 when bar ia2's section axis, after rotation by its orientation angle, lies close
    ''' to bar iap's axis, and 0 otherwise. Callers swap b and h on 1.
    ''' </summary>
    Public Function OrientamentoAste(ByVal ori As p_leggi3D.LegOri, ByVal s3d As p_leggi3D.LegStr, ByVal iap As Integer, ByVal ia2 As Integer) As Integer
        Dim a, d As Double
        Dim v As Double()
        Dim v2 As Double()

        ReDim v(2)
        ReDim v2(2)
        ' The orientation angle is stored in degrees and converted to radians.
        a = (ori.angolo_ori(s3d.m3d_punori(ia2)) * Math.PI / 180)
        s3d.VersoriSistemaLocaleAsta(iap, 0, v, Nothing, Nothing)
        s3d.VersoriSistemaLocaleAsta(ia2, 2, v2, Nothing, Nothing)
        ' Rotates the section vector of ia2 by its own orientation angle before it is compared
        ' with iap's axis.
        ruota_vettore(v2, a)
        'angolo tra vettore u sez figlio e verticale
        d = prodottoscalare_(v, v2)
        'se il modulo del prodotto scalare >1/sqrt(2)
        'l'asta e' orientata a X sez padre
        If Math.Abs(d) > (1 / Math.Sqrt(2)) Then Return 1 'b sz
        ' The limit 1/sqrt(2), about 0.707, is cos 45°: a dot product of 0.8 returns 1, and one of
        ' 0.5 returns 0.
        Return 0
    End Function

    ''' <summary>
    ''' Reads the section table on every call, then returns the section's h and b by reference. On a
    ''' read failure or an out-of-range section pointer, both outputs keep their incoming values.
    ''' </summary>
    Public Sub DimensioniAsta(ByVal s As p_leggi3D.LegStr, ByVal o As p_leggi3D.LegOri, ByVal i_asta As Integer, ByRef b_dw As Double, ByRef h_dw As Double)
        Dim sez As New p_leggi3D.LegSez
        Dim flag As Integer

        sez.legsez(g_dp.DirLavoro, flag)
        If flag = 0 Then Exit Sub

        ' Valid section pointers run from 0 to numero_sez-1; anything else shows a warning and
        ' returns.
        If (s.m3d_punsez(i_asta) < 0) Or (s.m3d_punsez(i_asta) > sez.numero_sez - 1) Then
            System.Windows.Forms.MessageBox.Show("Puntatore a sezione impossibile.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'definisce l'angolo tra il riferimento della sezione e la verticale
        'è l'angolo che ci permette di capire quale è B e quale è H.
        'valori positivi in senso orario
        Dim angolo As Double = o.angolo_ori(s.m3d_punori(i_asta))
        'calcola l'angolo di rotazione per le dimensioni e le proiezioni
        angolo = (angolo * Math.PI / 180) + (Math.PI / 2)

        'seleziona le dimensioni della sezione in base alla forma e al sistema locale della sezione
        Select Case sez.tipo_sez(s.m3d_punsez(i_asta))
            ' For these shapes, dimension 0 is the height and dimension 1 is the width.
            Case "R"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)

            Case "B"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)


            ' For "O" and "H", dimension 1 gives both b and h. A type code not listed leaves both
            ' unchanged.
            Case "O"
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)
                h_dw = b_dw

            Case "L"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)


            Case "T"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)


            Case "C"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)


            Case "I"
                h_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 0)
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)


            Case "H"
                b_dw = sez.dimens_sez(s.m3d_punsez(i_asta), 1)
                h_dw = b_dw

        End Select

    End Sub

    ''' <summary>
    ''' Both list parsers delegate to ParseListaInteri with "," and "-" as separators; they behave
    ''' identically.
    ''' </summary>
    Public Function ElencoAsteDaPrineraPerNome(ByVal nomi As String) As Integer()
        Return ParseListaInteri(nomi, ",", "-")
    End Function

    Public Function ElencoCasiDaPrineraPerNome(ByVal nomi As String) As Integer()
        Return ParseListaInteri(nomi, ",", "-")
    End Function

    ''' <summary>
    ''' Returns the horizontal run divided by the vertical rise between the bar's end points, which
    ''' is the tangent of its angle from vertical. Ends (0,0,0) and (3,4,10) give 5/10 = 0.5. Rises
    ''' of 0.01 or less return 999999.
    ''' </summary>
    Public Function CalcolaInclPil(ByVal s As p_leggi3D.LegStr, ByVal iast As Integer) As Double
        Dim tng As Double = 0

        ' The 0.01 tolerance treats a nearly level bar as horizontal and avoids dividing by a tiny
        ' rise.
        If (s.m3d_z(s.m3d_punco2(iast)) > (s.m3d_z(s.m3d_punco1(iast)) + 0.01)) Then
            'il primo è quello inferiore
            tng = Math.Pow((s.m3d_x(s.m3d_punco2(iast)) - s.m3d_x(s.m3d_punco1(iast))), 2)
            tng = Math.Sqrt(tng + Math.Pow((s.m3d_y(s.m3d_punco2(iast)) - s.m3d_y(s.m3d_punco1(iast))), 2))
            tng = tng / (s.m3d_z(s.m3d_punco2(iast)) - s.m3d_z(s.m3d_punco1(iast)))
        ElseIf (s.m3d_z(s.m3d_punco1(iast)) > (s.m3d_z(s.m3d_punco2(iast)) + 0.01)) Then
            'il secondo è quello inferiore
            tng = Math.Pow((s.m3d_x(s.m3d_punco1(iast)) - s.m3d_x(s.m3d_punco2(iast))), 2)
            tng = Math.Sqrt(tng + Math.Pow((s.m3d_y(s.m3d_punco1(iast)) - s.m3d_y(s.m3d_punco2(iast))), 2))
            tng = tng / (s.m3d_z(s.m3d_punco1(iast)) - s.m3d_z(s.m3d_punco2(iast)))
        Else
            'molto orizzontale
            tng = 999999
        End If

        Return tng
    End Function


    ''' <summary>
    ''' Checks that the bar is horizontal within 45°, then looks for near-vertical columns at either
    ''' end. It reports the lower and upper column indices (-1 when absent) and sets SisLoc to 1
    ''' when a column meets the first node or 0 when one meets the second. ritorno becomes 0 if the
    ''' bar is too steep or no lower column is found.
    ''' </summary>
    Public Sub InfoMensola3d(ByVal s3d As p_leggi3D.LegStr, ByVal PunAst3d As Integer, _
                             ByRef PunAstInf As Integer, ByRef PunAstSup As Integer, _
                             ByRef SisLoc As Integer, ByRef ritorno As Integer)

        Dim ii As Integer
        Dim kc As Double

        ' -1 means "not found"; the geometry import relies on this for a missing upper column.
        PunAstInf = -1
        PunAstSup = -1

        ritorno = 1

        ' A ratio below tan 45° = 1 means the bar rises more than it runs, so it is rejected.
        If CalcolaInclPil(s3d, PunAst3d) < Math.Tan(45.0 * (Math.PI / 180.0)) Then
            MessageBox.Show("Mensola non orizzontale.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ritorno = 0
            Exit Sub
        End If
        ' Each other bar is tested in four cases, by which of its ends coincides with which end of
        ' this bar.
        For ii = 0 To s3d.m3d_nroast - 1
            If ii <> PunAst3d Then
                'verifica se pilastro inferiore
                If s3d.m3d_punco1(ii) = s3d.m3d_punco1(PunAst3d) Then
                    kc = CalcolaInclPil(s3d, ii)
                    ' A column must be within 10° of vertical, that is with a ratio below tan 10°,
                    ' about 0.176.
                    If kc < Math.Tan((90.0 - 80.0) * (Math.PI / 180.0)) Then
                        If (s3d.m3d_z(s3d.m3d_punco1(ii)) > s3d.m3d_z(s3d.m3d_punco2(ii))) Then
                            PunAstInf = ii
                        Else
                            PunAstSup = ii
                        End If
                        ' When columns are found at both ends, the one met last in the scan
                        ' decides SisLoc.
                        SisLoc = 1
                    End If

                ElseIf s3d.m3d_punco2(ii) = s3d.m3d_punco1(PunAst3d) Then
                    kc = CalcolaInclPil(s3d, ii)
                    If kc < Math.Tan((90.0 - 80.0) * (Math.PI / 180.0)) Then
                        If (s3d.m3d_z(s3d.m3d_punco1(ii)) > s3d.m3d_z(s3d.m3d_punco2(ii))) Then
                            PunAstSup = ii
                        Else
                            PunAstInf = ii
                        End If
                        SisLoc = 1
                    End If

                ElseIf s3d.m3d_punco1(ii) = s3d.m3d_punco2(PunAst3d) Then
                    ' At the second node, the same lower/upper test applies, but SisLoc is set to
                    ' 0.
                    kc = CalcolaInclPil(s3d, ii)
                    If kc < Math.Tan((90.0 - 80.0) * (Math.PI / 180.0)) Then
                        If (s3d.m3d_z(s3d.m3d_punco1(ii)) > s3d.m3d_z(s3d.m3d_punco2(ii))) Then
                            PunAstInf = ii
                        Else
                            PunAstSup = ii
                        End If
                        SisLoc = 0
                    End If

                ElseIf s3d.m3d_punco2(ii) = s3d.m3d_punco2(PunAst3d) Then
                    kc = CalcolaInclPil(s3d, ii)
                    If kc < Math.Tan((90.0 - 80.0) * (Math.PI / 180.0)) Then
                        If (s3d.m3d_z(s3d.m3d_punco2(ii)) > s3d.m3d_z(s3d.m3d_punco1(ii))) Then
                            PunAstInf = ii
                        Else
                            PunAstSup = ii
                        End If
                        SisLoc = 0
                    End If
                End If

                ' The scan ends early once both a lower and an upper column are known.
                If (PunAstSup <> -1) And (PunAstInf <> -1) Then
                    Exit For
                End If
            End If
        Next

        ' A missing lower column is an error; a missing upper column is accepted and handled by
        ' the caller.
        If (PunAstInf = -1) Then
            MessageBox.Show("Non trovato il pilastro inferiore per la mensola corrispondente alll'asta " + Str(s3d.m3d_nomast(PunAst3d)), g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ritorno = 0
        End If

    End Sub


End Module
