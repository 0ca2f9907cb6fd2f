Partial Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloQs))
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_asseg = New System.Windows.Forms.TabPage()
        Me.c_asseg_sem = New System.Windows.Forms.Label()
        Me.c_imlsem = New System.Windows.Forms.ImageList(Me.components)
        Me.c_asseg_des = New System.Windows.Forms.TextBox()
        Me.c_asseg_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_asseg_lb2 = New System.Windows.Forms.Label()
        Me.c_asseg_fst = New MideVan.CtrNumero()
        Me.c_asseg_sdt = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_lb3 = New System.Windows.Forms.Label()
        Me.c_asseg_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asseg_lb0 = New System.Windows.Forms.Label()
        Me.c_asseg_fsc = New MideVan.CtrNumero()
        Me.c_asseg_sdc = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_lb1 = New System.Windows.Forms.Label()
        Me.c_asseg_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_gener = New System.Windows.Forms.TabPage()
        Me.c_gener_tlp = New System.Windows.Forms.TableLayoutPanel()
        Me.c_gener_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_gener_md = New System.Windows.Forms.ComboBox()
        Me.c_gener_d1 = New MideVan.CtrGriStringhe()
        Me.c_gener_d = New MideVan.CtrNumero()
        Me.c_gener_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_gener_sem = New System.Windows.Forms.Label()
        Me.c_gener_dp = New System.Windows.Forms.NumericUpDown()
        Me.c_gener_lb2 = New System.Windows.Forms.Label()
        Me.c_gener_des = New System.Windows.Forms.TextBox()
        Me.c_gener_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_gener_img = New System.Windows.Forms.PictureBox()
        Me.c_gener_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_kulha = New System.Windows.Forms.TabPage()
        Me.c_kulha_sem = New System.Windows.Forms.Label()
        Me.c_kulha_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_kulha_dp = New System.Windows.Forms.NumericUpDown()
        Me.c_kulha_df = New System.Windows.Forms.NumericUpDown()
        Me.c_kulha_fp = New System.Windows.Forms.NumericUpDown()
        Me.c_kulha_lb0 = New System.Windows.Forms.Label()
        Me.c_kulha_lb1 = New System.Windows.Forms.Label()
        Me.c_kulha_lb2 = New System.Windows.Forms.Label()
        Me.c_kulha_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_kulha_pk_0 = New System.Windows.Forms.RadioButton()
        Me.c_kulha_pk_1 = New System.Windows.Forms.RadioButton()
        Me.c_kulha_des = New System.Windows.Forms.TextBox()
        Me.c_kulha_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_kulha_img = New System.Windows.Forms.PictureBox()
        Me.c_kulha_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_meyer = New System.Windows.Forms.TabPage()
        Me.c_meyer_sem = New System.Windows.Forms.Label()
        Me.c_meyer_des = New System.Windows.Forms.TextBox()
        Me.c_meyer_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_meyer_img = New System.Windows.Forms.PictureBox()
        Me.c_meyer_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_debee = New System.Windows.Forms.TabPage()
        Me.c_debee_sem = New System.Windows.Forms.Label()
        Me.c_debee_des = New System.Windows.Forms.TextBox()
        Me.c_debee_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_debee_img = New System.Windows.Forms.PictureBox()
        Me.c_debee_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_reese = New System.Windows.Forms.TabPage()
        Me.c_reese_sem = New System.Windows.Forms.Label()
        Me.c_reese_des = New System.Windows.Forms.TextBox()
        Me.c_reese_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_reese_img = New System.Windows.Forms.PictureBox()
        Me.c_reese_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_reone = New System.Windows.Forms.TabPage()
        Me.c_reone_sem = New System.Windows.Forms.Label()
        Me.c_reone_des = New System.Windows.Forms.TextBox()
        Me.c_reone_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_reone_img = New System.Windows.Forms.PictureBox()
        Me.c_reone_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_meard = New System.Windows.Forms.TabPage()
        Me.c_meard_sem = New System.Windows.Forms.Label()
        Me.c_meard_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_meard_gc = New MideVan.CtrNumero()
        Me.c_meard_lb0 = New System.Windows.Forms.Label()
        Me.c_meard_lb1 = New System.Windows.Forms.Label()
        Me.c_meard_zm = New MideVan.CtrNumero()
        Me.c_meard_des = New System.Windows.Forms.TextBox()
        Me.c_meard_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_meard_img = New System.Windows.Forms.PictureBox()
        Me.c_meard_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_malfa = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_malfa_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_malfa_mi_2_a = New MideVan.CtrGriStringhe()
        Me.c_malfa_mi_2 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_mi_0_a = New System.Windows.Forms.NumericUpDown()
        Me.c_malfa_mi_1 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_mi_0 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_malfa_mt_3_a = New MideVan.CtrGriStringhe()
        Me.c_malfa_mt_3 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_mt_2_p = New MideVan.CtrNumero()
        Me.c_malfa_mt_0_a = New System.Windows.Forms.NumericUpDown()
        Me.c_malfa_mt_1_a = New System.Windows.Forms.NumericUpDown()
        Me.c_malfa_mt_2 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_mt_1 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_mt_0 = New System.Windows.Forms.RadioButton()
        Me.c_malfa_sem = New System.Windows.Forms.Label()
        Me.c_malfa_des = New System.Windows.Forms.TextBox()
        Me.c_malfa_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_malfa_img = New System.Windows.Forms.PictureBox()
        Me.c_malfa_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_mbeta = New System.Windows.Forms.TabPage()
        Me.c_mbeta_sem = New System.Windows.Forms.Label()
        Me.c_mbeta_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_mbeta_mb_0_d = New MideVan.CtrNumero()
        Me.c_mbeta_mb_0 = New System.Windows.Forms.RadioButton()
        Me.c_mbeta_mb_0_k = New System.Windows.Forms.NumericUpDown()
        Me.c_mbeta_mb_1 = New System.Windows.Forms.RadioButton()
        Me.c_mbeta_des = New System.Windows.Forms.TextBox()
        Me.c_mbeta_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_mbeta_img = New System.Windows.Forms.PictureBox()
        Me.c_mbeta_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_busdo = New System.Windows.Forms.TabPage()
        Me.c_busdo_lb2 = New System.Windows.Forms.Label()
        Me.c_busdo_lb1 = New System.Windows.Forms.Label()
        Me.c_busdo_bp_cs = New MideVan.CtrNumero()
        Me.c_busdo_bp_cn = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_busdo_mqs = New System.Windows.Forms.ComboBox()
        Me.c_busdo_sem = New System.Windows.Forms.Label()
        Me.c_busdo_des = New System.Windows.Forms.TextBox()
        Me.c_busdo_cd = New System.Windows.Forms.NumericUpDown()
        Me.c_busdo_lb0 = New System.Windows.Forms.Label()
        Me.c_busdo_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_busdo_ti_0 = New System.Windows.Forms.RadioButton()
        Me.c_busdo_ti_4 = New System.Windows.Forms.RadioButton()
        Me.c_busdo_ti_3 = New System.Windows.Forms.RadioButton()
        Me.c_busdo_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_busdo_img = New System.Windows.Forms.PictureBox()
        Me.c_busdo_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_asgit = New System.Windows.Forms.TabPage()
        Me.c_asgit_sem = New System.Windows.Forms.Label()
        Me.c_asgit_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_ckn = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_lb1 = New System.Windows.Forms.Label()
        Me.c_asgit_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_lqn = New System.Windows.Forms.CheckBox()
        Me.c_asgit_qsc_0 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_qsc_1 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_gb2 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_zc_1_zc = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_zc_0 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_zc_1 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_lb0 = New System.Windows.Forms.Label()
        Me.c_asgit_mqs = New System.Windows.Forms.ComboBox()
        Me.c_asgit_des = New System.Windows.Forms.TextBox()
        Me.c_asgit_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_rocci = New System.Windows.Forms.TabPage()
        Me.c_rocci_sem = New System.Windows.Forms.Label()
        Me.c_rocci_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_rocci_mfm_1 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_mfm_0 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_mfm_1_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_rfq = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_lb0 = New System.Windows.Forms.Label()
        Me.c_rocci_mfm_1_fcd = New MideVan.CtrNumero()
        Me.c_rocci_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_rocci_mrf_0 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_mrf_1_fs = New MideVan.CtrNumero()
        Me.c_rocci_mrf_2_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_mrf_2 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_mrf_1 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_des = New System.Windows.Forms.TextBox()
        Me.c_rocci_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_avvit = New System.Windows.Forms.TabPage()
        Me.c_avvit_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_avvit_tlp1 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_avvit_pan5 = New System.Windows.Forms.Panel()
        Me.c_avvit_als_2 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_als_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_als_1_alfa = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_als_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_pan4 = New System.Windows.Forms.Panel()
        Me.c_avvit_ala_2 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_ala_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_ala_1_alfa = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_ala_1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_avvit_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_avvit_tlp0 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_avvit_pan3 = New System.Windows.Forms.Panel()
        Me.c_avvit_cds_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cds_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cds_1_cd = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_pan1 = New System.Windows.Forms.Panel()
        Me.c_avvit_cks_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cks_1_ck = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_cks_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_pan2 = New System.Windows.Forms.Panel()
        Me.c_avvit_cda_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cda_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cda_1_cd = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_pan0 = New System.Windows.Forms.Panel()
        Me.c_avvit_cka_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_cka_1_ck = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_cka_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_lb4 = New System.Windows.Forms.Label()
        Me.c_avvit_lb2 = New System.Windows.Forms.Label()
        Me.c_avvit_lb3 = New System.Windows.Forms.Label()
        Me.c_avvit_lb1 = New System.Windows.Forms.Label()
        Me.c_avvit_sem = New System.Windows.Forms.Label()
        Me.c_avvit_gb2 = New System.Windows.Forms.GroupBox()
        Me.c_avvit_zc_1_zc = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_zc_0 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_zc_1 = New System.Windows.Forms.RadioButton()
        Me.c_avvit_lb0 = New System.Windows.Forms.Label()
        Me.c_avvit_mqs = New System.Windows.Forms.ComboBox()
        Me.c_avvit_des = New System.Windows.Forms.TextBox()
        Me.c_avvit_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_busgi = New System.Windows.Forms.TabPage()
        Me.c_busgi_lb1 = New System.Windows.Forms.Label()
        Me.c_busgi_tt = New System.Windows.Forms.ComboBox()
        Me.c_busgi_lb0 = New System.Windows.Forms.Label()
        Me.c_busgi_tp = New System.Windows.Forms.ComboBox()
        Me.c_busgi_sem = New System.Windows.Forms.Label()
        Me.c_busgi_des = New System.Windows.Forms.TextBox()
        Me.c_busgi_cp = New System.Windows.Forms.NumericUpDown()
        Me.c_busgi_lb2 = New System.Windows.Forms.Label()
        Me.c_busgi_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_busgi_tit = New System.Windows.Forms.CheckBox()
        Me.c_gener_mk = New System.Windows.Forms.ComboBox()
        Me.c_gener_k1 = New MideVan.CtrGriStringhe()
        Me.c_gener_k = New System.Windows.Forms.NumericUpDown()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_cutr = New System.Windows.Forms.Button()
        Me.c_mcp = New System.Windows.Forms.ComboBox()
        Me.c_att_n = New System.Windows.Forms.Button()
        Me.c_att_t = New System.Windows.Forms.Button()
        Me.c_splc = New System.Windows.Forms.SplitContainer()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_pan1 = New System.Windows.Forms.Panel()
        Me.c_wiz_usm = New System.Windows.Forms.CheckBox()
        Me.c_wiz_ese = New System.Windows.Forms.Button()
        Me.c_ese_con = New System.Windows.Forms.Button()
        Me.c_wiz_liv = New System.Windows.Forms.ComboBox()
        Me.c_webtab = New System.Windows.Forms.TabControl()
        Me.c_webtab_des = New System.Windows.Forms.TabPage()
        Me.c_reldes_sel = New System.Windows.Forms.RadioButton()
        Me.c_reldes_gen = New System.Windows.Forms.RadioButton()
        Me.c_reldes_int = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.c_webtab_por = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.c_relpor_ria = New System.Windows.Forms.CheckBox()
        Me.c_relpor_int = New System.Windows.Forms.CheckBox()
        Me.c_relpor_sel = New System.Windows.Forms.RadioButton()
        Me.c_relpor_gen = New System.Windows.Forms.RadioButton()
        Me.c_webtab_ido = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.c_relido_sel = New System.Windows.Forms.RadioButton()
        Me.c_relido_gen = New System.Windows.Forms.RadioButton()
        Me.c_webiml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CtrNumero1 = New MideVan.CtrNumero()
        Me.CtrNumero2 = New MideVan.CtrNumero()
        Me.c_tab.SuspendLayout()
        Me.c_tab_asseg.SuspendLayout()
        Me.c_asseg_gb1.SuspendLayout()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_asseg_gb0.SuspendLayout()
        CType(Me.c_asseg_sdc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_gener.SuspendLayout()
        Me.c_gener_tlp.SuspendLayout()
        Me.c_gener_gb0.SuspendLayout()
        CType(Me.c_gener_dp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_gener_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_gener_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_kulha.SuspendLayout()
        Me.c_kulha_gb0.SuspendLayout()
        CType(Me.c_kulha_dp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_kulha_df, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_kulha_fp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_kulha_gb1.SuspendLayout()
        CType(Me.c_kulha_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_kulha_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_meyer.SuspendLayout()
        CType(Me.c_meyer_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_meyer_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_debee.SuspendLayout()
        CType(Me.c_debee_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_debee_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_reese.SuspendLayout()
        CType(Me.c_reese_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_reese_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_reone.SuspendLayout()
        CType(Me.c_reone_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_reone_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_meard.SuspendLayout()
        Me.c_meard_gb0.SuspendLayout()
        CType(Me.c_meard_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_meard_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_malfa.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.c_malfa_gb0.SuspendLayout()
        CType(Me.c_malfa_mi_0_a, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_malfa_gb1.SuspendLayout()
        CType(Me.c_malfa_mt_0_a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_malfa_mt_1_a, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_malfa_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_malfa_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_mbeta.SuspendLayout()
        Me.c_mbeta_gb0.SuspendLayout()
        CType(Me.c_mbeta_mb_0_k, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_mbeta_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_mbeta_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_busdo.SuspendLayout()
        CType(Me.c_busdo_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_busdo_gb0.SuspendLayout()
        CType(Me.c_busdo_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_busdo_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_asgit.SuspendLayout()
        Me.c_asgit_gb0.SuspendLayout()
        CType(Me.c_asgit_ckn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_asgit_gb1.SuspendLayout()
        Me.c_asgit_gb2.SuspendLayout()
        CType(Me.c_asgit_zc_1_zc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asgit_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_rocci.SuspendLayout()
        Me.c_rocci_gb0.SuspendLayout()
        CType(Me.c_rocci_mfm_1_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_rocci_rfq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_rocci_gb1.SuspendLayout()
        CType(Me.c_rocci_mrf_2_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_rocci_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_avvit.SuspendLayout()
        Me.c_avvit_gb1.SuspendLayout()
        Me.c_avvit_tlp1.SuspendLayout()
        Me.c_avvit_pan5.SuspendLayout()
        CType(Me.c_avvit_als_1_alfa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_pan4.SuspendLayout()
        CType(Me.c_avvit_ala_1_alfa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_gb0.SuspendLayout()
        Me.c_avvit_tlp0.SuspendLayout()
        Me.c_avvit_pan3.SuspendLayout()
        CType(Me.c_avvit_cds_1_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_pan1.SuspendLayout()
        CType(Me.c_avvit_cks_1_ck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_pan2.SuspendLayout()
        CType(Me.c_avvit_cda_1_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_pan0.SuspendLayout()
        CType(Me.c_avvit_cka_1_ck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_avvit_gb2.SuspendLayout()
        CType(Me.c_avvit_zc_1_zc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_avvit_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_busgi.SuspendLayout()
        CType(Me.c_busgi_cp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_busgi_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_gener_k, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pan0.SuspendLayout()
        CType(Me.c_splc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splc.Panel1.SuspendLayout()
        Me.c_splc.Panel2.SuspendLayout()
        Me.c_splc.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_webtab.SuspendLayout()
        Me.c_webtab_des.SuspendLayout()
        Me.c_webtab_por.SuspendLayout()
        Me.c_webtab_ido.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_asseg)
        Me.c_tab.Controls.Add(Me.c_tab_gener)
        Me.c_tab.Controls.Add(Me.c_tab_kulha)
        Me.c_tab.Controls.Add(Me.c_tab_meyer)
        Me.c_tab.Controls.Add(Me.c_tab_debee)
        Me.c_tab.Controls.Add(Me.c_tab_reese)
        Me.c_tab.Controls.Add(Me.c_tab_reone)
        Me.c_tab.Controls.Add(Me.c_tab_meard)
        Me.c_tab.Controls.Add(Me.c_tab_malfa)
        Me.c_tab.Controls.Add(Me.c_tab_mbeta)
        Me.c_tab.Controls.Add(Me.c_tab_busdo)
        Me.c_tab.Controls.Add(Me.c_tab_asgit)
        Me.c_tab.Controls.Add(Me.c_tab_rocci)
        Me.c_tab.Controls.Add(Me.c_tab_avvit)
        Me.c_tab.Controls.Add(Me.c_tab_busgi)
        Me.c_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab.ImageList = Me.c_imlsem
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Multiline = True
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(410, 415)
        Me.c_tab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.c_tab.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_tab, "Attiva o disattiva questo metodo di calcolo")
        '
        'c_tab_asseg
        '
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_sem)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_des)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_gb1)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_gb0)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_coe)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_tit)
        Me.c_tab_asseg.ImageIndex = 1
        Me.c_tab_asseg.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_asseg.Name = "c_tab_asseg"
        Me.c_tab_asseg.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_asseg.TabIndex = 9
        Me.c_tab_asseg.Tag = "1"
        Me.c_tab_asseg.Text = "Assegnato"
        Me.c_tab_asseg.UseVisualStyleBackColor = True
        '
        'c_asseg_sem
        '
        Me.c_asseg_sem.ImageIndex = 1
        Me.c_asseg_sem.ImageList = Me.c_imlsem
        Me.c_asseg_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_asseg_sem.Name = "c_asseg_sem"
        Me.c_asseg_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_asseg_sem.TabIndex = 35
        '
        'c_imlsem
        '
        Me.c_imlsem.ImageStream = CType(resources.GetObject("c_imlsem.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_imlsem.TransparentColor = System.Drawing.Color.Transparent
        Me.c_imlsem.Images.SetKeyName(0, "flag_green.png")
        Me.c_imlsem.Images.SetKeyName(1, "flag_yellow.png")
        Me.c_imlsem.Images.SetKeyName(2, "flag_red.png")
        Me.c_imlsem.Images.SetKeyName(3, "pin_green.png")
        Me.c_imlsem.Images.SetKeyName(4, "pin_yellow.png")
        Me.c_imlsem.Images.SetKeyName(5, "pin_red.png")
        Me.c_imlsem.Images.SetKeyName(6, "error.png")
        '
        'c_asseg_des
        '
        Me.c_asseg_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_des.Location = New System.Drawing.Point(6, 32)
        Me.c_asseg_des.Multiline = True
        Me.c_asseg_des.Name = "c_asseg_des"
        Me.c_asseg_des.ReadOnly = True
        Me.c_asseg_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_asseg_des.Size = New System.Drawing.Size(390, 57)
        Me.c_asseg_des.TabIndex = 32
        '
        'c_asseg_gb1
        '
        Me.c_asseg_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_gb1.Controls.Add(Me.c_asseg_lb2)
        Me.c_asseg_gb1.Controls.Add(Me.c_asseg_fst)
        Me.c_asseg_gb1.Controls.Add(Me.c_asseg_sdt)
        Me.c_asseg_gb1.Controls.Add(Me.c_asseg_lb3)
        Me.c_asseg_gb1.Location = New System.Drawing.Point(6, 184)
        Me.c_asseg_gb1.Name = "c_asseg_gb1"
        Me.c_asseg_gb1.Size = New System.Drawing.Size(390, 83)
        Me.c_asseg_gb1.TabIndex = 31
        Me.c_asseg_gb1.TabStop = False
        Me.c_asseg_gb1.Text = "Palo in trazione"
        '
        'c_asseg_lb2
        '
        Me.c_asseg_lb2.AutoSize = True
        Me.c_asseg_lb2.Location = New System.Drawing.Point(6, 21)
        Me.c_asseg_lb2.Name = "c_asseg_lb2"
        Me.c_asseg_lb2.Size = New System.Drawing.Size(60, 13)
        Me.c_asseg_lb2.TabIndex = 29
        Me.c_asseg_lb2.Text = "Attrito limite"
        '
        'c_asseg_fst
        '
        Me.c_asseg_fst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_fst.Location = New System.Drawing.Point(284, 19)
        Me.c_asseg_fst.Name = "c_asseg_fst"
        Me.c_asseg_fst.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Pressione, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_asseg_fst.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, Byte), 2, 6, -1, MideVan.UMis.Dimensione.CaricoLineare)
        Me.c_asseg_fst.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_fst.TabIndex = 26
        '
        'c_asseg_sdt
        '
        Me.c_asseg_sdt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdt.DecimalPlaces = 4
        Me.c_asseg_sdt.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.c_asseg_sdt.Location = New System.Drawing.Point(324, 53)
        Me.c_asseg_sdt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdt.Name = "c_asseg_sdt"
        Me.c_asseg_sdt.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdt.TabIndex = 28
        Me.c_asseg_sdt.Value = New Decimal(New Integer() {5, 0, 0, 196608})
        '
        'c_asseg_lb3
        '
        Me.c_asseg_lb3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb3.Location = New System.Drawing.Point(6, 46)
        Me.c_asseg_lb3.Name = "c_asseg_lb3"
        Me.c_asseg_lb3.Size = New System.Drawing.Size(312, 33)
        Me.c_asseg_lb3.TabIndex = 27
        Me.c_asseg_lb3.Text = "Rapporto cedimento corrispondente al raggiungimento dalla portata limite/diametro " & _
            "del palo."
        '
        'c_asseg_gb0
        '
        Me.c_asseg_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb0)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_fsc)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdc)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb1)
        Me.c_asseg_gb0.Location = New System.Drawing.Point(6, 95)
        Me.c_asseg_gb0.Name = "c_asseg_gb0"
        Me.c_asseg_gb0.Size = New System.Drawing.Size(390, 83)
        Me.c_asseg_gb0.TabIndex = 30
        Me.c_asseg_gb0.TabStop = False
        Me.c_asseg_gb0.Text = "Palo in compressione"
        '
        'c_asseg_lb0
        '
        Me.c_asseg_lb0.AutoSize = True
        Me.c_asseg_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_asseg_lb0.Name = "c_asseg_lb0"
        Me.c_asseg_lb0.Size = New System.Drawing.Size(60, 13)
        Me.c_asseg_lb0.TabIndex = 29
        Me.c_asseg_lb0.Text = "Attrito limite"
        '
        'c_asseg_fsc
        '
        Me.c_asseg_fsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_fsc.Location = New System.Drawing.Point(284, 19)
        Me.c_asseg_fsc.Name = "c_asseg_fsc"
        Me.c_asseg_fsc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Pressione, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_asseg_fsc.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, Byte), 2, 6, -1, MideVan.UMis.Dimensione.CaricoLineare)
        Me.c_asseg_fsc.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_fsc.TabIndex = 26
        '
        'c_asseg_sdc
        '
        Me.c_asseg_sdc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdc.DecimalPlaces = 4
        Me.c_asseg_sdc.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.c_asseg_sdc.Location = New System.Drawing.Point(324, 53)
        Me.c_asseg_sdc.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdc.Name = "c_asseg_sdc"
        Me.c_asseg_sdc.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdc.TabIndex = 28
        Me.c_asseg_sdc.Value = New Decimal(New Integer() {5, 0, 0, 196608})
        '
        'c_asseg_lb1
        '
        Me.c_asseg_lb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb1.Location = New System.Drawing.Point(6, 46)
        Me.c_asseg_lb1.Name = "c_asseg_lb1"
        Me.c_asseg_lb1.Size = New System.Drawing.Size(312, 33)
        Me.c_asseg_lb1.TabIndex = 27
        Me.c_asseg_lb1.Text = "Rapporto cedimento corrispondente al raggiungimento dalla portata limite/diametro " & _
            "del palo."
        '
        'c_asseg_coe
        '
        Me.c_asseg_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_coe.DecimalPlaces = 2
        Me.c_asseg_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_asseg_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_asseg_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_coe.Name = "c_asseg_coe"
        Me.c_asseg_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_coe.TabIndex = 24
        Me.c_tip.SetToolTip(Me.c_asseg_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso s" & _
                "i utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_asseg_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_asseg_tit
        '
        Me.c_asseg_tit.AutoSize = True
        Me.c_asseg_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_asseg_tit.Name = "c_asseg_tit"
        Me.c_asseg_tit.Size = New System.Drawing.Size(203, 17)
        Me.c_asseg_tit.TabIndex = 23
        Me.c_asseg_tit.Text = "Valore della portata assegnato a priori"
        Me.c_tip.SetToolTip(Me.c_asseg_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_asseg_tit.UseVisualStyleBackColor = True
        '
        'c_tab_gener
        '
        Me.c_tab_gener.Controls.Add(Me.c_gener_tlp)
        Me.c_tab_gener.Controls.Add(Me.c_gener_sem)
        Me.c_tab_gener.Controls.Add(Me.c_gener_dp)
        Me.c_tab_gener.Controls.Add(Me.c_gener_lb2)
        Me.c_tab_gener.Controls.Add(Me.c_gener_des)
        Me.c_tab_gener.Controls.Add(Me.c_gener_coe)
        Me.c_tab_gener.Controls.Add(Me.c_gener_img)
        Me.c_tab_gener.Controls.Add(Me.c_gener_tit)
        Me.c_tab_gener.ImageIndex = 1
        Me.c_tab_gener.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_gener.Name = "c_tab_gener"
        Me.c_tab_gener.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_gener.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_gener.TabIndex = 0
        Me.c_tab_gener.Tag = "2"
        Me.c_tab_gener.Text = "Generale"
        Me.c_tab_gener.UseVisualStyleBackColor = True
        '
        'c_gener_tlp
        '
        Me.c_gener_tlp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_tlp.ColumnCount = 1
        Me.c_gener_tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.c_gener_tlp.Controls.Add(Me.c_gener_gb0, 0, 0)
        Me.c_gener_tlp.Controls.Add(Me.c_gener_gb1, 0, 1)
        Me.c_gener_tlp.Location = New System.Drawing.Point(6, 131)
        Me.c_gener_tlp.Name = "c_gener_tlp"
        Me.c_gener_tlp.RowCount = 2
        Me.c_gener_tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.c_gener_tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.c_gener_tlp.Size = New System.Drawing.Size(390, 187)
        Me.c_gener_tlp.TabIndex = 38
        '
        'c_gener_gb0
        '
        Me.c_gener_gb0.Controls.Add(Me.c_gener_md)
        Me.c_gener_gb0.Controls.Add(Me.c_gener_d1)
        Me.c_gener_gb0.Controls.Add(Me.c_gener_d)
        Me.c_gener_gb0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gener_gb0.Location = New System.Drawing.Point(3, 3)
        Me.c_gener_gb0.Name = "c_gener_gb0"
        Me.c_gener_gb0.Size = New System.Drawing.Size(384, 87)
        Me.c_gener_gb0.TabIndex = 34
        Me.c_gener_gb0.TabStop = False
        Me.c_gener_gb0.Text = "Angolo di attrito tra palo e terreno"
        '
        'c_gener_md
        '
        Me.c_gener_md.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_md.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_gener_md.FormattingEnabled = True
        Me.c_gener_md.Location = New System.Drawing.Point(9, 19)
        Me.c_gener_md.Name = "c_gener_md"
        Me.c_gener_md.Size = New System.Drawing.Size(302, 21)
        Me.c_gener_md.TabIndex = 17
        '
        'c_gener_d1
        '
        Me.c_gener_d1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_d1.BackColor = System.Drawing.SystemColors.Window
        Me.c_gener_d1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_gener_d1.Location = New System.Drawing.Point(9, 46)
        Me.c_gener_d1.Name = "c_gener_d1"
        Me.c_gener_d1.Size = New System.Drawing.Size(369, 35)
        Me.c_gener_d1.TabIndex = 16
        '
        'c_gener_d
        '
        Me.c_gener_d.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_d.Location = New System.Drawing.Point(318, 19)
        Me.c_gener_d.Name = "c_gener_d"
        Me.c_gener_d.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.AngoloPiano, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gener_d.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, Byte), 2, 6, -1, MideVan.UMis.Dimensione.CaricoLineare)
        Me.c_gener_d.Size = New System.Drawing.Size(60, 20)
        Me.c_gener_d.TabIndex = 10
        '
        'c_gener_gb1
        '
        Me.c_gener_gb1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gener_gb1.Location = New System.Drawing.Point(3, 96)
        Me.c_gener_gb1.Name = "c_gener_gb1"
        Me.c_gener_gb1.Size = New System.Drawing.Size(384, 88)
        Me.c_gener_gb1.TabIndex = 37
        Me.c_gener_gb1.TabStop = False
        Me.c_gener_gb1.Text = "Coefficiente di spinta"
        '
        'c_gener_sem
        '
        Me.c_gener_sem.ImageIndex = 1
        Me.c_gener_sem.ImageList = Me.c_imlsem
        Me.c_gener_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_gener_sem.Name = "c_gener_sem"
        Me.c_gener_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_gener_sem.TabIndex = 36
        '
        'c_gener_dp
        '
        Me.c_gener_dp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_dp.DecimalPlaces = 1
        Me.c_gener_dp.Location = New System.Drawing.Point(330, 324)
        Me.c_gener_dp.Name = "c_gener_dp"
        Me.c_gener_dp.Size = New System.Drawing.Size(60, 20)
        Me.c_gener_dp.TabIndex = 19
        Me.c_gener_dp.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'c_gener_lb2
        '
        Me.c_gener_lb2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gener_lb2.AutoSize = True
        Me.c_gener_lb2.Location = New System.Drawing.Point(12, 326)
        Me.c_gener_lb2.Name = "c_gener_lb2"
        Me.c_gener_lb2.Size = New System.Drawing.Size(223, 13)
        Me.c_gener_lb2.TabIndex = 15
        Me.c_gener_lb2.Text = "Rapporto profondità critica / diametro del palo"
        '
        'c_gener_des
        '
        Me.c_gener_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_des.Location = New System.Drawing.Point(6, 68)
        Me.c_gener_des.Multiline = True
        Me.c_gener_des.Name = "c_gener_des"
        Me.c_gener_des.ReadOnly = True
        Me.c_gener_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_gener_des.Size = New System.Drawing.Size(390, 57)
        Me.c_gener_des.TabIndex = 33
        '
        'c_gener_coe
        '
        Me.c_gener_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_coe.DecimalPlaces = 2
        Me.c_gener_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_gener_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_gener_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_gener_coe.Name = "c_gener_coe"
        Me.c_gener_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_gener_coe.TabIndex = 18
        Me.c_tip.SetToolTip(Me.c_gener_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso s" & _
                "i utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_gener_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_gener_img
        '
        Me.c_gener_img.Image = CType(resources.GetObject("c_gener_img.Image"), System.Drawing.Image)
        Me.c_gener_img.Location = New System.Drawing.Point(6, 29)
        Me.c_gener_img.Name = "c_gener_img"
        Me.c_gener_img.Size = New System.Drawing.Size(223, 33)
        Me.c_gener_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_gener_img.TabIndex = 9
        Me.c_gener_img.TabStop = False
        '
        'c_gener_tit
        '
        Me.c_gener_tit.AutoSize = True
        Me.c_gener_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_gener_tit.Name = "c_gener_tit"
        Me.c_gener_tit.Size = New System.Drawing.Size(215, 17)
        Me.c_gener_tit.TabIndex = 7
        Me.c_gener_tit.Text = "Metodo generale con attrito palo-terreno"
        Me.c_tip.SetToolTip(Me.c_gener_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_gener_tit.UseVisualStyleBackColor = True
        '
        'c_tab_kulha
        '
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_sem)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_gb0)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_gb1)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_des)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_coe)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_img)
        Me.c_tab_kulha.Controls.Add(Me.c_kulha_tit)
        Me.c_tab_kulha.ImageIndex = 1
        Me.c_tab_kulha.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_kulha.Name = "c_tab_kulha"
        Me.c_tab_kulha.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_kulha.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_kulha.TabIndex = 1
        Me.c_tab_kulha.Tag = "3"
        Me.c_tab_kulha.Text = "Kulhavy"
        Me.c_tab_kulha.UseVisualStyleBackColor = True
        '
        'c_kulha_sem
        '
        Me.c_kulha_sem.ImageIndex = 1
        Me.c_kulha_sem.ImageList = Me.c_imlsem
        Me.c_kulha_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_kulha_sem.Name = "c_kulha_sem"
        Me.c_kulha_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_kulha_sem.TabIndex = 37
        '
        'c_kulha_gb0
        '
        Me.c_kulha_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_dp)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_df)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_fp)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_lb0)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_lb1)
        Me.c_kulha_gb0.Controls.Add(Me.c_kulha_lb2)
        Me.c_kulha_gb0.Location = New System.Drawing.Point(6, 131)
        Me.c_kulha_gb0.Name = "c_kulha_gb0"
        Me.c_kulha_gb0.Size = New System.Drawing.Size(390, 110)
        Me.c_kulha_gb0.TabIndex = 36
        Me.c_kulha_gb0.TabStop = False
        Me.c_kulha_gb0.Text = "Opzioni di calcolo"
        '
        'c_kulha_dp
        '
        Me.c_kulha_dp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_dp.DecimalPlaces = 1
        Me.c_kulha_dp.Location = New System.Drawing.Point(324, 19)
        Me.c_kulha_dp.Name = "c_kulha_dp"
        Me.c_kulha_dp.Size = New System.Drawing.Size(60, 20)
        Me.c_kulha_dp.TabIndex = 23
        Me.c_kulha_dp.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'c_kulha_df
        '
        Me.c_kulha_df.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_df.Location = New System.Drawing.Point(324, 45)
        Me.c_kulha_df.Name = "c_kulha_df"
        Me.c_kulha_df.Size = New System.Drawing.Size(60, 20)
        Me.c_kulha_df.TabIndex = 21
        '
        'c_kulha_fp
        '
        Me.c_kulha_fp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_fp.Location = New System.Drawing.Point(324, 71)
        Me.c_kulha_fp.Name = "c_kulha_fp"
        Me.c_kulha_fp.Size = New System.Drawing.Size(60, 20)
        Me.c_kulha_fp.TabIndex = 22
        '
        'c_kulha_lb0
        '
        Me.c_kulha_lb0.AutoSize = True
        Me.c_kulha_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_kulha_lb0.Name = "c_kulha_lb0"
        Me.c_kulha_lb0.Size = New System.Drawing.Size(223, 13)
        Me.c_kulha_lb0.TabIndex = 17
        Me.c_kulha_lb0.Text = "Rapporto profondità critica / diametro del palo"
        '
        'c_kulha_lb1
        '
        Me.c_kulha_lb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_lb1.Location = New System.Drawing.Point(6, 40)
        Me.c_kulha_lb1.Name = "c_kulha_lb1"
        Me.c_kulha_lb1.Size = New System.Drawing.Size(312, 30)
        Me.c_kulha_lb1.TabIndex = 13
        Me.c_kulha_lb1.Text = "Percentuale di attrito palo-terreno, tra il valore minimo e massimo."
        '
        'c_kulha_lb2
        '
        Me.c_kulha_lb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_lb2.Location = New System.Drawing.Point(6, 70)
        Me.c_kulha_lb2.Name = "c_kulha_lb2"
        Me.c_kulha_lb2.Size = New System.Drawing.Size(312, 32)
        Me.c_kulha_lb2.TabIndex = 14
        Me.c_kulha_lb2.Text = "Percentuale del coefficiente di spinta, tra il valore minimo e massimo."
        '
        'c_kulha_gb1
        '
        Me.c_kulha_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_gb1.Controls.Add(Me.c_kulha_pk_0)
        Me.c_kulha_gb1.Controls.Add(Me.c_kulha_pk_1)
        Me.c_kulha_gb1.Location = New System.Drawing.Point(6, 247)
        Me.c_kulha_gb1.Name = "c_kulha_gb1"
        Me.c_kulha_gb1.Size = New System.Drawing.Size(390, 65)
        Me.c_kulha_gb1.TabIndex = 35
        Me.c_kulha_gb1.TabStop = False
        Me.c_kulha_gb1.Text = "Effetto della compattazione del terreno"
        '
        'c_kulha_pk_0
        '
        Me.c_kulha_pk_0.AutoSize = True
        Me.c_kulha_pk_0.Location = New System.Drawing.Point(6, 19)
        Me.c_kulha_pk_0.Name = "c_kulha_pk_0"
        Me.c_kulha_pk_0.Size = New System.Drawing.Size(318, 17)
        Me.c_kulha_pk_0.TabIndex = 18
        Me.c_kulha_pk_0.TabStop = True
        Me.c_kulha_pk_0.Text = "La compattazione del terreno non è effettuata o è trascurabile."
        Me.c_kulha_pk_0.UseVisualStyleBackColor = True
        '
        'c_kulha_pk_1
        '
        Me.c_kulha_pk_1.AutoSize = True
        Me.c_kulha_pk_1.Location = New System.Drawing.Point(6, 41)
        Me.c_kulha_pk_1.Name = "c_kulha_pk_1"
        Me.c_kulha_pk_1.Size = New System.Drawing.Size(293, 17)
        Me.c_kulha_pk_1.TabIndex = 19
        Me.c_kulha_pk_1.TabStop = True
        Me.c_kulha_pk_1.Text = "Viene effettuata una notevole compattazione del terreno."
        Me.c_kulha_pk_1.UseVisualStyleBackColor = True
        '
        'c_kulha_des
        '
        Me.c_kulha_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_des.Location = New System.Drawing.Point(6, 68)
        Me.c_kulha_des.Multiline = True
        Me.c_kulha_des.Name = "c_kulha_des"
        Me.c_kulha_des.ReadOnly = True
        Me.c_kulha_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_kulha_des.Size = New System.Drawing.Size(390, 57)
        Me.c_kulha_des.TabIndex = 34
        '
        'c_kulha_coe
        '
        Me.c_kulha_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_coe.DecimalPlaces = 2
        Me.c_kulha_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_kulha_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_kulha_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_kulha_coe.Name = "c_kulha_coe"
        Me.c_kulha_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_kulha_coe.TabIndex = 20
        Me.c_tip.SetToolTip(Me.c_kulha_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso s" & _
                "i utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_kulha_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_kulha_img
        '
        Me.c_kulha_img.Image = CType(resources.GetObject("c_kulha_img.Image"), System.Drawing.Image)
        Me.c_kulha_img.Location = New System.Drawing.Point(6, 29)
        Me.c_kulha_img.Name = "c_kulha_img"
        Me.c_kulha_img.Size = New System.Drawing.Size(223, 33)
        Me.c_kulha_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_kulha_img.TabIndex = 10
        Me.c_kulha_img.TabStop = False
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
