Partial Class IperFondForm
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IperFondForm))
        Me.c_tscont = New System.Windows.Forms.ToolStripContainer()
        Me.c_status = New System.Windows.Forms.StatusStrip()
        Me.c_status_info = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_mouse = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_splcont = New System.Windows.Forms.SplitContainer()
        Me.c_tabcad = New System.Windows.Forms.TabControl()
        Me.c_tabcad_cad = New System.Windows.Forms.TabPage()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_gri = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_grix = New System.Windows.Forms.ToolStripTextBox()
        Me.c_cmcad_griy = New System.Windows.Forms.ToolStripTextBox()
        Me.c_cmcad_grix0 = New System.Windows.Forms.ToolStripTextBox()
        Me.c_cmcad_griy0 = New System.Windows.Forms.ToolStripTextBox()
        Me.c_tabcad_rel = New System.Windows.Forms.TabPage()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_tabctr = New System.Windows.Forms.TabControl()
        Me.c_tabctr_fon = New System.Windows.Forms.TabPage()
        Me.c_colfon = New MideVan.CtrPanColonna()
        Me.c_tenfon0 = New MideVan.CtrPanTendina()
        Me.c_panfon0 = New System.Windows.Forms.Panel()
        Me.c_fon_gvol = New MideVan.CtrNumero()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_fon_ret_ass = New System.Windows.Forms.ComboBox()
        Me.c_fon_cir_d = New MideVan.CtrNumero()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_fon_fo1 = New System.Windows.Forms.RadioButton()
        Me.c_fon_fo0 = New System.Windows.Forms.RadioButton()
        Me.c_fon_ret_ly = New MideVan.CtrNumero()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.c_fon_ret_lx = New MideVan.CtrNumero()
        Me.c_fon_ret_inc = New MideVan.CtrNumero()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.c_fon_alt = New MideVan.CtrNumero()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.c_fon_z0 = New MideVan.CtrNumero()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_tenfon1 = New MideVan.CtrPanTendina()
        Me.c_panfon1 = New System.Windows.Forms.Panel()
        Me.c_fon_sot_gvol = New MideVan.CtrNumero()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.c_fon_sot_fuo = New MideVan.CtrNumero()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.c_fon_sot_alt = New MideVan.CtrNumero()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.c_panfon2 = New MideVan.CtrPanTendina()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.c_fon_pso_dz = New MideVan.CtrNumero()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.c_fon_pso_dy = New MideVan.CtrNumero()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.c_fon_pso_dx = New MideVan.CtrNumero()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.c_tabctr_str = New System.Windows.Forms.TabPage()
        Me.c_colstr = New MideVan.CtrPanColonna()
        Me.c_tenstr0 = New MideVan.CtrPanTendina()
        Me.c_panstr0 = New System.Windows.Forms.Panel()
        Me.c_str_esp = New System.Windows.Forms.Button()
        Me.c_str_imp = New System.Windows.Forms.Button()
        Me.c_str_svu = New System.Windows.Forms.Button()
        Me.c_stra = New MideVan.CtrGriStringhe()
        Me.c_str_agg = New System.Windows.Forms.Button()
        Me.c_str_eli = New System.Windows.Forms.Button()
        Me.c_tenstr1 = New MideVan.CtrPanTendina()
        Me.c_panstr1 = New System.Windows.Forms.Panel()
        Me.c_fal_svu = New System.Windows.Forms.Button()
        Me.c_fal_agg = New System.Windows.Forms.Button()
        Me.c_fal_eli = New System.Windows.Forms.Button()
        Me.c_fald = New MideVan.CtrGriStringhe()
        Me.c_tabctr_cas = New System.Windows.Forms.TabPage()
        Me.c_colcas = New MideVan.CtrPanColonna()
        Me.c_tencas0 = New MideVan.CtrPanTendina()
        Me.c_pancas0 = New System.Windows.Forms.Panel()
        Me.c_cas = New MideVan.CtrGriStringhe()
        Me.c_cas_pro = New System.Windows.Forms.Button()
        Me.c_cas_svu = New System.Windows.Forms.Button()
        Me.c_cas_agg = New System.Windows.Forms.Button()
        Me.c_cas_eli = New System.Windows.Forms.Button()
        Me.c_tencas1 = New MideVan.CtrPanTendina()
        Me.c_pancas1 = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.c_cas_tepp = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_cas_sol_cappordre = New System.Windows.Forms.CheckBox()
        Me.c_cas_sol_equupl = New System.Windows.Forms.CheckBox()
        Me.c_cas_sol_capporndr = New System.Windows.Forms.CheckBox()
        Me.c_cas_sol_equrib = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.c_cas_sol_pm = New System.Windows.Forms.CheckBox()
        Me.c_cas_sol_pp = New System.Windows.Forms.CheckBox()
        Me.c_cas_sol_svu = New System.Windows.Forms.Button()
        Me.c_cas_sol_agg = New System.Windows.Forms.Button()
        Me.c_cas_sol_eli = New System.Windows.Forms.Button()
        Me.c_cas_sol = New MideVan.CtrGriStringhe()
        Me.c_tencas2 = New MideVan.CtrPanTendina()
        Me.c_pancas2 = New System.Windows.Forms.Panel()
        Me.c_cas_sis_wiz = New System.Windows.Forms.Button()
        Me.c_cas_sis_usa = New System.Windows.Forms.CheckBox()
        Me.c_cas_sis_khx = New MideVan.CtrNumero()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_cas_sis_khy = New MideVan.CtrNumero()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.c_tencas3 = New MideVan.CtrPanTendina()
        Me.c_tabcas3 = New System.Windows.Forms.TabControl()
        Me.c_tabcas3_sol = New System.Windows.Forms.TabPage()
        Me.c_cas_azi_gqifav = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_azi_gqisfa = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_azi_gg2fav = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_azi_gg2sfa = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_azi_gg1fav = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_azi_gg1sfa = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.c_cas_azi_usa = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_tabcas3_ter = New System.Windows.Forms.TabPage()
        Me.c_cas_ter_gfi = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_ter_ggam = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_ter_gcoe = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_ter_gqu = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_ter_gsu = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_ter_usa = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_tabcas3_fon = New System.Windows.Forms.TabPage()
        Me.c_cas_fon_grv = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_fon_grh = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_fon_gre = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_fon_usa = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_tabcas3_equ = New System.Windows.Forms.TabPage()
        Me.c_cas_equ_equ = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_equ_upl = New System.Windows.Forms.NumericUpDown()
        Me.c_cas_equ_usa = New System.Windows.Forms.CheckBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.c_tabctr_cal = New System.Windows.Forms.TabPage()
        Me.c_colcal = New MideVan.CtrPanColonna()
        Me.c_tencal0 = New MideVan.CtrPanTendina()
        Me.c_pancal0 = New System.Windows.Forms.Panel()
        Me.c_cal_inctery = New MideVan.CtrNumero()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.c_cal_cp_trsl = New System.Windows.Forms.CheckBox()
        Me.c_cal_incterx = New MideVan.CtrNumero()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.c_tencal1 = New MideVan.CtrPanTendina()
        Me.c_pancal1 = New System.Windows.Forms.Panel()
        Me.c_cal_cpd_mcroc = New System.Windows.Forms.Button()
        Me.c_cal_cpd_mcmey = New System.Windows.Forms.Button()
        Me.c_cal_cpd_mcbrv = New System.Windows.Forms.Button()
        Me.c_cal_cpd_mcsis = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mciter = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcifon = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcicar = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcapprof = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcforma = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcng = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcnc = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.c_cal_cpd_mcnq = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.c_tencal2 = New MideVan.CtrPanTendina()
        Me.c_pancal2 = New System.Windows.Forms.Panel()
        Me.c_cal_rs_kpp = New System.Windows.Forms.NumericUpDown()
        Me.c_cal_rs_kap = New System.Windows.Forms.NumericUpDown()
        Me.c_cal_rs_kpdf = New MideVan.CtrNumero()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.c_cal_rs_kadf = New MideVan.CtrNumero()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.c_cal_rs_baas = New MideVan.CtrNumero()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.c_cal_rs_baac = New MideVan.CtrNumero()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.c_cal_rs_badf = New MideVan.CtrNumero()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.c_menu = New System.Windows.Forms.MenuStrip()
        Me.c_menu_file = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_nuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_apri = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_file_salva = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_salva_cn = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_file_crearel = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_stampa = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_antestam = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_file_impdol = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_aggdol = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_file_saltut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_file_esci = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_mod = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_mod_copiamod = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_mod_incollamod = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_mod_cas_wiz = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaCasiDiCalcoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp_cmdanntut = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp_cmdannult = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_imp_person = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp_opzioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp_opzrel = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_imp_opzdol3d = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_info = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_info_manu = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_menu_info_ifas = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_menu_info_cont = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool = New System.Windows.Forms.ToolStrip()
        Me.c_tool_nuovo = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_apri = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_salva = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_stampa = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_copia = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_incolla = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_info = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_cd_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_cd_cmb = New System.Windows.Forms.ToolStripComboBox()
        Me.c_tool_sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox()
        Me.c_aprifile = New System.Windows.Forms.OpenFileDialog()
        Me.c_msg_box = New MideVan.AppMsgMessageBox(Me.components)
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.c_salvafile = New System.Windows.Forms.SaveFileDialog()
        Me.c_tscont.BottomToolStripPanel.SuspendLayout()
        Me.c_tscont.ContentPanel.SuspendLayout()
        Me.c_tscont.TopToolStripPanel.SuspendLayout()
        Me.c_tscont.SuspendLayout()
        Me.c_status.SuspendLayout()
        CType(Me.c_splcont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcont.Panel1.SuspendLayout()
        Me.c_splcont.Panel2.SuspendLayout()
        Me.c_splcont.SuspendLayout()
        Me.c_tabcad.SuspendLayout()
        Me.c_tabcad_cad.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_tabcad_rel.SuspendLayout()
        Me.c_tabctr.SuspendLayout()
        Me.c_tabctr_fon.SuspendLayout()
        Me.c_colfon.SuspendLayout()
        Me.c_tenfon0.SuspendLayout()
        Me.c_panfon0.SuspendLayout()
        Me.c_tenfon1.SuspendLayout()
        Me.c_panfon1.SuspendLayout()
        Me.c_panfon2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.c_tabctr_str.SuspendLayout()
        Me.c_colstr.SuspendLayout()
        Me.c_tenstr0.SuspendLayout()
        Me.c_panstr0.SuspendLayout()
        Me.c_tenstr1.SuspendLayout()
        Me.c_panstr1.SuspendLayout()
        Me.c_tabctr_cas.SuspendLayout()
        Me.c_colcas.SuspendLayout()
        Me.c_tencas0.SuspendLayout()
        Me.c_pancas0.SuspendLayout()
        Me.c_tencas1.SuspendLayout()
        Me.c_pancas1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.c_tencas2.SuspendLayout()
        Me.c_pancas2.SuspendLayout()
        Me.c_tencas3.SuspendLayout()
        Me.c_tabcas3.SuspendLayout()
        Me.c_tabcas3_sol.SuspendLayout()
        CType(Me.c_cas_azi_gqifav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_azi_gqisfa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_azi_gg2fav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_azi_gg2sfa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_azi_gg1fav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_azi_gg1sfa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tabcas3_ter.SuspendLayout()
        CType(Me.c_cas_ter_gfi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_ter_ggam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_ter_gcoe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_ter_gqu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_ter_gsu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tabcas3_fon.SuspendLayout()
        CType(Me.c_cas_fon_grv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_fon_grh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_fon_gre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tabcas3_equ.SuspendLayout()
        CType(Me.c_cas_equ_equ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cas_equ_upl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tabctr_cal.SuspendLayout()
        Me.c_colcal.SuspendLayout()
        Me.c_tencal0.SuspendLayout()
        Me.c_pancal0.SuspendLayout()
        Me.c_tencal1.SuspendLayout()
        Me.c_pancal1.SuspendLayout()
        Me.c_tencal2.SuspendLayout()
        Me.c_pancal2.SuspendLayout()
        CType(Me.c_cal_rs_kpp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cal_rs_kap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_menu.SuspendLayout()
        Me.c_tool.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tscont.BottomToolStripPanel
        '
        Me.c_tscont.BottomToolStripPanel.Controls.Add(Me.c_status)
        '
        'c_tscont.ContentPanel
        '
        Me.c_tscont.ContentPanel.Controls.Add(Me.c_splcont)
        Me.c_tscont.ContentPanel.Size = New System.Drawing.Size(1058, 637)
        Me.c_tscont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tscont.Location = New System.Drawing.Point(0, 0)
        Me.c_tscont.Name = "c_tscont"
        Me.c_tscont.Size = New System.Drawing.Size(1058, 708)
        Me.c_tscont.TabIndex = 1
        Me.c_tscont.Text = "ToolStripContainer1"
        '
        'c_tscont.TopToolStripPanel
        '
        Me.c_tscont.TopToolStripPanel.Controls.Add(Me.c_menu)
        Me.c_tscont.TopToolStripPanel.Controls.Add(Me.c_tool)
        '
        'c_status
        '
        Me.c_status.Dock = System.Windows.Forms.DockStyle.None
        Me.c_status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_status_info, Me.c_status_mouse})
        Me.c_status.Location = New System.Drawing.Point(0, 0)
        Me.c_status.Name = "c_status"
        Me.c_status.Size = New System.Drawing.Size(1058, 22)
        Me.c_status.TabIndex = 1
        '
        'c_status_info
        '
        Me.c_status_info.Name = "c_status_info"
        Me.c_status_info.Size = New System.Drawing.Size(1043, 17)
        Me.c_status_info.Spring = True
        Me.c_status_info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_status_mouse
        '
        Me.c_status_mouse.Name = "c_status_mouse"
        Me.c_status_mouse.Size = New System.Drawing.Size(0, 17)
        Me.c_status_mouse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_splcont
        '
        Me.c_splcont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcont.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcont.Location = New System.Drawing.Point(0, 0)
        Me.c_splcont.Name = "c_splcont"
        '
        'c_splcont.Panel1
        '
        Me.c_splcont.Panel1.Controls.Add(Me.c_tabcad)
        '
        'c_splcont.Panel2
        '
        Me.c_splcont.Panel2.Controls.Add(Me.c_tabctr)
        Me.c_splcont.Size = New System.Drawing.Size(1058, 637)
        Me.c_splcont.SplitterDistance = 710
        Me.c_splcont.TabIndex = 0
        '
        'c_tabcad
        '
        Me.c_tabcad.Controls.Add(Me.c_tabcad_cad)
        Me.c_tabcad.Controls.Add(Me.c_tabcad_rel)
        Me.c_tabcad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tabcad.Location = New System.Drawing.Point(0, 0)
        Me.c_tabcad.Name = "c_tabcad"
        Me.c_tabcad.SelectedIndex = 0
        Me.c_tabcad.Size = New System.Drawing.Size(710, 637)
        Me.c_tabcad.TabIndex = 1
        '
        'c_tabcad_cad
        '
        Me.c_tabcad_cad.Controls.Add(Me.c_cad)
        Me.c_tabcad_cad.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcad_cad.Name = "c_tabcad_cad"
        Me.c_tabcad_cad.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabcad_cad.Size = New System.Drawing.Size(702, 611)
        Me.c_tabcad_cad.TabIndex = 0
        Me.c_tabcad_cad.Text = "Modello"
        Me.c_tabcad_cad.UseVisualStyleBackColor = True
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.Color.White
        Me.c_cad.CadNodiDistanza = 15
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaDistanza = 15
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(3, 3)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(696, 605)
        Me.c_cad.TabIndex = 0
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.c_cmcad_rid, Me.ToolStripSeparator2, Me.c_cmcad_zoomin, Me.c_cmcad_zoomout, Me.ToolStripSeparator1, Me.c_cmcad_tra, Me.ToolStripSeparator3, Me.c_cmcad_gri, Me.c_cmcad_grix, Me.c_cmcad_griy, Me.c_cmcad_grix0, Me.c_cmcad_griy0})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(170, 254)
        '
        'c_cmcad_ott
        '
        Me.c_cmcad_ott.Image = CType(resources.GetObject("c_cmcad_ott.Image"), System.Drawing.Image)
        Me.c_cmcad_ott.Name = "c_cmcad_ott"
        Me.c_cmcad_ott.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_ott.Text = "Ottimizza"
        '
        'c_cmcad_rid
        '
        Me.c_cmcad_rid.Image = CType(resources.GetObject("c_cmcad_rid.Image"), System.Drawing.Image)
        Me.c_cmcad_rid.Name = "c_cmcad_rid"
        Me.c_cmcad_rid.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_rid.Text = "Ridisegna"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcad_zoomin
        '
        Me.c_cmcad_zoomin.Image = CType(resources.GetObject("c_cmcad_zoomin.Image"), System.Drawing.Image)
        Me.c_cmcad_zoomin.Name = "c_cmcad_zoomin"
        Me.c_cmcad_zoomin.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_zoomin.Text = "Zoom Finestra (+)"
        '
        'c_cmcad_zoomout
        '
        Me.c_cmcad_zoomout.Image = CType(resources.GetObject("c_cmcad_zoomout.Image"), System.Drawing.Image)
        Me.c_cmcad_zoomout.Name = "c_cmcad_zoomout"
        Me.c_cmcad_zoomout.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_zoomout.Text = "Zoom Finestra (-)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcad_tra
        '
        Me.c_cmcad_tra.Image = CType(resources.GetObject("c_cmcad_tra.Image"), System.Drawing.Image)
        Me.c_cmcad_tra.Name = "c_cmcad_tra"
        Me.c_cmcad_tra.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_tra.Text = "Trasla"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcad_gri
        '
        Me.c_cmcad_gri.Checked = True
        Me.c_cmcad_gri.CheckOnClick = True
        Me.c_cmcad_gri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_cmcad_gri.Image = CType(resources.GetObject("c_cmcad_gri.Image"), System.Drawing.Image)
        Me.c_cmcad_gri.Name = "c_cmcad_gri"
        Me.c_cmcad_gri.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_gri.Text = "Attiva la griglia"
        '
        'c_cmcad_grix
        '
        Me.c_cmcad_grix.Name = "c_cmcad_grix"
        Me.c_cmcad_grix.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcad_grix.ToolTipText = "Passo della griglia, asse x"
        '
        'c_cmcad_griy
        '
        Me.c_cmcad_griy.Name = "c_cmcad_griy"
        Me.c_cmcad_griy.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcad_griy.ToolTipText = "Passo della griglia, asse y"
        '
        'c_cmcad_grix0
        '
        Me.c_cmcad_grix0.Name = "c_cmcad_grix0"
        Me.c_cmcad_grix0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcad_grix0.ToolTipText = "Origine della griglia, asse x"
        '
        'c_cmcad_griy0
        '
        Me.c_cmcad_griy0.Name = "c_cmcad_griy0"
        Me.c_cmcad_griy0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcad_griy0.ToolTipText = "Origine della griglia, asse y"
        '
        'c_tabcad_rel
        '
        Me.c_tabcad_rel.Controls.Add(Me.c_web)
        Me.c_tabcad_rel.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcad_rel.Name = "c_tabcad_rel"
        Me.c_tabcad_rel.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabcad_rel.Size = New System.Drawing.Size(702, 611)
        Me.c_tabcad_rel.TabIndex = 1
        Me.c_tabcad_rel.Text = "Relazione"
        Me.c_tabcad_rel.UseVisualStyleBackColor = True
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(3, 3)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(696, 605)
        Me.c_web.TabIndex = 0
        '
        'c_tabctr
        '
        Me.c_tabctr.Controls.Add(Me.c_tabctr_fon)
        Me.c_tabctr.Controls.Add(Me.c_tabctr_str)
        Me.c_tabctr.Controls.Add(Me.c_tabctr_cas)
        Me.c_tabctr.Controls.Add(Me.c_tabctr_cal)
        Me.c_tabctr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tabctr.Location = New System.Drawing.Point(0, 0)
        Me.c_tabctr.Name = "c_tabctr"
        Me.c_tabctr.SelectedIndex = 0
        Me.c_tabctr.Size = New System.Drawing.Size(344, 637)
        Me.c_tabctr.TabIndex = 0
        '
        'c_tabctr_fon
        '
        Me.c_tabctr_fon.AutoScroll = True
        Me.c_tabctr_fon.Controls.Add(Me.c_colfon)
        Me.c_tabctr_fon.Location = New System.Drawing.Point(4, 22)
        Me.c_tabctr_fon.Name = "c_tabctr_fon"
        Me.c_tabctr_fon.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabctr_fon.Size = New System.Drawing.Size(336, 611)
        Me.c_tabctr_fon.TabIndex = 1
        Me.c_tabctr_fon.Text = "Fondazione"
        Me.c_tabctr_fon.UseVisualStyleBackColor = True
        '
        'c_colfon
        '
        Me.c_colfon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_colfon.AutoSize = True
        Me.c_colfon.Controls.Add(Me.c_tenfon0)
        Me.c_colfon.Controls.Add(Me.c_tenfon1)
        Me.c_colfon.Controls.Add(Me.c_panfon2)
        Me.c_colfon.Location = New System.Drawing.Point(3, 3)
        Me.c_colfon.Name = "c_colfon"
        Me.c_colfon.Size = New System.Drawing.Size(330, 513)
        Me.c_colfon.TabIndex = 5
        '
        'c_tenfon0
        '
        Me.c_tenfon0.Controls.Add(Me.c_panfon0)
        Me.c_tenfon0.Location = New System.Drawing.Point(3, 3)
        Me.c_tenfon0.Name = "c_tenfon0"
        Me.c_tenfon0.PanImmagine = Nothing
        Me.c_tenfon0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenfon0.PanTitolo = "Fondazione"
        Me.c_tenfon0.Size = New System.Drawing.Size(324, 283)
        Me.c_tenfon0.TabIndex = 2
        '
        'c_panfon0
        '
        Me.c_panfon0.Controls.Add(Me.c_fon_gvol)
        Me.c_panfon0.Controls.Add(Me.Label19)
        Me.c_panfon0.Controls.Add(Me.Label13)
        Me.c_panfon0.Controls.Add(Me.c_fon_ret_ass)
        Me.c_panfon0.Controls.Add(Me.c_fon_cir_d)
        Me.c_panfon0.Controls.Add(Me.Label12)
        Me.c_panfon0.Controls.Add(Me.c_fon_fo1)
        Me.c_panfon0.Controls.Add(Me.c_fon_fo0)
        Me.c_panfon0.Controls.Add(Me.c_fon_ret_ly)
        Me.c_panfon0.Controls.Add(Me.Label17)
        Me.c_panfon0.Controls.Add(Me.Label18)
        Me.c_panfon0.Controls.Add(Me.c_fon_ret_lx)
        Me.c_panfon0.Controls.Add(Me.c_fon_ret_inc)
        Me.c_panfon0.Controls.Add(Me.Label14)
        Me.c_panfon0.Controls.Add(Me.c_fon_alt)
        Me.c_panfon0.Controls.Add(Me.Label11)
        Me.c_panfon0.Controls.Add(Me.c_fon_z0)
        Me.c_panfon0.Controls.Add(Me.Label10)
        Me.c_panfon0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panfon0.Location = New System.Drawing.Point(0, 20)
        Me.c_panfon0.Name = "c_panfon0"
        Me.c_panfon0.Size = New System.Drawing.Size(324, 263)
        Me.c_panfon0.TabIndex = 0
        '
        'c_fon_gvol
        '
        Me.c_fon_gvol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_gvol.Location = New System.Drawing.Point(114, 57)
        Me.c_fon_gvol.Name = "c_fon_gvol"
        Me.c_fon_gvol.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.PesoDiVolume, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_gvol.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_gvol.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_gvol.TabIndex = 38
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(3, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 13)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "Peso di volume:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 187)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 13)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Asse rotazione:"
        '
        'c_fon_ret_ass
        '
        Me.c_fon_ret_ass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_ret_ass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_fon_ret_ass.FormattingEnabled = True
        Me.c_fon_ret_ass.Location = New System.Drawing.Point(114, 184)
        Me.c_fon_ret_ass.Name = "c_fon_ret_ass"
        Me.c_fon_ret_ass.Size = New System.Drawing.Size(207, 21)
        Me.c_fon_ret_ass.TabIndex = 36
        '
        'c_fon_cir_d
        '
        Me.c_fon_cir_d.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_cir_d.Location = New System.Drawing.Point(114, 234)
        Me.c_fon_cir_d.Name = "c_fon_cir_d"
        Me.c_fon_cir_d.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_cir_d.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_cir_d.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_cir_d.TabIndex = 34
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 238)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "Diametro:"
        '
        'c_fon_fo1
        '
        Me.c_fon_fo1.AutoSize = True
        Me.c_fon_fo1.Location = New System.Drawing.Point(6, 211)
        Me.c_fon_fo1.Name = "c_fon_fo1"
        Me.c_fon_fo1.Size = New System.Drawing.Size(123, 17)
        Me.c_fon_fo1.TabIndex = 33
        Me.c_fon_fo1.TabStop = True
        Me.c_fon_fo1.Text = "Fondazione circolare"
        Me.c_fon_fo1.UseVisualStyleBackColor = True
        '
        'c_fon_fo0
        '
        Me.c_fon_fo0.AutoSize = True
        Me.c_fon_fo0.Location = New System.Drawing.Point(6, 83)
        Me.c_fon_fo0.Name = "c_fon_fo0"
        Me.c_fon_fo0.Size = New System.Drawing.Size(139, 17)
        Me.c_fon_fo0.TabIndex = 32
        Me.c_fon_fo0.TabStop = True
        Me.c_fon_fo0.Text = "Fondazione rettangolare"
        Me.c_fon_fo0.UseVisualStyleBackColor = True
        '
        'c_fon_ret_ly
        '
        Me.c_fon_ret_ly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_ret_ly.Location = New System.Drawing.Point(114, 132)
        Me.c_fon_ret_ly.Name = "c_fon_ret_ly"
        Me.c_fon_ret_ly.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_ret_ly.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_ret_ly.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_ret_ly.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(41, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Lato Y:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 110)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Lato X:"
        '
        'c_fon_ret_lx
        '
        Me.c_fon_ret_lx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_ret_lx.Location = New System.Drawing.Point(114, 106)
        Me.c_fon_ret_lx.Name = "c_fon_ret_lx"
        Me.c_fon_ret_lx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_ret_lx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_ret_lx.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_ret_lx.TabIndex = 28
        '
        'c_fon_ret_inc
        '
        Me.c_fon_ret_inc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_ret_inc.Location = New System.Drawing.Point(114, 158)
        Me.c_fon_ret_inc.Name = "c_fon_ret_inc"
        Me.c_fon_ret_inc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.AngoloPiano, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_ret_inc.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_ret_inc.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_ret_inc.TabIndex = 26
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 162)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 13)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Inclinazione:"
        '
        'c_fon_alt
        '
        Me.c_fon_alt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_alt.Location = New System.Drawing.Point(114, 31)
        Me.c_fon_alt.Name = "c_fon_alt"
        Me.c_fon_alt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_alt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_alt.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_alt.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Altezza:"
        '
        'c_fon_z0
        '
        Me.c_fon_z0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_z0.Location = New System.Drawing.Point(114, 5)
        Me.c_fon_z0.Name = "c_fon_z0"
        Me.c_fon_z0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_z0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_z0.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_z0.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Quota base:"
        '
        'c_tenfon1
        '
        Me.c_tenfon1.Controls.Add(Me.c_panfon1)
        Me.c_tenfon1.Location = New System.Drawing.Point(3, 292)
        Me.c_tenfon1.Name = "c_tenfon1"
        Me.c_tenfon1.PanImmagine = Nothing
        Me.c_tenfon1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenfon1.PanTitolo = "Sottofondo"
        Me.c_tenfon1.Size = New System.Drawing.Size(324, 106)
        Me.c_tenfon1.TabIndex = 3
        '
        'c_panfon1
        '
        Me.c_panfon1.Controls.Add(Me.c_fon_sot_gvol)
        Me.c_panfon1.Controls.Add(Me.Label20)
        Me.c_panfon1.Controls.Add(Me.c_fon_sot_fuo)
        Me.c_panfon1.Controls.Add(Me.Label42)
        Me.c_panfon1.Controls.Add(Me.c_fon_sot_alt)
        Me.c_panfon1.Controls.Add(Me.Label41)
        Me.c_panfon1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panfon1.Location = New System.Drawing.Point(0, 20)
        Me.c_panfon1.Name = "c_panfon1"
        Me.c_panfon1.Size = New System.Drawing.Size(324, 86)
        Me.c_panfon1.TabIndex = 0
        '
        'c_fon_sot_gvol
        '
        Me.c_fon_sot_gvol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_sot_gvol.Location = New System.Drawing.Point(114, 59)
        Me.c_fon_sot_gvol.Name = "c_fon_sot_gvol"
        Me.c_fon_sot_gvol.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.PesoDiVolume, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_sot_gvol.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_sot_gvol.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_sot_gvol.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 63)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(125, 13)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Peso di volume:"
        '
        'c_fon_sot_fuo
        '
        Me.c_fon_sot_fuo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_sot_fuo.Location = New System.Drawing.Point(114, 33)
        Me.c_fon_sot_fuo.Name = "c_fon_sot_fuo"
        Me.c_fon_sot_fuo.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_sot_fuo.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_sot_fuo.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_sot_fuo.TabIndex = 20
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(3, 40)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(79, 13)
        Me.Label42.TabIndex = 22
        Me.Label42.Text = "Fuoriuscita:"
        '
        'c_fon_sot_alt
        '
        Me.c_fon_sot_alt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_sot_alt.Location = New System.Drawing.Point(114, 7)
        Me.c_fon_sot_alt.Name = "c_fon_sot_alt"
        Me.c_fon_sot_alt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_sot_alt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_sot_alt.Size = New System.Drawing.Size(207, 20)
        Me.c_fon_sot_alt.TabIndex = 19
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(3, 14)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(79, 13)
        Me.Label41.TabIndex = 21
        Me.Label41.Text = "Altezza:"
        '
        'c_panfon2
        '
        Me.c_panfon2.Controls.Add(Me.Panel1)
        Me.c_panfon2.Location = New System.Drawing.Point(3, 404)
        Me.c_panfon2.Name = "c_panfon2"
        Me.c_panfon2.PanImmagine = Nothing
        Me.c_panfon2.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_panfon2.PanTitolo = "Punto applicazione sollecitazioni"
        Me.c_panfon2.Size = New System.Drawing.Size(324, 106)
        Me.c_panfon2.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_fon_pso_dz)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.c_fon_pso_dy)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.c_fon_pso_dx)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(324, 86)
        Me.Panel1.TabIndex = 0
        '
        'c_fon_pso_dz
        '
        Me.c_fon_pso_dz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_pso_dz.Location = New System.Drawing.Point(184, 59)
        Me.c_fon_pso_dz.Name = "c_fon_pso_dz"
        Me.c_fon_pso_dz.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_pso_dz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_pso_dz.Size = New System.Drawing.Size(137, 20)
        Me.c_fon_pso_dz.TabIndex = 23
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(3, 63)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(166, 13)
        Me.Label21.TabIndex = 24
        Me.Label21.Text = "Sposta lungo Z (dalla sommità):"
        '
        'c_fon_pso_dy
        '
        Me.c_fon_pso_dy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_pso_dy.Location = New System.Drawing.Point(184, 33)
        Me.c_fon_pso_dy.Name = "c_fon_pso_dy"
        Me.c_fon_pso_dy.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_pso_dy.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_pso_dy.Size = New System.Drawing.Size(137, 20)
        Me.c_fon_pso_dy.TabIndex = 20
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(166, 13)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "Sposta lungo Y (dal centro):"
        '
        'c_fon_pso_dx
        '
        Me.c_fon_pso_dx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fon_pso_dx.Location = New System.Drawing.Point(184, 7)
        Me.c_fon_pso_dx.Name = "c_fon_pso_dx"
        Me.c_fon_pso_dx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fon_pso_dx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_fon_pso_dx.Size = New System.Drawing.Size(137, 20)
        Me.c_fon_pso_dx.TabIndex = 19
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(3, 14)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(166, 13)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Sposta lungo X (dal centro):"
        '
        'c_tabctr_str
        '
        Me.c_tabctr_str.AutoScroll = True
        Me.c_tabctr_str.Controls.Add(Me.c_colstr)
        Me.c_tabctr_str.Location = New System.Drawing.Point(4, 22)
        Me.c_tabctr_str.Name = "c_tabctr_str"
        Me.c_tabctr_str.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabctr_str.Size = New System.Drawing.Size(336, 611)
        Me.c_tabctr_str.TabIndex = 0
        Me.c_tabctr_str.Text = "Stratigrafia"
        Me.c_tabctr_str.UseVisualStyleBackColor = True
        '
        'c_colstr
        '
        Me.c_colstr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_colstr.AutoSize = True
        Me.c_colstr.Controls.Add(Me.c_tenstr0)
        Me.c_colstr.Controls.Add(Me.c_tenstr1)
        Me.c_colstr.Location = New System.Drawing.Point(3, 3)
        Me.c_colstr.Name = "c_colstr"
        Me.c_colstr.Size = New System.Drawing.Size(330, 0)
        Me.c_colstr.TabIndex = 4
        '
        'c_tenstr0
        '
        Me.c_tenstr0.Controls.Add(Me.c_panstr0)
        Me.c_tenstr0.Location = New System.Drawing.Point(3, 3)
        Me.c_tenstr0.Name = "c_tenstr0"
        Me.c_tenstr0.PanAttivaPassoAltezza = True
        Me.c_tenstr0.PanImmagine = Nothing
        Me.c_tenstr0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenstr0.PanTitolo = "Stratigrafia"
        Me.c_tenstr0.Size = New System.Drawing.Size(324, 350)
        Me.c_tenstr0.TabIndex = 2
        '
        'c_panstr0
        '
        Me.c_panstr0.Controls.Add(Me.c_str_esp)
        Me.c_panstr0.Controls.Add(Me.c_str_imp)
        Me.c_panstr0.Controls.Add(Me.c_str_svu)
        Me.c_panstr0.Controls.Add(Me.c_stra)
        Me.c_panstr0.Controls.Add(Me.c_str_agg)
        Me.c_panstr0.Controls.Add(Me.c_str_eli)
        Me.c_panstr0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panstr0.Location = New System.Drawing.Point(0, 20)
        Me.c_panstr0.Name = "c_panstr0"
        Me.c_panstr0.Size = New System.Drawing.Size(324, 330)
        Me.c_panstr0.TabIndex = 0
        '
        'c_str_esp
        '
        Me.c_str_esp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_esp.Image = CType(resources.GetObject("c_str_esp.Image"), System.Drawing.Image)
        Me.c_str_esp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_esp.Location = New System.Drawing.Point(84, 304)
        Me.c_str_esp.Name = "c_str_esp"
        Me.c_str_esp.Size = New System.Drawing.Size(75, 23)
        Me.c_str_esp.TabIndex = 6
        Me.c_str_esp.Text = "    Esporta"
        Me.c_str_esp.UseVisualStyleBackColor = True
        '
        'c_str_imp
        '
        Me.c_str_imp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_imp.Image = CType(resources.GetObject("c_str_imp.Image"), System.Drawing.Image)
        Me.c_str_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_imp.Location = New System.Drawing.Point(3, 304)
        Me.c_str_imp.Name = "c_str_imp"
        Me.c_str_imp.Size = New System.Drawing.Size(75, 23)
        Me.c_str_imp.TabIndex = 5
        Me.c_str_imp.Text = "    Importa"
        Me.c_str_imp.UseVisualStyleBackColor = True
        '
        'c_str_svu
        '
        Me.c_str_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_svu.Image = CType(resources.GetObject("c_str_svu.Image"), System.Drawing.Image)
        Me.c_str_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_svu.Location = New System.Drawing.Point(165, 275)
        Me.c_str_svu.Name = "c_str_svu"
        Me.c_str_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_str_svu.TabIndex = 4
        Me.c_str_svu.Text = "    Svuota"
        Me.c_str_svu.UseVisualStyleBackColor = True
        '
        'c_stra
        '
        Me.c_stra.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra.AutoScroll = True
        Me.c_stra.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_stra.BackColor = System.Drawing.SystemColors.Window
        Me.c_stra.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_stra.GriAttivaCSV = True
        Me.c_stra.GriBloccaIntestazione = True
        Me.c_stra.GriStessaUnita = True
        Me.c_stra.Location = New System.Drawing.Point(3, 3)
        Me.c_stra.Name = "c_stra"
        Me.c_stra.Size = New System.Drawing.Size(318, 266)
        Me.c_stra.TabIndex = 1
        '
        'c_str_agg
        '
        Me.c_str_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_agg.Image = CType(resources.GetObject("c_str_agg.Image"), System.Drawing.Image)
        Me.c_str_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_agg.Location = New System.Drawing.Point(3, 275)
        Me.c_str_agg.Name = "c_str_agg"
        Me.c_str_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_str_agg.TabIndex = 2
        Me.c_str_agg.Text = "    Aggiungi"
        Me.c_str_agg.UseVisualStyleBackColor = True
        '
        'c_str_eli
        '
        Me.c_str_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_eli.Image = CType(resources.GetObject("c_str_eli.Image"), System.Drawing.Image)
        Me.c_str_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_eli.Location = New System.Drawing.Point(84, 275)
        Me.c_str_eli.Name = "c_str_eli"
        Me.c_str_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_str_eli.TabIndex = 3
        Me.c_str_eli.Text = "    Elimina"
        Me.c_str_eli.UseVisualStyleBackColor = True
        '
        'c_tenstr1
        '
        Me.c_tenstr1.Controls.Add(Me.c_panstr1)
        Me.c_tenstr1.Location = New System.Drawing.Point(3, 359)
        Me.c_tenstr1.Name = "c_tenstr1"
        Me.c_tenstr1.PanAttivaPassoAltezza = True
        Me.c_tenstr1.PanImmagine = Nothing
        Me.c_tenstr1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenstr1.PanTitolo = "Falda"
        Me.c_tenstr1.Size = New System.Drawing.Size(324, 166)
        Me.c_tenstr1.TabIndex = 3
        '
        'c_panstr1
        '
        Me.c_panstr1.Controls.Add(Me.c_fal_svu)
        Me.c_panstr1.Controls.Add(Me.c_fal_agg)
        Me.c_panstr1.Controls.Add(Me.c_fal_eli)
        Me.c_panstr1.Controls.Add(Me.c_fald)
        Me.c_panstr1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panstr1.Location = New System.Drawing.Point(0, 20)
        Me.c_panstr1.Name = "c_panstr1"
        Me.c_panstr1.Size = New System.Drawing.Size(324, 146)
        Me.c_panstr1.TabIndex = 0
        '
        'c_fal_svu
        '
        Me.c_fal_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_svu.Image = CType(resources.GetObject("c_fal_svu.Image"), System.Drawing.Image)
        Me.c_fal_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_svu.Location = New System.Drawing.Point(165, 120)
        Me.c_fal_svu.Name = "c_fal_svu"
        Me.c_fal_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_svu.TabIndex = 6
        Me.c_fal_svu.Text = "    Svuota"
        Me.c_fal_svu.UseVisualStyleBackColor = True
        '
        'c_fal_agg
        '
        Me.c_fal_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_agg.Image = CType(resources.GetObject("c_fal_agg.Image"), System.Drawing.Image)
        Me.c_fal_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_agg.Location = New System.Drawing.Point(3, 120)
        Me.c_fal_agg.Name = "c_fal_agg"
        Me.c_fal_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_agg.TabIndex = 4
        Me.c_fal_agg.Text = "    Aggiungi"
        Me.c_fal_agg.UseVisualStyleBackColor = True
        '
        'c_fal_eli
        '
        Me.c_fal_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_eli.Image = CType(resources.GetObject("c_fal_eli.Image"), System.Drawing.Image)
        Me.c_fal_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_eli.Location = New System.Drawing.Point(84, 120)
        Me.c_fal_eli.Name = "c_fal_eli"
        Me.c_fal_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_eli.TabIndex = 5
        Me.c_fal_eli.Text = "    Elimina"
        Me.c_fal_eli.UseVisualStyleBackColor = True
        '
        'c_fald
        '
        Me.c_fald.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fald.AutoScroll = True
        Me.c_fald.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_fald.BackColor = System.Drawing.SystemColors.Window
        Me.c_fald.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_fald.GriAttivaCSV = True
        Me.c_fald.GriBloccaIntestazione = True
        Me.c_fald.GriStessaUnita = True
        Me.c_fald.Location = New System.Drawing.Point(3, 3)
        Me.c_fald.Name = "c_fald"
        Me.c_fald.Size = New System.Drawing.Size(318, 111)
        Me.c_fald.TabIndex = 2
        '
        'c_tabctr_cas
        '
        Me.c_tabctr_cas.AutoScroll = True
        Me.c_tabctr_cas.Controls.Add(Me.c_colcas)
        Me.c_tabctr_cas.Location = New System.Drawing.Point(4, 22)
        Me.c_tabctr_cas.Name = "c_tabctr_cas"
        Me.c_tabctr_cas.Size = New System.Drawing.Size(336, 611)
        Me.c_tabctr_cas.TabIndex = 2
        Me.c_tabctr_cas.Text = "Casi"
        Me.c_tabctr_cas.UseVisualStyleBackColor = True
        '
        'c_colcas
        '
        Me.c_colcas.AutoSize = True
        Me.c_colcas.Controls.Add(Me.c_tencas0)
        Me.c_colcas.Controls.Add(Me.c_tencas1)
        Me.c_colcas.Controls.Add(Me.c_tencas2)
        Me.c_colcas.Controls.Add(Me.c_tencas3)
        Me.c_colcas.Location = New System.Drawing.Point(3, 3)
        Me.c_colcas.Name = "c_colcas"
        Me.c_colcas.Size = New System.Drawing.Size(315, 0)
        Me.c_colcas.TabIndex = 6
        '
        'c_tencas0
        '
        Me.c_tencas0.Controls.Add(Me.c_pancas0)
        Me.c_tencas0.Location = New System.Drawing.Point(3, 3)
        Me.c_tencas0.Name = "c_tencas0"
        Me.c_tencas0.PanAttivaPassoAltezza = True
        Me.c_tencas0.PanImmagine = Nothing
        Me.c_tencas0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencas0.PanTitolo = "Casi"
        Me.c_tencas0.Size = New System.Drawing.Size(309, 169)
        Me.c_tencas0.TabIndex = 2
        '
        'c_pancas0
        '
        Me.c_pancas0.Controls.Add(Me.c_cas)
        Me.c_pancas0.Controls.Add(Me.c_cas_pro)
        Me.c_pancas0.Controls.Add(Me.c_cas_svu)
        Me.c_pancas0.Controls.Add(Me.c_cas_agg)
        Me.c_pancas0.Controls.Add(Me.c_cas_eli)
        Me.c_pancas0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancas0.Location = New System.Drawing.Point(0, 20)
        Me.c_pancas0.Name = "c_pancas0"
        Me.c_pancas0.Size = New System.Drawing.Size(309, 149)
        Me.c_pancas0.TabIndex = 0
        '
        'c_cas
        '
        Me.c_cas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas.AutoScroll = True
        Me.c_cas.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_cas.BackColor = System.Drawing.SystemColors.Window
        Me.c_cas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cas.GriBloccaIntestazione = True
        Me.c_cas.GriMostraSempreSelezione = True
        Me.c_cas.GriSelezioneNienteAttiva = False
        Me.c_cas.GriSelezioneTuttoAttiva = False
        Me.c_cas.Location = New System.Drawing.Point(3, 3)
        Me.c_cas.Name = "c_cas"
        Me.c_cas.Size = New System.Drawing.Size(302, 114)
        Me.c_cas.TabIndex = 4
        '
        'c_cas_pro
        '
        Me.c_cas_pro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_pro.Image = CType(resources.GetObject("c_cas_pro.Image"), System.Drawing.Image)
        Me.c_cas_pro.Location = New System.Drawing.Point(246, 123)
        Me.c_cas_pro.Name = "c_cas_pro"
        Me.c_cas_pro.Size = New System.Drawing.Size(23, 23)
        Me.c_cas_pro.TabIndex = 11
        Me.c_cas_pro.UseVisualStyleBackColor = True
        '
        'c_cas_svu
        '
        Me.c_cas_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_svu.Image = CType(resources.GetObject("c_cas_svu.Image"), System.Drawing.Image)
        Me.c_cas_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_svu.Location = New System.Drawing.Point(165, 123)
        Me.c_cas_svu.Name = "c_cas_svu"
        Me.c_cas_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_svu.TabIndex = 8
        Me.c_cas_svu.Text = "    Svuota"
        Me.c_cas_svu.UseVisualStyleBackColor = True
        '
        'c_cas_agg
        '
        Me.c_cas_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_agg.Image = CType(resources.GetObject("c_cas_agg.Image"), System.Drawing.Image)
        Me.c_cas_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_agg.Location = New System.Drawing.Point(3, 123)
        Me.c_cas_agg.Name = "c_cas_agg"
        Me.c_cas_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_agg.TabIndex = 5
        Me.c_cas_agg.Text = "    Aggiungi"
        Me.c_cas_agg.UseVisualStyleBackColor = True
        '
        'c_cas_eli
        '
        Me.c_cas_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_eli.Image = CType(resources.GetObject("c_cas_eli.Image"), System.Drawing.Image)
        Me.c_cas_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_eli.Location = New System.Drawing.Point(84, 123)
        Me.c_cas_eli.Name = "c_cas_eli"
        Me.c_cas_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_eli.TabIndex = 6
        Me.c_cas_eli.Text = "    Elimina"
        Me.c_cas_eli.UseVisualStyleBackColor = True
        '
        'c_tencas1
        '
        Me.c_tencas1.Controls.Add(Me.c_pancas1)
        Me.c_tencas1.Location = New System.Drawing.Point(3, 178)
        Me.c_tencas1.Name = "c_tencas1"
        Me.c_tencas1.PanAttivaPassoAltezza = True
        Me.c_tencas1.PanImmagine = Nothing
        Me.c_tencas1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencas1.PanTitolo = "Sollecitazioni e verifiche"
        Me.c_tencas1.Size = New System.Drawing.Size(309, 340)
        Me.c_tencas1.TabIndex = 3
        '
        'c_pancas1
        '
        Me.c_pancas1.Controls.Add(Me.Label49)
        Me.c_pancas1.Controls.Add(Me.c_cas_tepp)
        Me.c_pancas1.Controls.Add(Me.GroupBox1)
        Me.c_pancas1.Controls.Add(Me.Label48)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol_pm)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol_pp)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol_svu)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol_agg)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol_eli)
        Me.c_pancas1.Controls.Add(Me.c_cas_sol)
        Me.c_pancas1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancas1.Location = New System.Drawing.Point(0, 20)
        Me.c_pancas1.Name = "c_pancas1"
        Me.c_pancas1.Size = New System.Drawing.Size(309, 320)
        Me.c_pancas1.TabIndex = 0
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(5, 119)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(102, 13)
        Me.Label49.TabIndex = 28
        Me.Label49.Text = "Effetto peso proprio:"
        '
        'c_cas_tepp
        '
        Me.c_cas_tepp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_tepp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cas_tepp.FormattingEnabled = True
        Me.c_cas_tepp.Location = New System.Drawing.Point(130, 116)
        Me.c_cas_tepp.Name = "c_cas_tepp"
        Me.c_cas_tepp.Size = New System.Drawing.Size(175, 21)
        Me.c_cas_tepp.TabIndex = 27
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.c_cas_sol_cappordre)
        Me.GroupBox1.Controls.Add(Me.c_cas_sol_equupl)
        Me.GroupBox1.Controls.Add(Me.c_cas_sol_capporndr)
        Me.GroupBox1.Controls.Add(Me.c_cas_sol_equrib)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(301, 85)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Verifiche da eseguire"
        '
        'c_cas_sol_cappordre
        '
        Me.c_cas_sol_cappordre.AutoSize = True
        Me.c_cas_sol_cappordre.Location = New System.Drawing.Point(9, 19)
        Me.c_cas_sol_cappordre.Name = "c_cas_sol_cappordre"
        Me.c_cas_sol_cappordre.Size = New System.Drawing.Size(249, 17)
        Me.c_cas_sol_cappordre.TabIndex = 14
        Me.c_cas_sol_cappordre.Text = "Cap. portante/scorrimento in condizioni drenate"
        Me.c_cas_sol_cappordre.UseVisualStyleBackColor = True
        '
        'c_cas_sol_equupl
        '
        Me.c_cas_sol_equupl.AutoSize = True
        Me.c_cas_sol_equupl.Location = New System.Drawing.Point(161, 63)
        Me.c_cas_sol_equupl.Name = "c_cas_sol_equupl"
        Me.c_cas_sol_equupl.Size = New System.Drawing.Size(90, 17)
        Me.c_cas_sol_equupl.TabIndex = 25
        Me.c_cas_sol_equupl.Text = "Sollevamento"
        Me.c_cas_sol_equupl.UseVisualStyleBackColor = True
        '
        'c_cas_sol_capporndr
        '
        Me.c_cas_sol_capporndr.AutoSize = True
        Me.c_cas_sol_capporndr.Location = New System.Drawing.Point(9, 40)
        Me.c_cas_sol_capporndr.Name = "c_cas_sol_capporndr"
        Me.c_cas_sol_capporndr.Size = New System.Drawing.Size(270, 17)
        Me.c_cas_sol_capporndr.TabIndex = 15
        Me.c_cas_sol_capporndr.Text = "Cap. portante/scorrimento in condizioni non drenate"
        Me.c_cas_sol_capporndr.UseVisualStyleBackColor = True
        '
        'c_cas_sol_equrib
        '
        Me.c_cas_sol_equrib.AutoSize = True
        Me.c_cas_sol_equrib.Location = New System.Drawing.Point(9, 63)
        Me.c_cas_sol_equrib.Name = "c_cas_sol_equrib"
        Me.c_cas_sol_equrib.Size = New System.Drawing.Size(88, 17)
        Me.c_cas_sol_equrib.TabIndex = 24
        Me.c_cas_sol_equrib.Text = "Ribaltamento"
        Me.c_cas_sol_equrib.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(5, 94)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(119, 13)
        Me.Label48.TabIndex = 23
        Me.Label48.Text = "Aggiungi il peso proprio:"
        '
        'c_cas_sol_pm
        '
        Me.c_cas_sol_pm.AutoSize = True
        Me.c_cas_sol_pm.Location = New System.Drawing.Point(223, 93)
        Me.c_cas_sol_pm.Name = "c_cas_sol_pm"
        Me.c_cas_sol_pm.Size = New System.Drawing.Size(78, 17)
        Me.c_cas_sol_pm.TabIndex = 22
        Me.c_cas_sol_pm.Text = "Sottofondo"
        Me.c_cas_sol_pm.UseVisualStyleBackColor = True
        '
        'c_cas_sol_pp
        '
        Me.c_cas_sol_pp.AutoSize = True
        Me.c_cas_sol_pp.Location = New System.Drawing.Point(132, 93)
        Me.c_cas_sol_pp.Name = "c_cas_sol_pp"
        Me.c_cas_sol_pp.Size = New System.Drawing.Size(81, 17)
        Me.c_cas_sol_pp.TabIndex = 21
        Me.c_cas_sol_pp.Text = "Fondazione"
        Me.c_cas_sol_pp.UseVisualStyleBackColor = True
        '
        'c_cas_sol_svu
        '
        Me.c_cas_sol_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sol_svu.Image = CType(resources.GetObject("c_cas_sol_svu.Image"), System.Drawing.Image)
        Me.c_cas_sol_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_sol_svu.Location = New System.Drawing.Point(165, 294)
        Me.c_cas_sol_svu.Name = "c_cas_sol_svu"
        Me.c_cas_sol_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_sol_svu.TabIndex = 13
        Me.c_cas_sol_svu.Text = "    Svuota"
        Me.c_cas_sol_svu.UseVisualStyleBackColor = True
        '
        'c_cas_sol_agg
        '
        Me.c_cas_sol_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sol_agg.Image = CType(resources.GetObject("c_cas_sol_agg.Image"), System.Drawing.Image)
        Me.c_cas_sol_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_sol_agg.Location = New System.Drawing.Point(3, 294)
        Me.c_cas_sol_agg.Name = "c_cas_sol_agg"
        Me.c_cas_sol_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_sol_agg.TabIndex = 11
        Me.c_cas_sol_agg.Text = "    Aggiungi"
        Me.c_cas_sol_agg.UseVisualStyleBackColor = True
        '
        'c_cas_sol_eli
        '
        Me.c_cas_sol_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sol_eli.Image = CType(resources.GetObject("c_cas_sol_eli.Image"), System.Drawing.Image)
        Me.c_cas_sol_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_sol_eli.Location = New System.Drawing.Point(84, 294)
        Me.c_cas_sol_eli.Name = "c_cas_sol_eli"
        Me.c_cas_sol_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_sol_eli.TabIndex = 12
        Me.c_cas_sol_eli.Text = "    Elimina"
        Me.c_cas_sol_eli.UseVisualStyleBackColor = True
        '
        'c_cas_sol
        '
        Me.c_cas_sol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sol.AutoScroll = True
        Me.c_cas_sol.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_cas_sol.BackColor = System.Drawing.SystemColors.Window
        Me.c_cas_sol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cas_sol.GriAttivaCSV = True
        Me.c_cas_sol.GriBloccaIntestazione = True
        Me.c_cas_sol.GriStessaUnita = True
        Me.c_cas_sol.Location = New System.Drawing.Point(3, 143)
        Me.c_cas_sol.Name = "c_cas_sol"
        Me.c_cas_sol.Size = New System.Drawing.Size(302, 145)
        Me.c_cas_sol.TabIndex = 3
        '
        'c_tencas2
        '
        Me.c_tencas2.Controls.Add(Me.c_pancas2)
        Me.c_tencas2.Location = New System.Drawing.Point(3, 524)
        Me.c_tencas2.Name = "c_tencas2"
        Me.c_tencas2.PanImmagine = Nothing
        Me.c_tencas2.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencas2.PanTitolo = "Sisma"
        Me.c_tencas2.Size = New System.Drawing.Size(309, 105)
        Me.c_tencas2.TabIndex = 5
        '
        'c_pancas2
        '
        Me.c_pancas2.Controls.Add(Me.c_cas_sis_wiz)
        Me.c_pancas2.Controls.Add(Me.c_cas_sis_usa)
        Me.c_pancas2.Controls.Add(Me.c_cas_sis_khx)
        Me.c_pancas2.Controls.Add(Me.Label9)
        Me.c_pancas2.Controls.Add(Me.c_cas_sis_khy)
        Me.c_pancas2.Controls.Add(Me.Label39)
        Me.c_pancas2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancas2.Location = New System.Drawing.Point(0, 20)
        Me.c_pancas2.Name = "c_pancas2"
        Me.c_pancas2.Size = New System.Drawing.Size(309, 85)
        Me.c_pancas2.TabIndex = 0
        '
        'c_cas_sis_wiz
        '
        Me.c_cas_sis_wiz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sis_wiz.Image = CType(resources.GetObject("c_cas_sis_wiz.Image"), System.Drawing.Image)
        Me.c_cas_sis_wiz.Location = New System.Drawing.Point(279, 3)
        Me.c_cas_sis_wiz.Name = "c_cas_sis_wiz"
        Me.c_cas_sis_wiz.Size = New System.Drawing.Size(23, 23)
        Me.c_cas_sis_wiz.TabIndex = 49
        Me.c_cas_sis_wiz.UseVisualStyleBackColor = True
        '
        'c_cas_sis_usa
        '
        Me.c_cas_sis_usa.AutoSize = True
        Me.c_cas_sis_usa.Location = New System.Drawing.Point(4, 5)
        Me.c_cas_sis_usa.Name = "c_cas_sis_usa"
        Me.c_cas_sis_usa.Size = New System.Drawing.Size(139, 17)
        Me.c_cas_sis_usa.TabIndex = 48
        Me.c_cas_sis_usa.Text = "Attiva verifiche sismiche"
        Me.c_cas_sis_usa.UseVisualStyleBackColor = True
        '
        'c_cas_sis_khx
        '
        Me.c_cas_sis_khx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sis_khx.Location = New System.Drawing.Point(143, 33)
        Me.c_cas_sis_khx.Name = "c_cas_sis_khx"
        Me.c_cas_sis_khx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cas_sis_khx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cas_sis_khx.Size = New System.Drawing.Size(162, 20)
        Me.c_cas_sis_khx.TabIndex = 47
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(1, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "Coeff. Sismico Khx"
        '
        'c_cas_sis_khy
        '
        Me.c_cas_sis_khy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_sis_khy.Location = New System.Drawing.Point(143, 59)
        Me.c_cas_sis_khy.Name = "c_cas_sis_khy"
        Me.c_cas_sis_khy.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cas_sis_khy.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cas_sis_khy.Size = New System.Drawing.Size(162, 20)
        Me.c_cas_sis_khy.TabIndex = 45
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(1, 63)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(112, 13)
        Me.Label39.TabIndex = 44
        Me.Label39.Text = "Coeff. Sismico Khy"
        '
        'c_tencas3
        '
        Me.c_tencas3.Controls.Add(Me.c_tabcas3)
        Me.c_tencas3.Location = New System.Drawing.Point(3, 635)
        Me.c_tencas3.Name = "c_tencas3"
        Me.c_tencas3.PanImmagine = Nothing
        Me.c_tencas3.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencas3.PanTitolo = "Coefficienti di sicurezza"
        Me.c_tencas3.Size = New System.Drawing.Size(309, 230)
        Me.c_tencas3.TabIndex = 4
        '
        'c_tabcas3
        '
        Me.c_tabcas3.Controls.Add(Me.c_tabcas3_sol)
        Me.c_tabcas3.Controls.Add(Me.c_tabcas3_ter)
        Me.c_tabcas3.Controls.Add(Me.c_tabcas3_fon)
        Me.c_tabcas3.Controls.Add(Me.c_tabcas3_equ)
        Me.c_tabcas3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tabcas3.Location = New System.Drawing.Point(0, 20)
        Me.c_tabcas3.Name = "c_tabcas3"
        Me.c_tabcas3.SelectedIndex = 0
        Me.c_tabcas3.Size = New System.Drawing.Size(309, 210)
        Me.c_tabcas3.TabIndex = 1
        '
        'c_tabcas3_sol
        '
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gqifav)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gqisfa)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gg2fav)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gg2sfa)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gg1fav)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_gg1sfa)
        Me.c_tabcas3_sol.Controls.Add(Me.Label26)
        Me.c_tabcas3_sol.Controls.Add(Me.Label27)
        Me.c_tabcas3_sol.Controls.Add(Me.Label24)
        Me.c_tabcas3_sol.Controls.Add(Me.Label25)
        Me.c_tabcas3_sol.Controls.Add(Me.c_cas_azi_usa)
        Me.c_tabcas3_sol.Controls.Add(Me.Label16)
        Me.c_tabcas3_sol.Controls.Add(Me.Label15)
        Me.c_tabcas3_sol.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcas3_sol.Name = "c_tabcas3_sol"
        Me.c_tabcas3_sol.Size = New System.Drawing.Size(301, 184)
        Me.c_tabcas3_sol.TabIndex = 3
        Me.c_tabcas3_sol.Text = "Azioni"
        Me.c_tabcas3_sol.UseVisualStyleBackColor = True
        '
        'c_cas_azi_gqifav
        '
        Me.c_cas_azi_gqifav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gqifav.DecimalPlaces = 2
        Me.c_cas_azi_gqifav.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gqifav.Location = New System.Drawing.Point(238, 132)
        Me.c_cas_azi_gqifav.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gqifav.Name = "c_cas_azi_gqifav"
        Me.c_cas_azi_gqifav.ReadOnly = True
        Me.c_cas_azi_gqifav.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gqifav.TabIndex = 26
        '
        'c_cas_azi_gqisfa
        '
        Me.c_cas_azi_gqisfa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gqisfa.DecimalPlaces = 2
        Me.c_cas_azi_gqisfa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gqisfa.Location = New System.Drawing.Point(238, 158)
        Me.c_cas_azi_gqisfa.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gqisfa.Name = "c_cas_azi_gqisfa"
        Me.c_cas_azi_gqisfa.ReadOnly = True
        Me.c_cas_azi_gqisfa.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gqisfa.TabIndex = 28
        '
        'c_cas_azi_gg2fav
        '
        Me.c_cas_azi_gg2fav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gg2fav.DecimalPlaces = 2
        Me.c_cas_azi_gg2fav.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gg2fav.Location = New System.Drawing.Point(238, 80)
        Me.c_cas_azi_gg2fav.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gg2fav.Name = "c_cas_azi_gg2fav"
        Me.c_cas_azi_gg2fav.ReadOnly = True
        Me.c_cas_azi_gg2fav.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gg2fav.TabIndex = 22
        '
        'c_cas_azi_gg2sfa
        '
        Me.c_cas_azi_gg2sfa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gg2sfa.DecimalPlaces = 2
        Me.c_cas_azi_gg2sfa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gg2sfa.Location = New System.Drawing.Point(238, 106)
        Me.c_cas_azi_gg2sfa.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gg2sfa.Name = "c_cas_azi_gg2sfa"
        Me.c_cas_azi_gg2sfa.ReadOnly = True
        Me.c_cas_azi_gg2sfa.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gg2sfa.TabIndex = 24
        '
        'c_cas_azi_gg1fav
        '
        Me.c_cas_azi_gg1fav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gg1fav.DecimalPlaces = 2
        Me.c_cas_azi_gg1fav.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gg1fav.Location = New System.Drawing.Point(238, 28)
        Me.c_cas_azi_gg1fav.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gg1fav.Name = "c_cas_azi_gg1fav"
        Me.c_cas_azi_gg1fav.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gg1fav.TabIndex = 17
        '
        'c_cas_azi_gg1sfa
        '
        Me.c_cas_azi_gg1sfa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_azi_gg1sfa.DecimalPlaces = 2
        Me.c_cas_azi_gg1sfa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_azi_gg1sfa.Location = New System.Drawing.Point(238, 54)
        Me.c_cas_azi_gg1sfa.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_azi_gg1sfa.Name = "c_cas_azi_gg1sfa"
        Me.c_cas_azi_gg1sfa.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_azi_gg1sfa.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 160)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(130, 13)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "Azioni variabili sfavorevoli:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 134)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(125, 13)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "Azioni variabili favorevoli:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 108)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(213, 13)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Azioni permanenti non strutturali sfavorevoli:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 82)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(208, 13)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "Azioni permanenti non strutturali favorevoli:"
        '
        'c_cas_azi_usa
        '
        Me.c_cas_azi_usa.AutoSize = True
        Me.c_cas_azi_usa.Location = New System.Drawing.Point(9, 6)
        Me.c_cas_azi_usa.Name = "c_cas_azi_usa"
        Me.c_cas_azi_usa.Size = New System.Drawing.Size(197, 17)
        Me.c_cas_azi_usa.TabIndex = 21
        Me.c_cas_azi_usa.Text = "Utilizza questo insieme di coefficienti"
        Me.c_cas_azi_usa.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(192, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Azioni permanenti strutturali sfavorevoli:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(187, 13)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Azioni permanenti strutturali favorevoli:"
        '
        'c_tabcas3_ter
        '
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_gfi)
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_ggam)
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_gcoe)
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_gqu)
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_gsu)
        Me.c_tabcas3_ter.Controls.Add(Me.c_cas_ter_usa)
        Me.c_tabcas3_ter.Controls.Add(Me.Label5)
        Me.c_tabcas3_ter.Controls.Add(Me.Label1)
        Me.c_tabcas3_ter.Controls.Add(Me.Label4)
        Me.c_tabcas3_ter.Controls.Add(Me.Label2)
        Me.c_tabcas3_ter.Controls.Add(Me.Label3)
        Me.c_tabcas3_ter.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcas3_ter.Name = "c_tabcas3_ter"
        Me.c_tabcas3_ter.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabcas3_ter.Size = New System.Drawing.Size(301, 184)
        Me.c_tabcas3_ter.TabIndex = 0
        Me.c_tabcas3_ter.Text = "Caratteristiche"
        Me.c_tabcas3_ter.UseVisualStyleBackColor = True
        '
        'c_cas_ter_gfi
        '
        Me.c_cas_ter_gfi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_ter_gfi.DecimalPlaces = 2
        Me.c_cas_ter_gfi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_ter_gfi.Location = New System.Drawing.Point(235, 28)
        Me.c_cas_ter_gfi.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_ter_gfi.Name = "c_cas_ter_gfi"
        Me.c_cas_ter_gfi.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_ter_gfi.TabIndex = 0
        '
        'c_cas_ter_ggam
        '
        Me.c_cas_ter_ggam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_ter_ggam.DecimalPlaces = 2
        Me.c_cas_ter_ggam.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_ter_ggam.Location = New System.Drawing.Point(235, 132)
        Me.c_cas_ter_ggam.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_ter_ggam.Name = "c_cas_ter_ggam"
        Me.c_cas_ter_ggam.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_ter_ggam.TabIndex = 8
        '
        'c_cas_ter_gcoe
        '
        Me.c_cas_ter_gcoe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_ter_gcoe.DecimalPlaces = 2
        Me.c_cas_ter_gcoe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_ter_gcoe.Location = New System.Drawing.Point(235, 54)
        Me.c_cas_ter_gcoe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_ter_gcoe.Name = "c_cas_ter_gcoe"
        Me.c_cas_ter_gcoe.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_ter_gcoe.TabIndex = 2
        '
        'c_cas_ter_gqu
        '
        Me.c_cas_ter_gqu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_ter_gqu.DecimalPlaces = 2
        Me.c_cas_ter_gqu.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_ter_gqu.Location = New System.Drawing.Point(235, 106)
        Me.c_cas_ter_gqu.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_ter_gqu.Name = "c_cas_ter_gqu"
        Me.c_cas_ter_gqu.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_ter_gqu.TabIndex = 6
        '
        'c_cas_ter_gsu
        '
        Me.c_cas_ter_gsu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_ter_gsu.DecimalPlaces = 2
        Me.c_cas_ter_gsu.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_ter_gsu.Location = New System.Drawing.Point(235, 80)
        Me.c_cas_ter_gsu.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_ter_gsu.Name = "c_cas_ter_gsu"
        Me.c_cas_ter_gsu.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_ter_gsu.TabIndex = 4
        '
        'c_cas_ter_usa
        '
        Me.c_cas_ter_usa.AutoSize = True
        Me.c_cas_ter_usa.Location = New System.Drawing.Point(9, 6)
        Me.c_cas_ter_usa.Name = "c_cas_ter_usa"
        Me.c_cas_ter_usa.Size = New System.Drawing.Size(197, 17)
        Me.c_cas_ter_usa.TabIndex = 10
        Me.c_cas_ter_usa.Text = "Utilizza questo insieme di coefficienti"
        Me.c_cas_ter_usa.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Peso di volume (gamma gamma)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Angolo di res. al taglio (gamma fi)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Res. a compressione mono. (gamma qu)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Coesione efficace (gamma c')"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Res. al taglio non drenata (gamma su)"
        '
        'c_tabcas3_fon
        '
        Me.c_tabcas3_fon.Controls.Add(Me.c_cas_fon_grv)
        Me.c_tabcas3_fon.Controls.Add(Me.c_cas_fon_grh)
        Me.c_tabcas3_fon.Controls.Add(Me.c_cas_fon_gre)
        Me.c_tabcas3_fon.Controls.Add(Me.c_cas_fon_usa)
        Me.c_tabcas3_fon.Controls.Add(Me.Label8)
        Me.c_tabcas3_fon.Controls.Add(Me.Label6)
        Me.c_tabcas3_fon.Controls.Add(Me.Label7)
        Me.c_tabcas3_fon.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcas3_fon.Name = "c_tabcas3_fon"
        Me.c_tabcas3_fon.Size = New System.Drawing.Size(301, 184)
        Me.c_tabcas3_fon.TabIndex = 2
        Me.c_tabcas3_fon.Text = "Portate"
        Me.c_tabcas3_fon.UseVisualStyleBackColor = True
        '
        'c_cas_fon_grv
        '
        Me.c_cas_fon_grv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_fon_grv.DecimalPlaces = 2
        Me.c_cas_fon_grv.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_fon_grv.Location = New System.Drawing.Point(238, 28)
        Me.c_cas_fon_grv.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_fon_grv.Name = "c_cas_fon_grv"
        Me.c_cas_fon_grv.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_fon_grv.TabIndex = 13
        '
        'c_cas_fon_grh
        '
        Me.c_cas_fon_grh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_fon_grh.DecimalPlaces = 2
        Me.c_cas_fon_grh.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_fon_grh.Location = New System.Drawing.Point(238, 54)
        Me.c_cas_fon_grh.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_fon_grh.Name = "c_cas_fon_grh"
        Me.c_cas_fon_grh.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_fon_grh.TabIndex = 15
        '
        'c_cas_fon_gre
        '
        Me.c_cas_fon_gre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_fon_gre.DecimalPlaces = 2
        Me.c_cas_fon_gre.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_fon_gre.Location = New System.Drawing.Point(238, 80)
        Me.c_cas_fon_gre.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_fon_gre.Name = "c_cas_fon_gre"
        Me.c_cas_fon_gre.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_fon_gre.TabIndex = 17
        '
        'c_cas_fon_usa
        '
        Me.c_cas_fon_usa.AutoSize = True
        Me.c_cas_fon_usa.Location = New System.Drawing.Point(9, 6)
        Me.c_cas_fon_usa.Name = "c_cas_fon_usa"
        Me.c_cas_fon_usa.Size = New System.Drawing.Size(197, 17)
        Me.c_cas_fon_usa.TabIndex = 12
        Me.c_cas_fon_usa.Text = "Utilizza questo insieme di coefficienti"
        Me.c_cas_fon_usa.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(151, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Capacità portante (gamma Rv)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(158, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Resistenza passiva (gamma Re)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Scorrimento (gamma Rh)"
        '
        'c_tabcas3_equ
        '
        Me.c_tabcas3_equ.Controls.Add(Me.c_cas_equ_equ)
        Me.c_tabcas3_equ.Controls.Add(Me.c_cas_equ_upl)
        Me.c_tabcas3_equ.Controls.Add(Me.c_cas_equ_usa)
        Me.c_tabcas3_equ.Controls.Add(Me.Label51)
        Me.c_tabcas3_equ.Controls.Add(Me.Label52)
        Me.c_tabcas3_equ.Location = New System.Drawing.Point(4, 22)
        Me.c_tabcas3_equ.Name = "c_tabcas3_equ"
        Me.c_tabcas3_equ.Size = New System.Drawing.Size(301, 184)
        Me.c_tabcas3_equ.TabIndex = 4
        Me.c_tabcas3_equ.Text = "Equilibrio"
        Me.c_tabcas3_equ.UseVisualStyleBackColor = True
        '
        'c_cas_equ_equ
        '
        Me.c_cas_equ_equ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_equ_equ.DecimalPlaces = 2
        Me.c_cas_equ_equ.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_equ_equ.Location = New System.Drawing.Point(238, 28)
        Me.c_cas_equ_equ.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_equ_equ.Name = "c_cas_equ_equ"
        Me.c_cas_equ_equ.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_equ_equ.TabIndex = 18
        '
        'c_cas_equ_upl
        '
        Me.c_cas_equ_upl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas_equ_upl.DecimalPlaces = 2
        Me.c_cas_equ_upl.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_cas_equ_upl.Location = New System.Drawing.Point(238, 54)
        Me.c_cas_equ_upl.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_cas_equ_upl.Name = "c_cas_equ_upl"
        Me.c_cas_equ_upl.Size = New System.Drawing.Size(60, 20)
        Me.c_cas_equ_upl.TabIndex = 20
        '
        'c_cas_equ_usa
        '
        Me.c_cas_equ_usa.AutoSize = True
        Me.c_cas_equ_usa.Location = New System.Drawing.Point(9, 6)
        Me.c_cas_equ_usa.Name = "c_cas_equ_usa"
        Me.c_cas_equ_usa.Size = New System.Drawing.Size(197, 17)
        Me.c_cas_equ_usa.TabIndex = 17
        Me.c_cas_equ_usa.Text = "Utilizza questo insieme di coefficienti"
        Me.c_cas_equ_usa.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(6, 30)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(69, 13)
        Me.Label51.TabIndex = 19
        Me.Label51.Text = "Ribaltamento"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(6, 56)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(71, 13)
        Me.Label52.TabIndex = 21
        Me.Label52.Text = "Sollevamento"
        '
        'c_tabctr_cal
        '
        Me.c_tabctr_cal.Controls.Add(Me.c_colcal)
        Me.c_tabctr_cal.Location = New System.Drawing.Point(4, 22)
        Me.c_tabctr_cal.Name = "c_tabctr_cal"
        Me.c_tabctr_cal.Size = New System.Drawing.Size(336, 611)
        Me.c_tabctr_cal.TabIndex = 3
        Me.c_tabctr_cal.Text = "Opzioni Calcolo"
        Me.c_tabctr_cal.UseVisualStyleBackColor = True
        '
        'c_colcal
        '
        Me.c_colcal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_colcal.AutoSize = True
        Me.c_colcal.Controls.Add(Me.c_tencal0)
        Me.c_colcal.Controls.Add(Me.c_tencal1)
        Me.c_colcal.Controls.Add(Me.c_tencal2)
        Me.c_colcal.Location = New System.Drawing.Point(3, 3)
        Me.c_colcal.Name = "c_colcal"
        Me.c_colcal.Size = New System.Drawing.Size(330, 614)
        Me.c_colcal.TabIndex = 6
        '
        'c_tencal0
        '
        Me.c_tencal0.Controls.Add(Me.c_pancal0)
        Me.c_tencal0.Location = New System.Drawing.Point(3, 3)
        Me.c_tencal0.Name = "c_tencal0"
        Me.c_tencal0.PanImmagine = Nothing
        Me.c_tencal0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencal0.PanTitolo = "Opzioni di calcolo generali"
        Me.c_tencal0.Size = New System.Drawing.Size(324, 99)
        Me.c_tencal0.TabIndex = 2
        '
        'c_pancal0
        '
        Me.c_pancal0.Controls.Add(Me.c_cal_inctery)
        Me.c_pancal0.Controls.Add(Me.Label50)
        Me.c_pancal0.Controls.Add(Me.c_cal_cp_trsl)
        Me.c_pancal0.Controls.Add(Me.c_cal_incterx)
        Me.c_pancal0.Controls.Add(Me.Label37)
        Me.c_pancal0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancal0.Location = New System.Drawing.Point(0, 20)
        Me.c_pancal0.Name = "c_pancal0"
        Me.c_pancal0.Size = New System.Drawing.Size(324, 79)
        Me.c_pancal0.TabIndex = 0
        '
        'c_cal_inctery
        '
        Me.c_cal_inctery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_inctery.Location = New System.Drawing.Point(242, 29)
        Me.c_cal_inctery.Name = "c_cal_inctery"
        Me.c_cal_inctery.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.AngoloPiano, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_inctery.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_inctery.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_inctery.TabIndex = 31
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(3, 33)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(211, 13)
        Me.Label50.TabIndex = 32
        Me.Label50.Text = "Piano campagna inclinato (pendio), asse Y:"
        '
        'c_cal_cp_trsl
        '
        Me.c_cal_cp_trsl.AutoSize = True
        Me.c_cal_cp_trsl.Location = New System.Drawing.Point(6, 55)
        Me.c_cal_cp_trsl.Name = "c_cal_cp_trsl"
        Me.c_cal_cp_trsl.Size = New System.Drawing.Size(270, 17)
        Me.c_cal_cp_trsl.TabIndex = 30
        Me.c_cal_cp_trsl.Text = "Azzera il sovraccarico laterale per capacità portante"
        Me.c_cal_cp_trsl.UseVisualStyleBackColor = True
        '
        'c_cal_incterx
        '
        Me.c_cal_incterx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_incterx.Location = New System.Drawing.Point(242, 3)
        Me.c_cal_incterx.Name = "c_cal_incterx"
        Me.c_cal_incterx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.AngoloPiano, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_incterx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_incterx.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_incterx.TabIndex = 28
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(3, 7)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(211, 13)
        Me.Label37.TabIndex = 29
        Me.Label37.Text = "Piano campagna inclinato (pendio), asse X:"
        '
        'c_tencal1
        '
        Me.c_tencal1.Controls.Add(Me.c_pancal1)
        Me.c_tencal1.Location = New System.Drawing.Point(3, 108)
        Me.c_tencal1.Name = "c_tencal1"
        Me.c_tencal1.PanImmagine = Nothing
        Me.c_tencal1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencal1.PanTitolo = "Fattori di capacità portante (verifiche drenate)"
        Me.c_tencal1.Size = New System.Drawing.Size(324, 294)
        Me.c_tencal1.TabIndex = 3
        '
        'c_pancal1
        '
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcroc)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcmey)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcbrv)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcsis)
        Me.c_pancal1.Controls.Add(Me.Label36)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mciter)
        Me.c_pancal1.Controls.Add(Me.Label35)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcifon)
        Me.c_pancal1.Controls.Add(Me.Label34)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcicar)
        Me.c_pancal1.Controls.Add(Me.Label33)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcapprof)
        Me.c_pancal1.Controls.Add(Me.Label32)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcforma)
        Me.c_pancal1.Controls.Add(Me.Label31)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcng)
        Me.c_pancal1.Controls.Add(Me.Label30)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcnc)
        Me.c_pancal1.Controls.Add(Me.Label29)
        Me.c_pancal1.Controls.Add(Me.c_cal_cpd_mcnq)
        Me.c_pancal1.Controls.Add(Me.Label28)
        Me.c_pancal1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancal1.Location = New System.Drawing.Point(0, 20)
        Me.c_pancal1.Name = "c_pancal1"
        Me.c_pancal1.Size = New System.Drawing.Size(324, 274)
        Me.c_pancal1.TabIndex = 0
        '
        'c_cal_cpd_mcroc
        '
        Me.c_cal_cpd_mcroc.Image = CType(resources.GetObject("c_cal_cpd_mcroc.Image"), System.Drawing.Image)
        Me.c_cal_cpd_mcroc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cal_cpd_mcroc.Location = New System.Drawing.Point(215, 248)
        Me.c_cal_cpd_mcroc.Name = "c_cal_cpd_mcroc"
        Me.c_cal_cpd_mcroc.Size = New System.Drawing.Size(79, 23)
        Me.c_cal_cpd_mcroc.TabIndex = 20
        Me.c_cal_cpd_mcroc.Text = "    Roccia"
        Me.c_cal_cpd_mcroc.UseVisualStyleBackColor = True
        '
        'c_cal_cpd_mcmey
        '
        Me.c_cal_cpd_mcmey.Image = CType(resources.GetObject("c_cal_cpd_mcmey.Image"), System.Drawing.Image)
        Me.c_cal_cpd_mcmey.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cal_cpd_mcmey.Location = New System.Drawing.Point(123, 248)
        Me.c_cal_cpd_mcmey.Name = "c_cal_cpd_mcmey"
        Me.c_cal_cpd_mcmey.Size = New System.Drawing.Size(86, 23)
        Me.c_cal_cpd_mcmey.TabIndex = 19
        Me.c_cal_cpd_mcmey.Text = "    Meyerhof"
        Me.c_cal_cpd_mcmey.UseVisualStyleBackColor = True
        '
        'c_cal_cpd_mcbrv
        '
        Me.c_cal_cpd_mcbrv.Image = CType(resources.GetObject("c_cal_cpd_mcbrv.Image"), System.Drawing.Image)
        Me.c_cal_cpd_mcbrv.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cal_cpd_mcbrv.Location = New System.Drawing.Point(6, 248)
        Me.c_cal_cpd_mcbrv.Name = "c_cal_cpd_mcbrv"
        Me.c_cal_cpd_mcbrv.Size = New System.Drawing.Size(111, 23)
        Me.c_cal_cpd_mcbrv.TabIndex = 18
        Me.c_cal_cpd_mcbrv.Text = "    Hansen Vesic"
        Me.c_cal_cpd_mcbrv.UseVisualStyleBackColor = True
        '
        'c_cal_cpd_mcsis
        '
        Me.c_cal_cpd_mcsis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcsis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcsis.FormattingEnabled = True
        Me.c_cal_cpd_mcsis.Location = New System.Drawing.Point(111, 221)
        Me.c_cal_cpd_mcsis.Name = "c_cal_cpd_mcsis"
        Me.c_cal_cpd_mcsis.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mcsis.TabIndex = 17
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 224)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(36, 13)
        Me.Label36.TabIndex = 16
        Me.Label36.Text = "sisma:"
        '
        'c_cal_cpd_mciter
        '
        Me.c_cal_cpd_mciter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mciter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mciter.FormattingEnabled = True
        Me.c_cal_cpd_mciter.Location = New System.Drawing.Point(111, 194)
        Me.c_cal_cpd_mciter.Name = "c_cal_cpd_mciter"
        Me.c_cal_cpd_mciter.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mciter.TabIndex = 15
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(3, 197)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(73, 13)
        Me.Label35.TabIndex = 14
        Me.Label35.Text = "inclin. terreno:"
        '
        'c_cal_cpd_mcifon
        '
        Me.c_cal_cpd_mcifon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcifon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcifon.FormattingEnabled = True
        Me.c_cal_cpd_mcifon.Location = New System.Drawing.Point(111, 167)
        Me.c_cal_cpd_mcifon.Name = "c_cal_cpd_mcifon"
        Me.c_cal_cpd_mcifon.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mcifon.TabIndex = 13
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 170)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(92, 13)
        Me.Label34.TabIndex = 12
        Me.Label34.Text = "inclin. piano posa:"
        '
        'c_cal_cpd_mcicar
        '
        Me.c_cal_cpd_mcicar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcicar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcicar.FormattingEnabled = True
        Me.c_cal_cpd_mcicar.Location = New System.Drawing.Point(111, 140)
        Me.c_cal_cpd_mcicar.Name = "c_cal_cpd_mcicar"
        Me.c_cal_cpd_mcicar.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mcicar.TabIndex = 11
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(4, 143)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 13)
        Me.Label33.TabIndex = 10
        Me.Label33.Text = "inclin. carico:"
        '
        'c_cal_cpd_mcapprof
        '
        Me.c_cal_cpd_mcapprof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcapprof.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcapprof.FormattingEnabled = True
        Me.c_cal_cpd_mcapprof.Location = New System.Drawing.Point(111, 113)
        Me.c_cal_cpd_mcapprof.Name = "c_cal_cpd_mcapprof"
        Me.c_cal_cpd_mcapprof.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mcapprof.TabIndex = 9
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 116)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "approfondimento:"
        '
        'c_cal_cpd_mcforma
        '
        Me.c_cal_cpd_mcforma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcforma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcforma.FormattingEnabled = True
        Me.c_cal_cpd_mcforma.Location = New System.Drawing.Point(111, 86)
        Me.c_cal_cpd_mcforma.Name = "c_cal_cpd_mcforma"
        Me.c_cal_cpd_mcforma.Size = New System.Drawing.Size(210, 21)
        Me.c_cal_cpd_mcforma.TabIndex = 7
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 89)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 13)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "forma:"
        '
        'c_cal_cpd_mcng
        '
        Me.c_cal_cpd_mcng.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcng.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcng.FormattingEnabled = True
        Me.c_cal_cpd_mcng.Location = New System.Drawing.Point(48, 59)
        Me.c_cal_cpd_mcng.Name = "c_cal_cpd_mcng"
        Me.c_cal_cpd_mcng.Size = New System.Drawing.Size(273, 21)
        Me.c_cal_cpd_mcng.TabIndex = 5
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 62)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(24, 13)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "Ng:"
        '
        'c_cal_cpd_mcnc
        '
        Me.c_cal_cpd_mcnc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcnc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcnc.FormattingEnabled = True
        Me.c_cal_cpd_mcnc.Location = New System.Drawing.Point(48, 32)
        Me.c_cal_cpd_mcnc.Name = "c_cal_cpd_mcnc"
        Me.c_cal_cpd_mcnc.Size = New System.Drawing.Size(273, 21)
        Me.c_cal_cpd_mcnc.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(3, 35)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(24, 13)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "Nc:"
        '
        'c_cal_cpd_mcnq
        '
        Me.c_cal_cpd_mcnq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_cpd_mcnq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cal_cpd_mcnq.FormattingEnabled = True
        Me.c_cal_cpd_mcnq.Location = New System.Drawing.Point(48, 5)
        Me.c_cal_cpd_mcnq.Name = "c_cal_cpd_mcnq"
        Me.c_cal_cpd_mcnq.Size = New System.Drawing.Size(273, 21)
        Me.c_cal_cpd_mcnq.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(24, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Nq:"
        '
        'c_tencal2
        '
        Me.c_tencal2.Controls.Add(Me.c_pancal2)
        Me.c_tencal2.Location = New System.Drawing.Point(3, 408)
        Me.c_tencal2.Name = "c_tencal2"
        Me.c_tencal2.PanImmagine = Nothing
        Me.c_tencal2.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencal2.PanTitolo = "Resistenza a scorrimento (drenate e non drenate)"
        Me.c_tencal2.Size = New System.Drawing.Size(324, 203)
        Me.c_tencal2.TabIndex = 4
        '
        'c_pancal2
        '
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_kpp)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_kap)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_kpdf)
        Me.c_pancal2.Controls.Add(Me.Label47)
        Me.c_pancal2.Controls.Add(Me.Label46)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_kadf)
        Me.c_pancal2.Controls.Add(Me.Label45)
        Me.c_pancal2.Controls.Add(Me.Label44)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_baas)
        Me.c_pancal2.Controls.Add(Me.Label43)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_baac)
        Me.c_pancal2.Controls.Add(Me.Label40)
        Me.c_pancal2.Controls.Add(Me.c_cal_rs_badf)
        Me.c_pancal2.Controls.Add(Me.Label38)
        Me.c_pancal2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancal2.Location = New System.Drawing.Point(0, 20)
        Me.c_pancal2.Name = "c_pancal2"
        Me.c_pancal2.Size = New System.Drawing.Size(324, 183)
        Me.c_pancal2.TabIndex = 0
        '
        'c_cal_rs_kpp
        '
        Me.c_cal_rs_kpp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_kpp.Location = New System.Drawing.Point(242, 133)
        Me.c_cal_rs_kpp.Name = "c_cal_rs_kpp"
        Me.c_cal_rs_kpp.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_kpp.TabIndex = 43
        '
        'c_cal_rs_kap
        '
        Me.c_cal_rs_kap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_kap.Location = New System.Drawing.Point(242, 81)
        Me.c_cal_rs_kap.Name = "c_cal_rs_kap"
        Me.c_cal_rs_kap.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_kap.TabIndex = 42
        '
        'c_cal_rs_kpdf
        '
        Me.c_cal_rs_kpdf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_kpdf.Location = New System.Drawing.Point(242, 159)
        Me.c_cal_rs_kpdf.Name = "c_cal_rs_kpdf"
        Me.c_cal_rs_kpdf.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_rs_kpdf.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_rs_kpdf.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_kpdf.TabIndex = 40
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(3, 163)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(180, 13)
        Me.Label47.TabIndex = 41
        Me.Label47.Text = "Pareti: rapporto attrito delta/fi per kp:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(3, 137)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(159, 13)
        Me.Label46.TabIndex = 39
        Me.Label46.Text = "Pareti: % spinta passiva attivata:"
        '
        'c_cal_rs_kadf
        '
        Me.c_cal_rs_kadf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_kadf.Location = New System.Drawing.Point(242, 107)
        Me.c_cal_rs_kadf.Name = "c_cal_rs_kadf"
        Me.c_cal_rs_kadf.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_rs_kadf.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_rs_kadf.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_kadf.TabIndex = 36
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(3, 111)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(180, 13)
        Me.Label45.TabIndex = 37
        Me.Label45.Text = "Pareti: rapporto attrito delta/fi per ka:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(3, 85)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(149, 13)
        Me.Label44.TabIndex = 35
        Me.Label44.Text = "Pareti: % spinta attiva attivata:"
        '
        'c_cal_rs_baas
        '
        Me.c_cal_rs_baas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_baas.Location = New System.Drawing.Point(242, 55)
        Me.c_cal_rs_baas.Name = "c_cal_rs_baas"
        Me.c_cal_rs_baas.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_rs_baas.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_rs_baas.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_baas.TabIndex = 32
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(3, 59)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(142, 13)
        Me.Label43.TabIndex = 33
        Me.Label43.Text = "Base: rapporto aderenza/su:"
        '
        'c_cal_rs_baac
        '
        Me.c_cal_rs_baac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_baac.Location = New System.Drawing.Point(242, 29)
        Me.c_cal_rs_baac.Name = "c_cal_rs_baac"
        Me.c_cal_rs_baac.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_rs_baac.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_rs_baac.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_baac.TabIndex = 30
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(3, 33)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(139, 13)
        Me.Label40.TabIndex = 31
        Me.Label40.Text = "Base: rapporto aderenza/c':"
        '
        'c_cal_rs_badf
        '
        Me.c_cal_rs_badf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cal_rs_badf.Location = New System.Drawing.Point(242, 3)
        Me.c_cal_rs_badf.Name = "c_cal_rs_badf"
        Me.c_cal_rs_badf.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cal_rs_badf.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_cal_rs_badf.Size = New System.Drawing.Size(79, 20)
        Me.c_cal_rs_badf.TabIndex = 28
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 7)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(144, 13)
        Me.Label38.TabIndex = 29
        Me.Label38.Text = "Base: rapporto attrito delta/fi:"
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_menu_file, Me.c_menu_mod, Me.c_menu_imp, Me.c_menu_info})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(1058, 24)
        Me.c_menu.TabIndex = 1
        Me.c_menu.Text = "MenuStrip1"
        '
        'c_menu_file
        '
        Me.c_menu_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_menu_file_nuovo, Me.c_menu_file_apri, Me.c_menu_sep0, Me.c_menu_file_salva, Me.c_menu_file_salva_cn, Me.c_menu_sep1, Me.c_menu_file_crearel, Me.c_menu_file_stampa, Me.c_menu_file_antestam, Me.c_menu_sep2, Me.c_menu_file_impdol, Me.c_menu_file_aggdol, Me.c_menu_file_saltut, Me.ToolStripSeparator6, Me.c_menu_file_esci})
        Me.c_menu_file.Name = "c_menu_file"
        Me.c_menu_file.Size = New System.Drawing.Size(37, 20)
        Me.c_menu_file.Text = "&File"
        '
        'c_menu_file_nuovo
        '
        Me.c_menu_file_nuovo.Image = CType(resources.GetObject("c_menu_file_nuovo.Image"), System.Drawing.Image)
        Me.c_menu_file_nuovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_file_nuovo.Name = "c_menu_file_nuovo"
        Me.c_menu_file_nuovo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.c_menu_file_nuovo.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_nuovo.Text = "&Nuovo"
        '
        'c_menu_file_apri
        '
        Me.c_menu_file_apri.Image = CType(resources.GetObject("c_menu_file_apri.Image"), System.Drawing.Image)
        Me.c_menu_file_apri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_file_apri.Name = "c_menu_file_apri"
        Me.c_menu_file_apri.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.c_menu_file_apri.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_apri.Text = "&Apri"
        '
        'c_menu_sep0
        '
        Me.c_menu_sep0.Name = "c_menu_sep0"
        Me.c_menu_sep0.Size = New System.Drawing.Size(195, 6)
        '
        'c_menu_file_salva
        '
        Me.c_menu_file_salva.Image = CType(resources.GetObject("c_menu_file_salva.Image"), System.Drawing.Image)
        Me.c_menu_file_salva.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_file_salva.Name = "c_menu_file_salva"
        Me.c_menu_file_salva.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.c_menu_file_salva.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_salva.Text = "&Salva"
        '
        'c_menu_file_salva_cn
        '
        Me.c_menu_file_salva_cn.Name = "c_menu_file_salva_cn"
        Me.c_menu_file_salva_cn.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_salva_cn.Text = "Salva &con nome"
        '
        'c_menu_sep1
        '
        Me.c_menu_sep1.Name = "c_menu_sep1"
        Me.c_menu_sep1.Size = New System.Drawing.Size(195, 6)
        '
        'c_menu_file_crearel
        '
        Me.c_menu_file_crearel.Image = CType(resources.GetObject("c_menu_file_crearel.Image"), System.Drawing.Image)
        Me.c_menu_file_crearel.Name = "c_menu_file_crearel"
        Me.c_menu_file_crearel.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_crearel.Text = "Crea relazione"
        '
        'c_menu_file_stampa
        '
        Me.c_menu_file_stampa.Image = CType(resources.GetObject("c_menu_file_stampa.Image"), System.Drawing.Image)
        Me.c_menu_file_stampa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_file_stampa.Name = "c_menu_file_stampa"
        Me.c_menu_file_stampa.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.c_menu_file_stampa.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_stampa.Text = "&Stampa"
        '
        'c_menu_file_antestam
        '
        Me.c_menu_file_antestam.Image = CType(resources.GetObject("c_menu_file_antestam.Image"), System.Drawing.Image)
        Me.c_menu_file_antestam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_file_antestam.Name = "c_menu_file_antestam"
        Me.c_menu_file_antestam.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_antestam.Text = "&Anteprima di stampa"
        '
        'c_menu_sep2
        '
        Me.c_menu_sep2.Name = "c_menu_sep2"
        Me.c_menu_sep2.Size = New System.Drawing.Size(195, 6)
        '
        'c_menu_file_impdol
        '
        Me.c_menu_file_impdol.Image = CType(resources.GetObject("c_menu_file_impdol.Image"), System.Drawing.Image)
        Me.c_menu_file_impdol.Name = "c_menu_file_impdol"
        Me.c_menu_file_impdol.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_impdol.Text = "Importa da PrineraWin"
        '
        'c_menu_file_aggdol
        '
        Me.c_menu_file_aggdol.Image = CType(resources.GetObject("c_menu_file_aggdol.Image"), System.Drawing.Image)
        Me.c_menu_file_aggdol.Name = "c_menu_file_aggdol"
        Me.c_menu_file_aggdol.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_aggdol.Text = "Aggiorna sollecitazioni"
        '
        'c_menu_file_saltut
        '
        Me.c_menu_file_saltut.Image = CType(resources.GetObject("c_menu_file_saltut.Image"), System.Drawing.Image)
        Me.c_menu_file_saltut.Name = "c_menu_file_saltut"
        Me.c_menu_file_saltut.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_saltut.Text = "Salva tutto"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(195, 6)
        '
        'c_menu_file_esci
        '
        Me.c_menu_file_esci.Name = "c_menu_file_esci"
        Me.c_menu_file_esci.Size = New System.Drawing.Size(198, 22)
        Me.c_menu_file_esci.Text = "&Esci"
        '
        'c_menu_mod
        '
        Me.c_menu_mod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_menu_mod_copiamod, Me.c_menu_mod_incollamod, Me.ToolStripSeparator5, Me.c_menu_mod_cas_wiz, Me.ModificaCasiDiCalcoloToolStripMenuItem})
        Me.c_menu_mod.Name = "c_menu_mod"
        Me.c_menu_mod.Size = New System.Drawing.Size(66, 20)
        Me.c_menu_mod.Text = "&Modifica"
        '
        'c_menu_mod_copiamod
        '
        Me.c_menu_mod_copiamod.Image = CType(resources.GetObject("c_menu_mod_copiamod.Image"), System.Drawing.Image)
        Me.c_menu_mod_copiamod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_mod_copiamod.Name = "c_menu_mod_copiamod"
        Me.c_menu_mod_copiamod.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.c_menu_mod_copiamod.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_mod_copiamod.Text = "&Copia"
        '
        'c_menu_mod_incollamod
        '
        Me.c_menu_mod_incollamod.Image = CType(resources.GetObject("c_menu_mod_incollamod.Image"), System.Drawing.Image)
        Me.c_menu_mod_incollamod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_menu_mod_incollamod.Name = "c_menu_mod_incollamod"
        Me.c_menu_mod_incollamod.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.c_menu_mod_incollamod.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_mod_incollamod.Text = "&Incolla"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(204, 6)
        '
        'c_menu_mod_cas_wiz
        '
        Me.c_menu_mod_cas_wiz.Image = CType(resources.GetObject("c_menu_mod_cas_wiz.Image"), System.Drawing.Image)
        Me.c_menu_mod_cas_wiz.Name = "c_menu_mod_cas_wiz"
        Me.c_menu_mod_cas_wiz.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_mod_cas_wiz.Text = "Proponi ca&si di calcolo..."
        '
        'ModificaCasiDiCalcoloToolStripMenuItem
        '
        Me.ModificaCasiDiCalcoloToolStripMenuItem.Image = CType(resources.GetObject("ModificaCasiDiCalcoloToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ModificaCasiDiCalcoloToolStripMenuItem.Name = "ModificaCasiDiCalcoloToolStripMenuItem"
        Me.ModificaCasiDiCalcoloToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ModificaCasiDiCalcoloToolStripMenuItem.Text = "Modifica casi di calcolo..."
        '
        'c_menu_imp
        '
        Me.c_menu_imp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_menu_imp_cmdanntut, Me.c_menu_imp_cmdannult, Me.ToolStripSeparator4, Me.c_menu_imp_person, Me.c_menu_imp_opzioni, Me.c_menu_imp_opzrel, Me.c_menu_imp_opzdol3d})
        Me.c_menu_imp.Name = "c_menu_imp"
        Me.c_menu_imp.Size = New System.Drawing.Size(71, 20)
        Me.c_menu_imp.Text = "&Strumenti"
        '
        'c_menu_imp_cmdanntut
        '
        Me.c_menu_imp_cmdanntut.Image = CType(resources.GetObject("c_menu_imp_cmdanntut.Image"), System.Drawing.Image)
        Me.c_menu_imp_cmdanntut.Name = "c_menu_imp_cmdanntut"
        Me.c_menu_imp_cmdanntut.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_cmdanntut.Text = "Interrompi tutti"
        '
        'c_menu_imp_cmdannult
        '
        Me.c_menu_imp_cmdannult.Image = CType(resources.GetObject("c_menu_imp_cmdannult.Image"), System.Drawing.Image)
        Me.c_menu_imp_cmdannult.Name = "c_menu_imp_cmdannult"
        Me.c_menu_imp_cmdannult.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_cmdannult.Text = "Interrompi ultimo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(165, 6)
        '
        'c_menu_imp_person
        '
        Me.c_menu_imp_person.Enabled = False
        Me.c_menu_imp_person.Name = "c_menu_imp_person"
        Me.c_menu_imp_person.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_person.Text = "&Personalizza"
        '
        'c_menu_imp_opzioni
        '
        Me.c_menu_imp_opzioni.Name = "c_menu_imp_opzioni"
        Me.c_menu_imp_opzioni.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_opzioni.Text = "&Opzioni"
        '
        'c_menu_imp_opzrel
        '
        Me.c_menu_imp_opzrel.Image = CType(resources.GetObject("c_menu_imp_opzrel.Image"), System.Drawing.Image)
        Me.c_menu_imp_opzrel.Name = "c_menu_imp_opzrel"
        Me.c_menu_imp_opzrel.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_opzrel.Text = "Opzioni &relazione"
        '
        'c_menu_imp_opzdol3d
        '
        Me.c_menu_imp_opzdol3d.Image = CType(resources.GetObject("c_menu_imp_opzdol3d.Image"), System.Drawing.Image)
        Me.c_menu_imp_opzdol3d.Name = "c_menu_imp_opzdol3d"
        Me.c_menu_imp_opzdol3d.Size = New System.Drawing.Size(168, 22)
        Me.c_menu_imp_opzdol3d.Text = "Opzioni &Prinera"
        '
        'c_menu_info
        '
        Me.c_menu_info.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_menu_info_manu, Me.c_menu_sep3, Me.c_menu_info_ifas, Me.c_menu_info_cont})
        Me.c_menu_info.Name = "c_menu_info"
        Me.c_menu_info.Size = New System.Drawing.Size(24, 20)
        Me.c_menu_info.Text = "&?"
        '
        'c_menu_info_manu
        '
        Me.c_menu_info_manu.Image = CType(resources.GetObject("c_menu_info_manu.Image"), System.Drawing.Image)
        Me.c_menu_info_manu.Name = "c_menu_info_manu"
        Me.c_menu_info_manu.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_info_manu.Text = "&Manuale"
        '
        'c_menu_sep3
        '
        Me.c_menu_sep3.Name = "c_menu_sep3"
        Me.c_menu_sep3.Size = New System.Drawing.Size(204, 6)
        '
        'c_menu_info_ifas
        '
        Me.c_menu_info_ifas.Image = CType(resources.GetObject("c_menu_info_ifas.Image"), System.Drawing.Image)
        Me.c_menu_info_ifas.Name = "c_menu_info_ifas"
        Me.c_menu_info_ifas.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_info_ifas.Text = "Invio File per &Assistenza..."
        '
        'c_menu_info_cont
        '
        Me.c_menu_info_cont.Name = "c_menu_info_cont"
        Me.c_menu_info_cont.Size = New System.Drawing.Size(207, 22)
        Me.c_menu_info_cont.Text = "&Informazioni su..."
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_nuovo, Me.c_tool_apri, Me.c_tool_salva, Me.c_tool_stampa, Me.c_tool_sep0, Me.c_tool_copia, Me.c_tool_incolla, Me.c_tool_sep1, Me.c_tool_info, Me.c_tool_sep2, Me.c_tool_cd_lab, Me.c_tool_cd_cmb, Me.c_tool_sep3, Me.c_tool_inp_lab, Me.c_tool_inp_txt})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(1049, 25)
        Me.c_tool.TabIndex = 2
        '
        'c_tool_nuovo
        '
        Me.c_tool_nuovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_nuovo.Image = CType(resources.GetObject("c_tool_nuovo.Image"), System.Drawing.Image)
        Me.c_tool_nuovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_nuovo.Name = "c_tool_nuovo"
        Me.c_tool_nuovo.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_nuovo.Text = "&Nuovo"
        '
        'c_tool_apri
        '
        Me.c_tool_apri.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_apri.Image = CType(resources.GetObject("c_tool_apri.Image"), System.Drawing.Image)
        Me.c_tool_apri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_apri.Name = "c_tool_apri"
        Me.c_tool_apri.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_apri.Text = "&Apri"
        '
        'c_tool_salva
        '
        Me.c_tool_salva.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_salva.Image = CType(resources.GetObject("c_tool_salva.Image"), System.Drawing.Image)
        Me.c_tool_salva.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_salva.Name = "c_tool_salva"
        Me.c_tool_salva.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_salva.Text = "&Salva"
        '
        'c_tool_stampa
        '
        Me.c_tool_stampa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_stampa.Image = CType(resources.GetObject("c_tool_stampa.Image"), System.Drawing.Image)
        Me.c_tool_stampa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_stampa.Name = "c_tool_stampa"
        Me.c_tool_stampa.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_stampa.Text = "&Stampa"
        '
        'c_tool_sep0
        '
        Me.c_tool_sep0.Name = "c_tool_sep0"
        Me.c_tool_sep0.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_copia
        '
        Me.c_tool_copia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_copia.Image = CType(resources.GetObject("c_tool_copia.Image"), System.Drawing.Image)
        Me.c_tool_copia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_copia.Name = "c_tool_copia"
        Me.c_tool_copia.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_copia.Text = "&Copia"
        '
        'c_tool_incolla
        '
        Me.c_tool_incolla.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_incolla.Image = CType(resources.GetObject("c_tool_incolla.Image"), System.Drawing.Image)
        Me.c_tool_incolla.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_incolla.Name = "c_tool_incolla"
        Me.c_tool_incolla.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_incolla.Text = "&Incolla"
        '
        'c_tool_sep1
        '
        Me.c_tool_sep1.Name = "c_tool_sep1"
        Me.c_tool_sep1.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_info
        '
        Me.c_tool_info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_info.Image = CType(resources.GetObject("c_tool_info.Image"), System.Drawing.Image)
        Me.c_tool_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_info.Name = "c_tool_info"
        Me.c_tool_info.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_info.Text = "&?"
        '
        'c_tool_sep2
        '
        Me.c_tool_sep2.Name = "c_tool_sep2"
        Me.c_tool_sep2.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_cd_lab
        '
        Me.c_tool_cd_lab.Name = "c_tool_cd_lab"
        Me.c_tool_cd_lab.Size = New System.Drawing.Size(52, 22)
        Me.c_tool_cd_lab.Text = "Disegna:"
        '
        'c_tool_cd_cmb
        '
        Me.c_tool_cd_cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tool_cd_cmb.Name = "c_tool_cd_cmb"
        Me.c_tool_cd_cmb.Size = New System.Drawing.Size(560, 25)
        '
        'c_tool_sep3
        '
        Me.c_tool_sep3.Name = "c_tool_sep3"
        Me.c_tool_sep3.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_inp_lab
        '
        Me.c_tool_inp_lab.Name = "c_tool_inp_lab"
        Me.c_tool_inp_lab.Size = New System.Drawing.Size(136, 22)
        Me.c_tool_inp_lab.Text = "Nessun comando attivo."
        '
        'c_tool_inp_txt
        '
        Me.c_tool_inp_txt.Name = "c_tool_inp_txt"
        Me.c_tool_inp_txt.Size = New System.Drawing.Size(100, 25)
        '
        'c_aprifile
        '
        Me.c_aprifile.FileName = "OpenFileDialog1"
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'IperFondForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1058, 708)
        Me.Controls.Add(Me.c_tscont)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "IperFondForm"
        Me.Text = "mideVan"
        Me.c_tscont.BottomToolStripPanel.ResumeLayout(False)
        Me.c_tscont.BottomToolStripPanel.PerformLayout()
        Me.c_tscont.ContentPanel.ResumeLayout(False)
        Me.c_tscont.TopToolStripPanel.ResumeLayout(False)
        Me.c_tscont.TopToolStripPanel.PerformLayout()
        Me.c_tscont.ResumeLayout(False)
        Me.c_tscont.PerformLayout()
        Me.c_status.ResumeLayout(False)
        Me.c_status.PerformLayout()
        Me.c_splcont.Panel1.ResumeLayout(False)
        Me.c_splcont.Panel2.ResumeLayout(False)
        CType(Me.c_splcont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcont.ResumeLayout(False)
        Me.c_tabcad.ResumeLayout(False)
        Me.c_tabcad_cad.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_cmcad.PerformLayout()
        Me.c_tabcad_rel.ResumeLayout(False)
        Me.c_tabctr.ResumeLayout(False)
        Me.c_tabctr_fon.ResumeLayout(False)
        Me.c_tabctr_fon.PerformLayout()
        Me.c_colfon.ResumeLayout(False)
        Me.c_tenfon0.ResumeLayout(False)
        Me.c_panfon0.ResumeLayout(False)
        Me.c_panfon0.PerformLayout()
        Me.c_tenfon1.ResumeLayout(False)
        Me.c_panfon1.ResumeLayout(False)
        Me.c_panfon2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.c_tabctr_str.ResumeLayout(False)
        Me.c_tabctr_str.PerformLayout()
        Me.c_colstr.ResumeLayout(False)
        Me.c_tenstr0.ResumeLayout(False)
        Me.c_panstr0.ResumeLayout(False)
        Me.c_tenstr1.ResumeLayout(False)
        Me.c_panstr1.ResumeLayout(False)
        Me.c_tabctr_cas.ResumeLayout(False)
        Me.c_tabctr_cas.PerformLayout()
        Me.c_colcas.ResumeLayout(False)
        Me.c_tencas0.ResumeLayout(False)
        Me.c_pancas0.ResumeLayout(False)
        Me.c_tencas1.ResumeLayout(False)
        Me.c_pancas1.ResumeLayout(False)
        Me.c_pancas1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.c_tencas2.ResumeLayout(False)
        Me.c_pancas2.ResumeLayout(False)
        Me.c_pancas2.PerformLayout()
        Me.c_tencas3.ResumeLayout(False)
        Me.c_tabcas3.ResumeLayout(False)
        Me.c_tabcas3_sol.ResumeLayout(False)
        Me.c_tabcas3_sol.PerformLayout()
        CType(Me.c_cas_azi_gqifav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_azi_gqisfa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_azi_gg2fav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_azi_gg2sfa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_azi_gg1fav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_azi_gg1sfa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tabcas3_ter.ResumeLayout(False)
        Me.c_tabcas3_ter.PerformLayout()
        CType(Me.c_cas_ter_gfi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_ter_ggam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_ter_gcoe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_ter_gqu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_ter_gsu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tabcas3_fon.ResumeLayout(False)
        Me.c_tabcas3_fon.PerformLayout()
        CType(Me.c_cas_fon_grv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_fon_grh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_fon_gre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tabcas3_equ.ResumeLayout(False)
        Me.c_tabcas3_equ.PerformLayout()
        CType(Me.c_cas_equ_equ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cas_equ_upl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tabctr_cal.ResumeLayout(False)
        Me.c_tabctr_cal.PerformLayout()
        Me.c_colcal.ResumeLayout(False)
        Me.c_tencal0.ResumeLayout(False)
        Me.c_pancal0.ResumeLayout(False)
        Me.c_pancal0.PerformLayout()
        Me.c_tencal1.ResumeLayout(False)
        Me.c_pancal1.ResumeLayout(False)
        Me.c_pancal1.PerformLayout()
        Me.c_tencal2.ResumeLayout(False)
        Me.c_pancal2.ResumeLayout(False)
        Me.c_pancal2.PerformLayout()
        CType(Me.c_cal_rs_kpp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cal_rs_kap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
