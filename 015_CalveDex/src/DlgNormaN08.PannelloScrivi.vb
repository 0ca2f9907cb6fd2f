' Fills the dialog's controls from the shared g_db store for record index db1 (default 1), copying
' stored integers into combo indexes and checkboxes, numbers into text boxes and a loss grid.
' m_DisattivaEvento stays True for the whole write, through the later PannelloDipendenzeFisse
' call, and is cleared only at the end.
Partial Public Class DlgNormaN08
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Display scale for stored fractions: a stored 0.0003 shows as 0.03. It applies only to epsCS,
    ''' the grid columns and RckMol.
    ''' </summary>
    Private Const MOLEPS As Double = 100

    ''' <summary>
    ''' Aggiorna il Pannello con i dati
    ''' </summary>
    Private Sub PannelloScrivi(Optional ByVal db1 As Integer = 1)

        ' Disattiva il Lancio di eventi
        m_DisattivaEvento = True

        ' The stored integer is used as the combo index as is; a value outside the item range
        ' makes the SelectedIndex setter throw ArgumentOutOfRangeException.
        c_ambiente.SelectedIndex = g_db.nr2_N08_ambiente(db1)
        c_parzializzazione.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_parzializzazione(db1))
        c_perditeCome.SelectedIndex = g_db.sp2_perdite(db1)
        ' The Double-to-Text assignment uses VB implicit conversion, so the text follows the
        ' current culture's number format.
        c_epsCS.Text = g_db.pe2_epsCS(db1) * MOLEPS
        c_fiFluage.Text = g_db.pe2_fiFluage(db1)
        ' Only exactly 1 checks the box; 0, 2 or any other value unchecks it.
        If g_db.pe2_classecavi(db1) = 1 Then
            c_classecavi2.Checked = True
        Else
            c_classecavi2.Checked = False
        End If
        ' The second index picks the cable class: 0 feeds the class-1 box and 1 feeds the class-2
        ' box.
        c_ro1000_cl1.Text = g_db.pe2_ro1000(db1, 0)
        c_ro1000_cl2.Text = g_db.pe2_ro1000(db1, 1)
        c_ril_coefRid.Text = g_db.pe2_ril_coefRid(db1)
        If g_db.pe2_attivaRiduzEC2(db1) = 1 Then
            c_attivaRiduzEC2.Checked = True
        Else
            c_attivaRiduzEC2.Checked = False
        End If
        ' Griglia
        For iRig As Integer = 0 To g_db.sp2_numero - 1
            ' Runs rows 0 to sp2_numero - 1, so nothing is written when sp2_numero is 0. Columns 0
            ' to 3 come from the stored shrinkage, creep, relaxation and total values.
            c_CtrGriPerdite.GriValoreNumero(iRig, 0) = g_db.sp2_ritiro(db1, iRig) * MOLEPS
            c_CtrGriPerdite.GriValoreNumero(iRig, 1) = g_db.sp2_fluage(db1, iRig) * MOLEPS
            c_CtrGriPerdite.GriValoreNumero(iRig, 2) = g_db.sp2_rilass(db1, iRig) * MOLEPS
            c_CtrGriPerdite.GriValoreNumero(iRig, 3) = g_db.sp2_pertot(db1, iRig) * MOLEPS
            ' Column 4 depends only on the row index, not on db1.
            c_CtrGriPerdite.GriValoreNumero(iRig, 4) = pe3_MoltiplPerditeAutomatico_(iRig) * MOLEPS
        Next
        ' TRAVE GOBBA 2
        If g_db.tg2_tetavariabile(db1) = 1 Then
            ck_tg2_tetavariabile.Checked = True
        Else
            ck_tg2_tetavariabile.Checked = False
        End If
        tb_tg2_Mz_trasl_tetafis.Text = g_db.tg2_Mz_trasl_tetafis(db1)
        tb_tg2_Mz_trasl_tetavar.Text = g_db.tg2_Mz_trasl_tetavar(db1)
        tb_tg2_tetamax.Text = g_db.tg2_tetamax(db1)
        tb_tg2_scabrezza_c.Text = g_db.tg2_scabrezza_c(db1)
        tb_tg2_scabrezza_mu.Text = g_db.tg2_scabrezza_mu(db1)

        c_clsget_classe.SelectedIndex = g_db.nr2_N08_ClG_Classe(db1)
        c_clstra_classe.SelectedIndex = g_db.nr2_N08_ClT_Classe(db1)
        c_clstra_gc.Text = g_db.nr2_N08_ClT_Gammac(db1)
        c_clstra_SpeMin5cm.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_SpeMin5cm(db1))
        c_clstra_Ecome.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_clT_Ecome(db1))
        c_clstra_Eute.Text = g_db.nr2_N08_clT_Eute(db1)
        c_rckvariabile.Checked = vb1_booleanoDaIntero_(g_db.nr2_RckRid(db1))
        ' Scaled by MOLEPS like epsCS.
        c_rckmol.Text = g_db.nr2_RckMol(db1) * MOLEPS
        c_clstra_EtaglioCome.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_clT_EtaglioCome(db1))
        c_clstra_EtaglioUte.Text = g_db.nr2_N08_clT_EtaglioUte(db1)
        c_fer_tip.SelectedIndex = g_db.nr2_N08_Fer_Tipo(db1)
        c_fer_gs.Text = g_db.nr2_N08_Fer_AGammas(db1)
        c_fer_nute.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_Fer_UsaN(db1))
        c_fer_omogen.Text = g_db.nr2_N08_Fer_Omogen(db1)
        c_cav_tip.SelectedIndex = g_db.nr2_N08_Cav_Tipo(db1)
        c_cav_gs.Text = g_db.nr2_N08_Cav_Gammas(db1)
        c_cav_moltDc.Text = g_db.nr2_N08_Cav_moltDc(db1)
        c_cav_fptk.Text = g_db.nr2_N08_Cav_fptk(db1)
        c_cav_fyk.Text = g_db.nr2_N08_Cav_fyk(db1)
        c_cav_incl.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_Cav_DiaIncl(db1))
        c_cav_usaSvr.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_Cav_usaSvr(db1))
        c_anc_automatico.Checked = vb1_booleanoDaIntero_(g_db.nr2_N08_Anc_automatico(db1))
        c_coprsup.Text = g_db.nr2_N08_coprsup(db1)
        c_coprinf.Text = g_db.nr2_N08_coprinf(db1)

        ' Dipendenze
        Call PannelloDipendenzeFisse()

        ' Attiva il Lancio di eventi
        m_DisattivaEvento = False

    End Sub

End Class
