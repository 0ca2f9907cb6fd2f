Partial Class DlgNormaN08
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgNormaN08))
        Me.c_bt_canc = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_clstra_gc = New System.Windows.Forms.TextBox()
        Me.Label129 = New System.Windows.Forms.Label()
        Me.Label130 = New System.Windows.Forms.Label()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.copiaCls_c = New System.Windows.Forms.Button()
        Me.c_clstra_acc = New System.Windows.Forms.TextBox()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.c_clstra_des = New System.Windows.Forms.TextBox()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.c_clstra_fctd = New System.Windows.Forms.TextBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.c_clstra_fctk = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.c_clstra_stff = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.c_clstra_classe = New System.Windows.Forms.ComboBox()
        Me.c_clstra_ecu = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.c_clstra_ec2 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.c_cls_InizCom1_Sc = New System.Windows.Forms.TextBox()
        Me.c_cls_EseQPComp_Sc = New System.Windows.Forms.TextBox()
        Me.c_cls_EseRaraComp_Sc = New System.Windows.Forms.TextBox()
        Me.c_clstra_Eute = New System.Windows.Forms.TextBox()
        Me.c_clstra_Eauto = New System.Windows.Forms.TextBox()
        Me.c_clstra_fctm = New System.Windows.Forms.TextBox()
        Me.c_clstra_fcd = New System.Windows.Forms.TextBox()
        Me.c_clstra_fcm = New System.Windows.Forms.TextBox()
        Me.c_clstra_fck = New System.Windows.Forms.TextBox()
        Me.c_clstra_rck = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.c_labelcls_InizCom1_Sc = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_clstra_Ecome = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_clstra_SpeMin5cm = New System.Windows.Forms.CheckBox()
        Me.label54 = New System.Windows.Forms.Label()
        Me.c_labelcls_EseQPComp_Sc = New System.Windows.Forms.Label()
        Me.c_labelcls_EseRaraComp_Sc = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_labelcls_InizComp_Sc = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_clsget_fctm = New System.Windows.Forms.TextBox()
        Me.Label148 = New System.Windows.Forms.Label()
        Me.c_clsget_ecu = New System.Windows.Forms.TextBox()
        Me.Label144 = New System.Windows.Forms.Label()
        Me.Label145 = New System.Windows.Forms.Label()
        Me.Label146 = New System.Windows.Forms.Label()
        Me.Label147 = New System.Windows.Forms.Label()
        Me.c_clsget_ec2 = New System.Windows.Forms.TextBox()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.c_clsget_acc = New System.Windows.Forms.TextBox()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.c_clsget_des = New System.Windows.Forms.TextBox()
        Me.Label140 = New System.Windows.Forms.Label()
        Me.c_clsget_gc = New System.Windows.Forms.TextBox()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Label137 = New System.Windows.Forms.Label()
        Me.Label138 = New System.Windows.Forms.Label()
        Me.Label139 = New System.Windows.Forms.Label()
        Me.copiaClG_c = New System.Windows.Forms.Button()
        Me.c_clsget_fctk = New System.Windows.Forms.TextBox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.c_clsget_fctd = New System.Windows.Forms.TextBox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.c_clsget_fcd = New System.Windows.Forms.TextBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.c_clsget_fck = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.c_clsget_classe = New System.Windows.Forms.ComboBox()
        Me.c_ClG_EseQPComp_Sc = New System.Windows.Forms.TextBox()
        Me.c_ClG_EseRaraComp_Sc = New System.Windows.Forms.TextBox()
        Me.c_clsget_E = New System.Windows.Forms.TextBox()
        Me.c_clsget_rck = New System.Windows.Forms.TextBox()
        Me.c_labelClG_EseQPComp_Sc = New System.Windows.Forms.Label()
        Me.c_labelClG_EseRaraComp_Sc = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.c_consiglio_k = New System.Windows.Forms.Label()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.Label152 = New System.Windows.Forms.Label()
        Me.Label153 = New System.Windows.Forms.Label()
        Me.Label150 = New System.Windows.Forms.Label()
        Me.archivioAcc_c = New System.Windows.Forms.Button()
        Me.copiaFer_c = New System.Windows.Forms.Button()
        Me.c_fer_des = New System.Windows.Forms.TextBox()
        Me.Label149 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.c_fer_sRa = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.c_fer_euk = New System.Windows.Forms.TextBox()
        Me.c_fer_ftd = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.c_fer_eud = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.c_fer_eyd = New System.Windows.Forms.TextBox()
        Me.c_fer_omogen = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.c_fer_E = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.c_fer_fud = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.c_fer_fyd = New System.Windows.Forms.TextBox()
        Me.c_fer_k = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.c_fer_ftk = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_fer_gs = New System.Windows.Forms.TextBox()
        Me.c_fer_fyk = New System.Windows.Forms.TextBox()
        Me.labelN = New System.Windows.Forms.Label()
        Me.c_fer_nute = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_fer_tip = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.c_ambiente = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.c_anc_lpt2 = New System.Windows.Forms.TextBox()
        Me.c_anc_lpt1 = New System.Windows.Forms.TextBox()
        Me.c_anc_fbpd = New System.Windows.Forms.TextBox()
        Me.c_anc_lbpd = New System.Windows.Forms.TextBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.c_anc_fbpt = New System.Windows.Forms.TextBox()
        Me.aiuto_tabClassi_c = New System.Windows.Forms.Button()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.c_anc_lpt0 = New System.Windows.Forms.TextBox()
        Me.c_anc_automatico = New System.Windows.Forms.CheckBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.c_cav_usaSvr = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.c_cav_ssm = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.c_cav_svr = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.c_cav_sRa = New System.Windows.Forms.TextBox()
        Me.c_cav_ssi = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.c_cav_fyk = New System.Windows.Forms.TextBox()
        Me.c_labelcav_fyk = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.c_cav_eyd = New System.Windows.Forms.TextBox()
        Me.c_cav_euk = New System.Windows.Forms.TextBox()
        Me.c_cav_ftd = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.c_cav_eud = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.c_cav_fud = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.c_cav_E = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.c_cav_fyd = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.c_cav_fptk = New System.Windows.Forms.TextBox()
        Me.c_cav_gs = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.c_cav_incl = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_cav_tip = New System.Windows.Forms.ComboBox()
        Me.CtrNumero1 = New MideVan.CtrNumero()
        Me.c_cav_csi = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.c_attivaRiduzEC2 = New System.Windows.Forms.CheckBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.c_ril_coefRid = New System.Windows.Forms.TextBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.c_classecavi2 = New System.Windows.Forms.CheckBox()
        Me.c_ro1000_cl2 = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.c_ro1000_cl1 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.c_cadRilas = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.c_fiFluage = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.c_epsCS = New System.Windows.Forms.TextBox()
        Me.c_CtrGriPerdite = New MideVan.CtrGriStringhe()
        Me.c_perditeCome = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_rckvariabile = New System.Windows.Forms.CheckBox()
        Me.c_clstra_EtaglioCome = New System.Windows.Forms.CheckBox()
        Me.c_cls_fesFreqTraz_Sc = New System.Windows.Forms.TextBox()
        Me.c_freq_wd = New System.Windows.Forms.TextBox()
        Me.c_QP_wd = New System.Windows.Forms.TextBox()
        Me.c_cls_fesQPTraz_Sc = New System.Windows.Forms.TextBox()
        Me.c_rckmol = New System.Windows.Forms.TextBox()
        Me.c_clstra_EtaglioAuto = New System.Windows.Forms.TextBox()
        Me.c_cls_InizComp_Sc = New System.Windows.Forms.TextBox()
        Me.c_clstra_EtaglioUte = New System.Windows.Forms.TextBox()
        Me.c_coprsup = New System.Windows.Forms.TextBox()
        Me.c_coprinf = New System.Windows.Forms.TextBox()
        Me.c_cls_fesRareTraz_Sc = New System.Windows.Forms.TextBox()
        Me.c_cls_fesInizRareTraz_Sc = New System.Windows.Forms.TextBox()
        Me.c_cav_moltDc = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.tb_tg2_scabrezza_mu = New System.Windows.Forms.TextBox()
        Me.tb_tg2_scabrezza_c = New System.Windows.Forms.TextBox()
        Me.tb_tg2_Mz_trasl_tetafis = New System.Windows.Forms.TextBox()
        Me.ck_tg2_tetavariabile = New System.Windows.Forms.CheckBox()
        Me.tb_tg2_Mz_trasl_tetavar = New System.Windows.Forms.TextBox()
        Me.tb_tg2_tetamax = New System.Windows.Forms.TextBox()
        Me.c_bt_reset = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.c_labelcls_fesInizRareTraz_Sc = New System.Windows.Forms.Label()
        Me.c_labelcls_fesRareTraz_Sc = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.c_labelQP_wd = New System.Windows.Forms.Label()
        Me.c_labelcls_fesQPTraz_Sc = New System.Windows.Forms.Label()
        Me.c_labelfreq_wd = New System.Windows.Forms.Label()
        Me.c_labelcls_fesFreqTraz_Sc = New System.Windows.Forms.Label()
        Me.c_parzializzazione = New System.Windows.Forms.CheckBox()
        Me.c_NOB450A = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(1053, 636)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 6
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(972, 636)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 5
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.c_clstra_gc)
        Me.GroupBox1.Controls.Add(Me.Label129)
        Me.GroupBox1.Controls.Add(Me.Label130)
        Me.GroupBox1.Controls.Add(Me.Label131)
        Me.GroupBox1.Controls.Add(Me.Label128)
        Me.GroupBox1.Controls.Add(Me.copiaCls_c)
        Me.GroupBox1.Controls.Add(Me.c_clstra_acc)
        Me.GroupBox1.Controls.Add(Me.Label126)
        Me.GroupBox1.Controls.Add(Me.Label127)
        Me.GroupBox1.Controls.Add(Me.c_clstra_des)
        Me.GroupBox1.Controls.Add(Me.Label125)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fctd)
        Me.GroupBox1.Controls.Add(Me.Label106)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fctk)
        Me.GroupBox1.Controls.Add(Me.Label105)
        Me.GroupBox1.Controls.Add(Me.Label89)
        Me.GroupBox1.Controls.Add(Me.c_clstra_stff)
        Me.GroupBox1.Controls.Add(Me.Label85)
        Me.GroupBox1.Controls.Add(Me.c_clstra_classe)
        Me.GroupBox1.Controls.Add(Me.c_clstra_ecu)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.Label84)
        Me.GroupBox1.Controls.Add(Me.c_clstra_ec2)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.c_cls_InizCom1_Sc)
        Me.GroupBox1.Controls.Add(Me.c_cls_EseQPComp_Sc)
        Me.GroupBox1.Controls.Add(Me.c_cls_EseRaraComp_Sc)
        Me.GroupBox1.Controls.Add(Me.c_clstra_Eute)
        Me.GroupBox1.Controls.Add(Me.c_clstra_Eauto)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fctm)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fcd)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fcm)
        Me.GroupBox1.Controls.Add(Me.c_clstra_fck)
        Me.GroupBox1.Controls.Add(Me.c_clstra_rck)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.c_labelcls_InizCom1_Sc)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.c_clstra_Ecome)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.c_clstra_SpeMin5cm)
        Me.GroupBox1.Controls.Add(Me.label54)
        Me.GroupBox1.Controls.Add(Me.c_labelcls_EseQPComp_Sc)
        Me.GroupBox1.Controls.Add(Me.c_labelcls_EseRaraComp_Sc)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 44)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 328)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CLS Trave"
        '
        'c_clstra_gc
        '
        Me.c_clstra_gc.Location = New System.Drawing.Point(252, 17)
        Me.c_clstra_gc.Name = "c_clstra_gc"
        Me.c_clstra_gc.Size = New System.Drawing.Size(33, 20)
        Me.c_clstra_gc.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.c_clstra_gc, "Coefficiente di sicurezza [4.1.2.1.1.1]")
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.ForeColor = System.Drawing.Color.Blue
        Me.Label129.Location = New System.Drawing.Point(302, 20)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(28, 13)
        Me.Label129.TabIndex = 175
        Me.Label129.Text = "x FC"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.ForeColor = System.Drawing.Color.Blue
        Me.Label130.Location = New System.Drawing.Point(294, 24)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(13, 13)
        Me.Label130.TabIndex = 174
        Me.Label130.Text = "c"
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label131.ForeColor = System.Drawing.Color.Blue
        Me.Label131.Location = New System.Drawing.Point(285, 14)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(16, 20)
        Me.Label131.TabIndex = 173
        Me.Label131.Text = "g"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.ForeColor = System.Drawing.Color.Blue
        Me.Label128.Location = New System.Drawing.Point(183, 75)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(31, 13)
        Me.Label128.TabIndex = 172
        Me.Label128.Text = "f m is"
        '
        'copiaCls_c
        '
        Me.copiaCls_c.Location = New System.Drawing.Point(162, 17)
        Me.copiaCls_c.Name = "copiaCls_c"
        Me.copiaCls_c.Size = New System.Drawing.Size(51, 24)
        Me.copiaCls_c.TabIndex = 171
        Me.copiaCls_c.Text = "COPIA"
        Me.ToolTip1.SetToolTip(Me.copiaCls_c, "Crea un materiale personale a partire da quello corrente.")
        Me.copiaCls_c.UseVisualStyleBackColor = True
        '
        'c_clstra_acc
        '
        Me.c_clstra_acc.Location = New System.Drawing.Point(266, 47)
        Me.c_clstra_acc.Name = "c_clstra_acc"
        Me.c_clstra_acc.ReadOnly = True
        Me.c_clstra_acc.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_acc.TabIndex = 170
        Me.ToolTip1.SetToolTip(Me.c_clstra_acc, "Coefficiente di sicurezza [4.1.2.1.1.1]")
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(248, 57)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(19, 13)
        Me.Label126.TabIndex = 169
        Me.Label126.Text = "cc"
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label127.Location = New System.Drawing.Point(233, 48)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(20, 20)
        Me.Label127.TabIndex = 168
        Me.Label127.Text = "a"
        '
        'c_clstra_des
        '
        Me.c_clstra_des.Location = New System.Drawing.Point(75, 46)
        Me.c_clstra_des.Name = "c_clstra_des"
        Me.c_clstra_des.ReadOnly = True
        Me.c_clstra_des.Size = New System.Drawing.Size(138, 20)
        Me.c_clstra_des.TabIndex = 167
        Me.ToolTip1.SetToolTip(Me.c_clstra_des, "Resistenza caratteristica cubica a compressione [4.1]")
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(7, 51)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(62, 13)
        Me.Label125.TabIndex = 166
        Me.Label125.Text = "Descrizione"
        '
        'c_clstra_fctd
        '
        Me.c_clstra_fctd.Location = New System.Drawing.Point(266, 120)
        Me.c_clstra_fctd.Name = "c_clstra_fctd"
        Me.c_clstra_fctd.ReadOnly = True
        Me.c_clstra_fctd.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fctd.TabIndex = 165
        Me.ToolTip1.SetToolTip(Me.c_clstra_fctd, "Resistenza di calcolo a trazione [EC2 3.1.6]")
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.Location = New System.Drawing.Point(235, 124)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(25, 13)
        Me.Label106.TabIndex = 164
        Me.Label106.Text = "fctd"
        '
        'c_clstra_fctk
        '
        Me.c_clstra_fctk.Location = New System.Drawing.Point(266, 96)
        Me.c_clstra_fctk.Name = "c_clstra_fctk"
        Me.c_clstra_fctk.ReadOnly = True
        Me.c_clstra_fctk.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fctk.TabIndex = 163
        Me.ToolTip1.SetToolTip(Me.c_clstra_fctk, "Resistenza caratteristica a trazione [11.2.10.2]")
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(235, 100)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(25, 13)
        Me.Label105.TabIndex = 162
        Me.Label105.Text = "fctk"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(235, 148)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(26, 13)
        Me.Label89.TabIndex = 161
        Me.Label89.Text = "St ff"
        '
        'c_clstra_stff
        '
        Me.c_clstra_stff.Location = New System.Drawing.Point(265, 144)
        Me.c_clstra_stff.Name = "c_clstra_stff"
        Me.c_clstra_stff.ReadOnly = True
        Me.c_clstra_stff.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_stff.TabIndex = 160
        Me.ToolTip1.SetToolTip(Me.c_clstra_stff, "Sigma t - formazione delle fessure - fctm/1.2 [4.1.13]")
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(8, 21)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(38, 13)
        Me.Label85.TabIndex = 158
        Me.Label85.Text = "Classe"
        '
        'c_clstra_classe
        '
        Me.c_clstra_classe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_clstra_classe.FormattingEnabled = True
        Me.c_clstra_classe.Location = New System.Drawing.Point(75, 18)
        Me.c_clstra_classe.Name = "c_clstra_classe"
        Me.c_clstra_classe.Size = New System.Drawing.Size(84, 21)
        Me.c_clstra_classe.TabIndex = 157
        Me.ToolTip1.SetToolTip(Me.c_clstra_classe, "Classe CLS [4.1]")
        '
        'c_clstra_ecu
        '
        Me.c_clstra_ecu.Location = New System.Drawing.Point(124, 120)
        Me.c_clstra_ecu.Name = "c_clstra_ecu"
        Me.c_clstra_ecu.ReadOnly = True
        Me.c_clstra_ecu.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_ecu.TabIndex = 153
        Me.ToolTip1.SetToolTip(Me.c_clstra_ecu, "Deformazione ultima [4.1.2.1.2.1]")
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(107, 128)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(19, 13)
        Me.Label42.TabIndex = 152
        Me.Label42.Text = "cu"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label84.Location = New System.Drawing.Point(97, 119)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(17, 20)
        Me.Label84.TabIndex = 151
        Me.Label84.Text = "e"
        '
        'c_clstra_ec2
        '
        Me.c_clstra_ec2.Location = New System.Drawing.Point(35, 120)
        Me.c_clstra_ec2.Name = "c_clstra_ec2"
        Me.c_clstra_ec2.ReadOnly = True
        Me.c_clstra_ec2.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_ec2.TabIndex = 150
        Me.ToolTip1.SetToolTip(Me.c_clstra_ec2, "Deformazione di perfetta plasticizzazione [4.1.2.1.2.1]")
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 130)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(19, 13)
        Me.Label40.TabIndex = 149
        Me.Label40.Text = "c2"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label41.Location = New System.Drawing.Point(3, 121)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 20)
        Me.Label41.TabIndex = 148
        Me.Label41.Text = "e"
        '
        'c_cls_InizCom1_Sc
        '
        Me.c_cls_InizCom1_Sc.Location = New System.Drawing.Point(103, 302)
        Me.c_cls_InizCom1_Sc.Name = "c_cls_InizCom1_Sc"
        Me.c_cls_InizCom1_Sc.ReadOnly = True
        Me.c_cls_InizCom1_Sc.Size = New System.Drawing.Size(58, 20)
        Me.c_cls_InizCom1_Sc.TabIndex = 118
        Me.ToolTip1.SetToolTip(Me.c_cls_InizCom1_Sc, "Compressione limite all'atto della precompressione  [4.1.2.2.5]")
        '
        'c_cls_EseQPComp_Sc
        '
        Me.c_cls_EseQPComp_Sc.Location = New System.Drawing.Point(267, 256)
        Me.c_cls_EseQPComp_Sc.Name = "c_cls_EseQPComp_Sc"
        Me.c_cls_EseQPComp_Sc.ReadOnly = True
        Me.c_cls_EseQPComp_Sc.Size = New System.Drawing.Size(58, 20)
        Me.c_cls_EseQPComp_Sc.TabIndex = 117
        Me.ToolTip1.SetToolTip(Me.c_cls_EseQPComp_Sc, "QP: compressione limite in esercizio [4.1.2.2.5]")
        '
        'c_cls_EseRaraComp_Sc
        '
        Me.c_cls_EseRaraComp_Sc.Location = New System.Drawing.Point(103, 256)
        Me.c_cls_EseRaraComp_Sc.Name = "c_cls_EseRaraComp_Sc"
        Me.c_cls_EseRaraComp_Sc.ReadOnly = True
        Me.c_cls_EseRaraComp_Sc.Size = New System.Drawing.Size(58, 20)
        Me.c_cls_EseRaraComp_Sc.TabIndex = 116
        Me.ToolTip1.SetToolTip(Me.c_cls_EseRaraComp_Sc, "Rare: compressione limite in esercizio [4.1.2.2.5]")
        '
        'c_clstra_Eute
        '
        Me.c_clstra_Eute.Location = New System.Drawing.Point(213, 182)
        Me.c_clstra_Eute.Name = "c_clstra_Eute"
        Me.c_clstra_Eute.Size = New System.Drawing.Size(112, 20)
        Me.c_clstra_Eute.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.c_clstra_Eute, "Modulo elastico [11.2.10.3]")
        '
        'c_clstra_Eauto
        '
        Me.c_clstra_Eauto.Location = New System.Drawing.Point(47, 182)
        Me.c_clstra_Eauto.Name = "c_clstra_Eauto"
        Me.c_clstra_Eauto.ReadOnly = True
        Me.c_clstra_Eauto.Size = New System.Drawing.Size(116, 20)
        Me.c_clstra_Eauto.TabIndex = 114
        Me.ToolTip1.SetToolTip(Me.c_clstra_Eauto, "Modulo di elasticità medio [11.2.10.3]")
        '
        'c_clstra_fctm
        '
        Me.c_clstra_fctm.Location = New System.Drawing.Point(266, 72)
        Me.c_clstra_fctm.Name = "c_clstra_fctm"
        Me.c_clstra_fctm.ReadOnly = True
        Me.c_clstra_fctm.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fctm.TabIndex = 113
        Me.ToolTip1.SetToolTip(Me.c_clstra_fctm, "Resistenza media a trazione [11.2.10.2]")
        '
        'c_clstra_fcd
        '
        Me.c_clstra_fcd.Location = New System.Drawing.Point(35, 96)
        Me.c_clstra_fcd.Name = "c_clstra_fcd"
        Me.c_clstra_fcd.ReadOnly = True
        Me.c_clstra_fcd.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fcd.TabIndex = 112
        Me.ToolTip1.SetToolTip(Me.c_clstra_fcd, "Resistenza di calcolo a compressione [4.1.2.1.1.1]")
        '
        'c_clstra_fcm
        '
        Me.c_clstra_fcm.Location = New System.Drawing.Point(124, 96)
        Me.c_clstra_fcm.Name = "c_clstra_fcm"
        Me.c_clstra_fcm.ReadOnly = True
        Me.c_clstra_fcm.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fcm.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.c_clstra_fcm, "Resistenza media cilindrica a compressione [11.2.10.1]")
        '
        'c_clstra_fck
        '
        Me.c_clstra_fck.Location = New System.Drawing.Point(124, 72)
        Me.c_clstra_fck.Name = "c_clstra_fck"
        Me.c_clstra_fck.ReadOnly = True
        Me.c_clstra_fck.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_fck.TabIndex = 110
        Me.ToolTip1.SetToolTip(Me.c_clstra_fck, "Resistenza caratteristica cilindrica a compressione [11.2.10.1]")
        '
        'c_clstra_rck
        '
        Me.c_clstra_rck.Location = New System.Drawing.Point(35, 72)
        Me.c_clstra_rck.Name = "c_clstra_rck"
        Me.c_clstra_rck.ReadOnly = True
        Me.c_clstra_rck.Size = New System.Drawing.Size(58, 20)
        Me.c_clstra_rck.TabIndex = 108
        Me.ToolTip1.SetToolTip(Me.c_clstra_rck, "Resistenza caratteristica cubica a compressione [4.1]")
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(235, 76)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(27, 13)
        Me.Label49.TabIndex = 107
        Me.Label49.Text = "fctm"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(100, 100)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(24, 13)
        Me.Label48.TabIndex = 105
        Me.Label48.Text = "fcm"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(7, 284)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(281, 13)
        Me.Label47.TabIndex = 99
        Me.Label47.Text = "Tensioni iniziali (al trasferimento degli sforzi di pretensione):"
        '
        'c_labelcls_InizCom1_Sc
        '
        Me.c_labelcls_InizCom1_Sc.AutoSize = True
        Me.c_labelcls_InizCom1_Sc.Location = New System.Drawing.Point(6, 304)
        Me.c_labelcls_InizCom1_Sc.Name = "c_labelcls_InizCom1_Sc"
        Me.c_labelcls_InizCom1_Sc.Size = New System.Drawing.Size(63, 13)
        Me.c_labelcls_InizCom1_Sc.TabIndex = 101
        Me.c_labelcls_InizCom1_Sc.Text = "S (0.60*fck)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(165, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 98
        Me.Label4.Text = "Eutente"
        '
        'c_clstra_Ecome
        '
        Me.c_clstra_Ecome.AutoSize = True
        Me.c_clstra_Ecome.Location = New System.Drawing.Point(17, 154)
        Me.c_clstra_Ecome.Name = "c_clstra_Ecome"
        Me.c_clstra_Ecome.Size = New System.Drawing.Size(157, 17)
        Me.c_clstra_Ecome.TabIndex = 96
        Me.c_clstra_Ecome.Text = "Usa modulo elastico utente."
        Me.ToolTip1.SetToolTip(Me.c_clstra_Ecome, "Inserisci il modulo elastico manualmente.")
        Me.c_clstra_Ecome.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 100)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(22, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "fcd"
        '
        'c_clstra_SpeMin5cm
        '
        Me.c_clstra_SpeMin5cm.AutoSize = True
        Me.c_clstra_SpeMin5cm.Location = New System.Drawing.Point(18, 213)
        Me.c_clstra_SpeMin5cm.Name = "c_clstra_SpeMin5cm"
        Me.c_clstra_SpeMin5cm.Size = New System.Drawing.Size(141, 17)
        Me.c_clstra_SpeMin5cm.TabIndex = 21
        Me.c_clstra_SpeMin5cm.Text = "Spessore minore di 5 cm"
        Me.ToolTip1.SetToolTip(Me.c_clstra_SpeMin5cm, "Attiva riduzione tensioni di esercizio nel conglomerato [4.1.2.2.5.1]")
        Me.c_clstra_SpeMin5cm.UseVisualStyleBackColor = True
        '
        'label54
        '
        Me.label54.AutoSize = True
        Me.label54.Location = New System.Drawing.Point(5, 188)
        Me.label54.Name = "label54"
        Me.label54.Size = New System.Drawing.Size(35, 13)
        Me.label54.TabIndex = 18
        Me.label54.Text = "Eauto"
        '
        'c_labelcls_EseQPComp_Sc
        '
        Me.c_labelcls_EseQPComp_Sc.AutoSize = True
        Me.c_labelcls_EseQPComp_Sc.Location = New System.Drawing.Point(167, 258)
        Me.c_labelcls_EseQPComp_Sc.Name = "c_labelcls_EseQPComp_Sc"
        Me.c_labelcls_EseQPComp_Sc.Size = New System.Drawing.Size(84, 13)
        Me.c_labelcls_EseQPComp_Sc.TabIndex = 16
        Me.c_labelcls_EseQPComp_Sc.Text = "S q.p. (0.60*fck)"
        '
        'c_labelcls_EseRaraComp_Sc
        '
        Me.c_labelcls_EseRaraComp_Sc.AutoSize = True
        Me.c_labelcls_EseRaraComp_Sc.Location = New System.Drawing.Point(7, 258)
        Me.c_labelcls_EseRaraComp_Sc.Name = "c_labelcls_EseRaraComp_Sc"
        Me.c_labelcls_EseRaraComp_Sc.Size = New System.Drawing.Size(84, 13)
        Me.c_labelcls_EseRaraComp_Sc.TabIndex = 14
        Me.c_labelcls_EseRaraComp_Sc.Text = "S rara (0.60*fck)"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(100, 75)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(22, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "fck"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 238)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(148, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Tensioni in esercizio a regime:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(240, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "c"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.Location = New System.Drawing.Point(228, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "g"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Rck"
        '
        'c_labelcls_InizComp_Sc
        '
        Me.c_labelcls_InizComp_Sc.AutoSize = True
        Me.c_labelcls_InizComp_Sc.Location = New System.Drawing.Point(16, 142)
        Me.c_labelcls_InizComp_Sc.Name = "c_labelcls_InizComp_Sc"
        Me.c_labelcls_InizComp_Sc.Size = New System.Drawing.Size(82, 13)
        Me.c_labelcls_InizComp_Sc.TabIndex = 26
        Me.c_labelcls_InizComp_Sc.Text = "S cls  (0.60*fck)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(4, 113)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(281, 13)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Tensioni iniziali (al trasferimento degli sforzi di pretensione):"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.c_clsget_fctm)
        Me.GroupBox2.Controls.Add(Me.Label148)
        Me.GroupBox2.Controls.Add(Me.c_clsget_ecu)
        Me.GroupBox2.Controls.Add(Me.Label144)
        Me.GroupBox2.Controls.Add(Me.Label145)
        Me.GroupBox2.Controls.Add(Me.Label146)
        Me.GroupBox2.Controls.Add(Me.Label147)
        Me.GroupBox2.Controls.Add(Me.c_clsget_ec2)
        Me.GroupBox2.Controls.Add(Me.Label143)
        Me.GroupBox2.Controls.Add(Me.c_clsget_acc)
        Me.GroupBox2.Controls.Add(Me.Label141)
        Me.GroupBox2.Controls.Add(Me.Label142)
        Me.GroupBox2.Controls.Add(Me.c_clsget_des)
        Me.GroupBox2.Controls.Add(Me.Label140)
        Me.GroupBox2.Controls.Add(Me.c_clsget_gc)
        Me.GroupBox2.Controls.Add(Me.Label135)
        Me.GroupBox2.Controls.Add(Me.Label136)
        Me.GroupBox2.Controls.Add(Me.Label137)
        Me.GroupBox2.Controls.Add(Me.Label138)
        Me.GroupBox2.Controls.Add(Me.Label139)
        Me.GroupBox2.Controls.Add(Me.copiaClG_c)
        Me.GroupBox2.Controls.Add(Me.c_clsget_fctk)
        Me.GroupBox2.Controls.Add(Me.Label113)
        Me.GroupBox2.Controls.Add(Me.c_clsget_fctd)
        Me.GroupBox2.Controls.Add(Me.Label112)
        Me.GroupBox2.Controls.Add(Me.c_clsget_fcd)
        Me.GroupBox2.Controls.Add(Me.Label111)
        Me.GroupBox2.Controls.Add(Me.c_clsget_fck)
        Me.GroupBox2.Controls.Add(Me.Label88)
        Me.GroupBox2.Controls.Add(Me.Label87)
        Me.GroupBox2.Controls.Add(Me.c_clsget_classe)
        Me.GroupBox2.Controls.Add(Me.c_ClG_EseQPComp_Sc)
        Me.GroupBox2.Controls.Add(Me.c_ClG_EseRaraComp_Sc)
        Me.GroupBox2.Controls.Add(Me.c_clsget_E)
        Me.GroupBox2.Controls.Add(Me.c_clsget_rck)
        Me.GroupBox2.Controls.Add(Me.c_labelClG_EseQPComp_Sc)
        Me.GroupBox2.Controls.Add(Me.c_labelClG_EseRaraComp_Sc)
        Me.GroupBox2.Controls.Add(Me.Label50)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(354, 286)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(335, 183)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CLS Getto integrativo"
        '
        'c_clsget_fctm
        '
        Me.c_clsget_fctm.Location = New System.Drawing.Point(269, 69)
        Me.c_clsget_fctm.Name = "c_clsget_fctm"
        Me.c_clsget_fctm.ReadOnly = True
        Me.c_clsget_fctm.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_fctm.TabIndex = 195
        Me.ToolTip1.SetToolTip(Me.c_clsget_fctm, "Resistenza caratteristica a trazione [11.2.10.2]")
        '
        'Label148
        '
        Me.Label148.AutoSize = True
        Me.Label148.Location = New System.Drawing.Point(240, 74)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(27, 13)
        Me.Label148.TabIndex = 194
        Me.Label148.Text = "fctm"
        '
        'c_clsget_ecu
        '
        Me.c_clsget_ecu.Location = New System.Drawing.Point(124, 115)
        Me.c_clsget_ecu.Name = "c_clsget_ecu"
        Me.c_clsget_ecu.ReadOnly = True
        Me.c_clsget_ecu.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_ecu.TabIndex = 191
        Me.ToolTip1.SetToolTip(Me.c_clsget_ecu, "Deformazione ultima [4.1.2.1.2.1]")
        '
        'Label144
        '
        Me.Label144.AutoSize = True
        Me.Label144.Location = New System.Drawing.Point(107, 123)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(19, 13)
        Me.Label144.TabIndex = 190
        Me.Label144.Text = "cu"
        '
        'Label145
        '
        Me.Label145.AutoSize = True
        Me.Label145.Location = New System.Drawing.Point(13, 125)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(19, 13)
        Me.Label145.TabIndex = 188
        Me.Label145.Text = "c2"
        '
        'Label146
        '
        Me.Label146.AutoSize = True
        Me.Label146.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label146.Location = New System.Drawing.Point(97, 113)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(17, 20)
        Me.Label146.TabIndex = 193
        Me.Label146.Text = "e"
        '
        'Label147
        '
        Me.Label147.AutoSize = True
        Me.Label147.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label147.Location = New System.Drawing.Point(3, 115)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(17, 20)
        Me.Label147.TabIndex = 192
        Me.Label147.Text = "e"
        '
        'c_clsget_ec2
        '
        Me.c_clsget_ec2.Location = New System.Drawing.Point(35, 115)
        Me.c_clsget_ec2.Name = "c_clsget_ec2"
        Me.c_clsget_ec2.ReadOnly = True
        Me.c_clsget_ec2.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_ec2.TabIndex = 189
        Me.ToolTip1.SetToolTip(Me.c_clsget_ec2, "Deformazione di perfetta plasticizzazione [4.1.2.1.2.1]")
        '
        'Label143
        '
        Me.Label143.AutoSize = True
        Me.Label143.ForeColor = System.Drawing.Color.Blue
        Me.Label143.Location = New System.Drawing.Point(183, 70)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(31, 13)
        Me.Label143.TabIndex = 187
        Me.Label143.Text = "f m is"
        '
        'c_clsget_acc
        '
        Me.c_clsget_acc.Location = New System.Drawing.Point(269, 41)
        Me.c_clsget_acc.Name = "c_clsget_acc"
        Me.c_clsget_acc.ReadOnly = True
        Me.c_clsget_acc.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_acc.TabIndex = 186
        Me.ToolTip1.SetToolTip(Me.c_clsget_acc, "Coefficiente di sicurezza [4.1.2.1.1.1]")
        '
        'Label141
        '
        Me.Label141.AutoSize = True
        Me.Label141.Location = New System.Drawing.Point(251, 51)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(19, 13)
        Me.Label141.TabIndex = 185
        Me.Label141.Text = "cc"
        '
        'Label142
        '
        Me.Label142.AutoSize = True
        Me.Label142.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label142.Location = New System.Drawing.Point(236, 42)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(20, 20)
        Me.Label142.TabIndex = 184
        Me.Label142.Text = "a"
        '
        'c_clsget_des
        '
        Me.c_clsget_des.Location = New System.Drawing.Point(76, 41)
        Me.c_clsget_des.Name = "c_clsget_des"
        Me.c_clsget_des.ReadOnly = True
        Me.c_clsget_des.Size = New System.Drawing.Size(138, 20)
        Me.c_clsget_des.TabIndex = 183
        Me.ToolTip1.SetToolTip(Me.c_clsget_des, "Resistenza caratteristica cubica a compressione [4.1]")
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Location = New System.Drawing.Point(2, 46)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(62, 13)
        Me.Label140.TabIndex = 182
        Me.Label140.Text = "Descrizione"
        '
        'c_clsget_gc
        '
        Me.c_clsget_gc.Location = New System.Drawing.Point(249, 14)
        Me.c_clsget_gc.Name = "c_clsget_gc"
        Me.c_clsget_gc.Size = New System.Drawing.Size(33, 20)
        Me.c_clsget_gc.TabIndex = 178
        Me.ToolTip1.SetToolTip(Me.c_clsget_gc, "Coefficiente di sicurezza [4.1.2.1.1.1]")
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.ForeColor = System.Drawing.Color.Blue
        Me.Label135.Location = New System.Drawing.Point(299, 17)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(28, 13)
        Me.Label135.TabIndex = 181
        Me.Label135.Text = "x FC"
        '
        'Label136
        '
        Me.Label136.AutoSize = True
        Me.Label136.ForeColor = System.Drawing.Color.Blue
        Me.Label136.Location = New System.Drawing.Point(291, 21)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(13, 13)
        Me.Label136.TabIndex = 180
        Me.Label136.Text = "c"
        '
        'Label137
        '
        Me.Label137.AutoSize = True
        Me.Label137.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label137.ForeColor = System.Drawing.Color.Blue
        Me.Label137.Location = New System.Drawing.Point(282, 11)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(16, 20)
        Me.Label137.TabIndex = 179
        Me.Label137.Text = "g"
        '
        'Label138
        '
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(237, 21)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(13, 13)
        Me.Label138.TabIndex = 177
        Me.Label138.Text = "c"
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label139.Location = New System.Drawing.Point(225, 11)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(16, 20)
        Me.Label139.TabIndex = 176
        Me.Label139.Text = "g"
        '
        'copiaClG_c
        '
        Me.copiaClG_c.Location = New System.Drawing.Point(163, 13)
        Me.copiaClG_c.Name = "copiaClG_c"
        Me.copiaClG_c.Size = New System.Drawing.Size(51, 24)
        Me.copiaClG_c.TabIndex = 172
        Me.copiaClG_c.Text = "COPIA"
        Me.ToolTip1.SetToolTip(Me.copiaClG_c, "Crea un materiale personale a partire da quello corrente.")
        Me.copiaClG_c.UseVisualStyleBackColor = True
        '
        'c_clsget_fctk
        '
        Me.c_clsget_fctk.Location = New System.Drawing.Point(269, 93)
        Me.c_clsget_fctk.Name = "c_clsget_fctk"
        Me.c_clsget_fctk.ReadOnly = True
        Me.c_clsget_fctk.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_fctk.TabIndex = 169
        Me.ToolTip1.SetToolTip(Me.c_clsget_fctk, "Resistenza caratteristica a trazione [11.2.10.2]")
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Location = New System.Drawing.Point(240, 98)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(25, 13)
        Me.Label113.TabIndex = 168
        Me.Label113.Text = "fctk"
        '
        'c_clsget_fctd
        '
        Me.c_clsget_fctd.Location = New System.Drawing.Point(269, 116)
        Me.c_clsget_fctd.Name = "c_clsget_fctd"
        Me.c_clsget_fctd.ReadOnly = True
        Me.c_clsget_fctd.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_fctd.TabIndex = 167
        Me.ToolTip1.SetToolTip(Me.c_clsget_fctd, "Resistenza di calcolo a trazione [EC2 3.1.6]")
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(240, 120)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(25, 13)
        Me.Label112.TabIndex = 166
        Me.Label112.Text = "fctd"
        '
        'c_clsget_fcd
        '
        Me.c_clsget_fcd.Location = New System.Drawing.Point(35, 91)
        Me.c_clsget_fcd.Name = "c_clsget_fcd"
        Me.c_clsget_fcd.ReadOnly = True
        Me.c_clsget_fcd.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_fcd.TabIndex = 164
        Me.ToolTip1.SetToolTip(Me.c_clsget_fcd, "Resistenza di calcolo a compressione [4.1.2.1.1.1]")
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Location = New System.Drawing.Point(3, 94)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(22, 13)
        Me.Label111.TabIndex = 163
        Me.Label111.Text = "fcd"
        '
        'c_clsget_fck
        '
        Me.c_clsget_fck.Location = New System.Drawing.Point(124, 67)
        Me.c_clsget_fck.Name = "c_clsget_fck"
        Me.c_clsget_fck.ReadOnly = True
        Me.c_clsget_fck.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_fck.TabIndex = 162
        Me.ToolTip1.SetToolTip(Me.c_clsget_fck, "Resistenza caratteristica cilindrica a compressione [11.2.10.1]")
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(100, 71)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(22, 13)
        Me.Label88.TabIndex = 161
        Me.Label88.Text = "fck"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(2, 19)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(38, 13)
        Me.Label87.TabIndex = 160
        Me.Label87.Text = "Classe"
        '
        'c_clsget_classe
        '
        Me.c_clsget_classe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_clsget_classe.FormattingEnabled = True
        Me.c_clsget_classe.Location = New System.Drawing.Point(76, 15)
        Me.c_clsget_classe.Name = "c_clsget_classe"
        Me.c_clsget_classe.Size = New System.Drawing.Size(84, 21)
        Me.c_clsget_classe.TabIndex = 159
        '
        'c_ClG_EseQPComp_Sc
        '
        Me.c_ClG_EseQPComp_Sc.Location = New System.Drawing.Point(265, 157)
        Me.c_ClG_EseQPComp_Sc.Name = "c_ClG_EseQPComp_Sc"
        Me.c_ClG_EseQPComp_Sc.ReadOnly = True
        Me.c_ClG_EseQPComp_Sc.Size = New System.Drawing.Size(58, 20)
        Me.c_ClG_EseQPComp_Sc.TabIndex = 118
        Me.ToolTip1.SetToolTip(Me.c_ClG_EseQPComp_Sc, "QP: compressione limite in esercizio [4.1.2.2.5.1]")
        '
        'c_ClG_EseRaraComp_Sc
        '
        Me.c_ClG_EseRaraComp_Sc.Location = New System.Drawing.Point(98, 157)
        Me.c_ClG_EseRaraComp_Sc.Name = "c_ClG_EseRaraComp_Sc"
        Me.c_ClG_EseRaraComp_Sc.ReadOnly = True
        Me.c_ClG_EseRaraComp_Sc.Size = New System.Drawing.Size(58, 20)
        Me.c_ClG_EseRaraComp_Sc.TabIndex = 116
        Me.ToolTip1.SetToolTip(Me.c_ClG_EseRaraComp_Sc, "Rare: compressione limite in esercizio [4.1.2.2.5.1]")
        '
        'c_clsget_E
        '
        Me.c_clsget_E.Location = New System.Drawing.Point(124, 90)
        Me.c_clsget_E.Name = "c_clsget_E"
        Me.c_clsget_E.ReadOnly = True
        Me.c_clsget_E.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_E.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.c_clsget_E, "Modulo elastico getto integrativo [11.2.10.3]")
        '
        'c_clsget_rck
        '
        Me.c_clsget_rck.Location = New System.Drawing.Point(35, 68)
        Me.c_clsget_rck.Name = "c_clsget_rck"
        Me.c_clsget_rck.ReadOnly = True
        Me.c_clsget_rck.Size = New System.Drawing.Size(58, 20)
        Me.c_clsget_rck.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.c_clsget_rck, "Resistenza caratteristica cubica a compressione [4.1]")
        '
        'c_labelClG_EseQPComp_Sc
        '
        Me.c_labelClG_EseQPComp_Sc.AutoSize = True
        Me.c_labelClG_EseQPComp_Sc.Location = New System.Drawing.Point(165, 160)
        Me.c_labelClG_EseQPComp_Sc.Name = "c_labelClG_EseQPComp_Sc"
        Me.c_labelClG_EseQPComp_Sc.Size = New System.Drawing.Size(100, 13)
        Me.c_labelClG_EseQPComp_Sc.TabIndex = 25
        Me.c_labelClG_EseQPComp_Sc.Text = "S cls q.p. (0.60*fck)"
        '
        'c_labelClG_EseRaraComp_Sc
        '
        Me.c_labelClG_EseRaraComp_Sc.AutoSize = True
        Me.c_labelClG_EseRaraComp_Sc.Location = New System.Drawing.Point(-1, 161)
        Me.c_labelClG_EseRaraComp_Sc.Name = "c_labelClG_EseRaraComp_Sc"
        Me.c_labelClG_EseRaraComp_Sc.Size = New System.Drawing.Size(100, 13)
        Me.c_labelClG_EseRaraComp_Sc.TabIndex = 23
        Me.c_labelClG_EseRaraComp_Sc.Text = "S cls rara (0.60*fck)"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(9, 142)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(105, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Tensioni in esercizio:"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(100, 93)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(14, 13)
        Me.Label43.TabIndex = 20
        Me.Label43.Text = "E"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Rck"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.c_consiglio_k)
        Me.GroupBox3.Controls.Add(Me.Label151)
        Me.GroupBox3.Controls.Add(Me.Label152)
        Me.GroupBox3.Controls.Add(Me.Label153)
        Me.GroupBox3.Controls.Add(Me.Label150)
        Me.GroupBox3.Controls.Add(Me.archivioAcc_c)
        Me.GroupBox3.Controls.Add(Me.copiaFer_c)
        Me.GroupBox3.Controls.Add(Me.c_fer_des)
        Me.GroupBox3.Controls.Add(Me.Label149)
        Me.GroupBox3.Controls.Add(Me.Label86)
        Me.GroupBox3.Controls.Add(Me.Label69)
        Me.GroupBox3.Controls.Add(Me.Label70)
        Me.GroupBox3.Controls.Add(Me.c_fer_sRa)
        Me.GroupBox3.Controls.Add(Me.Label68)
        Me.GroupBox3.Controls.Add(Me.c_fer_euk)
        Me.GroupBox3.Controls.Add(Me.c_fer_ftd)
        Me.GroupBox3.Controls.Add(Me.Label61)
        Me.GroupBox3.Controls.Add(Me.c_fer_eud)
        Me.GroupBox3.Controls.Add(Me.Label53)
        Me.GroupBox3.Controls.Add(Me.Label55)
        Me.GroupBox3.Controls.Add(Me.c_fer_eyd)
        Me.GroupBox3.Controls.Add(Me.c_fer_omogen)
        Me.GroupBox3.Controls.Add(Me.Label58)
        Me.GroupBox3.Controls.Add(Me.Label59)
        Me.GroupBox3.Controls.Add(Me.c_fer_E)
        Me.GroupBox3.Controls.Add(Me.Label56)
        Me.GroupBox3.Controls.Add(Me.Label57)
        Me.GroupBox3.Controls.Add(Me.c_fer_fud)
        Me.GroupBox3.Controls.Add(Me.Label52)
        Me.GroupBox3.Controls.Add(Me.c_fer_fyd)
        Me.GroupBox3.Controls.Add(Me.c_fer_k)
        Me.GroupBox3.Controls.Add(Me.Label51)
        Me.GroupBox3.Controls.Add(Me.c_fer_ftk)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.c_fer_gs)
        Me.GroupBox3.Controls.Add(Me.c_fer_fyk)
        Me.GroupBox3.Controls.Add(Me.labelN)
        Me.GroupBox3.Controls.Add(Me.c_fer_nute)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.c_fer_tip)
        Me.GroupBox3.Location = New System.Drawing.Point(354, 44)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(335, 237)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Acciaio lento"
        '
        'c_consiglio_k
        '
        Me.c_consiglio_k.Location = New System.Drawing.Point(220, 65)
        Me.c_consiglio_k.Name = "c_consiglio_k"
        Me.c_consiglio_k.Size = New System.Drawing.Size(115, 30)
        Me.c_consiglio_k.TabIndex = 179
        Me.c_consiglio_k.Text = "Per acciai antichi e' consigliato porre  k=1"
        '
        'Label151
        '
        Me.Label151.AutoSize = True
        Me.Label151.ForeColor = System.Drawing.Color.Blue
        Me.Label151.Location = New System.Drawing.Point(115, 120)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(28, 13)
        Me.Label151.TabIndex = 178
        Me.Label151.Text = "x FC"
        '
        'Label152
        '
        Me.Label152.AutoSize = True
        Me.Label152.ForeColor = System.Drawing.Color.Blue
        Me.Label152.Location = New System.Drawing.Point(107, 124)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(12, 13)
        Me.Label152.TabIndex = 177
        Me.Label152.Text = "s"
        '
        'Label153
        '
        Me.Label153.AutoSize = True
        Me.Label153.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label153.ForeColor = System.Drawing.Color.Blue
        Me.Label153.Location = New System.Drawing.Point(98, 114)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(16, 20)
        Me.Label153.TabIndex = 176
        Me.Label153.Text = "g"
        '
        'Label150
        '
        Me.Label150.AutoSize = True
        Me.Label150.ForeColor = System.Drawing.Color.Blue
        Me.Label150.Location = New System.Drawing.Point(100, 97)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(31, 13)
        Me.Label150.TabIndex = 174
        Me.Label150.Text = "f m is"
        '
        'archivioAcc_c
        '
        Me.archivioAcc_c.Location = New System.Drawing.Point(223, 14)
        Me.archivioAcc_c.Name = "archivioAcc_c"
        Me.archivioAcc_c.Size = New System.Drawing.Size(72, 24)
        Me.archivioAcc_c.TabIndex = 173
        Me.archivioAcc_c.Text = "ARCHIVIO"
        Me.ToolTip1.SetToolTip(Me.archivioAcc_c, "Crea un materiale personale a partire da quello corrente.")
        Me.archivioAcc_c.UseVisualStyleBackColor = True
        '
        'copiaFer_c
        '
        Me.copiaFer_c.Location = New System.Drawing.Point(166, 14)
        Me.copiaFer_c.Name = "copiaFer_c"
        Me.copiaFer_c.Size = New System.Drawing.Size(51, 24)
        Me.copiaFer_c.TabIndex = 172
        Me.copiaFer_c.Text = "COPIA"
        Me.ToolTip1.SetToolTip(Me.copiaFer_c, "Crea un materiale personale a partire da quello corrente.")
        Me.copiaFer_c.UseVisualStyleBackColor = True
        '
        'c_fer_des
        '
        Me.c_fer_des.Location = New System.Drawing.Point(67, 42)
        Me.c_fer_des.Name = "c_fer_des"
        Me.c_fer_des.ReadOnly = True
        Me.c_fer_des.Size = New System.Drawing.Size(150, 20)
        Me.c_fer_des.TabIndex = 169
        Me.ToolTip1.SetToolTip(Me.c_fer_des, "Resistenza caratteristica cubica a compressione [4.1]")
        '
        'Label149
        '
        Me.Label149.AutoSize = True
        Me.Label149.Location = New System.Drawing.Point(1, 45)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(62, 13)
        Me.Label149.TabIndex = 168
        Me.Label149.Text = "Descrizione"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(1, 20)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(28, 13)
        Me.Label86.TabIndex = 156
        Me.Label86.Text = "Tipo"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(254, 213)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(12, 13)
        Me.Label69.TabIndex = 138
        Me.Label69.Text = "s"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label70.Location = New System.Drawing.Point(238, 202)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(21, 23)
        Me.Label70.TabIndex = 137
        Me.Label70.Text = "s"
        '
        'c_fer_sRa
        '
        Me.c_fer_sRa.Location = New System.Drawing.Point(271, 206)
        Me.c_fer_sRa.Name = "c_fer_sRa"
        Me.c_fer_sRa.ReadOnly = True
        Me.c_fer_sRa.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_sRa.TabIndex = 136
        Me.ToolTip1.SetToolTip(Me.c_fer_sRa, "Tensione massima in esercizio (rara) [4.1.2.2.5.2]")
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(235, 189)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(78, 13)
        Me.Label68.TabIndex = 135
        Me.Label68.Text = "Rara (0.8*fyk) :"
        '
        'c_fer_euk
        '
        Me.c_fer_euk.Location = New System.Drawing.Point(38, 203)
        Me.c_fer_euk.Name = "c_fer_euk"
        Me.c_fer_euk.ReadOnly = True
        Me.c_fer_euk.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_euk.TabIndex = 129
        Me.ToolTip1.SetToolTip(Me.c_fer_euk, "Deformazione ultima caratteristica [11.3.2.1]")
        '
        'c_fer_ftd
        '
        Me.c_fer_ftd.Location = New System.Drawing.Point(159, 212)
        Me.c_fer_ftd.Name = "c_fer_ftd"
        Me.c_fer_ftd.ReadOnly = True
        Me.c_fer_ftd.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_ftd.TabIndex = 134
        Me.ToolTip1.SetToolTip(Me.c_fer_ftd, "Resistenza di calcolo corrispondente a eps.uk - k*fyd  [4.1.2.1.2.3 - 11.3.2.1]")
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(119, 214)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(34, 13)
        Me.Label61.TabIndex = 133
        Me.Label61.Text = "--> ftd"
        '
        'c_fer_eud
        '
        Me.c_fer_eud.Location = New System.Drawing.Point(38, 165)
        Me.c_fer_eud.Name = "c_fer_eud"
        Me.c_fer_eud.ReadOnly = True
        Me.c_fer_eud.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_eud.TabIndex = 121
        Me.ToolTip1.SetToolTip(Me.c_fer_eud, "Deformazione ultima di calcolo [4.1.2.1.2.2]")
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(20, 173)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(19, 13)
        Me.Label53.TabIndex = 125
        Me.Label53.Text = "ud"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label55.Location = New System.Drawing.Point(6, 165)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(17, 20)
        Me.Label55.TabIndex = 124
        Me.Label55.Text = "e"
        '
        'c_fer_eyd
        '
        Me.c_fer_eyd.Location = New System.Drawing.Point(38, 141)
        Me.c_fer_eyd.Name = "c_fer_eyd"
        Me.c_fer_eyd.ReadOnly = True
        Me.c_fer_eyd.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_eyd.TabIndex = 123
        Me.ToolTip1.SetToolTip(Me.c_fer_eyd, "Deformazione a snervamento di calcolo [4.1.2.1.2.2]")
        '
        'c_fer_omogen
        '
        Me.c_fer_omogen.Location = New System.Drawing.Point(272, 159)
        Me.c_fer_omogen.Name = "c_fer_omogen"
        Me.c_fer_omogen.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_omogen.TabIndex = 132
        Me.ToolTip1.SetToolTip(Me.c_fer_omogen, "Coefficiente di omogeinizzazione [C4.1.2.2.5]")
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(21, 212)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(19, 13)
        Me.Label58.TabIndex = 131
        Me.Label58.Text = "uk"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label59.Location = New System.Drawing.Point(6, 203)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(17, 20)
        Me.Label59.TabIndex = 130
        Me.Label59.Text = "e"
        '
        'c_fer_E
        '
        Me.c_fer_E.Location = New System.Drawing.Point(39, 69)
        Me.c_fer_E.Name = "c_fer_E"
        Me.c_fer_E.ReadOnly = True
        Me.c_fer_E.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_E.TabIndex = 128
        Me.ToolTip1.SetToolTip(Me.c_fer_E, "Modulo elastico [C4.1.2.2.5]")
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(20, 149)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(18, 13)
        Me.Label56.TabIndex = 127
        Me.Label56.Text = "yd"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label57.Location = New System.Drawing.Point(7, 140)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(17, 20)
        Me.Label57.TabIndex = 126
        Me.Label57.Text = "e"
        '
        'c_fer_fud
        '
        Me.c_fer_fud.Location = New System.Drawing.Point(159, 164)
        Me.c_fer_fud.Name = "c_fer_fud"
        Me.c_fer_fud.ReadOnly = True
        Me.c_fer_fud.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_fud.TabIndex = 119
        Me.ToolTip1.SetToolTip(Me.c_fer_fud, "Resistenza di calcolo ultima (corrispondente a eps.ud)  [4.1.2.1.2.2]")
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(119, 168)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(37, 13)
        Me.Label52.TabIndex = 118
        Me.Label52.Text = "--> fud"
        '
        'c_fer_fyd
        '
        Me.c_fer_fyd.Location = New System.Drawing.Point(159, 140)
        Me.c_fer_fyd.Name = "c_fer_fyd"
        Me.c_fer_fyd.ReadOnly = True
        Me.c_fer_fyd.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_fyd.TabIndex = 117
        Me.ToolTip1.SetToolTip(Me.c_fer_fyd, "Resistenza di calcolo a snervamento [4.1.2.1.1.3]")
        '
        'c_fer_k
        '
        Me.c_fer_k.Location = New System.Drawing.Point(157, 69)
        Me.c_fer_k.Name = "c_fer_k"
        Me.c_fer_k.Size = New System.Drawing.Size(60, 20)
        Me.c_fer_k.TabIndex = 116
        Me.ToolTip1.SetToolTip(Me.c_fer_k, "Rapporto tra resistenza di rottura e resistenza a snervamento [11.3.2.1]")
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(115, 73)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(40, 13)
        Me.Label51.TabIndex = 115
        Me.Label51.Text = "k (>=1)"
        '
        'c_fer_ftk
        '
        Me.c_fer_ftk.Location = New System.Drawing.Point(159, 188)
        Me.c_fer_ftk.Name = "c_fer_ftk"
        Me.c_fer_ftk.ReadOnly = True
        Me.c_fer_ftk.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_ftk.TabIndex = 114
        Me.ToolTip1.SetToolTip(Me.c_fer_ftk, "Resistenza caratteristica di rottura k*fyk [4.1.2.1.2.3 - 11.3.2.1]")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(119, 194)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 113
        Me.Label12.Text = "--> ftk"
        '
        'c_fer_gs
        '
        Me.c_fer_gs.Location = New System.Drawing.Point(38, 117)
        Me.c_fer_gs.Name = "c_fer_gs"
        Me.c_fer_gs.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_gs.TabIndex = 112
        Me.ToolTip1.SetToolTip(Me.c_fer_gs, "Coefficiente di sicurezza [4.1.2.1.1.3]")
        '
        'c_fer_fyk
        '
        Me.c_fer_fyk.Location = New System.Drawing.Point(38, 93)
        Me.c_fer_fyk.Name = "c_fer_fyk"
        Me.c_fer_fyk.ReadOnly = True
        Me.c_fer_fyk.Size = New System.Drawing.Size(58, 20)
        Me.c_fer_fyk.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.c_fer_fyk, "Resistenza caratteristica di snervamento [11.3.2.1]")
        '
        'labelN
        '
        Me.labelN.AutoSize = True
        Me.labelN.Location = New System.Drawing.Point(253, 160)
        Me.labelN.Name = "labelN"
        Me.labelN.Size = New System.Drawing.Size(13, 13)
        Me.labelN.TabIndex = 99
        Me.labelN.Text = "n"
        '
        'c_fer_nute
        '
        Me.c_fer_nute.Location = New System.Drawing.Point(238, 107)
        Me.c_fer_nute.Name = "c_fer_nute"
        Me.c_fer_nute.Size = New System.Drawing.Size(97, 50)
        Me.c_fer_nute.TabIndex = 97
        Me.c_fer_nute.Text = "Coefficiente  omogeneizz. convenzionale"
        Me.ToolTip1.SetToolTip(Me.c_fer_nute, "Coefficiente di omogeinizzazione convenzionale")
        Me.c_fer_nute.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(9, 73)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(19, 13)
        Me.Label44.TabIndex = 59
        Me.Label44.Text = "Es"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 97)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(21, 13)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "fyk"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(119, 144)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "--> fyd"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "s"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 115)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 20)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "g"
        '
        'c_fer_tip
        '
        Me.c_fer_tip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_fer_tip.FormattingEnabled = True
        Me.c_fer_tip.Location = New System.Drawing.Point(69, 16)
        Me.c_fer_tip.Name = "c_fer_tip"
        Me.c_fer_tip.Size = New System.Drawing.Size(90, 21)
        Me.c_fer_tip.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Ambiente"
        '
        'c_ambiente
        '
        Me.c_ambiente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ambiente.FormattingEnabled = True
        Me.c_ambiente.Location = New System.Drawing.Point(70, 18)
        Me.c_ambiente.Name = "c_ambiente"
        Me.c_ambiente.Size = New System.Drawing.Size(150, 21)
        Me.c_ambiente.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.c_ambiente, "Condizioni ambientali [4.1.2.2.4.2]")
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.c_anc_lpt2)
        Me.GroupBox4.Controls.Add(Me.c_anc_lpt1)
        Me.GroupBox4.Controls.Add(Me.c_anc_fbpd)
        Me.GroupBox4.Controls.Add(Me.c_anc_lbpd)
        Me.GroupBox4.Controls.Add(Me.Label110)
        Me.GroupBox4.Controls.Add(Me.Label109)
        Me.GroupBox4.Controls.Add(Me.Label116)
        Me.GroupBox4.Controls.Add(Me.Label115)
        Me.GroupBox4.Controls.Add(Me.Label114)
        Me.GroupBox4.Controls.Add(Me.c_anc_fbpt)
        Me.GroupBox4.Controls.Add(Me.aiuto_tabClassi_c)
        Me.GroupBox4.Controls.Add(Me.Label108)
        Me.GroupBox4.Controls.Add(Me.c_anc_lpt0)
        Me.GroupBox4.Controls.Add(Me.c_anc_automatico)
        Me.GroupBox4.Controls.Add(Me.Label107)
        Me.GroupBox4.Controls.Add(Me.c_cav_usaSvr)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.Label80)
        Me.GroupBox4.Controls.Add(Me.Label79)
        Me.GroupBox4.Controls.Add(Me.c_cav_ssm)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label78)
        Me.GroupBox4.Controls.Add(Me.c_cav_svr)
        Me.GroupBox4.Controls.Add(Me.Label77)
        Me.GroupBox4.Controls.Add(Me.c_cav_sRa)
        Me.GroupBox4.Controls.Add(Me.c_cav_ssi)
        Me.GroupBox4.Controls.Add(Me.Label76)
        Me.GroupBox4.Controls.Add(Me.Label75)
        Me.GroupBox4.Controls.Add(Me.Label74)
        Me.GroupBox4.Controls.Add(Me.c_cav_fyk)
        Me.GroupBox4.Controls.Add(Me.c_labelcav_fyk)
        Me.GroupBox4.Controls.Add(Me.Label71)
        Me.GroupBox4.Controls.Add(Me.Label72)
        Me.GroupBox4.Controls.Add(Me.Label73)
        Me.GroupBox4.Controls.Add(Me.c_cav_eyd)
        Me.GroupBox4.Controls.Add(Me.c_cav_euk)
        Me.GroupBox4.Controls.Add(Me.c_cav_ftd)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.c_cav_eud)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label64)
        Me.GroupBox4.Controls.Add(Me.Label65)
        Me.GroupBox4.Controls.Add(Me.c_cav_fud)
        Me.GroupBox4.Controls.Add(Me.Label66)
        Me.GroupBox4.Controls.Add(Me.Label67)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.Label63)
        Me.GroupBox4.Controls.Add(Me.c_cav_E)
        Me.GroupBox4.Controls.Add(Me.Label62)
        Me.GroupBox4.Controls.Add(Me.c_cav_fyd)
        Me.GroupBox4.Controls.Add(Me.Label60)
        Me.GroupBox4.Controls.Add(Me.c_cav_fptk)
        Me.GroupBox4.Controls.Add(Me.c_cav_gs)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.c_cav_incl)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.c_cav_tip)
        Me.GroupBox4.Controls.Add(Me.CtrNumero1)
        Me.GroupBox4.Location = New System.Drawing.Point(695, 45)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(434, 236)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Cavi da precompressione"
        '
        'c_anc_lpt2
        '
        Me.c_anc_lpt2.Location = New System.Drawing.Point(405, 177)
        Me.c_anc_lpt2.Name = "c_anc_lpt2"
        Me.c_anc_lpt2.Size = New System.Drawing.Size(25, 20)
        Me.c_anc_lpt2.TabIndex = 194
        Me.c_anc_lpt2.Text = "70"
        Me.ToolTip1.SetToolTip(Me.c_anc_lpt2, "Lunghezza di trasmissione superiore [EC2 8.10.2.2 (8.18)]")
        '
        'c_anc_lpt1
        '
        Me.c_anc_lpt1.Location = New System.Drawing.Point(355, 177)
        Me.c_anc_lpt1.Name = "c_anc_lpt1"
        Me.c_anc_lpt1.Size = New System.Drawing.Size(25, 20)
        Me.c_anc_lpt1.TabIndex = 192
        Me.c_anc_lpt1.Text = "70"
        Me.ToolTip1.SetToolTip(Me.c_anc_lpt1, "Lunghezza di trasmissione inferiore [EC2 8.10.2.2 (8.17)]")
        '
        'c_anc_fbpd
        '
        Me.c_anc_fbpd.Location = New System.Drawing.Point(232, 201)
        Me.c_anc_fbpd.Name = "c_anc_fbpd"
        Me.c_anc_fbpd.ReadOnly = True
        Me.c_anc_fbpd.Size = New System.Drawing.Size(45, 20)
        Me.c_anc_fbpd.TabIndex = 197
        Me.c_anc_fbpd.Text = "125.12"
        Me.ToolTip1.SetToolTip(Me.c_anc_fbpd, "Tensione di aderenza a SLU [EC2 8.10.2.3 (8.20)]")
        '
        'c_anc_lbpd
        '
        Me.c_anc_lbpd.Location = New System.Drawing.Point(304, 202)
        Me.c_anc_lbpd.Name = "c_anc_lbpd"
        Me.c_anc_lbpd.Size = New System.Drawing.Size(25, 20)
        Me.c_anc_lbpd.TabIndex = 196
        Me.c_anc_lbpd.Text = "70"
        Me.ToolTip1.SetToolTip(Me.c_anc_lbpd, "Lunghezza di ancoraggio a SLU [EC2 8.10.2.3 (8.21)]")
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(280, 205)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(27, 13)
        Me.Label110.TabIndex = 199
        Me.Label110.Text = "lbpd"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label109.Location = New System.Drawing.Point(207, 204)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(28, 13)
        Me.Label109.TabIndex = 198
        Me.Label109.Text = "fbpd"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label116.Location = New System.Drawing.Point(383, 181)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(24, 13)
        Me.Label116.TabIndex = 195
        Me.Label116.Text = "lpt2"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label115.Location = New System.Drawing.Point(333, 181)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(24, 13)
        Me.Label115.TabIndex = 193
        Me.Label115.Text = "lpt1"
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label114.Location = New System.Drawing.Point(208, 180)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(25, 13)
        Me.Label114.TabIndex = 191
        Me.Label114.Text = "fbpt"
        '
        'c_anc_fbpt
        '
        Me.c_anc_fbpt.Location = New System.Drawing.Point(233, 177)
        Me.c_anc_fbpt.Name = "c_anc_fbpt"
        Me.c_anc_fbpt.ReadOnly = True
        Me.c_anc_fbpt.Size = New System.Drawing.Size(45, 20)
        Me.c_anc_fbpt.TabIndex = 190
        Me.c_anc_fbpt.Text = "125.12"
        Me.ToolTip1.SetToolTip(Me.c_anc_fbpt, "Tensione di aderenza per il trasferimento della precompressione [EC2 8.10.2.2 (8." & _
        "15)]")
        '
        'aiuto_tabClassi_c
        '
        Me.aiuto_tabClassi_c.Location = New System.Drawing.Point(333, 138)
        Me.aiuto_tabClassi_c.Name = "aiuto_tabClassi_c"
        Me.aiuto_tabClassi_c.Size = New System.Drawing.Size(18, 23)
        Me.aiuto_tabClassi_c.TabIndex = 189
        Me.aiuto_tabClassi_c.Text = "<"
        Me.aiuto_tabClassi_c.UseVisualStyleBackColor = True
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(281, 181)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(18, 13)
        Me.Label108.TabIndex = 176
        Me.Label108.Text = "lpt"
        '
        'c_anc_lpt0
        '
        Me.c_anc_lpt0.Location = New System.Drawing.Point(305, 177)
        Me.c_anc_lpt0.Name = "c_anc_lpt0"
        Me.c_anc_lpt0.Size = New System.Drawing.Size(25, 20)
        Me.c_anc_lpt0.TabIndex = 175
        Me.c_anc_lpt0.Text = "70"
        Me.ToolTip1.SetToolTip(Me.c_anc_lpt0, "Lunghezza di trasmissione base [EC2 8.10.2.2 (8.16)]")
        '
        'c_anc_automatico
        '
        Me.c_anc_automatico.AutoSize = True
        Me.c_anc_automatico.Checked = True
        Me.c_anc_automatico.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_anc_automatico.Enabled = False
        Me.c_anc_automatico.Location = New System.Drawing.Point(266, 158)
        Me.c_anc_automatico.Name = "c_anc_automatico"
        Me.c_anc_automatico.Size = New System.Drawing.Size(145, 17)
        Me.c_anc_automatico.TabIndex = 174
        Me.c_anc_automatico.Text = "Impostazioni automatiche"
        Me.ToolTip1.SetToolTip(Me.c_anc_automatico, "Sovraresistenza ammessa [4.1.8.1.5]")
        Me.c_anc_automatico.UseVisualStyleBackColor = True
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.ForeColor = System.Drawing.Color.Blue
        Me.Label107.Location = New System.Drawing.Point(204, 142)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(126, 13)
        Me.Label107.TabIndex = 165
        Me.Label107.Text = "Ancoraggio [EC2 8.10.2]:"
        '
        'c_cav_usaSvr
        '
        Me.c_cav_usaSvr.AutoSize = True
        Me.c_cav_usaSvr.Location = New System.Drawing.Point(264, 73)
        Me.c_cav_usaSvr.Name = "c_cav_usaSvr"
        Me.c_cav_usaSvr.Size = New System.Drawing.Size(121, 17)
        Me.c_cav_usaSvr.TabIndex = 164
        Me.c_cav_usaSvr.Text = "Usa sovraresistenza"
        Me.ToolTip1.SetToolTip(Me.c_cav_usaSvr, "Sovraresistenza ammessa [4.1.8.1.5]")
        Me.c_cav_usaSvr.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(324, 51)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(111, 13)
        Me.Label24.TabIndex = 163
        Me.Label24.Text = "senza sovraresistenza"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(326, 97)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(80, 13)
        Me.Label80.TabIndex = 162
        Me.Label80.Text = "sovraresistenza"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(326, 121)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(101, 13)
        Me.Label79.TabIndex = 161
        Me.Label79.Text = "con sovraresistenza"
        '
        'c_cav_ssm
        '
        Me.c_cav_ssm.Location = New System.Drawing.Point(266, 117)
        Me.c_cav_ssm.Name = "c_cav_ssm"
        Me.c_cav_ssm.ReadOnly = True
        Me.c_cav_ssm.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_ssm.TabIndex = 160
        Me.ToolTip1.SetToolTip(Me.c_cav_ssm, "Tensione limite all'atto della tesatura con sovraresistenza [4.1.8.1.5]")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(234, 122)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 13)
        Me.Label19.TabIndex = 159
        Me.Label19.Text = "spi"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label78.Location = New System.Drawing.Point(218, 111)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 23)
        Me.Label78.TabIndex = 158
        Me.Label78.Text = "s"
        '
        'c_cav_svr
        '
        Me.c_cav_svr.Location = New System.Drawing.Point(266, 93)
        Me.c_cav_svr.Name = "c_cav_svr"
        Me.c_cav_svr.ReadOnly = True
        Me.c_cav_svr.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_svr.TabIndex = 157
        Me.ToolTip1.SetToolTip(Me.c_cav_svr, "Sovraresistenza ammessa [4.1.8.1.5]")
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(218, 99)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(46, 13)
        Me.Label77.TabIndex = 156
        Me.Label77.Text = "0.05*fyk"
        '
        'c_cav_sRa
        '
        Me.c_cav_sRa.Location = New System.Drawing.Point(135, 208)
        Me.c_cav_sRa.Name = "c_cav_sRa"
        Me.c_cav_sRa.ReadOnly = True
        Me.c_cav_sRa.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_sRa.TabIndex = 149
        Me.ToolTip1.SetToolTip(Me.c_cav_sRa, "Tensione massima in esercizio (rara) [4.1.2.2.5.2]")
        '
        'c_cav_ssi
        '
        Me.c_cav_ssi.Location = New System.Drawing.Point(264, 47)
        Me.c_cav_ssi.Name = "c_cav_ssi"
        Me.c_cav_ssi.ReadOnly = True
        Me.c_cav_ssi.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_ssi.TabIndex = 155
        Me.ToolTip1.SetToolTip(Me.c_cav_ssi, "Tensione limite all'atto della tesatura - 0.9*fyk < 0.8*fptk [4.1.8.1.5]")
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.ForeColor = System.Drawing.Color.Blue
        Me.Label76.Location = New System.Drawing.Point(204, 27)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(179, 13)
        Me.Label76.TabIndex = 154
        Me.Label76.Text = "Tensioni iniziali all'atto della tesatura:"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.ForeColor = System.Drawing.Color.Blue
        Me.Label75.Location = New System.Drawing.Point(7, 191)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(148, 13)
        Me.Label75.TabIndex = 153
        Me.Label75.Text = "Tensioni in esercizio a regime:"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(102, 52)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(21, 13)
        Me.Label74.TabIndex = 152
        Me.Label74.Text = "fyk"
        '
        'c_cav_fyk
        '
        Me.c_cav_fyk.Location = New System.Drawing.Point(135, 48)
        Me.c_cav_fyk.Name = "c_cav_fyk"
        Me.c_cav_fyk.Size = New System.Drawing.Size(60, 20)
        Me.c_cav_fyk.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.c_cav_fyk, "Tensione caratteristica a snervamento [4.1.2.1.1.3 - 11.3.3.2]")
        '
        'c_labelcav_fyk
        '
        Me.c_labelcav_fyk.AutoSize = True
        Me.c_labelcav_fyk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_labelcav_fyk.Location = New System.Drawing.Point(135, 21)
        Me.c_labelcav_fyk.Name = "c_labelcav_fyk"
        Me.c_labelcav_fyk.Size = New System.Drawing.Size(57, 13)
        Me.c_labelcav_fyk.TabIndex = 37
        Me.c_labelcav_fyk.Text = "fp(1)k (fyk)"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(120, 217)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(12, 13)
        Me.Label71.TabIndex = 151
        Me.Label71.Text = "s"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label72.Location = New System.Drawing.Point(104, 206)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(21, 23)
        Me.Label72.TabIndex = 150
        Me.Label72.Text = "s"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(20, 214)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(78, 13)
        Me.Label73.TabIndex = 148
        Me.Label73.Text = "Rara (0.8*fyk) :"
        '
        'c_cav_eyd
        '
        Me.c_cav_eyd.Location = New System.Drawing.Point(38, 96)
        Me.c_cav_eyd.Name = "c_cav_eyd"
        Me.c_cav_eyd.ReadOnly = True
        Me.c_cav_eyd.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_eyd.TabIndex = 147
        Me.ToolTip1.SetToolTip(Me.c_cav_eyd, "Deformazione a snervamento di calcolo [4.1.2.1.2.2]")
        '
        'c_cav_euk
        '
        Me.c_cav_euk.Location = New System.Drawing.Point(38, 160)
        Me.c_cav_euk.Name = "c_cav_euk"
        Me.c_cav_euk.ReadOnly = True
        Me.c_cav_euk.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_euk.TabIndex = 142
        Me.ToolTip1.SetToolTip(Me.c_cav_euk, "Deformazione ultima caratteristica [11.3.2.2]")
        '
        'c_cav_ftd
        '
        Me.c_cav_ftd.Location = New System.Drawing.Point(135, 170)
        Me.c_cav_ftd.Name = "c_cav_ftd"
        Me.c_cav_ftd.ReadOnly = True
        Me.c_cav_ftd.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_ftd.TabIndex = 146
        Me.ToolTip1.SetToolTip(Me.c_cav_ftd, "Resistenza di calcolo corrispondente a eps.uk - fptk/gs  [4.1.2.1.2.2 - 11.3.3.2]")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(94, 174)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 145
        Me.Label18.Text = "--> ftd"
        '
        'c_cav_eud
        '
        Me.c_cav_eud.Location = New System.Drawing.Point(38, 122)
        Me.c_cav_eud.Name = "c_cav_eud"
        Me.c_cav_eud.ReadOnly = True
        Me.c_cav_eud.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_eud.TabIndex = 139
        Me.ToolTip1.SetToolTip(Me.c_cav_eud, "Deformazione ultima di calcolo [4.1.2.1.2.2]")
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 130)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(19, 13)
        Me.Label21.TabIndex = 141
        Me.Label21.Text = "ud"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label22.Location = New System.Drawing.Point(6, 122)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(17, 20)
        Me.Label22.TabIndex = 140
        Me.Label22.Text = "e"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(21, 169)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(19, 13)
        Me.Label64.TabIndex = 144
        Me.Label64.Text = "uk"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label65.Location = New System.Drawing.Point(6, 160)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(17, 20)
        Me.Label65.TabIndex = 143
        Me.Label65.Text = "e"
        '
        'c_cav_fud
        '
        Me.c_cav_fud.Location = New System.Drawing.Point(135, 122)
        Me.c_cav_fud.Name = "c_cav_fud"
        Me.c_cav_fud.ReadOnly = True
        Me.c_cav_fud.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_fud.TabIndex = 138
        Me.ToolTip1.SetToolTip(Me.c_cav_fud, "Resistenza di calcolo ultima (corrispondente a eps.ud)  [4.1.2.1.2.2]")
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(94, 126)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(37, 13)
        Me.Label66.TabIndex = 137
        Me.Label66.Text = "--> fud"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(94, 150)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(40, 13)
        Me.Label67.TabIndex = 135
        Me.Label67.Text = "--> fptk"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(20, 104)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(18, 13)
        Me.Label26.TabIndex = 133
        Me.Label26.Text = "yd"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label63.Location = New System.Drawing.Point(7, 95)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(17, 20)
        Me.Label63.TabIndex = 132
        Me.Label63.Text = "e"
        '
        'c_cav_E
        '
        Me.c_cav_E.Location = New System.Drawing.Point(38, 48)
        Me.c_cav_E.Name = "c_cav_E"
        Me.c_cav_E.ReadOnly = True
        Me.c_cav_E.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_E.TabIndex = 130
        Me.ToolTip1.SetToolTip(Me.c_cav_E, "Modulo elastico [C4.1.2.2.5]")
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label62.Location = New System.Drawing.Point(8, 52)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(24, 17)
        Me.Label62.TabIndex = 129
        Me.Label62.Text = "Es"
        '
        'c_cav_fyd
        '
        Me.c_cav_fyd.Location = New System.Drawing.Point(135, 96)
        Me.c_cav_fyd.Name = "c_cav_fyd"
        Me.c_cav_fyd.ReadOnly = True
        Me.c_cav_fyd.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_fyd.TabIndex = 118
        Me.ToolTip1.SetToolTip(Me.c_cav_fyd, "Resistenza di calcolo a snervamento [4.1.2.1.1.3]")
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(96, 98)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(36, 13)
        Me.Label60.TabIndex = 117
        Me.Label60.Text = "--> fyd"
        '
        'c_cav_fptk
        '
        Me.c_cav_fptk.Location = New System.Drawing.Point(135, 146)
        Me.c_cav_fptk.Name = "c_cav_fptk"
        Me.c_cav_fptk.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_fptk.TabIndex = 114
        Me.ToolTip1.SetToolTip(Me.c_cav_fptk, "Tensione caratteristica di rottura [4.1.2.1.2.2 - 11.3.3.2]")
        '
        'c_cav_gs
        '
        Me.c_cav_gs.Location = New System.Drawing.Point(38, 72)
        Me.c_cav_gs.Name = "c_cav_gs"
        Me.c_cav_gs.Size = New System.Drawing.Size(58, 20)
        Me.c_cav_gs.TabIndex = 113
        Me.ToolTip1.SetToolTip(Me.c_cav_gs, "Coefficiente di sicurezza [4.1.2.1.1.3]")
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(232, 54)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 13)
        Me.Label25.TabIndex = 41
        Me.Label25.Text = "spi"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label27.Location = New System.Drawing.Point(216, 43)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 23)
        Me.Label27.TabIndex = 40
        Me.Label27.Text = "s"
        '
        'c_cav_incl
        '
        Me.c_cav_incl.AutoSize = True
        Me.c_cav_incl.Location = New System.Drawing.Point(105, 74)
        Me.c_cav_incl.Name = "c_cav_incl"
        Me.c_cav_incl.Size = New System.Drawing.Size(107, 17)
        Me.c_cav_incl.TabIndex = 16
        Me.c_cav_incl.Text = "2o tratto inclinato"
        Me.ToolTip1.SetToolTip(Me.c_cav_incl, "Secondo tratto della bilatera inclinato [circolare B.5.4]")
        Me.c_cav_incl.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(12, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "s"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(18, 23)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "g"
        '
        'c_cav_tip
        '
        Me.c_cav_tip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cav_tip.FormattingEnabled = True
        Me.c_cav_tip.Location = New System.Drawing.Point(6, 18)
        Me.c_cav_tip.Name = "c_cav_tip"
        Me.c_cav_tip.Size = New System.Drawing.Size(93, 21)
        Me.c_cav_tip.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.c_cav_tip, "Tipo cavi da precompressione [11.3.3.1]")
        '
        'CtrNumero1
        '
        Me.CtrNumero1.Location = New System.Drawing.Point(-526, 18)
        Me.CtrNumero1.Margin = New System.Windows.Forms.Padding(6)
        Me.CtrNumero1.Name = "CtrNumero1"
        Me.CtrNumero1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.CtrNumero1.Size = New System.Drawing.Size(150, 20)
        Me.CtrNumero1.TabIndex = 5
        '
        'c_cav_csi
        '
        Me.c_cav_csi.Location = New System.Drawing.Point(60, 26)
        Me.c_cav_csi.Name = "c_cav_csi"
        Me.c_cav_csi.ReadOnly = True
        Me.c_cav_csi.Size = New System.Drawing.Size(42, 20)
        Me.c_cav_csi.TabIndex = 164
        Me.ToolTip1.SetToolTip(Me.c_cav_csi, "Cavi : rapporto di resistenza di aderenza [EC2 6.8.2 prospetto 6.2]")
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 26)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(20, 23)
        Me.Label90.TabIndex = 165
        Me.Label90.Text = "x"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.c_attivaRiduzEC2)
        Me.GroupBox6.Controls.Add(Me.Label104)
        Me.GroupBox6.Controls.Add(Me.c_ril_coefRid)
        Me.GroupBox6.Controls.Add(Me.Label103)
        Me.GroupBox6.Controls.Add(Me.c_classecavi2)
        Me.GroupBox6.Controls.Add(Me.c_ro1000_cl2)
        Me.GroupBox6.Controls.Add(Me.Label102)
        Me.GroupBox6.Controls.Add(Me.c_ro1000_cl1)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label36)
        Me.GroupBox6.Controls.Add(Me.Label82)
        Me.GroupBox6.Controls.Add(Me.Label83)
        Me.GroupBox6.Controls.Add(Me.c_cadRilas)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.Label81)
        Me.GroupBox6.Controls.Add(Me.c_fiFluage)
        Me.GroupBox6.Controls.Add(Me.Label30)
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.c_epsCS)
        Me.GroupBox6.Controls.Add(Me.c_CtrGriPerdite)
        Me.GroupBox6.Controls.Add(Me.c_perditeCome)
        Me.GroupBox6.Controls.Add(Me.Label35)
        Me.GroupBox6.Location = New System.Drawing.Point(695, 288)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(433, 182)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Perdite"
        '
        'c_attivaRiduzEC2
        '
        Me.c_attivaRiduzEC2.Location = New System.Drawing.Point(356, 141)
        Me.c_attivaRiduzEC2.Name = "c_attivaRiduzEC2"
        Me.c_attivaRiduzEC2.Size = New System.Drawing.Size(75, 17)
        Me.c_attivaRiduzEC2.TabIndex = 130
        Me.c_attivaRiduzEC2.Text = "Interazione"
        Me.ToolTip1.SetToolTip(Me.c_attivaRiduzEC2, "Riduzione perdite totali secondo EC2 [EC2 5.10.6 denominatore formula 5.46]")
        Me.c_attivaRiduzEC2.UseVisualStyleBackColor = True
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(292, 121)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(79, 13)
        Me.Label104.TabIndex = 131
        Me.Label104.Text = "Riduzioni EC2 :"
        '
        'c_ril_coefRid
        '
        Me.c_ril_coefRid.Location = New System.Drawing.Point(295, 139)
        Me.c_ril_coefRid.Name = "c_ril_coefRid"
        Me.c_ril_coefRid.Size = New System.Drawing.Size(52, 20)
        Me.c_ril_coefRid.TabIndex = 129
        Me.ToolTip1.SetToolTip(Me.c_ril_coefRid, "Coefficiente di riduzione del rilassamento per interazione con la viscosita' e il " & _
        "ritiro (0.8 consigliato da EC2 ; 1 per non applicare) [EC2 5.10.6]")
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(225, 142)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(65, 13)
        Me.Label103.TabIndex = 128
        Me.Label103.Text = "Coeff,Riduz."
        '
        'c_classecavi2
        '
        Me.c_classecavi2.AutoSize = True
        Me.c_classecavi2.Location = New System.Drawing.Point(291, 47)
        Me.c_classecavi2.Name = "c_classecavi2"
        Me.c_classecavi2.Size = New System.Drawing.Size(126, 17)
        Me.c_classecavi2.TabIndex = 127
        Me.c_classecavi2.Text = "Classe 2 (stabilizzato)"
        Me.ToolTip1.SetToolTip(Me.c_classecavi2, "Cavi stabilizzati - classe 2 [11.3.3.3]")
        Me.c_classecavi2.UseVisualStyleBackColor = True
        '
        'c_ro1000_cl2
        '
        Me.c_ro1000_cl2.Location = New System.Drawing.Point(374, 69)
        Me.c_ro1000_cl2.Name = "c_ro1000_cl2"
        Me.c_ro1000_cl2.Size = New System.Drawing.Size(52, 20)
        Me.c_ro1000_cl2.TabIndex = 126
        Me.ToolTip1.SetToolTip(Me.c_ro1000_cl2, "Perdita per rilassamento a 1000 ore - classe 2 [11.3.3.3]")
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(345, 73)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(31, 13)
        Me.Label102.TabIndex = 125
        Me.Label102.Text = "Cl. 2:"
        '
        'c_ro1000_cl1
        '
        Me.c_ro1000_cl1.Location = New System.Drawing.Point(291, 68)
        Me.c_ro1000_cl1.Name = "c_ro1000_cl1"
        Me.c_ro1000_cl1.Size = New System.Drawing.Size(52, 20)
        Me.c_ro1000_cl1.TabIndex = 123
        Me.ToolTip1.SetToolTip(Me.c_ro1000_cl1, "Perdita per rilassamento a 1000 ore - classe 1 [11.3.3.3]")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(235, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 13)
        Me.Label23.TabIndex = 122
        Me.Label23.Text = "1000   Cl1:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label36.Location = New System.Drawing.Point(219, 63)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(20, 23)
        Me.Label36.TabIndex = 121
        Me.Label36.Text = "r"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(278, 102)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(15, 13)
        Me.Label82.TabIndex = 120
        Me.Label82.Text = "pi"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label83.Location = New System.Drawing.Point(254, 91)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(28, 20)
        Me.Label83.TabIndex = 119
        Me.Label83.Text = "/ s"
        '
        'c_cadRilas
        '
        Me.c_cadRilas.Location = New System.Drawing.Point(293, 92)
        Me.c_cadRilas.Name = "c_cadRilas"
        Me.c_cadRilas.ReadOnly = True
        Me.c_cadRilas.Size = New System.Drawing.Size(51, 20)
        Me.c_cadRilas.TabIndex = 118
        Me.ToolTip1.SetToolTip(Me.c_cadRilas, "Cadute per rilassamento - calcolato per 0.8*fptk [11.3.3.3]")
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(242, 101)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 13)
        Me.Label32.TabIndex = 117
        Me.Label32.Text = "pr"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label81.Location = New System.Drawing.Point(218, 91)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(29, 20)
        Me.Label81.TabIndex = 116
        Me.Label81.Text = "Ds"
        '
        'c_fiFluage
        '
        Me.c_fiFluage.Location = New System.Drawing.Point(373, 22)
        Me.c_fiFluage.Name = "c_fiFluage"
        Me.c_fiFluage.Size = New System.Drawing.Size(53, 20)
        Me.c_fiFluage.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.c_fiFluage, "Coefficiente Fi per fluage [11.2.10.7]")
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(361, 25)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(15, 13)
        Me.Label30.TabIndex = 114
        Me.Label30.Text = "fl."
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label31.Location = New System.Drawing.Point(346, 14)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(21, 23)
        Me.Label31.TabIndex = 113
        Me.Label31.Text = "f"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(253, 25)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(35, 13)
        Me.Label28.TabIndex = 112
        Me.Label28.Text = "cs (%)"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label29.Location = New System.Drawing.Point(237, 15)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(19, 23)
        Me.Label29.TabIndex = 111
        Me.Label29.Text = "e"
        '
        'c_epsCS
        '
        Me.c_epsCS.Location = New System.Drawing.Point(289, 21)
        Me.c_epsCS.Name = "c_epsCS"
        Me.c_epsCS.Size = New System.Drawing.Size(53, 20)
        Me.c_epsCS.TabIndex = 110
        Me.ToolTip1.SetToolTip(Me.c_epsCS, "Deformazione totale per ritiro [11.2.10.6]")
        '
        'c_CtrGriPerdite
        '
        Me.c_CtrGriPerdite.AutoScroll = True
        Me.c_CtrGriPerdite.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_CtrGriPerdite.BackColor = System.Drawing.SystemColors.Window
        Me.c_CtrGriPerdite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_CtrGriPerdite.GriAttivaCSV = True
        Me.c_CtrGriPerdite.GriBloccaIntestazione = True
        Me.c_CtrGriPerdite.Location = New System.Drawing.Point(9, 40)
        Me.c_CtrGriPerdite.Margin = New System.Windows.Forms.Padding(6)
        Me.c_CtrGriPerdite.Name = "c_CtrGriPerdite"
        Me.c_CtrGriPerdite.Size = New System.Drawing.Size(207, 121)
        Me.c_CtrGriPerdite.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.c_CtrGriPerdite, "Percentuale di assegnazione delle perdite nei cavi ad ogni step.")
        '
        'c_perditeCome
        '
        Me.c_perditeCome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_perditeCome.FormattingEnabled = True
        Me.c_perditeCome.Location = New System.Drawing.Point(101, 12)
        Me.c_perditeCome.Name = "c_perditeCome"
        Me.c_perditeCome.Size = New System.Drawing.Size(115, 21)
        Me.c_perditeCome.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.c_perditeCome, "Metologia da utilizzare per il calcolo delle perdite")
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 17)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(82, 13)
        Me.Label35.TabIndex = 69
        Me.Label35.Text = "Come calcolarle"
        '
        'c_rckvariabile
        '
        Me.c_rckvariabile.AutoSize = True
        Me.c_rckvariabile.Location = New System.Drawing.Point(26, 19)
        Me.c_rckvariabile.Name = "c_rckvariabile"
        Me.c_rckvariabile.Size = New System.Drawing.Size(225, 17)
        Me.c_rckvariabile.TabIndex = 101
        Me.c_rckvariabile.Text = "Usa caratteristiche ridotte per questo step."
        Me.ToolTip1.SetToolTip(Me.c_rckvariabile, "Usa caratteristiche ridotte per lo step di taglio cavi.")
        Me.c_rckvariabile.UseVisualStyleBackColor = True
        '
        'c_clstra_EtaglioCome
        '
        Me.c_clstra_EtaglioCome.AutoSize = True
        Me.c_clstra_EtaglioCome.Location = New System.Drawing.Point(26, 57)
        Me.c_clstra_EtaglioCome.Name = "c_clstra_EtaglioCome"
        Me.c_clstra_EtaglioCome.Size = New System.Drawing.Size(157, 17)
        Me.c_clstra_EtaglioCome.TabIndex = 108
        Me.c_clstra_EtaglioCome.Text = "Usa modulo elastico utente."
        Me.ToolTip1.SetToolTip(Me.c_clstra_EtaglioCome, "Inserisci il modulo elastico manualmente.")
        Me.c_clstra_EtaglioCome.UseVisualStyleBackColor = True
        '
        'c_cls_fesFreqTraz_Sc
        '
        Me.c_cls_fesFreqTraz_Sc.Location = New System.Drawing.Point(105, 19)
        Me.c_cls_fesFreqTraz_Sc.Name = "c_cls_fesFreqTraz_Sc"
        Me.c_cls_fesFreqTraz_Sc.ReadOnly = True
        Me.c_cls_fesFreqTraz_Sc.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_fesFreqTraz_Sc.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.c_cls_fesFreqTraz_Sc, "Sigma limite - frequenti")
        '
        'c_freq_wd
        '
        Me.c_freq_wd.Location = New System.Drawing.Point(251, 19)
        Me.c_freq_wd.Name = "c_freq_wd"
        Me.c_freq_wd.ReadOnly = True
        Me.c_freq_wd.Size = New System.Drawing.Size(54, 20)
        Me.c_freq_wd.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.c_freq_wd, "Frequente: apertura fessure limite [4.1.2.2.4.5]")
        '
        'c_QP_wd
        '
        Me.c_QP_wd.Location = New System.Drawing.Point(251, 45)
        Me.c_QP_wd.Name = "c_QP_wd"
        Me.c_QP_wd.ReadOnly = True
        Me.c_QP_wd.Size = New System.Drawing.Size(54, 20)
        Me.c_QP_wd.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.c_QP_wd, "Q.Perman.: apertura fessure limite [4.1.2.2.4.4]")
        '
        'c_cls_fesQPTraz_Sc
        '
        Me.c_cls_fesQPTraz_Sc.Location = New System.Drawing.Point(105, 45)
        Me.c_cls_fesQPTraz_Sc.Name = "c_cls_fesQPTraz_Sc"
        Me.c_cls_fesQPTraz_Sc.ReadOnly = True
        Me.c_cls_fesQPTraz_Sc.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_fesQPTraz_Sc.TabIndex = 113
        Me.ToolTip1.SetToolTip(Me.c_cls_fesQPTraz_Sc, "Sigma limite - quasi permanenti")
        '
        'c_rckmol
        '
        Me.c_rckmol.Location = New System.Drawing.Point(276, 38)
        Me.c_rckmol.Name = "c_rckmol"
        Me.c_rckmol.Size = New System.Drawing.Size(54, 20)
        Me.c_rckmol.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.c_rckmol, "% Rck al taglio dei cavi")
        '
        'c_clstra_EtaglioAuto
        '
        Me.c_clstra_EtaglioAuto.Location = New System.Drawing.Point(50, 80)
        Me.c_clstra_EtaglioAuto.Name = "c_clstra_EtaglioAuto"
        Me.c_clstra_EtaglioAuto.ReadOnly = True
        Me.c_clstra_EtaglioAuto.Size = New System.Drawing.Size(110, 20)
        Me.c_clstra_EtaglioAuto.TabIndex = 119
        Me.ToolTip1.SetToolTip(Me.c_clstra_EtaglioAuto, "Modulo elastico automatico al taglio dei cavi  [11.2.10.3]")
        '
        'c_cls_InizComp_Sc
        '
        Me.c_cls_InizComp_Sc.Location = New System.Drawing.Point(218, 138)
        Me.c_cls_InizComp_Sc.Name = "c_cls_InizComp_Sc"
        Me.c_cls_InizComp_Sc.ReadOnly = True
        Me.c_cls_InizComp_Sc.Size = New System.Drawing.Size(110, 20)
        Me.c_cls_InizComp_Sc.TabIndex = 120
        Me.ToolTip1.SetToolTip(Me.c_cls_InizComp_Sc, "Compressione limite all'atto della precompressione  [4.1.8.1.4]")
        '
        'c_clstra_EtaglioUte
        '
        Me.c_clstra_EtaglioUte.Location = New System.Drawing.Point(216, 82)
        Me.c_clstra_EtaglioUte.Name = "c_clstra_EtaglioUte"
        Me.c_clstra_EtaglioUte.Size = New System.Drawing.Size(112, 20)
        Me.c_clstra_EtaglioUte.TabIndex = 121
        Me.ToolTip1.SetToolTip(Me.c_clstra_EtaglioUte, "Modulo elastico utente al taglio dei cavi [11.2.10.3]")
        '
        'c_coprsup
        '
        Me.c_coprsup.Location = New System.Drawing.Point(49, 26)
        Me.c_coprsup.Name = "c_coprsup"
        Me.c_coprsup.Size = New System.Drawing.Size(42, 20)
        Me.c_coprsup.TabIndex = 110
        Me.ToolTip1.SetToolTip(Me.c_coprsup, "Copriferro nominale asse ferri superiori")
        '
        'c_coprinf
        '
        Me.c_coprinf.Location = New System.Drawing.Point(49, 55)
        Me.c_coprinf.Name = "c_coprinf"
        Me.c_coprinf.Size = New System.Drawing.Size(42, 20)
        Me.c_coprinf.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.c_coprinf, "Copriferro nominale asse ferri inferiori")
        '
        'c_cls_fesRareTraz_Sc
        '
        Me.c_cls_fesRareTraz_Sc.Location = New System.Drawing.Point(105, 71)
        Me.c_cls_fesRareTraz_Sc.Name = "c_cls_fesRareTraz_Sc"
        Me.c_cls_fesRareTraz_Sc.ReadOnly = True
        Me.c_cls_fesRareTraz_Sc.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_fesRareTraz_Sc.TabIndex = 119
        Me.ToolTip1.SetToolTip(Me.c_cls_fesRareTraz_Sc, "Sigma limite - rare  [4.1.2.2.2.4 formula 4.1.13]")
        '
        'c_cls_fesInizRareTraz_Sc
        '
        Me.c_cls_fesInizRareTraz_Sc.Location = New System.Drawing.Point(251, 71)
        Me.c_cls_fesInizRareTraz_Sc.Name = "c_cls_fesInizRareTraz_Sc"
        Me.c_cls_fesInizRareTraz_Sc.ReadOnly = True
        Me.c_cls_fesInizRareTraz_Sc.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_fesInizRareTraz_Sc.TabIndex = 121
        Me.ToolTip1.SetToolTip(Me.c_cls_fesInizRareTraz_Sc, "Sigma limite iniziali - rare [4.1.2.2.4.1 formula 4.1.37]")
        '
        'c_cav_moltDc
        '
        Me.c_cav_moltDc.Location = New System.Drawing.Point(60, 54)
        Me.c_cav_moltDc.Name = "c_cav_moltDc"
        Me.c_cav_moltDc.Size = New System.Drawing.Size(42, 20)
        Me.c_cav_moltDc.TabIndex = 166
        Me.ToolTip1.SetToolTip(Me.c_cav_moltDc, "Cavi: moltiplicatore del diametro di calcolo per ottenere il diametro equivalente" & _
                " [EC2 6.8.2]")
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(134, 26)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(42, 20)
        Me.TextBox1.TabIndex = 171
        Me.TextBox1.Text = "1.6"
        Me.ToolTip1.SetToolTip(Me.TextBox1, "[EC2 7.3.4]")
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(134, 52)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(42, 20)
        Me.TextBox2.TabIndex = 173
        Me.TextBox2.Text = "0.5"
        Me.ToolTip1.SetToolTip(Me.TextBox2, "[EC2 7.3.4]")
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(207, 52)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(42, 20)
        Me.TextBox3.TabIndex = 177
        Me.TextBox3.Text = "0.425"
        Me.ToolTip1.SetToolTip(Me.TextBox3, "[EC2 7.3.4]")
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(207, 26)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(42, 20)
        Me.TextBox4.TabIndex = 175
        Me.TextBox4.Text = "3.4"
        Me.ToolTip1.SetToolTip(Me.TextBox4, "[EC2 7.3.4]")
        '
        'tb_tg2_scabrezza_mu
        '
        Me.tb_tg2_scabrezza_mu.Location = New System.Drawing.Point(280, 58)
        Me.tb_tg2_scabrezza_mu.Name = "tb_tg2_scabrezza_mu"
        Me.tb_tg2_scabrezza_mu.Size = New System.Drawing.Size(42, 20)
        Me.tb_tg2_scabrezza_mu.TabIndex = 177
        Me.tb_tg2_scabrezza_mu.Text = "0.425"
        Me.ToolTip1.SetToolTip(Me.tb_tg2_scabrezza_mu, "[EC2 6.2.5 (6.25)]")
        '
        'tb_tg2_scabrezza_c
        '
        Me.tb_tg2_scabrezza_c.Location = New System.Drawing.Point(192, 58)
        Me.tb_tg2_scabrezza_c.Name = "tb_tg2_scabrezza_c"
        Me.tb_tg2_scabrezza_c.Size = New System.Drawing.Size(42, 20)
        Me.tb_tg2_scabrezza_c.TabIndex = 173
        Me.tb_tg2_scabrezza_c.Text = "0.5"
        Me.ToolTip1.SetToolTip(Me.tb_tg2_scabrezza_c, "[EC2 6.2.5 (6.25)]")
        '
        'tb_tg2_Mz_trasl_tetafis
        '
        Me.tb_tg2_Mz_trasl_tetafis.Location = New System.Drawing.Point(35, 59)
        Me.tb_tg2_Mz_trasl_tetafis.Name = "tb_tg2_Mz_trasl_tetafis"
        Me.tb_tg2_Mz_trasl_tetafis.Size = New System.Drawing.Size(42, 20)
        Me.tb_tg2_Mz_trasl_tetafis.TabIndex = 171
        Me.tb_tg2_Mz_trasl_tetafis.Text = "1.6"
        Me.ToolTip1.SetToolTip(Me.tb_tg2_Mz_trasl_tetafis, "Traslazione diagrammi quando Teta=1 [altezze utili] (=0 --> nessuna traslazione)")
        '
        'ck_tg2_tetavariabile
        '
        Me.ck_tg2_tetavariabile.AutoSize = True
        Me.ck_tg2_tetavariabile.Font = New System.Drawing.Font("Symbol", 14.25!)
        Me.ck_tg2_tetavariabile.Location = New System.Drawing.Point(14, 11)
        Me.ck_tg2_tetavariabile.Name = "ck_tg2_tetavariabile"
        Me.ck_tg2_tetavariabile.Size = New System.Drawing.Size(39, 27)
        Me.ck_tg2_tetavariabile.TabIndex = 178
        Me.ck_tg2_tetavariabile.Text = "q"
        Me.ToolTip1.SetToolTip(Me.ck_tg2_tetavariabile, "Teta variabile per la verifica a taglio [4.1.2.3.5.2 (4.1.25)]")
        Me.ck_tg2_tetavariabile.UseVisualStyleBackColor = True
        '
        'tb_tg2_Mz_trasl_tetavar
        '
        Me.tb_tg2_Mz_trasl_tetavar.Location = New System.Drawing.Point(112, 59)
        Me.tb_tg2_Mz_trasl_tetavar.Name = "tb_tg2_Mz_trasl_tetavar"
        Me.tb_tg2_Mz_trasl_tetavar.Size = New System.Drawing.Size(42, 20)
        Me.tb_tg2_Mz_trasl_tetavar.TabIndex = 180
        Me.tb_tg2_Mz_trasl_tetavar.Text = "1.6"
        Me.ToolTip1.SetToolTip(Me.tb_tg2_Mz_trasl_tetavar, "Traslazione diagrammi quando Teta=variabile [altezze utili] (=0 --> nessuna trasl" & _
                "azione)")
        '
        'tb_tg2_tetamax
        '
        Me.tb_tg2_tetamax.Location = New System.Drawing.Point(112, 17)
        Me.tb_tg2_tetamax.Name = "tb_tg2_tetamax"
        Me.tb_tg2_tetamax.Size = New System.Drawing.Size(42, 20)
        Me.tb_tg2_tetamax.TabIndex = 185
        Me.tb_tg2_tetamax.Text = "1.6"
        Me.ToolTip1.SetToolTip(Me.tb_tg2_tetamax, "Limite superiore per il teta variabile ( <=2.5 )")
        '
        'c_bt_reset
        '
        Me.c_bt_reset.Location = New System.Drawing.Point(940, 635)
        Me.c_bt_reset.Name = "c_bt_reset"
        Me.c_bt_reset.Size = New System.Drawing.Size(27, 24)
        Me.c_bt_reset.TabIndex = 173
        Me.c_bt_reset.Text = "R"
        Me.ToolTip1.SetToolTip(Me.c_bt_reset, "Reset")
        Me.c_bt_reset.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.GroupBox5.Controls.Add(Me.c_clstra_EtaglioUte)
        Me.GroupBox5.Controls.Add(Me.c_cls_InizComp_Sc)
        Me.GroupBox5.Controls.Add(Me.c_clstra_EtaglioAuto)
        Me.GroupBox5.Controls.Add(Me.c_rckmol)
        Me.GroupBox5.Controls.Add(Me.c_clstra_EtaglioCome)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.c_rckvariabile)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.c_labelcls_InizComp_Sc)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 472)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(338, 190)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CLS Trave al taglio dei cavi"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(168, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 107
        Me.Label5.Text = "Eutente"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(4, 85)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(35, 13)
        Me.Label34.TabIndex = 105
        Me.Label34.Text = "Eauto"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label33.Location = New System.Drawing.Point(212, 39)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 17)
        Me.Label33.TabIndex = 103
        Me.Label33.Text = "% Rck"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.c_coprinf)
        Me.GroupBox7.Controls.Add(Me.c_coprsup)
        Me.GroupBox7.Controls.Add(Me.Label45)
        Me.GroupBox7.Controls.Add(Me.Label46)
        Me.GroupBox7.Location = New System.Drawing.Point(1031, 472)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(97, 88)
        Me.GroupBox7.TabIndex = 24
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Copriferri assi"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(5, 59)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(27, 13)
        Me.Label45.TabIndex = 20
        Me.Label45.Text = "c inf"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(5, 30)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(33, 13)
        Me.Label46.TabIndex = 12
        Me.Label46.Text = "c sup"
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.Beige
        Me.GroupBox8.Controls.Add(Me.c_cls_fesInizRareTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_labelcls_fesInizRareTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_cls_fesRareTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_labelcls_fesRareTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.Label39)
        Me.GroupBox8.Controls.Add(Me.Label38)
        Me.GroupBox8.Controls.Add(Me.c_QP_wd)
        Me.GroupBox8.Controls.Add(Me.c_labelQP_wd)
        Me.GroupBox8.Controls.Add(Me.c_cls_fesQPTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_labelcls_fesQPTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_freq_wd)
        Me.GroupBox8.Controls.Add(Me.c_labelfreq_wd)
        Me.GroupBox8.Controls.Add(Me.c_cls_fesFreqTraz_Sc)
        Me.GroupBox8.Controls.Add(Me.c_labelcls_fesFreqTraz_Sc)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 373)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(338, 97)
        Me.GroupBox8.TabIndex = 108
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Fessurazione (S = trazioni CLS)"
        '
        'c_labelcls_fesInizRareTraz_Sc
        '
        Me.c_labelcls_fesInizRareTraz_Sc.AutoSize = True
        Me.c_labelcls_fesInizRareTraz_Sc.Location = New System.Drawing.Point(163, 75)
        Me.c_labelcls_fesInizRareTraz_Sc.Name = "c_labelcls_fesInizRareTraz_Sc"
        Me.c_labelcls_fesInizRareTraz_Sc.Size = New System.Drawing.Size(48, 13)
        Me.c_labelcls_fesInizRareTraz_Sc.TabIndex = 120
        Me.c_labelcls_fesInizRareTraz_Sc.Text = "S rare ini"
        '
        'c_labelcls_fesRareTraz_Sc
        '
        Me.c_labelcls_fesRareTraz_Sc.AutoSize = True
        Me.c_labelcls_fesRareTraz_Sc.Location = New System.Drawing.Point(9, 75)
        Me.c_labelcls_fesRareTraz_Sc.Name = "c_labelcls_fesRareTraz_Sc"
        Me.c_labelcls_fesRareTraz_Sc.Size = New System.Drawing.Size(53, 13)
        Me.c_labelcls_fesRareTraz_Sc.TabIndex = 118
        Me.c_labelcls_fesRareTraz_Sc.Text = "S rare reg"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(307, 49)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(23, 13)
        Me.Label39.TabIndex = 117
        Me.Label39.Text = "mm"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(307, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(23, 13)
        Me.Label38.TabIndex = 116
        Me.Label38.Text = "mm"
        '
        'c_labelQP_wd
        '
        Me.c_labelQP_wd.AutoSize = True
        Me.c_labelQP_wd.Location = New System.Drawing.Point(175, 49)
        Me.c_labelQP_wd.Name = "c_labelQP_wd"
        Me.c_labelQP_wd.Size = New System.Drawing.Size(45, 13)
        Me.c_labelQP_wd.TabIndex = 114
        Me.c_labelQP_wd.Text = "Wd q.p."
        '
        'c_labelcls_fesQPTraz_Sc
        '
        Me.c_labelcls_fesQPTraz_Sc.AutoSize = True
        Me.c_labelcls_fesQPTraz_Sc.Location = New System.Drawing.Point(9, 49)
        Me.c_labelcls_fesQPTraz_Sc.Name = "c_labelcls_fesQPTraz_Sc"
        Me.c_labelcls_fesQPTraz_Sc.Size = New System.Drawing.Size(84, 13)
        Me.c_labelcls_fesQPTraz_Sc.TabIndex = 112
        Me.c_labelcls_fesQPTraz_Sc.Text = "S q.p. (0.10*fck)"
        '
        'c_labelfreq_wd
        '
        Me.c_labelfreq_wd.AutoSize = True
        Me.c_labelfreq_wd.Location = New System.Drawing.Point(175, 23)
        Me.c_labelfreq_wd.Name = "c_labelfreq_wd"
        Me.c_labelfreq_wd.Size = New System.Drawing.Size(71, 13)
        Me.c_labelfreq_wd.TabIndex = 110
        Me.c_labelfreq_wd.Text = "Wd freq. (w1)"
        '
        'c_labelcls_fesFreqTraz_Sc
        '
        Me.c_labelcls_fesFreqTraz_Sc.AutoSize = True
        Me.c_labelcls_fesFreqTraz_Sc.Location = New System.Drawing.Point(9, 23)
        Me.c_labelcls_fesFreqTraz_Sc.Name = "c_labelcls_fesFreqTraz_Sc"
        Me.c_labelcls_fesFreqTraz_Sc.Size = New System.Drawing.Size(87, 13)
        Me.c_labelcls_fesFreqTraz_Sc.TabIndex = 106
        Me.c_labelcls_fesFreqTraz_Sc.Text = "S freq. (0.10*fck)"
        '
        'c_parzializzazione
        '
        Me.c_parzializzazione.AutoSize = True
        Me.c_parzializzazione.Location = New System.Drawing.Point(269, 20)
        Me.c_parzializzazione.Name = "c_parzializzazione"
        Me.c_parzializzazione.Size = New System.Drawing.Size(123, 17)
        Me.c_parzializzazione.TabIndex = 109
        Me.c_parzializzazione.Text = "Parzializzazione CLS"
        Me.c_parzializzazione.UseVisualStyleBackColor = True
        '
        'c_NOB450A
        '
        Me.c_NOB450A.AutoSize = True
        Me.c_NOB450A.Location = New System.Drawing.Point(415, 20)
        Me.c_NOB450A.Name = "c_NOB450A"
        Me.c_NOB450A.Size = New System.Drawing.Size(404, 13)
        Me.c_NOB450A.TabIndex = 110
        Me.c_NOB450A.Text = "E’ vietato l’impiego di acciaio B450A in elementi strutturali soggetti all’azione " & _
            "sismica."
        Me.c_NOB450A.Visible = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(358, 646)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(343, 13)
        Me.Label37.TabIndex = 111
        Me.Label37.Text = "Unita' di misura (se non specificate) : cm ; daN; daN/cm2 ; epsilon in %."
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox9.Controls.Add(Me.TextBox3)
        Me.GroupBox9.Controls.Add(Me.Label100)
        Me.GroupBox9.Controls.Add(Me.TextBox4)
        Me.GroupBox9.Controls.Add(Me.Label101)
        Me.GroupBox9.Controls.Add(Me.TextBox2)
        Me.GroupBox9.Controls.Add(Me.Label99)
        Me.GroupBox9.Controls.Add(Me.TextBox1)
        Me.GroupBox9.Controls.Add(Me.Label98)
        Me.GroupBox9.Controls.Add(Me.c_cav_moltDc)
        Me.GroupBox9.Controls.Add(Me.Label95)
        Me.GroupBox9.Controls.Add(Me.Label97)
        Me.GroupBox9.Controls.Add(Me.Label96)
        Me.GroupBox9.Controls.Add(Me.c_cav_csi)
        Me.GroupBox9.Controls.Add(Me.Label90)
        Me.GroupBox9.Location = New System.Drawing.Point(354, 472)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(335, 88)
        Me.GroupBox9.TabIndex = 112
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Fessurazione - dati aggiuntivi"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.Location = New System.Drawing.Point(185, 56)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(19, 13)
        Me.Label100.TabIndex = 176
        Me.Label100.Text = "k4"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(185, 30)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(19, 13)
        Me.Label101.TabIndex = 174
        Me.Label101.Text = "k3"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(112, 56)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(19, 13)
        Me.Label99.TabIndex = 172
        Me.Label99.Text = "k2"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(112, 30)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(19, 13)
        Me.Label98.TabIndex = 170
        Me.Label98.Text = "k1"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(6, 60)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(30, 13)
        Me.Label95.TabIndex = 167
        Me.Label95.Text = "Molt."
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(48, 66)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(13, 13)
        Me.Label97.TabIndex = 169
        Me.Label97.Text = "c"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label96.Location = New System.Drawing.Point(34, 52)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(21, 23)
        Me.Label96.TabIndex = 168
        Me.Label96.Text = "f"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(366, 612)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(230, 13)
        Me.Label91.TabIndex = 113
        Me.Label91.Text = "EC2 = UNI EN 1992-1-1 (corretta 6 aprile 2006)"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(366, 580)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(445, 13)
        Me.Label92.TabIndex = 114
        Me.Label92.Text = "N18 = D.M. 17 gennaio 2018 ""Norme Tecniche per le Costruzioni (default se non sp" & _
            "ecificato)"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(366, 596)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(511, 13)
        Me.Label93.TabIndex = 115
        Me.Label93.Text = "C18 = Istruzioni per l'applicazione delle ""Norme Tecniche per le Costruzioni"" di " & _
            "cui al D.M. 17 gennaio 2018"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(356, 564)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(145, 13)
        Me.Label94.TabIndex = 116
        Me.Label94.Text = "RIFERIMENTI NORMATIVI :"
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox10.Controls.Add(Me.tb_tg2_tetamax)
        Me.GroupBox10.Controls.Add(Me.Label123)
        Me.GroupBox10.Controls.Add(Me.Label122)
        Me.GroupBox10.Controls.Add(Me.Label121)
        Me.GroupBox10.Controls.Add(Me.Label118)
        Me.GroupBox10.Controls.Add(Me.tb_tg2_Mz_trasl_tetavar)
        Me.GroupBox10.Controls.Add(Me.Label124)
        Me.GroupBox10.Controls.Add(Me.ck_tg2_tetavariabile)
        Me.GroupBox10.Controls.Add(Me.tb_tg2_scabrezza_mu)
        Me.GroupBox10.Controls.Add(Me.Label117)
        Me.GroupBox10.Controls.Add(Me.tb_tg2_scabrezza_c)
        Me.GroupBox10.Controls.Add(Me.Label119)
        Me.GroupBox10.Controls.Add(Me.tb_tg2_Mz_trasl_tetafis)
        Me.GroupBox10.Controls.Add(Me.Label120)
        Me.GroupBox10.Location = New System.Drawing.Point(695, 472)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(329, 88)
        Me.GroupBox10.TabIndex = 117
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Taglio"
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.Location = New System.Drawing.Point(189, 31)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(104, 13)
        Me.Label123.TabIndex = 184
        Me.Label123.Text = "fattori di scabrezza  :"
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Symbol", 14.25!)
        Me.Label122.Location = New System.Drawing.Point(257, 53)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(22, 23)
        Me.Label122.TabIndex = 183
        Me.Label122.Text = "m"
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label121.Location = New System.Drawing.Point(174, 58)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(15, 16)
        Me.Label121.TabIndex = 182
        Me.Label121.Text = "c"
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label118.Location = New System.Drawing.Point(83, 62)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(25, 13)
        Me.Label118.TabIndex = 181
        Me.Label118.Text = "var."
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(48, 19)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(59, 13)
        Me.Label124.TabIndex = 179
        Me.Label124.Text = "var.    max:"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label117.Location = New System.Drawing.Point(189, 18)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(118, 13)
        Me.Label117.TabIndex = 176
        Me.Label117.Text = "Interfaccia trave-soletta"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(6, 62)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(28, 13)
        Me.Label119.TabIndex = 172
        Me.Label119.Text = "fisso"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(10, 39)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(110, 13)
        Me.Label120.TabIndex = 170
        Me.Label120.Text = "Traslazioni Mz (SLU) :"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.ForeColor = System.Drawing.Color.Blue
        Me.Label132.Location = New System.Drawing.Point(967, 596)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(137, 13)
        Me.Label132.TabIndex = 120
        Me.Label132.Text = "FC    = fattore di confidenza"
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.ForeColor = System.Drawing.Color.Blue
        Me.Label133.Location = New System.Drawing.Point(967, 580)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(101, 13)
        Me.Label133.TabIndex = 119
        Me.Label133.Text = "f m is = media in situ"
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.ForeColor = System.Drawing.Color.Blue
        Me.Label134.Location = New System.Drawing.Point(946, 564)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(93, 13)
        Me.Label134.TabIndex = 118
        Me.Label134.Text = "Materiali esistenti :"
        '
        'DlgNormaN08
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1135, 667)
        Me.Controls.Add(Me.c_bt_reset)
        Me.Controls.Add(Me.Label132)
        Me.Controls.Add(Me.Label133)
        Me.Controls.Add(Me.Label134)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Label94)
        Me.Controls.Add(Me.Label93)
        Me.Controls.Add(Me.Label92)
        Me.Controls.Add(Me.Label91)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.c_NOB450A)
        Me.Controls.Add(Me.c_parzializzazione)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.c_ambiente)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgNormaN08"
        Me.ShowInTaskbar = False
        Me.Text = "Normativa italiana secondo NTC 18"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
