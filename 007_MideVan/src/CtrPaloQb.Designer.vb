Partial Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloQb))
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_asseg = New System.Windows.Forms.TabPage()
        Me.c_asseg_sem = New System.Windows.Forms.Label()
        Me.c_imlsem = New System.Windows.Forms.ImageList(Me.components)
        Me.c_asseg_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asseg_sdv = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_asseg_lb1 = New System.Windows.Forms.Label()
        Me.c_asseg_sdm = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_lb2 = New System.Windows.Forms.Label()
        Me.c_asseg_sde = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_lb4 = New System.Windows.Forms.Label()
        Me.c_asseg_lb3 = New System.Windows.Forms.Label()
        Me.c_asseg_sdt = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_sdi = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_des = New System.Windows.Forms.TextBox()
        Me.c_asseg_lb0 = New System.Windows.Forms.Label()
        Me.c_asseg_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_tit = New System.Windows.Forms.CheckBox()
        Me.c_asseg_pll = New CtrNumero()
        Me.c_tab_vesic = New System.Windows.Forms.TabPage()
        Me.c_vesic_sem = New System.Windows.Forms.Label()
        Me.c_vesic_des = New System.Windows.Forms.TextBox()
        Me.c_vesic_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_vesic_fp_2 = New System.Windows.Forms.RadioButton()
        Me.c_vesic_fp_1_fp = New System.Windows.Forms.NumericUpDown()
        Me.c_vesic_fp_1 = New System.Windows.Forms.RadioButton()
        Me.c_vesic_fp_0_fi = New CtrNumero()
        Me.c_vesic_fp_0 = New System.Windows.Forms.RadioButton()
        Me.c_vesic_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_vesic_dp_1_dp = New System.Windows.Forms.NumericUpDown()
        Me.c_vesic_dp_0_dp = New System.Windows.Forms.NumericUpDown()
        Me.c_vesic_dp_1 = New System.Windows.Forms.RadioButton()
        Me.c_vesic_dp_0 = New System.Windows.Forms.RadioButton()
        Me.c_vesic_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_vesic_tit = New System.Windows.Forms.CheckBox()
        Me.c_vesic_img = New System.Windows.Forms.PictureBox()
        Me.c_tab_prspt = New System.Windows.Forms.TabPage()
        Me.c_prspt_sem = New System.Windows.Forms.Label()
        Me.c_prspt_des = New System.Windows.Forms.TextBox()
        Me.c_prspt_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_prspt_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_prspt_ts_4 = New System.Windows.Forms.RadioButton()
        Me.c_prspt_ts_3 = New System.Windows.Forms.RadioButton()
        Me.c_prspt_ts_2 = New System.Windows.Forms.RadioButton()
        Me.c_prspt_ts_1 = New System.Windows.Forms.RadioButton()
        Me.c_prspt_ts_0 = New System.Windows.Forms.RadioButton()
        Me.c_prspt_img = New System.Windows.Forms.PictureBox()
        Me.c_prspt_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_prcpt = New System.Windows.Forms.TabPage()
        Me.c_prcpt_sem = New System.Windows.Forms.Label()
        Me.c_prcpt_des = New System.Windows.Forms.TextBox()
        Me.c_prcpt_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_prcpt_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_prcpt_ts_3 = New System.Windows.Forms.RadioButton()
        Me.c_prcpt_ts_2 = New System.Windows.Forms.RadioButton()
        Me.c_prcpt_ts_1 = New System.Windows.Forms.RadioButton()
        Me.c_prcpt_ts_0 = New System.Windows.Forms.RadioButton()
        Me.c_prcpt_img = New System.Windows.Forms.PictureBox()
        Me.c_prcpt_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_jalan = New System.Windows.Forms.TabPage()
        Me.c_jalan_sem = New System.Windows.Forms.Label()
        Me.c_jalan_des = New System.Windows.Forms.TextBox()
        Me.c_jalan_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_jalan_img = New System.Windows.Forms.PictureBox()
        Me.c_jalan_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_reone = New System.Windows.Forms.TabPage()
        Me.c_reone_sem = New System.Windows.Forms.Label()
        Me.c_reone_des = New System.Windows.Forms.TextBox()
        Me.c_reone_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_reone_img = New System.Windows.Forms.PictureBox()
        Me.c_reone_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_berez = New System.Windows.Forms.TabPage()
        Me.c_berez_sem = New System.Windows.Forms.Label()
        Me.c_berez_des = New System.Windows.Forms.TextBox()
        Me.c_berez_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_berez_img = New System.Windows.Forms.PictureBox()
        Me.c_berez_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_coesi = New System.Windows.Forms.TabPage()
        Me.c_coesi_sem = New System.Windows.Forms.Label()
        Me.c_coesi_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_coesi_nc0 = New System.Windows.Forms.NumericUpDown()
        Me.c_coesi_tnc_1 = New System.Windows.Forms.RadioButton()
        Me.c_coesi_tnc_0 = New System.Windows.Forms.RadioButton()
        Me.c_coesi_urc = New System.Windows.Forms.CheckBox()
        Me.c_coesi_des = New System.Windows.Forms.TextBox()
        Me.c_coesi_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_coesi_img = New System.Windows.Forms.PictureBox()
        Me.c_coesi_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_asgit = New System.Windows.Forms.TabPage()
        Me.c_asgit_sem = New System.Windows.Forms.Label()
        Me.c_asgit_lb0 = New System.Windows.Forms.Label()
        Me.c_asgit_mqb = New System.Windows.Forms.ComboBox()
        Me.c_asgit_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_nq_corfi = New System.Windows.Forms.CheckBox()
        Me.c_asgit_nq_4 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_nq_3 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_nq_2 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_nq_1 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_nq_0_nq = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_nq_0 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_nc_0_nc = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_nc_0 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_nc_1 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_gb2 = New System.Windows.Forms.GroupBox()
        Me.c_asgit_zc_1_zc = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_zc_0 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_zc_1 = New System.Windows.Forms.RadioButton()
        Me.c_asgit_des = New System.Windows.Forms.TextBox()
        Me.c_asgit_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asgit_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_rocci = New System.Windows.Forms.TabPage()
        Me.c_rocci_sem = New System.Windows.Forms.Label()
        Me.c_rocci_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_rocci_mpq_1_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_mpq_0_rap = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_mpq_1 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_mpq_0 = New System.Windows.Forms.RadioButton()
        Me.c_rocci_des = New System.Windows.Forms.TextBox()
        Me.c_rocci_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_rocci_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_avvit = New System.Windows.Forms.TabPage()
        Me.c_avvit_lb0 = New System.Windows.Forms.Label()
        Me.c_avvit_mqb = New System.Windows.Forms.ComboBox()
        Me.c_avvit_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_avvit_ncqcm = New CtrNumero()
        Me.c_avvit_lb1 = New System.Windows.Forms.Label()
        Me.c_avvit_sem = New System.Windows.Forms.Label()
        Me.c_avvit_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_avvit_conc0 = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_lb2 = New System.Windows.Forms.Label()
        Me.c_avvit_des = New System.Windows.Forms.TextBox()
        Me.c_avvit_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_avvit_tit = New System.Windows.Forms.CheckBox()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_cutr = New System.Windows.Forms.Button()
        Me.c_mcp = New System.Windows.Forms.ComboBox()
        Me.c_att_n = New System.Windows.Forms.Button()
        Me.c_att_t = New System.Windows.Forms.Button()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_splc = New System.Windows.Forms.SplitContainer()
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
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_webtab_por = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_relpor_ria = New System.Windows.Forms.CheckBox()
        Me.c_relpor_int = New System.Windows.Forms.CheckBox()
        Me.c_relpor_sel = New System.Windows.Forms.RadioButton()
        Me.c_relpor_gen = New System.Windows.Forms.RadioButton()
        Me.c_webtab_ido = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_relido_sel = New System.Windows.Forms.RadioButton()
        Me.c_relido_gen = New System.Windows.Forms.RadioButton()
        Me.c_webiml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_prcpt_ts_4 = New System.Windows.Forms.RadioButton()
        Me.c_prcpt_ts_4_pat_c = New System.Windows.Forms.NumericUpDown()
        Me.c_prcpt_ts_4_pst_c = New System.Windows.Forms.NumericUpDown()
        Me.c_prcpt_ts_4_pat_n = New System.Windows.Forms.NumericUpDown()
        Me.c_prcpt_ts_4_pst_n = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_tab.SuspendLayout()
        Me.c_tab_asseg.SuspendLayout()
        Me.c_asseg_gb0.SuspendLayout()
        CType(Me.c_asseg_sdv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_sdm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_sde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_sdi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_vesic.SuspendLayout()
        Me.c_vesic_gb1.SuspendLayout()
        CType(Me.c_vesic_fp_1_fp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_vesic_gb0.SuspendLayout()
        CType(Me.c_vesic_dp_1_dp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_vesic_dp_0_dp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_vesic_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_vesic_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_prspt.SuspendLayout()
        CType(Me.c_prspt_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_prspt_gb0.SuspendLayout()
        CType(Me.c_prspt_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_prcpt.SuspendLayout()
        CType(Me.c_prcpt_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_prcpt_gb0.SuspendLayout()
        CType(Me.c_prcpt_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_jalan.SuspendLayout()
        CType(Me.c_jalan_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_jalan_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_reone.SuspendLayout()
        CType(Me.c_reone_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_reone_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_berez.SuspendLayout()
        CType(Me.c_berez_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_berez_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_coesi.SuspendLayout()
        Me.c_coesi_gb0.SuspendLayout()
        CType(Me.c_coesi_nc0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coesi_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coesi_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_asgit.SuspendLayout()
        Me.c_asgit_gb0.SuspendLayout()
        CType(Me.c_asgit_nq_0_nq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_asgit_gb1.SuspendLayout()
        CType(Me.c_asgit_nc_0_nc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_asgit_gb2.SuspendLayout()
        CType(Me.c_asgit_zc_1_zc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_asgit_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_rocci.SuspendLayout()
        Me.c_rocci_gb0.SuspendLayout()
        CType(Me.c_rocci_mpq_1_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_rocci_mpq_0_rap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_rocci_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_avvit.SuspendLayout()
        Me.c_avvit_gb0.SuspendLayout()
        Me.c_avvit_gb1.SuspendLayout()
        CType(Me.c_avvit_conc0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_avvit_coe, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.c_prcpt_ts_4_pat_c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_prcpt_ts_4_pst_c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_prcpt_ts_4_pat_n, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_prcpt_ts_4_pst_n, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_asseg)
        Me.c_tab.Controls.Add(Me.c_tab_vesic)
        Me.c_tab.Controls.Add(Me.c_tab_prspt)
        Me.c_tab.Controls.Add(Me.c_tab_prcpt)
        Me.c_tab.Controls.Add(Me.c_tab_jalan)
        Me.c_tab.Controls.Add(Me.c_tab_reone)
        Me.c_tab.Controls.Add(Me.c_tab_berez)
        Me.c_tab.Controls.Add(Me.c_tab_coesi)
        Me.c_tab.Controls.Add(Me.c_tab_asgit)
        Me.c_tab.Controls.Add(Me.c_tab_rocci)
        Me.c_tab.Controls.Add(Me.c_tab_avvit)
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
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_gb0)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_des)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_lb0)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_coe)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_tit)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_pll)
        Me.c_tab_asseg.ImageIndex = 1
        Me.c_tab_asseg.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_asseg.Name = "c_tab_asseg"
        Me.c_tab_asseg.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_asseg.TabIndex = 7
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
        Me.c_asseg_sem.TabIndex = 34
        '
        'c_imlsem
        '
        Me.c_imlsem.ImageStream = CType(resources.GetObject("c_imlsem.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_imlsem.TransparentColor = System.Drawing.Color.Transparent
        Me.c_imlsem.Images.SetKeyName(0, "")
        Me.c_imlsem.Images.SetKeyName(1, "")
        Me.c_imlsem.Images.SetKeyName(2, "")
        Me.c_imlsem.Images.SetKeyName(3, "")
        Me.c_imlsem.Images.SetKeyName(4, "")
        Me.c_imlsem.Images.SetKeyName(5, "")
        Me.c_imlsem.Images.SetKeyName(6, "error.png")
        '
        'c_asseg_gb0
        '
        Me.c_asseg_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdv)
        Me.c_asseg_gb0.Controls.Add(Me.Label1)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb1)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdm)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb2)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sde)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb4)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb3)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdt)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdi)
        Me.c_asseg_gb0.Location = New System.Drawing.Point(8, 135)
        Me.c_asseg_gb0.Name = "c_asseg_gb0"
        Me.c_asseg_gb0.Size = New System.Drawing.Size(388, 167)
        Me.c_asseg_gb0.TabIndex = 33
        Me.c_asseg_gb0.TabStop = False
        Me.c_asseg_gb0.Text = "Rapporto tra il cedimento corrispondente al raggiungimento dalla portata limite e " & _
            "il diametro del palo."
        '
        'c_asseg_sdv
        '
        Me.c_asseg_sdv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdv.DecimalPlaces = 3
        Me.c_asseg_sdv.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sdv.Location = New System.Drawing.Point(322, 140)
        Me.c_asseg_sdv.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdv.Name = "c_asseg_sdv"
        Me.c_asseg_sdv.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdv.TabIndex = 34
        Me.c_asseg_sdv.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Rapporto s/D, per pali avvitati."
        '
        'c_asseg_lb1
        '
        Me.c_asseg_lb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb1.AutoSize = True
        Me.c_asseg_lb1.Location = New System.Drawing.Point(6, 38)
        Me.c_asseg_lb1.Name = "c_asseg_lb1"
        Me.c_asseg_lb1.Size = New System.Drawing.Size(143, 13)
        Me.c_asseg_lb1.TabIndex = 23
        Me.c_asseg_lb1.Text = "Rapporto s/D, per pali infissi."
        '
        'c_asseg_sdm
        '
        Me.c_asseg_sdm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdm.DecimalPlaces = 3
        Me.c_asseg_sdm.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sdm.Location = New System.Drawing.Point(322, 114)
        Me.c_asseg_sdm.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdm.Name = "c_asseg_sdm"
        Me.c_asseg_sdm.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdm.TabIndex = 32
        Me.c_asseg_sdm.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_asseg_lb2
        '
        Me.c_asseg_lb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb2.AutoSize = True
        Me.c_asseg_lb2.Location = New System.Drawing.Point(6, 64)
        Me.c_asseg_lb2.Name = "c_asseg_lb2"
        Me.c_asseg_lb2.Size = New System.Drawing.Size(153, 13)
        Me.c_asseg_lb2.TabIndex = 26
        Me.c_asseg_lb2.Text = "Rapporto s/D, per pali trivellati."
        '
        'c_asseg_sde
        '
        Me.c_asseg_sde.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sde.DecimalPlaces = 3
        Me.c_asseg_sde.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sde.Location = New System.Drawing.Point(322, 88)
        Me.c_asseg_sde.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sde.Name = "c_asseg_sde"
        Me.c_asseg_sde.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sde.TabIndex = 30
        Me.c_asseg_sde.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_asseg_lb4
        '
        Me.c_asseg_lb4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb4.AutoSize = True
        Me.c_asseg_lb4.Location = New System.Drawing.Point(6, 116)
        Me.c_asseg_lb4.Name = "c_asseg_lb4"
        Me.c_asseg_lb4.Size = New System.Drawing.Size(140, 13)
        Me.c_asseg_lb4.TabIndex = 31
        Me.c_asseg_lb4.Text = "Rapporto s/D, per micropali."
        '
        'c_asseg_lb3
        '
        Me.c_asseg_lb3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb3.AutoSize = True
        Me.c_asseg_lb3.Location = New System.Drawing.Point(6, 90)
        Me.c_asseg_lb3.Name = "c_asseg_lb3"
        Me.c_asseg_lb3.Size = New System.Drawing.Size(193, 13)
        Me.c_asseg_lb3.TabIndex = 29
        Me.c_asseg_lb3.Text = "Rapporto s/D, per pali a elica continua."
        '
        'c_asseg_sdt
        '
        Me.c_asseg_sdt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdt.DecimalPlaces = 3
        Me.c_asseg_sdt.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sdt.Location = New System.Drawing.Point(322, 62)
        Me.c_asseg_sdt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdt.Name = "c_asseg_sdt"
        Me.c_asseg_sdt.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdt.TabIndex = 27
        Me.c_asseg_sdt.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_asseg_sdi
        '
        Me.c_asseg_sdi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdi.DecimalPlaces = 3
        Me.c_asseg_sdi.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sdi.Location = New System.Drawing.Point(322, 36)
        Me.c_asseg_sdi.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdi.Name = "c_asseg_sdi"
        Me.c_asseg_sdi.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdi.TabIndex = 24
        Me.c_asseg_sdi.Value = New Decimal(New Integer() {3, 0, 0, 65536})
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
        Me.c_asseg_des.Size = New System.Drawing.Size(390, 71)
        Me.c_asseg_des.TabIndex = 28
        '
        'c_asseg_lb0
        '
        Me.c_asseg_lb0.AutoSize = True
        Me.c_asseg_lb0.Location = New System.Drawing.Point(5, 112)
        Me.c_asseg_lb0.Name = "c_asseg_lb0"
        Me.c_asseg_lb0.Size = New System.Drawing.Size(117, 13)
        Me.c_asseg_lb0.TabIndex = 25
        Me.c_asseg_lb0.Text = "Capacità portante limite"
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
        Me.c_asseg_coe.TabIndex = 22
        Me.c_tip.SetToolTip(Me.c_asseg_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_asseg_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_asseg_tit
        '
        Me.c_asseg_tit.AutoSize = True
        Me.c_asseg_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_asseg_tit.Name = "c_asseg_tit"
        Me.c_asseg_tit.Size = New System.Drawing.Size(203, 17)
        Me.c_asseg_tit.TabIndex = 21
        Me.c_asseg_tit.Text = "Valore della portata assegnato a priori"
        Me.c_tip.SetToolTip(Me.c_asseg_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_asseg_tit.UseVisualStyleBackColor = True
        '
        'c_asseg_pll
        '
        Me.c_asseg_pll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_pll.Location = New System.Drawing.Point(296, 109)
        Me.c_asseg_pll.Name = "c_asseg_pll"
        Me.c_asseg_pll.NumGrandezza = New UMisGrandezza("", CType(9, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_asseg_pll.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_pll.TabIndex = 20
        '
        'c_tab_vesic
        '
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_sem)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_des)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_gb1)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_gb0)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_coe)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_tit)
        Me.c_tab_vesic.Controls.Add(Me.c_vesic_img)
        Me.c_tab_vesic.ImageIndex = 1
        Me.c_tab_vesic.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_vesic.Name = "c_tab_vesic"
        Me.c_tab_vesic.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_vesic.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_vesic.TabIndex = 0
        Me.c_tab_vesic.Tag = "2"
        Me.c_tab_vesic.Text = "Vesic"
        Me.c_tab_vesic.UseVisualStyleBackColor = True
        '
        'c_vesic_sem
        '
        Me.c_vesic_sem.ImageIndex = 1
        Me.c_vesic_sem.ImageList = Me.c_imlsem
        Me.c_vesic_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_vesic_sem.Name = "c_vesic_sem"
        Me.c_vesic_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_vesic_sem.TabIndex = 35
        '
        'c_vesic_des
        '
        Me.c_vesic_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_des.Location = New System.Drawing.Point(307, 29)
        Me.c_vesic_des.Multiline = True
        Me.c_vesic_des.Name = "c_vesic_des"
        Me.c_vesic_des.ReadOnly = True
        Me.c_vesic_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_vesic_des.Size = New System.Drawing.Size(89, 56)
        Me.c_vesic_des.TabIndex = 10
        '
        'c_vesic_gb1
        '
        Me.c_vesic_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_gb1.Controls.Add(Me.c_vesic_fp_2)
        Me.c_vesic_gb1.Controls.Add(Me.c_vesic_fp_1_fp)
        Me.c_vesic_gb1.Controls.Add(Me.c_vesic_fp_1)
        Me.c_vesic_gb1.Controls.Add(Me.c_vesic_fp_0_fi)
        Me.c_vesic_gb1.Controls.Add(Me.c_vesic_fp_0)
        Me.c_vesic_gb1.Location = New System.Drawing.Point(6, 177)
        Me.c_vesic_gb1.Name = "c_vesic_gb1"
        Me.c_vesic_gb1.Size = New System.Drawing.Size(390, 105)
        Me.c_vesic_gb1.TabIndex = 0
        Me.c_vesic_gb1.TabStop = False
        Me.c_vesic_gb1.Text = "Calcolo dell'angolo di resitenza al taglio, per base al di sotto di Zc"
        '
        'c_vesic_fp_2
        '
        Me.c_vesic_fp_2.AutoSize = True
        Me.c_vesic_fp_2.Location = New System.Drawing.Point(6, 81)
        Me.c_vesic_fp_2.Name = "c_vesic_fp_2"
        Me.c_vesic_fp_2.Size = New System.Drawing.Size(239, 17)
        Me.c_vesic_fp_2.TabIndex = 14
        Me.c_vesic_fp_2.TabStop = True
        Me.c_vesic_fp_2.Text = "Utilizza il valore del terreno alla quota di base."
        Me.c_vesic_fp_2.UseVisualStyleBackColor = True
        '
        'c_vesic_fp_1_fp
        '
        Me.c_vesic_fp_1_fp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_fp_1_fp.Location = New System.Drawing.Point(324, 50)
        Me.c_vesic_fp_1_fp.Name = "c_vesic_fp_1_fp"
        Me.c_vesic_fp_1_fp.Size = New System.Drawing.Size(60, 20)
        Me.c_vesic_fp_1_fp.TabIndex = 13
        Me.c_vesic_fp_1_fp.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'c_vesic_fp_1
        '
        Me.c_vesic_fp_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_fp_1.Location = New System.Drawing.Point(6, 42)
        Me.c_vesic_fp_1.Name = "c_vesic_fp_1"
        Me.c_vesic_fp_1.Size = New System.Drawing.Size(312, 33)
        Me.c_vesic_fp_1.TabIndex = 12
        Me.c_vesic_fp_1.TabStop = True
        Me.c_vesic_fp_1.Text = "Calcola fi secondo la densità relativa del terreno, con la seguente percentuale t" & _
            "ra min e max:"
        Me.c_vesic_fp_1.UseVisualStyleBackColor = True
        '
        'c_vesic_fp_0_fi
        '
        Me.c_vesic_fp_0_fi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_fp_0_fi.Location = New System.Drawing.Point(324, 19)
        Me.c_vesic_fp_0_fi.Name = "c_vesic_fp_0_fi"
        Me.c_vesic_fp_0_fi.NumGrandezza = New UMisGrandezza("", CType(1, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_vesic_fp_0_fi.Size = New System.Drawing.Size(60, 20)
        Me.c_vesic_fp_0_fi.TabIndex = 11
        '
        'c_vesic_fp_0
        '
        Me.c_vesic_fp_0.AutoSize = True
        Me.c_vesic_fp_0.Location = New System.Drawing.Point(6, 19)
        Me.c_vesic_fp_0.Name = "c_vesic_fp_0"
        Me.c_vesic_fp_0.Size = New System.Drawing.Size(154, 17)
        Me.c_vesic_fp_0.TabIndex = 1
        Me.c_vesic_fp_0.TabStop = True
        Me.c_vesic_fp_0.Text = "Utilizza il valore specificato:"
        Me.c_vesic_fp_0.UseVisualStyleBackColor = True
        '
        'c_vesic_gb0
        '
        Me.c_vesic_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_gb0.Controls.Add(Me.c_vesic_dp_1_dp)
        Me.c_vesic_gb0.Controls.Add(Me.c_vesic_dp_0_dp)
        Me.c_vesic_gb0.Controls.Add(Me.c_vesic_dp_1)
        Me.c_vesic_gb0.Controls.Add(Me.c_vesic_dp_0)
        Me.c_vesic_gb0.Location = New System.Drawing.Point(6, 91)
        Me.c_vesic_gb0.Name = "c_vesic_gb0"
        Me.c_vesic_gb0.Size = New System.Drawing.Size(390, 80)
        Me.c_vesic_gb0.TabIndex = 9
        Me.c_vesic_gb0.TabStop = False
        Me.c_vesic_gb0.Text = "Metodo di calcolo della profondità critica Zc"
        '
        'c_vesic_dp_1_dp
        '
        Me.c_vesic_dp_1_dp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_dp_1_dp.Location = New System.Drawing.Point(324, 50)
        Me.c_vesic_dp_1_dp.Name = "c_vesic_dp_1_dp"
        Me.c_vesic_dp_1_dp.Size = New System.Drawing.Size(60, 20)
        Me.c_vesic_dp_1_dp.TabIndex = 10
        Me.c_vesic_dp_1_dp.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'c_vesic_dp_0_dp
        '
        Me.c_vesic_dp_0_dp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_dp_0_dp.DecimalPlaces = 1
        Me.c_vesic_dp_0_dp.Location = New System.Drawing.Point(324, 19)
        Me.c_vesic_dp_0_dp.Name = "c_vesic_dp_0_dp"
        Me.c_vesic_dp_0_dp.Size = New System.Drawing.Size(60, 20)
        Me.c_vesic_dp_0_dp.TabIndex = 9
        Me.c_vesic_dp_0_dp.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'c_vesic_dp_1
        '
        Me.c_vesic_dp_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_dp_1.Location = New System.Drawing.Point(6, 42)
        Me.c_vesic_dp_1.Name = "c_vesic_dp_1"
        Me.c_vesic_dp_1.Size = New System.Drawing.Size(312, 33)
        Me.c_vesic_dp_1.TabIndex = 1
        Me.c_vesic_dp_1.TabStop = True
        Me.c_vesic_dp_1.Text = "Calcola Zc secondo la densità relativa del terreno, con la seguente percentuale t" & _
            "ra min e max:"
        Me.c_vesic_dp_1.UseVisualStyleBackColor = True
        '
        'c_vesic_dp_0
        '
        Me.c_vesic_dp_0.AutoSize = True
        Me.c_vesic_dp_0.Location = New System.Drawing.Point(6, 19)
        Me.c_vesic_dp_0.Name = "c_vesic_dp_0"
        Me.c_vesic_dp_0.Size = New System.Drawing.Size(171, 17)
        Me.c_vesic_dp_0.TabIndex = 0
        Me.c_vesic_dp_0.TabStop = True
        Me.c_vesic_dp_0.Text = "Utilizza il rapporto Zc/diametro:"
        Me.c_vesic_dp_0.UseVisualStyleBackColor = True
        '
        'c_vesic_coe
        '
        Me.c_vesic_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vesic_coe.DecimalPlaces = 2
        Me.c_vesic_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_vesic_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_vesic_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_vesic_coe.Name = "c_vesic_coe"
        Me.c_vesic_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_vesic_coe.TabIndex = 8
        Me.c_tip.SetToolTip(Me.c_vesic_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_vesic_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_vesic_tit
        '
        Me.c_vesic_tit.AutoSize = True
        Me.c_vesic_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_vesic_tit.Name = "c_vesic_tit"
        Me.c_vesic_tit.Size = New System.Drawing.Size(149, 17)
        Me.c_vesic_tit.TabIndex = 6
        Me.c_vesic_tit.Text = "Approccio teorico di Vesic"
        Me.c_tip.SetToolTip(Me.c_vesic_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_vesic_tit.UseVisualStyleBackColor = True
        '
        'c_vesic_img
        '
        Me.c_vesic_img.Image = CType(resources.GetObject("c_vesic_img.Image"), System.Drawing.Image)
        Me.c_vesic_img.Location = New System.Drawing.Point(6, 29)
        Me.c_vesic_img.Name = "c_vesic_img"
        Me.c_vesic_img.Size = New System.Drawing.Size(295, 56)
        Me.c_vesic_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_vesic_img.TabIndex = 5
        Me.c_vesic_img.TabStop = False
        '
        'c_tab_prspt
        '
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_sem)
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_des)
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_coe)
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_gb0)
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_img)
        Me.c_tab_prspt.Controls.Add(Me.c_prspt_tit)
        Me.c_tab_prspt.ImageIndex = 1
        Me.c_tab_prspt.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_prspt.Name = "c_tab_prspt"
        Me.c_tab_prspt.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_prspt.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_prspt.TabIndex = 1
        Me.c_tab_prspt.Tag = "3"
        Me.c_tab_prspt.Text = "Prova SPT"
        Me.c_tab_prspt.UseVisualStyleBackColor = True
        '
        'c_prspt_sem
        '
        Me.c_prspt_sem.ImageIndex = 1
        Me.c_prspt_sem.ImageList = Me.c_imlsem
        Me.c_prspt_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_prspt_sem.Name = "c_prspt_sem"
        Me.c_prspt_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_prspt_sem.TabIndex = 36
        '
        'c_prspt_des
        '
        Me.c_prspt_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prspt_des.Location = New System.Drawing.Point(6, 65)
        Me.c_prspt_des.Multiline = True
        Me.c_prspt_des.Name = "c_prspt_des"
        Me.c_prspt_des.ReadOnly = True
        Me.c_prspt_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_prspt_des.Size = New System.Drawing.Size(390, 71)
        Me.c_prspt_des.TabIndex = 12
        '
        'c_prspt_coe
        '
        Me.c_prspt_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prspt_coe.DecimalPlaces = 2
        Me.c_prspt_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_prspt_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_prspt_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prspt_coe.Name = "c_prspt_coe"
        Me.c_prspt_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_prspt_coe.TabIndex = 11
        Me.c_tip.SetToolTip(Me.c_prspt_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_prspt_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_prspt_gb0
        '
        Me.c_prspt_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prspt_gb0.Controls.Add(Me.c_prspt_ts_4)
        Me.c_prspt_gb0.Controls.Add(Me.c_prspt_ts_3)
        Me.c_prspt_gb0.Controls.Add(Me.c_prspt_ts_2)
        Me.c_prspt_gb0.Controls.Add(Me.c_prspt_ts_1)
        Me.c_prspt_gb0.Controls.Add(Me.c_prspt_ts_0)
        Me.c_prspt_gb0.Location = New System.Drawing.Point(6, 142)
        Me.c_prspt_gb0.Name = "c_prspt_gb0"
        Me.c_prspt_gb0.Size = New System.Drawing.Size(390, 136)
        Me.c_prspt_gb0.TabIndex = 10
        Me.c_prspt_gb0.TabStop = False
        Me.c_prspt_gb0.Text = "Tipologia del terreno"
        '
        'c_prspt_ts_4
        '
        Me.c_prspt_ts_4.AutoSize = True
        Me.c_prspt_ts_4.Location = New System.Drawing.Point(6, 111)
        Me.c_prspt_ts_4.Name = "c_prspt_ts_4"
        Me.c_prspt_ts_4.Size = New System.Drawing.Size(231, 17)
        Me.c_prspt_ts_4.TabIndex = 4
        Me.c_prspt_ts_4.TabStop = True
        Me.c_prspt_ts_4.Text = "Utilizza la correlazione per ghiaie permeabili."
        Me.c_prspt_ts_4.UseVisualStyleBackColor = True
        '
        'c_prspt_ts_3
        '
        Me.c_prspt_ts_3.AutoSize = True
        Me.c_prspt_ts_3.Location = New System.Drawing.Point(6, 88)
        Me.c_prspt_ts_3.Name = "c_prspt_ts_3"
        Me.c_prspt_ts_3.Size = New System.Drawing.Size(241, 17)
        Me.c_prspt_ts_3.TabIndex = 3
        Me.c_prspt_ts_3.TabStop = True
        Me.c_prspt_ts_3.Text = "Utilizza la correlazione per ghiaie impermeabili."
        Me.c_prspt_ts_3.UseVisualStyleBackColor = True
        '
        'c_prspt_ts_2
        '
        Me.c_prspt_ts_2.AutoSize = True
        Me.c_prspt_ts_2.Location = New System.Drawing.Point(6, 65)
        Me.c_prspt_ts_2.Name = "c_prspt_ts_2"
        Me.c_prspt_ts_2.Size = New System.Drawing.Size(212, 17)
        Me.c_prspt_ts_2.TabIndex = 2
        Me.c_prspt_ts_2.TabStop = True
        Me.c_prspt_ts_2.Text = "Utilizza la correlazione per sabbie pulite."
        Me.c_prspt_ts_2.UseVisualStyleBackColor = True
        '
        'c_prspt_ts_1
        '
        Me.c_prspt_ts_1.AutoSize = True
        Me.c_prspt_ts_1.Location = New System.Drawing.Point(6, 42)
        Me.c_prspt_ts_1.Name = "c_prspt_ts_1"
        Me.c_prspt_ts_1.Size = New System.Drawing.Size(252, 17)
        Me.c_prspt_ts_1.TabIndex = 1
        Me.c_prspt_ts_1.TabStop = True
        Me.c_prspt_ts_1.Text = "Utilizza la correlazione per sabbie fini e/o limose."
        Me.c_prspt_ts_1.UseVisualStyleBackColor = True
        '
        'c_prspt_ts_0
        '
        Me.c_prspt_ts_0.AutoSize = True
        Me.c_prspt_ts_0.Location = New System.Drawing.Point(6, 19)
        Me.c_prspt_ts_0.Name = "c_prspt_ts_0"
        Me.c_prspt_ts_0.Size = New System.Drawing.Size(295, 17)
        Me.c_prspt_ts_0.TabIndex = 0
        Me.c_prspt_ts_0.TabStop = True
        Me.c_prspt_ts_0.Text = "Ricava la tipologia automaticamente dalla classificazione."
        Me.c_prspt_ts_0.UseVisualStyleBackColor = True
        '
        'c_prspt_img
        '
        Me.c_prspt_img.Image = CType(resources.GetObject("c_prspt_img.Image"), System.Drawing.Image)
        Me.c_prspt_img.Location = New System.Drawing.Point(6, 29)
        Me.c_prspt_img.Name = "c_prspt_img"
        Me.c_prspt_img.Size = New System.Drawing.Size(231, 30)
        Me.c_prspt_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_prspt_img.TabIndex = 9
        Me.c_prspt_img.TabStop = False
        '
        'c_prspt_tit
        '
        Me.c_prspt_tit.AutoSize = True
        Me.c_prspt_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_prspt_tit.Name = "c_prspt_tit"
        Me.c_prspt_tit.Size = New System.Drawing.Size(201, 17)
        Me.c_prspt_tit.TabIndex = 7
        Me.c_prspt_tit.Text = "Correlazione empirica con prova SPT"
        Me.c_tip.SetToolTip(Me.c_prspt_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_prspt_tit.UseVisualStyleBackColor = True
        '
        'c_tab_prcpt
        '
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_sem)
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_des)
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_coe)
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_gb0)
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_img)
        Me.c_tab_prcpt.Controls.Add(Me.c_prcpt_tit)
        Me.c_tab_prcpt.ImageIndex = 1
        Me.c_tab_prcpt.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_prcpt.Name = "c_tab_prcpt"
        Me.c_tab_prcpt.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_prcpt.TabIndex = 2
        Me.c_tab_prcpt.Tag = "4"
        Me.c_tab_prcpt.Text = "Prova CPT"
        Me.c_tab_prcpt.UseVisualStyleBackColor = True
        '
        'c_prcpt_sem
        '
        Me.c_prcpt_sem.ImageIndex = 1
        Me.c_prcpt_sem.ImageList = Me.c_imlsem
        Me.c_prcpt_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_prcpt_sem.Name = "c_prcpt_sem"
        Me.c_prcpt_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_prcpt_sem.TabIndex = 37
        '
        'c_prcpt_des
        '
        Me.c_prcpt_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_des.Location = New System.Drawing.Point(6, 65)
        Me.c_prcpt_des.Multiline = True
        Me.c_prcpt_des.Name = "c_prcpt_des"
        Me.c_prcpt_des.ReadOnly = True
        Me.c_prcpt_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_prcpt_des.Size = New System.Drawing.Size(390, 71)
        Me.c_prcpt_des.TabIndex = 13
        '
        'c_prcpt_coe
        '
        Me.c_prcpt_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_coe.DecimalPlaces = 2
        Me.c_prcpt_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_prcpt_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_prcpt_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prcpt_coe.Name = "c_prcpt_coe"
        Me.c_prcpt_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_prcpt_coe.TabIndex = 12
        Me.c_tip.SetToolTip(Me.c_prcpt_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_prcpt_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_prcpt_gb0
        '
        Me.c_prcpt_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_gb0.Controls.Add(Me.Label5)
        Me.c_prcpt_gb0.Controls.Add(Me.Label4)
        Me.c_prcpt_gb0.Controls.Add(Me.Label3)
        Me.c_prcpt_gb0.Controls.Add(Me.Label2)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_4_pst_n)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_4_pat_n)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_4_pst_c)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_4_pat_c)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_4)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_3)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_2)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_1)
        Me.c_prcpt_gb0.Controls.Add(Me.c_prcpt_ts_0)
        Me.c_prcpt_gb0.Location = New System.Drawing.Point(6, 142)
        Me.c_prcpt_gb0.Name = "c_prcpt_gb0"
        Me.c_prcpt_gb0.Size = New System.Drawing.Size(389, 205)
        Me.c_prcpt_gb0.TabIndex = 11
        Me.c_prcpt_gb0.TabStop = False
        Me.c_prcpt_gb0.Text = "Tipologia del terreno"
        '
        'c_prcpt_ts_3
        '
        Me.c_prcpt_ts_3.AutoSize = True
        Me.c_prcpt_ts_3.Location = New System.Drawing.Point(6, 88)
        Me.c_prcpt_ts_3.Name = "c_prcpt_ts_3"
        Me.c_prcpt_ts_3.Size = New System.Drawing.Size(298, 17)
        Me.c_prcpt_ts_3.TabIndex = 3
        Me.c_prcpt_ts_3.TabStop = True
        Me.c_prcpt_ts_3.Text = "Utilizza la correlazione per ghiaie o sabbie con OCR=6-10."
        Me.c_prcpt_ts_3.UseVisualStyleBackColor = True
        '
        'c_prcpt_ts_2
        '
        Me.c_prcpt_ts_2.AutoSize = True
        Me.c_prcpt_ts_2.Location = New System.Drawing.Point(6, 65)
        Me.c_prcpt_ts_2.Name = "c_prcpt_ts_2"
        Me.c_prcpt_ts_2.Size = New System.Drawing.Size(335, 17)
        Me.c_prcpt_ts_2.TabIndex = 2
        Me.c_prcpt_ts_2.TabStop = True
        Me.c_prcpt_ts_2.Text = "Utilizza la correlazione per sabbie e ghiaie o sabbie con OCR=2-4."
        Me.c_prcpt_ts_2.UseVisualStyleBackColor = True
        '
        'c_prcpt_ts_1
        '
        Me.c_prcpt_ts_1.AutoSize = True
        Me.c_prcpt_ts_1.Location = New System.Drawing.Point(6, 42)
        Me.c_prcpt_ts_1.Name = "c_prcpt_ts_1"
        Me.c_prcpt_ts_1.Size = New System.Drawing.Size(306, 17)
        Me.c_prcpt_ts_1.TabIndex = 1
        Me.c_prcpt_ts_1.TabStop = True
        Me.c_prcpt_ts_1.Text = "Utilizza la correlazione per sabbie fine e grosse con OCR=1."
        Me.c_prcpt_ts_1.UseVisualStyleBackColor = True
        '
        'c_prcpt_ts_0
        '
        Me.c_prcpt_ts_0.AutoSize = True
        Me.c_prcpt_ts_0.Location = New System.Drawing.Point(6, 19)
        Me.c_prcpt_ts_0.Name = "c_prcpt_ts_0"
        Me.c_prcpt_ts_0.Size = New System.Drawing.Size(295, 17)
        Me.c_prcpt_ts_0.TabIndex = 0
        Me.c_prcpt_ts_0.TabStop = True
        Me.c_prcpt_ts_0.Text = "Ricava la tipologia automaticamente dalla classificazione."
        Me.c_prcpt_ts_0.UseVisualStyleBackColor = True
        '
        'c_prcpt_img
        '
        Me.c_prcpt_img.Image = CType(resources.GetObject("c_prcpt_img.Image"), System.Drawing.Image)
        Me.c_prcpt_img.Location = New System.Drawing.Point(6, 29)
        Me.c_prcpt_img.Name = "c_prcpt_img"
        Me.c_prcpt_img.Size = New System.Drawing.Size(165, 30)
        Me.c_prcpt_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_prcpt_img.TabIndex = 10
        Me.c_prcpt_img.TabStop = False
        '
        'c_prcpt_tit
        '
        Me.c_prcpt_tit.AutoSize = True
        Me.c_prcpt_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_prcpt_tit.Name = "c_prcpt_tit"
        Me.c_prcpt_tit.Size = New System.Drawing.Size(201, 17)
        Me.c_prcpt_tit.TabIndex = 8
        Me.c_prcpt_tit.Text = "Correlazione empirica con prova CPT"
        Me.c_tip.SetToolTip(Me.c_prcpt_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_prcpt_tit.UseVisualStyleBackColor = True
        '
        'c_tab_jalan
        '
        Me.c_tab_jalan.Controls.Add(Me.c_jalan_sem)
        Me.c_tab_jalan.Controls.Add(Me.c_jalan_des)
        Me.c_tab_jalan.Controls.Add(Me.c_jalan_coe)
        Me.c_tab_jalan.Controls.Add(Me.c_jalan_img)
        Me.c_tab_jalan.Controls.Add(Me.c_jalan_tit)
        Me.c_tab_jalan.ImageIndex = 1
        Me.c_tab_jalan.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_jalan.Name = "c_tab_jalan"
        Me.c_tab_jalan.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_jalan.TabIndex = 3
        Me.c_tab_jalan.Tag = "5"
        Me.c_tab_jalan.Text = "Jamiolkowski e Lancellotta"
        Me.c_tab_jalan.UseVisualStyleBackColor = True
        '
        'c_jalan_sem
        '
        Me.c_jalan_sem.ImageIndex = 1
        Me.c_jalan_sem.ImageList = Me.c_imlsem
        Me.c_jalan_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_jalan_sem.Name = "c_jalan_sem"
        Me.c_jalan_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_jalan_sem.TabIndex = 42
        '
        'c_jalan_des
        '
        Me.c_jalan_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_jalan_des.Location = New System.Drawing.Point(214, 29)
        Me.c_jalan_des.Multiline = True
        Me.c_jalan_des.Name = "c_jalan_des"
        Me.c_jalan_des.ReadOnly = True
        Me.c_jalan_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_jalan_des.Size = New System.Drawing.Size(181, 192)
        Me.c_jalan_des.TabIndex = 14
        '
        'c_jalan_coe
        '
        Me.c_jalan_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_jalan_coe.DecimalPlaces = 2
        Me.c_jalan_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_jalan_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_jalan_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_jalan_coe.Name = "c_jalan_coe"
        Me.c_jalan_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_jalan_coe.TabIndex = 13
        Me.c_tip.SetToolTip(Me.c_jalan_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_jalan_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_jalan_img
        '
        Me.c_jalan_img.Image = CType(resources.GetObject("c_jalan_img.Image"), System.Drawing.Image)
        Me.c_jalan_img.Location = New System.Drawing.Point(6, 29)
        Me.c_jalan_img.Name = "c_jalan_img"
        Me.c_jalan_img.Size = New System.Drawing.Size(202, 192)
        Me.c_jalan_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_jalan_img.TabIndex = 11
        Me.c_jalan_img.TabStop = False
        '
        'c_jalan_tit
        '
        Me.c_jalan_tit.AutoSize = True
        Me.c_jalan_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_jalan_tit.Name = "c_jalan_tit"
        Me.c_jalan_tit.Size = New System.Drawing.Size(185, 17)
        Me.c_jalan_tit.TabIndex = 9
        Me.c_jalan_tit.Text = "Jamiolkowski e Lancellotta (1988)"
        Me.c_tip.SetToolTip(Me.c_jalan_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_jalan_tit.UseVisualStyleBackColor = True
        '
        'c_tab_reone
        '
        Me.c_tab_reone.Controls.Add(Me.c_reone_sem)
        Me.c_tab_reone.Controls.Add(Me.c_reone_des)
        Me.c_tab_reone.Controls.Add(Me.c_reone_coe)
        Me.c_tab_reone.Controls.Add(Me.c_reone_img)
        Me.c_tab_reone.Controls.Add(Me.c_reone_tit)
        Me.c_tab_reone.ImageIndex = 1
        Me.c_tab_reone.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_reone.Name = "c_tab_reone"
        Me.c_tab_reone.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_reone.TabIndex = 4
        Me.c_tab_reone.Tag = "6"
        Me.c_tab_reone.Text = "Reese e O'Neill"
        Me.c_tab_reone.UseVisualStyleBackColor = True
        '
        'c_reone_sem
        '
        Me.c_reone_sem.ImageIndex = 1
        Me.c_reone_sem.ImageList = Me.c_imlsem
        Me.c_reone_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_reone_sem.Name = "c_reone_sem"
        Me.c_reone_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_reone_sem.TabIndex = 43
        '
        'c_reone_des
        '
        Me.c_reone_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reone_des.Location = New System.Drawing.Point(6, 65)
        Me.c_reone_des.Multiline = True
        Me.c_reone_des.Name = "c_reone_des"
        Me.c_reone_des.ReadOnly = True
        Me.c_reone_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_reone_des.Size = New System.Drawing.Size(390, 71)
        Me.c_reone_des.TabIndex = 15
        '
        'c_reone_coe
        '
        Me.c_reone_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reone_coe.DecimalPlaces = 2
        Me.c_reone_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_reone_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_reone_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_reone_coe.Name = "c_reone_coe"
        Me.c_reone_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_reone_coe.TabIndex = 14
        Me.c_tip.SetToolTip(Me.c_reone_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_reone_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_reone_img
        '
        Me.c_reone_img.Image = CType(resources.GetObject("c_reone_img.Image"), System.Drawing.Image)
        Me.c_reone_img.Location = New System.Drawing.Point(6, 29)
        Me.c_reone_img.Name = "c_reone_img"
        Me.c_reone_img.Size = New System.Drawing.Size(231, 30)
        Me.c_reone_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_reone_img.TabIndex = 12
        Me.c_reone_img.TabStop = False
        '
        'c_reone_tit
        '
        Me.c_reone_tit.AutoSize = True
        Me.c_reone_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_reone_tit.Name = "c_reone_tit"
        Me.c_reone_tit.Size = New System.Drawing.Size(132, 17)
        Me.c_reone_tit.TabIndex = 10
        Me.c_reone_tit.Text = "Reese e O'Neill (1988)"
        Me.c_reone_tit.UseVisualStyleBackColor = True
        '
        'c_tab_berez
        '
        Me.c_tab_berez.Controls.Add(Me.c_berez_sem)
        Me.c_tab_berez.Controls.Add(Me.c_berez_des)
        Me.c_tab_berez.Controls.Add(Me.c_berez_coe)
        Me.c_tab_berez.Controls.Add(Me.c_berez_img)
        Me.c_tab_berez.Controls.Add(Me.c_berez_tit)
        Me.c_tab_berez.ImageIndex = 1
        Me.c_tab_berez.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_berez.Name = "c_tab_berez"
        Me.c_tab_berez.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_berez.TabIndex = 5
        Me.c_tab_berez.Tag = "7"
        Me.c_tab_berez.Text = "Berezantzev"
        Me.c_tab_berez.UseVisualStyleBackColor = True
        '
        'c_berez_sem
        '
        Me.c_berez_sem.ImageIndex = 1
        Me.c_berez_sem.ImageList = Me.c_imlsem
        Me.c_berez_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_berez_sem.Name = "c_berez_sem"
        Me.c_berez_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_berez_sem.TabIndex = 38
        '
        'c_berez_des
        '
        Me.c_berez_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_berez_des.Location = New System.Drawing.Point(107, 29)
        Me.c_berez_des.Multiline = True
        Me.c_berez_des.Name = "c_berez_des"
        Me.c_berez_des.ReadOnly = True
        Me.c_berez_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_berez_des.Size = New System.Drawing.Size(288, 113)
        Me.c_berez_des.TabIndex = 16
        '
        'c_berez_coe
        '
        Me.c_berez_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_berez_coe.DecimalPlaces = 2
        Me.c_berez_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_berez_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_berez_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_berez_coe.Name = "c_berez_coe"
        Me.c_berez_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_berez_coe.TabIndex = 15
        Me.c_tip.SetToolTip(Me.c_berez_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_berez_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_berez_img
        '
        Me.c_berez_img.Image = CType(resources.GetObject("c_berez_img.Image"), System.Drawing.Image)
        Me.c_berez_img.Location = New System.Drawing.Point(6, 29)
        Me.c_berez_img.Name = "c_berez_img"
        Me.c_berez_img.Size = New System.Drawing.Size(95, 113)
        Me.c_berez_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_berez_img.TabIndex = 13
        Me.c_berez_img.TabStop = False
        '
        'c_berez_tit
        '
        Me.c_berez_tit.AutoSize = True
        Me.c_berez_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_berez_tit.Name = "c_berez_tit"
        Me.c_berez_tit.Size = New System.Drawing.Size(231, 17)
        Me.c_berez_tit.TabIndex = 11
        Me.c_berez_tit.Text = "Metodo semiempirico di Berezantzev (1970)"
        Me.c_tip.SetToolTip(Me.c_berez_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_berez_tit.UseVisualStyleBackColor = True
        '
        'c_tab_coesi
        '
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_sem)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_gb0)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_des)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_coe)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_img)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_tit)
        Me.c_tab_coesi.ImageIndex = 1
        Me.c_tab_coesi.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_coesi.Name = "c_tab_coesi"
        Me.c_tab_coesi.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_coesi.TabIndex = 6
        Me.c_tab_coesi.Tag = "8"
        Me.c_tab_coesi.Text = "Coesivo"
        Me.c_tab_coesi.UseVisualStyleBackColor = True
        '
        'c_coesi_sem
        '
        Me.c_coesi_sem.ImageIndex = 1
        Me.c_coesi_sem.ImageList = Me.c_imlsem
        Me.c_coesi_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_coesi_sem.Name = "c_coesi_sem"
        Me.c_coesi_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_coesi_sem.TabIndex = 39
        '
        'c_coesi_gb0
        '
        Me.c_coesi_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_gb0.Controls.Add(Me.c_coesi_nc0)
        Me.c_coesi_gb0.Controls.Add(Me.c_coesi_tnc_1)
        Me.c_coesi_gb0.Controls.Add(Me.c_coesi_tnc_0)
        Me.c_coesi_gb0.Controls.Add(Me.c_coesi_urc)
        Me.c_coesi_gb0.Location = New System.Drawing.Point(6, 142)
        Me.c_coesi_gb0.Name = "c_coesi_gb0"
        Me.c_coesi_gb0.Size = New System.Drawing.Size(389, 119)
        Me.c_coesi_gb0.TabIndex = 22
        Me.c_coesi_gb0.TabStop = False
        Me.c_coesi_gb0.Text = "Opzioni di calcolo (coefficiente Nq e resistenza su)"
        '
        'c_coesi_nc0
        '
        Me.c_coesi_nc0.DecimalPlaces = 1
        Me.c_coesi_nc0.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_coesi_nc0.Location = New System.Drawing.Point(135, 17)
        Me.c_coesi_nc0.Name = "c_coesi_nc0"
        Me.c_coesi_nc0.Size = New System.Drawing.Size(60, 20)
        Me.c_coesi_nc0.TabIndex = 20
        Me.c_coesi_nc0.Value = New Decimal(New Integer() {90, 0, 0, 65536})
        '
        'c_coesi_tnc_1
        '
        Me.c_coesi_tnc_1.AutoSize = True
        Me.c_coesi_tnc_1.Location = New System.Drawing.Point(6, 45)
        Me.c_coesi_tnc_1.Name = "c_coesi_tnc_1"
        Me.c_coesi_tnc_1.Size = New System.Drawing.Size(323, 17)
        Me.c_coesi_tnc_1.TabIndex = 15
        Me.c_coesi_tnc_1.TabStop = True
        Me.c_coesi_tnc_1.Text = "Calcola automaticamente il coefficiente di capacità portante Nc"
        Me.c_coesi_tnc_1.UseVisualStyleBackColor = True
        '
        'c_coesi_tnc_0
        '
        Me.c_coesi_tnc_0.AutoSize = True
        Me.c_coesi_tnc_0.Location = New System.Drawing.Point(6, 19)
        Me.c_coesi_tnc_0.Name = "c_coesi_tnc_0"
        Me.c_coesi_tnc_0.Size = New System.Drawing.Size(123, 17)
        Me.c_coesi_tnc_0.TabIndex = 16
        Me.c_coesi_tnc_0.TabStop = True
        Me.c_coesi_tnc_0.Text = "Utilizza il valore Nc ="
        Me.c_coesi_tnc_0.UseVisualStyleBackColor = True
        '
        'c_coesi_urc
        '
        Me.c_coesi_urc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_urc.Location = New System.Drawing.Point(6, 68)
        Me.c_coesi_urc.Name = "c_coesi_urc"
        Me.c_coesi_urc.Size = New System.Drawing.Size(377, 46)
        Me.c_coesi_urc.TabIndex = 18
        Me.c_coesi_urc.Text = "Correggi i valori della resistenza a taglio non drenata su per mezzo del coeffici" & _
            "ente Rc (Meyerhof, 1983)."
        Me.c_coesi_urc.UseVisualStyleBackColor = True
        '
        'c_coesi_des
        '
        Me.c_coesi_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_des.Location = New System.Drawing.Point(6, 65)
        Me.c_coesi_des.Multiline = True
        Me.c_coesi_des.Name = "c_coesi_des"
        Me.c_coesi_des.ReadOnly = True
        Me.c_coesi_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_coesi_des.Size = New System.Drawing.Size(390, 71)
        Me.c_coesi_des.TabIndex = 21
        '
        'c_coesi_coe
        '
        Me.c_coesi_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_coe.DecimalPlaces = 2
        Me.c_coesi_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_coesi_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_coesi_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_coesi_coe.Name = "c_coesi_coe"
        Me.c_coesi_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_coesi_coe.TabIndex = 19
        Me.c_tip.SetToolTip(Me.c_coesi_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_coesi_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_coesi_img
        '
        Me.c_coesi_img.Image = CType(resources.GetObject("c_coesi_img.Image"), System.Drawing.Image)
        Me.c_coesi_img.Location = New System.Drawing.Point(6, 29)
        Me.c_coesi_img.Name = "c_coesi_img"
        Me.c_coesi_img.Size = New System.Drawing.Size(161, 30)
        Me.c_coesi_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_coesi_img.TabIndex = 14
        Me.c_coesi_img.TabStop = False
        '
        'c_coesi_tit
        '
        Me.c_coesi_tit.AutoSize = True
        Me.c_coesi_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_coesi_tit.Name = "c_coesi_tit"
        Me.c_coesi_tit.Size = New System.Drawing.Size(203, 17)
        Me.c_coesi_tit.TabIndex = 12
        Me.c_coesi_tit.Text = "Approccio teorico per terreno coesivo"
        Me.c_tip.SetToolTip(Me.c_coesi_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_coesi_tit.UseVisualStyleBackColor = True
        '
        'c_tab_asgit
        '
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_sem)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_lb0)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_mqb)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb0)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb1)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb2)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_des)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_coe)
        Me.c_tab_asgit.Controls.Add(Me.c_asgit_tit)
        Me.c_tab_asgit.ImageIndex = 1
        Me.c_tab_asgit.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_asgit.Name = "c_tab_asgit"
        Me.c_tab_asgit.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_asgit.TabIndex = 8
        Me.c_tab_asgit.Tag = "9"
        Me.c_tab_asgit.Text = "AGI"
        Me.c_tab_asgit.UseVisualStyleBackColor = True
        '
        'c_asgit_sem
        '
        Me.c_asgit_sem.ImageIndex = 1
        Me.c_asgit_sem.ImageList = Me.c_imlsem
        Me.c_asgit_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_asgit_sem.Name = "c_asgit_sem"
        Me.c_asgit_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_asgit_sem.TabIndex = 40
        '
        'c_asgit_lb0
        '
        Me.c_asgit_lb0.AutoSize = True
        Me.c_asgit_lb0.Location = New System.Drawing.Point(3, 89)
        Me.c_asgit_lb0.Name = "c_asgit_lb0"
        Me.c_asgit_lb0.Size = New System.Drawing.Size(143, 13)
        Me.c_asgit_lb0.TabIndex = 34
        Me.c_asgit_lb0.Text = "Scelta del metodo di calcolo:"
        '
        'c_asgit_mqb
        '
        Me.c_asgit_mqb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_mqb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_asgit_mqb.FormattingEnabled = True
        Me.c_asgit_mqb.Location = New System.Drawing.Point(152, 86)
        Me.c_asgit_mqb.Name = "c_asgit_mqb"
        Me.c_asgit_mqb.Size = New System.Drawing.Size(243, 21)
        Me.c_asgit_mqb.TabIndex = 33
        '
        'c_asgit_gb0
        '
        Me.c_asgit_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_corfi)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_4)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_3)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_2)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_1)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_0_nq)
        Me.c_asgit_gb0.Controls.Add(Me.c_asgit_nq_0)
        Me.c_asgit_gb0.Location = New System.Drawing.Point(6, 113)
        Me.c_asgit_gb0.Name = "c_asgit_gb0"
        Me.c_asgit_gb0.Size = New System.Drawing.Size(389, 70)
        Me.c_asgit_gb0.TabIndex = 32
        Me.c_asgit_gb0.TabStop = False
        Me.c_asgit_gb0.Text = "Metodo di calcolo del coefficiente Nq (terreni non coesivi)"
        '
        'c_asgit_nq_corfi
        '
        Me.c_asgit_nq_corfi.AutoSize = True
        Me.c_asgit_nq_corfi.Location = New System.Drawing.Point(104, 46)
        Me.c_asgit_nq_corfi.Name = "c_asgit_nq_corfi"
        Me.c_asgit_nq_corfi.Size = New System.Drawing.Size(222, 17)
        Me.c_asgit_nq_corfi.TabIndex = 16
        Me.c_asgit_nq_corfi.Text = "Applica correzione ad angolo res. al taglio"
        Me.c_asgit_nq_corfi.UseVisualStyleBackColor = True
        '
        'c_asgit_nq_4
        '
        Me.c_asgit_nq_4.AutoSize = True
        Me.c_asgit_nq_4.Location = New System.Drawing.Point(6, 45)
        Me.c_asgit_nq_4.Name = "c_asgit_nq_4"
        Me.c_asgit_nq_4.Size = New System.Drawing.Size(84, 17)
        Me.c_asgit_nq_4.TabIndex = 15
        Me.c_asgit_nq_4.TabStop = True
        Me.c_asgit_nq_4.Text = "Berezantzev"
        Me.c_asgit_nq_4.UseVisualStyleBackColor = True
        '
        'c_asgit_nq_3
        '
        Me.c_asgit_nq_3.AutoSize = True
        Me.c_asgit_nq_3.Location = New System.Drawing.Point(311, 19)
        Me.c_asgit_nq_3.Name = "c_asgit_nq_3"
        Me.c_asgit_nq_3.Size = New System.Drawing.Size(51, 17)
        Me.c_asgit_nq_3.TabIndex = 14
        Me.c_asgit_nq_3.TabStop = True
        Me.c_asgit_nq_3.Text = "Vesic"
        Me.c_asgit_nq_3.UseVisualStyleBackColor = True
        '
        'c_asgit_nq_2
        '
        Me.c_asgit_nq_2.AutoSize = True
        Me.c_asgit_nq_2.Location = New System.Drawing.Point(228, 19)
        Me.c_asgit_nq_2.Name = "c_asgit_nq_2"
        Me.c_asgit_nq_2.Size = New System.Drawing.Size(69, 17)
        Me.c_asgit_nq_2.TabIndex = 13
        Me.c_asgit_nq_2.TabStop = True
        Me.c_asgit_nq_2.Text = "Meyerhof"
        Me.c_asgit_nq_2.UseVisualStyleBackColor = True
        '
        'c_asgit_nq_1
        '
        Me.c_asgit_nq_1.AutoSize = True
        Me.c_asgit_nq_1.Location = New System.Drawing.Point(148, 19)
        Me.c_asgit_nq_1.Name = "c_asgit_nq_1"
        Me.c_asgit_nq_1.Size = New System.Drawing.Size(66, 17)
        Me.c_asgit_nq_1.TabIndex = 12
        Me.c_asgit_nq_1.TabStop = True
        Me.c_asgit_nq_1.Text = "Terzaghi"
        Me.c_asgit_nq_1.UseVisualStyleBackColor = True
        '
        'c_asgit_nq_0_nq
        '
        Me.c_asgit_nq_0_nq.DecimalPlaces = 1
        Me.c_asgit_nq_0_nq.Location = New System.Drawing.Point(74, 19)
        Me.c_asgit_nq_0_nq.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.c_asgit_nq_0_nq.Name = "c_asgit_nq_0_nq"
        Me.c_asgit_nq_0_nq.Size = New System.Drawing.Size(60, 20)
        Me.c_asgit_nq_0_nq.TabIndex = 11
        Me.c_asgit_nq_0_nq.Value = New Decimal(New Integer() {35, 0, 0, 0})
        '
        'c_asgit_nq_0
        '
        Me.c_asgit_nq_0.AutoSize = True
        Me.c_asgit_nq_0.Location = New System.Drawing.Point(6, 19)
        Me.c_asgit_nq_0.Name = "c_asgit_nq_0"
        Me.c_asgit_nq_0.Size = New System.Drawing.Size(58, 17)
        Me.c_asgit_nq_0.TabIndex = 10
        Me.c_asgit_nq_0.TabStop = True
        Me.c_asgit_nq_0.Text = "Scelto:"
        Me.c_asgit_nq_0.UseVisualStyleBackColor = True
        '
        'c_asgit_gb1
        '
        Me.c_asgit_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_gb1.Controls.Add(Me.c_asgit_nc_0_nc)
        Me.c_asgit_gb1.Controls.Add(Me.c_asgit_nc_0)
        Me.c_asgit_gb1.Controls.Add(Me.c_asgit_nc_1)
        Me.c_asgit_gb1.Location = New System.Drawing.Point(6, 189)
        Me.c_asgit_gb1.Name = "c_asgit_gb1"
        Me.c_asgit_gb1.Size = New System.Drawing.Size(389, 48)
        Me.c_asgit_gb1.TabIndex = 31
        Me.c_asgit_gb1.TabStop = False
        Me.c_asgit_gb1.Text = "Metodo di calcolo del coefficiente Nc (terreni coesivi)"
        '
        'c_asgit_nc_0_nc
        '
        Me.c_asgit_nc_0_nc.DecimalPlaces = 1
        Me.c_asgit_nc_0_nc.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_asgit_nc_0_nc.Location = New System.Drawing.Point(74, 19)
        Me.c_asgit_nc_0_nc.Name = "c_asgit_nc_0_nc"
        Me.c_asgit_nc_0_nc.Size = New System.Drawing.Size(60, 20)
        Me.c_asgit_nc_0_nc.TabIndex = 9
        Me.c_asgit_nc_0_nc.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'c_asgit_nc_0
        '
        Me.c_asgit_nc_0.AutoSize = True
        Me.c_asgit_nc_0.Location = New System.Drawing.Point(6, 19)
        Me.c_asgit_nc_0.Name = "c_asgit_nc_0"
        Me.c_asgit_nc_0.Size = New System.Drawing.Size(58, 17)
        Me.c_asgit_nc_0.TabIndex = 1
        Me.c_asgit_nc_0.TabStop = True
        Me.c_asgit_nc_0.Text = "Scelto:"
        Me.c_asgit_nc_0.UseVisualStyleBackColor = True
        '
        'c_asgit_nc_1
        '
        Me.c_asgit_nc_1.AutoSize = True
        Me.c_asgit_nc_1.Location = New System.Drawing.Point(151, 19)
        Me.c_asgit_nc_1.Name = "c_asgit_nc_1"
        Me.c_asgit_nc_1.Size = New System.Drawing.Size(194, 17)
        Me.c_asgit_nc_1.TabIndex = 0
        Me.c_asgit_nc_1.TabStop = True
        Me.c_asgit_nc_1.Text = "Valore comunemente adottato (9.0)."
        Me.c_asgit_nc_1.UseVisualStyleBackColor = True
        '
        'c_asgit_gb2
        '
        Me.c_asgit_gb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_1_zc)
        Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_0)
        Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_1)
        Me.c_asgit_gb2.Location = New System.Drawing.Point(6, 243)
        Me.c_asgit_gb2.Name = "c_asgit_gb2"
        Me.c_asgit_gb2.Size = New System.Drawing.Size(389, 69)
        Me.c_asgit_gb2.TabIndex = 30
        Me.c_asgit_gb2.TabStop = False
        Me.c_asgit_gb2.Text = "Metodo di calcolo della profondità critica Zc"
        '
        'c_asgit_zc_1_zc
        '
        Me.c_asgit_zc_1_zc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_zc_1_zc.DecimalPlaces = 1
        Me.c_asgit_zc_1_zc.Location = New System.Drawing.Point(323, 42)
        Me.c_asgit_zc_1_zc.Name = "c_asgit_zc_1_zc"
        Me.c_asgit_zc_1_zc.Size = New System.Drawing.Size(60, 20)
        Me.c_asgit_zc_1_zc.TabIndex = 9
        Me.c_asgit_zc_1_zc.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'c_asgit_zc_0
        '
        Me.c_asgit_zc_0.AutoSize = True
        Me.c_asgit_zc_0.Location = New System.Drawing.Point(6, 19)
        Me.c_asgit_zc_0.Name = "c_asgit_zc_0"
        Me.c_asgit_zc_0.Size = New System.Drawing.Size(270, 17)
        Me.c_asgit_zc_0.TabIndex = 1
        Me.c_asgit_zc_0.TabStop = True
        Me.c_asgit_zc_0.Text = "Non considerare l'esistenza di una profondità critica."
        Me.c_asgit_zc_0.UseVisualStyleBackColor = True
        '
        'c_asgit_zc_1
        '
        Me.c_asgit_zc_1.AutoSize = True
        Me.c_asgit_zc_1.Location = New System.Drawing.Point(6, 42)
        Me.c_asgit_zc_1.Name = "c_asgit_zc_1"
        Me.c_asgit_zc_1.Size = New System.Drawing.Size(171, 17)
        Me.c_asgit_zc_1.TabIndex = 0
        Me.c_asgit_zc_1.TabStop = True
        Me.c_asgit_zc_1.Text = "Utilizza il rapporto Zc/diametro:"
        Me.c_asgit_zc_1.UseVisualStyleBackColor = True
        '
        'c_asgit_des
        '
        Me.c_asgit_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_des.Location = New System.Drawing.Point(6, 29)
        Me.c_asgit_des.Multiline = True
        Me.c_asgit_des.Name = "c_asgit_des"
        Me.c_asgit_des.ReadOnly = True
        Me.c_asgit_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_asgit_des.Size = New System.Drawing.Size(389, 51)
        Me.c_asgit_des.TabIndex = 29
        '
        'c_asgit_coe
        '
        Me.c_asgit_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asgit_coe.DecimalPlaces = 2
        Me.c_asgit_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_asgit_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_asgit_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asgit_coe.Name = "c_asgit_coe"
        Me.c_asgit_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_asgit_coe.TabIndex = 21
        Me.c_tip.SetToolTip(Me.c_asgit_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_asgit_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_asgit_tit
        '
        Me.c_asgit_tit.AutoSize = True
        Me.c_asgit_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_asgit_tit.Name = "c_asgit_tit"
        Me.c_asgit_tit.Size = New System.Drawing.Size(165, 17)
        Me.c_asgit_tit.TabIndex = 20
        Me.c_asgit_tit.Text = "Raccomandazioni AGI (1984)"
        Me.c_tip.SetToolTip(Me.c_asgit_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_asgit_tit.UseVisualStyleBackColor = True
        '
        'c_tab_rocci
        '
        Me.c_tab_rocci.Controls.Add(Me.c_rocci_sem)
        Me.c_tab_rocci.Controls.Add(Me.c_rocci_gb0)
        Me.c_tab_rocci.Controls.Add(Me.c_rocci_des)
        Me.c_tab_rocci.Controls.Add(Me.c_rocci_coe)
        Me.c_tab_rocci.Controls.Add(Me.c_rocci_tit)
        Me.c_tab_rocci.ImageIndex = 1
        Me.c_tab_rocci.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_rocci.Name = "c_tab_rocci"
        Me.c_tab_rocci.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_rocci.TabIndex = 9
        Me.c_tab_rocci.Tag = "10"
        Me.c_tab_rocci.Text = "Roccia"
        Me.c_tab_rocci.UseVisualStyleBackColor = True
        '
        'c_rocci_sem
        '
        Me.c_rocci_sem.ImageIndex = 1
        Me.c_rocci_sem.ImageList = Me.c_imlsem
        Me.c_rocci_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_rocci_sem.Name = "c_rocci_sem"
        Me.c_rocci_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_rocci_sem.TabIndex = 41
        '
        'c_rocci_gb0
        '
        Me.c_rocci_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mpq_1_coe)
        Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mpq_0_rap)
        Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mpq_1)
        Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mpq_0)
        Me.c_rocci_gb0.Location = New System.Drawing.Point(6, 86)
        Me.c_rocci_gb0.Name = "c_rocci_gb0"
        Me.c_rocci_gb0.Size = New System.Drawing.Size(389, 96)
        Me.c_rocci_gb0.TabIndex = 33
        Me.c_rocci_gb0.TabStop = False
        Me.c_rocci_gb0.Text = "Metodo di calcolo del rapporto tra capacità portante e resistenza a compressione " & _
            "monoassiale qu"
        '
        'c_rocci_mpq_1_coe
        '
        Me.c_rocci_mpq_1_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_mpq_1_coe.Location = New System.Drawing.Point(323, 67)
        Me.c_rocci_mpq_1_coe.Name = "c_rocci_mpq_1_coe"
        Me.c_rocci_mpq_1_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_rocci_mpq_1_coe.TabIndex = 10
        Me.c_rocci_mpq_1_coe.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'c_rocci_mpq_0_rap
        '
        Me.c_rocci_mpq_0_rap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_mpq_0_rap.DecimalPlaces = 2
        Me.c_rocci_mpq_0_rap.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_rocci_mpq_0_rap.Location = New System.Drawing.Point(323, 36)
        Me.c_rocci_mpq_0_rap.Name = "c_rocci_mpq_0_rap"
        Me.c_rocci_mpq_0_rap.Size = New System.Drawing.Size(60, 20)
        Me.c_rocci_mpq_0_rap.TabIndex = 9
        Me.c_rocci_mpq_0_rap.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_rocci_mpq_1
        '
        Me.c_rocci_mpq_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_mpq_1.Location = New System.Drawing.Point(6, 59)
        Me.c_rocci_mpq_1.Name = "c_rocci_mpq_1"
        Me.c_rocci_mpq_1.Size = New System.Drawing.Size(311, 33)
        Me.c_rocci_mpq_1.TabIndex = 1
        Me.c_rocci_mpq_1.TabStop = True
        Me.c_rocci_mpq_1.Text = "Utilizza un valore nell'intervallo comunemente adottato, con la seguente percentu" & _
            "ale tra min e max:"
        Me.c_rocci_mpq_1.UseVisualStyleBackColor = True
        '
        'c_rocci_mpq_0
        '
        Me.c_rocci_mpq_0.AutoSize = True
        Me.c_rocci_mpq_0.Location = New System.Drawing.Point(6, 36)
        Me.c_rocci_mpq_0.Name = "c_rocci_mpq_0"
        Me.c_rocci_mpq_0.Size = New System.Drawing.Size(185, 17)
        Me.c_rocci_mpq_0.TabIndex = 0
        Me.c_rocci_mpq_0.TabStop = True
        Me.c_rocci_mpq_0.Text = "Utilizza il seguente rapporto pl/qu:"
        Me.c_rocci_mpq_0.UseVisualStyleBackColor = True
        '
        'c_rocci_des
        '
        Me.c_rocci_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_des.Location = New System.Drawing.Point(6, 29)
        Me.c_rocci_des.Multiline = True
        Me.c_rocci_des.Name = "c_rocci_des"
        Me.c_rocci_des.ReadOnly = True
        Me.c_rocci_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_rocci_des.Size = New System.Drawing.Size(389, 51)
        Me.c_rocci_des.TabIndex = 32
        '
        'c_rocci_coe
        '
        Me.c_rocci_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rocci_coe.DecimalPlaces = 2
        Me.c_rocci_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_rocci_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_rocci_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_rocci_coe.Name = "c_rocci_coe"
        Me.c_rocci_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_rocci_coe.TabIndex = 31
        Me.c_tip.SetToolTip(Me.c_rocci_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_rocci_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_rocci_tit
        '
        Me.c_rocci_tit.AutoSize = True
        Me.c_rocci_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_rocci_tit.Name = "c_rocci_tit"
        Me.c_rocci_tit.Size = New System.Drawing.Size(142, 17)
        Me.c_rocci_tit.TabIndex = 30
        Me.c_rocci_tit.Text = "Metodo per pali in roccia"
        Me.c_tip.SetToolTip(Me.c_rocci_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_rocci_tit.UseVisualStyleBackColor = True
        '
        'c_tab_avvit
        '
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_lb0)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_mqb)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_gb0)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_sem)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_gb1)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_des)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_coe)
        Me.c_tab_avvit.Controls.Add(Me.c_avvit_tit)
        Me.c_tab_avvit.ImageIndex = 1
        Me.c_tab_avvit.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_avvit.Name = "c_tab_avvit"
        Me.c_tab_avvit.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_avvit.TabIndex = 10
        Me.c_tab_avvit.Tag = "11"
        Me.c_tab_avvit.Text = "Avvitato"
        Me.c_tab_avvit.UseVisualStyleBackColor = True
        '
        'c_avvit_lb0
        '
        Me.c_avvit_lb0.AutoSize = True
        Me.c_avvit_lb0.Location = New System.Drawing.Point(4, 109)
        Me.c_avvit_lb0.Name = "c_avvit_lb0"
        Me.c_avvit_lb0.Size = New System.Drawing.Size(143, 13)
        Me.c_avvit_lb0.TabIndex = 48
        Me.c_avvit_lb0.Text = "Scelta del metodo di calcolo:"
        '
        'c_avvit_mqb
        '
        Me.c_avvit_mqb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_mqb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_avvit_mqb.FormattingEnabled = True
        Me.c_avvit_mqb.Location = New System.Drawing.Point(153, 106)
        Me.c_avvit_mqb.Name = "c_avvit_mqb"
        Me.c_avvit_mqb.Size = New System.Drawing.Size(243, 21)
        Me.c_avvit_mqb.TabIndex = 47
        '
        'c_avvit_gb0
        '
        Me.c_avvit_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_gb0.Controls.Add(Me.c_avvit_ncqcm)
        Me.c_avvit_gb0.Controls.Add(Me.c_avvit_lb1)
        Me.c_avvit_gb0.Location = New System.Drawing.Point(7, 133)
        Me.c_avvit_gb0.Name = "c_avvit_gb0"
        Me.c_avvit_gb0.Size = New System.Drawing.Size(389, 47)
        Me.c_avvit_gb0.TabIndex = 46
        Me.c_avvit_gb0.TabStop = False
        Me.c_avvit_gb0.Text = "Metodo di calcolo per terreni non coesivi"
        '
        'c_avvit_ncqcm
        '
        Me.c_avvit_ncqcm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_ncqcm.Location = New System.Drawing.Point(282, 17)
        Me.c_avvit_ncqcm.Name = "c_avvit_ncqcm"
        Me.c_avvit_ncqcm.NumGrandezza = New UMisGrandezza("", CType(9, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_avvit_ncqcm.Size = New System.Drawing.Size(100, 20)
        Me.c_avvit_ncqcm.TabIndex = 21
        '
        'c_avvit_lb1
        '
        Me.c_avvit_lb1.AutoSize = True
        Me.c_avvit_lb1.Location = New System.Drawing.Point(6, 21)
        Me.c_avvit_lb1.Name = "c_avvit_lb1"
        Me.c_avvit_lb1.Size = New System.Drawing.Size(180, 13)
        Me.c_avvit_lb1.TabIndex = 19
        Me.c_avvit_lb1.Text = "Valore massimo di capacità portante:"
        '
        'c_avvit_sem
        '
        Me.c_avvit_sem.ImageIndex = 1
        Me.c_avvit_sem.ImageList = Me.c_imlsem
        Me.c_avvit_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_avvit_sem.Name = "c_avvit_sem"
        Me.c_avvit_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_avvit_sem.TabIndex = 45
        '
        'c_avvit_gb1
        '
        Me.c_avvit_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_gb1.Controls.Add(Me.c_avvit_conc0)
        Me.c_avvit_gb1.Controls.Add(Me.c_avvit_lb2)
        Me.c_avvit_gb1.Location = New System.Drawing.Point(6, 186)
        Me.c_avvit_gb1.Name = "c_avvit_gb1"
        Me.c_avvit_gb1.Size = New System.Drawing.Size(389, 47)
        Me.c_avvit_gb1.TabIndex = 44
        Me.c_avvit_gb1.TabStop = False
        Me.c_avvit_gb1.Text = "Metodo di calcolo per terreni coesivi"
        '
        'c_avvit_conc0
        '
        Me.c_avvit_conc0.DecimalPlaces = 1
        Me.c_avvit_conc0.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_avvit_conc0.Location = New System.Drawing.Point(344, 19)
        Me.c_avvit_conc0.Name = "c_avvit_conc0"
        Me.c_avvit_conc0.Size = New System.Drawing.Size(39, 20)
        Me.c_avvit_conc0.TabIndex = 20
        Me.c_avvit_conc0.Value = New Decimal(New Integer() {90, 0, 0, 65536})
        '
        'c_avvit_lb2
        '
        Me.c_avvit_lb2.AutoSize = True
        Me.c_avvit_lb2.Location = New System.Drawing.Point(6, 21)
        Me.c_avvit_lb2.Name = "c_avvit_lb2"
        Me.c_avvit_lb2.Size = New System.Drawing.Size(180, 13)
        Me.c_avvit_lb2.TabIndex = 19
        Me.c_avvit_lb2.Text = "Coefficiente di capacità portante Nc:"
        '
        'c_avvit_des
        '
        Me.c_avvit_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_des.Location = New System.Drawing.Point(6, 29)
        Me.c_avvit_des.Multiline = True
        Me.c_avvit_des.Name = "c_avvit_des"
        Me.c_avvit_des.ReadOnly = True
        Me.c_avvit_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_avvit_des.Size = New System.Drawing.Size(390, 71)
        Me.c_avvit_des.TabIndex = 43
        '
        'c_avvit_coe
        '
        Me.c_avvit_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_coe.DecimalPlaces = 2
        Me.c_avvit_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_avvit_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_avvit_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_avvit_coe.Name = "c_avvit_coe"
        Me.c_avvit_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_avvit_coe.TabIndex = 42
        Me.c_tip.SetToolTip(Me.c_avvit_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizz" & _
                "i la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_avvit_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_avvit_tit
        '
        Me.c_avvit_tit.AutoSize = True
        Me.c_avvit_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_avvit_tit.Name = "c_avvit_tit"
        Me.c_avvit_tit.Size = New System.Drawing.Size(136, 17)
        Me.c_avvit_tit.TabIndex = 40
        Me.c_avvit_tit.Text = "Metodo per pali avvitati"
        Me.c_tip.SetToolTip(Me.c_avvit_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_avvit_tit.UseVisualStyleBackColor = True
        '
        'c_pan0
        '
        Me.c_pan0.Controls.Add(Me.c_cutr)
        Me.c_pan0.Controls.Add(Me.c_mcp)
        Me.c_pan0.Controls.Add(Me.c_att_n)
        Me.c_pan0.Controls.Add(Me.c_att_t)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan0.Location = New System.Drawing.Point(0, 415)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(410, 35)
        Me.c_pan0.TabIndex = 1
        '
        'c_cutr
        '
        Me.c_cutr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cutr.Image = CType(resources.GetObject("c_cutr.Image"), System.Drawing.Image)
        Me.c_cutr.Location = New System.Drawing.Point(384, 6)
        Me.c_cutr.Name = "c_cutr"
        Me.c_cutr.Size = New System.Drawing.Size(23, 23)
        Me.c_cutr.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_cutr, "Definisce le Curve di Trasferimento")
        Me.c_cutr.UseVisualStyleBackColor = True
        '
        'c_mcp
        '
        Me.c_mcp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mcp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_mcp.FormattingEnabled = True
        Me.c_mcp.Location = New System.Drawing.Point(268, 6)
        Me.c_mcp.Name = "c_mcp"
        Me.c_mcp.Size = New System.Drawing.Size(110, 21)
        Me.c_mcp.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_mcp, "Nel caso siano attivi più metodi di calcolo," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "stabilisce come determinare il risultato." & _
                "")
        '
        'c_att_n
        '
        Me.c_att_n.Image = CType(resources.GetObject("c_att_n.Image"), System.Drawing.Image)
        Me.c_att_n.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_n.Location = New System.Drawing.Point(132, 6)
        Me.c_att_n.Name = "c_att_n"
        Me.c_att_n.Size = New System.Drawing.Size(130, 23)
        Me.c_att_n.TabIndex = 1
        Me.c_att_n.Text = "Disattiva tutti i metodi"
        Me.c_att_n.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_n, "Disattiva tutti i metodi di calcolo")
        Me.c_att_n.UseVisualStyleBackColor = True
        '
        'c_att_t
        '
        Me.c_att_t.Image = CType(resources.GetObject("c_att_t.Image"), System.Drawing.Image)
        Me.c_att_t.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_t.Location = New System.Drawing.Point(10, 6)
        Me.c_att_t.Name = "c_att_t"
        Me.c_att_t.Size = New System.Drawing.Size(116, 23)
        Me.c_att_t.TabIndex = 0
        Me.c_att_t.Text = "Attiva tutti i metodi"
        Me.c_att_t.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_t, "Attiva tutti i metodi di calcolo")
        Me.c_att_t.UseVisualStyleBackColor = True
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 100)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(336, 315)
        Me.c_web.TabIndex = 2
        '
        'c_splc
        '
        Me.c_splc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splc.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_splc.Location = New System.Drawing.Point(0, 0)
        Me.c_splc.Name = "c_splc"
        '
        'c_splc.Panel1
        '
        Me.c_splc.Panel1.Controls.Add(Me.c_tab)
        Me.c_splc.Panel1.Controls.Add(Me.c_pan0)
        '
        'c_splc.Panel2
        '
        Me.c_splc.Panel2.Controls.Add(Me.c_web)
        Me.c_splc.Panel2.Controls.Add(Me.c_pan1)
        Me.c_splc.Panel2.Controls.Add(Me.c_webtab)
        Me.c_splc.Size = New System.Drawing.Size(750, 450)
        Me.c_splc.SplitterDistance = 410
        Me.c_splc.TabIndex = 3
        '
        'c_pan1
        '
        Me.c_pan1.Controls.Add(Me.c_wiz_usm)
        Me.c_pan1.Controls.Add(Me.c_wiz_ese)
        Me.c_pan1.Controls.Add(Me.c_ese_con)
        Me.c_pan1.Controls.Add(Me.c_wiz_liv)
        Me.c_pan1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan1.Location = New System.Drawing.Point(0, 415)
        Me.c_pan1.Name = "c_pan1"
        Me.c_pan1.Size = New System.Drawing.Size(336, 35)
        Me.c_pan1.TabIndex = 4
        '
        'c_wiz_usm
        '
        Me.c_wiz_usm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_wiz_usm.AutoSize = True
        Me.c_wiz_usm.Location = New System.Drawing.Point(280, 10)
        Me.c_wiz_usm.Name = "c_wiz_usm"
        Me.c_wiz_usm.Size = New System.Drawing.Size(53, 17)
        Me.c_wiz_usm.TabIndex = 5
        Me.c_wiz_usm.Text = "Mono"
        Me.c_tip.SetToolTip(Me.c_wiz_usm, "Attiva solo il metodo più indicato, non tutti quelli disponibili.")
        Me.c_wiz_usm.UseVisualStyleBackColor = True
        '
        'c_wiz_ese
        '
        Me.c_wiz_ese.Image = CType(resources.GetObject("c_wiz_ese.Image"), System.Drawing.Image)
        Me.c_wiz_ese.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_wiz_ese.Location = New System.Drawing.Point(101, 6)
        Me.c_wiz_ese.Name = "c_wiz_ese"
        Me.c_wiz_ese.Size = New System.Drawing.Size(64, 23)
        Me.c_wiz_ese.TabIndex = 8
        Me.c_wiz_ese.Text = "Wizard"
        Me.c_wiz_ese.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_wiz_ese, "Impostazione automatica dei metodi di calcolo secondo il tipo di palo e terreno.")
        Me.c_wiz_ese.UseVisualStyleBackColor = True
        '
        'c_ese_con
        '
        Me.c_ese_con.Image = CType(resources.GetObject("c_ese_con.Image"), System.Drawing.Image)
        Me.c_ese_con.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ese_con.Location = New System.Drawing.Point(4, 6)
        Me.c_ese_con.Name = "c_ese_con"
        Me.c_ese_con.Size = New System.Drawing.Size(91, 23)
        Me.c_ese_con.TabIndex = 7
        Me.c_ese_con.Text = "Controllo dati"
        Me.c_ese_con.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_ese_con, "Controllo dei dati inseriti.")
        Me.c_ese_con.UseVisualStyleBackColor = True
        '
        'c_wiz_liv
        '
        Me.c_wiz_liv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_wiz_liv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_wiz_liv.FormattingEnabled = True
        Me.c_wiz_liv.Location = New System.Drawing.Point(171, 8)
        Me.c_wiz_liv.Name = "c_wiz_liv"
        Me.c_wiz_liv.Size = New System.Drawing.Size(103, 21)
        Me.c_wiz_liv.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_wiz_liv, "Livello di stima, da cauto a spinto.")
        '
        'c_webtab
        '
        Me.c_webtab.Controls.Add(Me.c_webtab_des)
        Me.c_webtab.Controls.Add(Me.c_webtab_por)
        Me.c_webtab.Controls.Add(Me.c_webtab_ido)
        Me.c_webtab.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_webtab.ImageList = Me.c_webiml
        Me.c_webtab.Location = New System.Drawing.Point(0, 0)
        Me.c_webtab.Name = "c_webtab"
        Me.c_webtab.SelectedIndex = 0
        Me.c_webtab.Size = New System.Drawing.Size(336, 100)
        Me.c_webtab.TabIndex = 3
        '
        'c_webtab_des
        '
        Me.c_webtab_des.Controls.Add(Me.c_reldes_sel)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_gen)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_int)
        Me.c_webtab_des.Controls.Add(Me.Label8)
        Me.c_webtab_des.ImageIndex = 0
        Me.c_webtab_des.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_des.Name = "c_webtab_des"
        Me.c_webtab_des.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_des.TabIndex = 4
        Me.c_webtab_des.Text = "Descrizione"
        Me.c_webtab_des.UseVisualStyleBackColor = True
        '
        'c_reldes_sel
        '
        Me.c_reldes_sel.AutoSize = True
        Me.c_reldes_sel.Checked = True
        Me.c_reldes_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_reldes_sel.Name = "c_reldes_sel"
        Me.c_reldes_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_reldes_sel.TabIndex = 5
        Me.c_reldes_sel.TabStop = True
        Me.c_reldes_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_reldes_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato" & _
                "")
        Me.c_reldes_sel.UseVisualStyleBackColor = True
        '
        'c_reldes_gen
        '
        Me.c_reldes_gen.AutoSize = True
        Me.c_reldes_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_reldes_gen.Name = "c_reldes_gen"
        Me.c_reldes_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_reldes_gen.TabIndex = 4
        Me.c_reldes_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_reldes_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_reldes_gen.UseVisualStyleBackColor = True
        '
        'c_reldes_int
        '
        Me.c_reldes_int.AutoSize = True
        Me.c_reldes_int.Checked = True
        Me.c_reldes_int.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_reldes_int.Location = New System.Drawing.Point(6, 45)
        Me.c_reldes_int.Name = "c_reldes_int"
        Me.c_reldes_int.Size = New System.Drawing.Size(83, 17)
        Me.c_reldes_int.TabIndex = 3
        Me.c_reldes_int.Text = "Intestazione"
        Me.c_reldes_int.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(216, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Descrizione dettagliata dei metodi di calcolo."
        '
        'c_webtab_por
        '
        Me.c_webtab_por.Controls.Add(Me.Label9)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_ria)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_int)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_sel)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_gen)
        Me.c_webtab_por.ImageIndex = 1
        Me.c_webtab_por.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_por.Name = "c_webtab_por"
        Me.c_webtab_por.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_por.TabIndex = 2
        Me.c_webtab_por.Text = "Portata"
        Me.c_webtab_por.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(212, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Esegue un esempio di calcolo della portata."
        '
        'c_relpor_ria
        '
        Me.c_relpor_ria.AutoSize = True
        Me.c_relpor_ria.Checked = True
        Me.c_relpor_ria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_relpor_ria.Location = New System.Drawing.Point(103, 45)
        Me.c_relpor_ria.Name = "c_relpor_ria"
        Me.c_relpor_ria.Size = New System.Drawing.Size(73, 17)
        Me.c_relpor_ria.TabIndex = 3
        Me.c_relpor_ria.Text = "Riassunto"
        Me.c_relpor_ria.UseVisualStyleBackColor = True
        '
        'c_relpor_int
        '
        Me.c_relpor_int.AutoSize = True
        Me.c_relpor_int.Checked = True
        Me.c_relpor_int.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_relpor_int.Location = New System.Drawing.Point(6, 45)
        Me.c_relpor_int.Name = "c_relpor_int"
        Me.c_relpor_int.Size = New System.Drawing.Size(83, 17)
        Me.c_relpor_int.TabIndex = 2
        Me.c_relpor_int.Text = "Intestazione"
        Me.c_relpor_int.UseVisualStyleBackColor = True
        '
        'c_relpor_sel
        '
        Me.c_relpor_sel.AutoSize = True
        Me.c_relpor_sel.Checked = True
        Me.c_relpor_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_relpor_sel.Name = "c_relpor_sel"
        Me.c_relpor_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_relpor_sel.TabIndex = 1
        Me.c_relpor_sel.TabStop = True
        Me.c_relpor_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_relpor_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato" & _
                "")
        Me.c_relpor_sel.UseVisualStyleBackColor = True
        '
        'c_relpor_gen
        '
        Me.c_relpor_gen.AutoSize = True
        Me.c_relpor_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_relpor_gen.Name = "c_relpor_gen"
        Me.c_relpor_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_relpor_gen.TabIndex = 0
        Me.c_relpor_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_relpor_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_relpor_gen.UseVisualStyleBackColor = True
        '
        'c_webtab_ido
        '
        Me.c_webtab_ido.Controls.Add(Me.Label10)
        Me.c_webtab_ido.Controls.Add(Me.c_relido_sel)
        Me.c_webtab_ido.Controls.Add(Me.c_relido_gen)
        Me.c_webtab_ido.ImageIndex = 2
        Me.c_webtab_ido.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_ido.Name = "c_webtab_ido"
        Me.c_webtab_ido.Padding = New System.Windows.Forms.Padding(3)
        Me.c_webtab_ido.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_ido.TabIndex = 1
        Me.c_webtab_ido.Text = "Idoneità"
        Me.c_webtab_ido.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(271, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Idoneità di un metodo per un certo tipo di palo e terreno."
        '
        'c_relido_sel
        '
        Me.c_relido_sel.AutoSize = True
        Me.c_relido_sel.Checked = True
        Me.c_relido_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_relido_sel.Name = "c_relido_sel"
        Me.c_relido_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_relido_sel.TabIndex = 3
        Me.c_relido_sel.TabStop = True
        Me.c_relido_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_relido_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato" & _
                "")
        Me.c_relido_sel.UseVisualStyleBackColor = True
        '
        'c_relido_gen
        '
        Me.c_relido_gen.AutoSize = True
        Me.c_relido_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_relido_gen.Name = "c_relido_gen"
        Me.c_relido_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_relido_gen.TabIndex = 2
        Me.c_relido_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_relido_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_relido_gen.UseVisualStyleBackColor = True
        '
        'c_webiml
        '
        Me.c_webiml.ImageStream = CType(resources.GetObject("c_webiml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_webiml.TransparentColor = System.Drawing.Color.Transparent
        Me.c_webiml.Images.SetKeyName(0, "book_open.png")
        Me.c_webiml.Images.SetKeyName(1, "gear.png")
        Me.c_webiml.Images.SetKeyName(2, "trafficlight_on.png")
        '
        'c_prcpt_ts_4
        '
        Me.c_prcpt_ts_4.AutoSize = True
        Me.c_prcpt_ts_4.Location = New System.Drawing.Point(6, 111)
        Me.c_prcpt_ts_4.Name = "c_prcpt_ts_4"
        Me.c_prcpt_ts_4.Size = New System.Drawing.Size(318, 17)
        Me.c_prcpt_ts_4.TabIndex = 4
        Me.c_prcpt_ts_4.TabStop = True
        Me.c_prcpt_ts_4.Text = "Utilizza un coefficiente esplicito secondo tipo di palo e terreno."
        Me.c_prcpt_ts_4.UseVisualStyleBackColor = True
        '
        'c_prcpt_ts_4_pat_c
        '
        Me.c_prcpt_ts_4_pat_c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_ts_4_pat_c.DecimalPlaces = 2
        Me.c_prcpt_ts_4_pat_c.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_prcpt_ts_4_pat_c.Location = New System.Drawing.Point(112, 153)
        Me.c_prcpt_ts_4_pat_c.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prcpt_ts_4_pat_c.Name = "c_prcpt_ts_4_pat_c"
        Me.c_prcpt_ts_4_pat_c.Size = New System.Drawing.Size(60, 20)
        Me.c_prcpt_ts_4_pat_c.TabIndex = 29
        Me.c_prcpt_ts_4_pat_c.Value = New Decimal(New Integer() {4, 0, 0, 65536})
        '
        'c_prcpt_ts_4_pst_c
        '
        Me.c_prcpt_ts_4_pst_c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_ts_4_pst_c.DecimalPlaces = 2
        Me.c_prcpt_ts_4_pst_c.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_prcpt_ts_4_pst_c.Location = New System.Drawing.Point(178, 153)
        Me.c_prcpt_ts_4_pst_c.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prcpt_ts_4_pst_c.Name = "c_prcpt_ts_4_pst_c"
        Me.c_prcpt_ts_4_pst_c.Size = New System.Drawing.Size(60, 20)
        Me.c_prcpt_ts_4_pst_c.TabIndex = 30
        Me.c_prcpt_ts_4_pst_c.Value = New Decimal(New Integer() {55, 0, 0, 131072})
        '
        'c_prcpt_ts_4_pat_n
        '
        Me.c_prcpt_ts_4_pat_n.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_ts_4_pat_n.DecimalPlaces = 2
        Me.c_prcpt_ts_4_pat_n.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_prcpt_ts_4_pat_n.Location = New System.Drawing.Point(112, 179)
        Me.c_prcpt_ts_4_pat_n.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prcpt_ts_4_pat_n.Name = "c_prcpt_ts_4_pat_n"
        Me.c_prcpt_ts_4_pat_n.Size = New System.Drawing.Size(60, 20)
        Me.c_prcpt_ts_4_pat_n.TabIndex = 31
        Me.c_prcpt_ts_4_pat_n.Value = New Decimal(New Integer() {15, 0, 0, 131072})
        '
        'c_prcpt_ts_4_pst_n
        '
        Me.c_prcpt_ts_4_pst_n.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_prcpt_ts_4_pst_n.DecimalPlaces = 2
        Me.c_prcpt_ts_4_pst_n.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_prcpt_ts_4_pst_n.Location = New System.Drawing.Point(178, 179)
        Me.c_prcpt_ts_4_pst_n.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_prcpt_ts_4_pst_n.Name = "c_prcpt_ts_4_pst_n"
        Me.c_prcpt_ts_4_pst_n.Size = New System.Drawing.Size(60, 20)
        Me.c_prcpt_ts_4_pst_n.TabIndex = 32
        Me.c_prcpt_ts_4_pst_n.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 155)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Argille e limi"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 181)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Sabbie e ghiaie"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(113, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "PAT"
        Me.c_tip.SetToolTip(Me.Label4, "Palo ad asportazione di terreno")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(177, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "PST"
        Me.c_tip.SetToolTip(Me.Label5, "Palo a spostamento di terreno")
        '
        'CtrPaloQb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc)
        Me.Name = "CtrPaloQb"
        Me.Size = New System.Drawing.Size(750, 450)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_asseg.ResumeLayout(False)
        Me.c_tab_asseg.PerformLayout()
        Me.c_asseg_gb0.ResumeLayout(False)
        Me.c_asseg_gb0.PerformLayout()
        CType(Me.c_asseg_sdv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_sdm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_sde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_sdi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_vesic.ResumeLayout(False)
        Me.c_tab_vesic.PerformLayout()
        Me.c_vesic_gb1.ResumeLayout(False)
        Me.c_vesic_gb1.PerformLayout()
        CType(Me.c_vesic_fp_1_fp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_vesic_gb0.ResumeLayout(False)
        Me.c_vesic_gb0.PerformLayout()
        CType(Me.c_vesic_dp_1_dp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_vesic_dp_0_dp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_vesic_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_vesic_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_prspt.ResumeLayout(False)
        Me.c_tab_prspt.PerformLayout()
        CType(Me.c_prspt_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_prspt_gb0.ResumeLayout(False)
        Me.c_prspt_gb0.PerformLayout()
        CType(Me.c_prspt_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_prcpt.ResumeLayout(False)
        Me.c_tab_prcpt.PerformLayout()
        CType(Me.c_prcpt_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_prcpt_gb0.ResumeLayout(False)
        Me.c_prcpt_gb0.PerformLayout()
        CType(Me.c_prcpt_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_jalan.ResumeLayout(False)
        Me.c_tab_jalan.PerformLayout()
        CType(Me.c_jalan_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_jalan_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_reone.ResumeLayout(False)
        Me.c_tab_reone.PerformLayout()
        CType(Me.c_reone_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_reone_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_berez.ResumeLayout(False)
        Me.c_tab_berez.PerformLayout()
        CType(Me.c_berez_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_berez_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_coesi.ResumeLayout(False)
        Me.c_tab_coesi.PerformLayout()
        Me.c_coesi_gb0.ResumeLayout(False)
        Me.c_coesi_gb0.PerformLayout()
        CType(Me.c_coesi_nc0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coesi_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coesi_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_asgit.ResumeLayout(False)
        Me.c_tab_asgit.PerformLayout()
        Me.c_asgit_gb0.ResumeLayout(False)
        Me.c_asgit_gb0.PerformLayout()
        CType(Me.c_asgit_nq_0_nq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_asgit_gb1.ResumeLayout(False)
        Me.c_asgit_gb1.PerformLayout()
        CType(Me.c_asgit_nc_0_nc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_asgit_gb2.ResumeLayout(False)
        Me.c_asgit_gb2.PerformLayout()
        CType(Me.c_asgit_zc_1_zc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asgit_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_rocci.ResumeLayout(False)
        Me.c_tab_rocci.PerformLayout()
        Me.c_rocci_gb0.ResumeLayout(False)
        Me.c_rocci_gb0.PerformLayout()
        CType(Me.c_rocci_mpq_1_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_rocci_mpq_0_rap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_rocci_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_avvit.ResumeLayout(False)
        Me.c_tab_avvit.PerformLayout()
        Me.c_avvit_gb0.ResumeLayout(False)
        Me.c_avvit_gb0.PerformLayout()
        Me.c_avvit_gb1.ResumeLayout(False)
        Me.c_avvit_gb1.PerformLayout()
        CType(Me.c_avvit_conc0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_avvit_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pan0.ResumeLayout(False)
        Me.c_splc.Panel1.ResumeLayout(False)
        Me.c_splc.Panel2.ResumeLayout(False)
        CType(Me.c_splc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
        Me.c_pan1.PerformLayout()
        Me.c_webtab.ResumeLayout(False)
        Me.c_webtab_des.ResumeLayout(False)
        Me.c_webtab_des.PerformLayout()
        Me.c_webtab_por.ResumeLayout(False)
        Me.c_webtab_por.PerformLayout()
        Me.c_webtab_ido.ResumeLayout(False)
        Me.c_webtab_ido.PerformLayout()
        CType(Me.c_prcpt_ts_4_pat_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_prcpt_ts_4_pst_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_prcpt_ts_4_pat_n, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_prcpt_ts_4_pst_n, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
