' Event handlers of the DlgNormaN08 form copy what the user picks or types into the shared g_db
' store, always into slot 1 of its arrays, and then call PannelloDipendenzeFisse so dependent
' controls follow the change. Each combo or check box handler first tests m_DisattivaEvento, so
' code that fills controls can set that flag and stop its own changes from being written back.
' Text boxes do not write directly: KeyDown goes through TbKeyDown and LostFocus goes to TbValuta
' with a numeric code. One button runs an external archive program and waits for it, then reads
' its passing file and loads the chosen steel into g_db.
Imports MideVan

Partial Public Class DlgNormaN08
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the external accessory archive and blocks until it closes. It then reads the selection
    ''' the archive left behind, copies that steel's properties into slot 1 and updates the type, k
    ''' and homogenization controls. All of this must happen in that order, because the data exists
    ''' only after the archive has exited.
    ''' </summary>
    Private Sub archivioAcc_c_Click(sender As System.Object, e As EventArgs) Handles archivioAcc_c.Click

        'ArchivioAccessori
        Dim riga_cmd As String = "|diroot=" & g_dp.DirRoot & "|dachi=calvedex|inifile=" & g_dp.IniFile & "|"
        ' Using disposes the Process object after the wait, even if Start throws because the
        ' executable is missing.
        Using ArAcc As New System.Diagnostics.Process

            With ArAcc
                ' Joined by Path.Combine: the runtime takes the started program's own folder (where it
                ' finds p_gest) from this path, and under Mono "\" is no separator there.
                .StartInfo.FileName = IO.Path.Combine(g_dp.DirProgra, "ArchivioAcc.exe")
                .StartInfo.Arguments = riga_cmd
                .Start()
                ' WaitForExit blocks the UI thread, so the form does not respond while the archive
                ' is open. The reads below depend on this wait, because otherwise they would run
                ' before the archive had written anything.
                .WaitForExit()
            End With
        End Using

        ' The base settings are loaded from the same ini file passed to the archive, before the
        ' passing file is read.
        ArA56_impostazionibase(g_dp.IniFile)
        Dim com As Integer
        ArA56_letturafiledipassaggio(com)
        ' com is checked after the passing-file read. When it is 0, the handler returns before
        ' anything in g_db or the form is touched, so cancelling the archive leaves the current
        ' steel unchanged.
        If com = 0 Then Exit Sub
        ' The archive's class and material values overwrite the steel fields of slot 1 one by one.
        ' Any steel field not listed here keeps its previous value.
        g_db.nr2_N08_fer_ADes(1) = ArA54_cla_denominazione
        g_db.nr2_N08_Fer_Afyk(1) = ArA54_cla_fyk
        g_db.nr2_N08_Fer_AEs(1) = ArA54_cla_Es
        g_db.nr2_N08_Fer_Aeuk(1) = ArA54_cal_euklim
        g_db.nr2_N08_Fer_AGammas(1) = ArA54_mat_gammaS
        g_db.nr2_N08_Fer_Omogen(1) = ArA54_cla_coefomog
        ' Kappa is a two-dimensional array, and only the element at second index 2 is replaced.
        g_db.nr2_N08_Fer_Kappa(1, 2) = ArA54_cal_kappa
        ' The type is forced to Altro so that the steel is no longer tied to a predefined type
        ' from the combo.
        g_db.nr2_N08_Fer_Tipo(1) = TipoFerri_N08.Altro

        ' The flag is raised before the controls are set, so c_fer_tip_SelectedIndexChanged
        ' returns at once instead of writing the type back and refreshing a second time.
        m_DisattivaEvento = True

        ' The stored type code is used directly as the combo index, so the value of
        ' TipoFerri_N08.Altro must be a valid position in c_fer_tip's item list.
        Me.c_fer_tip.SelectedIndex = g_db.nr2_N08_Fer_Tipo(1)
        ' Only the k and homogenization boxes are written here. The other steel boxes are not set
        ' by this handler.
        Me.c_fer_k.Text = CStr(g_db.nr2_N08_Fer_Kappa(1, 2))
        Me.c_fer_omogen.Text = CStr(g_db.nr2_N08_Fer_Omogen(1))

        ' The flag is lowered before the refresh, so a single PannelloDipendenzeFisse call
        ' reflects all of the new steel data at once.
        m_DisattivaEvento = False
        PannelloDipendenzeFisse()
    End Sub

    ''' <summary>
    ''' Fills DlgImmagini's settings (caption, an active flag and a file name) before showing it,
    ''' because the dialog can only read them once it opens.
    ''' </summary>
    Private Sub aiuto_tabClassi_c_Click(sender As System.Object, e As System.EventArgs) Handles aiuto_tabClassi_c.Click
        DlgImmagini.Im2_form_imm_formtext = "EC2 - [8.10.2] - Figura 8.17"
        DlgImmagini.Im2_form_imm_PBattivo = 1
        DlgImmagini.Im2_form_imm_nomfil = ""

        ' ShowDialog is modal, so this form waits until the image window is closed.
        DlgImmagini.ShowDialog()
    End Sub
    ''' <summary>
    ''' Every combo handler follows the same pattern: return when m_DisattivaEvento is set, store
    ''' SelectedIndex as the code in slot 1, then refresh. The item order in each combo therefore
    ''' defines the stored codes.
    ''' </summary>
    Private Sub c_ambiente_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_ambiente.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        ' SelectedIndex is stored as it is, so a combo with no selection writes -1 into g_db.
        g_db.nr2_N08_ambiente(1) = Me.c_ambiente.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_clstra_SpeMin5cm_CheckedChanged(sender As System.Object, e As System.EventArgs) _
             Handles c_clstra_SpeMin5cm.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        ' The Checked state is turned into an integer by Pino.vb1_interoDaBooleano_, because the
        ' g_db flags are integers rather than Booleans.
        g_db.nr2_N08_SpeMin5cm(1) = Pino.vb1_interoDaBooleano_(Me.c_clstra_SpeMin5cm.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_fer_tip_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_fer_tip.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Fer_Tipo(1) = Me.c_fer_tip.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_cav_incl_CheckedChanged(sender As System.Object, e As System.EventArgs) _
            Handles c_cav_incl.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Cav_DiaIncl(1) = Pino.vb1_interoDaBooleano_(Me.c_cav_incl.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_anc_automatico_CheckedChanged(sender As System.Object, e As System.EventArgs) _
            Handles c_anc_automatico.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Anc_automatico(1) = Pino.vb1_interoDaBooleano_(Me.c_anc_automatico.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_cav_tip_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_cav_tip.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Cav_Tipo(1) = Me.c_cav_tip.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_perditeCome_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_perditeCome.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        ' This combo writes to sp2_perdite, not to the nr2_N08 group used by the neighbouring
        ' handlers.
        g_db.sp2_perdite(1) = Me.c_perditeCome.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub


    ''' <summary>
    ''' Runs on any edit in the losses grid and rewrites every row of all four loss arrays from the
    ''' grid, not just the cell that changed. It neither checks m_DisattivaEvento nor calls
    ''' PannelloDipendenzeFisse.
    ''' </summary>
    Private Sub c_CtrGriPerdite_ISGriTextChanged(sender As Object, e As CtrGriStringhe.ISGriIndexEventArgs) _
                             Handles c_CtrGriPerdite.ISGriTextChanged
        Dim k As Integer
        ' The rows run from 0 to sp2_numero - 1. With sp2_numero at 0 the loop does nothing, and
        ' the grid must hold at least sp2_numero rows.
        For k = 0 To g_db.sp2_numero - 1
            ' Grid columns 0 to 3 map to ritiro, fluage, rilass and pertot. Each cell value is
            ' divided by MOLEPS before it is stored, so a cell showing 2 is saved as 2 / MOLEPS.
            g_db.sp2_ritiro(1, k) = c_CtrGriPerdite.GriValoreNumero(k, 0) / MOLEPS
            g_db.sp2_fluage(1, k) = c_CtrGriPerdite.GriValoreNumero(k, 1) / MOLEPS
            g_db.sp2_rilass(1, k) = c_CtrGriPerdite.GriValoreNumero(k, 2) / MOLEPS
            g_db.sp2_pertot(1, k) = c_CtrGriPerdite.GriValoreNumero(k, 3) / MOLEPS
        Next k

    End Sub

    Private Sub c_CtrGriPerdite_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) _
                Handles c_CtrGriPerdite.ISGriTextChanging
        ' Setting ConsentiModifica to True on every edit accepts all input, so this grid applies
        ' no validation here.
        e.ConsentiModifica = True
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it only runs if it is attached with AddHandler.
    ''' </summary>
    Private Sub c_CtrGriRck_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs)
        e.ConsentiModifica = True
    End Sub

    Private Sub c_clstra_Ecome_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                                  Handles c_clstra_Ecome.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_clT_Ecome(1) = Pino.vb1_interoDaBooleano_(Me.c_clstra_Ecome.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_rckvariabile_CheckedChanged_1(sender As Object, e As System.EventArgs) Handles c_rckvariabile.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_RckRid(1) = Pino.vb1_interoDaBooleano_(Me.c_rckvariabile.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_clstra_EtaglioCome_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                                Handles c_clstra_EtaglioCome.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_clT_EtaglioCome(1) = Pino.vb1_interoDaBooleano_(Me.c_clstra_EtaglioCome.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_fer_nute_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_fer_nute.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Fer_UsaN(1) = Pino.vb1_interoDaBooleano_(Me.c_fer_nute.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_parzializzazione_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_parzializzazione.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_parzializzazione(1) = Pino.vb1_interoDaBooleano_(Me.c_parzializzazione.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_clstra_classe_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_clstra_classe.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_ClT_Classe(1) = Me.c_clstra_classe.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_clsget_classe_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_clsget_classe.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_ClG_Classe(1) = Me.c_clsget_classe.SelectedIndex
        Me.PannelloDipendenzeFisse()
    End Sub

#Region "CAVI"

    Private Sub c_cav_usaSvr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_cav_usaSvr.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub
        g_db.nr2_N08_Cav_usaSvr(1) = Pino.vb1_interoDaBooleano_(Me.c_cav_usaSvr.Checked)
        Me.PannelloDipendenzeFisse()
    End Sub

    Private Sub c_classecavi2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_classecavi2.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub

        ' Unlike the handlers that use vb1_interoDaBooleano_, this one stores 1 for checked and 0
        ' for unchecked explicitly.
        If Me.c_classecavi2.Checked = True Then
            g_db.pe2_classecavi(1) = 1
        Else
            g_db.pe2_classecavi(1) = 0
        End If
        Me.PannelloDipendenzeFisse()
    End Sub


    Private Sub ck_tg2_tetavariabile_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ck_tg2_tetavariabile.CheckedChanged

        If Me.m_DisattivaEvento Then Exit Sub

        ' Stores 1 or 0 explicitly for tetavariabile, then refreshes the panel.
        If Me.ck_tg2_tetavariabile.Checked = True Then
            g_db.tg2_tetavariabile(1) = 1
        Else
            g_db.tg2_tetavariabile(1) = 0
        End If
        Me.PannelloDipendenzeFisse()

    End Sub

#End Region

#Region "CALCESTRUZZO PER  CEMENTO ARMATO"

    Private Sub c_attivaRiduzEC2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_attivaRiduzEC2.CheckedChanged
        If Me.m_DisattivaEvento Then Exit Sub

        ' The reduction switch is stored explicitly as 1 or 0 in pe2_attivaRiduzEC2.
        If Me.c_attivaRiduzEC2.Checked = True Then
            g_db.pe2_attivaRiduzEC2(1) = 1
        Else
            g_db.pe2_attivaRiduzEC2(1) = 0
        End If
        Me.PannelloDipendenzeFisse()

    End Sub

#End Region

    ''' <summary>
    ''' Each text box has a pair of handlers: KeyDown goes to TbKeyDown, which reacts only to Escape
    ''' and Return, and LostFocus calls TbValuta. This keeps all parsing and storing of typed values
    ''' in TbValuta.
    ''' </summary>
    Private Sub c_clstra_gc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_gc.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_gc_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_gc.LostFocus
        ' Leaving a box passes code -1, which is different from the codes Escape (0) and Return
        ' (1) pass through TbKeyDown.
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_des_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_des.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_des_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_des.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_fck_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_fck.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_fck_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_fck.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_ec2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_ec2.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_ec2_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_ec2.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_ecu_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_ecu.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_ecu_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_ecu.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_acc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_acc.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_acc_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_acc.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_rckmol_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_rckmol.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_rckmol_LostFocus(sender As Object, e As System.EventArgs) Handles c_rckmol.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_gc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_gc.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_gc_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_gc.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_des_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_des.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_des_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_des.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_fck_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_fck.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_fck_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_fck.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_ec2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_ec2.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_ec2_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_ec2.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_ecu_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_ecu.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_ecu_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_ecu.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clsget_acc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clsget_acc.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clsget_acc_LostFocus(sender As Object, e As System.EventArgs) Handles c_clsget_acc.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_k_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_k.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_k_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_k.LostFocus
        ' c_fer_k is the only box that passes code 2 to TbValuta when it loses focus. Every other
        ' box passes -1.
        TbValuta(CType(sender, System.Windows.Forms.TextBox), 2)
    End Sub

    Private Sub c_fer_des_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_des.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_des_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_des.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_E_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_E.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_E_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_E.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_fyk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_fyk.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_fyk_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_fyk.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_gs_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_gs.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_gs_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_gs.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_euk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_euk.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_euk_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_euk.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fer_omogen_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fer_omogen.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fer_omogen_LostFocus(sender As Object, e As System.EventArgs) Handles c_fer_omogen.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_cav_gs_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_cav_gs.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_cav_gs_LostFocus(sender As Object, e As System.EventArgs) Handles c_cav_gs.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_cav_fptk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_cav_fptk.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_cav_fptk_LostFocus(sender As Object, e As System.EventArgs) Handles c_cav_fptk.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_cav_fyk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_cav_fyk.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_cav_fyk_LostFocus(sender As Object, e As System.EventArgs) Handles c_cav_fyk.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_coprsup_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_coprsup.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_coprsup_LostFocus(sender As Object, e As System.EventArgs) Handles c_coprsup.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_coprinf_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_coprinf.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_coprinf_LostFocus(sender As Object, e As System.EventArgs) Handles c_coprinf.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_epsCS_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_epsCS.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_epsCS_LostFocus(sender As Object, e As System.EventArgs) Handles c_epsCS.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_fiFluage_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_fiFluage.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_fiFluage_LostFocus(sender As Object, e As System.EventArgs) Handles c_fiFluage.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_cadRilas_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_cadRilas.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_cadRilas_LostFocus(sender As Object, e As System.EventArgs) Handles c_cadRilas.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_ro1000_cl1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_ro1000_cl1.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_ro1000_cl1_LostFocus(sender As Object, e As System.EventArgs) Handles c_ro1000_cl1.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_ro1000_cl2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_ro1000_cl2.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_ro1000_cl2_LostFocus(sender As Object, e As System.EventArgs) Handles c_ro1000_cl2.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_ril_coefRid_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_ril_coefRid.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_ril_coefRid_LostFocus(sender As Object, e As System.EventArgs) Handles c_ril_coefRid.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub tb_tg2_Mz_trasl_tetafis_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tb_tg2_Mz_trasl_tetafis.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub tb_tg2_Mz_trasl_tetafis_LostFocus(sender As Object, e As System.EventArgs) Handles tb_tg2_Mz_trasl_tetafis.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub tb_tg2_tetamax_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tb_tg2_tetamax.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub tb_tg2_tetamax_LostFocus(sender As Object, e As System.EventArgs) Handles tb_tg2_tetamax.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub tb_tg2_Mz_trasl_tetavar_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tb_tg2_Mz_trasl_tetavar.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub tb_tg2_Mz_trasl_tetavar_LostFocus(sender As Object, e As System.EventArgs) Handles tb_tg2_Mz_trasl_tetavar.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub tb_tg2_scabrezza_c_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tb_tg2_scabrezza_c.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub tb_tg2_scabrezza_c_LostFocus(sender As Object, e As System.EventArgs) Handles tb_tg2_scabrezza_c.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub tb_tg2_scabrezza_mu_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tb_tg2_scabrezza_mu.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub tb_tg2_scabrezza_mu_LostFocus(sender As Object, e As System.EventArgs) Handles tb_tg2_scabrezza_mu.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_Eute_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_Eute.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_Eute_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_Eute.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_clstra_EtaglioUte_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_clstra_EtaglioUte.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_clstra_EtaglioUte_LostFocus(sender As Object, e As System.EventArgs) Handles c_clstra_EtaglioUte.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    Private Sub c_cav_moltDc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles c_cav_moltDc.KeyDown
        TbKeyDown(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub
    Private Sub c_cav_moltDc_LostFocus(sender As Object, e As System.EventArgs) Handles c_cav_moltDc.LostFocus
        TbValuta(CType(sender, System.Windows.Forms.TextBox), -1)
    End Sub

    ''' <summary>
    ''' Escape calls TbValuta with 0 and Return calls it with 1; every other key is ignored and
    ''' reaches the text box as usual. It is Public, so other code can send a key to it on any text
    ''' box.
    ''' </summary>
    Public Sub TbKeyDown(Tb As System.Windows.Forms.TextBox, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            TbValuta(Tb, 0)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Return Then
            TbValuta(Tb, 1)
        End If
    End Sub

End Class
