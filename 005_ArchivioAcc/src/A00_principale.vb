' Lets the user pick a steel class from the acc_mat_*.dbs data files in ArA54_dirCA and passes the
' choice back through two files. On load, a10_operazionipreliminari restores the previous file
' index, class index, gamma S and K unitario from the handoff file. Then a10_leggidati lists the
' data files, reads each one's header records and shows the selected file through
' a10_pannellomateriali, which reads its classes and fills the class list. The a31_disattivaclick
' flag is raised while lists are filled in code, so their SelectedIndexChanged handlers ignore
' those changes. Accepting rewrites the handoff file with the chosen file, class, derived
' coefficients and the user's gamma S and K unitario, and every close writes the acceptance flag
' to acc_mat_conferma.tmp.
Imports System.Math
Imports System.IO
Imports p_gest
Imports ArchivioAcc.VarBan.VarieBanali

Partial Public Class A00_principale
    ''' <summary>
    ''' Highest index of the per-file arrays; VB array bounds are inclusive, so each holds 51
    ''' entries, and a10_leggielencofile stops listing when incrIndice_ returns 0 for this limit.
    ''' </summary>
    Private Const A51_NROFILEMAX As Integer = 50
    ''' <summary>
    ''' Highest class index; a52_datimat therefore holds 31 entries, all created in a10_leggidati.
    ''' </summary>
    Private Const A51_NROCLASSIMAX As Integer = 30

    ''' <summary>
    ''' Set to 1 only after carica_c has written the handoff file, otherwise 0; FormClosing writes
    ''' this value to the confirmation file.
    ''' </summary>
    Private a55_accettato As Integer = 0
    ''' <summary>
    ''' Defaults used when the handoff file lacks mat_Kunitario or mat_gammaS; they fill the
    ''' controls the first time the panel is shown and stand in for data files without their own
    ''' values.
    ''' </summary>
    Private a55_ultimoKunitarioAccettato As Integer = 1
    Private a55_ultimoGammaSAccettato As Double = 1.15

    ''' <summary>
    ''' Number of data files found; the a52_fil_* arrays are meaningful only at indices 0 to
    ''' a52_fil_numero - 1.
    ''' </summary>
    Private a52_fil_numero As Integer
    Private a52_fil_nome(A51_NROFILEMAX) As String
    Private a52_fil_descriz_norma(A51_NROFILEMAX) As String
    Private a52_fil_url_titolo_norma(A51_NROFILEMAX) As String  'tag titolo url
    Private a52_fil_url_link_norma(A51_NROFILEMAX) As String   'tag link url
    Private a52_fil_norma(A51_NROFILEMAX) As String
    Private a52_fil_gammaS(A51_NROFILEMAX) As Double
    Private a52_fil_Kunitario(A51_NROFILEMAX) As Integer
    ''' <summary>
    ''' Class count read from mat_nroclassi of the open file; it limits how many a52_datimat entries
    ''' are listed.
    ''' </summary>
    Private a52_fil_nrocla As Integer
    ''' <summary>
    ''' Selected file and class indices; both are saved in the handoff file and restored from it at
    ''' the next start.
    ''' </summary>
    Private a52_punfil As Integer = 0
    Private a52_puncla As Integer = 0
    ''' <summary>
    ''' Class data of the open file, indexed by the class number found in each cla_ record; the
    ''' objects are reused across files, so only fields present in the newly read file are replaced.
    ''' </summary>
    Private a52_datimat(A51_NROCLASSIMAX) As A20_mat

    Private Sub A00_principale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim msg As String = ""
        Dim Ritorno As Integer

        ' The command line kept in DatiCnd drives the beta-test label, the default folders and the
        ' optional inifile entry below.
        DatiCnd = Command()
        betatest_c.Visible = parametricompilazione(parprote, pardebug, DatiCnd)

        ' A zero result from either setup call ends the program at once, before any folder or data
        ' file is touched.
        If gest.Gestionale.ge3_DefinisciGenerali("ARCHIVIO ACCIAI PER CA", "AE", "19") = 0 Then End
        gest.Gestionale.ge3_DefinisciCartelleDefault(DatiCnd, Ritorno)
        If Ritorno = 0 Then End

        Me.Text() = gest.Gestionale.ge3_intestazioneprogramma_(gest.Gestionale.ge2_dir.dirlav, "", False)

        ' The inifile value of the command line, empty when not given, is passed to the base
        ' settings.
        ArA56_impostazionibase(VarBan.VarieBanali.estraistringadiretto_(DatiCnd, "inifile", "", 0, 0))
        varieGest_cond.vg3_settaEditorStampe("")

        ' Order matters: a10_operazionipreliminari restores a52_punfil, a52_puncla and the last
        ' accepted values, which a10_leggidati then uses for defaults and the first panel.
        a10_operazionipreliminari()
        a10_leggidati()
    End Sub

    Private Sub A00_principale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including annulla_c and the window close box, so the file holds 0
        ' unless carica_c succeeded.
        My.Computer.FileSystem.WriteAllText(ArA54_dirCA & "\acc_mat_conferma.tmp ", CStr(a55_accettato) & "                                       [mat_accettato]", False, System.Text.Encoding.ASCII)
    End Sub

    Private Sub carica_c_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles carica_c.Click
        Dim sigmaY_A As Double
        Dim sigmaY_B As Double
        Dim EudyA As Double
        Dim EudyB As Double
        Dim Fy_studio As Double

        ' Same handoff file that a10_operazionipreliminari reads at start, so the indices saved
        ' here become the next preselection.
        Dim nomefile As String = ArA54_dirCA & "\" & ArA54_nomefilepassaggio
        Try
            Using scrivifile As New System.IO.StreamWriter(nomefile)
                scrivifile.WriteLine(varieGest_cond.vg4_salvaFilePrimaRiga_("ArchivioAcciai", "passaggio_dati", 0))

                ' Records are written as named values; at start a10_operazionipreliminari looks up
                ' mat_punfil, mat_puncla, mat_Kunitario and mat_gammaS by these names.
                SalvaDatoFile(scrivifile, a52_punfil, "mat_punfil", "")
                SalvaDatoFile(scrivifile, a52_puncla, "mat_puncla", "")

                SalvaDatoFile(scrivifile, a52_fil_nome(a52_punfil), "mat_nomefile", "")

                SalvaDatoFile(scrivifile, a52_fil_norma(a52_punfil), "mat_norma", "")

                SalvaDatoFile(scrivifile, a52_fil_descriz_norma(a52_punfil), "mat_descriz_norma", "")
                ' Gamma S and K unitario come from the controls, not the file arrays, so user
                ' edits are what get saved; a non-numeric gamma S text throws inside the Try and
                ' is reported as a write error, leaving the dialog open and not accepted.
                SalvaDatoFile(scrivifile, CDbl(gammaS_c.Text), "mat_gammaS", "")
                SalvaDatoFile(scrivifile, InteroDaBooleano_(CK_Kunitario_c.Checked), "mat_Kunitario", "")

                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).denominazione, "cla_denominazione", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).tipoferro, "cla_tipoferro", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).Es, "cla_Es", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).fyk, "cla_fyk", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).ftk, "cla_ftk", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).euk, "cla_euk", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).eudlim, "cla_eudlim", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).coefomog, "cla_coefomog", "")
                SalvaDatoFile(scrivifile, a52_datimat(a52_puncla).SammTA, "cla_SammTA", "")

                'le tre righe seguenti servono per gestire Kunitario dall'esterno
                EudyB = Round(Min(a52_datimat(a52_puncla).eudlim / 0.9, a52_datimat(a52_puncla).euk), 6)
                ' EudyB is the smaller of eudlim / 0.9 and euk, rounded to 6 decimals, and is
                ' saved as cal_euklim in both branches. Without K unitario, the straight line from
                ' (fyk/Es, fyk) to (euk, ftk) is evaluated at EudyB, and that stress over fyk,
                ' rounded to 4 decimals, is saved as cal_kappa; with K unitario, kappa is 1.
                If CK_Kunitario_c.Checked = False Then
                    ' Example: fyk 450, Es 200000, ftk 540, euk 0.075 and eudlim 0.0675 give
                    ' sigmaY_A 0.00225, EudyB = min(0.075, 0.075) = 0.075, EudyA = 90 / 0.07275 ≈
                    ' 1237.1 and Fy_studio ≈ 450 + 0.07275 × 1237.1 = 540, so kappa is 1.2. With
                    ' eudlim 0.01 instead, EudyB ≈ 0.011111 and kappa ≈ 1.0244.
                    sigmaY_A = a52_datimat(a52_puncla).fyk / a52_datimat(a52_puncla).Es
                    EudyA = (a52_datimat(a52_puncla).ftk - a52_datimat(a52_puncla).fyk) / (a52_datimat(a52_puncla).euk - sigmaY_A)
                    Fy_studio = a52_datimat(a52_puncla).fyk + (EudyB - sigmaY_A) * EudyA
                    sigmaY_B = Round(Fy_studio / a52_datimat(a52_puncla).fyk, 4)
                Else
                    sigmaY_B = 1
                End If
                ArchivioAcc.VarBan.VarieBanali.SalvaDatoFile(scrivifile, sigmaY_B, "cal_kappa", "")

                ArchivioAcc.VarBan.VarieBanali.SalvaDatoFile(scrivifile, EudyB, "cal_euklim", "")

                scrivifile.Close()
            End Using
        Catch ex As Exception
            ' On failure the dialog stays open and a55_accettato is not set.
            MsgBox("Errore in scrittura del file " & nomefile & Chr(13) & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, gest.Gestionale.ge2_TITOLOPROG)
            Exit Sub
        End Try
        ' This is reached only after the file was written, so the dialog closes as
        ' accepted.
        a55_accettato = 1
        Me.Close()
    End Sub

    Private Sub LB_nomiFile_c_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_nomiFile_c.SelectedIndexChanged
        ' a31_disattivaclick is 1 while the panel sets SelectedIndex itself; this guard keeps that
        ' change from starting another reload.
        If a31_disattivaclick = 1 Then Exit Sub
        ' A new file makes the old class index meaningless, so it restarts at 0; the panel then
        ' shows the file's own gamma S and K unitario, since primavolta defaults to 0.
        a52_punfil = LB_nomiFile_c.SelectedIndex
        a52_puncla = 0
        a10_pannellomateriali()
    End Sub

    Private Sub immagine_c_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles immagine_c.Click
        Dim msg As String = a52_fil_norma(a52_punfil) & " - " & a52_fil_descriz_norma(a52_punfil)

        'Prima controllo se esiste il file .JPG
        Dim nomefileImm As String = ArA54_dirCA & "\" & nomebase_(a52_fil_nome(a52_punfil), 0) & ".jpg"
        If Dir(nomefileImm) <> "" Then
            My.Forms.VM1_vis_immagini_cond.VM2_carica_da_file(nomefileImm, msg, -1, -1)
        Else  'Secondariamente controllo se esiste il file .PDF
            nomefileImm = ArA54_dirCA & "\" & nomebase_(a52_fil_nome(a52_punfil), 0) & ".pdf"
            If Dir(nomefileImm) <> "" Then
                ' A PDF goes to the system opener, xdg-open on Unix and EXPLORER.EXE elsewhere,
                ' with backslashes turned into the platform separator; the shell call does not
                ' wait, and nothing happens when neither file exists.
                Dim risultato As Integer = Shell(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "EXPLORER.EXE") & " """ & nomefileImm.Replace("\", IO.Path.DirectorySeparatorChar) & """", AppWinStyle.Hide, False, -1)
            End If
        End If
    End Sub

    Private Sub annulla_c_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles annulla_c.Click
        ' Cancel sets 0 so FormClosing records the choice as not accepted.
        a55_accettato = 0
        Me.Close()
    End Sub

    Private Sub LB_datimateriale_c_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_datimateriale_c.SelectedIndexChanged
        If a31_disattivaclick = 1 Then Exit Sub
        ' Only the index is kept here; the class data are taken from a52_datimat when carica_c
        ' writes the handoff file.
        a52_puncla = LB_datimateriale_c.SelectedIndex
    End Sub

    Sub a10_operazionipreliminari()
        Dim nomefile1 As String = ArA54_dirCA & "\" & ArA54_nomefilepassaggio
        Dim valoreLetto As String = ""

        ' A missing data folder ends the program, since every file this form uses lives there.
        If Dir(ArA54_dirCA, FileAttribute.Directory) = "" Then
            MsgBox("Cartella inesistente:" & Chr(13) & ArA54_dirCA, MsgBoxStyle.Information, gest.Gestionale.ge2_TITOLOPROG)
            End
        End If

        ' The confirmation file from a previous run is removed so only this session's FormClosing
        ' result can be found.
        If Dir(ArA54_dirCA & "\acc_mat_conferma.tmp ") <> "" Then My.Computer.FileSystem.DeleteFile(ArA54_dirCA & "\acc_mat_conferma.tmp ")

        ' Each record is optional: a missing one leaves the field's initial value, so a partial
        ' handoff file still restores what it has. Without the file, the first file and the first
        ' class are preselected.
        If Dir(nomefile1) <> "" Then
            Dim trovato As Boolean

            recordSeccoDaFile(nomefile1, valoreLetto, "mat_punfil", trovato, 1)
            If trovato = True Then a52_punfil = CInt(valoreLetto)
            recordSeccoDaFile(nomefile1, valoreLetto, "mat_puncla", trovato, 1)
            If trovato = True Then a52_puncla = CInt(valoreLetto)

            recordSeccoDaFile(nomefile1, valoreLetto, "mat_Kunitario", trovato, 1)
            If trovato = True Then a55_ultimoKunitarioAccettato = CInt(valoreLetto)

            recordSeccoDaFile(nomefile1, valoreLetto, "mat_gammaS", trovato, 1)
            If trovato = True Then a55_ultimoGammaSAccettato = CDbl(valoreLetto)

        Else
            a52_punfil = 0
            a52_puncla = 0

        End If
    End Sub

    Sub a10_leggidati()
        Dim ritorno As Integer
        Dim puncla As Integer
        Dim msg As String = ""
        Dim trovato As Boolean

        ' All 31 class objects are created once here; a10_leggidatmateriale only fills their
        ' fields afterwards.
        For puncla = 0 To A51_NROCLASSIMAX
            a52_datimat(puncla) = New A20_mat
        Next puncla

        a10_leggielencofile()
        ' With no data files the lists stay empty and no panel is built.
        If a52_fil_numero = 0 Then
            MsgBox("Non sono presenti file dati.", MsgBoxStyle.Information, gest.Gestionale.ge2_TITOLOPROG)
            Exit Sub
        End If
        LB_nomiFile_c.Items.Clear()
        For puncla = 0 To a52_fil_numero - 1
            LB_nomiFile_c.Items.Add(a52_fil_nome(puncla))
            ' Header records of every file are read up front so descriptions and defaults are
            ' ready when the user switches files; a ritorno of 0 from any read stops loading and
            ' leaves the file list partly filled.
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), a52_fil_descriz_norma(puncla), "mat_descriz_norma", False, ritorno)
            If ritorno = 0 Then Exit Sub
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), a52_fil_url_titolo_norma(puncla), "mat_url_titolo_norma", False, ritorno)
            If ritorno = 0 Then Exit Sub
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), a52_fil_url_link_norma(puncla), "mat_url_link_norma", False, ritorno)
            If ritorno = 0 Then Exit Sub
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), a52_fil_norma(puncla), "mat_norma", False, ritorno)
            If ritorno = 0 Then Exit Sub
            ' A missing gamma S or K unitario record leaves the last accepted value.
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), msg, "mat_gammaS", trovato, ritorno)
            If ritorno = 0 Then Exit Sub
            a52_fil_gammaS(puncla) = If(trovato, CDbl(msg), a55_ultimoGammaSAccettato)
            recordSeccoDaFile(ArA54_dirCA & "\" & a52_fil_nome(puncla), msg, "mat_Kunitario", trovato, ritorno)
            If ritorno = 0 Then Exit Sub
            a52_fil_Kunitario(puncla) = If(trovato, CInt(msg), a55_ultimoKunitarioAccettato)
            If a52_fil_url_titolo_norma(puncla) = "" Then a52_fil_url_titolo_norma(puncla) = "non_presente"
        Next puncla

        ' The restored file index may point past the files now present, for example after a file
        ' was removed; then the first file is used.
        If a52_punfil > a52_fil_numero - 1 Then a52_punfil = 0
        ' primavolta 1 makes the panel show the last accepted gamma S and K unitario instead of
        ' the file's stored values.
        a10_pannellomateriali(1, ritorno)
    End Sub

    Sub a10_leggielencofile()
        Dim nomef As String

        ' The count is rebuilt from zero on every call.
        a52_fil_numero = 0
        For Each nomef In My.Computer.FileSystem.GetFiles(ArA54_dirCA, FileIO.SearchOption.SearchTopLevelOnly, "acc_mat_*.dbs")
            ' Only names ending exactly in .dbs are kept; incrIndice_ advances a52_fil_numero, so
            ' the name is stored at the new count minus one.
            If nomef.Length > 6 AndAlso Strings.Right(nomef, 4) = ".dbs" Then
                If incrIndice_(a52_fil_numero, A51_NROFILEMAX, "numero file materiali", 1, 0) = 0 Then Exit Sub
                a52_fil_nome(a52_fil_numero - 1) = nomefilesenzapath_(nomef)
            End If
        Next nomef

    End Sub

    Sub a10_pannellomateriali(Optional ByVal primavolta As Integer = 0, Optional ByRef ritorno As Integer = 0)

        ' A read failure comes back as ritorno 0 and closes the form.
        a10_leggidatmateriale(ritorno)
        If ritorno = 0 Then Me.Close()

        ' Raised while controls are set, so the list handlers ignore these changes; it is lowered
        ' before the class panel, which raises it again itself.
        a31_disattivaclick = 1
        LB_nomiFile_c.SelectedIndex = a52_punfil

        descrizNorma_c.Text = a52_fil_descriz_norma(a52_punfil)
        urlnorma_c.Text = a52_fil_url_titolo_norma(a52_punfil)
        urlnorma_c.Tag = a52_fil_url_link_norma(a52_punfil)
        norma_c.Text = a52_fil_norma(a52_punfil)


        ' Only the first display uses the handoff values; later file changes show each file's
        ' stored values, which default to the last accepted ones when the file has none.
        If primavolta = 1 Then
            gammaS_c.Text = CStr(a55_ultimoGammaSAccettato)
            CK_Kunitario_c.Checked = BooleanoDaIntero_(a55_ultimoKunitarioAccettato)
        Else
            gammaS_c.Text = CStr(a52_fil_gammaS(a52_punfil))
            CK_Kunitario_c.Checked = BooleanoDaIntero_(a52_fil_Kunitario(a52_punfil))
        End If
        a31_disattivaclick = 0

        a10_pannellodatimateriale()

    End Sub


    Sub a10_pannellodatimateriale()
        Dim s As String
        Dim puncla As Integer
        Dim TF As String

        a31_disattivaclick = 1

        titolo_dati_materiali_c.Text() = "  |denominazione| tipo        | Es    | fyk  | ftk  | euk  |eudlim|C.omog|SammTA|"
        LB_datimateriale_c.Items.Clear()

        ' One row per class up to a52_fil_nrocla: the row number, then name and bar type padded to
        ' 13, where tipoferro 0 is liscio and any other value ad.migliorata, then Es, fyk, ftk,
        ' euk and eudlim (both multiplied by 100), coefomog and SammTA.
        For puncla = 0 To a52_fil_nrocla - 1
            s = frm.formatta.formatta2_(puncla + 1, "(FD_02)(NP_1)(SC_|)", 1)
            s = s & frm.formatta.testoformattato_(a52_datimat(puncla).denominazione, 13, 0, 1, "") & "|"
            If a52_datimat(puncla).tipoferro = 0 Then
                TF = "liscio"
            Else
                TF = "ad.migliorata"
            End If
            s = s & frm.formatta.testoformattato_(TF, 13, 0, 1, "") & "|"
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).Es, "(FD_07)(DV_00)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).fyk, "(FD_06)(DV_00)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).ftk, "(FD_06)(DV_00)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).euk * 100, "(FD_06)(DV_02)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).eudlim * 100, "(FD_06)(DV_02)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).coefomog, "(FD_06)(DV_01)(SC_|)(ZR_0)", 1)
            s = s & frm.formatta.formatta2_(a52_datimat(puncla).SammTA, "(FD_06)(DV_00)(SC_|)(ZR_0)", 1)
            LB_datimateriale_c.Items.Add(s)
        Next puncla

        ' A class index past the list falls back to 0, or to -1 when the list is empty; the empty
        ' case sets no selection and returns with clicks re-enabled.
        If a52_puncla > LB_datimateriale_c.Items.Count - 1 Then a52_puncla = Min(0, LB_datimateriale_c.Items.Count - 1)
        If LB_datimateriale_c.Items.Count = 0 Then
            a31_disattivaclick = 0
            Exit Sub
        End If
        LB_datimateriale_c.SelectedIndex = a52_puncla

        a31_disattivaclick = 0

    End Sub

    Sub a10_leggidatmateriale(ByRef ritorno As Integer)
        Dim stringalettaInput As String = ""
        ' Reads the file selected by a52_punfil into a52_datimat and a52_fil_nrocla.
        Dim nomefile1 As String = ArA54_dirCA & "\" & a52_fil_nome(a52_punfil)
        Dim valoreLetto As String = ""
        Dim valoreLettoN As String = ""
        Dim puntcodlett(2) As Integer
        Dim Lista(30) As String

        ' ritorno starts at 1 and drops to 0 only when opening or reading the file throws.
        ritorno = 1

        Try
            Using leggifile As New StreamReader(nomefile1)
                ' The loop ends once ReadLine has returned Nothing at end of file; each line is
                ' tried against mat_nroclassi first, then each cla_ record in turn, and a line
                ' matching none is ignored.
                Do While Not (stringalettaInput Is Nothing)
                    stringalettaInput = leggifile.ReadLine()
                    If recordfiledatAssegna_(stringalettaInput, a52_fil_nrocla, "mat_nroclassi") = 1 Then
                    ElseIf recordfiledati(stringalettaInput, "cla_denominazione", valoreLetto, puntcodlett) = 1 Then
                        ' puntcodlett(0), filled by recordfiledati, is the index of the class the
                        ' record belongs to and is used directly into a52_datimat.
                        a52_datimat(puntcodlett(0)).denominazione = valoreLetto
                    ElseIf recordfiledati(stringalettaInput, "cla_tipoferro", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).tipoferro = CInt(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_Es", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).Es = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_fyk", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).fyk = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_ftk", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).ftk = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_euk", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).euk = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_eudlim", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).eudlim = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_coefomog", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).coefomog = CDbl(valoreLetto)
                    ElseIf recordfiledati(stringalettaInput, "cla_SammTA", valoreLetto, puntcodlett) = 1 Then
                        a52_datimat(puntcodlett(0)).SammTA = CDbl(valoreLetto)
                    End If
                Loop
                leggifile.Close()
            End Using
        Catch ex As Exception
            MsgBox("Errore in lettura del file " & nomefile1 & Chr(13) & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, gest.Gestionale.ge2_TITOLOPROG)
            ritorno = 0
        End Try
    End Sub

End Class
