' Fills and refreshes a material-properties dialog for concrete, steel bars, prestressing cables
' and anchorage. The constructor calls copiaDatabaseMateriali(0, 1) before building the panel, and
' OK calls it with (1, 0). Cancel and Reset never make that second call, so edits made on set 1
' reach set 0 only through OK. PannelloDipendenzeFisse recomputes every derived value and the
' enabled and read-only state from set 1 of g_db and the current checkboxes and combos. The three
' copy buttons store the computed values as custom ones, then call it again. While controls are
' written by code, m_DisattivaEvento is raised so those writes are treated as programmatic.
Imports MideVan.CtrGriStringhe
Partial Public Class DlgNormaN08
    Inherits System.Windows.Forms.Form
#Region "Variabili"

#End Region
#Region "InitPannello"
    ''' <summary>
    ''' Rebuilds every derived field and control state from g_db set 1. It can be called again at
    ''' any time after an input changes, because it only reads the data and writes to controls.
    ''' </summary>
    Public Sub PannelloDipendenzeFisse()
        Dim leccolo As Boolean
        Dim OldCanc As Boolean
        Dim resistenza As Double
        Dim cosa As Double
        Dim sigmaMax As Double
        Dim spe5cm As Integer
        ' Becomes 1 when the minimum-thickness box is checked. It is passed only to the concrete
        ' compression labels, where it adds the "0.8*" prefix.
        spe5cm = vb1_interoDaBooleano_(c_clstra_SpeMin5cm.Checked)

        ' Saves the old flag and restores it at the end instead of forcing False, so a call made
        ' while the flag is already raised leaves it raised.
        OldCanc = m_DisattivaEvento
        m_DisattivaEvento = True

        ' Class numbers up to 16 lock the basic fields and allow copying them. Class 17, which the
        ' copy button writes, unlocks them and disables the copy button.
        If (g_db.nr2_N08_ClT_Classe(1) <= 16) Then 'Classi Standard
            leccolo = True
        Else
            leccolo = False
        End If
        c_clstra_des.ReadOnly = leccolo
        c_clstra_fck.ReadOnly = leccolo
        c_clstra_ec2.ReadOnly = leccolo
        c_clstra_ecu.ReadOnly = leccolo
        c_clstra_acc.ReadOnly = leccolo
        copiaCls_c.Enabled = leccolo
        ' The -1 first argument is replaced by sp3_stepDiTaglio_ further down for the boxes that
        ' show the value at that step.
        c_clstra_rck.Text = Math.Round(nr3_N08_clT_rck_(-1, 1), 2)     'Rck
        c_clstra_des.Text = nr3_N08_clT_des_(1)                        'des
        c_clstra_fck.Text = Math.Round(nr3_N08_clT_fck_(-1, 1), 2)     'fck
        c_clstra_acc.Text = nr3_N08_clT_acc_(1)                'accio 4.1.6120
        '4.1.2.1.1 FORMULE 
        c_clstra_fcd.Text = Math.Round(nr3_N08_clT_fcd_(-1, 1), 2) 'Fcd
        c_clstra_fcm.Text = Math.Round(nr3_N08_clT_fcm_(-1, 1), 2) 'fcm 4.1.2.1.1.2
        c_clstra_fctm.Text = Math.Round(nr3_N08_clT_fctm_(-1, 1), 2) 'Fctm 4.1.2.1.1.2
        c_clstra_fctk.Text = Math.Round(nr3_N08_clT_fctk_(-1, 1), 2) 'Fctk 4.1.2.1.1.2
        c_clstra_fctd.Text = Math.Round(nr3_N08_clT_fctd_(-1, 1), 2) 'Fctd 4.1.2.1.1.2
        c_clstra_stff.Text = Math.Round(nr3_N08_clT_stff_(-1, 1), 2) 'Stff 4.1.2.1.1.2
        If (c_clstra_Ecome.Checked) Then
            c_clstra_Eute.Enabled = True
            c_clstra_Eauto.Enabled = False
        Else
            c_clstra_Eute.Enabled = False
            c_clstra_Eauto.Enabled = True
        End If
        ' Strains are scaled by MOLEPS and rounded to 4 decimals for display only. The copy button
        ' stores the unscaled function results.
        c_clstra_ec2.Text = Math.Round(nr3_N08_clT_ec2_(1) * MOLEPS, 4)
        c_clstra_ecu.Text = Math.Round(nr3_N08_clT_ecu_(1) * MOLEPS, 4)
        c_clstra_Eauto.Text = Math.Round(nr3_N08_ClT_Ecm_(-1, 1, 1), 1)
        ' resistenza is handed to the stress function and then to the label builder, so each label
        ' line must stay right after its value line.
        c_cls_EseRaraComp_Sc.Text = Math.Round(nr3_N08_clT_EseRaraComp_Sc_(-1, 1, resistenza, 1), 2)
        c_labelcls_EseRaraComp_Sc.Text = DescrizioneSigmaMax_(0, resistenza, spe5cm)
        c_cls_EseQPComp_Sc.Text = Math.Round(nr3_N08_clT_EseQPComp_Sc_(-1, 1, resistenza), 2)
        c_labelcls_EseQPComp_Sc.Text = DescrizioneSigmaMax_(1, resistenza, spe5cm)

        ' Same class rule as above, for the second concrete.
        If (g_db.nr2_N08_ClG_Classe(1) <= 16) Then
            leccolo = True
        Else
            leccolo = False
        End If
        c_clsget_des.ReadOnly = leccolo
        c_clsget_gc.ReadOnly = leccolo
        c_clsget_fck.ReadOnly = leccolo
        c_clsget_ec2.ReadOnly = leccolo
        c_clsget_ecu.ReadOnly = leccolo
        c_clsget_acc.ReadOnly = leccolo
        copiaClG_c.Enabled = leccolo
        'Cls_rigido
        '4.1.2.1.1.3 CTRESISTENZA COMPRESSIONE
        c_clsget_rck.Text = Math.Round(nr3_N08_clG_rck_(1), 2)      'rck
        c_clsget_gc.Text = Math.Round(nr3_N08_clG_gammac_(1), 2)     'gammaC 4.1.2.1.1.3
        c_clsget_des.Text = nr3_N08_clG_des_(1)                        'des

        c_clsget_acc.Text = nr3_N08_clG_acc_(1)                'accio 4.1.6120
        '4.1.2.1.1.3 FORMULE 
        c_clsget_ec2.Text = Math.Round(nr3_N08_clG_ec2_(1) * MOLEPS, 4)
        c_clsget_ecu.Text = Math.Round(nr3_N08_clG_ecu_(1) * MOLEPS, 4)
        c_ClG_EseRaraComp_Sc.Text = Math.Round(nr3_N08_clG_EseRaraComp_Sc_(1, resistenza), 2)
        ' spe5cm is not passed here, so these labels never get the "0.8*" prefix.
        c_labelClG_EseRaraComp_Sc.Text = DescrizioneSigmaMax_(0, resistenza)
        c_ClG_EseQPComp_Sc.Text = Math.Round(nr3_N08_clG_EseQPComp_Sc_(1, resistenza), 2)
        c_labelClG_EseQPComp_Sc.Text = DescrizioneSigmaMax_(1, resistenza)
        '4.1.2.1.1.3 fine

        '4.1.2.1 FORMULE
        '4.1.2.1.1.5 RESISTENZE 
        c_clsget_E.Text = Math.Round(nr3_N08_ClG_Ecm_(1), 1)          'Ecm
        c_clsget_fck.Text = Math.Round(nr3_N08_clG_fck_(1), 2)       'Fck
        c_clsget_fcd.Text = Math.Round(nr3_N08_clG_fcd_(1), 2)       'Fcd
        '4.1.2.1.1.7 trazione
        c_clsget_fctm.Text = Math.Round(nr3_N08_clG_fctm_(1), 2)     'fctm
        c_clsget_fctk.Text = Math.Round(nr3_N08_clG_fctk_(1), 2)     'fctk
        c_clsget_fctd.Text = Math.Round(nr3_N08_clG_fctd_(1), 2)     'fctd

        ' GRsigAmmInfinita (999999) means that no tensile limit applies. The box then shows "---", and
        ' DescrizioneSigmaMax_ checks the same number to write "(NO limite)". Both places must use
        ' the same value.
        resistenza = nr3_N08_clT_fesFreqTraz_Sc_(-1, 1)
        If (resistenza = GRsigAmmInfinita) Then
            c_cls_fesFreqTraz_Sc.Text = "---"
        Else
            c_cls_fesFreqTraz_Sc.Text = Math.Round(resistenza, 2)
        End If
        c_labelcls_fesFreqTraz_Sc.Text = DescrizioneSigmaMax_(5, resistenza)

        resistenza = nr3_N08_clT_fesQpTraz_Sc_(1)
        If (resistenza = GRsigAmmInfinita) Then
            c_cls_fesQPTraz_Sc.Text = "---"
        Else
            c_cls_fesQPTraz_Sc.Text = Math.Round(resistenza, 2)
        End If
        c_labelcls_fesQPTraz_Sc.Text = DescrizioneSigmaMax_(6, resistenza)

        resistenza = nr3_N08_clT_fesRareTraz_Sc_(-1, 1)
        If (resistenza = GRsigAmmInfinita) Then
            c_cls_fesRareTraz_Sc.Text = "---"
        Else
            c_cls_fesRareTraz_Sc.Text = Math.Round(resistenza, 2)
        End If
        c_labelcls_fesRareTraz_Sc.Text = DescrizioneSigmaMax_(7, resistenza)

        resistenza = nr3_N08_clT_fesRareTraz_Sc_(sp3_stepDiTaglio_, 1)
        If (resistenza = GRsigAmmInfinita) Then
            c_cls_fesInizRareTraz_Sc.Text = "---"
        Else
            c_cls_fesInizRareTraz_Sc.Text = Math.Round(resistenza, 2)
        End If
        c_labelcls_fesInizRareTraz_Sc.Text = DescrizioneSigmaMax_(8, resistenza)

        ' Crack-width limits are compared with the literal 999999 and shown without rounding.
        resistenza = nr3_N08_fes_Freq_wd_(1)
        If (resistenza = 999999) Then
            c_freq_wd.Text = "---"
        Else
            c_freq_wd.Text = resistenza
        End If

        resistenza = nr3_N08_fes_QP_wd_(1)
        If (resistenza = 999999) Then
            c_QP_wd.Text = "---"
        Else
            c_QP_wd.Text = resistenza
        End If

        ' The last argument is 0 here and 1 on the next pair, while both labels use code 3. Which
        ' of the two boxes is editable depends on c_rckvariabile further down.
        c_cls_InizCom1_Sc.Text = Math.Round(nr3_N08_clT_EseRaraComp_Sc_(sp3_stepDiTaglio_, 1, resistenza, 0), 2)
        c_labelcls_InizCom1_Sc.Text = DescrizioneSigmaMax_(3, resistenza, spe5cm)

        c_cls_InizComp_Sc.Text = Math.Round(nr3_N08_clT_EseRaraComp_Sc_(sp3_stepDiTaglio_, 1, resistenza, 1), 2)
        c_labelcls_InizComp_Sc.Text = DescrizioneSigmaMax_(3, resistenza, spe5cm)

        '4.1.2.1.1.5 fine

        '3.2.7.CALCCEM
        'ACCIAIO DA PRECOMPRESSIONE
        If g_db.nr2_N08_Fer_Tipo(1) <= 1 Then 'blocchi
            leccolo = True
        Else
            leccolo = False
        End If
        c_fer_des.ReadOnly = leccolo
        c_fer_E.ReadOnly = leccolo
        c_fer_fyk.ReadOnly = leccolo
        c_fer_gs.ReadOnly = leccolo
        c_fer_euk.ReadOnly = leccolo
        copiaFer_c.Enabled = leccolo
        c_consiglio_k.Visible = Not leccolo

        c_fer_fyk.Text = Math.Round(nr3_N08_fer_fyk_(1), 1)  'Fyk
        c_fer_ftk.Text = Math.Round(nr3_N08_fer_ftk_(1), 1)  'Ftk
        c_fer_gs.Text = Math.Round(nr3_N08_fer_gammas_(1), 2)  'Gammas
        c_fer_des.Text = nr3_N08_fer_des_(1)  'DESfer
        c_fer_fyd.Text = Math.Round(nr3_N08_fer_fyd_(1), 1)  'fyd
        c_fer_fud.Text = Math.Round(nr3_N08_fer_fud_(1), 1)  'fud
        c_fer_ftd.Text = Math.Round(nr3_N08_fer_ftd_(1), 1)  'ftd
        c_fer_sRa.Text = Math.Round(nr3_N08_fer_sRa_(1), 1)  'Srara
        c_fer_euk.Text = Math.Round(nr3_N08_fer_euk_(1) * MOLEPS, 3)  'euk
        c_fer_eud.Text = Math.Round(nr3_N08_fer_eud_(1) * MOLEPS, 3)  'eud
        c_fer_eyd.Text = Math.Round(nr3_N08_fer_eyd_(1) * MOLEPS, 3)  'eyd (4.2.8)

        c_fer_E.Text = Math.Round(nr3_N08_fer_Es_(-1, 1, 1), 0)  'EsFer
        c_fer_k.Text = Math.Round(nr3_N08_fer_k_(1), 4)  'k

        If (c_fer_nute.Checked = True) Then
            c_fer_omogen.Enabled = True
        Else
            c_fer_omogen.Enabled = False
        End If

        ' Only the first bar type shows c_NOB450A.
        If (c_fer_tip.SelectedIndex = 0) Then 'barre lisce
            c_NOB450A.Visible = True
        Else
            c_NOB450A.Visible = False
        End If
        '3.2.7.CALCCEM
        'CAVI DI PRECOMPRESSIONE
        c_cav_fyd.Text = Math.Round(nr3_N08_cav_fyd_(1), 1)  'fyd    4.2.28
        c_cav_ftd.Text = Math.Round(nr3_N08_cav_ftd_(1), 1)  'ftd   4.2.28
        c_cav_fud.Text = Math.Round(nr3_N08_cav_fud_(1), 1)  'fud  4.2.28
        c_cav_sRa.Text = Math.Round(nr3_N08_cav_sRa_(1), 1)  'Srara 3.2.4.1.2.5.1.2
        ' The second argument picks between the two stress values: 0 for this box, 1 for c_cav_ssm
        ' two lines below.
        c_cav_ssi.Text = Math.Round(nr3_N08_cav_ssi_(1, 0), 1)  'SigmaSpInizFreq 3.2.4.1.2.5.1.2
        c_cav_svr.Text = Math.Round(nr3_N08_cav_svr_(1), 1)  'SigmaVrisp 3.2.4.1.2.5.1.2
        c_cav_ssm.Text = Math.Round(nr3_N08_cav_ssi_(1, 1), 1)  'SigmaSpMediatoFreq 3.2.4.1.2.5.1.2
        c_cav_E.Text = nr3_N08_cav_Es_()  'EsCavi
        ' The fyk label text follows the cable type combo: index 0 gets the 0.1 form, any other
        ' index the 1 form.
        If (c_cav_tip.SelectedIndex = 0) Then
            c_labelcav_fyk.Text = "fp(0.1)k = fyk"
        Else
            c_labelcav_fyk.Text = "fp(1)k = fyk"
        End If
        c_cav_euk.Text = Math.Round(nr3_N08_cav_euk_(1) * MOLEPS, 3)  'euk 4.2.28 quelli inferiori
        c_cav_eud.Text = Math.Round(nr3_N08_cav_eud_(1) * MOLEPS, 3)  'eud
        c_cav_eyd.Text = Math.Round(nr3_N08_cav_eyd_(1) * MOLEPS, 3)  'eyd
        c_cav_csi.Text = nr3_N08_cav_csi_(1)  'csi 3.2.5.6.2.4

        ' Exactly one of the two stress boxes is enabled, according to c_cav_usaSvr.
        If (c_cav_usaSvr.Checked = True) Then '3.2.4.1.2.5.1.1 le bordo libero
            c_cav_ssi.Enabled = False
            c_cav_ssm.Enabled = True
        Else
            c_cav_ssi.Enabled = True
            c_cav_ssm.Enabled = False
        End If



        '3.2.5.6.2.2
        c_anc_fbpt.Text = Math.Round(nr3_N08_anc_fbpt_(-1, 1), 1)  'ftp
        c_anc_fbpd.Text = Math.Round(nr3_N08_anc_fbpd_(1), 1)  'ftd

        ' The three transmission lengths are computed from 90% of the first cable stress. For
        ' example, a stress of 1000 gives cosa = 900.
        cosa = 0.9 * nr3_N08_cav_ssi_(1, 0)
        c_anc_lpt0.Text = Math.Round(nr3_N08_anc_lpt0_(1, cosa, -1, 1), 0)  'lp0
        c_anc_lpt1.Text = Math.Round(nr3_N08_anc_lpt1_(1, cosa, -1, 1), 0)  'lp1
        c_anc_lpt2.Text = Math.Round(nr3_N08_anc_lpt2_(1, cosa, -1, 1), 0)  'lp2
        ' cosa is reused: the design anchorage length takes 90% of sRa, with fyd passed as
        ' sigmaMax.
        cosa = 0.9 * nr3_N08_cav_sRa_(1)
        sigmaMax = nr3_N08_cav_fyd_(1)
        c_anc_lbpd.Text = Math.Round(nr3_N08_anc_lbpd_(1, cosa, sigmaMax, 1), 0)

        ' In automatic mode the bond strengths are enabled and the computed lengths are read-only.
        ' In manual mode the lengths are editable and the strengths are disabled.
        leccolo = c_anc_automatico.Checked
        c_anc_fbpt.Enabled = leccolo
        c_anc_fbpd.Enabled = leccolo
        c_anc_lpt0.ReadOnly = leccolo
        c_anc_lpt1.ReadOnly = leccolo
        c_anc_lpt2.ReadOnly = leccolo
        c_anc_lbpd.ReadOnly = leccolo



        ' A variable Rck enables its own inputs and swaps which step-stress box is enabled.
        ' Without it, only c_cls_InizCom1_Sc stays enabled.
        If c_rckvariabile.Checked Then
            c_rckmol.Enabled = True
            c_clstra_EtaglioCome.Enabled = True
            If c_clstra_EtaglioCome.Checked Then
                c_clstra_EtaglioUte.Enabled = True
                c_clstra_EtaglioAuto.Enabled = False
            Else
                c_clstra_EtaglioUte.Enabled = False
                c_clstra_EtaglioAuto.Enabled = True
            End If
            c_cls_InizComp_Sc.Enabled = True
            c_cls_InizCom1_Sc.Enabled = False
        Else
            c_rckmol.Enabled = False
            c_clstra_EtaglioCome.Enabled = False
            c_clstra_EtaglioUte.Enabled = False
            c_clstra_EtaglioAuto.Enabled = False
            c_cls_InizComp_Sc.Enabled = False
            c_cls_InizCom1_Sc.Enabled = True
        End If
        ' Computed whether or not Rck is variable, so the box is always up to date when it becomes
        ' enabled.
        c_clstra_EtaglioAuto.Text = Math.Round(nr3_N08_ClT_Ecm_(sp3_stepDiTaglio_, 1, 1), 1)

        ' Only one of the two relaxation inputs is enabled, according to the cable class checkbox.
        If c_classecavi2.Checked Then
            c_ro1000_cl1.Enabled = False
            c_ro1000_cl2.Enabled = True
        Else
            c_ro1000_cl1.Enabled = True
            c_ro1000_cl2.Enabled = False
        End If

        ' Loss mode 0 makes only column 3 editable, and mode 1 makes columns 0 to 2 editable. Any
        ' other mode colours column 4 white but leaves all five columns read-only.
        If c_perditeCome.SelectedIndex = 0 Then
            c_CtrGriPerdite.GriTitoloColonne(0).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(1).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(2).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(3).ColSfondo = Color.White
            c_CtrGriPerdite.GriTitoloColonne(4).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(0).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(1).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(2).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(3).SolaLettura = False
            c_CtrGriPerdite.GriTitoloColonne(4).SolaLettura = True
        ElseIf c_perditeCome.SelectedIndex = 1 Then
            c_CtrGriPerdite.GriTitoloColonne(0).ColSfondo = Color.White
            c_CtrGriPerdite.GriTitoloColonne(1).ColSfondo = Color.White
            c_CtrGriPerdite.GriTitoloColonne(2).ColSfondo = Color.White
            c_CtrGriPerdite.GriTitoloColonne(3).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(4).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(0).SolaLettura = False
            c_CtrGriPerdite.GriTitoloColonne(1).SolaLettura = False
            c_CtrGriPerdite.GriTitoloColonne(2).SolaLettura = False
            c_CtrGriPerdite.GriTitoloColonne(3).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(4).SolaLettura = True
        Else
            c_CtrGriPerdite.GriTitoloColonne(0).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(1).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(2).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(3).ColSfondo = Color.Gray
            c_CtrGriPerdite.GriTitoloColonne(4).ColSfondo = Color.White
            c_CtrGriPerdite.GriTitoloColonne(0).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(1).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(2).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(3).SolaLettura = True
            c_CtrGriPerdite.GriTitoloColonne(4).SolaLettura = True
        End If
        ' Shown value is nr3_N08_CoeffRilass_ at 0.8 times the stored reduction coefficient,
        ' rounded to 3 decimals.
        c_cadRilas.Text = Math.Round(nr3_N08_CoeffRilass_(0.8, 1) * g_db.pe2_ril_coefRid(1), 3)

        ' A variable theta enables its own moment box and the maximum-theta box, and disables the
        ' fixed-theta box.
        If (ck_tg2_tetavariabile.Checked = True) Then
            tb_tg2_Mz_trasl_tetafis.Enabled = False
            tb_tg2_Mz_trasl_tetavar.Enabled = True
            tb_tg2_tetamax.Enabled = True
        Else
            tb_tg2_Mz_trasl_tetafis.Enabled = True
            tb_tg2_Mz_trasl_tetavar.Enabled = False
            tb_tg2_tetamax.Enabled = False
        End If
        m_DisattivaEvento = OldCanc
    End Sub
    ''' <summary>
    ''' Builds a label for a stress limit. Codes 0 to 3 give "coefficient*fck", with "0.8*" in front
    ''' when spe5cm is 1. For example, code 0 with 0.6 and spe5cm 1 gives "S rara (0.8*0.6*fck)".
    ''' Codes 5 to 8 ignore spe5cm and instead describe the kind of tension limit. Code 4 and any
    ''' other value return an empty string. The &amp; operator formats the Double with the current
    ''' culture.
    ''' </summary>
    Public Function DescrizioneSigmaMax_(cosa As Integer, coeff As Double, Optional spe5cm As Integer = 0) As String
        Dim tes As String


        If spe5cm = 1 Then
            tes = "0.8*"
        Else
            tes = ""
        End If
        If cosa = 0 Then Return "S rara (" & tes & coeff & "*fck)"
        If cosa = 1 Then Return "S q.p. (" & tes & coeff & "*fck)"
        If cosa = 2 Then Return "S trazione rare  (" & tes & coeff & "*fck)"
        If cosa = 3 Then Return "S (" & tes & coeff & "*fck)"
        ' For tension codes, tes is overwritten, so any "0.8*" set above is discarded. The result
        ' has no space before it, so code 6 with 0 gives "S q.p.(decompr.)".
        If (cosa >= 5 And cosa <= 8) Then
            If coeff = GRsigAmmInfinita Then
                tes = "(NO limite)"
            Else
                ' Values below NULLO_generico (0.000001) count as zero, which means decompression is required.
                If coeff < NULLO_generico Then
                    tes = "(decompr.)"
                Else
                    tes = "(fctm/1.2)"
                End If
            End If

        End If
        If cosa = 5 Then
            Return "S freq." & tes
        ElseIf cosa = 6 Then
            Return "S q.p." & tes
        ElseIf cosa = 7 Then
            Return "S rare" & tes
        ElseIf cosa = 8 Then
            Return "Sj rare" & tes
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Events stay disabled only during InitializeComponent. The data copy must come before
    ''' PannelloImposta and PannelloScrivi(1), which read set 1.
    ''' </summary>
    Public Sub New()
        m_DisattivaEvento = True
        InitializeComponent()
        m_DisattivaEvento = False
        copiaDatabaseMateriali(0, 1)
        PannelloImposta()
        PannelloScrivi(1)
    End Sub

    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click
        ' Copies the edited set back before closing.
        copiaDatabaseMateriali(1, 0)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub c_bt_canc_Click(sender As Object, e As EventArgs) Handles c_bt_canc.Click
        ' Closes without copying, so the edits to set 1 are dropped for set 0.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub c_bt_reset_Click(sender As Object, e As EventArgs) Handles c_bt_reset.Click
        ' Resets only set 1 and redraws it. Set 0 changes only if OK follows.
        g_db.reset_database_materiali(1)
        PannelloScrivi(1)
    End Sub
    'CLASSE CALCESTRUZZO

    '3.2.2.CALCCLS
    Private Sub copiaCls_c_Click(sender As Object, e As EventArgs) Handles copiaCls_c.Click
        ' Stores the computed values as the custom values of the first concrete. Setting class 17
        ' then makes the fields editable on the refresh.
        g_db.nr2_N08_ClT_ADes(1) = nr3_N08_clT_des_(1)
        g_db.nr2_N08_ClT_Afck(1) = nr3_N08_clT_fck_(-1, 1)
        g_db.nr2_N08_ClT_Aec2(1) = nr3_N08_clT_ec2_(1)
        g_db.nr2_N08_ClT_Aecu(1) = nr3_N08_clT_ecu_(1)
        g_db.nr2_N08_ClT_Alfacc(1) = nr3_N08_clT_acc_(1)
        g_db.nr2_N08_ClT_Classe(1) = 17

        ' The combo index equals the class number, so index 17 must exist in the combo. The flag
        ' is raised so this change is handled as programmatic.
        m_DisattivaEvento = True
        c_clstra_classe.SelectedIndex = g_db.nr2_N08_ClT_Classe(1)
        m_DisattivaEvento = False
        PannelloDipendenzeFisse()

    End Sub

    '3.2.3.CLSDAB
    Private Sub copiaClG_c_Click(sender As Object, e As EventArgs) Handles copiaClG_c.Click
        ' Same copy as for the first concrete, including the gamma c factor. Class 17 unlocks the
        ' fields on the refresh.
        g_db.nr2_N08_ClG_ADes(1) = nr3_N08_clG_des_(1)
        g_db.nr2_N08_ClG_AGammac(1) = nr3_N08_clG_gammac_(1)
        g_db.nr2_N08_ClG_Afck(1) = nr3_N08_clG_fck_(1)
        g_db.nr2_N08_ClG_Aec2(1) = nr3_N08_clG_ec2_(1)
        g_db.nr2_N08_ClG_Aecu(1) = nr3_N08_clG_ecu_(1)
        g_db.nr2_N08_ClG_Alfacc(1) = nr3_N08_clG_acc_(1)
        g_db.nr2_N08_ClG_Classe(1) = 17
        m_DisattivaEvento = True
        c_clsget_classe.SelectedIndex = g_db.nr2_N08_ClG_Classe(1)
        m_DisattivaEvento = False

        PannelloDipendenzeFisse()
    End Sub

    '3.2.9.PREINI
    Private Sub copiafer_c_Click(sender As Object, e As EventArgs) Handles copiaFer_c.Click
        ' Copies the current bar values, including k stored at column 2 of Kappa. The type is set
        ' to Altro, and the combo index is set to that enum value.
        g_db.nr2_N08_fer_ADes(1) = nr3_N08_fer_des_(1)
        g_db.nr2_N08_Fer_AEs(1) = nr3_N08_fer_Es_(-1, 1, 1)
        g_db.nr2_N08_Fer_Kappa(1, 2) = nr3_N08_fer_k_(1)
        g_db.nr2_N08_Fer_Afyk(1) = nr3_N08_fer_fyk_(1)
        g_db.nr2_N08_Fer_AGammas(1) = nr3_N08_fer_gammas_(1)
        g_db.nr2_N08_Fer_Aeuk(1) = nr3_N08_fer_euk_(1)
        g_db.nr2_N08_Fer_Tipo(1) = TipoFerri_N08.Altro
        m_DisattivaEvento = True
        c_fer_tip.SelectedIndex = g_db.nr2_N08_Fer_Tipo(1)
        m_DisattivaEvento = False
        PannelloDipendenzeFisse()
    End Sub

#End Region

End Class
